<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdTaxDetail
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdTaxDetail))
        Me.UsiPopup1 = New AlmeTra.ExcelReportingPopup()
        Me.mnuPopupExport = New System.Windows.Forms.MenuItem()
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.imgGrid = New System.Windows.Forms.ImageList(Me.components)
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.grdTaxDetail = New System.Windows.Forms.DataGridView()
        Me.panFilter = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        CType(Me.grdTaxDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsiPopup1
        '
        Me.UsiPopup1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPopupExport})
        '
        'mnuPopupExport
        '
        Me.mnuPopupExport.Index = 0
        Me.mnuPopupExport.Text = "Export to Worksheet"
        '
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
        Me.imgMain.Images.SetKeyName(1, "")
        '
        'imgGrid
        '
        Me.imgGrid.ImageStream = CType(resources.GetObject("imgGrid.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgGrid.TransparentColor = System.Drawing.Color.Transparent
        Me.imgGrid.Images.SetKeyName(0, "")
        Me.imgGrid.Images.SetKeyName(1, "")
        Me.imgGrid.Images.SetKeyName(2, "")
        '
        'panBottom
        '
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 353)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(915, 19)
        Me.panBottom.TabIndex = 2
        Me.panBottom.Visible = False
        '
        'grdTaxDetail
        '
        Me.grdTaxDetail.ContextMenu = Me.UsiPopup1
        Me.grdTaxDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTaxDetail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTaxDetail.Location = New System.Drawing.Point(0, 117)
        Me.grdTaxDetail.Name = "grdTaxDetail"
        Me.grdTaxDetail.Size = New System.Drawing.Size(915, 236)
        Me.grdTaxDetail.TabIndex = 1
        Me.grdTaxDetail.Tag = "UG2"
        '
        'panFilter
        '
        Me.panFilter.Controls.Add(Me.lblTitle)
        Me.panFilter.Controls.Add(Me.btnRefresh)
        Me.panFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilter.Location = New System.Drawing.Point(0, 49)
        Me.panFilter.Name = "panFilter"
        Me.panFilter.Size = New System.Drawing.Size(915, 68)
        Me.panFilter.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Blue
        Me.lblTitle.Location = New System.Drawing.Point(5, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(769, 23)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.UseMnemonic = False
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.btnRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRefresh.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(835, 41)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 21)
        Me.btnRefresh.TabIndex = 11
        Me.btnRefresh.Tag = "ST7"
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = False
        '
        'wdTaxDetail
        '
        Me.AcceptButton = Me.btnRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(915, 372)
        Me.Controls.Add(Me.grdTaxDetail)
        Me.Controls.Add(Me.panFilter)
        Me.Controls.Add(Me.panBottom)
        Me.MinimumSize = New System.Drawing.Size(685, 230)
        Me.Name = "wdTaxDetail"
        Me.Text = "Tax Details"
        Me.Controls.SetChildIndex(Me.panBottom, 0)
        Me.Controls.SetChildIndex(Me.panFilter, 0)
        Me.Controls.SetChildIndex(Me.grdTaxDetail, 0)
        CType(Me.grdTaxDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panFilter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgMain As System.Windows.Forms.ImageList
    Friend WithEvents imgGrid As System.Windows.Forms.ImageList
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents grdTaxDetail As System.Windows.Forms.DataGridView
    Friend WithEvents panFilter As System.Windows.Forms.Panel
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents UsiPopup1 As AlmeTra.ExcelReportingPopup
    Friend WithEvents mnuPopupExport As System.Windows.Forms.MenuItem
End Class
