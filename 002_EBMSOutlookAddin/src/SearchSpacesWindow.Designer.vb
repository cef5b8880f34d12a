<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchSpacesWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchSpacesWindow))
        Me.cboSpaceTypes = New System.Windows.Forms.ComboBox()
        Me.txtSpaceDescription = New System.Windows.Forms.TextBox()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.cboSpaceType = New System.Windows.Forms.ComboBox()
        Me.txtSpaceCode = New System.Windows.Forms.TextBox()
        Me.txtSpaceDesc = New System.Windows.Forms.TextBox()
        Me.lblSpaceType = New System.Windows.Forms.Label()
        Me.lblSpaceDesc = New System.Windows.Forms.Label()
        Me.lblSpaceCode = New System.Windows.Forms.Label()
        Me.grdSpaces = New System.Windows.Forms.DataGridView()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        CType(Me.grdSpaces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSpaceTypes
        '
        Me.cboSpaceTypes.FormattingEnabled = True
        Me.cboSpaceTypes.Location = New System.Drawing.Point(400, 280)
        Me.cboSpaceTypes.Name = "cboSpaceTypes"
        Me.cboSpaceTypes.Size = New System.Drawing.Size(121, 21)
        Me.cboSpaceTypes.TabIndex = 22
        '
        'txtSpaceDescription
        '
        Me.txtSpaceDescription.Location = New System.Drawing.Point(55, 30)
        Me.txtSpaceDescription.Name = "txtSpaceDescription"
        Me.txtSpaceDescription.Size = New System.Drawing.Size(100, 20)
        Me.txtSpaceDescription.TabIndex = 15
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(697, 26)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 23)
        Me.buttonRefresh.TabIndex = 7
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(697, 191)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 10
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'cboSpaceType
        '
        Me.cboSpaceType.FormattingEnabled = True
        Me.cboSpaceType.Location = New System.Drawing.Point(446, 27)
        Me.cboSpaceType.Name = "cboSpaceType"
        Me.cboSpaceType.Size = New System.Drawing.Size(142, 21)
        Me.cboSpaceType.TabIndex = 6
        '
        'txtSpaceCode
        '
        Me.txtSpaceCode.Location = New System.Drawing.Point(281, 27)
        Me.txtSpaceCode.Name = "txtSpaceCode"
        Me.txtSpaceCode.Size = New System.Drawing.Size(100, 22)
        Me.txtSpaceCode.TabIndex = 4
        '
        'txtSpaceDesc
        '
        Me.txtSpaceDesc.Location = New System.Drawing.Point(88, 27)
        Me.txtSpaceDesc.Name = "txtSpaceDesc"
        Me.txtSpaceDesc.Size = New System.Drawing.Size(126, 22)
        Me.txtSpaceDesc.TabIndex = 2
        '
        'lblSpaceType
        '
        Me.lblSpaceType.Location = New System.Drawing.Point(410, 27)
        Me.lblSpaceType.Name = "lblSpaceType"
        Me.lblSpaceType.Size = New System.Drawing.Size(36, 20)
        Me.lblSpaceType.TabIndex = 5
        Me.lblSpaceType.Text = "Type"
        Me.lblSpaceType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSpaceDesc
        '
        Me.lblSpaceDesc.Location = New System.Drawing.Point(2, 27)
        Me.lblSpaceDesc.Name = "lblSpaceDesc"
        Me.lblSpaceDesc.Size = New System.Drawing.Size(78, 20)
        Me.lblSpaceDesc.TabIndex = 1
        Me.lblSpaceDesc.Text = "Description"
        Me.lblSpaceDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSpaceCode
        '
        Me.lblSpaceCode.Location = New System.Drawing.Point(226, 27)
        Me.lblSpaceCode.Name = "lblSpaceCode"
        Me.lblSpaceCode.Size = New System.Drawing.Size(55, 20)
        Me.lblSpaceCode.TabIndex = 3
        Me.lblSpaceCode.Text = "Code"
        Me.lblSpaceCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdSpaces
        '
        Me.grdSpaces.AllowUserToAddRows = False
        Me.grdSpaces.AllowUserToDeleteRows = False
        Me.grdSpaces.AllowUserToOrderColumns = True
        Me.grdSpaces.AllowUserToResizeRows = False
        Me.grdSpaces.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSpaces.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdSpaces.CausesValidation = False
        Me.grdSpaces.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSpaces.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdSpaces.Location = New System.Drawing.Point(5, 53)
        Me.grdSpaces.Name = "grdSpaces"
        Me.grdSpaces.RowHeadersVisible = False
        Me.grdSpaces.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdSpaces.Size = New System.Drawing.Size(769, 133)
        Me.grdSpaces.TabIndex = 8
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(616, 192)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 9
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(530, 21)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Please Search an Account or Contact"
        '
        'SearchSpacesWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(769, 212)
        Me.Controls.Add(Me.cboSpaceType)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtSpaceCode)
        Me.Controls.Add(Me.txtSpaceDesc)
        Me.Controls.Add(Me.lblSpaceType)
        Me.Controls.Add(Me.lblSpaceDesc)
        Me.Controls.Add(Me.lblSpaceCode)
        Me.Controls.Add(Me.grdSpaces)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.lblHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(785, 251)
        Me.MinimumSize = New System.Drawing.Size(650, 244)
        Me.Name = "SearchSpacesWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Space"
        CType(Me.grdSpaces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents txtSpaceCode As System.Windows.Forms.TextBox
    Friend WithEvents txtSpaceDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblSpaceType As System.Windows.Forms.Label
    Friend WithEvents lblSpaceDesc As System.Windows.Forms.Label
    Friend WithEvents lblSpaceCode As System.Windows.Forms.Label
    Friend WithEvents grdSpaces As System.Windows.Forms.DataGridView
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents cboSpaceTypes As System.Windows.Forms.ComboBox
    Friend WithEvents cboSpaceType As System.Windows.Forms.ComboBox
    Friend WithEvents txtSpaceDescription As System.Windows.Forms.TextBox
End Class
