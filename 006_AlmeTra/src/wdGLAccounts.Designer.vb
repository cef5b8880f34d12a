<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdGLAccounts
    Inherits AlmeTra.USIExcelBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdGLAccounts))
        Me.grdGLAccountList = New System.Windows.Forms.DataGridView
        Me.lblFilterCriteria = New System.Windows.Forms.Label
        Me.chkUseOptions = New System.Windows.Forms.CheckBox
        Me.btnOptions = New System.Windows.Forms.Button
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtAccountTo = New System.Windows.Forms.TextBox
        Me.txtAccountFrom = New System.Windows.Forms.TextBox
        Me.lblAccountTo = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAccount = New System.Windows.Forms.Label
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cboAccountOp = New AlmeTra.USIComboBox
        Me.lblSubAccountTo = New System.Windows.Forms.Label
        Me.txtSubAccountTo = New System.Windows.Forms.TextBox
        Me.txtSubAccountFrom = New System.Windows.Forms.TextBox
        Me.lblSubAccount = New System.Windows.Forms.Label
        Me.cboSubAccountOp = New AlmeTra.USIComboBox
        Me.mltAccountType = New AlmeTra.USIMultiBox
        Me.lblAccountType = New System.Windows.Forms.Label
        Me.imgGrid = New System.Windows.Forms.ImageList(Me.components)
        Me.panFilter = New System.Windows.Forms.Panel
        Me.panButtons = New System.Windows.Forms.Panel
        Me.lblRefresh = New System.Windows.Forms.Label
        CType(Me.grdGLAccountList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFilter.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdGLAccountList
        '
        Me.grdGLAccountList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdGLAccountList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGLAccountList.Location = New System.Drawing.Point(0, 149)
        Me.grdGLAccountList.Name = "grdGLAccountList"
        Me.grdGLAccountList.Size = New System.Drawing.Size(824, 274)
        Me.grdGLAccountList.TabIndex = 12
        Me.grdGLAccountList.Tag = "UG11"
        '
        'lblFilterCriteria
        '
        Me.lblFilterCriteria.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilterCriteria.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterCriteria.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFilterCriteria.Location = New System.Drawing.Point(8, 22)
        Me.lblFilterCriteria.Name = "lblFilterCriteria"
        Me.lblFilterCriteria.Size = New System.Drawing.Size(696, 32)
        Me.lblFilterCriteria.TabIndex = 1
        Me.lblFilterCriteria.UseMnemonic = False
        '
        'chkUseOptions
        '
        Me.chkUseOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseOptions.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkUseOptions.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseOptions.Checked = True
        Me.chkUseOptions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseOptions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.chkUseOptions.Location = New System.Drawing.Point(792, 5)
        Me.chkUseOptions.Name = "chkUseOptions"
        Me.chkUseOptions.Size = New System.Drawing.Size(27, 21)
        Me.chkUseOptions.TabIndex = 11
        Me.chkUseOptions.Tag = "ST7"
        Me.chkUseOptions.Text = "On"
        Me.chkUseOptions.UseVisualStyleBackColor = False
        '
        'btnOptions
        '
        Me.btnOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOptions.BackColor = System.Drawing.SystemColors.Control
        Me.btnOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnOptions.Location = New System.Drawing.Point(712, 5)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(75, 21)
        Me.btnOptions.TabIndex = 10
        Me.btnOptions.Tag = "ST6"
        Me.btnOptions.Text = "Options..."
        Me.btnOptions.UseVisualStyleBackColor = False
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(80, 78)
        Me.txtDescription.MaxLength = 60
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(367, 21)
        Me.txtDescription.TabIndex = 7
        '
        'txtAccountTo
        '
        Me.txtAccountTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccountTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountTo.Location = New System.Drawing.Point(268, 54)
        Me.txtAccountTo.MaxLength = 30
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(179, 21)
        Me.txtAccountTo.TabIndex = 3
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountFrom.Location = New System.Drawing.Point(168, 54)
        Me.txtAccountFrom.MaxLength = 30
        Me.txtAccountFrom.Name = "txtAccountFrom"
        Me.txtAccountFrom.Size = New System.Drawing.Size(88, 21)
        Me.txtAccountFrom.TabIndex = 2
        '
        'lblAccountTo
        '
        Me.lblAccountTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountTo.ForeColor = System.Drawing.Color.Blue
        Me.lblAccountTo.Location = New System.Drawing.Point(258, 54)
        Me.lblAccountTo.Name = "lblAccountTo"
        Me.lblAccountTo.Size = New System.Drawing.Size(8, 21)
        Me.lblAccountTo.TabIndex = 4
        Me.lblAccountTo.Tag = ""
        Me.lblAccountTo.Text = "-"
        Me.lblAccountTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Blue
        Me.lblDescription.Location = New System.Drawing.Point(0, 78)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(80, 21)
        Me.lblDescription.TabIndex = 8
        Me.lblDescription.Tag = "ST5"
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAccount
        '
        Me.lblAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblAccount.Location = New System.Drawing.Point(8, 54)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(72, 21)
        Me.lblAccount.TabIndex = 2
        Me.lblAccount.Tag = "ST2"
        Me.lblAccount.Text = "Account:"
        Me.lblAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnRefresh.Location = New System.Drawing.Point(744, 30)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 21)
        Me.btnRefresh.TabIndex = 13
        Me.btnRefresh.Tag = "ST8"
        Me.btnRefresh.Text = "Refresh"
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnSelect.Location = New System.Drawing.Point(8, 5)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 21)
        Me.btnSelect.TabIndex = 14
        Me.btnSelect.Tag = "ST9"
        Me.btnSelect.Text = "Select"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.btnCancel.Location = New System.Drawing.Point(743, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Tag = "ST10"
        Me.btnCancel.Text = "Cancel"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'cboAccountOp
        '
        Me.cboAccountOp.ControlID = "XX7442"
        Me.cboAccountOp.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboAccountOp.DefaultEnteredUser = Nothing
        Me.cboAccountOp.DefaultPrev = Nothing
        Me.cboAccountOp.DefaultValue = Nothing
        Me.cboAccountOp.DoSearch = Nothing
        Me.cboAccountOp.DropDownWidth = 30
        Me.cboAccountOp.Location = New System.Drawing.Point(80, 54)
        Me.cboAccountOp.Name = "cboAccountOp"
        Me.cboAccountOp.Size = New System.Drawing.Size(84, 21)
        Me.cboAccountOp.TabIndex = 1
        Me.cboAccountOp.USIAqua = False
        '
        'lblSubAccountTo
        '
        Me.lblSubAccountTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubAccountTo.ForeColor = System.Drawing.Color.Blue
        Me.lblSubAccountTo.Location = New System.Drawing.Point(714, 54)
        Me.lblSubAccountTo.Name = "lblSubAccountTo"
        Me.lblSubAccountTo.Size = New System.Drawing.Size(8, 21)
        Me.lblSubAccountTo.TabIndex = 23
        Me.lblSubAccountTo.Tag = ""
        Me.lblSubAccountTo.Text = "-"
        Me.lblSubAccountTo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSubAccountTo
        '
        Me.txtSubAccountTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountTo.Location = New System.Drawing.Point(726, 54)
        Me.txtSubAccountTo.MaxLength = 9
        Me.txtSubAccountTo.Name = "txtSubAccountTo"
        Me.txtSubAccountTo.Size = New System.Drawing.Size(88, 21)
        Me.txtSubAccountTo.TabIndex = 6
        '
        'txtSubAccountFrom
        '
        Me.txtSubAccountFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountFrom.Location = New System.Drawing.Point(622, 54)
        Me.txtSubAccountFrom.MaxLength = 9
        Me.txtSubAccountFrom.Name = "txtSubAccountFrom"
        Me.txtSubAccountFrom.Size = New System.Drawing.Size(88, 21)
        Me.txtSubAccountFrom.TabIndex = 5
        '
        'lblSubAccount
        '
        Me.lblSubAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSubAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblSubAccount.Location = New System.Drawing.Point(454, 54)
        Me.lblSubAccount.Name = "lblSubAccount"
        Me.lblSubAccount.Size = New System.Drawing.Size(80, 21)
        Me.lblSubAccount.TabIndex = 21
        Me.lblSubAccount.Tag = "ST13"
        Me.lblSubAccount.Text = "Sub Account:"
        Me.lblSubAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubAccountOp
        '
        Me.cboSubAccountOp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubAccountOp.ControlID = "XX7442"
        Me.cboSubAccountOp.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboSubAccountOp.DefaultEnteredUser = Nothing
        Me.cboSubAccountOp.DefaultPrev = Nothing
        Me.cboSubAccountOp.DefaultValue = Nothing
        Me.cboSubAccountOp.DoSearch = Nothing
        Me.cboSubAccountOp.DropDownWidth = 30
        Me.cboSubAccountOp.Location = New System.Drawing.Point(534, 54)
        Me.cboSubAccountOp.Name = "cboSubAccountOp"
        Me.cboSubAccountOp.Size = New System.Drawing.Size(84, 21)
        Me.cboSubAccountOp.TabIndex = 4
        Me.cboSubAccountOp.USIAqua = False
        '
        'mltAccountType
        '
        Me.mltAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAccountType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAccountType.ControlID = Nothing
        Me.mltAccountType.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAccountType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.mltAccountType.Location = New System.Drawing.Point(534, 78)
        Me.mltAccountType.Name = "mltAccountType"
        Me.mltAccountType.Size = New System.Drawing.Size(280, 21)
        Me.mltAccountType.TabIndex = 8
        Me.mltAccountType.USIAqua = True
        Me.mltAccountType.ValueToClear = Nothing
        '
        'lblAccountType
        '
        Me.lblAccountType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountType.ForeColor = System.Drawing.Color.Blue
        Me.lblAccountType.Location = New System.Drawing.Point(454, 78)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(80, 21)
        Me.lblAccountType.TabIndex = 25
        Me.lblAccountType.Tag = "ST14"
        Me.lblAccountType.Text = "Account Type:"
        Me.lblAccountType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgGrid
        '
        Me.imgGrid.ImageStream = CType(resources.GetObject("imgGrid.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgGrid.TransparentColor = System.Drawing.Color.Transparent
        Me.imgGrid.Images.SetKeyName(0, "")
        Me.imgGrid.Images.SetKeyName(1, "")
        '
        'panFilter
        '
        Me.panFilter.Controls.Add(Me.lblAccountType)
        Me.panFilter.Controls.Add(Me.lblFilterCriteria)
        Me.panFilter.Controls.Add(Me.chkUseOptions)
        Me.panFilter.Controls.Add(Me.btnOptions)
        Me.panFilter.Controls.Add(Me.txtDescription)
        Me.panFilter.Controls.Add(Me.txtAccountTo)
        Me.panFilter.Controls.Add(Me.txtAccountFrom)
        Me.panFilter.Controls.Add(Me.lblAccountTo)
        Me.panFilter.Controls.Add(Me.lblDescription)
        Me.panFilter.Controls.Add(Me.lblAccount)
        Me.panFilter.Controls.Add(Me.cboAccountOp)
        Me.panFilter.Controls.Add(Me.lblSubAccountTo)
        Me.panFilter.Controls.Add(Me.txtSubAccountTo)
        Me.panFilter.Controls.Add(Me.txtSubAccountFrom)
        Me.panFilter.Controls.Add(Me.lblSubAccount)
        Me.panFilter.Controls.Add(Me.cboSubAccountOp)
        Me.panFilter.Controls.Add(Me.mltAccountType)
        Me.panFilter.Controls.Add(Me.btnRefresh)
        Me.panFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilter.Location = New System.Drawing.Point(0, 49)
        Me.panFilter.Name = "panFilter"
        Me.panFilter.Size = New System.Drawing.Size(824, 100)
        Me.panFilter.TabIndex = 26
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnSelect)
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 423)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(824, 32)
        Me.panButtons.TabIndex = 27
        '
        'lblRefresh
        '
        Me.lblRefresh.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRefresh.BackColor = System.Drawing.SystemColors.Window
        Me.lblRefresh.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefresh.ForeColor = System.Drawing.Color.Blue
        Me.lblRefresh.Location = New System.Drawing.Point(5, 290)
        Me.lblRefresh.Name = "lblRefresh"
        Me.lblRefresh.Size = New System.Drawing.Size(813, 35)
        Me.lblRefresh.TabIndex = 28
        Me.lblRefresh.Tag = "ST15"
        Me.lblRefresh.Text = "Press Refresh To Display Accounts"
        Me.lblRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRefresh.Visible = False
        '
        'wdGLAccounts
        '
        Me.AcceptButton = Me.btnRefresh
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(824, 455)
        Me.Controls.Add(Me.lblRefresh)
        Me.Controls.Add(Me.grdGLAccountList)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.panFilter)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.MinimumSize = New System.Drawing.Size(700, 200)
        Me.Name = "wdGLAccounts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ST12"
        Me.Text = "Select GL Account"
        Me.Controls.SetChildIndex(Me.panFilter, 0)
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.grdGLAccountList, 0)
        Me.Controls.SetChildIndex(Me.lblRefresh, 0)
        CType(Me.grdGLAccountList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFilter.ResumeLayout(False)
        Me.panFilter.PerformLayout()
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdGLAccountList As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblFilterCriteria As System.Windows.Forms.Label
    Friend WithEvents chkUseOptions As System.Windows.Forms.CheckBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountTo As System.Windows.Forms.TextBox
    Friend WithEvents txtAccountFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountTo As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnOptions As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents cboAccountOp As USIComboBox
    Friend WithEvents lblSubAccountTo As System.Windows.Forms.Label
    Friend WithEvents txtSubAccountTo As System.Windows.Forms.TextBox
    Friend WithEvents txtSubAccountFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblSubAccount As System.Windows.Forms.Label
    Friend WithEvents cboSubAccountOp As USIComboBox
    Friend WithEvents mltAccountType As USIMultiBox
    Friend WithEvents lblAccountType As System.Windows.Forms.Label
    Friend WithEvents imgGrid As System.Windows.Forms.ImageList
    Friend WithEvents panFilter As System.Windows.Forms.Panel
    Friend WithEvents lblRefresh As System.Windows.Forms.Label
    Friend WithEvents panButtons As System.Windows.Forms.Panel
End Class
