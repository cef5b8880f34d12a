<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchContractsWindow
    Inherits BaseSelectionWindow

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchContractsWindow))
        Me.grdContracts = New System.Windows.Forms.DataGridView()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.txtEventDesc = New System.Windows.Forms.TextBox()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.txtContractDesc = New System.Windows.Forms.TextBox()
        Me.lblContractDesc = New System.Windows.Forms.Label()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.txtContractId = New System.Windows.Forms.TextBox()
        Me.lblContractId = New System.Windows.Forms.Label()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        CType(Me.grdContracts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdContracts
        '
        Me.grdContracts.AllowUserToAddRows = False
        Me.grdContracts.AllowUserToDeleteRows = False
        Me.grdContracts.AllowUserToOrderColumns = True
        Me.grdContracts.AllowUserToResizeRows = False
        Me.grdContracts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdContracts.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdContracts.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdContracts.CausesValidation = False
        Me.grdContracts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdContracts.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdContracts.Location = New System.Drawing.Point(5, 53)
        Me.grdContracts.MultiSelect = False
        Me.grdContracts.Name = "grdContracts"
        Me.grdContracts.RowHeadersVisible = False
        Me.grdContracts.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdContracts.Size = New System.Drawing.Size(805, 133)
        Me.grdContracts.TabIndex = 5
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(598, 20)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Please Search a Contract"
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(87, 27)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(96, 22)
        Me.txtAccountName.TabIndex = 0
        '
        'lblAccountName
        '
        Me.lblAccountName.Location = New System.Drawing.Point(2, 27)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(77, 20)
        Me.lblAccountName.TabIndex = 1
        Me.lblAccountName.Text = "Account"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEventDesc
        '
        Me.txtEventDesc.Location = New System.Drawing.Point(450, 27)
        Me.txtEventDesc.Name = "txtEventDesc"
        Me.txtEventDesc.Size = New System.Drawing.Size(96, 22)
        Me.txtEventDesc.TabIndex = 2
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(377, 27)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(65, 20)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.Text = "Event"
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtContractDesc
        '
        Me.txtContractDesc.Location = New System.Drawing.Point(273, 27)
        Me.txtContractDesc.Name = "txtContractDesc"
        Me.txtContractDesc.Size = New System.Drawing.Size(96, 22)
        Me.txtContractDesc.TabIndex = 1
        '
        'lblContractDesc
        '
        Me.lblContractDesc.Location = New System.Drawing.Point(191, 27)
        Me.lblContractDesc.Name = "lblContractDesc"
        Me.lblContractDesc.Size = New System.Drawing.Size(74, 20)
        Me.lblContractDesc.TabIndex = 3
        Me.lblContractDesc.Text = "Contract"
        Me.lblContractDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(729, 25)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(77, 23)
        Me.buttonRefresh.TabIndex = 4
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'txtContractId
        '
        Me.txtContractId.ForeColor = System.Drawing.Color.Black
        Me.txtContractId.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtContractId.Location = New System.Drawing.Point(648, 27)
        Me.txtContractId.Name = "txtContractId"
        Me.txtContractId.Size = New System.Drawing.Size(73, 22)
        Me.txtContractId.TabIndex = 3
        '
        'lblContractId
        '
        Me.lblContractId.Location = New System.Drawing.Point(554, 27)
        Me.lblContractId.Name = "lblContractId"
        Me.lblContractId.Size = New System.Drawing.Size(86, 20)
        Me.lblContractId.TabIndex = 33
        Me.lblContractId.Text = "Contract ID"
        Me.lblContractId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(731, 193)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 7
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(650, 193)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 6
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'SearchContractsWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(815, 223)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.txtContractId)
        Me.Controls.Add(Me.lblContractId)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtContractDesc)
        Me.Controls.Add(Me.lblContractDesc)
        Me.Controls.Add(Me.txtEventDesc)
        Me.Controls.Add(Me.lblEventDesc)
        Me.Controls.Add(Me.txtAccountName)
        Me.Controls.Add(Me.lblAccountName)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grdContracts)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchContractsWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Contract"
        CType(Me.grdContracts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdContracts As System.Windows.Forms.DataGridView
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents txtEventDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    Friend WithEvents txtContractDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblContractDesc As System.Windows.Forms.Label
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents txtContractId As TextBox
    Friend WithEvents lblContractId As Label
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
End Class
