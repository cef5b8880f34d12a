<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdGLDefaults
    Inherits USIExcelBaseForm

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

    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkContainsRowDesc As System.Windows.Forms.CheckBox
    Friend WithEvents lblSep As System.Windows.Forms.Label
    Friend WithEvents lblUseEvent As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    Friend WithEvents lblEventID As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblSep2 As System.Windows.Forms.Label
    Friend WithEvents btnSelEvent As System.Windows.Forms.Button
    Friend WithEvents lblSep3 As System.Windows.Forms.Label
    Friend WithEvents cboStatusTo As USIColorComboBox
    Friend WithEvents cboStatusFrom As USIColorComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents objEndDateTo As USIPopupCalendar
    Friend WithEvents objEndDateFrom As USIPopupCalendar
    Friend WithEvents mltCategory As USIMultiBox
    Friend WithEvents mltClass As USIMultiBox
    Friend WithEvents mltType As USIMultiBox
    Friend WithEvents grpTransactionInfo As System.Windows.Forms.GroupBox
    Friend WithEvents lblOrg As System.Windows.Forms.Label
    Friend WithEvents lblPeriodEntered As System.Windows.Forms.Label
    Friend WithEvents lblRelPeriod As System.Windows.Forms.Label
    Friend WithEvents nmkRelPeriod As USINumericMask
    Friend WithEvents nmkRelYear As USINumericMask
    Friend WithEvents cboOrg As USIComboBox
    Friend WithEvents lblSep4 As System.Windows.Forms.Label

    Friend WithEvents cboUseEvent As USIComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cboGroup As USIComboBox
    Friend WithEvents cboSource As USIComboBox
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents chkPromptFYP As System.Windows.Forms.CheckBox
    Friend WithEvents cboBegFYP As USIComboBox
    Friend WithEvents cboEndFYP As USIComboBox
    Friend WithEvents lblFYPVal As System.Windows.Forms.Label
    Friend WithEvents lblOrgVal As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabEvent As System.Windows.Forms.TabPage
    Friend WithEvents panOrg As System.Windows.Forms.Panel
    Friend WithEvents panDesc As System.Windows.Forms.Panel
    Friend WithEvents panSource As System.Windows.Forms.Panel
    Friend WithEvents grpFYP As System.Windows.Forms.GroupBox
    Friend WithEvents panCurrency As System.Windows.Forms.Panel
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As USIComboBox
    Friend WithEvents chkAdjustFYP As System.Windows.Forms.CheckBox

    Friend WithEvents cboEvents As SelectEvent
    Friend WithEvents panBook As System.Windows.Forms.Panel
    Friend WithEvents mltBook As USIMultiBox
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents lblBookVal As System.Windows.Forms.Label
    Friend WithEvents tabGL As System.Windows.Forms.TabPage

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.chkContainsRowDesc = New System.Windows.Forms.CheckBox()
        Me.lblSep = New System.Windows.Forms.Label()
        Me.cboUseEvent = New USIComboBox()
        Me.lblUseEvent = New System.Windows.Forms.Label()
        Me.grpTransactionInfo = New System.Windows.Forms.GroupBox()
        Me.cboEvents = New SelectEvent()
        Me.mltType = New USIMultiBox()
        Me.mltClass = New USIMultiBox()
        Me.mltCategory = New USIMultiBox()
        Me.cboStatusTo = New USIColorComboBox()
        Me.cboStatusFrom = New USIColorComboBox()
        Me.lblSep3 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblSep2 = New System.Windows.Forms.Label()
        Me.objEndDateTo = New USIPopupCalendar()
        Me.objEndDateFrom = New USIPopupCalendar()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.btnSelEvent = New System.Windows.Forms.Button()
        Me.lblOrg = New System.Windows.Forms.Label()
        Me.lblPeriodEntered = New System.Windows.Forms.Label()
        Me.lblRelPeriod = New System.Windows.Forms.Label()
        Me.nmkRelPeriod = New USINumericMask()
        Me.nmkRelYear = New USINumericMask()
        Me.lblSep4 = New System.Windows.Forms.Label()
        Me.cboOrg = New USIComboBox()
        Me.cboGroup = New USIComboBox()
        Me.cboSource = New USIComboBox()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.chkPromptFYP = New System.Windows.Forms.CheckBox()
        Me.cboBegFYP = New USIComboBox()
        Me.cboEndFYP = New USIComboBox()
        Me.lblFYPVal = New System.Windows.Forms.Label()
        Me.lblOrgVal = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabGL = New System.Windows.Forms.TabPage()
        Me.grpFYP = New System.Windows.Forms.GroupBox()
        Me.chkAdjustFYP = New System.Windows.Forms.CheckBox()
        Me.tabEvent = New System.Windows.Forms.TabPage()
        Me.panOrg = New System.Windows.Forms.Panel()
        Me.panDesc = New System.Windows.Forms.Panel()
        Me.panSource = New System.Windows.Forms.Panel()
        Me.panCurrency = New System.Windows.Forms.Panel()
        Me.cboCurrency = New USIComboBox()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.panBook = New System.Windows.Forms.Panel()
        Me.mltBook = New USIMultiBox()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.lblBookVal = New System.Windows.Forms.Label()
        Me.panButtons.SuspendLayout()
        Me.grpTransactionInfo.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabGL.SuspendLayout()
        Me.grpFYP.SuspendLayout()
        Me.tabEvent.SuspendLayout()
        Me.panOrg.SuspendLayout()
        Me.panDesc.SuspendLayout()
        Me.panSource.SuspendLayout()
        Me.panCurrency.SuspendLayout()
        Me.panBook.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblGroup
        '
        Me.lblGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblGroup.Location = New System.Drawing.Point(4, 2)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(96, 21)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Tag = "ST3"
        Me.lblGroup.Text = "Table:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblDesc.Location = New System.Drawing.Point(4, 3)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(96, 23)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Tag = "ST2"
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(102, 3)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(496, 21)
        Me.txtDesc.TabIndex = 1
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.chkDelete)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 369)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(658, 32)
        Me.panButtons.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(575, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Tag = "ST8"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(498, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Tag = "ST7"
        Me.btnOK.Text = "OK"
        '
        'chkDelete
        '
        Me.chkDelete.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDelete.ForeColor = System.Drawing.Color.Blue
        Me.chkDelete.Location = New System.Drawing.Point(8, 6)
        Me.chkDelete.Name = "chkDelete"
        Me.chkDelete.Size = New System.Drawing.Size(70, 23)
        Me.chkDelete.TabIndex = 0
        Me.chkDelete.TabStop = False
        Me.chkDelete.Tag = "ST19"
        Me.chkDelete.Text = "Delete:"
        Me.chkDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkContainsRowDesc
        '
        Me.chkContainsRowDesc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkContainsRowDesc.ForeColor = System.Drawing.Color.Blue
        Me.chkContainsRowDesc.Location = New System.Drawing.Point(471, 7)
        Me.chkContainsRowDesc.Name = "chkContainsRowDesc"
        Me.chkContainsRowDesc.Size = New System.Drawing.Size(128, 23)
        Me.chkContainsRowDesc.TabIndex = 3
        Me.chkContainsRowDesc.Tag = "ST18"
        Me.chkContainsRowDesc.Text = "Row Descriptions"
        Me.chkContainsRowDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSep
        '
        Me.lblSep.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep.ForeColor = System.Drawing.Color.Blue
        Me.lblSep.Location = New System.Drawing.Point(274, 12)
        Me.lblSep.Name = "lblSep"
        Me.lblSep.Size = New System.Drawing.Size(12, 21)
        Me.lblSep.TabIndex = 3
        Me.lblSep.Tag = ""
        Me.lblSep.Text = "-"
        Me.lblSep.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboUseEvent
        '
        Me.cboUseEvent.ControlID = "XX7442"
        Me.cboUseEvent.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboUseEvent.DefaultEnteredUser = Nothing
        Me.cboUseEvent.DefaultPrev = Nothing
        Me.cboUseEvent.DefaultValue = Nothing
        Me.cboUseEvent.DoSearch = Nothing
        Me.cboUseEvent.DropDownWidth = 30
        Me.cboUseEvent.Location = New System.Drawing.Point(98, 12)
        Me.cboUseEvent.Name = "cboUseEvent"
        Me.cboUseEvent.Size = New System.Drawing.Size(149, 21)
        Me.cboUseEvent.TabIndex = 1
        Me.cboUseEvent.USIAqua = False
        '
        'lblUseEvent
        '
        Me.lblUseEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblUseEvent.Location = New System.Drawing.Point(5, 12)
        Me.lblUseEvent.Name = "lblUseEvent"
        Me.lblUseEvent.Size = New System.Drawing.Size(91, 23)
        Me.lblUseEvent.TabIndex = 0
        Me.lblUseEvent.Tag = "ST11"
        Me.lblUseEvent.Text = "Transaction:"
        Me.lblUseEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpTransactionInfo
        '
        Me.grpTransactionInfo.Controls.Add(Me.cboEvents)
        Me.grpTransactionInfo.Controls.Add(Me.mltType)
        Me.grpTransactionInfo.Controls.Add(Me.mltClass)
        Me.grpTransactionInfo.Controls.Add(Me.mltCategory)
        Me.grpTransactionInfo.Controls.Add(Me.cboStatusTo)
        Me.grpTransactionInfo.Controls.Add(Me.cboStatusFrom)
        Me.grpTransactionInfo.Controls.Add(Me.lblSep3)
        Me.grpTransactionInfo.Controls.Add(Me.lblStatus)
        Me.grpTransactionInfo.Controls.Add(Me.lblSep2)
        Me.grpTransactionInfo.Controls.Add(Me.objEndDateTo)
        Me.grpTransactionInfo.Controls.Add(Me.objEndDateFrom)
        Me.grpTransactionInfo.Controls.Add(Me.lblEndDate)
        Me.grpTransactionInfo.Controls.Add(Me.lblType)
        Me.grpTransactionInfo.Controls.Add(Me.lblClass)
        Me.grpTransactionInfo.Controls.Add(Me.lblCategory)
        Me.grpTransactionInfo.Controls.Add(Me.lblEventDesc)
        Me.grpTransactionInfo.Controls.Add(Me.lblEventID)
        Me.grpTransactionInfo.Controls.Add(Me.btnSelEvent)
        Me.grpTransactionInfo.Controls.Add(Me.cboUseEvent)
        Me.grpTransactionInfo.Controls.Add(Me.lblUseEvent)
        Me.grpTransactionInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTransactionInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpTransactionInfo.Name = "grpTransactionInfo"
        Me.grpTransactionInfo.Size = New System.Drawing.Size(650, 133)
        Me.grpTransactionInfo.TabIndex = 0
        Me.grpTransactionInfo.TabStop = False
        Me.grpTransactionInfo.Tag = ""
        '
        'cboEvents
        '
        Me.cboEvents.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.cboEvents.ControlID = "XX6087"
        Me.cboEvents.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboEvents.DefaultEnteredUser = Nothing
        Me.cboEvents.DefaultPrev = Nothing
        Me.cboEvents.DefaultValue = "0"
        Me.cboEvents.DoSearch = Nothing
        Me.cboEvents.EventLabel = Nothing
        Me.cboEvents.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEvents.IsEditorMode = False
        Me.cboEvents.JobsAndEvents = False
        Me.cboEvents.Location = New System.Drawing.Point(98, 34)
        Me.cboEvents.Name = "cboEvents"
        Me.cboEvents.Required = False
        Me.cboEvents.Size = New System.Drawing.Size(150, 21)
        Me.cboEvents.TabIndex = 20
        '
        'mltType
        '
        Me.mltType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltType.ControlID = Nothing
        Me.mltType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltType.DataSource = Nothing
        Me.mltType.DisplayMember = ""
        Me.mltType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltType.Location = New System.Drawing.Point(98, 103)
        Me.mltType.Name = "mltType"
        Me.mltType.SelectedIndex = -1
        Me.mltType.SelectedItem = Nothing
        Me.mltType.SelectedValue = Nothing
        Me.mltType.Size = New System.Drawing.Size(190, 21)
        Me.mltType.TabIndex = 11
        Me.mltType.USIAqua = True
        Me.mltType.ValueMember = ""
        Me.mltType.ValueToClear = Nothing
        '
        'mltClass
        '
        Me.mltClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltClass.ControlID = Nothing
        Me.mltClass.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltClass.DataSource = Nothing
        Me.mltClass.DisplayMember = ""
        Me.mltClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltClass.Location = New System.Drawing.Point(98, 80)
        Me.mltClass.Name = "mltClass"
        Me.mltClass.SelectedIndex = -1
        Me.mltClass.SelectedItem = Nothing
        Me.mltClass.SelectedValue = Nothing
        Me.mltClass.Size = New System.Drawing.Size(190, 21)
        Me.mltClass.TabIndex = 9
        Me.mltClass.USIAqua = True
        Me.mltClass.ValueMember = ""
        Me.mltClass.ValueToClear = Nothing
        '
        'mltCategory
        '
        Me.mltCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltCategory.ControlID = Nothing
        Me.mltCategory.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltCategory.DataSource = Nothing
        Me.mltCategory.DisplayMember = ""
        Me.mltCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltCategory.Location = New System.Drawing.Point(98, 57)
        Me.mltCategory.Name = "mltCategory"
        Me.mltCategory.SelectedIndex = -1
        Me.mltCategory.SelectedItem = Nothing
        Me.mltCategory.SelectedValue = Nothing
        Me.mltCategory.Size = New System.Drawing.Size(190, 21)
        Me.mltCategory.TabIndex = 7
        Me.mltCategory.USIAqua = True
        Me.mltCategory.ValueMember = ""
        Me.mltCategory.ValueToClear = Nothing
        '
        'cboStatusTo
        '
        Me.cboStatusTo.ControlID = "XX7447"
        Me.cboStatusTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboStatusTo.DefaultEnteredUser = Nothing
        Me.cboStatusTo.DefaultPrev = Nothing
        Me.cboStatusTo.DefaultValue = Nothing
        Me.cboStatusTo.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboStatusTo.DoSearch = Nothing
        Me.cboStatusTo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboStatusTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatusTo.ItemHeight = 16
        Me.cboStatusTo.Location = New System.Drawing.Point(514, 102)
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(126, 22)
        Me.cboStatusTo.TabIndex = 19
        '
        'cboStatusFrom
        '
        Me.cboStatusFrom.ControlID = "XX7447"
        Me.cboStatusFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboStatusFrom.DefaultEnteredUser = Nothing
        Me.cboStatusFrom.DefaultPrev = Nothing
        Me.cboStatusFrom.DefaultValue = Nothing
        Me.cboStatusFrom.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboStatusFrom.DoSearch = Nothing
        Me.cboStatusFrom.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboStatusFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatusFrom.ItemHeight = 16
        Me.cboStatusFrom.Location = New System.Drawing.Point(374, 102)
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(126, 22)
        Me.cboStatusFrom.TabIndex = 17
        '
        'lblSep3
        '
        Me.lblSep3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep3.ForeColor = System.Drawing.Color.Blue
        Me.lblSep3.Location = New System.Drawing.Point(500, 103)
        Me.lblSep3.Name = "lblSep3"
        Me.lblSep3.Size = New System.Drawing.Size(13, 21)
        Me.lblSep3.TabIndex = 18
        Me.lblSep3.Text = "-"
        Me.lblSep3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(301, 101)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(73, 23)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Tag = "ST17"
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSep2
        '
        Me.lblSep2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep2.ForeColor = System.Drawing.Color.Blue
        Me.lblSep2.Location = New System.Drawing.Point(544, 80)
        Me.lblSep2.Name = "lblSep2"
        Me.lblSep2.Size = New System.Drawing.Size(13, 21)
        Me.lblSep2.TabIndex = 14
        Me.lblSep2.Tag = ""
        Me.lblSep2.Text = "-"
        Me.lblSep2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objEndDateTo
        '
        Me.objEndDateTo.ControlID = Nothing
        Me.objEndDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objEndDateTo.DefaultEnteredUser = Nothing
        Me.objEndDateTo.DefaultPrev = Nothing
        Me.objEndDateTo.DefaultValue = Nothing
        Me.objEndDateTo.DoSearch = Nothing
        Me.objEndDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objEndDateTo.Location = New System.Drawing.Point(558, 80)
        Me.objEndDateTo.Name = "objEndDateTo"
        Me.objEndDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateTo.TabIndex = 15
        '
        'objEndDateFrom
        '
        Me.objEndDateFrom.ControlID = Nothing
        Me.objEndDateFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objEndDateFrom.DefaultEnteredUser = Nothing
        Me.objEndDateFrom.DefaultPrev = Nothing
        Me.objEndDateFrom.DefaultValue = Nothing
        Me.objEndDateFrom.DoSearch = Nothing
        Me.objEndDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objEndDateFrom.Location = New System.Drawing.Point(464, 80)
        Me.objEndDateFrom.Name = "objEndDateFrom"
        Me.objEndDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateFrom.TabIndex = 13
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblEndDate.Location = New System.Drawing.Point(344, 78)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(120, 23)
        Me.lblEndDate.TabIndex = 12
        Me.lblEndDate.Tag = "ST22"
        Me.lblEndDate.Text = "Move Out Date:"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(5, 101)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(91, 23)
        Me.lblType.TabIndex = 10
        Me.lblType.Tag = "ST15"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClass
        '
        Me.lblClass.ForeColor = System.Drawing.Color.Blue
        Me.lblClass.Location = New System.Drawing.Point(5, 77)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(91, 23)
        Me.lblClass.TabIndex = 8
        Me.lblClass.Tag = "ST14"
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblCategory.Location = New System.Drawing.Point(5, 55)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(91, 23)
        Me.lblCategory.TabIndex = 6
        Me.lblCategory.Tag = "ST13"
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEventDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventDesc.Location = New System.Drawing.Point(202, 34)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(431, 21)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.Tag = ""
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEventID
        '
        Me.lblEventID.ForeColor = System.Drawing.Color.Blue
        Me.lblEventID.Location = New System.Drawing.Point(5, 33)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(91, 23)
        Me.lblEventID.TabIndex = 2
        Me.lblEventID.Tag = "ST12"
        Me.lblEventID.Text = "Event ID:"
        Me.lblEventID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelEvent
        '
        Me.btnSelEvent.Location = New System.Drawing.Point(175, 35)
        Me.btnSelEvent.Name = "btnSelEvent"
        Me.btnSelEvent.Size = New System.Drawing.Size(23, 20)
        Me.btnSelEvent.TabIndex = 4
        Me.btnSelEvent.TabStop = False
        Me.btnSelEvent.Text = "..."
        Me.btnSelEvent.Visible = False
        '
        'lblOrg
        '
        Me.lblOrg.ForeColor = System.Drawing.Color.Blue
        Me.lblOrg.Location = New System.Drawing.Point(4, 7)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(96, 23)
        Me.lblOrg.TabIndex = 0
        Me.lblOrg.Tag = "ST6"
        Me.lblOrg.Text = "Organization:"
        Me.lblOrg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriodEntered
        '
        Me.lblPeriodEntered.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodEntered.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodEntered.Location = New System.Drawing.Point(8, 12)
        Me.lblPeriodEntered.Name = "lblPeriodEntered"
        Me.lblPeriodEntered.Size = New System.Drawing.Size(89, 21)
        Me.lblPeriodEntered.TabIndex = 0
        Me.lblPeriodEntered.Tag = "ST5"
        Me.lblPeriodEntered.Text = "Fiscal Period:"
        Me.lblPeriodEntered.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRelPeriod
        '
        Me.lblRelPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblRelPeriod.Location = New System.Drawing.Point(426, 12)
        Me.lblRelPeriod.Name = "lblRelPeriod"
        Me.lblRelPeriod.Size = New System.Drawing.Size(110, 21)
        Me.lblRelPeriod.TabIndex = 5
        Me.lblRelPeriod.Tag = "ST9"
        Me.lblRelPeriod.Text = "+/-  Year-Period:"
        Me.lblRelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nmkRelPeriod
        '
        Me.nmkRelPeriod.DataColumn = Nothing
        Me.nmkRelPeriod.DefaultEnteredUser = Nothing
        Me.nmkRelPeriod.DefaultPrev = Nothing
        Me.nmkRelPeriod.DefaultValue = ""
        Me.nmkRelPeriod.DigitDefinition.TotalDigits = 2
        Me.nmkRelPeriod.DoSearch = Nothing
        Me.nmkRelPeriod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkRelPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkRelPeriod.Location = New System.Drawing.Point(579, 12)
        Me.nmkRelPeriod.Name = "nmkRelPeriod"
        Me.nmkRelPeriod.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelPeriod.TabIndex = 8
        Me.nmkRelPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nmkRelYear
        '
        Me.nmkRelYear.DataColumn = Nothing
        Me.nmkRelYear.DefaultEnteredUser = Nothing
        Me.nmkRelYear.DefaultPrev = Nothing
        Me.nmkRelYear.DefaultValue = ""
        Me.nmkRelYear.DigitDefinition.TotalDigits = 2
        Me.nmkRelYear.DoSearch = Nothing
        Me.nmkRelYear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkRelYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkRelYear.Location = New System.Drawing.Point(538, 12)
        Me.nmkRelYear.Name = "nmkRelYear"
        Me.nmkRelYear.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelYear.TabIndex = 7
        Me.nmkRelYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSep4
        '
        Me.lblSep4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep4.ForeColor = System.Drawing.Color.Blue
        Me.lblSep4.Location = New System.Drawing.Point(566, 12)
        Me.lblSep4.Name = "lblSep4"
        Me.lblSep4.Size = New System.Drawing.Size(12, 21)
        Me.lblSep4.TabIndex = 12
        Me.lblSep4.Text = "-"
        Me.lblSep4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboOrg
        '
        Me.cboOrg.ControlID = "XX7442"
        Me.cboOrg.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboOrg.DefaultEnteredUser = Nothing
        Me.cboOrg.DefaultPrev = Nothing
        Me.cboOrg.DefaultValue = Nothing
        Me.cboOrg.DoSearch = Nothing
        Me.cboOrg.DropDownWidth = 30
        Me.cboOrg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOrg.ItemHeight = 13
        Me.cboOrg.Location = New System.Drawing.Point(103, 9)
        Me.cboOrg.Name = "cboOrg"
        Me.cboOrg.Size = New System.Drawing.Size(252, 21)
        Me.cboOrg.TabIndex = 1
        '
        'cboGroup
        '
        Me.cboGroup.ControlID = "XX7442"
        Me.cboGroup.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboGroup.DefaultEnteredUser = Nothing
        Me.cboGroup.DefaultPrev = Nothing
        Me.cboGroup.DefaultValue = Nothing
        Me.cboGroup.DoSearch = Nothing
        Me.cboGroup.DropDownWidth = 30
        Me.cboGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGroup.ItemHeight = 13
        Me.cboGroup.Location = New System.Drawing.Point(102, 2)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(197, 21)
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.USIAqua = False
        '
        'cboSource
        '
        Me.cboSource.ControlID = "XX7442"
        Me.cboSource.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboSource.DefaultEnteredUser = Nothing
        Me.cboSource.DefaultPrev = Nothing
        Me.cboSource.DefaultValue = Nothing
        Me.cboSource.DoSearch = Nothing
        Me.cboSource.DropDownWidth = 30
        Me.cboSource.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSource.ItemHeight = 13
        Me.cboSource.Location = New System.Drawing.Point(374, 2)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(229, 21)
        Me.cboSource.TabIndex = 3
        Me.cboSource.USIAqua = False
        '
        'lblSource
        '
        Me.lblSource.ForeColor = System.Drawing.Color.Blue
        Me.lblSource.Location = New System.Drawing.Point(310, 2)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(61, 21)
        Me.lblSource.TabIndex = 2
        Me.lblSource.Tag = "ST20"
        Me.lblSource.Text = "Field:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPromptFYP
        '
        Me.chkPromptFYP.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkPromptFYP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPromptFYP.ForeColor = System.Drawing.Color.Blue
        Me.chkPromptFYP.Location = New System.Drawing.Point(506, 12)
        Me.chkPromptFYP.Name = "chkPromptFYP"
        Me.chkPromptFYP.Size = New System.Drawing.Size(93, 21)
        Me.chkPromptFYP.TabIndex = 6
        Me.chkPromptFYP.Tag = "ST21"
        Me.chkPromptFYP.Text = "Prompt:"
        Me.chkPromptFYP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPromptFYP.UseVisualStyleBackColor = False
        '
        'cboBegFYP
        '
        Me.cboBegFYP.ControlID = "XX7442"
        Me.cboBegFYP.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboBegFYP.DefaultEnteredUser = Nothing
        Me.cboBegFYP.DefaultPrev = Nothing
        Me.cboBegFYP.DefaultValue = Nothing
        Me.cboBegFYP.DoSearch = Nothing
        Me.cboBegFYP.DropDownWidth = 30
        Me.cboBegFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBegFYP.ItemHeight = 13
        Me.cboBegFYP.Location = New System.Drawing.Point(98, 12)
        Me.cboBegFYP.Name = "cboBegFYP"
        Me.cboBegFYP.Size = New System.Drawing.Size(169, 21)
        Me.cboBegFYP.TabIndex = 1
        '
        'cboEndFYP
        '
        Me.cboEndFYP.ControlID = "XX7442"
        Me.cboEndFYP.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboEndFYP.DefaultEnteredUser = Nothing
        Me.cboEndFYP.DefaultPrev = Nothing
        Me.cboEndFYP.DefaultValue = Nothing
        Me.cboEndFYP.DoSearch = Nothing
        Me.cboEndFYP.DropDownWidth = 30
        Me.cboEndFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEndFYP.ItemHeight = 13
        Me.cboEndFYP.Location = New System.Drawing.Point(290, 12)
        Me.cboEndFYP.Name = "cboEndFYP"
        Me.cboEndFYP.Size = New System.Drawing.Size(169, 21)
        Me.cboEndFYP.TabIndex = 4
        '
        'lblFYPVal
        '
        Me.lblFYPVal.Location = New System.Drawing.Point(98, 12)
        Me.lblFYPVal.Name = "lblFYPVal"
        Me.lblFYPVal.Size = New System.Drawing.Size(320, 21)
        Me.lblFYPVal.TabIndex = 2
        Me.lblFYPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrgVal
        '
        Me.lblOrgVal.Location = New System.Drawing.Point(102, 7)
        Me.lblOrgVal.Name = "lblOrgVal"
        Me.lblOrgVal.Size = New System.Drawing.Size(322, 23)
        Me.lblOrgVal.TabIndex = 2
        Me.lblOrgVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabGL)
        Me.tabMain.Controls.Add(Me.tabEvent)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabMain.Location = New System.Drawing.Point(0, 134)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(658, 162)
        Me.tabMain.TabIndex = 4
        '
        'tabGL
        '
        Me.tabGL.Controls.Add(Me.grpFYP)
        Me.tabGL.Location = New System.Drawing.Point(4, 22)
        Me.tabGL.Name = "tabGL"
        Me.tabGL.Size = New System.Drawing.Size(650, 136)
        Me.tabGL.TabIndex = 1
        Me.tabGL.Tag = "ST23"
        Me.tabGL.Text = "General Ledger"
        '
        'grpFYP
        '
        Me.grpFYP.Controls.Add(Me.chkAdjustFYP)
        Me.grpFYP.Controls.Add(Me.nmkRelPeriod)
        Me.grpFYP.Controls.Add(Me.nmkRelYear)
        Me.grpFYP.Controls.Add(Me.cboBegFYP)
        Me.grpFYP.Controls.Add(Me.lblSep)
        Me.grpFYP.Controls.Add(Me.lblRelPeriod)
        Me.grpFYP.Controls.Add(Me.lblPeriodEntered)
        Me.grpFYP.Controls.Add(Me.lblSep4)
        Me.grpFYP.Controls.Add(Me.lblFYPVal)
        Me.grpFYP.Controls.Add(Me.cboEndFYP)
        Me.grpFYP.Controls.Add(Me.chkPromptFYP)
        Me.grpFYP.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFYP.Location = New System.Drawing.Point(0, 0)
        Me.grpFYP.Name = "grpFYP"
        Me.grpFYP.Size = New System.Drawing.Size(650, 134)
        Me.grpFYP.TabIndex = 0
        Me.grpFYP.TabStop = False
        '
        'chkAdjustFYP
        '
        Me.chkAdjustFYP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAdjustFYP.ForeColor = System.Drawing.Color.Blue
        Me.chkAdjustFYP.Location = New System.Drawing.Point(11, 39)
        Me.chkAdjustFYP.Name = "chkAdjustFYP"
        Me.chkAdjustFYP.Size = New System.Drawing.Size(256, 23)
        Me.chkAdjustFYP.TabIndex = 13
        Me.chkAdjustFYP.Tag = "ST25"
        Me.chkAdjustFYP.Text = "Adjust Fiscal Period by Organization"
        Me.chkAdjustFYP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAdjustFYP.Visible = False
        '
        'tabEvent
        '
        Me.tabEvent.Controls.Add(Me.grpTransactionInfo)
        Me.tabEvent.Location = New System.Drawing.Point(4, 22)
        Me.tabEvent.Name = "tabEvent"
        Me.tabEvent.Size = New System.Drawing.Size(650, 136)
        Me.tabEvent.TabIndex = 0
        Me.tabEvent.Tag = "ST10"
        Me.tabEvent.Text = "Event Information"
        '
        'panOrg
        '
        Me.panOrg.Controls.Add(Me.chkContainsRowDesc)
        Me.panOrg.Controls.Add(Me.lblOrg)
        Me.panOrg.Controls.Add(Me.cboOrg)
        Me.panOrg.Controls.Add(Me.lblOrgVal)
        Me.panOrg.Dock = System.Windows.Forms.DockStyle.Top
        Me.panOrg.Location = New System.Drawing.Point(0, 0)
        Me.panOrg.Name = "panOrg"
        Me.panOrg.Size = New System.Drawing.Size(658, 32)
        Me.panOrg.TabIndex = 0
        '
        'panDesc
        '
        Me.panDesc.Controls.Add(Me.lblDesc)
        Me.panDesc.Controls.Add(Me.txtDesc)
        Me.panDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDesc.Location = New System.Drawing.Point(0, 57)
        Me.panDesc.Name = "panDesc"
        Me.panDesc.Size = New System.Drawing.Size(658, 27)
        Me.panDesc.TabIndex = 1
        '
        'panSource
        '
        Me.panSource.Controls.Add(Me.cboSource)
        Me.panSource.Controls.Add(Me.lblSource)
        Me.panSource.Controls.Add(Me.lblGroup)
        Me.panSource.Controls.Add(Me.cboGroup)
        Me.panSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSource.Location = New System.Drawing.Point(0, 84)
        Me.panSource.Name = "panSource"
        Me.panSource.Size = New System.Drawing.Size(658, 25)
        Me.panSource.TabIndex = 2
        '
        'panCurrency
        '
        Me.panCurrency.Controls.Add(Me.cboCurrency)
        Me.panCurrency.Controls.Add(Me.lblCurrency)
        Me.panCurrency.Dock = System.Windows.Forms.DockStyle.Top
        Me.panCurrency.Location = New System.Drawing.Point(0, 109)
        Me.panCurrency.Name = "panCurrency"
        Me.panCurrency.Size = New System.Drawing.Size(658, 25)
        Me.panCurrency.TabIndex = 3
        '
        'cboCurrency
        '
        Me.cboCurrency.ControlID = "XX7442"
        Me.cboCurrency.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboCurrency.DefaultEnteredUser = Nothing
        Me.cboCurrency.DefaultPrev = Nothing
        Me.cboCurrency.DefaultValue = Nothing
        Me.cboCurrency.DoSearch = Nothing
        Me.cboCurrency.DropDownWidth = 30
        Me.cboCurrency.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCurrency.ItemHeight = 13
        Me.cboCurrency.Location = New System.Drawing.Point(102, 2)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(501, 21)
        Me.cboCurrency.TabIndex = 1
        Me.cboCurrency.USIAqua = False
        '
        'lblCurrency
        '
        Me.lblCurrency.ForeColor = System.Drawing.Color.Blue
        Me.lblCurrency.Location = New System.Drawing.Point(4, 2)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(96, 21)
        Me.lblCurrency.TabIndex = 0
        Me.lblCurrency.Tag = "ST24"
        Me.lblCurrency.Text = "Currency:"
        Me.lblCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panBook
        '
        Me.panBook.Controls.Add(Me.mltBook)
        Me.panBook.Controls.Add(Me.lblBook)
        Me.panBook.Controls.Add(Me.lblBookVal)
        Me.panBook.Dock = System.Windows.Forms.DockStyle.Top
        Me.panBook.Location = New System.Drawing.Point(0, 32)
        Me.panBook.Name = "panBook"
        Me.panBook.Size = New System.Drawing.Size(658, 25)
        Me.panBook.TabIndex = 6
        '
        'mltBook
        '
        Me.mltBook.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBook.ControlID = Nothing
        Me.mltBook.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBook.DataSource = Nothing
        Me.mltBook.DisplayMember = ""
        Me.mltBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltBook.Location = New System.Drawing.Point(102, 2)
        Me.mltBook.Name = "mltBook"
        Me.mltBook.SelectedIndex = -1
        Me.mltBook.SelectedItem = Nothing
        Me.mltBook.SelectedValue = Nothing
        Me.mltBook.Size = New System.Drawing.Size(501, 21)
        Me.mltBook.TabIndex = 1
        Me.mltBook.USIAqua = True
        Me.mltBook.ValueMember = ""
        Me.mltBook.ValueToClear = Nothing
        '
        'lblBook
        '
        Me.lblBook.ForeColor = System.Drawing.Color.Blue
        Me.lblBook.Location = New System.Drawing.Point(4, 2)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(96, 21)
        Me.lblBook.TabIndex = 0
        Me.lblBook.Tag = ""
        Me.lblBook.Text = "Book:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBookVal
        '
        Me.lblBookVal.Location = New System.Drawing.Point(102, 1)
        Me.lblBookVal.Name = "lblBookVal"
        Me.lblBookVal.Size = New System.Drawing.Size(521, 23)
        Me.lblBookVal.TabIndex = 3
        Me.lblBookVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'wdGLDefaults
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(658, 401)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.panCurrency)
        Me.Controls.Add(Me.panSource)
        Me.Controls.Add(Me.panDesc)
        Me.Controls.Add(Me.panBook)
        Me.Controls.Add(Me.panOrg)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "wdGLDefaults"
        Me.Tag = "ST1"
        Me.Text = "Column Defaults:"
        Me.panButtons.ResumeLayout(False)
        Me.grpTransactionInfo.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabGL.ResumeLayout(False)
        Me.grpFYP.ResumeLayout(False)
        Me.grpFYP.PerformLayout()
        Me.tabEvent.ResumeLayout(False)
        Me.panOrg.ResumeLayout(False)
        Me.panDesc.ResumeLayout(False)
        Me.panDesc.PerformLayout()
        Me.panSource.ResumeLayout(False)
        Me.panCurrency.ResumeLayout(False)
        Me.panBook.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
