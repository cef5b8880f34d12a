Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdEventPrompt
    Inherits GARSAZAExcelBaseForm


    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    Friend WithEvents imgMain As System.Windows.Forms.ImageList
    Friend WithEvents grpEventInfo As System.Windows.Forms.GroupBox
    Friend WithEvents mltType As GARSAZAMultiBox
    Friend WithEvents mltClass As GARSAZAMultiBox
    Friend WithEvents mltCategory As GARSAZAMultiBox
    Friend WithEvents cboStatusTo As GARSAZAColorComboBox
    Friend WithEvents cboStatusFrom As GARSAZAColorComboBox
    Friend WithEvents lblSep3 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblSep2 As System.Windows.Forms.Label
    Friend WithEvents objEndDateTo As GARSAZAPopupCalendar
    Friend WithEvents objEndDateFrom As GARSAZAPopupCalendar
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    Friend WithEvents lblEventID As System.Windows.Forms.Label
    Friend WithEvents grpFiscalPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents cboEndFYP As GARSAZAComboBox
    Friend WithEvents cboBegFYP As GARSAZAComboBox
    Friend WithEvents lblSep As System.Windows.Forms.Label
    Friend WithEvents lblPeriodRange As System.Windows.Forms.Label
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents cboEvent As SelectEvent
    Friend WithEvents cboContract As GARSAZAComboBox

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEventPrompt))
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.grpEventInfo = New System.Windows.Forms.GroupBox()
        Me.cboEvent = New SelectEvent()
        Me.cboContract = New GARSAZAComboBox()
        Me.lblContract = New System.Windows.Forms.Label()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.mltType = New GARSAZAMultiBox()
        Me.mltClass = New GARSAZAMultiBox()
        Me.mltCategory = New GARSAZAMultiBox()
        Me.cboStatusTo = New GARSAZAColorComboBox()
        Me.cboStatusFrom = New GARSAZAColorComboBox()
        Me.lblSep3 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblSep2 = New System.Windows.Forms.Label()
        Me.objEndDateTo = New GARSAZAPopupCalendar()
        Me.objEndDateFrom = New GARSAZAPopupCalendar()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblClass = New System.Windows.Forms.Label()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.grpFiscalPeriod = New System.Windows.Forms.GroupBox()
        Me.cboEndFYP = New GARSAZAComboBox()
        Me.cboBegFYP = New GARSAZAComboBox()
        Me.lblSep = New System.Windows.Forms.Label()
        Me.lblPeriodRange = New System.Windows.Forms.Label()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.grpEventInfo.SuspendLayout()
        Me.grpFiscalPeriod.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
        '
        'grpEventInfo
        '
        Me.grpEventInfo.Controls.Add(Me.cboEvent)
        Me.grpEventInfo.Controls.Add(Me.cboContract)
        Me.grpEventInfo.Controls.Add(Me.lblContract)
        Me.grpEventInfo.Controls.Add(Me.lblEventDesc)
        Me.grpEventInfo.Controls.Add(Me.mltType)
        Me.grpEventInfo.Controls.Add(Me.mltClass)
        Me.grpEventInfo.Controls.Add(Me.mltCategory)
        Me.grpEventInfo.Controls.Add(Me.cboStatusTo)
        Me.grpEventInfo.Controls.Add(Me.cboStatusFrom)
        Me.grpEventInfo.Controls.Add(Me.lblSep3)
        Me.grpEventInfo.Controls.Add(Me.lblStatus)
        Me.grpEventInfo.Controls.Add(Me.lblSep2)
        Me.grpEventInfo.Controls.Add(Me.objEndDateTo)
        Me.grpEventInfo.Controls.Add(Me.objEndDateFrom)
        Me.grpEventInfo.Controls.Add(Me.lblEndDate)
        Me.grpEventInfo.Controls.Add(Me.lblType)
        Me.grpEventInfo.Controls.Add(Me.lblClass)
        Me.grpEventInfo.Controls.Add(Me.lblCategory)
        Me.grpEventInfo.Controls.Add(Me.lblEventID)
        Me.grpEventInfo.Location = New System.Drawing.Point(1, 85)
        Me.grpEventInfo.Name = "grpEventInfo"
        Me.grpEventInfo.Size = New System.Drawing.Size(507, 189)
        Me.grpEventInfo.TabIndex = 2
        Me.grpEventInfo.TabStop = False
        Me.grpEventInfo.Tag = "ST3"
        Me.grpEventInfo.Text = "Event Information"
        '
        'cboEvent
        '
        Me.cboEvent.Location = New System.Drawing.Point(125, 17)
        Me.cboEvent.Name = "cboEvent"
        Me.cboEvent.Size = New System.Drawing.Size(370, 21)
        Me.cboEvent.TabIndex = 20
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
        Me.cboContract.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContract.ItemHeight = 13
        Me.cboContract.Location = New System.Drawing.Point(125, 41)
        Me.cboContract.Name = "cboContract"
        Me.cboContract.Size = New System.Drawing.Size(249, 21)
        Me.cboContract.TabIndex = 5
        '
        'lblContract
        '
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.ForeColor = System.Drawing.Color.Blue
        Me.lblContract.Location = New System.Drawing.Point(11, 41)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(112, 21)
        Me.lblContract.TabIndex = 4
        Me.lblContract.Tag = "ST14"
        Me.lblContract.Text = "Contract:"
        Me.lblContract.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEventDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEventDesc.Location = New System.Drawing.Point(228, 15)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(273, 23)
        Me.lblEventDesc.TabIndex = 3
        Me.lblEventDesc.Tag = ""
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEventDesc.Visible = False
        '
        'mltType
        '
        Me.mltType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltType.ControlID = Nothing
        Me.mltType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltType.Location = New System.Drawing.Point(125, 113)
        Me.mltType.Name = "mltType"
        Me.mltType.Size = New System.Drawing.Size(247, 21)
        Me.mltType.TabIndex = 11
        Me.mltType.USIAqua = True
        Me.mltType.ValueToClear = Nothing
        '
        'mltClass
        '
        Me.mltClass.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltClass.ControlID = Nothing
        Me.mltClass.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltClass.Location = New System.Drawing.Point(125, 89)
        Me.mltClass.Name = "mltClass"
        Me.mltClass.Size = New System.Drawing.Size(247, 21)
        Me.mltClass.TabIndex = 9
        Me.mltClass.USIAqua = True
        Me.mltClass.ValueToClear = Nothing
        '
        'mltCategory
        '
        Me.mltCategory.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltCategory.ControlID = Nothing
        Me.mltCategory.ControlType = IUSIUserControl.Type.DefaultControl
        Me.mltCategory.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltCategory.Location = New System.Drawing.Point(125, 65)
        Me.mltCategory.Name = "mltCategory"
        Me.mltCategory.Size = New System.Drawing.Size(247, 21)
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
        Me.cboStatusTo.Location = New System.Drawing.Point(297, 161)
        Me.cboStatusTo.Name = "cboStatusTo"
        Me.cboStatusTo.Size = New System.Drawing.Size(153, 22)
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
        Me.cboStatusFrom.Location = New System.Drawing.Point(125, 161)
        Me.cboStatusFrom.Name = "cboStatusFrom"
        Me.cboStatusFrom.Size = New System.Drawing.Size(153, 22)
        Me.cboStatusFrom.TabIndex = 17
        '
        'lblSep3
        '
        Me.lblSep3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep3.ForeColor = System.Drawing.Color.Blue
        Me.lblSep3.Location = New System.Drawing.Point(280, 162)
        Me.lblSep3.Name = "lblSep3"
        Me.lblSep3.Size = New System.Drawing.Size(13, 21)
        Me.lblSep3.TabIndex = 18
        Me.lblSep3.Text = "-"
        Me.lblSep3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(4, 160)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(119, 23)
        Me.lblStatus.TabIndex = 16
        Me.lblStatus.Tag = "ST8"
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSep2
        '
        Me.lblSep2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep2.ForeColor = System.Drawing.Color.Blue
        Me.lblSep2.Location = New System.Drawing.Point(207, 136)
        Me.lblSep2.Name = "lblSep2"
        Me.lblSep2.Size = New System.Drawing.Size(13, 23)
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
        Me.objEndDateTo.Location = New System.Drawing.Point(224, 137)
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
        Me.objEndDateFrom.Location = New System.Drawing.Point(125, 137)
        Me.objEndDateFrom.Name = "objEndDateFrom"
        Me.objEndDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objEndDateFrom.TabIndex = 13
        '
        'lblEndDate
        '
        Me.lblEndDate.ForeColor = System.Drawing.Color.Blue
        Me.lblEndDate.Location = New System.Drawing.Point(4, 135)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(120, 23)
        Me.lblEndDate.TabIndex = 12
        Me.lblEndDate.Tag = "ST13"
        Me.lblEndDate.Text = "Move Out Date:"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(2, 112)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(120, 23)
        Me.lblType.TabIndex = 10
        Me.lblType.Tag = "ST6"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblClass
        '
        Me.lblClass.ForeColor = System.Drawing.Color.Blue
        Me.lblClass.Location = New System.Drawing.Point(2, 88)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.Size = New System.Drawing.Size(120, 23)
        Me.lblClass.TabIndex = 8
        Me.lblClass.Tag = "ST5"
        Me.lblClass.Text = "Class:"
        Me.lblClass.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCategory
        '
        Me.lblCategory.ForeColor = System.Drawing.Color.Blue
        Me.lblCategory.Location = New System.Drawing.Point(1, 64)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(120, 23)
        Me.lblCategory.TabIndex = 6
        Me.lblCategory.Tag = "ST4"
        Me.lblCategory.Text = "Category:"
        Me.lblCategory.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblEventID
        '
        Me.lblEventID.ForeColor = System.Drawing.Color.Blue
        Me.lblEventID.Location = New System.Drawing.Point(3, 16)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(120, 23)
        Me.lblEventID.TabIndex = 0
        Me.lblEventID.Tag = "ST2"
        Me.lblEventID.Text = "Event ID:"
        Me.lblEventID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpFiscalPeriod
        '
        Me.grpFiscalPeriod.Controls.Add(Me.cboEndFYP)
        Me.grpFiscalPeriod.Controls.Add(Me.cboBegFYP)
        Me.grpFiscalPeriod.Controls.Add(Me.lblSep)
        Me.grpFiscalPeriod.Controls.Add(Me.lblPeriodRange)
        Me.grpFiscalPeriod.Location = New System.Drawing.Point(1, 277)
        Me.grpFiscalPeriod.Name = "grpFiscalPeriod"
        Me.grpFiscalPeriod.Size = New System.Drawing.Size(455, 46)
        Me.grpFiscalPeriod.TabIndex = 3
        Me.grpFiscalPeriod.TabStop = False
        Me.grpFiscalPeriod.Tag = "ST9"
        Me.grpFiscalPeriod.Text = "Fiscal Period Range"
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
        Me.cboEndFYP.Location = New System.Drawing.Point(297, 18)
        Me.cboEndFYP.Name = "cboEndFYP"
        Me.cboEndFYP.Size = New System.Drawing.Size(153, 21)
        Me.cboEndFYP.TabIndex = 3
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
        Me.cboBegFYP.Location = New System.Drawing.Point(125, 18)
        Me.cboBegFYP.Name = "cboBegFYP"
        Me.cboBegFYP.Size = New System.Drawing.Size(153, 21)
        Me.cboBegFYP.TabIndex = 1
        '
        'lblSep
        '
        Me.lblSep.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep.ForeColor = System.Drawing.Color.Blue
        Me.lblSep.Location = New System.Drawing.Point(281, 19)
        Me.lblSep.Name = "lblSep"
        Me.lblSep.Size = New System.Drawing.Size(12, 21)
        Me.lblSep.TabIndex = 2
        Me.lblSep.Tag = ""
        Me.lblSep.Text = "-"
        Me.lblSep.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeriodRange
        '
        Me.lblPeriodRange.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodRange.ForeColor = System.Drawing.Color.Blue
        Me.lblPeriodRange.Location = New System.Drawing.Point(12, 18)
        Me.lblPeriodRange.Name = "lblPeriodRange"
        Me.lblPeriodRange.Size = New System.Drawing.Size(112, 21)
        Me.lblPeriodRange.TabIndex = 0
        Me.lblPeriodRange.Tag = "ST10"
        Me.lblPeriodRange.Text = "Fiscal Period:"
        Me.lblPeriodRange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 335)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(508, 32)
        Me.panButtons.TabIndex = 4
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(425, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST12"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(348, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST11"
        Me.btnOK.Text = "OK"
        '
        'txtDesc
        '
        Me.txtDesc.Enabled = False
        Me.txtDesc.Location = New System.Drawing.Point(126, 61)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(370, 21)
        Me.txtDesc.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblDesc.Location = New System.Drawing.Point(2, 59)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(120, 23)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Text = "Column Description:"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'wdEventPrompt
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(508, 367)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.grpFiscalPeriod)
        Me.Controls.Add(Me.grpEventInfo)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "wdEventPrompt"
        Me.Tag = "ST1"
        Me.Controls.SetChildIndex(Me.grpEventInfo, 0)
        Me.Controls.SetChildIndex(Me.grpFiscalPeriod, 0)
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.lblDesc, 0)
        Me.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.grpEventInfo.ResumeLayout(False)
        Me.grpEventInfo.PerformLayout()
        Me.grpFiscalPeriod.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
