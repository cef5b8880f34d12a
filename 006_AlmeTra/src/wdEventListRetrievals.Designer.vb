<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdEventListRetrievals
    Inherits GARSAZAExcelBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GarsazaPopup1 As ExcelReportingPopup
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents panRetrievals As System.Windows.Forms.Panel
    Friend WithEvents lblRetrievals As System.Windows.Forms.Label
    Friend WithEvents grdRetrievals As System.Windows.Forms.DataGridView = New System.Windows.Forms.DataGridView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panFilter As System.Windows.Forms.Panel
    Friend WithEvents lblSheet As System.Windows.Forms.Label
    Friend WithEvents lblCell As System.Windows.Forms.Label
    Friend WithEvents txtColumn As System.Windows.Forms.TextBox
    Friend WithEvents nmkRow As GARSAZANumericMask
    Friend WithEvents cboSheet As GARSAZAComboBox
    Friend WithEvents lblDesc As GARSAZALabel
    Friend WithEvents imgCheck As System.Windows.Forms.ImageList
    Friend WithEvents mnuPopupEditMultiple As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopupSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPopupConfirmDelete As System.Windows.Forms.MenuItem
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdEventListRetrievals))
        Me.GarsazaPopup1 = New ExcelReportingPopup
        Me.mnuPopupEditMultiple = New System.Windows.Forms.MenuItem
        Me.mnuPopupConfirmDelete = New System.Windows.Forms.MenuItem
        Me.mnuPopupSep = New System.Windows.Forms.MenuItem
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.panRetrievals = New System.Windows.Forms.Panel
        Me.grdRetrievals = New System.Windows.Forms.DataGridView
        Me.panFilter = New System.Windows.Forms.Panel
        Me.lblDesc = New GARSAZALabel
        Me.cboSheet = New GARSAZAComboBox
        Me.nmkRow = New GARSAZANumericMask
        Me.txtColumn = New System.Windows.Forms.TextBox
        Me.lblCell = New System.Windows.Forms.Label
        Me.lblSheet = New System.Windows.Forms.Label
        Me.lblRetrievals = New System.Windows.Forms.Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.imgCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.panRetrievals.SuspendLayout()
        CType(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'GarsazaPopup1
        '
        Me.GarsazaPopup1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPopupEditMultiple, Me.mnuPopupConfirmDelete, Me.mnuPopupSep})
        '
        'mnuPopupEditMultiple
        '
        Me.mnuPopupEditMultiple.Index = 0
        Me.mnuPopupEditMultiple.Text = "Edit Multiple..."
        '
        'mnuPopupConfirmDelete
        '
        Me.mnuPopupConfirmDelete.Index = 1
        Me.mnuPopupConfirmDelete.Text = "Confirm Delete"
        '
        'mnuPopupSep
        '
        Me.mnuPopupSep.Index = 2
        Me.mnuPopupSep.Text = "-"
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "")
        '
        'panRetrievals
        '
        Me.panRetrievals.Controls.Add(Me.grdRetrievals)
        Me.panRetrievals.Controls.Add(Me.panFilter)
        Me.panRetrievals.Controls.Add(Me.lblRetrievals)
        Me.panRetrievals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panRetrievals.Location = New System.Drawing.Point(0, 173)
        Me.panRetrievals.Name = "panRetrievals"
        Me.panRetrievals.Size = New System.Drawing.Size(944, 224)
        Me.panRetrievals.TabIndex = 7
        '
        'grdRetrievals
        '
        Me.grdRetrievals.ContextMenu = Me.GarsazaPopup1
        Me.grdRetrievals.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRetrievals.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRetrievals.Location = New System.Drawing.Point(0, 57)
        Me.grdRetrievals.Name = "grdRetrievals"
        Me.grdRetrievals.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRetrievals.MultiSelect = True
        Me.grdRetrievals.Size = New System.Drawing.Size(944, 167)
        Me.grdRetrievals.TabIndex = 2
        Me.grdRetrievals.Tag = "UG24"
        '
        'panFilter
        '
        Me.panFilter.Controls.Add(Me.lblDesc)
        Me.panFilter.Controls.Add(Me.cboSheet)
        Me.panFilter.Controls.Add(Me.nmkRow)
        Me.panFilter.Controls.Add(Me.txtColumn)
        Me.panFilter.Controls.Add(Me.lblCell)
        Me.panFilter.Controls.Add(Me.lblSheet)
        Me.panFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilter.Location = New System.Drawing.Point(0, 24)
        Me.panFilter.Name = "panFilter"
        Me.panFilter.Size = New System.Drawing.Size(944, 33)
        Me.panFilter.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesc.Location = New System.Drawing.Point(344, 7)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(592, 21)
        Me.lblDesc.TabIndex = 5
        Me.lblDesc.Text = Nothing
        '
        'cboSheet
        '
        Me.cboSheet.ControlID = "XX7442"
        Me.cboSheet.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboSheet.DefaultEnteredUser = Nothing
        Me.cboSheet.DefaultPrev = Nothing
        Me.cboSheet.DefaultValue = Nothing
        Me.cboSheet.DoSearch = Nothing
        Me.cboSheet.DropDownWidth = 30
        Me.cboSheet.Location = New System.Drawing.Point(87, 7)
        Me.cboSheet.Name = "cboSheet"
        Me.cboSheet.Size = New System.Drawing.Size(111, 21)
        Me.cboSheet.TabIndex = 1
        Me.cboSheet.USIAqua = False
        '
        'nmkRow
        '
        Me.nmkRow.DataColumn = Nothing
        Me.nmkRow.DefaultEnteredUser = Nothing
        Me.nmkRow.DefaultPrev = Nothing
        Me.nmkRow.DefaultValue = ""
        Me.nmkRow.DigitDefinition.TotalDigits = 5
        Me.nmkRow.DoSearch = Nothing
        Me.nmkRow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nmkRow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nmkRow.Location = New System.Drawing.Point(292, 7)
        Me.nmkRow.Name = "nmkRow"
        Me.nmkRow.Size = New System.Drawing.Size(45, 21)
        Me.nmkRow.TabIndex = 4
        Me.nmkRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtColumn
        '
        Me.txtColumn.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtColumn.Location = New System.Drawing.Point(261, 7)
        Me.txtColumn.MaxLength = 2
        Me.txtColumn.Name = "txtColumn"
        Me.txtColumn.Size = New System.Drawing.Size(30, 21)
        Me.txtColumn.TabIndex = 3
        '
        'lblCell
        '
        Me.lblCell.ForeColor = System.Drawing.Color.Blue
        Me.lblCell.Location = New System.Drawing.Point(204, 8)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(58, 18)
        Me.lblCell.TabIndex = 2
        Me.lblCell.Tag = "ST4"
        Me.lblCell.Text = "Cell:"
        Me.lblCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSheet
        '
        Me.lblSheet.ForeColor = System.Drawing.Color.Blue
        Me.lblSheet.Location = New System.Drawing.Point(7, 8)
        Me.lblSheet.Name = "lblSheet"
        Me.lblSheet.Size = New System.Drawing.Size(80, 18)
        Me.lblSheet.TabIndex = 0
        Me.lblSheet.Tag = "ST3"
        Me.lblSheet.Text = "Worksheet:"
        Me.lblSheet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRetrievals
        '
        Me.lblRetrievals.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRetrievals.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRetrievals.ForeColor = System.Drawing.Color.Blue
        Me.lblRetrievals.Location = New System.Drawing.Point(0, 0)
        Me.lblRetrievals.Name = "lblRetrievals"
        Me.lblRetrievals.Size = New System.Drawing.Size(944, 24)
        Me.lblRetrievals.TabIndex = 0
        Me.lblRetrievals.Tag = "ST5"
        Me.lblRetrievals.Text = "Row && Cell Definitions"
        Me.lblRetrievals.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Splitter1.Location = New System.Drawing.Point(0, 170)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(944, 3)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'imgCheck
        '
        Me.imgCheck.ImageStream = CType(resources.GetObject("imgCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCheck.Images.SetKeyName(0, "")
        Me.imgCheck.Images.SetKeyName(1, "")
        '
        'wdEventListRetrievals
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(944, 397)
        Me.Controls.Add(Me.panRetrievals)
        Me.Controls.Add(Me.Splitter1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "wdEventListRetrievals"
        Me.Tag = "ST1"
        Me.Text = "Retrievals"
        Me.Controls.SetChildIndex(Me.Splitter1, 0)
        Me.Controls.SetChildIndex(Me.panRetrievals, 0)
        Me.panRetrievals.ResumeLayout(False)
        CType(Me.grdRetrievals, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFilter.ResumeLayout(False)
        Me.panFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
