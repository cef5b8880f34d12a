Partial Class wdGLRetrievals
    Inherits USIExcelBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdGLRetrievals))
        Me.UsiPopup1 = New AlmeTra.ExcelReportingPopup
        Me.mnuPopupDelete = New System.Windows.Forms.MenuItem
        Me.panButtons = New System.Windows.Forms.Panel
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.imgCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panContainer = New System.Windows.Forms.Panel
        Me.panBottom = New System.Windows.Forms.Panel
        Me.objSplitRetrievals = New System.Windows.Forms.Splitter
        Me.panAddEdit = New System.Windows.Forms.Panel
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.grpGeneral = New System.Windows.Forms.GroupBox
        Me.cboEndFYP = New AlmeTra.USIComboBox
        Me.cboBegFYP = New AlmeTra.USIComboBox
        Me.lblSepPeriod = New System.Windows.Forms.Label
        Me.lblPeriodEntered = New System.Windows.Forms.Label
        Me.nmkRelPeriod = New AlmeTra.GARSAZANumericMask
        Me.nmkRelYear = New AlmeTra.GARSAZANumericMask
        Me.lblRelPeriod = New System.Windows.Forms.Label
        Me.cboOrg = New AlmeTra.USIComboBox
        Me.lblOrgVal = New System.Windows.Forms.Label
        Me.lblFYPVal = New System.Windows.Forms.Label
        Me.lblOrg = New System.Windows.Forms.Label
        Me.tabEvent = New System.Windows.Forms.TabPage
        Me.grpOther = New System.Windows.Forms.GroupBox
        Me.mltDimension02 = New AlmeTra.USIMultiBox
        Me.lblCoreDim02 = New System.Windows.Forms.Label
        Me.mltDimension01 = New AlmeTra.USIMultiBox
        Me.lblCoreDim01 = New System.Windows.Forms.Label
        Me.mltMRC = New AlmeTra.USIMultiBox
        Me.lblManReportCode = New System.Windows.Forms.Label
        Me.mltFuncType = New AlmeTra.USIMultiBox
        Me.lblFuncType = New System.Windows.Forms.Label
        Me.lblOrdHdrDept = New System.Windows.Forms.Label
        Me.mltGLOrdHdrDept = New AlmeTra.USIMultiBox
        Me.grpTransaction = New System.Windows.Forms.GroupBox
        Me.SelectEvent = New AlmeTra.SelectEvent
        Me.SelectFunction = New AlmeTra.USIComboBox
        Me.lblFunction = New System.Windows.Forms.Label
        Me.mltType = New AlmeTra.USIMultiBox
        Me.mltClass = New AlmeTra.USIMultiBox
        Me.mltCategory = New AlmeTra.USIMultiBox
        Me.cboStatusTo = New AlmeTra.USIColorComboBox
        Me.cboStatusFrom = New AlmeTra.USIColorComboBox
        Me.lblSepStatus = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblSepEndDate = New System.Windows.Forms.Label
        Me.objEndDateTo = New AlmeTra.GARSAZAPopupCalendar
        Me.objEndDateFrom = New AlmeTra.GARSAZAPopupCalendar
        Me.lblType = New System.Windows.Forms.Label
        Me.lblClass = New System.Windows.Forms.Label
        Me.lblCategory = New System.Windows.Forms.Label
        Me.lblEventDesc = New System.Windows.Forms.Label
        Me.nmkEvent = New AlmeTra.GARSAZANumericMask
        Me.lblEvent = New System.Windows.Forms.Label
        Me.btnSelEvent = New System.Windows.Forms.Button
        Me.cboUseEvent = New AlmeTra.USIComboBox
        Me.lblUseEvent = New System.Windows.Forms.Label
        Me.lblEndDate = New System.Windows.Forms.Label
        Me.tabGLAccounts = New System.Windows.Forms.TabPage
        Me.grpAccount = New System.Windows.Forms.GroupBox
        Me.lblBook = New System.Windows.Forms.Label
        Me.mltMainAccount = New AlmeTra.USIMultiBox
        Me.mltBook = New AlmeTra.USIMultiBox
        Me.lblMainAccount = New System.Windows.Forms.Label
        Me.mltRptCategory = New AlmeTra.USIMultiBox
        Me.lblRptCategory = New System.Windows.Forms.Label
        Me.mltRptGroup = New AlmeTra.USIMultiBox
        Me.lblRptGroup = New System.Windows.Forms.Label
        Me.mltAccountType = New AlmeTra.USIMultiBox
        Me.lblAccountType = New System.Windows.Forms.Label
        Me.chkSummary = New System.Windows.Forms.CheckBox
        Me.lblToAccount = New System.Windows.Forms.Label
        Me.txtAccountFrom = New System.Windows.Forms.TextBox
        Me.lblFromAccount = New System.Windows.Forms.Label
        Me.btnSelGLAcct2 = New System.Windows.Forms.Button
        Me.btnSelSubAcct2 = New System.Windows.Forms.Button
        Me.txtAccountTo = New System.Windows.Forms.TextBox
        Me.txtSubAccountFrom = New System.Windows.Forms.TextBox
        Me.btnSelGlAcct1 = New System.Windows.Forms.Button
        Me.chkFromSub = New System.Windows.Forms.CheckBox
        Me.txtSubAccountTo = New System.Windows.Forms.TextBox
        Me.lblToSubAccount = New System.Windows.Forms.Label
        Me.btnSelSubAcct1 = New System.Windows.Forms.Button
        Me.lblToAccountVal = New System.Windows.Forms.Label
        Me.lblFromAccountVal = New System.Windows.Forms.Label
        Me.chkReverse = New System.Windows.Forms.CheckBox
        Me.tabAnalysis = New System.Windows.Forms.TabPage
        Me.grpTransAnalysis = New System.Windows.Forms.GroupBox
        Me.lblTA6 = New System.Windows.Forms.Label
        Me.mltTA5 = New AlmeTra.USIMultiBox
        Me.lblTA5 = New System.Windows.Forms.Label
        Me.mltTA4 = New AlmeTra.USIMultiBox
        Me.mltTA6 = New AlmeTra.USIMultiBox
        Me.lblTA4 = New System.Windows.Forms.Label
        Me.lblTA3 = New System.Windows.Forms.Label
        Me.mltTA2 = New AlmeTra.USIMultiBox
        Me.lblTA2 = New System.Windows.Forms.Label
        Me.mltTA1 = New AlmeTra.USIMultiBox
        Me.mltTA3 = New AlmeTra.USIMultiBox
        Me.lblTA1 = New System.Windows.Forms.Label
        Me.grpAnalysis = New System.Windows.Forms.GroupBox
        Me.mltAnalysis12 = New AlmeTra.USIMultiBox
        Me.lblAnalysis12 = New System.Windows.Forms.Label
        Me.mltAnalysis11 = New AlmeTra.USIMultiBox
        Me.lblAnalysis11 = New System.Windows.Forms.Label
        Me.mltAnalysis10 = New AlmeTra.USIMultiBox
        Me.lblAnalysis10 = New System.Windows.Forms.Label
        Me.mltAnalysis9 = New AlmeTra.USIMultiBox
        Me.lblAnalysis9 = New System.Windows.Forms.Label
        Me.mltAnalysis8 = New AlmeTra.USIMultiBox
        Me.lblAnalysis8 = New System.Windows.Forms.Label
        Me.mltAnalysis7 = New AlmeTra.USIMultiBox
        Me.lblAnalysis7 = New System.Windows.Forms.Label
        Me.mltAnalysis6 = New AlmeTra.USIMultiBox
        Me.lblAnalysis6 = New System.Windows.Forms.Label
        Me.mltAnalysis5 = New AlmeTra.USIMultiBox
        Me.lblAnalysis5 = New System.Windows.Forms.Label
        Me.mltAnalysis4 = New AlmeTra.USIMultiBox
        Me.lblAnalysis4 = New System.Windows.Forms.Label
        Me.mltAnalysis3 = New AlmeTra.USIMultiBox
        Me.lblAnalysis3 = New System.Windows.Forms.Label
        Me.mltAnalysis2 = New AlmeTra.USIMultiBox
        Me.lblAnalysis2 = New System.Windows.Forms.Label
        Me.mltAnalysis1 = New AlmeTra.USIMultiBox
        Me.lblAnalysis1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.panOther = New System.Windows.Forms.Panel
        Me.grpSource = New System.Windows.Forms.GroupBox
        Me.lblUseSource = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.cboSource = New AlmeTra.USIComboBox
        Me.cboGroup = New AlmeTra.USIComboBox
        Me.lblGroup = New System.Windows.Forms.Label
        Me.btnClear = New System.Windows.Forms.Button
        Me.cboUseSource = New AlmeTra.USIComboBox
        Me.lblRowDesc = New System.Windows.Forms.Label
        Me.grdRetrievals = New System.Windows.Forms.DataGridView
        Me.objDefaultsSplit = New System.Windows.Forms.Splitter
        Me.panTop = New System.Windows.Forms.Panel
        Me.grdDefaults = New System.Windows.Forms.DataGridView
        Me.panButtons.SuspendLayout()
        Me.panContainer.SuspendLayout()
        Me.panBottom.SuspendLayout()
        Me.panAddEdit.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.grpGeneral.SuspendLayout()
        Me.tabEvent.SuspendLayout()
        Me.grpOther.SuspendLayout()
        Me.grpTransaction.SuspendLayout()
        Me.tabGLAccounts.SuspendLayout()
        Me.grpAccount.SuspendLayout()
        Me.tabAnalysis.SuspendLayout()
        Me.grpTransAnalysis.SuspendLayout()
        Me.grpAnalysis.SuspendLayout()
        Me.panOther.SuspendLayout()
        Me.grpSource.SuspendLayout()
        CType(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTop.SuspendLayout()
        CType(Me.grdDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.panButtons.Location = New System.Drawing.Point(0, 615)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(1090, 33)
        Me.panButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(930, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST27"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(850, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST26"
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(1010, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 21)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Tag = "ST28"
        Me.btnApply.Text = "Apply"
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        '
        'imgCheck
        '
        Me.imgCheck.ImageStream = CType(resources.GetObject("imgCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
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
        Me.panContainer.Size = New System.Drawing.Size(1090, 565)
        Me.panContainer.TabIndex = 2
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.objSplitRetrievals)
        Me.panBottom.Controls.Add(Me.panAddEdit)
        Me.panBottom.Controls.Add(Me.grdRetrievals)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panBottom.Location = New System.Drawing.Point(0, 139)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(1090, 426)
        Me.panBottom.TabIndex = 2
        '
        'objSplitRetrievals
        '
        Me.objSplitRetrievals.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.objSplitRetrievals.Location = New System.Drawing.Point(0, 276)
        Me.objSplitRetrievals.Name = "objSplitRetrievals"
        Me.objSplitRetrievals.Size = New System.Drawing.Size(1090, 3)
        Me.objSplitRetrievals.TabIndex = 0
        Me.objSplitRetrievals.TabStop = False
        '
        'panAddEdit
        '
        Me.panAddEdit.Controls.Add(Me.tabMain)
        Me.panAddEdit.Controls.Add(Me.panOther)
        Me.panAddEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAddEdit.Location = New System.Drawing.Point(0, 0)
        Me.panAddEdit.Name = "panAddEdit"
        Me.panAddEdit.Size = New System.Drawing.Size(1090, 279)
        Me.panAddEdit.TabIndex = 10
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabGeneral)
        Me.tabMain.Controls.Add(Me.tabEvent)
        Me.tabMain.Controls.Add(Me.tabGLAccounts)
        Me.tabMain.Controls.Add(Me.tabAnalysis)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 58)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1090, 221)
        Me.tabMain.TabIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.AutoScroll = True
        Me.tabGeneral.Controls.Add(Me.grpGeneral)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(1082, 195)
        Me.tabGeneral.TabIndex = 2
        Me.tabGeneral.Tag = "ST21"
        Me.tabGeneral.Text = "General"
        '
        'grpGeneral
        '
        Me.grpGeneral.Controls.Add(Me.cboEndFYP)
        Me.grpGeneral.Controls.Add(Me.cboBegFYP)
        Me.grpGeneral.Controls.Add(Me.lblSepPeriod)
        Me.grpGeneral.Controls.Add(Me.lblPeriodEntered)
        Me.grpGeneral.Controls.Add(Me.nmkRelPeriod)
        Me.grpGeneral.Controls.Add(Me.nmkRelYear)
        Me.grpGeneral.Controls.Add(Me.lblRelPeriod)
        Me.grpGeneral.Controls.Add(Me.cboOrg)
        Me.grpGeneral.Controls.Add(Me.lblOrgVal)
        Me.grpGeneral.Controls.Add(Me.lblFYPVal)
        Me.grpGeneral.Controls.Add(Me.lblOrg)
        Me.grpGeneral.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGeneral.Location = New System.Drawing.Point(0, 0)
        Me.grpGeneral.Name = "grpGeneral"
        Me.grpGeneral.Size = New System.Drawing.Size(1082, 40)
        Me.grpGeneral.TabIndex = 0
        Me.grpGeneral.TabStop = False
        Me.grpGeneral.Tag = ""
        '
        'cboEndFYP
        '
        Me.cboEndFYP.ControlID = "XX7442"
        Me.cboEndFYP.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboEndFYP.DefaultEnteredUser = Nothing
        Me.cboEndFYP.DefaultPrev = Nothing
        Me.cboEndFYP.DefaultValue = Nothing
        Me.cboEndFYP.DoSearch = Nothing
        Me.cboEndFYP.DropDownWidth = 30
        Me.cboEndFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEndFYP.ItemHeight = 13
        Me.cboEndFYP.Location = New System.Drawing.Point(509, 14)
        Me.cboEndFYP.Name = "cboEndFYP"
        Me.cboEndFYP.Size = New System.Drawing.Size(154, 21)
        Me.cboEndFYP.TabIndex = 7
        '
        'cboBegFYP
        '
        Me.cboBegFYP.ControlID = "XX7442"
        Me.cboBegFYP.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboBegFYP.DefaultEnteredUser = Nothing
        Me.cboBegFYP.DefaultPrev = Nothing
        Me.cboBegFYP.DefaultValue = Nothing
        Me.cboBegFYP.DoSearch = Nothing
        Me.cboBegFYP.DropDownWidth = 30
        Me.cboBegFYP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBegFYP.ItemHeight = 13
        Me.cboBegFYP.Location = New System.Drawing.Point(353, 14)
        Me.cboBegFYP.Name = "cboBegFYP"
        Me.cboBegFYP.Size = New System.Drawing.Size(154, 21)
        Me.cboBegFYP.TabIndex = 4
        '
        'lblSepPeriod
        '
        Me.lblSepPeriod.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSepPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblSepPeriod.Location = New System.Drawing.Point(493, 14)
        Me.lblSepPeriod.Name = "lblSepPeriod"
        Me.lblSepPeriod.Size = New System.Drawing.Size(12, 21)
        Me.lblSepPeriod.TabIndex = 6
        Me.lblSepPeriod.Tag = ""
        Me.lblSepPeriod.Text = "-"
        Me.lblSepPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriodEntered
        '
        Me.lblPeriodEntered.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodEntered.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodEntered.Location = New System.Drawing.Point(272, 14)
        Me.lblPeriodEntered.Name = "lblPeriodEntered"
        Me.lblPeriodEntered.Size = New System.Drawing.Size(62, 21)
        Me.lblPeriodEntered.TabIndex = 2
        Me.lblPeriodEntered.Tag = "ST34"
        Me.lblPeriodEntered.Text = "Period:"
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
        Me.nmkRelPeriod.Location = New System.Drawing.Point(803, 14)
        Me.nmkRelPeriod.Name = "nmkRelPeriod"
        Me.nmkRelPeriod.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelPeriod.TabIndex = 10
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
        Me.nmkRelYear.Location = New System.Drawing.Point(772, 14)
        Me.nmkRelYear.Name = "nmkRelYear"
        Me.nmkRelYear.Size = New System.Drawing.Size(28, 21)
        Me.nmkRelYear.TabIndex = 9
        Me.nmkRelYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRelPeriod
        '
        Me.lblRelPeriod.ForeColor = System.Drawing.Color.Blue
        Me.lblRelPeriod.Location = New System.Drawing.Point(664, 14)
        Me.lblRelPeriod.Name = "lblRelPeriod"
        Me.lblRelPeriod.Size = New System.Drawing.Size(MsgMnuPopUpShow, 21)
        Me.lblRelPeriod.TabIndex = 8
        Me.lblRelPeriod.Tag = "ST35"
        Me.lblRelPeriod.Text = "+/-  Year-Period:"
        Me.lblRelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboOrg
        '
        Me.cboOrg.ControlID = "XX7442"
        Me.cboOrg.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboOrg.DefaultEnteredUser = Nothing
        Me.cboOrg.DefaultPrev = Nothing
        Me.cboOrg.DefaultValue = Nothing
        Me.cboOrg.DoSearch = Nothing
        Me.cboOrg.DropDownWidth = 30
        Me.cboOrg.Location = New System.Drawing.Point(91, 14)
        Me.cboOrg.Name = "cboOrg"
        Me.cboOrg.Size = New System.Drawing.Size(180, 21)
        Me.cboOrg.TabIndex = 1
        '
        'lblOrgVal
        '
        Me.lblOrgVal.Location = New System.Drawing.Point(91, 14)
        Me.lblOrgVal.Name = "lblOrgVal"
        Me.lblOrgVal.Size = New System.Drawing.Size(180, 21)
        Me.lblOrgVal.TabIndex = 39
        Me.lblOrgVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFYPVal
        '
        Me.lblFYPVal.Location = New System.Drawing.Point(353, 14)
        Me.lblFYPVal.Name = "lblFYPVal"
        Me.lblFYPVal.Size = New System.Drawing.Size(276, 21)
        Me.lblFYPVal.TabIndex = 5
        Me.lblFYPVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOrg
        '
        Me.lblOrg.ForeColor = System.Drawing.Color.Blue
        Me.lblOrg.Location = New System.Drawing.Point(9, 14)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(83, 21)
        Me.lblOrg.TabIndex = 0
        Me.lblOrg.Tag = "ST4"
        Me.lblOrg.Text = "Organization:"
        Me.lblOrg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabEvent
        '
        Me.tabEvent.AutoScroll = True
        Me.tabEvent.Controls.Add(Me.grpOther)
        Me.tabEvent.Controls.Add(Me.grpTransaction)
        Me.tabEvent.Location = New System.Drawing.Point(4, 22)
        Me.tabEvent.Name = "tabEvent"
        Me.tabEvent.Size = New System.Drawing.Size(1082, 195)
        Me.tabEvent.TabIndex = 3
        Me.tabEvent.Tag = "ST12"
        Me.tabEvent.Text = "Event"
        '
        'grpOther
        '
        Me.grpOther.Controls.Add(Me.mltDimension02)
        Me.grpOther.Controls.Add(Me.lblCoreDim02)
        Me.grpOther.Controls.Add(Me.mltDimension01)
        Me.grpOther.Controls.Add(Me.lblCoreDim01)
        Me.grpOther.Controls.Add(Me.mltMRC)
        Me.grpOther.Controls.Add(Me.lblManReportCode)
        Me.grpOther.Controls.Add(Me.mltFuncType)
        Me.grpOther.Controls.Add(Me.lblFuncType)
        Me.grpOther.Controls.Add(Me.lblOrdHdrDept)
        Me.grpOther.Controls.Add(Me.mltGLOrdHdrDept)
        Me.grpOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpOther.Location = New System.Drawing.Point(0, 87)
        Me.grpOther.Name = "grpOther"
        Me.grpOther.Size = New System.Drawing.Size(1082, 72)
        Me.grpOther.TabIndex = 98
        Me.grpOther.TabStop = False
        Me.grpOther.Tag = "ST41"
        Me.grpOther.Text = "Other"
        '
        'mltDimension02
        '
        Me.mltDimension02.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension02.ControlID = Nothing
        Me.mltDimension02.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltDimension02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltDimension02.Location = New System.Drawing.Point(723, 39)
        Me.mltDimension02.Name = "mltDimension02"
        Me.mltDimension02.Size = New System.Drawing.Size(186, 21)
        Me.mltDimension02.TabIndex = 99
        Me.mltDimension02.USIAqua = True
        Me.mltDimension02.ValueToClear = Nothing
        '
        'lblCoreDim02
        '
        Me.lblCoreDim02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoreDim02.ForeColor = System.Drawing.Color.Blue
        Me.lblCoreDim02.Location = New System.Drawing.Point(632, 37)
        Me.lblCoreDim02.Name = "lblCoreDim02"
        Me.lblCoreDim02.Size = New System.Drawing.Size(90, 22)
        Me.lblCoreDim02.TabIndex = 98
        Me.lblCoreDim02.Tag = ""
        Me.lblCoreDim02.Text = "Dimension 02:"
        Me.lblCoreDim02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltDimension01
        '
        Me.mltDimension01.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension01.ControlID = Nothing
        Me.mltDimension01.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltDimension01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltDimension01.Location = New System.Drawing.Point(411, 39)
        Me.mltDimension01.Name = "mltDimension01"
        Me.mltDimension01.Size = New System.Drawing.Size(186, 21)
        Me.mltDimension01.TabIndex = 97
        Me.mltDimension01.USIAqua = True
        Me.mltDimension01.ValueToClear = Nothing
        '
        'lblCoreDim01
        '
        Me.lblCoreDim01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoreDim01.ForeColor = System.Drawing.Color.Blue
        Me.lblCoreDim01.Location = New System.Drawing.Point(320, 37)
        Me.lblCoreDim01.Name = "lblCoreDim01"
        Me.lblCoreDim01.Size = New System.Drawing.Size(90, 22)
        Me.lblCoreDim01.TabIndex = 96
        Me.lblCoreDim01.Tag = ""
        Me.lblCoreDim01.Text = "Dimension 01:"
        Me.lblCoreDim01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltMRC
        '
        Me.mltMRC.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltMRC.ControlID = Nothing
        Me.mltMRC.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltMRC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltMRC.Location = New System.Drawing.Point(411, 16)
        Me.mltMRC.Name = "mltMRC"
        Me.mltMRC.Size = New System.Drawing.Size(186, 21)
        Me.mltMRC.TabIndex = 95
        Me.mltMRC.USIAqua = True
        Me.mltMRC.ValueToClear = Nothing
        '
        'lblManReportCode
        '
        Me.lblManReportCode.ForeColor = System.Drawing.Color.Blue
        Me.lblManReportCode.Location = New System.Drawing.Point(289, 16)
        Me.lblManReportCode.Name = "lblManReportCode"
        Me.lblManReportCode.Size = New System.Drawing.Size(120, 20)
        Me.lblManReportCode.TabIndex = 94
        Me.lblManReportCode.Tag = "ST42"
        Me.lblManReportCode.Text = "Mgmt Report Code:"
        Me.lblManReportCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltFuncType
        '
        Me.mltFuncType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltFuncType.ControlID = Nothing
        Me.mltFuncType.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltFuncType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltFuncType.Location = New System.Drawing.Point(723, 16)
        Me.mltFuncType.Name = "mltFuncType"
        Me.mltFuncType.Size = New System.Drawing.Size(186, 21)
        Me.mltFuncType.TabIndex = 93
        Me.mltFuncType.USIAqua = True
        Me.mltFuncType.ValueToClear = Nothing
        '
        'lblFuncType
        '
        Me.lblFuncType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncType.ForeColor = System.Drawing.Color.Blue
        Me.lblFuncType.Location = New System.Drawing.Point(610, 16)
        Me.lblFuncType.Name = "lblFuncType"
        Me.lblFuncType.Size = New System.Drawing.Size(MsgMnuPopUpExpand, 21)
        Me.lblFuncType.TabIndex = 92
        Me.lblFuncType.Tag = "ST43"
        Me.lblFuncType.Text = "Function Usage:"
        Me.lblFuncType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOrdHdrDept
        '
        Me.lblOrdHdrDept.ForeColor = System.Drawing.Color.Blue
        Me.lblOrdHdrDept.Location = New System.Drawing.Point(6, 16)
        Me.lblOrdHdrDept.Name = "lblOrdHdrDept"
        Me.lblOrdHdrDept.Size = New System.Drawing.Size(85, 22)
        Me.lblOrdHdrDept.TabIndex = 29
        Me.lblOrdHdrDept.Tag = "ST40"
        Me.lblOrdHdrDept.Text = "Order Dept:"
        Me.lblOrdHdrDept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltGLOrdHdrDept
        '
        Me.mltGLOrdHdrDept.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltGLOrdHdrDept.ControlID = Nothing
        Me.mltGLOrdHdrDept.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltGLOrdHdrDept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltGLOrdHdrDept.Location = New System.Drawing.Point(93, 16)
        Me.mltGLOrdHdrDept.Name = "mltGLOrdHdrDept"
        Me.mltGLOrdHdrDept.Size = New System.Drawing.Size(186, 21)
        Me.mltGLOrdHdrDept.TabIndex = 28
        Me.mltGLOrdHdrDept.USIAqua = True
        Me.mltGLOrdHdrDept.ValueToClear = Nothing
        '
        'grpTransaction
        '
        Me.grpTransaction.Controls.Add(Me.SelectEvent)
        Me.grpTransaction.Controls.Add(Me.SelectFunction)
        Me.grpTransaction.Controls.Add(Me.lblFunction)
        Me.grpTransaction.Controls.Add(Me.mltType)
        Me.grpTransaction.Controls.Add(Me.mltClass)
        Me.grpTransaction.Controls.Add(Me.mltCategory)
        Me.grpTransaction.Controls.Add(Me.cboStatusTo)
        Me.grpTransaction.Controls.Add(Me.cboStatusFrom)
        Me.grpTransaction.Controls.Add(Me.lblSepStatus)
        Me.grpTransaction.Controls.Add(Me.lblStatus)
        Me.grpTransaction.Controls.Add(Me.lblSepEndDate)
        Me.grpTransaction.Controls.Add(Me.objEndDateTo)
        Me.grpTransaction.Controls.Add(Me.objEndDateFrom)
        Me.grpTransaction.Controls.Add(Me.lblType)
        Me.grpTransaction.Controls.Add(Me.lblClass)
        Me.grpTransaction.Controls.Add(Me.lblCategory)
        Me.grpTransaction.Controls.Add(Me.lblEventDesc)
        Me.grpTransaction.Controls.Add(Me.nmkEvent)
        Me.grpTransaction.Controls.Add(Me.lblEvent)
        Me.grpTransaction.Controls.Add(Me.btnSelEvent)
        Me.grpTransaction.Controls.Add(Me.cboUseEvent)
        Me.grpTransaction.Controls.Add(Me.lblUseEvent)
        Me.grpTransaction.Controls.Add(Me.lblEndDate)
        Me.grpTransaction.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTransaction.Location = New System.Drawing.Point(0, 0)
        Me.grpTransaction.Name = "grpTransaction"
        Me.grpTransaction.Size = New System.Drawing.Size(1082, 87)
        Me.grpTransaction.TabIndex = 0
        Me.grpTransaction.TabStop = False
        Me.grpTransaction.Tag = ""
        '
        'SelectEvent
        '
        Me.SelectEvent.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.SelectEvent.ControlID = "XX6087"
        Me.SelectEvent.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.SelectEvent.DefaultEnteredUser = Nothing
        Me.SelectEvent.DefaultPrev = Nothing
        Me.SelectEvent.DefaultValue = "0"
        Me.SelectEvent.DoSearch = Nothing
        Me.SelectEvent.EventLabel = Nothing
        Me.SelectEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectEvent.IsEditorMode = False
        Me.SelectEvent.JobsAndEvents = False
        Me.SelectEvent.Location = New System.Drawing.Point(257, 16)
        Me.SelectEvent.Name = "SelectEvent"
        Me.SelectEvent.Required = False
        Me.SelectEvent.Size = New System.Drawing.Size(278, 21)
        Me.SelectEvent.TabIndex = 25
        '
        'SelectFunction
        '
        Me.SelectFunction.ControlID = "XX7442"
        Me.SelectFunction.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.SelectFunction.DefaultEnteredUser = Nothing
        Me.SelectFunction.DefaultPrev = Nothing
        Me.SelectFunction.DefaultValue = Nothing
        Me.SelectFunction.DoSearch = Nothing
        Me.SelectFunction.DropDownWidth = 30
        Me.SelectFunction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectFunction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectFunction.Location = New System.Drawing.Point(62, 63)
        Me.SelectFunction.Name = "SelectFunction"
        Me.SelectFunction.Size = New System.Drawing.Size(346, 21)
        Me.SelectFunction.TabIndex = 23
        Me.SelectFunction.Visible = False
        '
        'lblFunction
        '
        Me.lblFunction.ForeColor = System.Drawing.Color.Blue
        Me.lblFunction.Location = New System.Drawing.Point(8, 63)
        Me.lblFunction.Name = "lblFunction"
        Me.lblFunction.Size = New System.Drawing.Size(52, 21)
        Me.lblFunction.TabIndex = 22
        Me.lblFunction.Tag = "ST38"
        Me.lblFunction.Text = "Function:"
        Me.lblFunction.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFunction.Visible = False
        '
        'mltType
        '
        Me.mltType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltType.ControlID = Nothing
        Me.mltType.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltType.Location = New System.Drawing.Point(673, 40)
        Me.mltType.Name = "mltType"
        Me.mltType.Size = New System.Drawing.Size(130, 21)
        Me.mltType.TabIndex = 15
        Me.mltType.USIAqua = True
        Me.mltType.ValueToClear = Nothing
        '
        'mltClass
        '
        Me.mltClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltClass.ControlID = Nothing
        Me.mltClass.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltClass.Location = New System.Drawing.Point(257, 40)
        Me.mltClass.Name = "mltClass"
        Me.mltClass.Size = New System.Drawing.Size(130, 21)
        Me.mltClass.TabIndex = 13
        Me.mltClass.USIAqua = True
        Me.mltClass.ValueToClear = Nothing
        '
        'mltCategory
        '
        Me.mltCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltCategory.ControlID = Nothing
        Me.mltCategory.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltCategory.Location = New System.Drawing.Point(62, 40)
        Me.mltCategory.Name = "mltCategory"
        Me.mltCategory.Size = New System.Drawing.Size(130, 21)
        Me.mltCategory.TabIndex = 11
        Me.mltCategory.USIAqua = True
        Me.mltCategory.ValueToClear = Nothing
        '
        'cboStatusTo
        '
        Me.cboStatusTo.ControlID = "XX7447"
        Me.cboStatusTo.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboStatusTo.DefaultEnteredUser = Nothing
        Me.cboStatusTo.DefaultPrev = Nothing
        Me.cboStatusTo.DefaultValue = Nothing
        Me.cboStatusTo.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboStatusTo.DoSearch = Nothing
        Me.cboStatusTo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboStatusTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatusTo.ItemHeight = 16
        Me.cboStatusTo.Location = New System.Drawing.Point(976, 39)
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(88, 22)
        Me.cboStatusTo.TabIndex = 19
        '
        'cboStatusFrom
        '
        Me.cboStatusFrom.ControlID = "XX7447"
        Me.cboStatusFrom.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboStatusFrom.DefaultEnteredUser = Nothing
        Me.cboStatusFrom.DefaultPrev = Nothing
        Me.cboStatusFrom.DefaultValue = Nothing
        Me.cboStatusFrom.DescriptionColumn = "EV130_ABBR_STS_DESC"
        Me.cboStatusFrom.DoSearch = Nothing
        Me.cboStatusFrom.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboStatusFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatusFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatusFrom.ItemHeight = 16
        Me.cboStatusFrom.Location = New System.Drawing.Point(877, 39)
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(87, 22)
        Me.cboStatusFrom.TabIndex = 17
        '
        'lblSepStatus
        '
        Me.lblSepStatus.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.lblStatus.Location = New System.Drawing.Point(813, 38)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(64, 23)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Tag = "ST19"
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSepEndDate
        '
        Me.lblSepEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.objEndDateTo.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.objEndDateTo.DefaultEnteredUser = Nothing
        Me.objEndDateTo.DefaultPrev = Nothing
        Me.objEndDateTo.DefaultValue = Nothing
        Me.objEndDateTo.DoSearch = Nothing
        Me.objEndDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objEndDateTo.Location = New System.Drawing.Point(983, 15)
        Me.objEndDateTo.Name = "objEndDateTo"
        Me.objEndDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateTo.TabIndex = 9
        '
        'objEndDateFrom
        '
        Me.objEndDateFrom.ControlID = Nothing
        Me.objEndDateFrom.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.objEndDateFrom.DefaultEnteredUser = Nothing
        Me.objEndDateFrom.DefaultPrev = Nothing
        Me.objEndDateFrom.DefaultValue = Nothing
        Me.objEndDateFrom.DoSearch = Nothing
        Me.objEndDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objEndDateFrom.Location = New System.Drawing.Point(888, 15)
        Me.objEndDateFrom.Name = "objEndDateFrom"
        Me.objEndDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateFrom.TabIndex = 7
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(594, 38)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(79, 23)
        Me.lblType.TabIndex = 14
        Me.lblType.Tag = "ST17"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClass
        '
        Me.lblClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClass.ForeColor = System.Drawing.Color.Blue
        Me.lblClass.Location = New System.Drawing.Point(174, 39)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(81, 22)
        Me.lblClass.TabIndex = 12
        Me.lblClass.Tag = "ST16"
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblCategory.Location = New System.Drawing.Point(-5, 39)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(63, 22)
        Me.lblCategory.TabIndex = 10
        Me.lblCategory.Tag = "ST14"
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(626, 16)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(177, 22)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nmkEvent
        '
        Me.nmkEvent.DataColumn = Nothing
        Me.nmkEvent.DefaultEnteredUser = Nothing
        Me.nmkEvent.DefaultPrev = Nothing
        Me.nmkEvent.DefaultValue = Nothing
        Me.nmkEvent.DoSearch = Nothing
        Me.nmkEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkEvent.Location = New System.Drawing.Point(257, 16)
        Me.nmkEvent.Name = "nmkEvent"
        Me.nmkEvent.Negative.DisplayNegative = False
        Me.nmkEvent.Negative.NegativeColor = System.Drawing.Color.Black
        Me.nmkEvent.Negative.ShowColor = False
        Me.nmkEvent.Size = New System.Drawing.Size(79, 21)
        Me.nmkEvent.TabIndex = 3
        Me.nmkEvent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nmkEvent.Visible = False
        '
        'lblEvent
        '
        Me.lblEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblEvent.Location = New System.Drawing.Point(173, 16)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(80, 22)
        Me.lblEvent.TabIndex = 2
        Me.lblEvent.Tag = "ST15"
        Me.lblEvent.Text = "Event ID:"
        Me.lblEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelEvent
        '
        Me.btnSelEvent.Location = New System.Drawing.Point(550, 17)
        Me.btnSelEvent.Name = "btnSelEvent"
        Me.btnSelEvent.Size = New System.Drawing.Size(23, 19)
        Me.btnSelEvent.TabIndex = 4
        Me.btnSelEvent.TabStop = False
        Me.btnSelEvent.Text = "..."
        Me.btnSelEvent.Visible = False
        '
        'cboUseEvent
        '
        Me.cboUseEvent.ControlID = "XX7442"
        Me.cboUseEvent.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboUseEvent.DefaultEnteredUser = Nothing
        Me.cboUseEvent.DefaultPrev = Nothing
        Me.cboUseEvent.DefaultValue = Nothing
        Me.cboUseEvent.DoSearch = Nothing
        Me.cboUseEvent.DropDownWidth = 30
        Me.cboUseEvent.Location = New System.Drawing.Point(62, 17)
        Me.cboUseEvent.Name = "cboUseEvent"
        Me.cboUseEvent.Size = New System.Drawing.Size(MsgMnuPopUpShow, 21)
        Me.cboUseEvent.TabIndex = 1
        Me.cboUseEvent.USIAqua = False
        '
        'lblUseEvent
        '
        Me.lblUseEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUseEvent.ForeColor = System.Drawing.Color.Blue
        Me.lblUseEvent.Location = New System.Drawing.Point(12, 16)
        Me.lblUseEvent.Name = "lblUseEvent"
        Me.lblUseEvent.Size = New System.Drawing.Size(47, 22)
        Me.lblUseEvent.TabIndex = 0
        Me.lblUseEvent.Tag = "ST13"
        Me.lblUseEvent.Text = "Event:"
        Me.lblUseEvent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblEndDate.Location = New System.Drawing.Point(796, 14)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(93, 22)
        Me.lblEndDate.TabIndex = 6
        Me.lblEndDate.Tag = "ST37"
        Me.lblEndDate.Text = "Move Out Date:"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabGLAccounts
        '
        Me.tabGLAccounts.AutoScroll = True
        Me.tabGLAccounts.Controls.Add(Me.grpAccount)
        Me.tabGLAccounts.Location = New System.Drawing.Point(4, 22)
        Me.tabGLAccounts.Name = "tabGLAccounts"
        Me.tabGLAccounts.Size = New System.Drawing.Size(1082, 195)
        Me.tabGLAccounts.TabIndex = 0
        Me.tabGLAccounts.Tag = "ST22"
        Me.tabGLAccounts.Text = "GL Accounts"
        '
        'grpAccount
        '
        Me.grpAccount.Controls.Add(Me.lblBook)
        Me.grpAccount.Controls.Add(Me.mltMainAccount)
        Me.grpAccount.Controls.Add(Me.mltBook)
        Me.grpAccount.Controls.Add(Me.lblMainAccount)
        Me.grpAccount.Controls.Add(Me.mltRptCategory)
        Me.grpAccount.Controls.Add(Me.lblRptCategory)
        Me.grpAccount.Controls.Add(Me.mltRptGroup)
        Me.grpAccount.Controls.Add(Me.lblRptGroup)
        Me.grpAccount.Controls.Add(Me.mltAccountType)
        Me.grpAccount.Controls.Add(Me.lblAccountType)
        Me.grpAccount.Controls.Add(Me.chkSummary)
        Me.grpAccount.Controls.Add(Me.lblToAccount)
        Me.grpAccount.Controls.Add(Me.txtAccountFrom)
        Me.grpAccount.Controls.Add(Me.lblFromAccount)
        Me.grpAccount.Controls.Add(Me.btnSelGLAcct2)
        Me.grpAccount.Controls.Add(Me.btnSelSubAcct2)
        Me.grpAccount.Controls.Add(Me.txtAccountTo)
        Me.grpAccount.Controls.Add(Me.txtSubAccountFrom)
        Me.grpAccount.Controls.Add(Me.btnSelGlAcct1)
        Me.grpAccount.Controls.Add(Me.chkFromSub)
        Me.grpAccount.Controls.Add(Me.txtSubAccountTo)
        Me.grpAccount.Controls.Add(Me.lblToSubAccount)
        Me.grpAccount.Controls.Add(Me.btnSelSubAcct1)
        Me.grpAccount.Controls.Add(Me.lblToAccountVal)
        Me.grpAccount.Controls.Add(Me.lblFromAccountVal)
        Me.grpAccount.Controls.Add(Me.chkReverse)
        Me.grpAccount.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAccount.Location = New System.Drawing.Point(0, 0)
        Me.grpAccount.Name = "grpAccount"
        Me.grpAccount.Size = New System.Drawing.Size(1082, 158)
        Me.grpAccount.TabIndex = 0
        Me.grpAccount.TabStop = False
        Me.grpAccount.Tag = ""
        '
        'lblBook
        '
        Me.lblBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBook.ForeColor = System.Drawing.Color.Blue
        Me.lblBook.Location = New System.Drawing.Point(747, 84)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(90, 22)
        Me.lblBook.TabIndex = 24
        Me.lblBook.Tag = ""
        Me.lblBook.Text = "Book:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltMainAccount
        '
        Me.mltMainAccount.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltMainAccount.ControlID = Nothing
        Me.mltMainAccount.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltMainAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltMainAccount.Location = New System.Drawing.Point(92, 85)
        Me.mltMainAccount.Name = "mltMainAccount"
        Me.mltMainAccount.Size = New System.Drawing.Size(234, 21)
        Me.mltMainAccount.TabIndex = 21
        Me.mltMainAccount.USIAqua = True
        Me.mltMainAccount.ValueToClear = Nothing
        '
        'mltBook
        '
        Me.mltBook.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBook.ControlID = Nothing
        Me.mltBook.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltBook.Location = New System.Drawing.Point(840, 85)
        Me.mltBook.Name = "mltBook"
        Me.mltBook.Size = New System.Drawing.Size(234, 21)
        Me.mltBook.TabIndex = 25
        Me.mltBook.USIAqua = True
        Me.mltBook.ValueToClear = Nothing
        '
        'lblMainAccount
        '
        Me.lblMainAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMainAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblMainAccount.Location = New System.Drawing.Point(1, 83)
        Me.lblMainAccount.Name = "lblMainAccount"
        Me.lblMainAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblMainAccount.TabIndex = 20
        Me.lblMainAccount.Tag = ""
        Me.lblMainAccount.Text = "Main Account:"
        Me.lblMainAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRptCategory
        '
        Me.mltRptCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRptCategory.ControlID = Nothing
        Me.mltRptCategory.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltRptCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltRptCategory.Location = New System.Drawing.Point(432, 85)
        Me.mltRptCategory.Name = "mltRptCategory"
        Me.mltRptCategory.Size = New System.Drawing.Size(234, 21)
        Me.mltRptCategory.TabIndex = 23
        Me.mltRptCategory.USIAqua = True
        Me.mltRptCategory.ValueToClear = Nothing
        '
        'lblRptCategory
        '
        Me.lblRptCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRptCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblRptCategory.Location = New System.Drawing.Point(341, 83)
        Me.lblRptCategory.Name = "lblRptCategory"
        Me.lblRptCategory.Size = New System.Drawing.Size(90, 22)
        Me.lblRptCategory.TabIndex = 22
        Me.lblRptCategory.Tag = ""
        Me.lblRptCategory.Text = "Category:"
        Me.lblRptCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltRptGroup
        '
        Me.mltRptGroup.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltRptGroup.ControlID = Nothing
        Me.mltRptGroup.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltRptGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltRptGroup.Location = New System.Drawing.Point(432, 61)
        Me.mltRptGroup.Name = "mltRptGroup"
        Me.mltRptGroup.Size = New System.Drawing.Size(234, 21)
        Me.mltRptGroup.TabIndex = 19
        Me.mltRptGroup.USIAqua = True
        Me.mltRptGroup.ValueToClear = Nothing
        '
        'lblRptGroup
        '
        Me.lblRptGroup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRptGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblRptGroup.Location = New System.Drawing.Point(341, 59)
        Me.lblRptGroup.Name = "lblRptGroup"
        Me.lblRptGroup.Size = New System.Drawing.Size(90, 22)
        Me.lblRptGroup.TabIndex = 18
        Me.lblRptGroup.Tag = ""
        Me.lblRptGroup.Text = "Group:"
        Me.lblRptGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAccountType
        '
        Me.mltAccountType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAccountType.ControlID = Nothing
        Me.mltAccountType.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAccountType.Location = New System.Drawing.Point(92, 61)
        Me.mltAccountType.Name = "mltAccountType"
        Me.mltAccountType.Size = New System.Drawing.Size(234, 21)
        Me.mltAccountType.TabIndex = 17
        Me.mltAccountType.USIAqua = True
        Me.mltAccountType.ValueToClear = Nothing
        '
        'lblAccountType
        '
        Me.lblAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountType.ForeColor = System.Drawing.Color.Blue
        Me.lblAccountType.Location = New System.Drawing.Point(1, 59)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(90, 22)
        Me.lblAccountType.TabIndex = 16
        Me.lblAccountType.Tag = "ST44"
        Me.lblAccountType.Text = "Type:"
        Me.lblAccountType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSummary
        '
        Me.chkSummary.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSummary.ForeColor = System.Drawing.Color.Blue
        Me.chkSummary.Location = New System.Drawing.Point(760, 14)
        Me.chkSummary.Name = "chkSummary"
        Me.chkSummary.Size = New System.Drawing.Size(88, 22)
        Me.chkSummary.TabIndex = 4
        Me.chkSummary.Tag = "ST30"
        Me.chkSummary.Text = "Summary"
        '
        'lblToAccount
        '
        Me.lblToAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToAccount.Location = New System.Drawing.Point(1, 37)
        Me.lblToAccount.Name = "lblToAccount"
        Me.lblToAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblToAccount.TabIndex = 5
        Me.lblToAccount.Tag = "ST9"
        Me.lblToAccount.Text = "To Account:"
        Me.lblToAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountFrom.Location = New System.Drawing.Point(92, 15)
        Me.txtAccountFrom.MaxLength = 30
        Me.txtAccountFrom.Name = "txtAccountFrom"
        Me.txtAccountFrom.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountFrom.TabIndex = 1
        '
        'lblFromAccount
        '
        Me.lblFromAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblFromAccount.Location = New System.Drawing.Point(1, 16)
        Me.lblFromAccount.Name = "lblFromAccount"
        Me.lblFromAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblFromAccount.TabIndex = 0
        Me.lblFromAccount.Tag = "ST8"
        Me.lblFromAccount.Text = "From Account:"
        Me.lblFromAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelGLAcct2
        '
        Me.btnSelGLAcct2.Location = New System.Drawing.Point(300, 40)
        Me.btnSelGLAcct2.Name = "btnSelGLAcct2"
        Me.btnSelGLAcct2.Size = New System.Drawing.Size(23, 19)
        Me.btnSelGLAcct2.TabIndex = 7
        Me.btnSelGLAcct2.TabStop = False
        Me.btnSelGLAcct2.Text = "..."
        Me.btnSelGLAcct2.Visible = False
        '
        'btnSelSubAcct2
        '
        Me.btnSelSubAcct2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct2.Enabled = False
        Me.btnSelSubAcct2.Location = New System.Drawing.Point(1053, 40)
        Me.btnSelSubAcct2.Name = "btnSelSubAcct2"
        Me.btnSelSubAcct2.Size = New System.Drawing.Size(23, 19)
        Me.btnSelSubAcct2.TabIndex = 15
        Me.btnSelSubAcct2.Text = "..."
        Me.btnSelSubAcct2.Visible = False
        '
        'txtAccountTo
        '
        Me.txtAccountTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountTo.Location = New System.Drawing.Point(92, 38)
        Me.txtAccountTo.MaxLength = 30
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountTo.TabIndex = 6
        '
        'txtSubAccountFrom
        '
        Me.txtSubAccountFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountFrom.Enabled = False
        Me.txtSubAccountFrom.Location = New System.Drawing.Point(950, 15)
        Me.txtSubAccountFrom.MaxLength = 9
        Me.txtSubAccountFrom.Name = "txtSubAccountFrom"
        Me.txtSubAccountFrom.Size = New System.Drawing.Size(97, 21)
        Me.txtSubAccountFrom.TabIndex = 11
        '
        'btnSelGlAcct1
        '
        Me.btnSelGlAcct1.Location = New System.Drawing.Point(300, 17)
        Me.btnSelGlAcct1.Name = "btnSelGlAcct1"
        Me.btnSelGlAcct1.Size = New System.Drawing.Size(23, 19)
        Me.btnSelGlAcct1.TabIndex = 2
        Me.btnSelGlAcct1.TabStop = False
        Me.btnSelGlAcct1.Text = "..."
        Me.btnSelGlAcct1.Visible = False
        '
        'chkFromSub
        '
        Me.chkFromSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFromSub.ForeColor = System.Drawing.Color.Blue
        Me.chkFromSub.Location = New System.Drawing.Point(863, 14)
        Me.chkFromSub.Name = "chkFromSub"
        Me.chkFromSub.Size = New System.Drawing.Size(88, 22)
        Me.chkFromSub.TabIndex = 10
        Me.chkFromSub.Tag = "ST10"
        Me.chkFromSub.Text = "From Sub:"
        Me.chkFromSub.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubAccountTo
        '
        Me.txtSubAccountTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountTo.Enabled = False
        Me.txtSubAccountTo.Location = New System.Drawing.Point(950, 38)
        Me.txtSubAccountTo.MaxLength = 9
        Me.txtSubAccountTo.Name = "txtSubAccountTo"
        Me.txtSubAccountTo.Size = New System.Drawing.Size(97, 21)
        Me.txtSubAccountTo.TabIndex = 14
        '
        'lblToSubAccount
        '
        Me.lblToSubAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToSubAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToSubAccount.Location = New System.Drawing.Point(867, 38)
        Me.lblToSubAccount.Name = "lblToSubAccount"
        Me.lblToSubAccount.Size = New System.Drawing.Size(81, 21)
        Me.lblToSubAccount.TabIndex = 13
        Me.lblToSubAccount.Tag = "ST11"
        Me.lblToSubAccount.Text = "To Sub:"
        Me.lblToSubAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelSubAcct1
        '
        Me.btnSelSubAcct1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct1.Enabled = False
        Me.btnSelSubAcct1.Location = New System.Drawing.Point(1053, 17)
        Me.btnSelSubAcct1.Name = "btnSelSubAcct1"
        Me.btnSelSubAcct1.Size = New System.Drawing.Size(23, 19)
        Me.btnSelSubAcct1.TabIndex = 12
        Me.btnSelSubAcct1.Text = "..."
        Me.btnSelSubAcct1.Visible = False
        '
        'lblToAccountVal
        '
        Me.lblToAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToAccountVal.Location = New System.Drawing.Point(329, 37)
        Me.lblToAccountVal.Name = "lblToAccountVal"
        Me.lblToAccountVal.Size = New System.Drawing.Size(420, 22)
        Me.lblToAccountVal.TabIndex = 8
        Me.lblToAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFromAccountVal
        '
        Me.lblFromAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFromAccountVal.Location = New System.Drawing.Point(329, 14)
        Me.lblFromAccountVal.Name = "lblFromAccountVal"
        Me.lblFromAccountVal.Size = New System.Drawing.Size(420, 22)
        Me.lblFromAccountVal.TabIndex = 3
        Me.lblFromAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkReverse
        '
        Me.chkReverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkReverse.ForeColor = System.Drawing.Color.Blue
        Me.chkReverse.Location = New System.Drawing.Point(760, 37)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(90, 22)
        Me.chkReverse.TabIndex = 9
        Me.chkReverse.Tag = "ST24"
        Me.chkReverse.Text = "Reverse"
        '
        'tabAnalysis
        '
        Me.tabAnalysis.AutoScroll = True
        Me.tabAnalysis.Controls.Add(Me.grpTransAnalysis)
        Me.tabAnalysis.Controls.Add(Me.grpAnalysis)
        Me.tabAnalysis.Controls.Add(Me.Panel1)
        Me.tabAnalysis.Location = New System.Drawing.Point(4, 22)
        Me.tabAnalysis.Name = "tabAnalysis"
        Me.tabAnalysis.Size = New System.Drawing.Size(1082, 195)
        Me.tabAnalysis.TabIndex = 1
        Me.tabAnalysis.Tag = "ST20"
        Me.tabAnalysis.Text = ConAnalysis
        '
        'grpTransAnalysis
        '
        Me.grpTransAnalysis.Controls.Add(Me.lblTA6)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA5)
        Me.grpTransAnalysis.Controls.Add(Me.lblTA5)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA4)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA6)
        Me.grpTransAnalysis.Controls.Add(Me.lblTA4)
        Me.grpTransAnalysis.Controls.Add(Me.lblTA3)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA2)
        Me.grpTransAnalysis.Controls.Add(Me.lblTA2)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA1)
        Me.grpTransAnalysis.Controls.Add(Me.mltTA3)
        Me.grpTransAnalysis.Controls.Add(Me.lblTA1)
        Me.grpTransAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTransAnalysis.Location = New System.Drawing.Point(0, 120)
        Me.grpTransAnalysis.Name = "grpTransAnalysis"
        Me.grpTransAnalysis.Size = New System.Drawing.Size(1082, 73)
        Me.grpTransAnalysis.TabIndex = 6
        Me.grpTransAnalysis.TabStop = False
        Me.grpTransAnalysis.Tag = "ST36"
        Me.grpTransAnalysis.Text = "Transaction"
        '
        'lblTA6
        '
        Me.lblTA6.ForeColor = System.Drawing.Color.Blue
        Me.lblTA6.Location = New System.Drawing.Point(619, 41)
        Me.lblTA6.Name = "lblTA6"
        Me.lblTA6.Size = New System.Drawing.Size(101, 22)
        Me.lblTA6.TabIndex = 30
        Me.lblTA6.Tag = ""
        Me.lblTA6.Text = "Trans Code 6:"
        Me.lblTA6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA5
        '
        Me.mltTA5.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA5.ControlID = Nothing
        Me.mltTA5.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA5.Location = New System.Drawing.Point(411, 41)
        Me.mltTA5.Name = "mltTA5"
        Me.mltTA5.Size = New System.Drawing.Size(186, 21)
        Me.mltTA5.TabIndex = 29
        Me.mltTA5.USIAqua = True
        Me.mltTA5.ValueToClear = Nothing
        '
        'lblTA5
        '
        Me.lblTA5.ForeColor = System.Drawing.Color.Blue
        Me.lblTA5.Location = New System.Drawing.Point(306, 41)
        Me.lblTA5.Name = "lblTA5"
        Me.lblTA5.Size = New System.Drawing.Size(101, 21)
        Me.lblTA5.TabIndex = 28
        Me.lblTA5.Tag = ""
        Me.lblTA5.Text = "Trans Code 5:"
        Me.lblTA5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA4
        '
        Me.mltTA4.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA4.ControlID = Nothing
        Me.mltTA4.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA4.Location = New System.Drawing.Point(93, 41)
        Me.mltTA4.Name = "mltTA4"
        Me.mltTA4.Size = New System.Drawing.Size(186, 21)
        Me.mltTA4.TabIndex = 27
        Me.mltTA4.USIAqua = True
        Me.mltTA4.ValueToClear = Nothing
        '
        'mltTA6
        '
        Me.mltTA6.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA6.ControlID = Nothing
        Me.mltTA6.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA6.Location = New System.Drawing.Point(723, 41)
        Me.mltTA6.Name = "mltTA6"
        Me.mltTA6.Size = New System.Drawing.Size(186, 21)
        Me.mltTA6.TabIndex = 31
        Me.mltTA6.USIAqua = True
        Me.mltTA6.ValueToClear = Nothing
        '
        'lblTA4
        '
        Me.lblTA4.ForeColor = System.Drawing.Color.Blue
        Me.lblTA4.Location = New System.Drawing.Point(6, 41)
        Me.lblTA4.Name = "lblTA4"
        Me.lblTA4.Size = New System.Drawing.Size(85, 21)
        Me.lblTA4.TabIndex = 26
        Me.lblTA4.Tag = ""
        Me.lblTA4.Text = "Trans Code 4:"
        Me.lblTA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTA3
        '
        Me.lblTA3.ForeColor = System.Drawing.Color.Blue
        Me.lblTA3.Location = New System.Drawing.Point(619, 18)
        Me.lblTA3.Name = "lblTA3"
        Me.lblTA3.Size = New System.Drawing.Size(101, 22)
        Me.lblTA3.TabIndex = 24
        Me.lblTA3.Tag = ""
        Me.lblTA3.Text = "Trans Code 3:"
        Me.lblTA3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA2
        '
        Me.mltTA2.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA2.ControlID = Nothing
        Me.mltTA2.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA2.Location = New System.Drawing.Point(411, 18)
        Me.mltTA2.Name = "mltTA2"
        Me.mltTA2.Size = New System.Drawing.Size(186, 21)
        Me.mltTA2.TabIndex = 23
        Me.mltTA2.USIAqua = True
        Me.mltTA2.ValueToClear = Nothing
        '
        'lblTA2
        '
        Me.lblTA2.ForeColor = System.Drawing.Color.Blue
        Me.lblTA2.Location = New System.Drawing.Point(306, 18)
        Me.lblTA2.Name = "lblTA2"
        Me.lblTA2.Size = New System.Drawing.Size(101, 21)
        Me.lblTA2.TabIndex = 22
        Me.lblTA2.Tag = ""
        Me.lblTA2.Text = "Trans Code 2:"
        Me.lblTA2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltTA1
        '
        Me.mltTA1.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA1.ControlID = Nothing
        Me.mltTA1.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA1.Location = New System.Drawing.Point(93, 18)
        Me.mltTA1.Name = "mltTA1"
        Me.mltTA1.Size = New System.Drawing.Size(186, 21)
        Me.mltTA1.TabIndex = 21
        Me.mltTA1.USIAqua = True
        Me.mltTA1.ValueToClear = Nothing
        '
        'mltTA3
        '
        Me.mltTA3.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA3.ControlID = Nothing
        Me.mltTA3.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltTA3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA3.Location = New System.Drawing.Point(723, 18)
        Me.mltTA3.Name = "mltTA3"
        Me.mltTA3.Size = New System.Drawing.Size(186, 21)
        Me.mltTA3.TabIndex = 25
        Me.mltTA3.USIAqua = True
        Me.mltTA3.ValueToClear = Nothing
        '
        'lblTA1
        '
        Me.lblTA1.ForeColor = System.Drawing.Color.Blue
        Me.lblTA1.Location = New System.Drawing.Point(6, 18)
        Me.lblTA1.Name = "lblTA1"
        Me.lblTA1.Size = New System.Drawing.Size(85, 21)
        Me.lblTA1.TabIndex = 20
        Me.lblTA1.Tag = ""
        Me.lblTA1.Text = "Trans Code 1:"
        Me.lblTA1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpAnalysis
        '
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis10)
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
        Me.grpAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAnalysis.Location = New System.Drawing.Point(0, 8)
        Me.grpAnalysis.Name = "grpAnalysis"
        Me.grpAnalysis.Size = New System.Drawing.Size(1082, MsgMnuPopUpExpand)
        Me.grpAnalysis.TabIndex = 4
        Me.grpAnalysis.TabStop = False
        Me.grpAnalysis.Tag = "ST23"
        Me.grpAnalysis.Text = "Account"
        '
        'mltAnalysis12
        '
        Me.mltAnalysis12.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis12.ControlID = Nothing
        Me.mltAnalysis12.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis12.Location = New System.Drawing.Point(730, 86)
        Me.mltAnalysis12.Name = "mltAnalysis12"
        Me.mltAnalysis12.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis12.TabIndex = 23
        Me.mltAnalysis12.USIAqua = True
        Me.mltAnalysis12.ValueToClear = Nothing
        '
        'lblAnalysis12
        '
        Me.lblAnalysis12.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis12.Location = New System.Drawing.Point(613, 86)
        Me.lblAnalysis12.Name = "lblAnalysis12"
        Me.lblAnalysis12.Size = New System.Drawing.Size(115, 21)
        Me.lblAnalysis12.TabIndex = 22
        Me.lblAnalysis12.Tag = ""
        Me.lblAnalysis12.Text = "Analysis Code 12:"
        Me.lblAnalysis12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis11
        '
        Me.mltAnalysis11.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis11.ControlID = Nothing
        Me.mltAnalysis11.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis11.Location = New System.Drawing.Point(413, 86)
        Me.mltAnalysis11.Name = "mltAnalysis11"
        Me.mltAnalysis11.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis11.TabIndex = 21
        Me.mltAnalysis11.USIAqua = True
        Me.mltAnalysis11.ValueToClear = Nothing
        '
        'lblAnalysis11
        '
        Me.lblAnalysis11.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis11.Location = New System.Drawing.Point(299, 86)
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
        Me.mltAnalysis10.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis10.Location = New System.Drawing.Point(93, 86)
        Me.mltAnalysis10.Name = "mltAnalysis10"
        Me.mltAnalysis10.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis10.TabIndex = 19
        Me.mltAnalysis10.USIAqua = True
        Me.mltAnalysis10.ValueToClear = Nothing
        '
        'lblAnalysis10
        '
        Me.lblAnalysis10.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis10.Location = New System.Drawing.Point(4, 85)
        Me.lblAnalysis10.Name = "lblAnalysis10"
        Me.lblAnalysis10.Size = New System.Drawing.Size(88, 21)
        Me.lblAnalysis10.TabIndex = 18
        Me.lblAnalysis10.Tag = ""
        Me.lblAnalysis10.Text = "Analysis Code 10:"
        Me.lblAnalysis10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis9
        '
        Me.mltAnalysis9.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis9.ControlID = Nothing
        Me.mltAnalysis9.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis9.Location = New System.Drawing.Point(730, 63)
        Me.mltAnalysis9.Name = "mltAnalysis9"
        Me.mltAnalysis9.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis9.TabIndex = 17
        Me.mltAnalysis9.USIAqua = True
        Me.mltAnalysis9.ValueToClear = Nothing
        '
        'lblAnalysis9
        '
        Me.lblAnalysis9.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis9.Location = New System.Drawing.Point(613, 63)
        Me.lblAnalysis9.Name = "lblAnalysis9"
        Me.lblAnalysis9.Size = New System.Drawing.Size(115, 21)
        Me.lblAnalysis9.TabIndex = 16
        Me.lblAnalysis9.Tag = ""
        Me.lblAnalysis9.Text = "Analysis Code 9:"
        Me.lblAnalysis9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis8
        '
        Me.mltAnalysis8.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis8.ControlID = Nothing
        Me.mltAnalysis8.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis8.Location = New System.Drawing.Point(413, 63)
        Me.mltAnalysis8.Name = "mltAnalysis8"
        Me.mltAnalysis8.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis8.TabIndex = 15
        Me.mltAnalysis8.USIAqua = True
        Me.mltAnalysis8.ValueToClear = Nothing
        '
        'lblAnalysis8
        '
        Me.lblAnalysis8.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis8.Location = New System.Drawing.Point(299, 63)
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
        Me.mltAnalysis7.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis7.Location = New System.Drawing.Point(93, 63)
        Me.mltAnalysis7.Name = "mltAnalysis7"
        Me.mltAnalysis7.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis7.TabIndex = 13
        Me.mltAnalysis7.USIAqua = True
        Me.mltAnalysis7.ValueToClear = Nothing
        '
        'lblAnalysis7
        '
        Me.lblAnalysis7.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis7.Location = New System.Drawing.Point(4, 62)
        Me.lblAnalysis7.Name = "lblAnalysis7"
        Me.lblAnalysis7.Size = New System.Drawing.Size(88, 21)
        Me.lblAnalysis7.TabIndex = 12
        Me.lblAnalysis7.Tag = ""
        Me.lblAnalysis7.Text = "Analysis Code 7:"
        Me.lblAnalysis7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis6
        '
        Me.mltAnalysis6.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis6.ControlID = Nothing
        Me.mltAnalysis6.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis6.Location = New System.Drawing.Point(730, 40)
        Me.mltAnalysis6.Name = "mltAnalysis6"
        Me.mltAnalysis6.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis6.TabIndex = 11
        Me.mltAnalysis6.USIAqua = True
        Me.mltAnalysis6.ValueToClear = Nothing
        '
        'lblAnalysis6
        '
        Me.lblAnalysis6.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis6.Location = New System.Drawing.Point(613, 40)
        Me.lblAnalysis6.Name = "lblAnalysis6"
        Me.lblAnalysis6.Size = New System.Drawing.Size(115, 21)
        Me.lblAnalysis6.TabIndex = 10
        Me.lblAnalysis6.Tag = ""
        Me.lblAnalysis6.Text = "Analysis Code 6:"
        Me.lblAnalysis6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis5
        '
        Me.mltAnalysis5.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis5.ControlID = Nothing
        Me.mltAnalysis5.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis5.Location = New System.Drawing.Point(413, 40)
        Me.mltAnalysis5.Name = "mltAnalysis5"
        Me.mltAnalysis5.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis5.TabIndex = 9
        Me.mltAnalysis5.USIAqua = True
        Me.mltAnalysis5.ValueToClear = Nothing
        '
        'lblAnalysis5
        '
        Me.lblAnalysis5.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis5.Location = New System.Drawing.Point(299, 40)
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
        Me.mltAnalysis4.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis4.Location = New System.Drawing.Point(93, 40)
        Me.mltAnalysis4.Name = "mltAnalysis4"
        Me.mltAnalysis4.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis4.TabIndex = 7
        Me.mltAnalysis4.USIAqua = True
        Me.mltAnalysis4.ValueToClear = Nothing
        '
        'lblAnalysis4
        '
        Me.lblAnalysis4.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis4.Location = New System.Drawing.Point(4, 39)
        Me.lblAnalysis4.Name = "lblAnalysis4"
        Me.lblAnalysis4.Size = New System.Drawing.Size(88, 21)
        Me.lblAnalysis4.TabIndex = 6
        Me.lblAnalysis4.Tag = ""
        Me.lblAnalysis4.Text = "Analysis Code 4:"
        Me.lblAnalysis4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis3
        '
        Me.mltAnalysis3.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis3.ControlID = Nothing
        Me.mltAnalysis3.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis3.Location = New System.Drawing.Point(730, 17)
        Me.mltAnalysis3.Name = "mltAnalysis3"
        Me.mltAnalysis3.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis3.TabIndex = 5
        Me.mltAnalysis3.USIAqua = True
        Me.mltAnalysis3.ValueToClear = Nothing
        '
        'lblAnalysis3
        '
        Me.lblAnalysis3.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis3.Location = New System.Drawing.Point(613, 17)
        Me.lblAnalysis3.Name = "lblAnalysis3"
        Me.lblAnalysis3.Size = New System.Drawing.Size(115, 21)
        Me.lblAnalysis3.TabIndex = 4
        Me.lblAnalysis3.Tag = ""
        Me.lblAnalysis3.Text = "Analysis Code 3:"
        Me.lblAnalysis3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltAnalysis2
        '
        Me.mltAnalysis2.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis2.ControlID = Nothing
        Me.mltAnalysis2.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis2.Location = New System.Drawing.Point(413, 17)
        Me.mltAnalysis2.Name = "mltAnalysis2"
        Me.mltAnalysis2.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis2.TabIndex = 3
        Me.mltAnalysis2.USIAqua = True
        Me.mltAnalysis2.ValueToClear = Nothing
        '
        'lblAnalysis2
        '
        Me.lblAnalysis2.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis2.Location = New System.Drawing.Point(299, 17)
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
        Me.mltAnalysis1.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis1.Location = New System.Drawing.Point(93, 17)
        Me.mltAnalysis1.Name = "mltAnalysis1"
        Me.mltAnalysis1.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis1.TabIndex = 1
        Me.mltAnalysis1.USIAqua = True
        Me.mltAnalysis1.ValueToClear = Nothing
        '
        'lblAnalysis1
        '
        Me.lblAnalysis1.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis1.Location = New System.Drawing.Point(4, 17)
        Me.lblAnalysis1.Name = "lblAnalysis1"
        Me.lblAnalysis1.Size = New System.Drawing.Size(88, 21)
        Me.lblAnalysis1.TabIndex = 0
        Me.lblAnalysis1.Tag = ""
        Me.lblAnalysis1.Text = "Analysis Code 1:"
        Me.lblAnalysis1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1082, 8)
        Me.Panel1.TabIndex = 5
        '
        'panOther
        '
        Me.panOther.Controls.Add(Me.grpSource)
        Me.panOther.Controls.Add(Me.lblRowDesc)
        Me.panOther.Dock = System.Windows.Forms.DockStyle.Top
        Me.panOther.Location = New System.Drawing.Point(0, 0)
        Me.panOther.Name = "panOther"
        Me.panOther.Size = New System.Drawing.Size(1090, 58)
        Me.panOther.TabIndex = 10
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
        Me.grpSource.Location = New System.Drawing.Point(0, 15)
        Me.grpSource.Name = "grpSource"
        Me.grpSource.Size = New System.Drawing.Size(1090, 40)
        Me.grpSource.TabIndex = 1
        Me.grpSource.TabStop = False
        Me.grpSource.Tag = "ST2"
        Me.grpSource.Text = "Source"
        '
        'lblUseSource
        '
        Me.lblUseSource.ForeColor = System.Drawing.Color.Blue
        Me.lblUseSource.Location = New System.Drawing.Point(27, 13)
        Me.lblUseSource.Name = "lblUseSource"
        Me.lblUseSource.Size = New System.Drawing.Size(64, 21)
        Me.lblUseSource.TabIndex = 0
        Me.lblUseSource.Tag = "ST33"
        Me.lblUseSource.Text = "Source:"
        Me.lblUseSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSource
        '
        Me.lblSource.ForeColor = System.Drawing.Color.Blue
        Me.lblSource.Location = New System.Drawing.Point(472, 13)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(57, 21)
        Me.lblSource.TabIndex = 4
        Me.lblSource.Tag = "ST32"
        Me.lblSource.Text = "Field:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSource
        '
        Me.cboSource.ControlID = "XX7442"
        Me.cboSource.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboSource.DefaultEnteredUser = Nothing
        Me.cboSource.DefaultPrev = Nothing
        Me.cboSource.DefaultValue = Nothing
        Me.cboSource.DoSearch = Nothing
        Me.cboSource.DropDownWidth = 30
        Me.cboSource.Location = New System.Drawing.Point(529, 13)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(138, 21)
        Me.cboSource.TabIndex = 5
        Me.cboSource.USIAqua = False
        '
        'cboGroup
        '
        Me.cboGroup.ControlID = "XX7442"
        Me.cboGroup.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboGroup.DefaultEnteredUser = Nothing
        Me.cboGroup.DefaultPrev = Nothing
        Me.cboGroup.DefaultValue = Nothing
        Me.cboGroup.DoSearch = Nothing
        Me.cboGroup.DropDownWidth = 30
        Me.cboGroup.Location = New System.Drawing.Point(267, 13)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(138, 21)
        Me.cboGroup.TabIndex = 3
        Me.cboGroup.USIAqua = False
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
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(1009, 13)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 21)
        Me.btnClear.TabIndex = 6
        Me.btnClear.Tag = "ST6"
        Me.btnClear.Text = "Clear"
        '
        'cboUseSource
        '
        Me.cboUseSource.ControlID = "XX7442"
        Me.cboUseSource.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboUseSource.DefaultEnteredUser = Nothing
        Me.cboUseSource.DefaultPrev = Nothing
        Me.cboUseSource.DefaultValue = Nothing
        Me.cboUseSource.DoSearch = Nothing
        Me.cboUseSource.DropDownWidth = 30
        Me.cboUseSource.Location = New System.Drawing.Point(92, 13)
        Me.cboUseSource.Name = "cboUseSource"
        Me.cboUseSource.Size = New System.Drawing.Size(166, 21)
        Me.cboUseSource.TabIndex = 1
        Me.cboUseSource.USIAqua = False
        '
        'lblRowDesc
        '
        Me.lblRowDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRowDesc.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRowDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblRowDesc.Location = New System.Drawing.Point(0, 0)
        Me.lblRowDesc.Name = "lblRowDesc"
        Me.lblRowDesc.Size = New System.Drawing.Size(1090, 15)
        Me.lblRowDesc.TabIndex = 0
        Me.lblRowDesc.Text = "Row"
        Me.lblRowDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdRetrievals
        '
        Me.grdRetrievals.ContextMenu = Me.UsiPopup1
        Me.grdRetrievals.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdRetrievals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRetrievals.Location = New System.Drawing.Point(0, 279)
        Me.grdRetrievals.Name = "grdRetrievals"
        Me.grdRetrievals.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRetrievals.Size = New System.Drawing.Size(1090, 147)
        Me.grdRetrievals.TabIndex = 1
        Me.grdRetrievals.Tag = "UG25"
        '
        'objDefaultsSplit
        '
        Me.objDefaultsSplit.Dock = System.Windows.Forms.DockStyle.Top
        Me.objDefaultsSplit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objDefaultsSplit.Location = New System.Drawing.Point(0, 136)
        Me.objDefaultsSplit.Name = "objDefaultsSplit"
        Me.objDefaultsSplit.Size = New System.Drawing.Size(1090, 3)
        Me.objDefaultsSplit.TabIndex = 0
        Me.objDefaultsSplit.TabStop = False
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.grdDefaults)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(1090, 136)
        Me.panTop.TabIndex = 2
        '
        'grdDefaults
        '
        Me.grdDefaults.AllowUserToAddRows = False
        Me.grdDefaults.AllowUserToDeleteRows = False
        Me.grdDefaults.AllowUserToResizeRows = False
        Me.grdDefaults.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdDefaults.ContextMenu = Me.UsiPopup1
        Me.grdDefaults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDefaults.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdDefaults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdDefaults.Location = New System.Drawing.Point(0, 0)
        Me.grdDefaults.Name = "grdDefaults"
        Me.grdDefaults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdDefaults.Size = New System.Drawing.Size(1090, 136)
        Me.grdDefaults.TabIndex = 0
        Me.grdDefaults.Tag = "UG1"
        '
        'wdGLRetrievals
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(1090, 648)
        Me.Controls.Add(Me.panContainer)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(950, 500)
        Me.Name = "wdGLRetrievals"
        Me.Tag = "ST29"
        Me.Text = "wdEventRetrievals"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContainer, 0)
        Me.panButtons.ResumeLayout(False)
        Me.panContainer.ResumeLayout(False)
        Me.panBottom.ResumeLayout(False)
        Me.panAddEdit.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.grpGeneral.ResumeLayout(False)
        Me.grpGeneral.PerformLayout()
        Me.tabEvent.ResumeLayout(False)
        Me.grpOther.ResumeLayout(False)
        Me.grpTransaction.ResumeLayout(False)
        Me.grpTransaction.PerformLayout()
        Me.tabGLAccounts.ResumeLayout(False)
        Me.grpAccount.ResumeLayout(False)
        Me.grpAccount.PerformLayout()
        Me.tabAnalysis.ResumeLayout(False)
        Me.grpTransAnalysis.ResumeLayout(False)
        Me.grpAnalysis.ResumeLayout(False)
        Me.panOther.ResumeLayout(False)
        Me.grpSource.ResumeLayout(False)
        CType(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTop.ResumeLayout(False)
        CType(Me.grdDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
