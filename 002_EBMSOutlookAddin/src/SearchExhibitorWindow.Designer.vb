<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchExhibitorWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchExhibitorWindow))
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.grdExhibitor = New System.Windows.Forms.DataGridView()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtEventDesc = New System.Windows.Forms.TextBox()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.lblExhStatus = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.txtExhibitor = New System.Windows.Forms.TextBox()
        Me.lblExhibitor = New System.Windows.Forms.Label()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        CType(Me.grdExhibitor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(707, 227)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 11
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(626, 227)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 10
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'grdExhibitor
        '
        Me.grdExhibitor.AllowUserToAddRows = False
        Me.grdExhibitor.AllowUserToDeleteRows = False
        Me.grdExhibitor.AllowUserToOrderColumns = True
        Me.grdExhibitor.AllowUserToResizeRows = False
        Me.grdExhibitor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdExhibitor.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdExhibitor.CausesValidation = False
        Me.grdExhibitor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdExhibitor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdExhibitor.Location = New System.Drawing.Point(2, 54)
        Me.grdExhibitor.MultiSelect = False
        Me.grdExhibitor.Name = "grdExhibitor"
        Me.grdExhibitor.RowHeadersVisible = False
        Me.grdExhibitor.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdExhibitor.Size = New System.Drawing.Size(781, 171)
        Me.grdExhibitor.TabIndex = 12
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(7, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(775, 18)
        Me.lblHeader.TabIndex = 24
        Me.lblHeader.Text = "Outlook Add-in Exhibitor Search"
        '
        'txtEventDesc
        '
        Me.txtEventDesc.Location = New System.Drawing.Point(244, 31)
        Me.txtEventDesc.Name = "txtEventDesc"
        Me.txtEventDesc.Size = New System.Drawing.Size(126, 20)
        Me.txtEventDesc.TabIndex = 70
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(182, 30)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(59, 20)
        Me.lblEventDesc.TabIndex = 74
        Me.lblEventDesc.Text = "Event"
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExhStatus
        '
        Me.lblExhStatus.Location = New System.Drawing.Point(374, 30)
        Me.lblExhStatus.Name = "lblExhStatus"
        Me.lblExhStatus.Size = New System.Drawing.Size(65, 20)
        Me.lblExhStatus.TabIndex = 73
        Me.lblExhStatus.Text = "Status"
        Me.lblExhStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatus
        '
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Location = New System.Drawing.Point(445, 31)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(162, 21)
        Me.cboStatus.TabIndex = 71
        '
        'txtExhibitor
        '
        Me.txtExhibitor.Location = New System.Drawing.Point(72, 31)
        Me.txtExhibitor.Name = "txtExhibitor"
        Me.txtExhibitor.Size = New System.Drawing.Size(106, 20)
        Me.txtExhibitor.TabIndex = 69
        '
        'lblExhibitor
        '
        Me.lblExhibitor.Location = New System.Drawing.Point(7, 30)
        Me.lblExhibitor.Name = "lblExhibitor"
        Me.lblExhibitor.Size = New System.Drawing.Size(60, 20)
        Me.lblExhibitor.TabIndex = 72
        Me.lblExhibitor.Text = "Exhibitor"
        Me.lblExhibitor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Location = New System.Drawing.Point(707, 30)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 75
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'SearchExhibitorWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(784, 250)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtEventDesc)
        Me.Controls.Add(Me.lblEventDesc)
        Me.Controls.Add(Me.lblExhStatus)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.txtExhibitor)
        Me.Controls.Add(Me.lblExhibitor)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grdExhibitor)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchExhibitorWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search Exhibitor"
        CType(Me.grdExhibitor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents grdExhibitor As System.Windows.Forms.DataGridView
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtEventDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    Friend WithEvents lblExhStatus As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtExhibitor As System.Windows.Forms.TextBox
    Friend WithEvents lblExhibitor As System.Windows.Forms.Label
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
End Class
