Partial Class wdEventRetrievals
    Inherits AlmeTra.USIExcelBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEventRetrievals))
        Me.UsiPopup1 = New ExcelReportingPopup()
        Me.mnuPopupDelete = New System.Windows.Forms.MenuItem()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.imgCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panContainer = New System.Windows.Forms.Panel()
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.objSplitRetrievals = New System.Windows.Forms.Splitter()
        Me.panAddEdit = New System.Windows.Forms.Panel()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabEvent = New System.Windows.Forms.TabPage()
        Me.grpEvent = New System.Windows.Forms.GroupBox()
        Me.cboEvents = New SelectEvent()
        Me.cboContract = New USIComboBox()
        Me.lblContract = New System.Windows.Forms.Label()
        Me.SelectFunction = New USIComboBox()
        Me.lblFunction = New System.Windows.Forms.Label()
        Me.mltType = New USIMultiBox()
        Me.mltClass = New USIMultiBox()
        Me.mltCategory = New USIMultiBox()
        Me.cboStatusTo = New USIColorComboBox()
        Me.cboStatusFrom = New USIColorComboBox()
        Me.lblSepStatus = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblSepEndDate = New System.Windows.Forms.Label()
        Me.objEndDateTo = New USIPopupCalendar()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.objEndDateFrom = New USIPopupCalendar()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.cboUseEvent = New USIComboBox()
        Me.lblUseEvent = New System.Windows.Forms.Label()
        Me.tabGL = New System.Windows.Forms.TabPage()
        Me.grpGLAccounts = New System.Windows.Forms.GroupBox()
        Me.mltMainAccount = New USIMultiBox()
        Me.lblMainAccount = New System.Windows.Forms.Label()
        Me.mltRptCategory = New USIMultiBox()
        Me.lblRptCategory = New System.Windows.Forms.Label()
        Me.mltRptGroup = New USIMultiBox()
        Me.lblRptGroup = New System.Windows.Forms.Label()
        Me.mltAccountType = New USIMultiBox()
        Me.lblAccountType = New System.Windows.Forms.Label()
        Me.btnSelSubAcct1 = New System.Windows.Forms.Button()
        Me.lblFromAccountVal = New System.Windows.Forms.Label()
        Me.chkSummary = New System.Windows.Forms.CheckBox()
        Me.txtAccountFrom = New System.Windows.Forms.TextBox()
        Me.lblFromAccount = New System.Windows.Forms.Label()
        Me.txtSubAccountFrom = New System.Windows.Forms.TextBox()
        Me.btnSelGlAcct1 = New System.Windows.Forms.Button()
        Me.lblToAccountVal = New System.Windows.Forms.Label()
        Me.chkReverse = New System.Windows.Forms.CheckBox()
        Me.lblToAccount = New System.Windows.Forms.Label()
        Me.btnSelGLAcct2 = New System.Windows.Forms.Button()
        Me.btnSelSubAcct2 = New System.Windows.Forms.Button()
        Me.txtAccountTo = New System.Windows.Forms.TextBox()
        Me.txtSubAccountTo = New System.Windows.Forms.TextBox()
        Me.chkFromSub = New System.Windows.Forms.CheckBox()
        Me.lblToSubAccount = New System.Windows.Forms.Label()
        Me.grpFYP = New System.Windows.Forms.GroupBox()
        Me.cboBegFYP = New USIComboBox()
        Me.lblSepPeriod = New System.Windows.Forms.Label()
        Me.lblPeriodEntered = New System.Windows.Forms.Label()
        Me.cboEndFYP = New USIComboBox()
        Me.nmkRelYear = New USINumericMask()
        Me.lblRelPeriod = New System.Windows.Forms.Label()
        Me.lblFYPVal = New System.Windows.Forms.Label()
        Me.nmkRelPeriod = New USINumericMask()
        Me.tabOrders = New System.Windows.Forms.TabPage()
        Me.grpOrders = New System.Windows.Forms.GroupBox()
        Me.mltBook = New USIMultiBox()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.mltDimension02 = New USIMultiBox()
        Me.lblCoreDim02 = New System.Windows.Forms.Label()
        Me.mltDimension01 = New USIMultiBox()
        Me.lblCoreDim01 = New System.Windows.Forms.Label()
        Me.chkLoadResources = New System.Windows.Forms.CheckBox()
        Me.chkLoadCustomers = New System.Windows.Forms.CheckBox()
        Me.cboCustomers = New USIComboBox()
        Me.cboEventResources = New USIComboBox()
        Me.lblItemStatus = New System.Windows.Forms.Label()
        Me.cboItemStatus = New USIComboBox()
        Me.mltOrdDepartment = New USIMultiBox()
        Me.lblOrdDept = New System.Windows.Forms.Label()
        Me.mltMRC = New USIMultiBox()
        Me.lblManReportCode = New System.Windows.Forms.Label()
        Me.lblResource = New System.Windows.Forms.Label()
        Me.mltOrdHdrDepartment = New USIMultiBox()
        Me.cboBillable = New USIComboBox()
        Me.lblOrdHdrDept = New System.Windows.Forms.Label()
        Me.mltFuncClass = New USIMultiBox()
        Me.lblFuncClass = New System.Windows.Forms.Label()
        Me.mltFuncType = New USIMultiBox()
        Me.lblFuncType = New System.Windows.Forms.Label()
        Me.lblOrdCustomerVal = New System.Windows.Forms.Label()
        Me.lblOrdCustomer = New System.Windows.Forms.Label()
        Me.cboCustType = New USIComboBox()
        Me.tabAnalysis = New System.Windows.Forms.TabPage()
        Me.grpAnalysis = New System.Windows.Forms.GroupBox()
        Me.mltAnalysis12 = New USIMultiBox()
        Me.lblAnalysis12 = New System.Windows.Forms.Label()
        Me.mltAnalysis11 = New USIMultiBox()
        Me.lblAnalysis11 = New System.Windows.Forms.Label()
        Me.mltAnalysis10 = New USIMultiBox()
        Me.lblAnalysis10 = New System.Windows.Forms.Label()
        Me.mltTA4 = New USIMultiBox()
        Me.lblTA5 = New System.Windows.Forms.Label()
        Me.lblTA6 = New System.Windows.Forms.Label()
        Me.mltTA5 = New USIMultiBox()
        Me.lblTA4 = New System.Windows.Forms.Label()
        Me.mltTA6 = New USIMultiBox()
        Me.mltAnalysis9 = New USIMultiBox()
        Me.lblAnalysis9 = New System.Windows.Forms.Label()
        Me.mltAnalysis8 = New USIMultiBox()
        Me.lblAnalysis8 = New System.Windows.Forms.Label()
        Me.mltAnalysis7 = New USIMultiBox()
        Me.lblAnalysis7 = New System.Windows.Forms.Label()
        Me.mltAnalysis6 = New USIMultiBox()
        Me.lblAnalysis6 = New System.Windows.Forms.Label()
        Me.mltAnalysis5 = New USIMultiBox()
        Me.lblAnalysis5 = New System.Windows.Forms.Label()
        Me.mltAnalysis4 = New USIMultiBox()
        Me.lblAnalysis4 = New System.Windows.Forms.Label()
        Me.mltAnalysis3 = New USIMultiBox()
        Me.lblAnalysis3 = New System.Windows.Forms.Label()
        Me.mltAnalysis2 = New USIMultiBox()
        Me.lblAnalysis2 = New System.Windows.Forms.Label()
        Me.mltAnalysis1 = New USIMultiBox()
        Me.lblAnalysis1 = New System.Windows.Forms.Label()
        Me.mltTA1 = New USIMultiBox()
        Me.lblTA2 = New System.Windows.Forms.Label()
        Me.lblTA3 = New System.Windows.Forms.Label()
        Me.mltTA2 = New USIMultiBox()
        Me.lblTA1 = New System.Windows.Forms.Label()
        Me.mltTA3 = New USIMultiBox()
        Me.tabReceivables = New System.Windows.Forms.TabPage()
        Me.grpReceivables = New System.Windows.Forms.GroupBox()
        Me.chkCustomers2 = New System.Windows.Forms.CheckBox()
        Me.cboCustomers2 = New USIComboBox()
        Me.lblSepTransDate = New System.Windows.Forms.Label()
        Me.objTransDateTo = New USIPopupCalendar()
        Me.lblTransDate = New System.Windows.Forms.Label()
        Me.objTransDateFrom = New USIPopupCalendar()
        Me.btnSelARCustomer = New System.Windows.Forms.Button()
        Me.lblARCustomer = New System.Windows.Forms.Label()
        Me.txtARCustomer = New System.Windows.Forms.TextBox()
        Me.mltTransMethod = New USIMultiBox()
        Me.lblTransMethod = New System.Windows.Forms.Label()
        Me.mltTransSource = New USIMultiBox()
        Me.lblTransSource = New System.Windows.Forms.Label()
        Me.mltTransType = New USIMultiBox()
        Me.lblTransType = New System.Windows.Forms.Label()
        Me.lblARCustomerVal = New System.Windows.Forms.Label()
        Me.tabUtilization = New System.Windows.Forms.TabPage()
        Me.grpUtilization = New System.Windows.Forms.GroupBox()
        Me.lblUtilDesc = New System.Windows.Forms.Label()
        Me.cboUseUtilization = New USIComboBox()
        Me.lblBookings = New System.Windows.Forms.Label()
        Me.cboCapacity = New USIComboBox()
        Me.lblCapacity = New System.Windows.Forms.Label()
        Me.mltBookType = New USIMultiBox()
        Me.lblBookingType = New System.Windows.Forms.Label()
        Me.cboBookStatusTo = New USIColorComboBox()
        Me.cboBookStatusFrom = New USIColorComboBox()
        Me.lblSepBookStatus = New System.Windows.Forms.Label()
        Me.lblBookedStatus = New System.Windows.Forms.Label()
        Me.mltRelSpace = New USIMultiBox()
        Me.lblRelatedSpace = New System.Windows.Forms.Label()
        Me.lblSepBookedDate = New System.Windows.Forms.Label()
        Me.objBookDateTo = New USIPopupCalendar()
        Me.lblBookedDate = New System.Windows.Forms.Label()
        Me.objBookDateFrom = New USIPopupCalendar()
        Me.mltUsage = New USIMultiBox()
        Me.lblUsage = New System.Windows.Forms.Label()
        Me.mltSpaceType = New USIMultiBox()
        Me.lblSpaceType = New System.Windows.Forms.Label()
        Me.mltBookSpace = New USIMultiBox()
        Me.lblSpace = New System.Windows.Forms.Label()
        Me.tabIssues = New System.Windows.Forms.TabPage()
        Me.grpIssues = New System.Windows.Forms.GroupBox()
        Me.cboIssueDetail = New USIComboBox()
        Me.lblIssueField = New System.Windows.Forms.Label()
        Me.cboIssueMaster = New USIComboBox()
        Me.lblIssue = New System.Windows.Forms.Label()
        Me.panSource = New System.Windows.Forms.Panel()
        Me.grpSource = New System.Windows.Forms.GroupBox()
        Me.lblUseSource = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.cboSource = New USIComboBox()
        Me.cboGroup = New USIComboBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.cboUseSource = New USIComboBox()
        Me.lblRowDesc = New System.Windows.Forms.Label()
        Me.grdRetrievals = New System.Windows.Forms.DataGridView()
        Me.objDefaultsSplit = New System.Windows.Forms.Splitter()
        Me.panTop = New System.Windows.Forms.Panel()
        Me.grdDefaults = New System.Windows.Forms.DataGridView()
        Me.SelectResource = New USINumericMask()
        Me.panButtons.SuspendLayout
        Me.panContainer.SuspendLayout
        Me.panBottom.SuspendLayout
        Me.panAddEdit.SuspendLayout
        Me.tabMain.SuspendLayout
        Me.tabEvent.SuspendLayout
        Me.grpEvent.SuspendLayout
        Me.tabGL.SuspendLayout
        Me.grpGLAccounts.SuspendLayout
        Me.grpFYP.SuspendLayout
        Me.tabOrders.SuspendLayout
        Me.grpOrders.SuspendLayout
        Me.tabAnalysis.SuspendLayout
        Me.grpAnalysis.SuspendLayout
        Me.tabReceivables.SuspendLayout
        Me.grpReceivables.SuspendLayout
        Me.tabUtilization.SuspendLayout
        Me.grpUtilization.SuspendLayout
        Me.tabIssues.SuspendLayout
        Me.grpIssues.SuspendLayout
        Me.panSource.SuspendLayout
        Me.grpSource.SuspendLayout
        CType(Me.grdRetrievals,System.ComponentModel.ISupportInitialize).BeginInit
        Me.panTop.SuspendLayout
        CType(Me.grdDefaults,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'UsiPopup1
        '
        Me.UsiPopup1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPopupDelete})
        '
        'mnuPopupDelete
        '
        Me.mnuPopupDelete.Index = 0
        Me.mnuPopupDelete.Text = "Delete"
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.btnApply)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 553)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(1128, 33)
        Me.panButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(968, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST27"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(888, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST26"
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = false
        Me.btnApply.Location = New System.Drawing.Point(1048, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 21)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Tag = "ST28"
        Me.btnApply.Text = "Apply"
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        '
        'imgCheck
        '
        Me.imgCheck.ImageStream = CType(resources.GetObject("imgCheck.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.imgCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCheck.Images.SetKeyName(0, "")
        Me.imgCheck.Images.SetKeyName(1, "")
        '
        'panContainer
        '
        Me.panContainer.Controls.Add(Me.panBottom)
        Me.panContainer.Controls.Add(Me.objDefaultsSplit)
        Me.panContainer.Controls.Add(Me.panTop)
        Me.panContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panContainer.Location = New System.Drawing.Point(0, 50)
        Me.panContainer.Name = "panContainer"
        Me.panContainer.Size = New System.Drawing.Size(1128, 503)
        Me.panContainer.TabIndex = 2
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.objSplitRetrievals)
        Me.panBottom.Controls.Add(Me.panAddEdit)
        Me.panBottom.Controls.Add(Me.grdRetrievals)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panBottom.Location = New System.Drawing.Point(0, MsgMnuPopUpCollapse)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(1128, 392)
        Me.panBottom.TabIndex = 2
        '
        'objSplitRetrievals
        '
        Me.objSplitRetrievals.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.objSplitRetrievals.Location = New System.Drawing.Point(0, 245)
        Me.objSplitRetrievals.Name = "objSplitRetrievals"
        Me.objSplitRetrievals.Size = New System.Drawing.Size(1128, 3)
        Me.objSplitRetrievals.TabIndex = 1
        Me.objSplitRetrievals.TabStop = false
        '
        'panAddEdit
        '
        Me.panAddEdit.Controls.Add(Me.tabMain)
        Me.panAddEdit.Controls.Add(Me.panSource)
        Me.panAddEdit.Controls.Add(Me.lblRowDesc)
        Me.panAddEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAddEdit.Location = New System.Drawing.Point(0, 0)
        Me.panAddEdit.Name = "panAddEdit"
        Me.panAddEdit.Size = New System.Drawing.Size(1128, 248)
        Me.panAddEdit.TabIndex = 10
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabEvent)
        Me.tabMain.Controls.Add(Me.tabGL)
        Me.tabMain.Controls.Add(Me.tabOrders)
        Me.tabMain.Controls.Add(Me.tabAnalysis)
        Me.tabMain.Controls.Add(Me.tabReceivables)
        Me.tabMain.Controls.Add(Me.tabUtilization)
        Me.tabMain.Controls.Add(Me.tabIssues)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 60)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1128, 188)
        Me.tabMain.TabIndex = 12
        '
        'tabEvent
        '
        Me.tabEvent.AutoScroll = true
        Me.tabEvent.Controls.Add(Me.grpEvent)
        Me.tabEvent.Location = New System.Drawing.Point(4, 22)
        Me.tabEvent.Name = "tabEvent"
        Me.tabEvent.Size = New System.Drawing.Size(1120, 162)
        Me.tabEvent.TabIndex = 0
        Me.tabEvent.Tag = "ST12"
        Me.tabEvent.Text = "Event"
        '
        'grpEvent
        '
        Me.grpEvent.Controls.Add(Me.cboEvents)
        Me.grpEvent.Controls.Add(Me.cboContract)
        Me.grpEvent.Controls.Add(Me.lblContract)
        Me.grpEvent.Controls.Add(Me.SelectFunction)
        Me.grpEvent.Controls.Add(Me.lblFunction)
        Me.grpEvent.Controls.Add(Me.mltType)
        Me.grpEvent.Controls.Add(Me.mltClass)
        Me.grpEvent.Controls.Add(Me.mltCategory)
        Me.grpEvent.Controls.Add(Me.cboStatusTo)
        Me.grpEvent.Controls.Add(Me.cboStatusFrom)
        Me.grpEvent.Controls.Add(Me.lblSepStatus)
        Me.grpEvent.Controls.Add(Me.lblStatus)
        Me.grpEvent.Controls.Add(Me.lblSepEndDate)
        Me.grpEvent.Controls.Add(Me.objEndDateTo)
        Me.grpEvent.Controls.Add(Me.lblEndDate)
        Me.grpEvent.Controls.Add(Me.objEndDateFrom)
        Me.grpEvent.Controls.Add(Me.lblType)
        Me.grpEvent.Controls.Add(Me.lblClass)
        Me.grpEvent.Controls.Add(Me.lblCategory)
        Me.grpEvent.Controls.Add(Me.lblEventDesc)
        Me.grpEvent.Controls.Add(Me.lblEvent)
        Me.grpEvent.Controls.Add(Me.cboUseEvent)
        Me.grpEvent.Controls.Add(Me.lblUseEvent)
        Me.grpEvent.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpEvent.Location = New System.Drawing.Point(0, 0)
        Me.grpEvent.Name = "grpEvent"
        Me.grpEvent.Size = New System.Drawing.Size(1120, 90)
        Me.grpEvent.TabIndex = 0
        Me.grpEvent.TabStop = false
        Me.grpEvent.Tag = ""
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
        Me.cboEvents.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboEvents.IsEditorMode = false
        Me.cboEvents.JobsAndEvents = false
        Me.cboEvents.Location = New System.Drawing.Point(306, 16)
        Me.cboEvents.Name = "cboEvents"
        Me.cboEvents.Required = false
        Me.cboEvents.Size = New System.Drawing.Size(258, 21)
        Me.cboEvents.TabIndex = 24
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
        Me.cboContract.Location = New System.Drawing.Point(793, 64)
        Me.cboContract.Name = "cboContract"
        Me.cboContract.Size = New System.Drawing.Size(271, 21)
        Me.cboContract.TabIndex = 23
        '
        'lblContract
        '
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblContract.ForeColor = System.Drawing.Color.Blue
        Me.lblContract.Location = New System.Drawing.Point(722, 62)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(70, 23)
        Me.lblContract.TabIndex = 22
        Me.lblContract.Tag = "ST68"
        Me.lblContract.Text = "Contract:"
        Me.lblContract.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SelectFunction
        '
        Me.SelectFunction.ControlID = "XX7442"
        Me.SelectFunction.ControlType = IUSIUserControl.Type.DefaultControl
        Me.SelectFunction.DefaultEnteredUser = Nothing
        Me.SelectFunction.DefaultPrev = Nothing
        Me.SelectFunction.DefaultValue = Nothing
        Me.SelectFunction.DoSearch = Nothing
        Me.SelectFunction.DropDownWidth = 30
        Me.SelectFunction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SelectFunction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectFunction.Location = New System.Drawing.Point(91, 64)
        Me.SelectFunction.Name = "SelectFunction"
        Me.SelectFunction.Size = New System.Drawing.Size(348, 21)
        Me.SelectFunction.TabIndex = 21
        Me.SelectFunction.Visible = false
        '
        'lblFunction
        '
        Me.lblFunction.ForeColor = System.Drawing.Color.Blue
        Me.lblFunction.Location = New System.Drawing.Point(9, 64)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(80, 21)
        Me.lblFunction.TabIndex = 20
        Me.lblFunction.Tag = "ST66"
        Me.lblFunction.Text = "Function:"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFunction.Visible = false
        '
        'mltType
        '
        Me.mltType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltType.ControlID = Nothing
        Me.mltType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltType.Location = New System.Drawing.Point(673, 38)
        Me.mltType.Name = "mltType"
        Me.mltType.Size = New System.Drawing.Size(130, 21)
        Me.mltType.TabIndex = 15
        Me.mltType.USIAqua = true
        Me.mltType.ValueToClear = Nothing
        '
        'mltClass
        '
        Me.mltClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltClass.ControlID = Nothing
        Me.mltClass.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltClass.Location = New System.Drawing.Point(306, 38)
        Me.mltClass.Name = "mltClass"
        Me.mltClass.Size = New System.Drawing.Size(130, 21)
        Me.mltClass.TabIndex = 13
        Me.mltClass.USIAqua = true
        Me.mltClass.ValueToClear = Nothing
        '
        'mltCategory
        '
        Me.mltCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltCategory.ControlID = Nothing
        Me.mltCategory.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltCategory.Location = New System.Drawing.Point(91, 38)
        Me.mltCategory.Name = "mltCategory"
        Me.mltCategory.Size = New System.Drawing.Size(130, 21)
        Me.mltCategory.TabIndex = 11
        Me.mltCategory.USIAqua = true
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
        Me.cboStatusTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboStatusTo.ItemHeight = 16
        Me.cboStatusTo.Location = New System.Drawing.Point(976, 38)
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(88, 22)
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
        Me.cboStatusFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboStatusFrom.ItemHeight = 16
        Me.cboStatusFrom.Location = New System.Drawing.Point(877, 38)
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(87, 22)
        Me.cboStatusFrom.TabIndex = 17
        '
        'lblSepStatus
        '
        Me.lblSepStatus.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblSepStatus.Location = New System.Drawing.Point(964, 40)
        Me.lblSepStatus.Name = "lblSepStatus"
        Me.lblSepStatus.Size = New System.Drawing.Size(13, 21)
        Me.lblSepStatus.TabIndex = 18
        Me.lblSepStatus.Text = "-"
        Me.lblSepStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(813, 37)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(64, 23)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Tag = "ST19"
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSepEndDate
        '
        Me.lblSepEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblSepEndDate.Location = New System.Drawing.Point(972, 14)
        Me.lblSepEndDate.Name = "lblSepEndDate"
        Me.lblSepEndDate.Size = New System.Drawing.Size(9, 22)
        Me.lblSepEndDate.TabIndex = 8
        Me.lblSepEndDate.Tag = ""
        Me.lblSepEndDate.Text = "-"
        Me.lblSepEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objEndDateTo
        '
        Me.objEndDateTo.ControlID = Nothing
        Me.objEndDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objEndDateTo.DefaultEnteredUser = Nothing
        Me.objEndDateTo.DefaultPrev = Nothing
        Me.objEndDateTo.DefaultValue = Nothing
        Me.objEndDateTo.DoSearch = Nothing
        Me.objEndDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objEndDateTo.Location = New System.Drawing.Point(983, 15)
        Me.objEndDateTo.Name = "objEndDateTo"
        Me.objEndDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateTo.TabIndex = 9
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblEndDate.Location = New System.Drawing.Point(797, 14)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(90, 22)
        Me.lblEndDate.TabIndex = 6
        Me.lblEndDate.Tag = "ST43"
        Me.lblEndDate.Text = "Move Out Date:"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objEndDateFrom
        '
        Me.objEndDateFrom.ControlID = Nothing
        Me.objEndDateFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objEndDateFrom.DefaultEnteredUser = Nothing
        Me.objEndDateFrom.DefaultPrev = Nothing
        Me.objEndDateFrom.DefaultValue = Nothing
        Me.objEndDateFrom.DoSearch = Nothing
        Me.objEndDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objEndDateFrom.Location = New System.Drawing.Point(888, 15)
        Me.objEndDateFrom.Name = "objEndDateFrom"
        Me.objEndDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateFrom.TabIndex = 7
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(594, 37)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(79, 23)
        Me.lblType.TabIndex = 14
        Me.lblType.Tag = "ST17"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClass
        '
        Me.lblClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblClass.ForeColor = System.Drawing.Color.Blue
        Me.lblClass.Location = New System.Drawing.Point(MsgBudgetTransactions, 37)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(81, 22)
        Me.lblClass.TabIndex = 12
        Me.lblClass.Tag = "ST16"
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblCategory.Location = New System.Drawing.Point(6, 37)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(83, 22)
        Me.lblCategory.TabIndex = 10
        Me.lblCategory.Tag = "ST14"
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(570, 15)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(232, 22)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEvent
        '
        Me.lblEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblEvent.Location = New System.Drawing.Point(MsgMeetings, 16)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(80, 22)
        Me.lblEvent.TabIndex = 2
        Me.lblEvent.Tag = "ST15"
        Me.lblEvent.Text = "Event ID:"
        Me.lblEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboUseEvent.Location = New System.Drawing.Point(91, 17)
        Me.cboUseEvent.Name = "cboUseEvent"
        Me.cboUseEvent.Size = New System.Drawing.Size(131, 21)
        Me.cboUseEvent.TabIndex = 1
        Me.cboUseEvent.USIAqua = false
        '
        'lblUseEvent
        '
        Me.lblUseEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblUseEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblUseEvent.Location = New System.Drawing.Point(7, 16)
        Me.lblUseEvent.Name = "lblUseEvent"
        Me.lblUseEvent.Size = New System.Drawing.Size(83, 22)
        Me.lblUseEvent.TabIndex = 0
        Me.lblUseEvent.Tag = "ST13"
        Me.lblUseEvent.Text = "Event:"
        Me.lblUseEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabGL
        '
        Me.tabGL.AutoScroll = true
        Me.tabGL.Controls.Add(Me.grpGLAccounts)
        Me.tabGL.Controls.Add(Me.grpFYP)
        Me.tabGL.Location = New System.Drawing.Point(4, 22)
        Me.tabGL.Name = "tabGL"
        Me.tabGL.Size = New System.Drawing.Size(1120, 162)
        Me.tabGL.TabIndex = 3
        Me.tabGL.Tag = "ST7"
        Me.tabGL.Text = "General Ledger"
        '
        'grpGLAccounts
        '
        Me.grpGLAccounts.Controls.Add(Me.mltMainAccount)
        Me.grpGLAccounts.Controls.Add(Me.lblMainAccount)
        Me.grpGLAccounts.Controls.Add(Me.mltRptCategory)
        Me.grpGLAccounts.Controls.Add(Me.lblRptCategory)
        Me.grpGLAccounts.Controls.Add(Me.mltRptGroup)
        Me.grpGLAccounts.Controls.Add(Me.lblRptGroup)
        Me.grpGLAccounts.Controls.Add(Me.mltAccountType)
        Me.grpGLAccounts.Controls.Add(Me.lblAccountType)
        Me.grpGLAccounts.Controls.Add(Me.btnSelSubAcct1)
        Me.grpGLAccounts.Controls.Add(Me.lblFromAccountVal)
        Me.grpGLAccounts.Controls.Add(Me.chkSummary)
        Me.grpGLAccounts.Controls.Add(Me.txtAccountFrom)
        Me.grpGLAccounts.Controls.Add(Me.lblFromAccount)
        Me.grpGLAccounts.Controls.Add(Me.txtSubAccountFrom)
        Me.grpGLAccounts.Controls.Add(Me.btnSelGlAcct1)
        Me.grpGLAccounts.Controls.Add(Me.lblToAccountVal)
        Me.grpGLAccounts.Controls.Add(Me.chkReverse)
        Me.grpGLAccounts.Controls.Add(Me.lblToAccount)
        Me.grpGLAccounts.Controls.Add(Me.btnSelGLAcct2)
        Me.grpGLAccounts.Controls.Add(Me.btnSelSubAcct2)
        Me.grpGLAccounts.Controls.Add(Me.txtAccountTo)
        Me.grpGLAccounts.Controls.Add(Me.txtSubAccountTo)
        Me.grpGLAccounts.Controls.Add(Me.chkFromSub)
        Me.grpGLAccounts.Controls.Add(Me.lblToSubAccount)
        Me.grpGLAccounts.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGLAccounts.Location = New System.Drawing.Point(0, 39)
        Me.grpGLAccounts.Name = "grpGLAccounts"
        Me.grpGLAccounts.Size = New System.Drawing.Size(1103, 130)
        Me.grpGLAccounts.TabIndex = 3
        Me.grpGLAccounts.TabStop = false
        Me.grpGLAccounts.Tag = "ST61"
        Me.grpGLAccounts.Text = "Accounts"
        '
        'mltMainAccount
        '
        Me.mltMainAccount.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltMainAccount.ControlID = Nothing
        Me.mltMainAccount.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltMainAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltMainAccount.Location = New System.Drawing.Point(90, 88)
        Me.mltMainAccount.Name = "mltMainAccount"
        Me.mltMainAccount.Size = New System.Drawing.Size(234, 21)
        Me.mltMainAccount.TabIndex = 29
        Me.mltMainAccount.USIAqua = true
        Me.mltMainAccount.ValueToClear = Nothing
        '
        'lblMainAccount
        '
        Me.lblMainAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMainAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblMainAccount.Location = New System.Drawing.Point(-1, 86)
        Me.lblMainAccount.Name = "lblMainAccount"
        Me.lblMainAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblMainAccount.TabIndex = 28
        Me.lblMainAccount.Tag = ""
        Me.lblMainAccount.Text = "Main Account:"
        Me.lblMainAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRptCategory
        '
        Me.mltRptCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRptCategory.ControlID = Nothing
        Me.mltRptCategory.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltRptCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltRptCategory.Location = New System.Drawing.Point(430, 88)
        Me.mltRptCategory.Name = "mltRptCategory"
        Me.mltRptCategory.Size = New System.Drawing.Size(234, 21)
        Me.mltRptCategory.TabIndex = 27
        Me.mltRptCategory.USIAqua = true
        Me.mltRptCategory.ValueToClear = Nothing
        '
        'lblRptCategory
        '
        Me.lblRptCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRptCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblRptCategory.Location = New System.Drawing.Point(MsgDisabled, 86)
        Me.lblRptCategory.Name = "lblRptCategory"
        Me.lblRptCategory.Size = New System.Drawing.Size(90, 22)
        Me.lblRptCategory.TabIndex = 26
        Me.lblRptCategory.Tag = ""
        Me.lblRptCategory.Text = "Category:"
        Me.lblRptCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRptGroup
        '
        Me.mltRptGroup.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRptGroup.ControlID = Nothing
        Me.mltRptGroup.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltRptGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltRptGroup.Location = New System.Drawing.Point(430, 64)
        Me.mltRptGroup.Name = "mltRptGroup"
        Me.mltRptGroup.Size = New System.Drawing.Size(234, 21)
        Me.mltRptGroup.TabIndex = 25
        Me.mltRptGroup.USIAqua = true
        Me.mltRptGroup.ValueToClear = Nothing
        '
        'lblRptGroup
        '
        Me.lblRptGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRptGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblRptGroup.Location = New System.Drawing.Point(MsgDisabled, 62)
        Me.lblRptGroup.Name = "lblRptGroup"
        Me.lblRptGroup.Size = New System.Drawing.Size(90, 22)
        Me.lblRptGroup.TabIndex = 24
        Me.lblRptGroup.Tag = ""
        Me.lblRptGroup.Text = "Group:"
        Me.lblRptGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAccountType
        '
        Me.mltAccountType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAccountType.ControlID = Nothing
        Me.mltAccountType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAccountType.Location = New System.Drawing.Point(91, 64)
        Me.mltAccountType.Name = "mltAccountType"
        Me.mltAccountType.Size = New System.Drawing.Size(233, 21)
        Me.mltAccountType.TabIndex = 17
        Me.mltAccountType.USIAqua = true
        Me.mltAccountType.ValueToClear = Nothing
        '
        'lblAccountType
        '
        Me.lblAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblAccountType.ForeColor = System.Drawing.Color.Blue
        Me.lblAccountType.Location = New System.Drawing.Point(2, 63)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(90, 22)
        Me.lblAccountType.TabIndex = 16
        Me.lblAccountType.Tag = "ST70"
        Me.lblAccountType.Text = "Type:"
        Me.lblAccountType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelSubAcct1
        '
        Me.btnSelSubAcct1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct1.Enabled = false
        Me.btnSelSubAcct1.Location = New System.Drawing.Point(1056, 19)
        Me.btnSelSubAcct1.Name = "btnSelSubAcct1"
        Me.btnSelSubAcct1.Size = New System.Drawing.Size(23, 19)
        Me.btnSelSubAcct1.TabIndex = 7
        Me.btnSelSubAcct1.Text = "..."
        '
        'lblFromAccountVal
        '
        Me.lblFromAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblFromAccountVal.Location = New System.Drawing.Point(MsgTransactionCriteria, 16)
        Me.lblFromAccountVal.Name = "lblFromAccountVal"
        Me.lblFromAccountVal.Size = New System.Drawing.Size(432, 22)
        Me.lblFromAccountVal.TabIndex = 3
        Me.lblFromAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSummary
        '
        Me.chkSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkSummary.ForeColor = System.Drawing.Color.Blue
        Me.chkSummary.Location = New System.Drawing.Point(764, 16)
        Me.chkSummary.Name = "chkSummary"
        Me.chkSummary.Size = New System.Drawing.Size(88, 22)
        Me.chkSummary.TabIndex = 4
        Me.chkSummary.Tag = "ST30"
        Me.chkSummary.Text = "Summary"
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtAccountFrom.Location = New System.Drawing.Point(91, 17)
        Me.txtAccountFrom.MaxLength = 30
        Me.txtAccountFrom.Name = "txtAccountFrom"
        Me.txtAccountFrom.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountFrom.TabIndex = 1
        '
        'lblFromAccount
        '
        Me.lblFromAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFromAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblFromAccount.Location = New System.Drawing.Point(1, 16)
        Me.lblFromAccount.Name = "lblFromAccount"
        Me.lblFromAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblFromAccount.TabIndex = 0
        Me.lblFromAccount.Tag = "ST8"
        Me.lblFromAccount.Text = "From Account:"
        Me.lblFromAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubAccountFrom
        '
        Me.txtSubAccountFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountFrom.Enabled = false
        Me.txtSubAccountFrom.Location = New System.Drawing.Point(954, 17)
        Me.txtSubAccountFrom.MaxLength = 9
        Me.txtSubAccountFrom.Name = "txtSubAccountFrom"
        Me.txtSubAccountFrom.Size = New System.Drawing.Size(MsgMnuFile, 21)
        Me.txtSubAccountFrom.TabIndex = 6
        '
        'btnSelGlAcct1
        '
        Me.btnSelGlAcct1.Location = New System.Drawing.Point(301, 19)
        Me.btnSelGlAcct1.Name = "btnSelGlAcct1"
        Me.btnSelGlAcct1.Size = New System.Drawing.Size(23, 19)
        Me.btnSelGlAcct1.TabIndex = 2
        Me.btnSelGlAcct1.TabStop = false
        Me.btnSelGlAcct1.Text = "..."
        '
        'lblToAccountVal
        '
        Me.lblToAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblToAccountVal.Location = New System.Drawing.Point(MsgTransactionCriteria, 39)
        Me.lblToAccountVal.Name = "lblToAccountVal"
        Me.lblToAccountVal.Size = New System.Drawing.Size(434, 22)
        Me.lblToAccountVal.TabIndex = 11
        Me.lblToAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkReverse
        '
        Me.chkReverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkReverse.ForeColor = System.Drawing.Color.Blue
        Me.chkReverse.Location = New System.Drawing.Point(764, 40)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(91, 21)
        Me.chkReverse.TabIndex = 12
        Me.chkReverse.Tag = "ST24"
        Me.chkReverse.Text = "Reverse"
        '
        'lblToAccount
        '
        Me.lblToAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblToAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToAccount.Location = New System.Drawing.Point(1, 39)
        Me.lblToAccount.Name = "lblToAccount"
        Me.lblToAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblToAccount.TabIndex = 8
        Me.lblToAccount.Tag = "ST9"
        Me.lblToAccount.Text = "To Account:"
        Me.lblToAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelGLAcct2
        '
        Me.btnSelGLAcct2.Location = New System.Drawing.Point(301, 42)
        Me.btnSelGLAcct2.Name = "btnSelGLAcct2"
        Me.btnSelGLAcct2.Size = New System.Drawing.Size(23, 19)
        Me.btnSelGLAcct2.TabIndex = 10
        Me.btnSelGLAcct2.TabStop = false
        Me.btnSelGLAcct2.Text = "..."
        '
        'btnSelSubAcct2
        '
        Me.btnSelSubAcct2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct2.Enabled = false
        Me.btnSelSubAcct2.Location = New System.Drawing.Point(1056, 42)
        Me.btnSelSubAcct2.Name = "btnSelSubAcct2"
        Me.btnSelSubAcct2.Size = New System.Drawing.Size(23, 19)
        Me.btnSelSubAcct2.TabIndex = 15
        Me.btnSelSubAcct2.Text = "..."
        '
        'txtAccountTo
        '
        Me.txtAccountTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtAccountTo.Location = New System.Drawing.Point(91, 40)
        Me.txtAccountTo.MaxLength = 30
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountTo.TabIndex = 9
        '
        'txtSubAccountTo
        '
        Me.txtSubAccountTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountTo.Enabled = false
        Me.txtSubAccountTo.Location = New System.Drawing.Point(954, 40)
        Me.txtSubAccountTo.MaxLength = 9
        Me.txtSubAccountTo.Name = "txtSubAccountTo"
        Me.txtSubAccountTo.Size = New System.Drawing.Size(MsgMnuFile, 21)
        Me.txtSubAccountTo.TabIndex = 14
        '
        'chkFromSub
        '
        Me.chkFromSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkFromSub.ForeColor = System.Drawing.Color.Blue
        Me.chkFromSub.Location = New System.Drawing.Point(864, 16)
        Me.chkFromSub.Name = "chkFromSub"
        Me.chkFromSub.Size = New System.Drawing.Size(88, 22)
        Me.chkFromSub.TabIndex = 5
        Me.chkFromSub.Tag = "ST10"
        Me.chkFromSub.Text = "From Sub:"
        Me.chkFromSub.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblToSubAccount
        '
        Me.lblToSubAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblToSubAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToSubAccount.Location = New System.Drawing.Point(868, 40)
        Me.lblToSubAccount.Name = "lblToSubAccount"
        Me.lblToSubAccount.Size = New System.Drawing.Size(81, 21)
        Me.lblToSubAccount.TabIndex = 13
        Me.lblToSubAccount.Tag = "ST11"
        Me.lblToSubAccount.Text = "To Sub:"
        Me.lblToSubAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpFYP
        '
        Me.grpFYP.Controls.Add(Me.cboBegFYP)
        Me.grpFYP.Controls.Add(Me.lblSepPeriod)
        Me.grpFYP.Controls.Add(Me.lblPeriodEntered)
        Me.grpFYP.Controls.Add(Me.cboEndFYP)
        Me.grpFYP.Controls.Add(Me.nmkRelYear)
        Me.grpFYP.Controls.Add(Me.lblRelPeriod)
        Me.grpFYP.Controls.Add(Me.lblFYPVal)
        Me.grpFYP.Controls.Add(Me.nmkRelPeriod)
        Me.grpFYP.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpFYP.Location = New System.Drawing.Point(0, 0)
        Me.grpFYP.Name = "grpFYP"
        Me.grpFYP.Size = New System.Drawing.Size(1103, 39)
        Me.grpFYP.TabIndex = 4
        Me.grpFYP.TabStop = false
        Me.grpFYP.Tag = "ST53"
        Me.grpFYP.Text = "Fiscal Period"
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
        Me.cboBegFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboBegFYP.ItemHeight = 13
        Me.cboBegFYP.Location = New System.Drawing.Point(92, 14)
        Me.cboBegFYP.Name = "cboBegFYP"
        Me.cboBegFYP.Size = New System.Drawing.Size(154, 21)
        Me.cboBegFYP.TabIndex = 2
        '
        'lblSepPeriod
        '
        Me.lblSepPeriod.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblSepPeriod.Location = New System.Drawing.Point(247, 14)
        Me.lblSepPeriod.Name = "lblSepPeriod"
        Me.lblSepPeriod.Size = New System.Drawing.Size(12, 21)
        Me.lblSepPeriod.TabIndex = 3
        Me.lblSepPeriod.Tag = ""
        Me.lblSepPeriod.Text = "-"
        Me.lblSepPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriodEntered
        '
        Me.lblPeriodEntered.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPeriodEntered.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodEntered.Location = New System.Drawing.Point(4, 14)
        Me.lblPeriodEntered.Name = "lblPeriodEntered"
        Me.lblPeriodEntered.Size = New System.Drawing.Size(88, 21)
        Me.lblPeriodEntered.TabIndex = 0
        Me.lblPeriodEntered.Tag = "ST34"
        Me.lblPeriodEntered.Text = "Period:"
        Me.lblPeriodEntered.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboEndFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboEndFYP.ItemHeight = 13
        Me.cboEndFYP.Location = New System.Drawing.Point(260, 14)
        Me.cboEndFYP.Name = "cboEndFYP"
        Me.cboEndFYP.Size = New System.Drawing.Size(154, 21)
        Me.cboEndFYP.TabIndex = 4
        '
        'nmkRelYear
        '
        Me.nmkRelYear.DataColumn = Nothing
        Me.nmkRelYear.DefaultEnteredUser = Nothing
        Me.nmkRelYear.DefaultPrev = Nothing
        Me.nmkRelYear.DefaultValue = ""
        Me.nmkRelYear.DigitDefinition.TotalDigits = 2
        Me.nmkRelYear.DoSearch = Nothing
        Me.nmkRelYear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.nmkRelYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkRelYear.Location = New System.Drawing.Point(525, 14)
        Me.nmkRelYear.Name = "nmkRelYear"
        Me.nmkRelYear.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelYear.TabIndex = 6
        Me.nmkRelYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRelPeriod
        '
        Me.lblRelPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblRelPeriod.Location = New System.Drawing.Point(420, 14)
        Me.lblRelPeriod.Name = "lblRelPeriod"
        Me.lblRelPeriod.Size = New System.Drawing.Size(MsgMnuPopUpShow, 21)
        Me.lblRelPeriod.TabIndex = 5
        Me.lblRelPeriod.Tag = "ST35"
        Me.lblRelPeriod.Text = "+/-  Year-Period:"
        Me.lblRelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFYPVal
        '
        Me.lblFYPVal.Location = New System.Drawing.Point(92, 14)
        Me.lblFYPVal.Name = "lblFYPVal"
        Me.lblFYPVal.Size = New System.Drawing.Size(MsgTransactionCriteria, 21)
        Me.lblFYPVal.TabIndex = 38
        Me.lblFYPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nmkRelPeriod
        '
        Me.nmkRelPeriod.DataColumn = Nothing
        Me.nmkRelPeriod.DefaultEnteredUser = Nothing
        Me.nmkRelPeriod.DefaultPrev = Nothing
        Me.nmkRelPeriod.DefaultValue = ""
        Me.nmkRelPeriod.DigitDefinition.TotalDigits = 2
        Me.nmkRelPeriod.DoSearch = Nothing
        Me.nmkRelPeriod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.nmkRelPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkRelPeriod.Location = New System.Drawing.Point(557, 14)
        Me.nmkRelPeriod.Name = "nmkRelPeriod"
        Me.nmkRelPeriod.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelPeriod.TabIndex = 7
        Me.nmkRelPeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tabOrders
        '
        Me.tabOrders.AutoScroll = true
        Me.tabOrders.Controls.Add(Me.grpOrders)
        Me.tabOrders.Controls.Add(Me.cboCustType)
        Me.tabOrders.Location = New System.Drawing.Point(4, 22)
        Me.tabOrders.Name = "tabOrders"
        Me.tabOrders.Size = New System.Drawing.Size(1120, 162)
        Me.tabOrders.TabIndex = 1
        Me.tabOrders.Tag = "ST52"
        Me.tabOrders.Text = ConOrders
        '
        'grpOrders
        '
        Me.grpOrders.Controls.Add(Me.mltBook)
        Me.grpOrders.Controls.Add(Me.lblBook)
        Me.grpOrders.Controls.Add(Me.mltDimension02)
        Me.grpOrders.Controls.Add(Me.lblCoreDim02)
        Me.grpOrders.Controls.Add(Me.mltDimension01)
        Me.grpOrders.Controls.Add(Me.lblCoreDim01)
        Me.grpOrders.Controls.Add(Me.chkLoadResources)
        Me.grpOrders.Controls.Add(Me.chkLoadCustomers)
        Me.grpOrders.Controls.Add(Me.cboCustomers)
        Me.grpOrders.Controls.Add(Me.cboEventResources)
        Me.grpOrders.Controls.Add(Me.lblItemStatus)
        Me.grpOrders.Controls.Add(Me.cboItemStatus)
        Me.grpOrders.Controls.Add(Me.mltOrdDepartment)
        Me.grpOrders.Controls.Add(Me.lblOrdDept)
        Me.grpOrders.Controls.Add(Me.mltMRC)
        Me.grpOrders.Controls.Add(Me.lblManReportCode)
        Me.grpOrders.Controls.Add(Me.lblResource)
        Me.grpOrders.Controls.Add(Me.mltOrdHdrDepartment)
        Me.grpOrders.Controls.Add(Me.cboBillable)
        Me.grpOrders.Controls.Add(Me.lblOrdHdrDept)
        Me.grpOrders.Controls.Add(Me.mltFuncClass)
        Me.grpOrders.Controls.Add(Me.lblFuncClass)
        Me.grpOrders.Controls.Add(Me.mltFuncType)
        Me.grpOrders.Controls.Add(Me.lblFuncType)
        Me.grpOrders.Controls.Add(Me.lblOrdCustomerVal)
        Me.grpOrders.Controls.Add(Me.lblOrdCustomer)
        Me.grpOrders.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpOrders.Location = New System.Drawing.Point(0, 0)
        Me.grpOrders.Name = "grpOrders"
        Me.grpOrders.Size = New System.Drawing.Size(1120, 128)
        Me.grpOrders.TabIndex = 1
        Me.grpOrders.TabStop = false
        Me.grpOrders.Tag = ""
        '
        'mltBook
        '
        Me.mltBook.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBook.ControlID = Nothing
        Me.mltBook.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltBook.Location = New System.Drawing.Point(92, 87)
        Me.mltBook.Name = "mltBook"
        Me.mltBook.Size = New System.Drawing.Size(199, 21)
        Me.mltBook.TabIndex = 119
        Me.mltBook.USIAqua = true
        Me.mltBook.ValueToClear = Nothing
        '
        'lblBook
        '
        Me.lblBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblBook.ForeColor = System.Drawing.Color.Blue
        Me.lblBook.Location = New System.Drawing.Point(1, 85)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(90, 22)
        Me.lblBook.TabIndex = MsgMnuRecentOrder
        Me.lblBook.Tag = ""
        Me.lblBook.Text = "Book:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltDimension02
        '
        Me.mltDimension02.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension02.ControlID = Nothing
        Me.mltDimension02.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltDimension02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltDimension02.Location = New System.Drawing.Point(876, 87)
        Me.mltDimension02.Name = "mltDimension02"
        Me.mltDimension02.Size = New System.Drawing.Size(MsgRange, 21)
        Me.mltDimension02.TabIndex = MsgMnuRecentEvent
        Me.mltDimension02.USIAqua = true
        Me.mltDimension02.ValueToClear = Nothing
        '
        'lblCoreDim02
        '
        Me.lblCoreDim02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCoreDim02.ForeColor = System.Drawing.Color.Blue
        Me.lblCoreDim02.Location = New System.Drawing.Point(780, 85)
        Me.lblCoreDim02.Name = "lblCoreDim02"
        Me.lblCoreDim02.Size = New System.Drawing.Size(90, 22)
        Me.lblCoreDim02.TabIndex = MsgMnuRecentAccount
        Me.lblCoreDim02.Tag = ""
        Me.lblCoreDim02.Text = "Dimension 02:"
        Me.lblCoreDim02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltDimension01
        '
        Me.mltDimension01.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension01.ControlID = Nothing
        Me.mltDimension01.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltDimension01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltDimension01.Location = New System.Drawing.Point(449, 87)
        Me.mltDimension01.Name = "mltDimension01"
        Me.mltDimension01.Size = New System.Drawing.Size(199, 21)
        Me.mltDimension01.TabIndex = MsgMnuRecent
        Me.mltDimension01.USIAqua = true
        Me.mltDimension01.ValueToClear = Nothing
        '
        'lblCoreDim01
        '
        Me.lblCoreDim01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCoreDim01.ForeColor = System.Drawing.Color.Blue
        Me.lblCoreDim01.Location = New System.Drawing.Point(MsgClassAdmin, 85)
        Me.lblCoreDim01.Name = "lblCoreDim01"
        Me.lblCoreDim01.Size = New System.Drawing.Size(90, 22)
        Me.lblCoreDim01.TabIndex = MsgMnuWindow
        Me.lblCoreDim01.Tag = ""
        Me.lblCoreDim01.Text = "Dimension 01:"
        Me.lblCoreDim01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLoadResources
        '
        Me.chkLoadResources.AutoSize = true
        Me.chkLoadResources.BackColor = System.Drawing.SystemColors.Window
        Me.chkLoadResources.Location = New System.Drawing.Point(369, 41)
        Me.chkLoadResources.Name = "chkLoadResources"
        Me.chkLoadResources.Size = New System.Drawing.Size(MsgMnuFileSaveSettings, 17)
        Me.chkLoadResources.TabIndex = 23
        Me.chkLoadResources.Text = "Load Resources"
        Me.chkLoadResources.UseVisualStyleBackColor = false
        '
        'chkLoadCustomers
        '
        Me.chkLoadCustomers.AutoSize = true
        Me.chkLoadCustomers.Location = New System.Drawing.Point(298, 16)
        Me.chkLoadCustomers.Name = "chkLoadCustomers"
        Me.chkLoadCustomers.Size = New System.Drawing.Size(124, 17)
        Me.chkLoadCustomers.TabIndex = 22
        Me.chkLoadCustomers.Text = "Load Customer Data"
        Me.chkLoadCustomers.UseVisualStyleBackColor = true
        '
        'cboCustomers
        '
        Me.cboCustomers.ControlID = "XX7442"
        Me.cboCustomers.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboCustomers.DefaultEnteredUser = Nothing
        Me.cboCustomers.DefaultPrev = Nothing
        Me.cboCustomers.DefaultValue = Nothing
        Me.cboCustomers.DoSearch = Nothing
        Me.cboCustomers.DropDownWidth = 30
        Me.cboCustomers.FormattingEnabled = true
        Me.cboCustomers.Location = New System.Drawing.Point(92, 14)
        Me.cboCustomers.Name = "cboCustomers"
        Me.cboCustomers.Size = New System.Drawing.Size(199, 21)
        Me.cboCustomers.TabIndex = 21
        '
        'cboEventResources
        '
        Me.cboEventResources.ControlID = "XX7442"
        Me.cboEventResources.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboEventResources.DefaultEnteredUser = Nothing
        Me.cboEventResources.DefaultPrev = Nothing
        Me.cboEventResources.DefaultValue = Nothing
        Me.cboEventResources.DoSearch = Nothing
        Me.cboEventResources.DropDownWidth = 30
        Me.cboEventResources.FormattingEnabled = true
        Me.cboEventResources.Location = New System.Drawing.Point(MsgHold, 38)
        Me.cboEventResources.Name = "cboEventResources"
        Me.cboEventResources.Size = New System.Drawing.Size(282, 21)
        Me.cboEventResources.TabIndex = 20
        '
        'lblItemStatus
        '
        Me.lblItemStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblItemStatus.Location = New System.Drawing.Point(295, 62)
        Me.lblItemStatus.Name = "lblItemStatus"
        Me.lblItemStatus.Size = New System.Drawing.Size(68, 21)
        Me.lblItemStatus.TabIndex = 16
        Me.lblItemStatus.Tag = "ST71"
        Me.lblItemStatus.Text = "Status:"
        Me.lblItemStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboItemStatus
        '
        Me.cboItemStatus.ControlID = "XX7442"
        Me.cboItemStatus.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboItemStatus.DefaultEnteredUser = Nothing
        Me.cboItemStatus.DefaultPrev = Nothing
        Me.cboItemStatus.DefaultValue = Nothing
        Me.cboItemStatus.DoSearch = Nothing
        Me.cboItemStatus.DropDownWidth = 30
        Me.cboItemStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboItemStatus.ItemHeight = 13
        Me.cboItemStatus.Location = New System.Drawing.Point(MsgHold, 62)
        Me.cboItemStatus.Name = "cboItemStatus"
        Me.cboItemStatus.Size = New System.Drawing.Size(282, 21)
        Me.cboItemStatus.TabIndex = 17
        Me.cboItemStatus.USIAqua = false
        '
        'mltOrdDepartment
        '
        Me.mltOrdDepartment.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltOrdDepartment.ControlID = Nothing
        Me.mltOrdDepartment.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltOrdDepartment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltOrdDepartment.Location = New System.Drawing.Point(92, 62)
        Me.mltOrdDepartment.Name = "mltOrdDepartment"
        Me.mltOrdDepartment.Size = New System.Drawing.Size(199, 21)
        Me.mltOrdDepartment.TabIndex = 15
        Me.mltOrdDepartment.USIAqua = true
        Me.mltOrdDepartment.ValueToClear = Nothing
        '
        'lblOrdDept
        '
        Me.lblOrdDept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblOrdDept.ForeColor = System.Drawing.Color.Blue
        Me.lblOrdDept.Location = New System.Drawing.Point(3, 62)
        Me.lblOrdDept.Name = "lblOrdDept"
        Me.lblOrdDept.Size = New System.Drawing.Size(89, 21)
        Me.lblOrdDept.TabIndex = 14
        Me.lblOrdDept.Tag = "ST69"
        Me.lblOrdDept.Text = "Item Dept:"
        Me.lblOrdDept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltMRC
        '
        Me.mltMRC.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltMRC.ControlID = Nothing
        Me.mltMRC.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltMRC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltMRC.Location = New System.Drawing.Point(876, 63)
        Me.mltMRC.Name = "mltMRC"
        Me.mltMRC.Size = New System.Drawing.Size(MsgRange, 21)
        Me.mltMRC.TabIndex = 19
        Me.mltMRC.USIAqua = true
        Me.mltMRC.ValueToClear = Nothing
        '
        'lblManReportCode
        '
        Me.lblManReportCode.ForeColor = System.Drawing.Color.Blue
        Me.lblManReportCode.Location = New System.Drawing.Point(747, 63)
        Me.lblManReportCode.Name = "lblManReportCode"
        Me.lblManReportCode.Size = New System.Drawing.Size(123, 20)
        Me.lblManReportCode.TabIndex = 18
        Me.lblManReportCode.Tag = "ST65"
        Me.lblManReportCode.Text = "Mgmt Report Code:"
        Me.lblManReportCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblResource
        '
        Me.lblResource.ForeColor = System.Drawing.Color.Blue
        Me.lblResource.Location = New System.Drawing.Point(295, 39)
        Me.lblResource.Name = "lblResource"
        Me.lblResource.Size = New System.Drawing.Size(68, 21)
        Me.lblResource.TabIndex = 9
        Me.lblResource.Tag = "ST22"
        Me.lblResource.Text = "Resource:"
        Me.lblResource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltOrdHdrDepartment
        '
        Me.mltOrdHdrDepartment.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltOrdHdrDepartment.ControlID = Nothing
        Me.mltOrdHdrDepartment.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltOrdHdrDepartment.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltOrdHdrDepartment.Location = New System.Drawing.Point(92, 38)
        Me.mltOrdHdrDepartment.Name = "mltOrdHdrDepartment"
        Me.mltOrdHdrDepartment.Size = New System.Drawing.Size(199, 21)
        Me.mltOrdHdrDepartment.TabIndex = 8
        Me.mltOrdHdrDepartment.USIAqua = true
        Me.mltOrdHdrDepartment.ValueToClear = Nothing
        '
        'cboBillable
        '
        Me.cboBillable.ControlID = "XX7442"
        Me.cboBillable.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboBillable.DefaultEnteredUser = Nothing
        Me.cboBillable.DefaultPrev = Nothing
        Me.cboBillable.DefaultValue = Nothing
        Me.cboBillable.DoSearch = Nothing
        Me.cboBillable.DropDownWidth = 30
        Me.cboBillable.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboBillable.ItemHeight = 13
        Me.cboBillable.Location = New System.Drawing.Point(654, 38)
        Me.cboBillable.Name = "cboBillable"
        Me.cboBillable.Size = New System.Drawing.Size(93, 21)
        Me.cboBillable.TabIndex = 11
        Me.cboBillable.USIAqua = false
        '
        'lblOrdHdrDept
        '
        Me.lblOrdHdrDept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblOrdHdrDept.ForeColor = System.Drawing.Color.Blue
        Me.lblOrdHdrDept.Location = New System.Drawing.Point(3, 39)
        Me.lblOrdHdrDept.Name = "lblOrdHdrDept"
        Me.lblOrdHdrDept.Size = New System.Drawing.Size(89, 21)
        Me.lblOrdHdrDept.TabIndex = 7
        Me.lblOrdHdrDept.Tag = "ST51"
        Me.lblOrdHdrDept.Text = "Dept:"
        Me.lblOrdHdrDept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltFuncClass
        '
        Me.mltFuncClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltFuncClass.ControlID = Nothing
        Me.mltFuncClass.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltFuncClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltFuncClass.Location = New System.Drawing.Point(876, 38)
        Me.mltFuncClass.Name = "mltFuncClass"
        Me.mltFuncClass.Size = New System.Drawing.Size(MsgRange, 21)
        Me.mltFuncClass.TabIndex = 13
        Me.mltFuncClass.ValueToClear = Nothing
        '
        'lblFuncClass
        '
        Me.lblFuncClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFuncClass.ForeColor = System.Drawing.Color.Blue
        Me.lblFuncClass.Location = New System.Drawing.Point(761, 38)
        Me.lblFuncClass.Name = "lblFuncClass"
        Me.lblFuncClass.Size = New System.Drawing.Size(MsgMnuPopUpWrapHeading, 21)
        Me.lblFuncClass.TabIndex = 12
        Me.lblFuncClass.Tag = "ST41"
        Me.lblFuncClass.Text = "Function Class:"
        Me.lblFuncClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltFuncType
        '
        Me.mltFuncType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltFuncType.ControlID = Nothing
        Me.mltFuncType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltFuncType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltFuncType.Location = New System.Drawing.Point(876, 15)
        Me.mltFuncType.Name = "mltFuncType"
        Me.mltFuncType.Size = New System.Drawing.Size(MsgRange, 21)
        Me.mltFuncType.TabIndex = 6
        Me.mltFuncType.USIAqua = true
        Me.mltFuncType.ValueToClear = Nothing
        '
        'lblFuncType
        '
        Me.lblFuncType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFuncType.ForeColor = System.Drawing.Color.Blue
        Me.lblFuncType.Location = New System.Drawing.Point(774, 15)
        Me.lblFuncType.Name = "lblFuncType"
        Me.lblFuncType.Size = New System.Drawing.Size(96, 21)
        Me.lblFuncType.TabIndex = 5
        Me.lblFuncType.Tag = "ST42"
        Me.lblFuncType.Text = "Function Type:"
        Me.lblFuncType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOrdCustomerVal
        '
        Me.lblOrdCustomerVal.Location = New System.Drawing.Point(548, 12)
        Me.lblOrdCustomerVal.Name = "lblOrdCustomerVal"
        Me.lblOrdCustomerVal.Size = New System.Drawing.Size(238, 22)
        Me.lblOrdCustomerVal.TabIndex = 4
        Me.lblOrdCustomerVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrdCustomer
        '
        Me.lblOrdCustomer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblOrdCustomer.ForeColor = System.Drawing.Color.Blue
        Me.lblOrdCustomer.Location = New System.Drawing.Point(9, 14)
        Me.lblOrdCustomer.Name = "lblOrdCustomer"
        Me.lblOrdCustomer.Size = New System.Drawing.Size(83, 21)
        Me.lblOrdCustomer.TabIndex = 0
        Me.lblOrdCustomer.Tag = "ST40"
        Me.lblOrdCustomer.Text = "Customer:"
        Me.lblOrdCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCustType
        '
        Me.cboCustType.ControlID = "XX7442"
        Me.cboCustType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboCustType.DefaultEnteredUser = Nothing
        Me.cboCustType.DefaultPrev = Nothing
        Me.cboCustType.DefaultValue = Nothing
        Me.cboCustType.DoSearch = Nothing
        Me.cboCustType.DropDownWidth = 30
        Me.cboCustType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboCustType.ItemHeight = 13
        Me.cboCustType.Location = New System.Drawing.Point(570, 94)
        Me.cboCustType.Name = "cboCustType"
        Me.cboCustType.Size = New System.Drawing.Size(MsgC1TblCustomizeCustomize, 21)
        Me.cboCustType.TabIndex = 1
        Me.cboCustType.USIAqua = false
        Me.cboCustType.Visible = false
        '
        'tabAnalysis
        '
        Me.tabAnalysis.AutoScroll = true
        Me.tabAnalysis.Controls.Add(Me.grpAnalysis)
        Me.tabAnalysis.Location = New System.Drawing.Point(4, 22)
        Me.tabAnalysis.Name = "tabAnalysis"
        Me.tabAnalysis.Size = New System.Drawing.Size(1120, 162)
        Me.tabAnalysis.TabIndex = 5
        Me.tabAnalysis.Tag = "ST67"
        Me.tabAnalysis.Text = "Analysis Codes"
        '
        'grpAnalysis
        '
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.mltTA4)
        Me.grpAnalysis.Controls.Add(Me.lblTA5)
        Me.grpAnalysis.Controls.Add(Me.lblTA6)
        Me.grpAnalysis.Controls.Add(Me.mltTA5)
        Me.grpAnalysis.Controls.Add(Me.lblTA4)
        Me.grpAnalysis.Controls.Add(Me.mltTA6)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis9)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis9)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis8)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis8)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis7)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis7)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis6)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis6)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis5)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis5)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis4)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis4)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis3)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis3)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis2)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis2)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis1)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis1)
        Me.grpAnalysis.Controls.Add(Me.mltTA1)
        Me.grpAnalysis.Controls.Add(Me.lblTA2)
        Me.grpAnalysis.Controls.Add(Me.lblTA3)
        Me.grpAnalysis.Controls.Add(Me.mltTA2)
        Me.grpAnalysis.Controls.Add(Me.lblTA1)
        Me.grpAnalysis.Controls.Add(Me.mltTA3)
        Me.grpAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAnalysis.Location = New System.Drawing.Point(0, 0)
        Me.grpAnalysis.Name = "grpAnalysis"
        Me.grpAnalysis.Size = New System.Drawing.Size(1120, 160)
        Me.grpAnalysis.TabIndex = 1
        Me.grpAnalysis.TabStop = false
        '
        'mltAnalysis12
        '
        Me.mltAnalysis12.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis12.ControlID = Nothing
        Me.mltAnalysis12.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis12.Location = New System.Drawing.Point(742, 87)
        Me.mltAnalysis12.Name = "mltAnalysis12"
        Me.mltAnalysis12.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis12.TabIndex = 23
        Me.mltAnalysis12.USIAqua = true
        Me.mltAnalysis12.ValueToClear = Nothing
        '
        'lblAnalysis12
        '
        Me.lblAnalysis12.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis12.Location = New System.Drawing.Point(626, 87)
        Me.lblAnalysis12.Name = "lblAnalysis12"
        Me.lblAnalysis12.Size = New System.Drawing.Size(MsgMnuRecent, 21)
        Me.lblAnalysis12.TabIndex = 22
        Me.lblAnalysis12.Tag = ""
        Me.lblAnalysis12.Text = "Analysis Code 12:"
        Me.lblAnalysis12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis11
        '
        Me.mltAnalysis11.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis11.ControlID = Nothing
        Me.mltAnalysis11.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis11.Location = New System.Drawing.Point(421, 87)
        Me.mltAnalysis11.Name = "mltAnalysis11"
        Me.mltAnalysis11.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis11.TabIndex = 21
        Me.mltAnalysis11.USIAqua = true
        Me.mltAnalysis11.ValueToClear = Nothing
        '
        'lblAnalysis11
        '
        Me.lblAnalysis11.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis11.Location = New System.Drawing.Point(MsgYear, 87)
        Me.lblAnalysis11.Name = "lblAnalysis11"
        Me.lblAnalysis11.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblAnalysis11.TabIndex = 20
        Me.lblAnalysis11.Tag = ""
        Me.lblAnalysis11.Text = "Analysis Code 11:"
        Me.lblAnalysis11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis10
        '
        Me.mltAnalysis10.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis10.ControlID = Nothing
        Me.mltAnalysis10.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis10.Location = New System.Drawing.Point(MsgMnuFile, 87)
        Me.mltAnalysis10.Name = "mltAnalysis10"
        Me.mltAnalysis10.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis10.TabIndex = 19
        Me.mltAnalysis10.USIAqua = true
        Me.mltAnalysis10.ValueToClear = Nothing
        '
        'lblAnalysis10
        '
        Me.lblAnalysis10.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis10.Location = New System.Drawing.Point(14, 86)
        Me.lblAnalysis10.Name = "lblAnalysis10"
        Me.lblAnalysis10.Size = New System.Drawing.Size(87, 21)
        Me.lblAnalysis10.TabIndex = 18
        Me.lblAnalysis10.Tag = ""
        Me.lblAnalysis10.Text = "Analysis Code 10:"
        Me.lblAnalysis10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA4
        '
        Me.mltTA4.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA4.ControlID = Nothing
        Me.mltTA4.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA4.Location = New System.Drawing.Point(MsgMnuFile, 133)
        Me.mltTA4.Name = "mltTA4"
        Me.mltTA4.Size = New System.Drawing.Size(186, 21)
        Me.mltTA4.TabIndex = 31
        Me.mltTA4.USIAqua = true
        Me.mltTA4.ValueToClear = Nothing
        '
        'lblTA5
        '
        Me.lblTA5.ForeColor = System.Drawing.Color.Blue
        Me.lblTA5.Location = New System.Drawing.Point(MsgYear, 133)
        Me.lblTA5.Name = "lblTA5"
        Me.lblTA5.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblTA5.TabIndex = 32
        Me.lblTA5.Tag = ""
        Me.lblTA5.Text = "Trans Code 5:"
        Me.lblTA5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTA6
        '
        Me.lblTA6.ForeColor = System.Drawing.Color.Blue
        Me.lblTA6.Location = New System.Drawing.Point(625, 132)
        Me.lblTA6.Name = "lblTA6"
        Me.lblTA6.Size = New System.Drawing.Size(MsgMnuRecentAccount, 21)
        Me.lblTA6.TabIndex = 34
        Me.lblTA6.Tag = ""
        Me.lblTA6.Text = "Trans Code 6:"
        Me.lblTA6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA5
        '
        Me.mltTA5.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA5.ControlID = Nothing
        Me.mltTA5.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA5.Location = New System.Drawing.Point(421, 133)
        Me.mltTA5.Name = "mltTA5"
        Me.mltTA5.Size = New System.Drawing.Size(186, 21)
        Me.mltTA5.TabIndex = 33
        Me.mltTA5.USIAqua = true
        Me.mltTA5.ValueToClear = Nothing
        '
        'lblTA4
        '
        Me.lblTA4.ForeColor = System.Drawing.Color.Blue
        Me.lblTA4.Location = New System.Drawing.Point(14, 133)
        Me.lblTA4.Name = "lblTA4"
        Me.lblTA4.Size = New System.Drawing.Size(88, 20)
        Me.lblTA4.TabIndex = 30
        Me.lblTA4.Tag = ""
        Me.lblTA4.Text = "Trans Code 4:"
        Me.lblTA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA6
        '
        Me.mltTA6.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA6.ControlID = Nothing
        Me.mltTA6.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA6.Location = New System.Drawing.Point(742, 133)
        Me.mltTA6.Name = "mltTA6"
        Me.mltTA6.Size = New System.Drawing.Size(178, 21)
        Me.mltTA6.TabIndex = 35
        Me.mltTA6.USIAqua = true
        Me.mltTA6.ValueToClear = Nothing
        '
        'mltAnalysis9
        '
        Me.mltAnalysis9.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis9.ControlID = Nothing
        Me.mltAnalysis9.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis9.Location = New System.Drawing.Point(742, 64)
        Me.mltAnalysis9.Name = "mltAnalysis9"
        Me.mltAnalysis9.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis9.TabIndex = 17
        Me.mltAnalysis9.USIAqua = true
        Me.mltAnalysis9.ValueToClear = Nothing
        '
        'lblAnalysis9
        '
        Me.lblAnalysis9.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis9.Location = New System.Drawing.Point(626, 64)
        Me.lblAnalysis9.Name = "lblAnalysis9"
        Me.lblAnalysis9.Size = New System.Drawing.Size(MsgMnuRecent, 21)
        Me.lblAnalysis9.TabIndex = 16
        Me.lblAnalysis9.Tag = ""
        Me.lblAnalysis9.Text = "Analysis Code 9:"
        Me.lblAnalysis9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis8
        '
        Me.mltAnalysis8.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis8.ControlID = Nothing
        Me.mltAnalysis8.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis8.Location = New System.Drawing.Point(421, 64)
        Me.mltAnalysis8.Name = "mltAnalysis8"
        Me.mltAnalysis8.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis8.TabIndex = 15
        Me.mltAnalysis8.USIAqua = true
        Me.mltAnalysis8.ValueToClear = Nothing
        '
        'lblAnalysis8
        '
        Me.lblAnalysis8.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis8.Location = New System.Drawing.Point(MsgYear, 64)
        Me.lblAnalysis8.Name = "lblAnalysis8"
        Me.lblAnalysis8.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblAnalysis8.TabIndex = 14
        Me.lblAnalysis8.Tag = ""
        Me.lblAnalysis8.Text = "Analysis Code 8:"
        Me.lblAnalysis8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis7
        '
        Me.mltAnalysis7.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis7.ControlID = Nothing
        Me.mltAnalysis7.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis7.Location = New System.Drawing.Point(MsgMnuFile, 64)
        Me.mltAnalysis7.Name = "mltAnalysis7"
        Me.mltAnalysis7.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis7.TabIndex = 13
        Me.mltAnalysis7.USIAqua = true
        Me.mltAnalysis7.ValueToClear = Nothing
        '
        'lblAnalysis7
        '
        Me.lblAnalysis7.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis7.Location = New System.Drawing.Point(14, 63)
        Me.lblAnalysis7.Name = "lblAnalysis7"
        Me.lblAnalysis7.Size = New System.Drawing.Size(87, 21)
        Me.lblAnalysis7.TabIndex = 12
        Me.lblAnalysis7.Tag = ""
        Me.lblAnalysis7.Text = "Analysis Code 7:"
        Me.lblAnalysis7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis6
        '
        Me.mltAnalysis6.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis6.ControlID = Nothing
        Me.mltAnalysis6.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis6.Location = New System.Drawing.Point(742, 41)
        Me.mltAnalysis6.Name = "mltAnalysis6"
        Me.mltAnalysis6.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis6.TabIndex = 11
        Me.mltAnalysis6.USIAqua = true
        Me.mltAnalysis6.ValueToClear = Nothing
        '
        'lblAnalysis6
        '
        Me.lblAnalysis6.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis6.Location = New System.Drawing.Point(625, 41)
        Me.lblAnalysis6.Name = "lblAnalysis6"
        Me.lblAnalysis6.Size = New System.Drawing.Size(MsgMnuRecentAccount, 21)
        Me.lblAnalysis6.TabIndex = 10
        Me.lblAnalysis6.Tag = ""
        Me.lblAnalysis6.Text = "Analysis Code 6:"
        Me.lblAnalysis6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis5
        '
        Me.mltAnalysis5.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis5.ControlID = Nothing
        Me.mltAnalysis5.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis5.Location = New System.Drawing.Point(421, 41)
        Me.mltAnalysis5.Name = "mltAnalysis5"
        Me.mltAnalysis5.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis5.TabIndex = 9
        Me.mltAnalysis5.USIAqua = true
        Me.mltAnalysis5.ValueToClear = Nothing
        '
        'lblAnalysis5
        '
        Me.lblAnalysis5.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis5.Location = New System.Drawing.Point(MsgYear, 41)
        Me.lblAnalysis5.Name = "lblAnalysis5"
        Me.lblAnalysis5.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblAnalysis5.TabIndex = 8
        Me.lblAnalysis5.Tag = ""
        Me.lblAnalysis5.Text = "Analysis Code 5:"
        Me.lblAnalysis5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis4
        '
        Me.mltAnalysis4.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis4.ControlID = Nothing
        Me.mltAnalysis4.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis4.Location = New System.Drawing.Point(MsgMnuFile, 41)
        Me.mltAnalysis4.Name = "mltAnalysis4"
        Me.mltAnalysis4.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis4.TabIndex = 7
        Me.mltAnalysis4.USIAqua = true
        Me.mltAnalysis4.ValueToClear = Nothing
        '
        'lblAnalysis4
        '
        Me.lblAnalysis4.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis4.Location = New System.Drawing.Point(14, 40)
        Me.lblAnalysis4.Name = "lblAnalysis4"
        Me.lblAnalysis4.Size = New System.Drawing.Size(87, 21)
        Me.lblAnalysis4.TabIndex = 6
        Me.lblAnalysis4.Tag = ""
        Me.lblAnalysis4.Text = "Analysis Code 4:"
        Me.lblAnalysis4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis3
        '
        Me.mltAnalysis3.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis3.ControlID = Nothing
        Me.mltAnalysis3.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis3.Location = New System.Drawing.Point(742, 18)
        Me.mltAnalysis3.Name = "mltAnalysis3"
        Me.mltAnalysis3.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis3.TabIndex = 5
        Me.mltAnalysis3.USIAqua = true
        Me.mltAnalysis3.ValueToClear = Nothing
        '
        'lblAnalysis3
        '
        Me.lblAnalysis3.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis3.Location = New System.Drawing.Point(625, 18)
        Me.lblAnalysis3.Name = "lblAnalysis3"
        Me.lblAnalysis3.Size = New System.Drawing.Size(MsgMnuRecentAccount, 21)
        Me.lblAnalysis3.TabIndex = 4
        Me.lblAnalysis3.Tag = ""
        Me.lblAnalysis3.Text = "Analysis Code 3:"
        Me.lblAnalysis3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis2
        '
        Me.mltAnalysis2.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis2.ControlID = Nothing
        Me.mltAnalysis2.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis2.Location = New System.Drawing.Point(421, 18)
        Me.mltAnalysis2.Name = "mltAnalysis2"
        Me.mltAnalysis2.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis2.TabIndex = 3
        Me.mltAnalysis2.USIAqua = true
        Me.mltAnalysis2.ValueToClear = Nothing
        '
        'lblAnalysis2
        '
        Me.lblAnalysis2.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis2.Location = New System.Drawing.Point(MsgYear, 18)
        Me.lblAnalysis2.Name = "lblAnalysis2"
        Me.lblAnalysis2.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblAnalysis2.TabIndex = 2
        Me.lblAnalysis2.Tag = ""
        Me.lblAnalysis2.Text = "Analysis Code 2:"
        Me.lblAnalysis2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis1
        '
        Me.mltAnalysis1.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis1.ControlID = Nothing
        Me.mltAnalysis1.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltAnalysis1.Location = New System.Drawing.Point(MsgMnuFile, 18)
        Me.mltAnalysis1.Name = "mltAnalysis1"
        Me.mltAnalysis1.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis1.TabIndex = 1
        Me.mltAnalysis1.USIAqua = true
        Me.mltAnalysis1.ValueToClear = Nothing
        '
        'lblAnalysis1
        '
        Me.lblAnalysis1.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis1.Location = New System.Drawing.Point(14, 18)
        Me.lblAnalysis1.Name = "lblAnalysis1"
        Me.lblAnalysis1.Size = New System.Drawing.Size(87, 21)
        Me.lblAnalysis1.TabIndex = 0
        Me.lblAnalysis1.Tag = ""
        Me.lblAnalysis1.Text = "Analysis Code 1:"
        Me.lblAnalysis1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA1
        '
        Me.mltTA1.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA1.ControlID = Nothing
        Me.mltTA1.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA1.Location = New System.Drawing.Point(MsgMnuFile, MsgMnuPopUpSort)
        Me.mltTA1.Name = "mltTA1"
        Me.mltTA1.Size = New System.Drawing.Size(186, 21)
        Me.mltTA1.TabIndex = 25
        Me.mltTA1.USIAqua = true
        Me.mltTA1.ValueToClear = Nothing
        '
        'lblTA2
        '
        Me.lblTA2.ForeColor = System.Drawing.Color.Blue
        Me.lblTA2.Location = New System.Drawing.Point(MsgYear, MsgMnuPopUpSort)
        Me.lblTA2.Name = "lblTA2"
        Me.lblTA2.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblTA2.TabIndex = 26
        Me.lblTA2.Tag = ""
        Me.lblTA2.Text = "Trans Code 2:"
        Me.lblTA2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTA3
        '
        Me.lblTA3.ForeColor = System.Drawing.Color.Blue
        Me.lblTA3.Location = New System.Drawing.Point(625, MsgMnuPopUpWrapHeading)
        Me.lblTA3.Name = "lblTA3"
        Me.lblTA3.Size = New System.Drawing.Size(MsgMnuRecentAccount, 21)
        Me.lblTA3.TabIndex = 28
        Me.lblTA3.Tag = ""
        Me.lblTA3.Text = "Trans Code 3:"
        Me.lblTA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA2
        '
        Me.mltTA2.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA2.ControlID = Nothing
        Me.mltTA2.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA2.Location = New System.Drawing.Point(421, MsgMnuPopUpSort)
        Me.mltTA2.Name = "mltTA2"
        Me.mltTA2.Size = New System.Drawing.Size(186, 21)
        Me.mltTA2.TabIndex = 27
        Me.mltTA2.USIAqua = true
        Me.mltTA2.ValueToClear = Nothing
        '
        'lblTA1
        '
        Me.lblTA1.ForeColor = System.Drawing.Color.Blue
        Me.lblTA1.Location = New System.Drawing.Point(14, MsgMnuPopUpSort)
        Me.lblTA1.Name = "lblTA1"
        Me.lblTA1.Size = New System.Drawing.Size(88, 20)
        Me.lblTA1.TabIndex = 24
        Me.lblTA1.Tag = ""
        Me.lblTA1.Text = "Trans Code 1:"
        Me.lblTA1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA3
        '
        Me.mltTA3.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA3.ControlID = Nothing
        Me.mltTA3.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTA3.Location = New System.Drawing.Point(742, MsgMnuPopUpSort)
        Me.mltTA3.Name = "mltTA3"
        Me.mltTA3.Size = New System.Drawing.Size(178, 21)
        Me.mltTA3.TabIndex = 29
        Me.mltTA3.USIAqua = true
        Me.mltTA3.ValueToClear = Nothing
        '
        'tabReceivables
        '
        Me.tabReceivables.AutoScroll = true
        Me.tabReceivables.Controls.Add(Me.grpReceivables)
        Me.tabReceivables.Controls.Add(Me.lblARCustomerVal)
        Me.tabReceivables.Location = New System.Drawing.Point(4, 22)
        Me.tabReceivables.Name = "tabReceivables"
        Me.tabReceivables.Size = New System.Drawing.Size(1120, 162)
        Me.tabReceivables.TabIndex = 2
        Me.tabReceivables.Tag = "ST47"
        Me.tabReceivables.Text = ConReceivables
        '
        'grpReceivables
        '
        Me.grpReceivables.Controls.Add(Me.chkCustomers2)
        Me.grpReceivables.Controls.Add(Me.cboCustomers2)
        Me.grpReceivables.Controls.Add(Me.lblSepTransDate)
        Me.grpReceivables.Controls.Add(Me.objTransDateTo)
        Me.grpReceivables.Controls.Add(Me.lblTransDate)
        Me.grpReceivables.Controls.Add(Me.objTransDateFrom)
        Me.grpReceivables.Controls.Add(Me.btnSelARCustomer)
        Me.grpReceivables.Controls.Add(Me.lblARCustomer)
        Me.grpReceivables.Controls.Add(Me.txtARCustomer)
        Me.grpReceivables.Controls.Add(Me.mltTransMethod)
        Me.grpReceivables.Controls.Add(Me.lblTransMethod)
        Me.grpReceivables.Controls.Add(Me.mltTransSource)
        Me.grpReceivables.Controls.Add(Me.lblTransSource)
        Me.grpReceivables.Controls.Add(Me.mltTransType)
        Me.grpReceivables.Controls.Add(Me.lblTransType)
        Me.grpReceivables.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpReceivables.Location = New System.Drawing.Point(0, 0)
        Me.grpReceivables.Name = "grpReceivables"
        Me.grpReceivables.Size = New System.Drawing.Size(1120, 65)
        Me.grpReceivables.TabIndex = 2
        Me.grpReceivables.TabStop = false
        Me.grpReceivables.Tag = ""
        '
        'chkCustomers2
        '
        Me.chkCustomers2.AutoSize = true
        Me.chkCustomers2.Location = New System.Drawing.Point(297, 42)
        Me.chkCustomers2.Name = "chkCustomers2"
        Me.chkCustomers2.Size = New System.Drawing.Size(124, 17)
        Me.chkCustomers2.TabIndex = 24
        Me.chkCustomers2.Text = "Load Customer Data"
        Me.chkCustomers2.UseVisualStyleBackColor = true
        '
        'cboCustomers2
        '
        Me.cboCustomers2.ControlID = "XX7442"
        Me.cboCustomers2.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboCustomers2.DefaultEnteredUser = Nothing
        Me.cboCustomers2.DefaultPrev = Nothing
        Me.cboCustomers2.DefaultValue = Nothing
        Me.cboCustomers2.DoSearch = Nothing
        Me.cboCustomers2.DropDownWidth = 30
        Me.cboCustomers2.FormattingEnabled = true
        Me.cboCustomers2.Location = New System.Drawing.Point(91, 40)
        Me.cboCustomers2.Name = "cboCustomers2"
        Me.cboCustomers2.Size = New System.Drawing.Size(199, 21)
        Me.cboCustomers2.TabIndex = 23
        '
        'lblSepTransDate
        '
        Me.lblSepTransDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepTransDate.ForeColor = System.Drawing.Color.Blue
        Me.lblSepTransDate.Location = New System.Drawing.Point(823, 40)
        Me.lblSepTransDate.Name = "lblSepTransDate"
        Me.lblSepTransDate.Size = New System.Drawing.Size(9, 22)
        Me.lblSepTransDate.TabIndex = 12
        Me.lblSepTransDate.Tag = ""
        Me.lblSepTransDate.Text = "-"
        Me.lblSepTransDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objTransDateTo
        '
        Me.objTransDateTo.ControlID = Nothing
        Me.objTransDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objTransDateTo.DefaultEnteredUser = Nothing
        Me.objTransDateTo.DefaultPrev = Nothing
        Me.objTransDateTo.DefaultValue = Nothing
        Me.objTransDateTo.DoSearch = Nothing
        Me.objTransDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objTransDateTo.Location = New System.Drawing.Point(831, 40)
        Me.objTransDateTo.Name = "objTransDateTo"
        Me.objTransDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objTransDateTo.TabIndex = 13
        '
        'lblTransDate
        '
        Me.lblTransDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTransDate.ForeColor = System.Drawing.Color.Blue
        Me.lblTransDate.Location = New System.Drawing.Point(619, 40)
        Me.lblTransDate.Name = "lblTransDate"
        Me.lblTransDate.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 22)
        Me.lblTransDate.TabIndex = 10
        Me.lblTransDate.Tag = "ST55"
        Me.lblTransDate.Text = "Transaction Date:"
        Me.lblTransDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objTransDateFrom
        '
        Me.objTransDateFrom.ControlID = Nothing
        Me.objTransDateFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objTransDateFrom.DefaultEnteredUser = Nothing
        Me.objTransDateFrom.DefaultPrev = Nothing
        Me.objTransDateFrom.DefaultValue = Nothing
        Me.objTransDateFrom.DoSearch = Nothing
        Me.objTransDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objTransDateFrom.Location = New System.Drawing.Point(735, 40)
        Me.objTransDateFrom.Name = "objTransDateFrom"
        Me.objTransDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objTransDateFrom.TabIndex = 11
        '
        'btnSelARCustomer
        '
        Me.btnSelARCustomer.Location = New System.Drawing.Point(276, 85)
        Me.btnSelARCustomer.Name = "btnSelARCustomer"
        Me.btnSelARCustomer.Size = New System.Drawing.Size(23, 19)
        Me.btnSelARCustomer.TabIndex = 8
        Me.btnSelARCustomer.TabStop = false
        Me.btnSelARCustomer.Text = "..."
        '
        'lblARCustomer
        '
        Me.lblARCustomer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblARCustomer.ForeColor = System.Drawing.Color.Blue
        Me.lblARCustomer.Location = New System.Drawing.Point(11, 40)
        Me.lblARCustomer.Name = "lblARCustomer"
        Me.lblARCustomer.Size = New System.Drawing.Size(78, 21)
        Me.lblARCustomer.TabIndex = 6
        Me.lblARCustomer.Tag = "ST39"
        Me.lblARCustomer.Text = "Customer:"
        Me.lblARCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtARCustomer
        '
        Me.txtARCustomer.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtARCustomer.Location = New System.Drawing.Point(188, 84)
        Me.txtARCustomer.Name = "txtARCustomer"
        Me.txtARCustomer.Size = New System.Drawing.Size(86, 21)
        Me.txtARCustomer.TabIndex = 7
        '
        'mltTransMethod
        '
        Me.mltTransMethod.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTransMethod.ControlID = Nothing
        Me.mltTransMethod.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTransMethod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTransMethod.Location = New System.Drawing.Point(689, 16)
        Me.mltTransMethod.Name = "mltTransMethod"
        Me.mltTransMethod.Size = New System.Drawing.Size(MsgIssue, 21)
        Me.mltTransMethod.TabIndex = 5
        Me.mltTransMethod.USIAqua = true
        Me.mltTransMethod.ValueToClear = Nothing
        '
        'lblTransMethod
        '
        Me.lblTransMethod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTransMethod.ForeColor = System.Drawing.Color.Blue
        Me.lblTransMethod.Location = New System.Drawing.Point(610, 16)
        Me.lblTransMethod.Name = "lblTransMethod"
        Me.lblTransMethod.Size = New System.Drawing.Size(78, 21)
        Me.lblTransMethod.TabIndex = 4
        Me.lblTransMethod.Tag = "ST38"
        Me.lblTransMethod.Text = "Method:"
        Me.lblTransMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTransSource
        '
        Me.mltTransSource.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTransSource.ControlID = Nothing
        Me.mltTransSource.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTransSource.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTransSource.Location = New System.Drawing.Point(383, 16)
        Me.mltTransSource.Name = "mltTransSource"
        Me.mltTransSource.Size = New System.Drawing.Size(MsgIssue, 21)
        Me.mltTransSource.TabIndex = 3
        Me.mltTransSource.ValueToClear = Nothing
        '
        'lblTransSource
        '
        Me.lblTransSource.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTransSource.ForeColor = System.Drawing.Color.Blue
        Me.lblTransSource.Location = New System.Drawing.Point(MsgInvalidAccountRangePrompt, 16)
        Me.lblTransSource.Name = "lblTransSource"
        Me.lblTransSource.Size = New System.Drawing.Size(67, 21)
        Me.lblTransSource.TabIndex = 2
        Me.lblTransSource.Tag = "ST37"
        Me.lblTransSource.Text = "Source:"
        Me.lblTransSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTransType
        '
        Me.mltTransType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTransType.ControlID = Nothing
        Me.mltTransType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTransType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltTransType.Location = New System.Drawing.Point(91, 16)
        Me.mltTransType.Name = "mltTransType"
        Me.mltTransType.Size = New System.Drawing.Size(MsgIssue, 21)
        Me.mltTransType.TabIndex = 1
        Me.mltTransType.ValueToClear = Nothing
        '
        'lblTransType
        '
        Me.lblTransType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTransType.ForeColor = System.Drawing.Color.Blue
        Me.lblTransType.Location = New System.Drawing.Point(11, 16)
        Me.lblTransType.Name = "lblTransType"
        Me.lblTransType.Size = New System.Drawing.Size(78, 21)
        Me.lblTransType.TabIndex = 0
        Me.lblTransType.Tag = "ST36"
        Me.lblTransType.Text = "Type:"
        Me.lblTransType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblARCustomerVal
        '
        Me.lblARCustomerVal.Location = New System.Drawing.Point(MsgRetrievals, 85)
        Me.lblARCustomerVal.Name = "lblARCustomerVal"
        Me.lblARCustomerVal.Size = New System.Drawing.Size(401, 22)
        Me.lblARCustomerVal.TabIndex = 9
        Me.lblARCustomerVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabUtilization
        '
        Me.tabUtilization.AutoScroll = true
        Me.tabUtilization.Controls.Add(Me.grpUtilization)
        Me.tabUtilization.Location = New System.Drawing.Point(4, 22)
        Me.tabUtilization.Name = "tabUtilization"
        Me.tabUtilization.Size = New System.Drawing.Size(1120, 162)
        Me.tabUtilization.TabIndex = 4
        Me.tabUtilization.Tag = "ST44"
        Me.tabUtilization.Text = "Utilization"
        '
        'grpUtilization
        '
        Me.grpUtilization.Controls.Add(Me.lblUtilDesc)
        Me.grpUtilization.Controls.Add(Me.cboUseUtilization)
        Me.grpUtilization.Controls.Add(Me.lblBookings)
        Me.grpUtilization.Controls.Add(Me.cboCapacity)
        Me.grpUtilization.Controls.Add(Me.lblCapacity)
        Me.grpUtilization.Controls.Add(Me.mltBookType)
        Me.grpUtilization.Controls.Add(Me.lblBookingType)
        Me.grpUtilization.Controls.Add(Me.cboBookStatusTo)
        Me.grpUtilization.Controls.Add(Me.cboBookStatusFrom)
        Me.grpUtilization.Controls.Add(Me.lblSepBookStatus)
        Me.grpUtilization.Controls.Add(Me.lblBookedStatus)
        Me.grpUtilization.Controls.Add(Me.mltRelSpace)
        Me.grpUtilization.Controls.Add(Me.lblRelatedSpace)
        Me.grpUtilization.Controls.Add(Me.lblSepBookedDate)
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
        Me.grpUtilization.Size = New System.Drawing.Size(1120, MsgMnuFileSendSettings)
        Me.grpUtilization.TabIndex = 11
        Me.grpUtilization.TabStop = false
        Me.grpUtilization.Tag = ""
        '
        'lblUtilDesc
        '
        Me.lblUtilDesc.Location = New System.Drawing.Point(285, 16)
        Me.lblUtilDesc.Name = "lblUtilDesc"
        Me.lblUtilDesc.Size = New System.Drawing.Size(259, 21)
        Me.lblUtilDesc.TabIndex = 42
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
        Me.cboUseUtilization.Location = New System.Drawing.Point(93, 16)
        Me.cboUseUtilization.Name = "cboUseUtilization"
        Me.cboUseUtilization.Size = New System.Drawing.Size(187, 21)
        Me.cboUseUtilization.TabIndex = 41
        Me.cboUseUtilization.USIAqua = false
        '
        'lblBookings
        '
        Me.lblBookings.ForeColor = System.Drawing.Color.Blue
        Me.lblBookings.Location = New System.Drawing.Point(8, 16)
        Me.lblBookings.Name = "lblBookings"
        Me.lblBookings.Size = New System.Drawing.Size(85, 21)
        Me.lblBookings.TabIndex = 40
        Me.lblBookings.Tag = "ST60"
        Me.lblBookings.Text = "Bookings:"
        Me.lblBookings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboCapacity.Location = New System.Drawing.Point(395, 87)
        Me.cboCapacity.Name = "cboCapacity"
        Me.cboCapacity.Size = New System.Drawing.Size(188, 21)
        Me.cboCapacity.TabIndex = 39
        '
        'lblCapacity
        '
        Me.lblCapacity.ForeColor = System.Drawing.Color.Blue
        Me.lblCapacity.Location = New System.Drawing.Point(306, 87)
        Me.lblCapacity.Name = "lblCapacity"
        Me.lblCapacity.Size = New System.Drawing.Size(89, 21)
        Me.lblCapacity.TabIndex = 38
        Me.lblCapacity.Tag = "ST59"
        Me.lblCapacity.Text = "Capacity ID:"
        Me.lblCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltBookType
        '
        Me.mltBookType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBookType.ControlID = Nothing
        Me.mltBookType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBookType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltBookType.Location = New System.Drawing.Point(93, 63)
        Me.mltBookType.Name = "mltBookType"
        Me.mltBookType.Size = New System.Drawing.Size(186, 21)
        Me.mltBookType.TabIndex = 37
        Me.mltBookType.ValueToClear = Nothing
        '
        'lblBookingType
        '
        Me.lblBookingType.ForeColor = System.Drawing.Color.Blue
        Me.lblBookingType.Location = New System.Drawing.Point(3, 63)
        Me.lblBookingType.Name = "lblBookingType"
        Me.lblBookingType.Size = New System.Drawing.Size(91, 21)
        Me.lblBookingType.TabIndex = 36
        Me.lblBookingType.Tag = "ST56"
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
        Me.cboBookStatusTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboBookStatusTo.ItemHeight = 16
        Me.cboBookStatusTo.Location = New System.Drawing.Point(519, 63)
        Me.cboBookStatusTo.Name = "cboBookStatusTo"
        Me.cboBookStatusTo.Size = New System.Drawing.Size(MsgMnuPopUpWrapHeading, 22)
        Me.cboBookStatusTo.TabIndex = 35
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
        Me.cboBookStatusFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboBookStatusFrom.ItemHeight = 16
        Me.cboBookStatusFrom.Location = New System.Drawing.Point(395, 63)
        Me.cboBookStatusFrom.Name = "cboBookStatusFrom"
        Me.cboBookStatusFrom.Size = New System.Drawing.Size(MsgMnuPopUpWrapHeading, 22)
        Me.cboBookStatusFrom.TabIndex = 33
        '
        'lblSepBookStatus
        '
        Me.lblSepBookStatus.Font = New System.Drawing.Font("Tahoma", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepBookStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblSepBookStatus.Location = New System.Drawing.Point(506, 63)
        Me.lblSepBookStatus.Name = "lblSepBookStatus"
        Me.lblSepBookStatus.Size = New System.Drawing.Size(13, 21)
        Me.lblSepBookStatus.TabIndex = 34
        Me.lblSepBookStatus.Text = "-"
        Me.lblSepBookStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBookedStatus
        '
        Me.lblBookedStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblBookedStatus.Location = New System.Drawing.Point(288, 63)
        Me.lblBookedStatus.Name = "lblBookedStatus"
        Me.lblBookedStatus.Size = New System.Drawing.Size(MsgMnuHelp, 23)
        Me.lblBookedStatus.TabIndex = 32
        Me.lblBookedStatus.Tag = "ST57"
        Me.lblBookedStatus.Text = "Booking Status:"
        Me.lblBookedStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRelSpace
        '
        Me.mltRelSpace.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRelSpace.ControlID = Nothing
        Me.mltRelSpace.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltRelSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltRelSpace.Location = New System.Drawing.Point(395, 39)
        Me.mltRelSpace.Name = "mltRelSpace"
        Me.mltRelSpace.Size = New System.Drawing.Size(186, 21)
        Me.mltRelSpace.TabIndex = 31
        Me.mltRelSpace.USIAqua = true
        Me.mltRelSpace.ValueToClear = Nothing
        '
        'lblRelatedSpace
        '
        Me.lblRelatedSpace.ForeColor = System.Drawing.Color.Blue
        Me.lblRelatedSpace.Location = New System.Drawing.Point(288, 39)
        Me.lblRelatedSpace.Name = "lblRelatedSpace"
        Me.lblRelatedSpace.Size = New System.Drawing.Size(MsgMnuHelp, 21)
        Me.lblRelatedSpace.TabIndex = 30
        Me.lblRelatedSpace.Tag = "ST50"
        Me.lblRelatedSpace.Text = "Related Space:"
        Me.lblRelatedSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSepBookedDate
        '
        Me.lblSepBookedDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSepBookedDate.ForeColor = System.Drawing.Color.Blue
        Me.lblSepBookedDate.Location = New System.Drawing.Point(820, 63)
        Me.lblSepBookedDate.Name = "lblSepBookedDate"
        Me.lblSepBookedDate.Size = New System.Drawing.Size(9, 22)
        Me.lblSepBookedDate.TabIndex = 28
        Me.lblSepBookedDate.Tag = ""
        Me.lblSepBookedDate.Text = "-"
        Me.lblSepBookedDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objBookDateTo
        '
        Me.objBookDateTo.ControlID = Nothing
        Me.objBookDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objBookDateTo.DefaultEnteredUser = Nothing
        Me.objBookDateTo.DefaultPrev = Nothing
        Me.objBookDateTo.DefaultValue = Nothing
        Me.objBookDateTo.DoSearch = Nothing
        Me.objBookDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objBookDateTo.Location = New System.Drawing.Point(832, 63)
        Me.objBookDateTo.Name = "objBookDateTo"
        Me.objBookDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objBookDateTo.TabIndex = 29
        '
        'lblBookedDate
        '
        Me.lblBookedDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblBookedDate.ForeColor = System.Drawing.Color.Blue
        Me.lblBookedDate.Location = New System.Drawing.Point(638, 63)
        Me.lblBookedDate.Name = "lblBookedDate"
        Me.lblBookedDate.Size = New System.Drawing.Size(95, 22)
        Me.lblBookedDate.TabIndex = 26
        Me.lblBookedDate.Tag = "ST49"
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
        Me.objBookDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objBookDateFrom.Location = New System.Drawing.Point(736, 63)
        Me.objBookDateFrom.Name = "objBookDateFrom"
        Me.objBookDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objBookDateFrom.TabIndex = 27
        '
        'mltUsage
        '
        Me.mltUsage.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltUsage.ControlID = Nothing
        Me.mltUsage.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltUsage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltUsage.Location = New System.Drawing.Point(93, 87)
        Me.mltUsage.Name = "mltUsage"
        Me.mltUsage.Size = New System.Drawing.Size(186, 21)
        Me.mltUsage.TabIndex = 25
        Me.mltUsage.USIAqua = true
        Me.mltUsage.ValueToClear = Nothing
        '
        'lblUsage
        '
        Me.lblUsage.ForeColor = System.Drawing.Color.Blue
        Me.lblUsage.Location = New System.Drawing.Point(10, 86)
        Me.lblUsage.Name = "lblUsage"
        Me.lblUsage.Size = New System.Drawing.Size(83, 21)
        Me.lblUsage.TabIndex = 24
        Me.lblUsage.Tag = "ST58"
        Me.lblUsage.Text = "Usage:"
        Me.lblUsage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltSpaceType
        '
        Me.mltSpaceType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltSpaceType.ControlID = Nothing
        Me.mltSpaceType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltSpaceType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltSpaceType.Location = New System.Drawing.Point(725, 39)
        Me.mltSpaceType.Name = "mltSpaceType"
        Me.mltSpaceType.Size = New System.Drawing.Size(186, 21)
        Me.mltSpaceType.TabIndex = 23
        Me.mltSpaceType.USIAqua = true
        Me.mltSpaceType.ValueToClear = Nothing
        '
        'lblSpaceType
        '
        Me.lblSpaceType.ForeColor = System.Drawing.Color.Blue
        Me.lblSpaceType.Location = New System.Drawing.Point(627, 39)
        Me.lblSpaceType.Name = "lblSpaceType"
        Me.lblSpaceType.Size = New System.Drawing.Size(96, 21)
        Me.lblSpaceType.TabIndex = 22
        Me.lblSpaceType.Tag = "ST46"
        Me.lblSpaceType.Text = "Space Type:"
        Me.lblSpaceType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltBookSpace
        '
        Me.mltBookSpace.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBookSpace.ControlID = Nothing
        Me.mltBookSpace.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltBookSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mltBookSpace.Location = New System.Drawing.Point(93, 39)
        Me.mltBookSpace.Name = "mltBookSpace"
        Me.mltBookSpace.Size = New System.Drawing.Size(186, 21)
        Me.mltBookSpace.TabIndex = 21
        Me.mltBookSpace.USIAqua = true
        Me.mltBookSpace.ValueToClear = Nothing
        '
        'lblSpace
        '
        Me.lblSpace.ForeColor = System.Drawing.Color.Blue
        Me.lblSpace.Location = New System.Drawing.Point(3, 39)
        Me.lblSpace.Name = "lblSpace"
        Me.lblSpace.Size = New System.Drawing.Size(91, 21)
        Me.lblSpace.TabIndex = 20
        Me.lblSpace.Tag = "ST45"
        Me.lblSpace.Text = "Booked Space:"
        Me.lblSpace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabIssues
        '
        Me.tabIssues.Controls.Add(Me.grpIssues)
        Me.tabIssues.Location = New System.Drawing.Point(4, 22)
        Me.tabIssues.Name = "tabIssues"
        Me.tabIssues.Size = New System.Drawing.Size(1120, 162)
        Me.tabIssues.TabIndex = 6
        Me.tabIssues.Tag = "ST62"
        Me.tabIssues.Text = ConIssues
        '
        'grpIssues
        '
        Me.grpIssues.Controls.Add(Me.cboIssueDetail)
        Me.grpIssues.Controls.Add(Me.lblIssueField)
        Me.grpIssues.Controls.Add(Me.cboIssueMaster)
        Me.grpIssues.Controls.Add(Me.lblIssue)
        Me.grpIssues.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpIssues.Location = New System.Drawing.Point(0, 0)
        Me.grpIssues.Name = "grpIssues"
        Me.grpIssues.Size = New System.Drawing.Size(1120, 40)
        Me.grpIssues.TabIndex = 0
        Me.grpIssues.TabStop = false
        Me.grpIssues.Tag = ""
        '
        'cboIssueDetail
        '
        Me.cboIssueDetail.ControlID = "XX7442"
        Me.cboIssueDetail.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboIssueDetail.DefaultEnteredUser = Nothing
        Me.cboIssueDetail.DefaultPrev = Nothing
        Me.cboIssueDetail.DefaultValue = Nothing
        Me.cboIssueDetail.DoSearch = Nothing
        Me.cboIssueDetail.DropDownWidth = 30
        Me.cboIssueDetail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboIssueDetail.ItemHeight = 13
        Me.cboIssueDetail.Location = New System.Drawing.Point(404, 14)
        Me.cboIssueDetail.Name = "cboIssueDetail"
        Me.cboIssueDetail.Size = New System.Drawing.Size(MsgEvent, 21)
        Me.cboIssueDetail.TabIndex = 3
        Me.cboIssueDetail.USIAqua = false
        '
        'lblIssueField
        '
        Me.lblIssueField.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblIssueField.ForeColor = System.Drawing.Color.Blue
        Me.lblIssueField.Location = New System.Drawing.Point(MsgPeriod, 14)
        Me.lblIssueField.Name = "lblIssueField"
        Me.lblIssueField.Size = New System.Drawing.Size(94, 21)
        Me.lblIssueField.TabIndex = 2
        Me.lblIssueField.Tag = "ST63"
        Me.lblIssueField.Text = "Issue Field:"
        Me.lblIssueField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboIssueMaster
        '
        Me.cboIssueMaster.ControlID = "XX7442"
        Me.cboIssueMaster.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboIssueMaster.DefaultEnteredUser = Nothing
        Me.cboIssueMaster.DefaultPrev = Nothing
        Me.cboIssueMaster.DefaultValue = Nothing
        Me.cboIssueMaster.DoSearch = Nothing
        Me.cboIssueMaster.DropDownWidth = 30
        Me.cboIssueMaster.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboIssueMaster.ItemHeight = 13
        Me.cboIssueMaster.Location = New System.Drawing.Point(89, 14)
        Me.cboIssueMaster.Name = "cboIssueMaster"
        Me.cboIssueMaster.Size = New System.Drawing.Size(MsgEvent, 21)
        Me.cboIssueMaster.TabIndex = 1
        Me.cboIssueMaster.USIAqua = false
        '
        'lblIssue
        '
        Me.lblIssue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblIssue.ForeColor = System.Drawing.Color.Blue
        Me.lblIssue.Location = New System.Drawing.Point(6, 14)
        Me.lblIssue.Name = "lblIssue"
        Me.lblIssue.Size = New System.Drawing.Size(83, 21)
        Me.lblIssue.TabIndex = 0
        Me.lblIssue.Tag = "ST64"
        Me.lblIssue.Text = "Issue:"
        Me.lblIssue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panSource
        '
        Me.panSource.Controls.Add(Me.grpSource)
        Me.panSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSource.Location = New System.Drawing.Point(0, 15)
        Me.panSource.Name = "panSource"
        Me.panSource.Size = New System.Drawing.Size(1128, 45)
        Me.panSource.TabIndex = 10
        '
        'grpSource
        '
        Me.grpSource.Controls.Add(Me.lblUseSource)
        Me.grpSource.Controls.Add(Me.lblSource)
        Me.grpSource.Controls.Add(Me.cboSource)
        Me.grpSource.Controls.Add(Me.cboGroup)
        Me.grpSource.Controls.Add(Me.lblGroup)
        Me.grpSource.Controls.Add(Me.btnClear)
        Me.grpSource.Controls.Add(Me.cboUseSource)
        Me.grpSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpSource.Location = New System.Drawing.Point(0, 0)
        Me.grpSource.Name = "grpSource"
        Me.grpSource.Size = New System.Drawing.Size(1128, 41)
        Me.grpSource.TabIndex = 0
        Me.grpSource.TabStop = false
        Me.grpSource.Tag = "ST2"
        Me.grpSource.Text = "Source"
        '
        'lblUseSource
        '
        Me.lblUseSource.ForeColor = System.Drawing.Color.Blue
        Me.lblUseSource.Location = New System.Drawing.Point(10, 13)
        Me.lblUseSource.Name = "lblUseSource"
        Me.lblUseSource.Size = New System.Drawing.Size(81, 21)
        Me.lblUseSource.TabIndex = 0
        Me.lblUseSource.Tag = "ST33"
        Me.lblUseSource.Text = "Source:"
        Me.lblUseSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSource
        '
        Me.lblSource.ForeColor = System.Drawing.Color.Blue
        Me.lblSource.Location = New System.Drawing.Point(471, 13)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(58, 21)
        Me.lblSource.TabIndex = 4
        Me.lblSource.Tag = "ST32"
        Me.lblSource.Text = "Field:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboSource.Location = New System.Drawing.Point(529, 13)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(MsgInfoChanged, 21)
        Me.cboSource.TabIndex = 5
        Me.cboSource.USIAqua = false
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
        Me.cboGroup.Location = New System.Drawing.Point(267, 13)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(MsgInfoChanged, 21)
        Me.cboGroup.TabIndex = 3
        Me.cboGroup.USIAqua = false
        '
        'lblGroup
        '
        Me.lblGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblGroup.Location = New System.Drawing.Point(208, 13)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(55, 21)
        Me.lblGroup.TabIndex = 2
        Me.lblGroup.Tag = "ST31"
        Me.lblGroup.Text = "Table:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(1047, 14)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 21)
        Me.btnClear.TabIndex = 6
        Me.btnClear.TabStop = false
        Me.btnClear.Tag = "ST6"
        Me.btnClear.Text = "Clear"
        '
        'cboUseSource
        '
        Me.cboUseSource.ControlID = "XX7442"
        Me.cboUseSource.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboUseSource.DefaultEnteredUser = Nothing
        Me.cboUseSource.DefaultPrev = Nothing
        Me.cboUseSource.DefaultValue = Nothing
        Me.cboUseSource.DoSearch = Nothing
        Me.cboUseSource.DropDownWidth = 30
        Me.cboUseSource.Location = New System.Drawing.Point(92, 13)
        Me.cboUseSource.Name = "cboUseSource"
        Me.cboUseSource.Size = New System.Drawing.Size(MsgMnuPopUpWrapText, 21)
        Me.cboUseSource.TabIndex = 1
        Me.cboUseSource.USIAqua = false
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRowDesc.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRowDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblRowDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(1128, 15)
        Me.lblRowDesc.TabIndex = 0
        Me.lblRowDesc.Text = "Row"
        Me.lblRowDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdRetrievals
        '
        Me.grdRetrievals.ContextMenu = Me.UsiPopup1
        Me.grdRetrievals.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdRetrievals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grdRetrievals.Location = New System.Drawing.Point(0, 248)
        Me.grdRetrievals.Name = "grdRetrievals"
        Me.grdRetrievals.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRetrievals.Size = New System.Drawing.Size(1128, MsgC1TblCustomizeCustomize)
        Me.grdRetrievals.TabIndex = 0
        Me.grdRetrievals.Tag = "UG25"
        '
        'objDefaultsSplit
        '
        Me.objDefaultsSplit.Dock = System.Windows.Forms.DockStyle.Top
        Me.objDefaultsSplit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.objDefaultsSplit.Location = New System.Drawing.Point(0, MsgMnuPopUpWrapText)
        Me.objDefaultsSplit.Name = "objDefaultsSplit"
        Me.objDefaultsSplit.Size = New System.Drawing.Size(1128, 3)
        Me.objDefaultsSplit.TabIndex = 0
        Me.objDefaultsSplit.TabStop = false
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.grdDefaults)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(1128, MsgMnuPopUpWrapText)
        Me.panTop.TabIndex = 2
        '
        'grdDefaults
        '
        Me.grdDefaults.ContextMenu = Me.UsiPopup1
        Me.grdDefaults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDefaults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grdDefaults.Location = New System.Drawing.Point(0, 0)
        Me.grdDefaults.Name = "grdDefaults"
        Me.grdDefaults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDefaults.Size = New System.Drawing.Size(1128, MsgMnuPopUpWrapText)
        Me.grdDefaults.TabIndex = 0
        Me.grdDefaults.Tag = "UG1"
        '
        'SelectResource
        '
        Me.SelectResource.DataColumn = Nothing
        Me.SelectResource.DefaultEnteredUser = Nothing
        Me.SelectResource.DefaultPrev = Nothing
        Me.SelectResource.DefaultValue = Nothing
        Me.SelectResource.DoSearch = Nothing
        Me.SelectResource.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SelectResource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectResource.Location = New System.Drawing.Point(733, 90)
        Me.SelectResource.Name = "SelectResource"
        Me.SelectResource.Size = New System.Drawing.Size(192, 21)
        Me.SelectResource.TabIndex = 10
        Me.SelectResource.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'wdEventRetrievals
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(1128, 586)
        Me.Controls.Add(Me.panContainer)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.MinimumSize = New System.Drawing.Size(950, 450)
        Me.Name = "wdEventRetrievals"
        Me.Tag = "ST29"
        Me.Text = "wdEventRetrievals"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContainer, 0)
        Me.panButtons.ResumeLayout(false)
        Me.panContainer.ResumeLayout(false)
        Me.panBottom.ResumeLayout(false)
        Me.panAddEdit.ResumeLayout(false)
        Me.tabMain.ResumeLayout(false)
        Me.tabEvent.ResumeLayout(false)
        Me.grpEvent.ResumeLayout(false)
        Me.tabGL.ResumeLayout(false)
        Me.grpGLAccounts.ResumeLayout(false)
        Me.grpGLAccounts.PerformLayout
        Me.grpFYP.ResumeLayout(false)
        Me.grpFYP.PerformLayout
        Me.tabOrders.ResumeLayout(false)
        Me.grpOrders.ResumeLayout(false)
        Me.grpOrders.PerformLayout
        Me.tabAnalysis.ResumeLayout(false)
        Me.grpAnalysis.ResumeLayout(false)
        Me.tabReceivables.ResumeLayout(false)
        Me.grpReceivables.ResumeLayout(false)
        Me.grpReceivables.PerformLayout
        Me.tabUtilization.ResumeLayout(false)
        Me.grpUtilization.ResumeLayout(false)
        Me.tabIssues.ResumeLayout(false)
        Me.grpIssues.ResumeLayout(false)
        Me.panSource.ResumeLayout(false)
        Me.grpSource.ResumeLayout(false)
        CType(Me.grdRetrievals,System.ComponentModel.ISupportInitialize).EndInit
        Me.panTop.ResumeLayout(false)
        CType(Me.grdDefaults,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
End Class
