Partial Class wdTaxRetrievals
    Inherits GARSAZAExcelBaseForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdTaxRetrievals))
        Me.GarsazaPopup1 = New ExcelReportingPopup()
        Me.mnuPopupDelete = New System.Windows.Forms.MenuItem()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.imgCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.panContainer = New System.Windows.Forms.Panel()
        Me.grdRetrievals = New System.Windows.Forms.DataGridView()
        Me.objSplitter = New System.Windows.Forms.Splitter()
        Me.panTop = New System.Windows.Forms.Panel()
        Me.grpSource = New System.Windows.Forms.GroupBox()
        Me.grpTaxCodes = New System.Windows.Forms.GroupBox()
        Me.chkIncludeNoTax = New System.Windows.Forms.CheckBox()
        Me.cboTaxCodes = New GARSAZAComboBox()
        Me.lblResource = New System.Windows.Forms.Label()
        Me.grpAnalysis = New System.Windows.Forms.GroupBox()
        Me.mltTA4 = New GARSAZAMultiBox()
        Me.lblTA5 = New System.Windows.Forms.Label()
        Me.lblTA6 = New System.Windows.Forms.Label()
        Me.mltTA5 = New GARSAZAMultiBox()
        Me.lblTA4 = New System.Windows.Forms.Label()
        Me.mltTA6 = New GARSAZAMultiBox()
        Me.mltAnalysis12 = New GARSAZAMultiBox()
        Me.lblAnalysis12 = New System.Windows.Forms.Label()
        Me.mltAnalysis11 = New GARSAZAMultiBox()
        Me.lblAnalysis11 = New System.Windows.Forms.Label()
        Me.mltAnalysis10 = New GARSAZAMultiBox()
        Me.lblAnalysis10 = New System.Windows.Forms.Label()
        Me.mltAnalysis9 = New GARSAZAMultiBox()
        Me.lblAnalysis9 = New System.Windows.Forms.Label()
        Me.mltAnalysis8 = New GARSAZAMultiBox()
        Me.lblAnalysis8 = New System.Windows.Forms.Label()
        Me.mltAnalysis7 = New GARSAZAMultiBox()
        Me.lblAnalysis7 = New System.Windows.Forms.Label()
        Me.mltAnalysis6 = New GARSAZAMultiBox()
        Me.lblAnalysis6 = New System.Windows.Forms.Label()
        Me.mltAnalysis5 = New GARSAZAMultiBox()
        Me.lblAnalysis5 = New System.Windows.Forms.Label()
        Me.mltAnalysis4 = New GARSAZAMultiBox()
        Me.lblAnalysis4 = New System.Windows.Forms.Label()
        Me.mltAnalysis3 = New GARSAZAMultiBox()
        Me.lblAnalysis3 = New System.Windows.Forms.Label()
        Me.mltAnalysis2 = New GARSAZAMultiBox()
        Me.lblAnalysis2 = New System.Windows.Forms.Label()
        Me.mltAnalysis1 = New GARSAZAMultiBox()
        Me.lblAnalysis1 = New System.Windows.Forms.Label()
        Me.mltTA1 = New GARSAZAMultiBox()
        Me.lblTA2 = New System.Windows.Forms.Label()
        Me.lblTA3 = New System.Windows.Forms.Label()
        Me.mltTA2 = New GARSAZAMultiBox()
        Me.lblTA1 = New System.Windows.Forms.Label()
        Me.mltTA3 = New GARSAZAMultiBox()
        Me.grpGLAccounts = New System.Windows.Forms.GroupBox()
        Me.mltAccountType = New GARSAZAMultiBox()
        Me.lblAccountType = New System.Windows.Forms.Label()
        Me.btnSelSubAcct1 = New System.Windows.Forms.Button()
        Me.lblFromAccountVal = New System.Windows.Forms.Label()
        Me.chkSummary = New System.Windows.Forms.CheckBox()
        Me.txtAccountFrom = New System.Windows.Forms.TextBox()
        Me.lblFromAccount = New System.Windows.Forms.Label()
        Me.txtSubAccountFrom = New System.Windows.Forms.TextBox()
        Me.btnSelGlAcct1 = New System.Windows.Forms.Button()
        Me.lblToAccountVal = New System.Windows.Forms.Label()
        Me.lblToAccount = New System.Windows.Forms.Label()
        Me.btnSelGLAcct2 = New System.Windows.Forms.Button()
        Me.btnSelSubAcct2 = New System.Windows.Forms.Button()
        Me.txtAccountTo = New System.Windows.Forms.TextBox()
        Me.txtSubAccountTo = New System.Windows.Forms.TextBox()
        Me.chkFromSub = New System.Windows.Forms.CheckBox()
        Me.lblToSubAccount = New System.Windows.Forms.Label()
        Me.panDataSource = New System.Windows.Forms.Panel()
        Me.lblRetrieval = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.cboSource = New GARSAZAComboBox()
        Me.cboGroup = New GARSAZAComboBox()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.chkReverse = New System.Windows.Forms.CheckBox()
        Me.panDate = New System.Windows.Forms.Panel()
        Me.lblSep2 = New System.Windows.Forms.Label()
        Me.objDateTo = New GARSAZAPopupCalendar()
        Me.objDateFrom = New GARSAZAPopupCalendar()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.panHeader = New System.Windows.Forms.Panel()
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cboUserCode = New GARSAZAComboBox()
        Me.panButtons.SuspendLayout()
        Me.panContainer.SuspendLayout()
        DirectCast(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTop.SuspendLayout()
        Me.grpSource.SuspendLayout()
        Me.grpTaxCodes.SuspendLayout()
        Me.grpAnalysis.SuspendLayout()
        Me.grpGLAccounts.SuspendLayout()
        Me.panDataSource.SuspendLayout()
        Me.panDate.SuspendLayout()
        Me.panHeader.SuspendLayout()
        Me.grpHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'GarsazaPopup1
        '
        Me.GarsazaPopup1.MenuItems.AddRange(
                    New System.Windows.Forms.MenuItem() _
                    {
                     Me.mnuPopupDelete
                    }
                                        )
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
        Me.panButtons.Location = New System.Drawing.Point(0, 504)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(950, 33)
        Me.panButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(790, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST18"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(710, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST17"
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(870, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 21)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Tag = "ST19"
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
        Me.panContainer.Controls.Add(Me.grdRetrievals)
        Me.panContainer.Controls.Add(Me.objSplitter)
        Me.panContainer.Controls.Add(Me.panTop)
        Me.panContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panContainer.Location = New System.Drawing.Point(0, 50)
        Me.panContainer.Name = "panContainer"
        Me.panContainer.Size = New System.Drawing.Size(950, 454)
        Me.panContainer.TabIndex = 0
        '
        'grdRetrievals
        '
        Me.grdRetrievals.ContextMenu = Me.GarsazaPopup1
        Me.grdRetrievals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRetrievals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRetrievals.Location = New System.Drawing.Point(0, 382)
        Me.grdRetrievals.Name = "grdRetrievals"
        Me.grdRetrievals.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRetrievals.Size = New System.Drawing.Size(950, 72)
        Me.grdRetrievals.TabIndex = 0
        Me.grdRetrievals.Tag = "UG16"
        '
        'objSplitter
        '
        Me.objSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.objSplitter.Location = New System.Drawing.Point(0, 379)
        Me.objSplitter.Name = "objSplitter"
        Me.objSplitter.Size = New System.Drawing.Size(950, 3)
        Me.objSplitter.TabIndex = 1
        Me.objSplitter.TabStop = False
        '
        'panTop
        '
        Me.panTop.Controls.Add(Me.grpSource)
        Me.panTop.Controls.Add(Me.panHeader)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(950, 379)
        Me.panTop.TabIndex = 0
        '
        'grpSource
        '
        Me.grpSource.Controls.Add(Me.grpTaxCodes)
        Me.grpSource.Controls.Add(Me.grpAnalysis)
        Me.grpSource.Controls.Add(Me.grpGLAccounts)
        Me.grpSource.Controls.Add(Me.panDataSource)
        Me.grpSource.Controls.Add(Me.panDate)
        Me.grpSource.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpSource.Location = New System.Drawing.Point(0, 39)
        Me.grpSource.Name = "grpSource"
        Me.grpSource.Size = New System.Drawing.Size(950, 340)
        Me.grpSource.TabIndex = 1
        Me.grpSource.TabStop = False
        Me.grpSource.Tag = "ST4"
        Me.grpSource.Text = "Source"
        '
        'grpTaxCodes
        '
        Me.grpTaxCodes.Controls.Add(Me.chkIncludeNoTax)
        Me.grpTaxCodes.Controls.Add(Me.cboTaxCodes)
        Me.grpTaxCodes.Controls.Add(Me.lblResource)
        Me.grpTaxCodes.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTaxCodes.Location = New System.Drawing.Point(3, 318)
        Me.grpTaxCodes.Name = "grpTaxCodes"
        Me.grpTaxCodes.Size = New System.Drawing.Size(944, 43)
        Me.grpTaxCodes.TabIndex = 3
        Me.grpTaxCodes.TabStop = False
        Me.grpTaxCodes.Tag = ""
        '
        'chkIncludeNoTax
        '
        Me.chkIncludeNoTax.ForeColor = System.Drawing.Color.Blue
        Me.chkIncludeNoTax.Location = New System.Drawing.Point(425, 16)
        Me.chkIncludeNoTax.Name = "chkIncludeNoTax"
        Me.chkIncludeNoTax.Size = New System.Drawing.Size(268, 21)
        Me.chkIncludeNoTax.TabIndex = 13
        Me.chkIncludeNoTax.Tag = ""
        Me.chkIncludeNoTax.Text = "Include Records with No Tax Codes"
        '
        'cboTaxCodes
        '
        Me.cboTaxCodes.ControlID = "XX7442"
        Me.cboTaxCodes.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboTaxCodes.DefaultEnteredUser = Nothing
        Me.cboTaxCodes.DefaultPrev = Nothing
        Me.cboTaxCodes.DefaultValue = Nothing
        Me.cboTaxCodes.DoSearch = Nothing
        Me.cboTaxCodes.DropDownWidth = 30
        Me.cboTaxCodes.Location = New System.Drawing.Point(MsgMnuFile, 16)
        Me.cboTaxCodes.Name = "cboTaxCodes"
        Me.cboTaxCodes.Size = New System.Drawing.Size(318, 21)
        Me.cboTaxCodes.TabIndex = 7
        Me.cboTaxCodes.USIAqua = False
        '
        'lblResource
        '
        Me.lblResource.ForeColor = System.Drawing.Color.Blue
        Me.lblResource.Location = New System.Drawing.Point(33, 15)
        Me.lblResource.Name = "lblResource"
        Me.lblResource.Size = New System.Drawing.Size(68, 21)
        Me.lblResource.TabIndex = 0
        Me.lblResource.Tag = "ST14"
        Me.lblResource.Text = "Resource:"
        Me.lblResource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpAnalysis
        '
        Me.grpAnalysis.Controls.Add(Me.mltTA4)
        Me.grpAnalysis.Controls.Add(Me.lblTA5)
        Me.grpAnalysis.Controls.Add(Me.lblTA6)
        Me.grpAnalysis.Controls.Add(Me.mltTA5)
        Me.grpAnalysis.Controls.Add(Me.lblTA4)
        Me.grpAnalysis.Controls.Add(Me.mltTA6)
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
        Me.grpAnalysis.Controls.Add(Me.mltTA1)
        Me.grpAnalysis.Controls.Add(Me.lblTA2)
        Me.grpAnalysis.Controls.Add(Me.lblTA3)
        Me.grpAnalysis.Controls.Add(Me.mltTA2)
        Me.grpAnalysis.Controls.Add(Me.lblTA1)
        Me.grpAnalysis.Controls.Add(Me.mltTA3)
        Me.grpAnalysis.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAnalysis.Location = New System.Drawing.Point(3, 158)
        Me.grpAnalysis.Name = "grpAnalysis"
        Me.grpAnalysis.Size = New System.Drawing.Size(944, 160)
        Me.grpAnalysis.TabIndex = 2
        Me.grpAnalysis.TabStop = False
        '
        'mltTA4
        '
        Me.mltTA4.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltTA4.ControlID = Nothing
        Me.mltTA4.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltTA4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA4.Location = New System.Drawing.Point(MsgMnuFile, 133)
        Me.mltTA4.Name = "mltTA4"
        Me.mltTA4.Size = New System.Drawing.Size(186, 21)
        Me.mltTA4.TabIndex = 31
        Me.mltTA4.USIAqua = True
        Me.mltTA4.ValueToClear = Nothing
        '
        'lblTA5
        '
        Me.lblTA5.ForeColor = System.Drawing.Color.Blue
        Me.lblTA5.Location = New System.Drawing.Point(307, 133)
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
        Me.mltTA5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA5.Location = New System.Drawing.Point(421, 133)
        Me.mltTA5.Name = "mltTA5"
        Me.mltTA5.Size = New System.Drawing.Size(186, 21)
        Me.mltTA5.TabIndex = 33
        Me.mltTA5.USIAqua = True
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
        Me.mltTA6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA6.Location = New System.Drawing.Point(742, 133)
        Me.mltTA6.Name = "mltTA6"
        Me.mltTA6.Size = New System.Drawing.Size(178, 21)
        Me.mltTA6.TabIndex = 35
        Me.mltTA6.USIAqua = True
        Me.mltTA6.ValueToClear = Nothing
        '
        'mltAnalysis12
        '
        Me.mltAnalysis12.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis12.ControlID = Nothing
        Me.mltAnalysis12.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis12.Location = New System.Drawing.Point(742, 87)
        Me.mltAnalysis12.Name = "mltAnalysis12"
        Me.mltAnalysis12.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis12.TabIndex = 23
        Me.mltAnalysis12.USIAqua = True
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
        Me.mltAnalysis11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis11.Location = New System.Drawing.Point(421, 87)
        Me.mltAnalysis11.Name = "mltAnalysis11"
        Me.mltAnalysis11.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis11.TabIndex = 21
        Me.mltAnalysis11.USIAqua = True
        Me.mltAnalysis11.ValueToClear = Nothing
        '
        'lblAnalysis11
        '
        Me.lblAnalysis11.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis11.Location = New System.Drawing.Point(307, 87)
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
        Me.mltAnalysis10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis10.Location = New System.Drawing.Point(MsgMnuFile, 87)
        Me.mltAnalysis10.Name = "mltAnalysis10"
        Me.mltAnalysis10.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis10.TabIndex = 19
        Me.mltAnalysis10.USIAqua = True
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
        'mltAnalysis9
        '
        Me.mltAnalysis9.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis9.ControlID = Nothing
        Me.mltAnalysis9.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis9.Location = New System.Drawing.Point(742, 64)
        Me.mltAnalysis9.Name = "mltAnalysis9"
        Me.mltAnalysis9.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis9.TabIndex = 17
        Me.mltAnalysis9.USIAqua = True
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
        Me.mltAnalysis8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis8.Location = New System.Drawing.Point(421, 64)
        Me.mltAnalysis8.Name = "mltAnalysis8"
        Me.mltAnalysis8.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis8.TabIndex = 15
        Me.mltAnalysis8.USIAqua = True
        Me.mltAnalysis8.ValueToClear = Nothing
        '
        'lblAnalysis8
        '
        Me.lblAnalysis8.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis8.Location = New System.Drawing.Point(307, 64)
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
        Me.mltAnalysis7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis7.Location = New System.Drawing.Point(MsgMnuFile, 64)
        Me.mltAnalysis7.Name = "mltAnalysis7"
        Me.mltAnalysis7.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis7.TabIndex = 13
        Me.mltAnalysis7.USIAqua = True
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
        Me.mltAnalysis6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis6.Location = New System.Drawing.Point(742, 41)
        Me.mltAnalysis6.Name = "mltAnalysis6"
        Me.mltAnalysis6.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis6.TabIndex = 11
        Me.mltAnalysis6.USIAqua = True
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
        Me.mltAnalysis5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis5.Location = New System.Drawing.Point(421, 41)
        Me.mltAnalysis5.Name = "mltAnalysis5"
        Me.mltAnalysis5.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis5.TabIndex = 9
        Me.mltAnalysis5.USIAqua = True
        Me.mltAnalysis5.ValueToClear = Nothing
        '
        'lblAnalysis5
        '
        Me.lblAnalysis5.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis5.Location = New System.Drawing.Point(307, 41)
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
        Me.mltAnalysis4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis4.Location = New System.Drawing.Point(MsgMnuFile, 41)
        Me.mltAnalysis4.Name = "mltAnalysis4"
        Me.mltAnalysis4.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis4.TabIndex = 7
        Me.mltAnalysis4.USIAqua = True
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
        Me.mltAnalysis3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis3.Location = New System.Drawing.Point(742, 18)
        Me.mltAnalysis3.Name = "mltAnalysis3"
        Me.mltAnalysis3.Size = New System.Drawing.Size(178, 21)
        Me.mltAnalysis3.TabIndex = 5
        Me.mltAnalysis3.USIAqua = True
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
        Me.mltAnalysis2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis2.Location = New System.Drawing.Point(421, 18)
        Me.mltAnalysis2.Name = "mltAnalysis2"
        Me.mltAnalysis2.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis2.TabIndex = 3
        Me.mltAnalysis2.USIAqua = True
        Me.mltAnalysis2.ValueToClear = Nothing
        '
        'lblAnalysis2
        '
        Me.lblAnalysis2.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis2.Location = New System.Drawing.Point(307, 18)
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
        Me.mltAnalysis1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis1.Location = New System.Drawing.Point(MsgMnuFile, 18)
        Me.mltAnalysis1.Name = "mltAnalysis1"
        Me.mltAnalysis1.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis1.TabIndex = 1
        Me.mltAnalysis1.USIAqua = True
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
        Me.mltTA1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA1.Location = New System.Drawing.Point(MsgMnuFile, MsgMnuPopUpSort)
        Me.mltTA1.Name = "mltTA1"
        Me.mltTA1.Size = New System.Drawing.Size(186, 21)
        Me.mltTA1.TabIndex = 25
        Me.mltTA1.USIAqua = True
        Me.mltTA1.ValueToClear = Nothing
        '
        'lblTA2
        '
        Me.lblTA2.ForeColor = System.Drawing.Color.Blue
        Me.lblTA2.Location = New System.Drawing.Point(307, MsgMnuPopUpSort)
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
        Me.mltTA2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA2.Location = New System.Drawing.Point(421, MsgMnuPopUpSort)
        Me.mltTA2.Name = "mltTA2"
        Me.mltTA2.Size = New System.Drawing.Size(186, 21)
        Me.mltTA2.TabIndex = 27
        Me.mltTA2.USIAqua = True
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
        Me.mltTA3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltTA3.Location = New System.Drawing.Point(742, MsgMnuPopUpSort)
        Me.mltTA3.Name = "mltTA3"
        Me.mltTA3.Size = New System.Drawing.Size(178, 21)
        Me.mltTA3.TabIndex = 29
        Me.mltTA3.USIAqua = True
        Me.mltTA3.ValueToClear = Nothing
        '
        'grpGLAccounts
        '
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
        Me.grpGLAccounts.Controls.Add(Me.lblToAccount)
        Me.grpGLAccounts.Controls.Add(Me.btnSelGLAcct2)
        Me.grpGLAccounts.Controls.Add(Me.btnSelSubAcct2)
        Me.grpGLAccounts.Controls.Add(Me.txtAccountTo)
        Me.grpGLAccounts.Controls.Add(Me.txtSubAccountTo)
        Me.grpGLAccounts.Controls.Add(Me.chkFromSub)
        Me.grpGLAccounts.Controls.Add(Me.lblToSubAccount)
        Me.grpGLAccounts.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpGLAccounts.Location = New System.Drawing.Point(3, 67)
        Me.grpGLAccounts.Name = "grpGLAccounts"
        Me.grpGLAccounts.Size = New System.Drawing.Size(944, 91)
        Me.grpGLAccounts.TabIndex = 1
        Me.grpGLAccounts.TabStop = False
        Me.grpGLAccounts.Tag = "ST6"
        Me.grpGLAccounts.Text = "Accounts"
        '
        'mltAccountType
        '
        Me.mltAccountType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAccountType.ControlID = Nothing
        Me.mltAccountType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAccountType.Location = New System.Drawing.Point(91, 64)
        Me.mltAccountType.Name = "mltAccountType"
        Me.mltAccountType.Size = New System.Drawing.Size(233, 21)
        Me.mltAccountType.TabIndex = 17
        Me.mltAccountType.USIAqua = True
        Me.mltAccountType.ValueToClear = Nothing
        '
        'lblAccountType
        '
        Me.lblAccountType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountType.ForeColor = System.Drawing.Color.Blue
        Me.lblAccountType.Location = New System.Drawing.Point(2, 63)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(90, 22)
        Me.lblAccountType.TabIndex = 16
        Me.lblAccountType.Tag = "ST13"
        Me.lblAccountType.Text = "Type:"
        Me.lblAccountType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelSubAcct1
        '
        Me.btnSelSubAcct1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct1.Enabled = False
        Me.btnSelSubAcct1.Location = New System.Drawing.Point(897, 19)
        Me.btnSelSubAcct1.Name = "btnSelSubAcct1"
        Me.btnSelSubAcct1.Size = New System.Drawing.Size(23, 19)
        Me.btnSelSubAcct1.TabIndex = 7
        Me.btnSelSubAcct1.Text = "..."
        Me.btnSelSubAcct1.Visible = False
        '
        'lblFromAccountVal
        '
        Me.lblFromAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFromAccountVal.Location = New System.Drawing.Point(328, 16)
        Me.lblFromAccountVal.Name = "lblFromAccountVal"
        Me.lblFromAccountVal.Size = New System.Drawing.Size(273, 22)
        Me.lblFromAccountVal.TabIndex = 3
        Me.lblFromAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSummary
        '
        Me.chkSummary.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkSummary.ForeColor = System.Drawing.Color.Blue
        Me.chkSummary.Location = New System.Drawing.Point(605, 16)
        Me.chkSummary.Name = "chkSummary"
        Me.chkSummary.Size = New System.Drawing.Size(88, 22)
        Me.chkSummary.TabIndex = 4
        Me.chkSummary.Tag = "ST8"
        Me.chkSummary.Text = "Summary"
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAccountFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAccountFrom.Location = New System.Drawing.Point(91, 17)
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
        Me.lblFromAccount.Tag = "ST7"
        Me.lblFromAccount.Text = "From Account:"
        Me.lblFromAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubAccountFrom
        '
        Me.txtSubAccountFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountFrom.Enabled = False
        Me.txtSubAccountFrom.Location = New System.Drawing.Point(795, 17)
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
        Me.btnSelGlAcct1.TabStop = False
        Me.btnSelGlAcct1.Text = "..."
        Me.btnSelGlAcct1.Visible = False
        '
        'lblToAccountVal
        '
        Me.lblToAccountVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToAccountVal.Location = New System.Drawing.Point(328, 39)
        Me.lblToAccountVal.Name = "lblToAccountVal"
        Me.lblToAccountVal.Size = New System.Drawing.Size(275, 22)
        Me.lblToAccountVal.TabIndex = 11
        Me.lblToAccountVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblToAccount
        '
        Me.lblToAccount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToAccount.Location = New System.Drawing.Point(1, 39)
        Me.lblToAccount.Name = "lblToAccount"
        Me.lblToAccount.Size = New System.Drawing.Size(90, 22)
        Me.lblToAccount.TabIndex = 8
        Me.lblToAccount.Tag = "ST10"
        Me.lblToAccount.Text = "To Account:"
        Me.lblToAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnSelGLAcct2
        '
        Me.btnSelGLAcct2.Location = New System.Drawing.Point(301, 42)
        Me.btnSelGLAcct2.Name = "btnSelGLAcct2"
        Me.btnSelGLAcct2.Size = New System.Drawing.Size(23, 19)
        Me.btnSelGLAcct2.TabIndex = 10
        Me.btnSelGLAcct2.TabStop = False
        Me.btnSelGLAcct2.Text = "..."
        '
        'btnSelSubAcct2
        '
        Me.btnSelSubAcct2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelSubAcct2.Enabled = False
        Me.btnSelSubAcct2.Location = New System.Drawing.Point(897, 42)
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
        Me.txtAccountTo.Location = New System.Drawing.Point(91, 40)
        Me.txtAccountTo.MaxLength = 30
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(208, 21)
        Me.txtAccountTo.TabIndex = 9
        '
        'txtSubAccountTo
        '
        Me.txtSubAccountTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubAccountTo.Enabled = False
        Me.txtSubAccountTo.Location = New System.Drawing.Point(795, 40)
        Me.txtSubAccountTo.MaxLength = 9
        Me.txtSubAccountTo.Name = "txtSubAccountTo"
        Me.txtSubAccountTo.Size = New System.Drawing.Size(MsgMnuFile, 21)
        Me.txtSubAccountTo.TabIndex = 14
        '
        'chkFromSub
        '
        Me.chkFromSub.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkFromSub.ForeColor = System.Drawing.Color.Blue
        Me.chkFromSub.Location = New System.Drawing.Point(705, 16)
        Me.chkFromSub.Name = "chkFromSub"
        Me.chkFromSub.Size = New System.Drawing.Size(88, 22)
        Me.chkFromSub.TabIndex = 5
        Me.chkFromSub.Tag = "ST9"
        Me.chkFromSub.Text = "From Sub:"
        Me.chkFromSub.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblToSubAccount
        '
        Me.lblToSubAccount.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblToSubAccount.ForeColor = System.Drawing.Color.Blue
        Me.lblToSubAccount.Location = New System.Drawing.Point(709, 40)
        Me.lblToSubAccount.Name = "lblToSubAccount"
        Me.lblToSubAccount.Size = New System.Drawing.Size(81, 21)
        Me.lblToSubAccount.TabIndex = 13
        Me.lblToSubAccount.Tag = "ST12"
        Me.lblToSubAccount.Text = "To Sub:"
        Me.lblToSubAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panDataSource
        '
        Me.panDataSource.Controls.Add(Me.lblRetrieval)
        Me.panDataSource.Controls.Add(Me.btnClear)
        Me.panDataSource.Controls.Add(Me.cboSource)
        Me.panDataSource.Controls.Add(Me.cboGroup)
        Me.panDataSource.Controls.Add(Me.lblSource)
        Me.panDataSource.Controls.Add(Me.chkReverse)
        Me.panDataSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDataSource.Location = New System.Drawing.Point(3, 41)
        Me.panDataSource.Name = "panDataSource"
        Me.panDataSource.Size = New System.Drawing.Size(944, 26)
        Me.panDataSource.TabIndex = 0
        '
        'lblRetrieval
        '
        Me.lblRetrieval.ForeColor = System.Drawing.Color.Blue
        Me.lblRetrieval.Location = New System.Drawing.Point(293, 3)
        Me.lblRetrieval.Name = "lblRetrieval"
        Me.lblRetrieval.Size = New System.Drawing.Size(58, 21)
        Me.lblRetrieval.TabIndex = 2
        Me.lblRetrieval.Tag = "ST20"
        Me.lblRetrieval.Text = "Field:"
        Me.lblRetrieval.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(866, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 21)
        Me.btnClear.TabIndex = 5
        Me.btnClear.TabStop = False
        Me.btnClear.Tag = "ST21"
        Me.btnClear.Text = "Clear"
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
        Me.cboSource.Location = New System.Drawing.Point(351, 3)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(MsgInfoChanged, 21)
        Me.cboSource.TabIndex = 3
        Me.cboSource.USIAqua = False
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
        Me.cboGroup.Location = New System.Drawing.Point(89, 3)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(MsgInfoChanged, 21)
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.USIAqua = False
        '
        'lblSource
        '
        Me.lblSource.ForeColor = System.Drawing.Color.Blue
        Me.lblSource.Location = New System.Drawing.Point(6, 3)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(81, 21)
        Me.lblSource.TabIndex = 0
        Me.lblSource.Tag = "ST5"
        Me.lblSource.Text = "Source:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkReverse
        '
        Me.chkReverse.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.chkReverse.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReverse.ForeColor = System.Drawing.Color.Blue
        Me.chkReverse.Location = New System.Drawing.Point(559, 3)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(91, 21)
        Me.chkReverse.TabIndex = 4
        Me.chkReverse.Tag = "ST11"
        Me.chkReverse.Text = "Reverse"
        Me.chkReverse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panDate
        '
        Me.panDate.Controls.Add(Me.lblSep2)
        Me.panDate.Controls.Add(Me.objDateTo)
        Me.panDate.Controls.Add(Me.objDateFrom)
        Me.panDate.Controls.Add(Me.lblDate)
        Me.panDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDate.Location = New System.Drawing.Point(3, 17)
        Me.panDate.Name = "panDate"
        Me.panDate.Size = New System.Drawing.Size(944, 24)
        Me.panDate.TabIndex = 4
        '
        'lblSep2
        '
        Me.lblSep2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep2.ForeColor = System.Drawing.Color.Blue
        Me.lblSep2.Location = New System.Drawing.Point(168, 2)
        Me.lblSep2.Name = "lblSep2"
        Me.lblSep2.Size = New System.Drawing.Size(13, 21)
        Me.lblSep2.TabIndex = 24
        Me.lblSep2.Tag = ""
        Me.lblSep2.Text = "-"
        Me.lblSep2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objDateTo
        '
        Me.objDateTo.ControlID = Nothing
        Me.objDateTo.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objDateTo.DefaultEnteredUser = Nothing
        Me.objDateTo.DefaultPrev = Nothing
        Me.objDateTo.DefaultValue = Nothing
        Me.objDateTo.DoSearch = Nothing
        Me.objDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objDateTo.Location = New System.Drawing.Point(182, 2)
        Me.objDateTo.Name = "objDateTo"
        Me.objDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objDateTo.TabIndex = 25
        '
        'objDateFrom
        '
        Me.objDateFrom.ControlID = Nothing
        Me.objDateFrom.ControlType = IUSIUserControl.Type.DefaultControl
        Me.objDateFrom.DefaultEnteredUser = Nothing
        Me.objDateFrom.DefaultPrev = Nothing
        Me.objDateFrom.DefaultValue = Nothing
        Me.objDateFrom.DoSearch = Nothing
        Me.objDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objDateFrom.Location = New System.Drawing.Point(88, 2)
        Me.objDateFrom.Name = "objDateFrom"
        Me.objDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objDateFrom.TabIndex = 23
        '
        'lblDate
        '
        Me.lblDate.ForeColor = System.Drawing.Color.Blue
        Me.lblDate.Location = New System.Drawing.Point(6, 2)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(81, 21)
        Me.lblDate.TabIndex = 0
        Me.lblDate.Tag = ""
        Me.lblDate.Text = "Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panHeader
        '
        Me.panHeader.Controls.Add(Me.grpHeader)
        Me.panHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panHeader.Location = New System.Drawing.Point(0, 0)
        Me.panHeader.Name = "panHeader"
        Me.panHeader.Size = New System.Drawing.Size(950, 39)
        Me.panHeader.TabIndex = 0
        Me.panHeader.Visible = False
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.lblField)
        Me.grpHeader.Controls.Add(Me.cboUserCode)
        Me.grpHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpHeader.Location = New System.Drawing.Point(0, 0)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(950, 39)
        Me.grpHeader.TabIndex = 0
        Me.grpHeader.TabStop = False
        Me.grpHeader.Tag = "ST2"
        Me.grpHeader.Text = "Tax Code"
        '
        'lblField
        '
        Me.lblField.ForeColor = System.Drawing.Color.Blue
        Me.lblField.Location = New System.Drawing.Point(10, 13)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(81, 21)
        Me.lblField.TabIndex = 0
        Me.lblField.Tag = "ST3"
        Me.lblField.Text = "Field:"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboUserCode
        '
        Me.cboUserCode.ControlID = "XX7442"
        Me.cboUserCode.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboUserCode.DefaultEnteredUser = Nothing
        Me.cboUserCode.DefaultPrev = Nothing
        Me.cboUserCode.DefaultValue = Nothing
        Me.cboUserCode.DoSearch = Nothing
        Me.cboUserCode.DropDownWidth = 30
        Me.cboUserCode.Location = New System.Drawing.Point(92, 13)
        Me.cboUserCode.Name = "cboUserCode"
        Me.cboUserCode.Size = New System.Drawing.Size(MsgMnuPopUpWrapText, 21)
        Me.cboUserCode.TabIndex = 1
        '
        'wdTaxRetrievals
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(950, 537)
        Me.Controls.Add(Me.panContainer)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(950, 450)
        Me.Name = "wdTaxRetrievals"
        Me.Tag = "ST29"
        Me.Text = "wdTaxRetrievals"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panContainer, 0)
        Me.panButtons.ResumeLayout(False)
        Me.panContainer.ResumeLayout(False)
        DirectCast(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTop.ResumeLayout(False)
        Me.grpSource.ResumeLayout(False)
        Me.grpTaxCodes.ResumeLayout(False)
        Me.grpAnalysis.ResumeLayout(False)
        Me.grpGLAccounts.ResumeLayout(False)
        Me.grpGLAccounts.PerformLayout()
        Me.panDataSource.ResumeLayout(False)
        Me.panDate.ResumeLayout(False)
        Me.panHeader.ResumeLayout(False)
        Me.grpHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
