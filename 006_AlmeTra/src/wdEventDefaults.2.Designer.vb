Partial Public Class wdEventDefaults
    Inherits USIExcelBaseForm

    'NOTE: The following procedure is required by the form designer
    'It can be modified using the form editor.  Do not modify it 
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEventDefaults))
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.chkContainsRowDesc = New System.Windows.Forms.CheckBox()
        Me.cboUseEvent = New AlmeTra.USIComboBox()
        Me.grpTransactionInfo = New System.Windows.Forms.GroupBox()
        Me.cboEvents = New AlmeTra.SelectEvent()
        Me.cboContract = New AlmeTra.USIComboBox()
        Me.lblContract = New System.Windows.Forms.Label()
        Me.lblEventDesc = New AlmeTra.USILabel()
        Me.mltType = New AlmeTra.USIMultiBox()
        Me.mltClass = New AlmeTra.USIMultiBox()
        Me.mltCategory = New AlmeTra.USIMultiBox()
        Me.cboStatusTo = New AlmeTra.USIColorComboBox()
        Me.cboStatusFrom = New AlmeTra.USIColorComboBox()
        Me.lblSep3 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblSep2 = New System.Windows.Forms.Label()
        Me.objEndDateTo = New AlmeTra.GARSAZAPopupCalendar()
        Me.objEndDateFrom = New AlmeTra.GARSAZAPopupCalendar()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.lblUseEvent = New System.Windows.Forms.Label()
        Me.cboGroup = New AlmeTra.USIComboBox()
        Me.cboSource = New AlmeTra.USIComboBox()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.cboEndFYP = New AlmeTra.USIComboBox()
        Me.cboBegFYP = New AlmeTra.USIComboBox()
        Me.lblSep = New System.Windows.Forms.Label()
        Me.lblPeriodEntered = New System.Windows.Forms.Label()
        Me.nmkRelPeriod = New AlmeTra.GARSAZANumericMask()
        Me.nmkRelYear = New AlmeTra.GARSAZANumericMask()
        Me.chkPromptFYP = New System.Windows.Forms.CheckBox()
        Me.lblRelPeriod = New System.Windows.Forms.Label()
        Me.lblFYPVal = New System.Windows.Forms.Label()
        Me.grpGL = New System.Windows.Forms.GroupBox()
        Me.panAddEdit = New System.Windows.Forms.Panel()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabEvent = New System.Windows.Forms.TabPage()
        Me.tabGL = New System.Windows.Forms.TabPage()
        Me.tabUtilization = New System.Windows.Forms.TabPage()
        Me.grpUtilization = New System.Windows.Forms.GroupBox()
        Me.lblUtilDesc = New AlmeTra.USILabel()
        Me.cboUseUtilization = New AlmeTra.USIComboBox()
        Me.Bookings = New System.Windows.Forms.Label()
        Me.cboCapacity = New AlmeTra.USIComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.mltBookType = New AlmeTra.USIMultiBox()
        Me.lblBookingType = New System.Windows.Forms.Label()
        Me.cboBookStatusTo = New AlmeTra.USIColorComboBox()
        Me.cboBookStatusFrom = New AlmeTra.USIColorComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBookedStatus = New System.Windows.Forms.Label()
        Me.mltRelSpace = New AlmeTra.USIMultiBox()
        Me.lblRelatedSpace = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.objBookDateTo = New AlmeTra.GARSAZAPopupCalendar()
        Me.lblBookedDate = New System.Windows.Forms.Label()
        Me.objBookDateFrom = New AlmeTra.GARSAZAPopupCalendar()
        Me.mltUsage = New AlmeTra.USIMultiBox()
        Me.lblUsage = New System.Windows.Forms.Label()
        Me.mltSpaceType = New AlmeTra.USIMultiBox()
        Me.lblSpaceType = New System.Windows.Forms.Label()
        Me.mltBookSpace = New AlmeTra.USIMultiBox()
        Me.lblSpace = New System.Windows.Forms.Label()
        Me.panSource = New System.Windows.Forms.Panel()
        Me.panDesc = New System.Windows.Forms.Panel()
        Me.panFiller = New System.Windows.Forms.Panel()
        Me.panButtons.SuspendLayout()
        Me.grpTransactionInfo.SuspendLayout()
        Me.grpGL.SuspendLayout()
        Me.panAddEdit.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabEvent.SuspendLayout()
        Me.tabGL.SuspendLayout()
        Me.tabUtilization.SuspendLayout()
        Me.grpUtilization.SuspendLayout()
        Me.panSource.SuspendLayout()
        Me.panDesc.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblGroup
        '
        Me.lblGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblGroup.Location = New System.Drawing.Point(4, 0)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(96, 23)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Tag = "ST3"
        Me.lblGroup.Text = "Table:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblDesc.Location = New System.Drawing.Point(3, 2)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(96, 23)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Tag = "ST2"
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(100, 2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(354, 21)
        Me.txtDesc.TabIndex = 1
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.chkDelete)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, MsgInvalidEventDateRangePrompt)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(940, 32)
        Me.panButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(857, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Tag = "ST8"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(780, 6)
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
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        '
        'chkContainsRowDesc
        '
        Me.chkContainsRowDesc.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkContainsRowDesc.ForeColor = System.Drawing.Color.Blue
        Me.chkContainsRowDesc.Location = New System.Drawing.Point(467, 2)
        Me.chkContainsRowDesc.Name = "chkContainsRowDesc"
        Me.chkContainsRowDesc.Size = New System.Drawing.Size(128, 21)
        Me.chkContainsRowDesc.TabIndex = 2
        Me.chkContainsRowDesc.Tag = "ST18"
        Me.chkContainsRowDesc.Text = "Row Descriptions"
        Me.chkContainsRowDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboUseEvent.Location = New System.Drawing.Point(100, 17)
        Me.cboUseEvent.Name = "cboUseEvent"
        Me.cboUseEvent.Size = New System.Drawing.Size(149, 21)
        Me.cboUseEvent.TabIndex = 1
        Me.cboUseEvent.USIAqua = False
        '
        'grpTransactionInfo
        '
        Me.grpTransactionInfo.Controls.Add(Me.cboEvents)
        Me.grpTransactionInfo.Controls.Add(Me.cboContract)
        Me.grpTransactionInfo.Controls.Add(Me.lblContract)
        Me.grpTransactionInfo.Controls.Add(Me.lblEventDesc)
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
        Me.grpTransactionInfo.Controls.Add(Me.lblEventID)
        Me.grpTransactionInfo.Controls.Add(Me.cboUseEvent)
        Me.grpTransactionInfo.Controls.Add(Me.lblUseEvent)
        Me.grpTransactionInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTransactionInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpTransactionInfo.Name = "grpTransactionInfo"
        Me.grpTransactionInfo.Size = New System.Drawing.Size(932, 134)
        Me.grpTransactionInfo.TabIndex = 0
        Me.grpTransactionInfo.TabStop = False
        Me.grpTransactionInfo.Tag = ""
        '
        'cboEvents
        '
        Me.cboEvents.Enabled = False
        Me.cboEvents.Location = New System.Drawing.Point(100, 39)
        Me.cboEvents.Name = "cboEvents"
        Me.cboEvents.Size = New System.Drawing.Size(MsgInvalidReference, 21)
        Me.cboEvents.TabIndex = 25
        '
        'cboContract
        '
        Me.cboContract.ControlID = "XX7442"
        Me.cboContract.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboContract.DefaultEnteredUser = Nothing
        Me.cboContract.DefaultPrev = Nothing
        Me.cboContract.DefaultValue = Nothing
        Me.cboContract.DoSearch = Nothing
        Me.cboContract.DropDownWidth = 30
        Me.cboContract.Location = New System.Drawing.Point(361, 62)
        Me.cboContract.Name = "cboContract"
        Me.cboContract.Size = New System.Drawing.Size(MsgInvalidPeriodRangePrompt, 21)
        Me.cboContract.TabIndex = 9
        '
        'lblContract
        '
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.ForeColor = System.Drawing.Color.Blue
        Me.lblContract.Location = New System.Drawing.Point(MsgInvalidBookDatePrompt, 60)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(70, 23)
        Me.lblContract.TabIndex = 8
        Me.lblContract.Tag = "ST37"
        Me.lblContract.Text = "Contract:"
        Me.lblContract.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEventDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEventDesc.Location = New System.Drawing.Point(364, 40)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(560, 21)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.Text = Nothing
        '
        'mltType
        '
        Me.mltType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltType.ControlID = Nothing
        Me.mltType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltType.Location = New System.Drawing.Point(100, MsgMnuRecent)
        Me.mltType.Name = "mltType"
        Me.mltType.Size = New System.Drawing.Size(190, 21)
        Me.mltType.TabIndex = 17
        Me.mltType.USIAqua = True
        Me.mltType.ValueToClear = Nothing
        '
        'mltClass
        '
        Me.mltClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltClass.ControlID = Nothing
        Me.mltClass.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltClass.Location = New System.Drawing.Point(100, 85)
        Me.mltClass.Name = "mltClass"
        Me.mltClass.Size = New System.Drawing.Size(190, 21)
        Me.mltClass.TabIndex = 11
        Me.mltClass.USIAqua = True
        Me.mltClass.ValueToClear = Nothing
        '
        'mltCategory
        '
        Me.mltCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltCategory.ControlID = Nothing
        Me.mltCategory.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltCategory.Location = New System.Drawing.Point(100, 62)
        Me.mltCategory.Name = "mltCategory"
        Me.mltCategory.Size = New System.Drawing.Size(190, 21)
        Me.mltCategory.TabIndex = 7
        Me.mltCategory.USIAqua = True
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
        Me.cboStatusTo.Location = New System.Drawing.Point(507, MsgMnuWindow)
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(126, 22)
        Me.cboStatusTo.TabIndex = 21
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
        Me.cboStatusFrom.Location = New System.Drawing.Point(367, MsgMnuWindow)
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(126, 22)
        Me.cboStatusFrom.TabIndex = 19
        '
        'lblSep3
        '
        Me.lblSep3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep3.ForeColor = System.Drawing.Color.Blue
        Me.lblSep3.Location = New System.Drawing.Point(493, MsgMnuRecent)
        Me.lblSep3.Name = "lblSep3"
        Me.lblSep3.Size = New System.Drawing.Size(13, 21)
        Me.lblSep3.TabIndex = 20
        Me.lblSep3.Text = "-"
        Me.lblSep3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(MsgInvalidBookDateRangePrompt, MsgMnuFileSendSettings)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(73, 23)
        Me.lblStatus.TabIndex = 18
        Me.lblStatus.Tag = "ST17"
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSep2
        '
        Me.lblSep2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep2.ForeColor = System.Drawing.Color.Blue
        Me.lblSep2.Location = New System.Drawing.Point(537, 85)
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
        Me.objEndDateTo.Location = New System.Drawing.Point(551, 85)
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
        Me.objEndDateFrom.Location = New System.Drawing.Point(457, 85)
        Me.objEndDateFrom.Name = "objEndDateFrom"
        Me.objEndDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateFrom.TabIndex = 13
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblEndDate.Location = New System.Drawing.Point(318, 83)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(136, 23)
        Me.lblEndDate.TabIndex = 12
        Me.lblEndDate.Tag = "ST22"
        Me.lblEndDate.Text = "Move Out Date:"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(16, MsgMnuFileSendSettings)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(75, 23)
        Me.lblType.TabIndex = 16
        Me.lblType.Tag = "ST15"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClass
        '
        Me.lblClass.ForeColor = System.Drawing.Color.Blue
        Me.lblClass.Location = New System.Drawing.Point(8, 85)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(86, 23)
        Me.lblClass.TabIndex = 10
        Me.lblClass.Tag = "ST14"
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblCategory.Location = New System.Drawing.Point(8, 60)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(91, 23)
        Me.lblCategory.TabIndex = 6
        Me.lblCategory.Tag = "ST13"
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventID
        '
        Me.lblEventID.ForeColor = System.Drawing.Color.Blue
        Me.lblEventID.Location = New System.Drawing.Point(5, 38)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(94, 23)
        Me.lblEventID.TabIndex = 2
        Me.lblEventID.Tag = "ST12"
        Me.lblEventID.Text = "Event ID:"
        Me.lblEventID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUseEvent
        '
        Me.lblUseEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUseEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblUseEvent.Location = New System.Drawing.Point(8, 17)
        Me.lblUseEvent.Name = "lblUseEvent"
        Me.lblUseEvent.Size = New System.Drawing.Size(91, 23)
        Me.lblUseEvent.TabIndex = 0
        Me.lblUseEvent.Tag = "ST11"
        Me.lblUseEvent.Text = "Events:"
        Me.lblUseEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboGroup.Location = New System.Drawing.Point(100, 0)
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
        Me.cboSource.Location = New System.Drawing.Point(372, 0)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(MsgMeetings, 21)
        Me.cboSource.TabIndex = 3
        Me.cboSource.USIAqua = False
        '
        'lblSource
        '
        Me.lblSource.ForeColor = System.Drawing.Color.Blue
        Me.lblSource.Location = New System.Drawing.Point(303, 0)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(69, 21)
        Me.lblSource.TabIndex = 2
        Me.lblSource.Tag = "ST20"
        Me.lblSource.Text = "Field:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboEndFYP.Location = New System.Drawing.Point(MsgTransactionNotApplicableToSource, 13)
        Me.cboEndFYP.Name = "cboEndFYP"
        Me.cboEndFYP.Size = New System.Drawing.Size(167, 21)
        Me.cboEndFYP.TabIndex = 5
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
        Me.cboBegFYP.Location = New System.Drawing.Point(MsgMnuFile, 13)
        Me.cboBegFYP.Name = "cboBegFYP"
        Me.cboBegFYP.Size = New System.Drawing.Size(167, 21)
        Me.cboBegFYP.TabIndex = 3
        '
        'lblSep
        '
        Me.lblSep.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep.ForeColor = System.Drawing.Color.Blue
        Me.lblSep.Location = New System.Drawing.Point(MsgInvalidStatusRange, 13)
        Me.lblSep.Name = "lblSep"
        Me.lblSep.Size = New System.Drawing.Size(12, 21)
        Me.lblSep.TabIndex = 4
        Me.lblSep.Tag = ""
        Me.lblSep.Text = "-"
        Me.lblSep.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriodEntered
        '
        Me.lblPeriodEntered.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodEntered.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodEntered.Location = New System.Drawing.Point(9, 13)
        Me.lblPeriodEntered.Name = "lblPeriodEntered"
        Me.lblPeriodEntered.Size = New System.Drawing.Size(91, 21)
        Me.lblPeriodEntered.TabIndex = 2
        Me.lblPeriodEntered.Tag = "ST5"
        Me.lblPeriodEntered.Text = "Fiscal Period:"
        Me.lblPeriodEntered.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.nmkRelPeriod.Location = New System.Drawing.Point(563, 13)
        Me.nmkRelPeriod.Name = "nmkRelPeriod"
        Me.nmkRelPeriod.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelPeriod.TabIndex = 9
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
        Me.nmkRelYear.Location = New System.Drawing.Point(531, 13)
        Me.nmkRelYear.Name = "nmkRelYear"
        Me.nmkRelYear.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelYear.TabIndex = 8
        Me.nmkRelYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkPromptFYP
        '
        Me.chkPromptFYP.BackColor = System.Drawing.SystemColors.ControlLight
        Me.chkPromptFYP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPromptFYP.ForeColor = System.Drawing.Color.Blue
        Me.chkPromptFYP.Location = New System.Drawing.Point(499, 13)
        Me.chkPromptFYP.Name = "chkPromptFYP"
        Me.chkPromptFYP.Size = New System.Drawing.Size(93, 21)
        Me.chkPromptFYP.TabIndex = 7
        Me.chkPromptFYP.Tag = "ST21"
        Me.chkPromptFYP.Text = "Prompt:"
        Me.chkPromptFYP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPromptFYP.UseVisualStyleBackColor = False
        '
        'lblRelPeriod
        '
        Me.lblRelPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblRelPeriod.Location = New System.Drawing.Point(419, 13)
        Me.lblRelPeriod.Name = "lblRelPeriod"
        Me.lblRelPeriod.Size = New System.Drawing.Size(MsgMnuRecentEvent, 21)
        Me.lblRelPeriod.TabIndex = 6
        Me.lblRelPeriod.Tag = "ST9"
        Me.lblRelPeriod.Text = "+/-  Year-Period:"
        Me.lblRelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFYPVal
        '
        Me.lblFYPVal.Location = New System.Drawing.Point(99, 13)
        Me.lblFYPVal.Name = "lblFYPVal"
        Me.lblFYPVal.Size = New System.Drawing.Size(320, 21)
        Me.lblFYPVal.TabIndex = 4
        Me.lblFYPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpGL
        '
        Me.grpGL.Controls.Add(Me.cboEndFYP)
        Me.grpGL.Controls.Add(Me.cboBegFYP)
        Me.grpGL.Controls.Add(Me.lblSep)
        Me.grpGL.Controls.Add(Me.lblPeriodEntered)
        Me.grpGL.Controls.Add(Me.nmkRelPeriod)
        Me.grpGL.Controls.Add(Me.nmkRelYear)
        Me.grpGL.Controls.Add(Me.chkPromptFYP)
        Me.grpGL.Controls.Add(Me.lblRelPeriod)
        Me.grpGL.Controls.Add(Me.lblFYPVal)
        Me.grpGL.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGL.Location = New System.Drawing.Point(0, 0)
        Me.grpGL.Name = "grpGL"
        Me.grpGL.Size = New System.Drawing.Size(932, 41)
        Me.grpGL.TabIndex = 0
        Me.grpGL.TabStop = False
        Me.grpGL.Tag = ""
        '
        'panAddEdit
        '
        Me.panAddEdit.Controls.Add(Me.tabMain)
        Me.panAddEdit.Controls.Add(Me.panSource)
        Me.panAddEdit.Controls.Add(Me.panDesc)
        Me.panAddEdit.Controls.Add(Me.panFiller)
        Me.panAddEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAddEdit.Location = New System.Drawing.Point(0, 49)
        Me.panAddEdit.Name = "panAddEdit"
        Me.panAddEdit.Size = New System.Drawing.Size(940, MsgSpreadsheetInformation)
        Me.panAddEdit.TabIndex = 10
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabEvent)
        Me.tabMain.Controls.Add(Me.tabGL)
        Me.tabMain.Controls.Add(Me.tabUtilization)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 64)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(940, 162)
        Me.tabMain.TabIndex = 3
        Me.tabMain.Tag = ""
        '
        'tabEvent
        '
        Me.tabEvent.Controls.Add(Me.grpTransactionInfo)
        Me.tabEvent.Location = New System.Drawing.Point(4, 22)
        Me.tabEvent.Name = "tabEvent"
        Me.tabEvent.Size = New System.Drawing.Size(932, 136)
        Me.tabEvent.TabIndex = 1
        Me.tabEvent.Tag = "ST26"
        Me.tabEvent.Text = "Event Information"
        '
        'tabGL
        '
        Me.tabGL.Controls.Add(Me.grpGL)
        Me.tabGL.Location = New System.Drawing.Point(4, 22)
        Me.tabGL.Name = "tabGL"
        Me.tabGL.Size = New System.Drawing.Size(932, 136)
        Me.tabGL.TabIndex = 2
        Me.tabGL.Tag = "ST27"
        Me.tabGL.Text = "General Ledger"
        '
        'tabUtilization
        '
        Me.tabUtilization.Controls.Add(Me.grpUtilization)
        Me.tabUtilization.Location = New System.Drawing.Point(4, 22)
        Me.tabUtilization.Name = "tabUtilization"
        Me.tabUtilization.Size = New System.Drawing.Size(932, 136)
        Me.tabUtilization.TabIndex = 3
        Me.tabUtilization.Tag = "ST28"
        Me.tabUtilization.Text = "Utilization"
        '
        'grpUtilization
        '
        Me.grpUtilization.Controls.Add(Me.lblUtilDesc)
        Me.grpUtilization.Controls.Add(Me.cboUseUtilization)
        Me.grpUtilization.Controls.Add(Me.Bookings)
        Me.grpUtilization.Controls.Add(Me.cboCapacity)
        Me.grpUtilization.Controls.Add(Me.Label3)
        Me.grpUtilization.Controls.Add(Me.mltBookType)
        Me.grpUtilization.Controls.Add(Me.lblBookingType)
        Me.grpUtilization.Controls.Add(Me.cboBookStatusTo)
        Me.grpUtilization.Controls.Add(Me.cboBookStatusFrom)
        Me.grpUtilization.Controls.Add(Me.Label2)
        Me.grpUtilization.Controls.Add(Me.lblBookedStatus)
        Me.grpUtilization.Controls.Add(Me.mltRelSpace)
        Me.grpUtilization.Controls.Add(Me.lblRelatedSpace)
        Me.grpUtilization.Controls.Add(Me.Label1)
        Me.grpUtilization.Controls.Add(Me.objBookDateTo)
        Me.grpUtilization.Controls.Add(Me.lblBookedDate)
        Me.grpUtilization.Controls.Add(Me.objBookDateFrom)
        Me.grpUtilization.Controls.Add(Me.mltUsage)
        Me.grpUtilization.Controls.Add(Me.lblUsage)
        Me.grpUtilization.Controls.Add(Me.mltSpaceType)
        Me.grpUtilization.Controls.Add(Me.lblSpaceType)
        Me.grpUtilization.Controls.Add(Me.mltBookSpace)
        Me.grpUtilization.Controls.Add(Me.lblSpace)
        Me.grpUtilization.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpUtilization.Location = New System.Drawing.Point(0, 0)
        Me.grpUtilization.Name = "grpUtilization"
        Me.grpUtilization.Size = New System.Drawing.Size(932, 136)
        Me.grpUtilization.TabIndex = 0
        Me.grpUtilization.TabStop = False
        Me.grpUtilization.Tag = ""
        '
        'lblUtilDesc
        '
        Me.lblUtilDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUtilDesc.Location = New System.Drawing.Point(MsgUseTransInfoInvalid, 16)
        Me.lblUtilDesc.Name = "lblUtilDesc"
        Me.lblUtilDesc.Size = New System.Drawing.Size(336, 21)
        Me.lblUtilDesc.TabIndex = 22
        Me.lblUtilDesc.Text = Nothing
        '
        'cboUseUtilization
        '
        Me.cboUseUtilization.ControlID = "XX7442"
        Me.cboUseUtilization.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboUseUtilization.DefaultEnteredUser = Nothing
        Me.cboUseUtilization.DefaultPrev = Nothing
        Me.cboUseUtilization.DefaultValue = Nothing
        Me.cboUseUtilization.DoSearch = Nothing
        Me.cboUseUtilization.DropDownWidth = 30
        Me.cboUseUtilization.Location = New System.Drawing.Point(100, 16)
        Me.cboUseUtilization.Name = "cboUseUtilization"
        Me.cboUseUtilization.Size = New System.Drawing.Size(180, 21)
        Me.cboUseUtilization.TabIndex = 21
        Me.cboUseUtilization.USIAqua = False
        '
        'Bookings
        '
        Me.Bookings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bookings.ForeColor = System.Drawing.Color.Blue
        Me.Bookings.Location = New System.Drawing.Point(7, 16)
        Me.Bookings.Name = "Bookings"
        Me.Bookings.Size = New System.Drawing.Size(91, 23)
        Me.Bookings.TabIndex = 20
        Me.Bookings.Tag = "ST25"
        Me.Bookings.Text = "Bookings:"
        Me.Bookings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCapacity
        '
        Me.cboCapacity.ControlID = "XX7442"
        Me.cboCapacity.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboCapacity.DefaultEnteredUser = Nothing
        Me.cboCapacity.DefaultPrev = Nothing
        Me.cboCapacity.DefaultValue = Nothing
        Me.cboCapacity.DoSearch = Nothing
        Me.cboCapacity.DropDownWidth = 30
        Me.cboCapacity.Location = New System.Drawing.Point(446, MsgMnuRecentAccount)
        Me.cboCapacity.Name = "cboCapacity"
        Me.cboCapacity.Size = New System.Drawing.Size(188, 21)
        Me.cboCapacity.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(341, MsgMnuRecentAccount)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(MsgMnuFileSaveSettings, 21)
        Me.Label3.TabIndex = 18
        Me.Label3.Tag = "ST36"
        Me.Label3.Text = "Capacity ID:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltBookType
        '
        Me.mltBookType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBookType.ControlID = Nothing
        Me.mltBookType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBookType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltBookType.Location = New System.Drawing.Point(446, 39)
        Me.mltBookType.Name = "mltBookType"
        Me.mltBookType.Size = New System.Drawing.Size(188, 21)
        Me.mltBookType.TabIndex = 5
        Me.mltBookType.ValueToClear = Nothing
        '
        'lblBookingType
        '
        Me.lblBookingType.ForeColor = System.Drawing.Color.Blue
        Me.lblBookingType.Location = New System.Drawing.Point(341, 39)
        Me.lblBookingType.Name = "lblBookingType"
        Me.lblBookingType.Size = New System.Drawing.Size(MsgMnuFileSaveSettings, 21)
        Me.lblBookingType.TabIndex = 4
        Me.lblBookingType.Tag = "ST33"
        Me.lblBookingType.Text = "Booking Type:"
        Me.lblBookingType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBookStatusTo
        '
        Me.cboBookStatusTo.ControlID = "XX7447"
        Me.cboBookStatusTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboBookStatusTo.DefaultEnteredUser = Nothing
        Me.cboBookStatusTo.DefaultPrev = Nothing
        Me.cboBookStatusTo.DefaultValue = Nothing
        Me.cboBookStatusTo.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboBookStatusTo.DoSearch = Nothing
        Me.cboBookStatusTo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBookStatusTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBookStatusTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBookStatusTo.ItemHeight = 16
        Me.cboBookStatusTo.Location = New System.Drawing.Point(MsgActual, 62)
        Me.cboBookStatusTo.Name = "cboBookStatusTo"
        Me.cboBookStatusTo.Size = New System.Drawing.Size(MsgMnuFileSendSettings, 22)
        Me.cboBookStatusTo.TabIndex = 9
        '
        'cboBookStatusFrom
        '
        Me.cboBookStatusFrom.ControlID = "XX7447"
        Me.cboBookStatusFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboBookStatusFrom.DefaultEnteredUser = Nothing
        Me.cboBookStatusFrom.DefaultPrev = Nothing
        Me.cboBookStatusFrom.DefaultValue = Nothing
        Me.cboBookStatusFrom.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboBookStatusFrom.DoSearch = Nothing
        Me.cboBookStatusFrom.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBookStatusFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBookStatusFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBookStatusFrom.ItemHeight = 16
        Me.cboBookStatusFrom.Location = New System.Drawing.Point(100, 62)
        Me.cboBookStatusFrom.Name = "cboBookStatusFrom"
        Me.cboBookStatusFrom.Size = New System.Drawing.Size(MsgMnuFileSendSettings, 22)
        Me.cboBookStatusFrom.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(MsgAll, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 21)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBookedStatus
        '
        Me.lblBookedStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblBookedStatus.Location = New System.Drawing.Point(4, 61)
        Me.lblBookedStatus.Name = "lblBookedStatus"
        Me.lblBookedStatus.Size = New System.Drawing.Size(95, 23)
        Me.lblBookedStatus.TabIndex = 6
        Me.lblBookedStatus.Tag = "ST30"
        Me.lblBookedStatus.Text = "Booking Status:"
        Me.lblBookedStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRelSpace
        '
        Me.mltRelSpace.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRelSpace.ControlID = Nothing
        Me.mltRelSpace.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltRelSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltRelSpace.Location = New System.Drawing.Point(446, 86)
        Me.mltRelSpace.Name = "mltRelSpace"
        Me.mltRelSpace.Size = New System.Drawing.Size(188, 21)
        Me.mltRelSpace.TabIndex = 15
        Me.mltRelSpace.USIAqua = True
        Me.mltRelSpace.ValueToClear = Nothing
        '
        'lblRelatedSpace
        '
        Me.lblRelatedSpace.ForeColor = System.Drawing.Color.Blue
        Me.lblRelatedSpace.Location = New System.Drawing.Point(341, 86)
        Me.lblRelatedSpace.Name = "lblRelatedSpace"
        Me.lblRelatedSpace.Size = New System.Drawing.Size(MsgMnuFileSaveSettings, 21)
        Me.lblRelatedSpace.TabIndex = 14
        Me.lblRelatedSpace.Tag = "ST35"
        Me.lblRelatedSpace.Text = "Related Space:"
        Me.lblRelatedSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(185, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(9, 22)
        Me.Label1.TabIndex = 2
        Me.Label1.Tag = ""
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objBookDateTo
        '
        Me.objBookDateTo.ControlID = Nothing
        Me.objBookDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objBookDateTo.DefaultEnteredUser = Nothing
        Me.objBookDateTo.DefaultPrev = Nothing
        Me.objBookDateTo.DefaultValue = Nothing
        Me.objBookDateTo.DoSearch = Nothing
        Me.objBookDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objBookDateTo.Location = New System.Drawing.Point(197, 39)
        Me.objBookDateTo.Name = "objBookDateTo"
        Me.objBookDateTo.Size = New System.Drawing.Size(82, 21)
        Me.objBookDateTo.TabIndex = 3
        '
        'lblBookedDate
        '
        Me.lblBookedDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBookedDate.ForeColor = System.Drawing.Color.Blue
        Me.lblBookedDate.Location = New System.Drawing.Point(4, 38)
        Me.lblBookedDate.Name = "lblBookedDate"
        Me.lblBookedDate.Size = New System.Drawing.Size(95, 22)
        Me.lblBookedDate.TabIndex = 0
        Me.lblBookedDate.Tag = "ST29"
        Me.lblBookedDate.Text = "Booked Date:"
        Me.lblBookedDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objBookDateFrom
        '
        Me.objBookDateFrom.ControlID = Nothing
        Me.objBookDateFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objBookDateFrom.DefaultEnteredUser = Nothing
        Me.objBookDateFrom.DefaultPrev = Nothing
        Me.objBookDateFrom.DefaultValue = Nothing
        Me.objBookDateFrom.DoSearch = Nothing
        Me.objBookDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objBookDateFrom.Location = New System.Drawing.Point(100, 39)
        Me.objBookDateFrom.Name = "objBookDateFrom"
        Me.objBookDateFrom.Size = New System.Drawing.Size(82, 21)
        Me.objBookDateFrom.TabIndex = 1
        '
        'mltUsage
        '
        Me.mltUsage.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltUsage.ControlID = Nothing
        Me.mltUsage.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltUsage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltUsage.Location = New System.Drawing.Point(446, 63)
        Me.mltUsage.Name = "mltUsage"
        Me.mltUsage.Size = New System.Drawing.Size(188, 21)
        Me.mltUsage.TabIndex = 11
        Me.mltUsage.USIAqua = True
        Me.mltUsage.ValueToClear = Nothing
        '
        'lblUsage
        '
        Me.lblUsage.ForeColor = System.Drawing.Color.Blue
        Me.lblUsage.Location = New System.Drawing.Point(341, 63)
        Me.lblUsage.Name = "lblUsage"
        Me.lblUsage.Size = New System.Drawing.Size(MsgMnuFileSaveSettings, 21)
        Me.lblUsage.TabIndex = 10
        Me.lblUsage.Tag = "ST34"
        Me.lblUsage.Text = "Usage:"
        Me.lblUsage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltSpaceType
        '
        Me.mltSpaceType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltSpaceType.ControlID = Nothing
        Me.mltSpaceType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltSpaceType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltSpaceType.Location = New System.Drawing.Point(100, MsgMnuRecentAccount)
        Me.mltSpaceType.Name = "mltSpaceType"
        Me.mltSpaceType.Size = New System.Drawing.Size(193, 21)
        Me.mltSpaceType.TabIndex = 17
        Me.mltSpaceType.USIAqua = True
        Me.mltSpaceType.ValueToClear = Nothing
        '
        'lblSpaceType
        '
        Me.lblSpaceType.ForeColor = System.Drawing.Color.Blue
        Me.lblSpaceType.Location = New System.Drawing.Point(4, MsgMnuRecentAccount)
        Me.lblSpaceType.Name = "lblSpaceType"
        Me.lblSpaceType.Size = New System.Drawing.Size(95, 21)
        Me.lblSpaceType.TabIndex = 16
        Me.lblSpaceType.Tag = "ST32"
        Me.lblSpaceType.Text = "Space Type:"
        Me.lblSpaceType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltBookSpace
        '
        Me.mltBookSpace.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBookSpace.ControlID = Nothing
        Me.mltBookSpace.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBookSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltBookSpace.Location = New System.Drawing.Point(100, 86)
        Me.mltBookSpace.Name = "mltBookSpace"
        Me.mltBookSpace.Size = New System.Drawing.Size(193, 21)
        Me.mltBookSpace.TabIndex = 13
        Me.mltBookSpace.USIAqua = True
        Me.mltBookSpace.ValueToClear = Nothing
        '
        'lblSpace
        '
        Me.lblSpace.ForeColor = System.Drawing.Color.Blue
        Me.lblSpace.Location = New System.Drawing.Point(4, 86)
        Me.lblSpace.Name = "lblSpace"
        Me.lblSpace.Size = New System.Drawing.Size(95, 21)
        Me.lblSpace.TabIndex = 12
        Me.lblSpace.Tag = "ST31"
        Me.lblSpace.Text = "Booked Space:"
        Me.lblSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panSource
        '
        Me.panSource.Controls.Add(Me.lblGroup)
        Me.panSource.Controls.Add(Me.cboGroup)
        Me.panSource.Controls.Add(Me.cboSource)
        Me.panSource.Controls.Add(Me.lblSource)
        Me.panSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSource.Location = New System.Drawing.Point(0, 40)
        Me.panSource.Name = "panSource"
        Me.panSource.Size = New System.Drawing.Size(940, 24)
        Me.panSource.TabIndex = 2
        '
        'panDesc
        '
        Me.panDesc.Controls.Add(Me.chkContainsRowDesc)
        Me.panDesc.Controls.Add(Me.lblDesc)
        Me.panDesc.Controls.Add(Me.txtDesc)
        Me.panDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDesc.Location = New System.Drawing.Point(0, 15)
        Me.panDesc.Name = "panDesc"
        Me.panDesc.Size = New System.Drawing.Size(940, 25)
        Me.panDesc.TabIndex = 1
        '
        'panFiller
        '
        Me.panFiller.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFiller.Location = New System.Drawing.Point(0, 0)
        Me.panFiller.Name = "panFiller"
        Me.panFiller.Size = New System.Drawing.Size(940, 15)
        Me.panFiller.TabIndex = 0
        '
        'wdEventDefaults
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(940, 307)
        Me.Controls.Add(Me.panAddEdit)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "wdEventDefaults"
        Me.Tag = "ST1"
        Me.Text = "Column Defaults:"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panAddEdit, 0)
        Me.panButtons.ResumeLayout(False)
        Me.grpTransactionInfo.ResumeLayout(False)
        Me.grpGL.ResumeLayout(False)
        Me.grpGL.PerformLayout()
        Me.panAddEdit.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabEvent.ResumeLayout(False)
        Me.tabGL.ResumeLayout(False)
        Me.tabUtilization.ResumeLayout(False)
        Me.grpUtilization.ResumeLayout(False)
        Me.panSource.ResumeLayout(False)
        Me.panDesc.ResumeLayout(False)
        Me.panDesc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
