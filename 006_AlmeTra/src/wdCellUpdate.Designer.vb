<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdCellUpdate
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

    Friend WithEvents imgMain As System.Windows.Forms.ImageList
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCell As System.Windows.Forms.Label
    Friend WithEvents lblCellVal As System.Windows.Forms.Label
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents nmkEnd As AlmeTra.GARSAZANumericMask
    Friend WithEvents lblEnd As System.Windows.Forms.Label
    Friend WithEvents lblBegin As System.Windows.Forms.Label
    Friend WithEvents nmkBegin As AlmeTra.GARSAZANumericMask
    Friend WithEvents cboGroup As AlmeTra.USIComboBox
    Friend WithEvents cboSource As AlmeTra.USIComboBox
    Friend WithEvents grdUpdates As System.Windows.Forms.DataGridView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents UsiPopup1 As AlmeTra.ExcelReportingPopup
    Friend WithEvents mnuPopupDelete As System.Windows.Forms.MenuItem
    Friend WithEvents btnClear As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdCellUpdate))
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.panTop = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.nmkEnd = New AlmeTra.GARSAZANumericMask()
        Me.cboSource = New AlmeTra.USIComboBox()
        Me.cboGroup = New AlmeTra.USIComboBox()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.lblCellVal = New System.Windows.Forms.Label()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.nmkBegin = New AlmeTra.GARSAZANumericMask()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblBegin = New System.Windows.Forms.Label()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.grdUpdates = New System.Windows.Forms.DataGridView()
        Me.UsiPopup1 = New AlmeTra.ExcelReportingPopup()
        Me.mnuPopupDelete = New System.Windows.Forms.MenuItem()
        Me.panTop.SuspendLayout()
        Me.panButtons.SuspendLayout()
        CType(Me.grdUpdates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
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
        'panTop
        '
        Me.panTop.Controls.Add(Me.btnClear)
        Me.panTop.Controls.Add(Me.nmkEnd)
        Me.panTop.Controls.Add(Me.cboSource)
        Me.panTop.Controls.Add(Me.cboGroup)
        Me.panTop.Controls.Add(Me.lblUpdate)
        Me.panTop.Controls.Add(Me.lblCellVal)
        Me.panTop.Controls.Add(Me.lblCell)
        Me.panTop.Controls.Add(Me.nmkBegin)
        Me.panTop.Controls.Add(Me.lblEnd)
        Me.panTop.Controls.Add(Me.lblBegin)
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 49)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(854, 84)
        Me.panTop.TabIndex = 0
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(773, 8)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 21)
        Me.btnClear.TabIndex = 9
        Me.btnClear.Tag = "ST10"
        Me.btnClear.Text = "Clear"
        '
        'nmkEnd
        '
        Me.nmkEnd.DataColumn = Nothing
        Me.nmkEnd.DefaultEnteredUser = Nothing
        Me.nmkEnd.DefaultPrev = Nothing
        Me.nmkEnd.DefaultValue = Nothing
        Me.nmkEnd.DigitDefinition.TotalDigits = 6
        Me.nmkEnd.DoSearch = Nothing
        Me.nmkEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkEnd.Location = New System.Drawing.Point(218, 56)
        Me.nmkEnd.Name = "nmkEnd"
        Me.nmkEnd.Size = New System.Drawing.Size(48, 21)
        Me.nmkEnd.TabIndex = 8
        Me.nmkEnd.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboSource
        '
        Me.cboSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSource.ControlID = "XX7442"
        Me.cboSource.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboSource.DefaultEnteredUser = Nothing
        Me.cboSource.DefaultPrev = Nothing
        Me.cboSource.DefaultValue = Nothing
        Me.cboSource.DoSearch = Nothing
        Me.cboSource.DropDownWidth = 30
        Me.cboSource.Location = New System.Drawing.Point(218, 33)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(632, 21)
        Me.cboSource.TabIndex = 4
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
        Me.cboGroup.Location = New System.Drawing.Point(80, 33)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(137, 21)
        Me.cboGroup.TabIndex = 3
        Me.cboGroup.USIAqua = False
        '
        'lblUpdate
        '
        Me.lblUpdate.ForeColor = System.Drawing.Color.Blue
        Me.lblUpdate.Location = New System.Drawing.Point(18, 33)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(60, 21)
        Me.lblUpdate.TabIndex = 2
        Me.lblUpdate.Tag = "ST6"
        Me.lblUpdate.Text = "Update:"
        Me.lblUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCellVal
        '
        Me.lblCellVal.Location = New System.Drawing.Point(80, 9)
        Me.lblCellVal.Name = "lblCellVal"
        Me.lblCellVal.Size = New System.Drawing.Size(54, 21)
        Me.lblCellVal.TabIndex = 1
        Me.lblCellVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCell
        '
        Me.lblCell.ForeColor = System.Drawing.Color.Blue
        Me.lblCell.Location = New System.Drawing.Point(19, 10)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(60, 21)
        Me.lblCell.TabIndex = 0
        Me.lblCell.Tag = "ST5"
        Me.lblCell.Text = "Cell:"
        Me.lblCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nmkBegin
        '
        Me.nmkBegin.DataColumn = Nothing
        Me.nmkBegin.DefaultEnteredUser = Nothing
        Me.nmkBegin.DefaultPrev = Nothing
        Me.nmkBegin.DefaultValue = ""
        Me.nmkBegin.DigitDefinition.TotalDigits = 6
        Me.nmkBegin.DoSearch = Nothing
        Me.nmkBegin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkBegin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkBegin.Location = New System.Drawing.Point(80, 56)
        Me.nmkBegin.Name = "nmkBegin"
        Me.nmkBegin.ReadOnly = True
        Me.nmkBegin.Size = New System.Drawing.Size(48, 21)
        Me.nmkBegin.TabIndex = 6
        Me.nmkBegin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEnd
        '
        Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.Color.Blue
        Me.lblEnd.Location = New System.Drawing.Point(137, 56)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.Size = New System.Drawing.Size(80, 21)
        Me.lblEnd.TabIndex = 7
        Me.lblEnd.Tag = "ST9"
        Me.lblEnd.Text = "Last Row:"
        Me.lblEnd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBegin
        '
        Me.lblBegin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBegin.ForeColor = System.Drawing.Color.Blue
        Me.lblBegin.Location = New System.Drawing.Point(4, 56)
        Me.lblBegin.Name = "lblBegin"
        Me.lblBegin.Size = New System.Drawing.Size(74, 21)
        Me.lblBegin.TabIndex = 5
        Me.lblBegin.Tag = "ST8"
        Me.lblBegin.Text = "First Row:"
        Me.lblBegin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.btnApply)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 399)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(854, 33)
        Me.panButtons.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(694, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST3"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(614, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Tag = "ST2"
        Me.btnOK.Text = "OK"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Enabled = False
        Me.btnApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Location = New System.Drawing.Point(774, 5)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 21)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Tag = "ST4"
        Me.btnApply.Text = "Apply"
        '
        'grdUpdates
        '
        Me.grdUpdates.ContextMenu = Me.UsiPopup1
        Me.grdUpdates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdUpdates.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdUpdates.Location = New System.Drawing.Point(0, 133)
        Me.grdUpdates.Name = "grdUpdates"
        Me.grdUpdates.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdUpdates.Size = New System.Drawing.Size(854, 266)
        Me.grdUpdates.TabIndex = 0
        Me.grdUpdates.Tag = "UG7"
        '
        'wdCellUpdate
        '
        Me.AcceptButton = Me.btnApply
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(854, 432)
        Me.Controls.Add(Me.grdUpdates)
        Me.Controls.Add(Me.panButtons)
        Me.Controls.Add(Me.panTop)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "wdCellUpdate"
        Me.Tag = "ST1"
        Me.Text = "Cell Updates"
        Me.Controls.SetChildIndex(Me.panTop, 0)
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.grdUpdates, 0)
        Me.panTop.ResumeLayout(False)
        Me.panTop.PerformLayout()
        Me.panButtons.ResumeLayout(False)
        CType(Me.grdUpdates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
