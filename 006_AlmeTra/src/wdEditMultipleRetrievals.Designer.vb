<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdEditMultipleRetrievals
    Inherits USIExcelBaseForm

    'UserForm overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEditMultipleRetrievals))
        Me.chkReverse = New System.Windows.Forms.CheckBox()
        Me.lblReverse = New System.Windows.Forms.Label()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.grpAnalysis = New System.Windows.Forms.GroupBox()
        Me.chkAnalysis10 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis10 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis10 = New System.Windows.Forms.Label()
        Me.chkAnalysis11 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis11 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis11 = New System.Windows.Forms.Label()
        Me.chkAnalysis12 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis12 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis12 = New System.Windows.Forms.Label()
        Me.chkAnalysis01 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis01 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis01 = New System.Windows.Forms.Label()
        Me.chkAnalysis02 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis02 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis02 = New System.Windows.Forms.Label()
        Me.chkAnalysis05 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis05 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis05 = New System.Windows.Forms.Label()
        Me.chkAnalysis06 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis06 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis06 = New System.Windows.Forms.Label()
        Me.chkAnalysis04 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis04 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis04 = New System.Windows.Forms.Label()
        Me.chkAnalysis03 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis03 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis03 = New System.Windows.Forms.Label()
        Me.chkAnalysis07 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis07 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis07 = New System.Windows.Forms.Label()
        Me.chkAnalysis08 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis08 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis08 = New System.Windows.Forms.Label()
        Me.chkAnalysis09 = New System.Windows.Forms.CheckBox()
        Me.mltAnalysis09 = New AlmeTra.USIMultiBox()
        Me.lblAnalysis09 = New System.Windows.Forms.Label()
        Me.cboReverse = New AlmeTra.USIComboBox()
        Me.panLower = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkOrdHdrDept = New System.Windows.Forms.CheckBox()
        Me.lblOrderDept = New System.Windows.Forms.Label()
        Me.mltOrdHdrDept = New AlmeTra.USIMultiBox()
        Me.mltGLAcctType = New AlmeTra.USIMultiBox()
        Me.chkGLAcctType = New System.Windows.Forms.CheckBox()
        Me.lblGLAcctType = New System.Windows.Forms.Label()
        Me.mltBook = New AlmeTra.USIMultiBox()
        Me.chkBook = New System.Windows.Forms.CheckBox()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.mltDimension01 = New AlmeTra.USIMultiBox()
        Me.chkDimension01 = New System.Windows.Forms.CheckBox()
        Me.lblDimension01 = New System.Windows.Forms.Label()
        Me.mltDimension02 = New AlmeTra.USIMultiBox()
        Me.chkDimension02 = New System.Windows.Forms.CheckBox()
        Me.lblDimension02 = New System.Windows.Forms.Label()
        Me.grpAnalysis.SuspendLayout()
        Me.panLower.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkReverse
        '
        Me.chkReverse.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkReverse.Location = New System.Drawing.Point(123, 55)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(13, 21)
        Me.chkReverse.TabIndex = 1
        '
        'lblReverse
        '
        Me.lblReverse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReverse.ForeColor = System.Drawing.Color.Blue
        Me.lblReverse.Location = New System.Drawing.Point(1, 54)
        Me.lblReverse.Name = "lblReverse"
        Me.lblReverse.Size = New System.Drawing.Size(120, 21)
        Me.lblReverse.TabIndex = 0
        Me.lblReverse.Tag = "ST2"
        Me.lblReverse.Text = "Reverse:"
        Me.lblReverse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        '
        'grpAnalysis
        '
        Me.grpAnalysis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis10)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis11)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis12)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis01)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis01)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis01)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis02)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis02)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis02)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis05)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis05)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis05)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis06)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis06)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis06)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis04)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis04)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis04)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis03)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis03)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis03)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis07)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis07)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis07)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis08)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis08)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis08)
        Me.grpAnalysis.Controls.Add(Me.chkAnalysis09)
        Me.grpAnalysis.Controls.Add(Me.mltAnalysis09)
        Me.grpAnalysis.Controls.Add(Me.lblAnalysis09)
        Me.grpAnalysis.Location = New System.Drawing.Point(3, 199)
        Me.grpAnalysis.Name = "grpAnalysis"
        Me.grpAnalysis.Size = New System.Drawing.Size(339, 313)
        Me.grpAnalysis.TabIndex = 9
        Me.grpAnalysis.TabStop = False
        Me.grpAnalysis.Tag = "ST6"
        Me.grpAnalysis.Text = "Analysis Codes"
        '
        'chkAnalysis10
        '
        Me.chkAnalysis10.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis10.Location = New System.Drawing.Point(120, 236)
        Me.chkAnalysis10.Name = "chkAnalysis10"
        Me.chkAnalysis10.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis10.TabIndex = 28
        '
        'mltAnalysis10
        '
        Me.mltAnalysis10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis10.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis10.ControlID = Nothing
        Me.mltAnalysis10.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis10.Enabled = False
        Me.mltAnalysis10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis10.Location = New System.Drawing.Point(138, 236)
        Me.mltAnalysis10.Name = "mltAnalysis10"
        Me.mltAnalysis10.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis10.TabIndex = 29
        Me.mltAnalysis10.USIAqua = True
        Me.mltAnalysis10.ValueToClear = Nothing
        '
        'lblAnalysis10
        '
        Me.lblAnalysis10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis10.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis10.Location = New System.Drawing.Point(6, 236)
        Me.lblAnalysis10.Name = "lblAnalysis10"
        Me.lblAnalysis10.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis10.TabIndex = 27
        Me.lblAnalysis10.Tag = ""
        Me.lblAnalysis10.Text = "Analysis 10:"
        Me.lblAnalysis10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis11
        '
        Me.chkAnalysis11.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis11.Location = New System.Drawing.Point(120, 260)
        Me.chkAnalysis11.Name = "chkAnalysis11"
        Me.chkAnalysis11.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis11.TabIndex = 31
        '
        'mltAnalysis11
        '
        Me.mltAnalysis11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis11.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis11.ControlID = Nothing
        Me.mltAnalysis11.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis11.Enabled = False
        Me.mltAnalysis11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis11.Location = New System.Drawing.Point(138, 260)
        Me.mltAnalysis11.Name = "mltAnalysis11"
        Me.mltAnalysis11.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis11.TabIndex = 32
        Me.mltAnalysis11.USIAqua = True
        Me.mltAnalysis11.ValueToClear = Nothing
        '
        'lblAnalysis11
        '
        Me.lblAnalysis11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis11.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis11.Location = New System.Drawing.Point(6, 260)
        Me.lblAnalysis11.Name = "lblAnalysis11"
        Me.lblAnalysis11.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis11.TabIndex = 30
        Me.lblAnalysis11.Tag = ""
        Me.lblAnalysis11.Text = "Analysis 11:"
        Me.lblAnalysis11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis12
        '
        Me.chkAnalysis12.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis12.Location = New System.Drawing.Point(120, 284)
        Me.chkAnalysis12.Name = "chkAnalysis12"
        Me.chkAnalysis12.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis12.TabIndex = 34
        '
        'mltAnalysis12
        '
        Me.mltAnalysis12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis12.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis12.ControlID = Nothing
        Me.mltAnalysis12.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis12.Enabled = False
        Me.mltAnalysis12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis12.Location = New System.Drawing.Point(138, 284)
        Me.mltAnalysis12.Name = "mltAnalysis12"
        Me.mltAnalysis12.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis12.TabIndex = 35
        Me.mltAnalysis12.USIAqua = True
        Me.mltAnalysis12.ValueToClear = Nothing
        '
        'lblAnalysis12
        '
        Me.lblAnalysis12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis12.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis12.Location = New System.Drawing.Point(6, 284)
        Me.lblAnalysis12.Name = "lblAnalysis12"
        Me.lblAnalysis12.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis12.TabIndex = 33
        Me.lblAnalysis12.Tag = ""
        Me.lblAnalysis12.Text = "Analysis 12:"
        Me.lblAnalysis12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis01
        '
        Me.chkAnalysis01.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis01.Location = New System.Drawing.Point(120, 20)
        Me.chkAnalysis01.Name = "chkAnalysis01"
        Me.chkAnalysis01.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis01.TabIndex = 1
        '
        'mltAnalysis01
        '
        Me.mltAnalysis01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis01.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis01.ControlID = Nothing
        Me.mltAnalysis01.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis01.Enabled = False
        Me.mltAnalysis01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis01.Location = New System.Drawing.Point(138, 20)
        Me.mltAnalysis01.Name = "mltAnalysis01"
        Me.mltAnalysis01.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis01.TabIndex = 2
        Me.mltAnalysis01.USIAqua = True
        Me.mltAnalysis01.ValueToClear = Nothing
        '
        'lblAnalysis01
        '
        Me.lblAnalysis01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis01.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis01.Location = New System.Drawing.Point(6, 20)
        Me.lblAnalysis01.Name = "lblAnalysis01"
        Me.lblAnalysis01.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis01.TabIndex = 0
        Me.lblAnalysis01.Tag = ""
        Me.lblAnalysis01.Text = "Analysis 01:"
        Me.lblAnalysis01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis02
        '
        Me.chkAnalysis02.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis02.Location = New System.Drawing.Point(120, 44)
        Me.chkAnalysis02.Name = "chkAnalysis02"
        Me.chkAnalysis02.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis02.TabIndex = 4
        '
        'mltAnalysis02
        '
        Me.mltAnalysis02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis02.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis02.ControlID = Nothing
        Me.mltAnalysis02.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis02.Enabled = False
        Me.mltAnalysis02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis02.Location = New System.Drawing.Point(138, 44)
        Me.mltAnalysis02.Name = "mltAnalysis02"
        Me.mltAnalysis02.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis02.TabIndex = 5
        Me.mltAnalysis02.USIAqua = True
        Me.mltAnalysis02.ValueToClear = Nothing
        '
        'lblAnalysis02
        '
        Me.lblAnalysis02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis02.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis02.Location = New System.Drawing.Point(6, 44)
        Me.lblAnalysis02.Name = "lblAnalysis02"
        Me.lblAnalysis02.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis02.TabIndex = 3
        Me.lblAnalysis02.Tag = ""
        Me.lblAnalysis02.Text = "Analysis 02:"
        Me.lblAnalysis02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis05
        '
        Me.chkAnalysis05.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis05.Location = New System.Drawing.Point(120, 116)
        Me.chkAnalysis05.Name = "chkAnalysis05"
        Me.chkAnalysis05.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis05.TabIndex = 13
        '
        'mltAnalysis05
        '
        Me.mltAnalysis05.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis05.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis05.ControlID = Nothing
        Me.mltAnalysis05.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis05.Enabled = False
        Me.mltAnalysis05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis05.Location = New System.Drawing.Point(138, 116)
        Me.mltAnalysis05.Name = "mltAnalysis05"
        Me.mltAnalysis05.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis05.TabIndex = 14
        Me.mltAnalysis05.USIAqua = True
        Me.mltAnalysis05.ValueToClear = Nothing
        '
        'lblAnalysis05
        '
        Me.lblAnalysis05.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis05.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis05.Location = New System.Drawing.Point(6, 116)
        Me.lblAnalysis05.Name = "lblAnalysis05"
        Me.lblAnalysis05.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis05.TabIndex = 12
        Me.lblAnalysis05.Tag = ""
        Me.lblAnalysis05.Text = "Analysis 05:"
        Me.lblAnalysis05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis06
        '
        Me.chkAnalysis06.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis06.Location = New System.Drawing.Point(120, 140)
        Me.chkAnalysis06.Name = "chkAnalysis06"
        Me.chkAnalysis06.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis06.TabIndex = 16
        '
        'mltAnalysis06
        '
        Me.mltAnalysis06.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis06.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis06.ControlID = Nothing
        Me.mltAnalysis06.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis06.Enabled = False
        Me.mltAnalysis06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis06.Location = New System.Drawing.Point(138, 140)
        Me.mltAnalysis06.Name = "mltAnalysis06"
        Me.mltAnalysis06.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis06.TabIndex = 17
        Me.mltAnalysis06.USIAqua = True
        Me.mltAnalysis06.ValueToClear = Nothing
        '
        'lblAnalysis06
        '
        Me.lblAnalysis06.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis06.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis06.Location = New System.Drawing.Point(6, 140)
        Me.lblAnalysis06.Name = "lblAnalysis06"
        Me.lblAnalysis06.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis06.TabIndex = 15
        Me.lblAnalysis06.Tag = ""
        Me.lblAnalysis06.Text = "Analysis 06:"
        Me.lblAnalysis06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis04
        '
        Me.chkAnalysis04.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis04.Location = New System.Drawing.Point(120, 92)
        Me.chkAnalysis04.Name = "chkAnalysis04"
        Me.chkAnalysis04.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis04.TabIndex = 10
        '
        'mltAnalysis04
        '
        Me.mltAnalysis04.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis04.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis04.ControlID = Nothing
        Me.mltAnalysis04.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis04.Enabled = False
        Me.mltAnalysis04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis04.Location = New System.Drawing.Point(138, 92)
        Me.mltAnalysis04.Name = "mltAnalysis04"
        Me.mltAnalysis04.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis04.TabIndex = 11
        Me.mltAnalysis04.USIAqua = True
        Me.mltAnalysis04.ValueToClear = Nothing
        '
        'lblAnalysis04
        '
        Me.lblAnalysis04.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis04.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis04.Location = New System.Drawing.Point(6, 92)
        Me.lblAnalysis04.Name = "lblAnalysis04"
        Me.lblAnalysis04.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis04.TabIndex = 9
        Me.lblAnalysis04.Tag = ""
        Me.lblAnalysis04.Text = "Analysis 04:"
        Me.lblAnalysis04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis03
        '
        Me.chkAnalysis03.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis03.Location = New System.Drawing.Point(120, 68)
        Me.chkAnalysis03.Name = "chkAnalysis03"
        Me.chkAnalysis03.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis03.TabIndex = 7
        '
        'mltAnalysis03
        '
        Me.mltAnalysis03.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis03.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis03.ControlID = Nothing
        Me.mltAnalysis03.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis03.Enabled = False
        Me.mltAnalysis03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis03.Location = New System.Drawing.Point(138, 68)
        Me.mltAnalysis03.Name = "mltAnalysis03"
        Me.mltAnalysis03.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis03.TabIndex = 8
        Me.mltAnalysis03.USIAqua = True
        Me.mltAnalysis03.ValueToClear = Nothing
        '
        'lblAnalysis03
        '
        Me.lblAnalysis03.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis03.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis03.Location = New System.Drawing.Point(6, 68)
        Me.lblAnalysis03.Name = "lblAnalysis03"
        Me.lblAnalysis03.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis03.TabIndex = 6
        Me.lblAnalysis03.Tag = ""
        Me.lblAnalysis03.Text = "Analysis 03:"
        Me.lblAnalysis03.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis07
        '
        Me.chkAnalysis07.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis07.Location = New System.Drawing.Point(120, 164)
        Me.chkAnalysis07.Name = "chkAnalysis07"
        Me.chkAnalysis07.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis07.TabIndex = 19
        '
        'mltAnalysis07
        '
        Me.mltAnalysis07.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis07.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis07.ControlID = Nothing
        Me.mltAnalysis07.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis07.Enabled = False
        Me.mltAnalysis07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis07.Location = New System.Drawing.Point(138, 164)
        Me.mltAnalysis07.Name = "mltAnalysis07"
        Me.mltAnalysis07.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis07.TabIndex = 20
        Me.mltAnalysis07.USIAqua = True
        Me.mltAnalysis07.ValueToClear = Nothing
        '
        'lblAnalysis07
        '
        Me.lblAnalysis07.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis07.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis07.Location = New System.Drawing.Point(6, 164)
        Me.lblAnalysis07.Name = "lblAnalysis07"
        Me.lblAnalysis07.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis07.TabIndex = 18
        Me.lblAnalysis07.Tag = ""
        Me.lblAnalysis07.Text = "Analysis 07:"
        Me.lblAnalysis07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis08
        '
        Me.chkAnalysis08.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis08.Location = New System.Drawing.Point(120, 188)
        Me.chkAnalysis08.Name = "chkAnalysis08"
        Me.chkAnalysis08.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis08.TabIndex = 22
        '
        'mltAnalysis08
        '
        Me.mltAnalysis08.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis08.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis08.ControlID = Nothing
        Me.mltAnalysis08.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis08.Enabled = False
        Me.mltAnalysis08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis08.Location = New System.Drawing.Point(138, 188)
        Me.mltAnalysis08.Name = "mltAnalysis08"
        Me.mltAnalysis08.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis08.TabIndex = 23
        Me.mltAnalysis08.USIAqua = True
        Me.mltAnalysis08.ValueToClear = Nothing
        '
        'lblAnalysis08
        '
        Me.lblAnalysis08.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis08.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis08.Location = New System.Drawing.Point(6, 188)
        Me.lblAnalysis08.Name = "lblAnalysis08"
        Me.lblAnalysis08.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis08.TabIndex = 21
        Me.lblAnalysis08.Tag = ""
        Me.lblAnalysis08.Text = "Analysis 08:"
        Me.lblAnalysis08.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAnalysis09
        '
        Me.chkAnalysis09.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkAnalysis09.Location = New System.Drawing.Point(120, 212)
        Me.chkAnalysis09.Name = "chkAnalysis09"
        Me.chkAnalysis09.Size = New System.Drawing.Size(13, 21)
        Me.chkAnalysis09.TabIndex = 25
        '
        'mltAnalysis09
        '
        Me.mltAnalysis09.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltAnalysis09.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltAnalysis09.ControlID = Nothing
        Me.mltAnalysis09.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltAnalysis09.Enabled = False
        Me.mltAnalysis09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltAnalysis09.Location = New System.Drawing.Point(138, 212)
        Me.mltAnalysis09.Name = "mltAnalysis09"
        Me.mltAnalysis09.Size = New System.Drawing.Size(186, 21)
        Me.mltAnalysis09.TabIndex = 26
        Me.mltAnalysis09.USIAqua = True
        Me.mltAnalysis09.ValueToClear = Nothing
        '
        'lblAnalysis09
        '
        Me.lblAnalysis09.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnalysis09.ForeColor = System.Drawing.Color.Blue
        Me.lblAnalysis09.Location = New System.Drawing.Point(6, 212)
        Me.lblAnalysis09.Name = "lblAnalysis09"
        Me.lblAnalysis09.Size = New System.Drawing.Size(112, 21)
        Me.lblAnalysis09.TabIndex = 24
        Me.lblAnalysis09.Tag = ""
        Me.lblAnalysis09.Text = "Analysis 09:"
        Me.lblAnalysis09.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboReverse
        '
        Me.cboReverse.ControlID = "XX7442"
        Me.cboReverse.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboReverse.DefaultEnteredUser = Nothing
        Me.cboReverse.DefaultPrev = Nothing
        Me.cboReverse.DefaultValue = Nothing
        Me.cboReverse.DoSearch = Nothing
        Me.cboReverse.DropDownWidth = 30
        Me.cboReverse.Enabled = False
        Me.cboReverse.Location = New System.Drawing.Point(141, 54)
        Me.cboReverse.Name = "cboReverse"
        Me.cboReverse.Size = New System.Drawing.Size(78, 21)
        Me.cboReverse.TabIndex = 2
        Me.cboReverse.USIAqua = False
        '
        'panLower
        '
        Me.panLower.Controls.Add(Me.btnCancel)
        Me.panLower.Controls.Add(Me.btnOK)
        Me.panLower.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panLower.Location = New System.Drawing.Point(0, 519)
        Me.panLower.Name = "panLower"
        Me.panLower.Size = New System.Drawing.Size(344, 37)
        Me.panLower.TabIndex = 10
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(258, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST12"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(178, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST11"
        Me.btnOK.Text = "OK"
        '
        'chkOrdHdrDept
        '
        Me.chkOrdHdrDept.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkOrdHdrDept.Location = New System.Drawing.Point(123, 78)
        Me.chkOrdHdrDept.Name = "chkOrdHdrDept"
        Me.chkOrdHdrDept.Size = New System.Drawing.Size(13, 21)
        Me.chkOrdHdrDept.TabIndex = 4
        '
        'lblOrderDept
        '
        Me.lblOrderDept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderDept.ForeColor = System.Drawing.Color.Blue
        Me.lblOrderDept.Location = New System.Drawing.Point(1, 78)
        Me.lblOrderDept.Name = "lblOrderDept"
        Me.lblOrderDept.Size = New System.Drawing.Size(120, 21)
        Me.lblOrderDept.TabIndex = 3
        Me.lblOrderDept.Tag = "ST13"
        Me.lblOrderDept.Text = "Order Department:"
        Me.lblOrderDept.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltOrdHdrDept
        '
        Me.mltOrdHdrDept.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltOrdHdrDept.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltOrdHdrDept.ControlID = Nothing
        Me.mltOrdHdrDept.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltOrdHdrDept.Enabled = False
        Me.mltOrdHdrDept.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltOrdHdrDept.Location = New System.Drawing.Point(141, 78)
        Me.mltOrdHdrDept.Name = "mltOrdHdrDept"
        Me.mltOrdHdrDept.Size = New System.Drawing.Size(186, 21)
        Me.mltOrdHdrDept.TabIndex = 5
        Me.mltOrdHdrDept.USIAqua = True
        Me.mltOrdHdrDept.ValueToClear = Nothing
        '
        'mltGLAcctType
        '
        Me.mltGLAcctType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltGLAcctType.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltGLAcctType.ControlID = Nothing
        Me.mltGLAcctType.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltGLAcctType.Enabled = False
        Me.mltGLAcctType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltGLAcctType.Location = New System.Drawing.Point(141, 101)
        Me.mltGLAcctType.Name = "mltGLAcctType"
        Me.mltGLAcctType.Size = New System.Drawing.Size(186, 21)
        Me.mltGLAcctType.TabIndex = 8
        Me.mltGLAcctType.USIAqua = True
        Me.mltGLAcctType.ValueToClear = Nothing
        '
        'chkGLAcctType
        '
        Me.chkGLAcctType.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkGLAcctType.Location = New System.Drawing.Point(123, 101)
        Me.chkGLAcctType.Name = "chkGLAcctType"
        Me.chkGLAcctType.Size = New System.Drawing.Size(13, 21)
        Me.chkGLAcctType.TabIndex = 7
        '
        'lblGLAcctType
        '
        Me.lblGLAcctType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGLAcctType.ForeColor = System.Drawing.Color.Blue
        Me.lblGLAcctType.Location = New System.Drawing.Point(1, 101)
        Me.lblGLAcctType.Name = "lblGLAcctType"
        Me.lblGLAcctType.Size = New System.Drawing.Size(120, 21)
        Me.lblGLAcctType.TabIndex = 6
        Me.lblGLAcctType.Tag = "ST14"
        Me.lblGLAcctType.Text = "GL Account Type:"
        Me.lblGLAcctType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltBook
        '
        Me.mltBook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltBook.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltBook.ControlID = Nothing
        Me.mltBook.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltBook.Enabled = False
        Me.mltBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltBook.Location = New System.Drawing.Point(141, 125)
        Me.mltBook.Name = "mltBook"
        Me.mltBook.Size = New System.Drawing.Size(186, 21)
        Me.mltBook.TabIndex = 13
        Me.mltBook.USIAqua = True
        Me.mltBook.ValueToClear = Nothing
        '
        'chkBook
        '
        Me.chkBook.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkBook.Location = New System.Drawing.Point(123, 125)
        Me.chkBook.Name = "chkBook"
        Me.chkBook.Size = New System.Drawing.Size(13, 21)
        Me.chkBook.TabIndex = 12
        '
        'lblBook
        '
        Me.lblBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBook.ForeColor = System.Drawing.Color.Blue
        Me.lblBook.Location = New System.Drawing.Point(1, 125)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(120, 21)
        Me.lblBook.TabIndex = 11
        Me.lblBook.Tag = ""
        Me.lblBook.Text = "Book:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltDimension01
        '
        Me.mltDimension01.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltDimension01.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension01.ControlID = Nothing
        Me.mltDimension01.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltDimension01.Enabled = False
        Me.mltDimension01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltDimension01.Location = New System.Drawing.Point(141, 149)
        Me.mltDimension01.Name = "mltDimension01"
        Me.mltDimension01.Size = New System.Drawing.Size(186, 21)
        Me.mltDimension01.TabIndex = 16
        Me.mltDimension01.USIAqua = True
        Me.mltDimension01.ValueToClear = Nothing
        '
        'chkDimension01
        '
        Me.chkDimension01.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDimension01.Location = New System.Drawing.Point(123, 149)
        Me.chkDimension01.Name = "chkDimension01"
        Me.chkDimension01.Size = New System.Drawing.Size(13, 21)
        Me.chkDimension01.TabIndex = 15
        '
        'lblDimension01
        '
        Me.lblDimension01.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDimension01.ForeColor = System.Drawing.Color.Blue
        Me.lblDimension01.Location = New System.Drawing.Point(1, 149)
        Me.lblDimension01.Name = "lblDimension01"
        Me.lblDimension01.Size = New System.Drawing.Size(120, 21)
        Me.lblDimension01.TabIndex = 14
        Me.lblDimension01.Tag = ""
        Me.lblDimension01.Text = "Dimension 01:"
        Me.lblDimension01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mltDimension02
        '
        Me.mltDimension02.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mltDimension02.ButtonBackColor = System.Drawing.SystemColors.Control
        Me.mltDimension02.ControlID = Nothing
        Me.mltDimension02.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.mltDimension02.Enabled = False
        Me.mltDimension02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mltDimension02.Location = New System.Drawing.Point(141, 173)
        Me.mltDimension02.Name = "mltDimension02"
        Me.mltDimension02.Size = New System.Drawing.Size(186, 21)
        Me.mltDimension02.TabIndex = 19
        Me.mltDimension02.USIAqua = True
        Me.mltDimension02.ValueToClear = Nothing
        '
        'chkDimension02
        '
        Me.chkDimension02.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkDimension02.Location = New System.Drawing.Point(123, 173)
        Me.chkDimension02.Name = "chkDimension02"
        Me.chkDimension02.Size = New System.Drawing.Size(13, 21)
        Me.chkDimension02.TabIndex = 18
        '
        'lblDimension02
        '
        Me.lblDimension02.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDimension02.ForeColor = System.Drawing.Color.Blue
        Me.lblDimension02.Location = New System.Drawing.Point(1, 173)
        Me.lblDimension02.Name = "lblDimension02"
        Me.lblDimension02.Size = New System.Drawing.Size(120, 21)
        Me.lblDimension02.TabIndex = 17
        Me.lblDimension02.Tag = ""
        Me.lblDimension02.Text = "Dimension 02:"
        Me.lblDimension02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'wdEditMultipleRetrievals
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(344, 556)
        Me.Controls.Add(Me.mltDimension02)
        Me.Controls.Add(Me.chkDimension02)
        Me.Controls.Add(Me.lblDimension02)
        Me.Controls.Add(Me.mltDimension01)
        Me.Controls.Add(Me.chkDimension01)
        Me.Controls.Add(Me.lblDimension01)
        Me.Controls.Add(Me.mltBook)
        Me.Controls.Add(Me.chkBook)
        Me.Controls.Add(Me.lblBook)
        Me.Controls.Add(Me.mltGLAcctType)
        Me.Controls.Add(Me.chkGLAcctType)
        Me.Controls.Add(Me.lblGLAcctType)
        Me.Controls.Add(Me.mltOrdHdrDept)
        Me.Controls.Add(Me.chkOrdHdrDept)
        Me.Controls.Add(Me.panLower)
        Me.Controls.Add(Me.cboReverse)
        Me.Controls.Add(Me.chkReverse)
        Me.Controls.Add(Me.lblReverse)
        Me.Controls.Add(Me.grpAnalysis)
        Me.Controls.Add(Me.lblOrderDept)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(321, 257)
        Me.Name = "wdEditMultipleRetrievals"
        Me.Tag = "ST1"
        Me.Text = "Edit Multiple Retrievals"
        Me.Controls.SetChildIndex(Me.lblOrderDept, 0)
        Me.Controls.SetChildIndex(Me.grpAnalysis, 0)
        Me.Controls.SetChildIndex(Me.lblReverse, 0)
        Me.Controls.SetChildIndex(Me.chkReverse, 0)
        Me.Controls.SetChildIndex(Me.cboReverse, 0)
        Me.Controls.SetChildIndex(Me.panLower, 0)
        Me.Controls.SetChildIndex(Me.chkOrdHdrDept, 0)
        Me.Controls.SetChildIndex(Me.mltOrdHdrDept, 0)
        Me.Controls.SetChildIndex(Me.lblGLAcctType, 0)
        Me.Controls.SetChildIndex(Me.chkGLAcctType, 0)
        Me.Controls.SetChildIndex(Me.mltGLAcctType, 0)
        Me.Controls.SetChildIndex(Me.lblBook, 0)
        Me.Controls.SetChildIndex(Me.chkBook, 0)
        Me.Controls.SetChildIndex(Me.mltBook, 0)
        Me.Controls.SetChildIndex(Me.lblDimension01, 0)
        Me.Controls.SetChildIndex(Me.chkDimension01, 0)
        Me.Controls.SetChildIndex(Me.mltDimension01, 0)
        Me.Controls.SetChildIndex(Me.lblDimension02, 0)
        Me.Controls.SetChildIndex(Me.chkDimension02, 0)
        Me.Controls.SetChildIndex(Me.mltDimension02, 0)
        Me.grpAnalysis.ResumeLayout(False)
        Me.panLower.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents chkReverse As System.Windows.Forms.CheckBox
    Friend WithEvents grpAnalysis As System.Windows.Forms.GroupBox
    Friend WithEvents chkAnalysis01 As CheckBox
    Friend WithEvents mltAnalysis01 As USIMultiBox
    Friend WithEvents chkAnalysis02 As CheckBox
    Friend WithEvents mltAnalysis02 As USIMultiBox
    Friend WithEvents lblAnalysis02 As Label
    Friend WithEvents chkAnalysis05 As CheckBox
    Friend WithEvents mltAnalysis05 As USIMultiBox
    Friend WithEvents lblAnalysis05 As Label
    Friend WithEvents chkAnalysis06 As CheckBox
    Friend WithEvents mltAnalysis06 As USIMultiBox
    Friend WithEvents lblAnalysis06 As Label
    Friend WithEvents chkAnalysis04 As CheckBox
    Friend WithEvents mltAnalysis04 As USIMultiBox
    Friend WithEvents lblAnalysis04 As Label
    Friend WithEvents chkAnalysis03 As CheckBox
    Friend WithEvents mltAnalysis03 As USIMultiBox
    Friend WithEvents lblAnalysis03 As Label
    Friend WithEvents chkAnalysis07 As CheckBox
    Friend WithEvents mltAnalysis07 As USIMultiBox
    Friend WithEvents lblAnalysis07 As Label
    Friend WithEvents chkAnalysis08 As CheckBox
    Friend WithEvents mltAnalysis08 As USIMultiBox
    Friend WithEvents lblAnalysis08 As Label
    Friend WithEvents chkAnalysis09 As CheckBox
    Friend WithEvents mltAnalysis09 As USIMultiBox
    Friend WithEvents lblAnalysis09 As Label
    Friend WithEvents panLower As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblAnalysis01 As Label
    Friend WithEvents cboReverse As USIComboBox
    Friend WithEvents lblReverse As Label
    Friend WithEvents lblOrderDept As Label
    Friend WithEvents mltOrdHdrDept As USIMultiBox
    Friend WithEvents mltGLAcctType As USIMultiBox
    Friend WithEvents chkGLAcctType As CheckBox
    Friend WithEvents lblGLAcctType As Label
    Friend WithEvents chkAnalysis10 As CheckBox
    Friend WithEvents mltAnalysis10 As USIMultiBox
    Friend WithEvents lblAnalysis10 As Label
    Friend WithEvents chkAnalysis11 As CheckBox
    Friend WithEvents mltAnalysis11 As USIMultiBox
    Friend WithEvents lblAnalysis11 As Label
    Friend WithEvents chkAnalysis12 As CheckBox
    Friend WithEvents mltAnalysis12 As USIMultiBox
    Friend WithEvents lblAnalysis12 As Label
    Friend WithEvents mltBook As USIMultiBox
    Friend WithEvents chkBook As CheckBox
    Friend WithEvents lblBook As Label
    Friend WithEvents mltDimension01 As USIMultiBox
    Friend WithEvents chkDimension01 As CheckBox
    Friend WithEvents lblDimension01 As Label
    Friend WithEvents mltDimension02 As USIMultiBox
    Friend WithEvents chkDimension02 As CheckBox
    Friend WithEvents lblDimension02 As Label
    Friend WithEvents chkOrdHdrDept As CheckBox
End Class
