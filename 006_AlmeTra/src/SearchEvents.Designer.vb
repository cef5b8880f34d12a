<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchEvents
    Inherits AlmeTra.USIExcelBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panTitle = New System.Windows.Forms.Panel()
        Me.lblWindowSubtitle = New System.Windows.Forms.Label()
        Me.panFilter = New System.Windows.Forms.Panel()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.objEndDate = New AlmeTra.USIDateMask()
        Me.lblDateRange = New System.Windows.Forms.Label()
        Me.objStartDate = New AlmeTra.USIDateMask()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblHyphen = New System.Windows.Forms.Label()
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grdEvents = New System.Windows.Forms.DataGridView()
        Me.panTitle.SuspendLayout()
        Me.panFilter.SuspendLayout()
        Me.panBottom.SuspendLayout()
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panTitle
        '
        Me.panTitle.Controls.Add(Me.lblWindowSubtitle)
        Me.panTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTitle.Location = New System.Drawing.Point(0, 25)
        Me.panTitle.Name = "panTitle"
        Me.panTitle.Size = New System.Drawing.Size(800, 38)
        Me.panTitle.TabIndex = 0
        '
        'lblWindowSubtitle
        '
        Me.lblWindowSubtitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWindowSubtitle.ForeColor = System.Drawing.Color.Blue
        Me.lblWindowSubtitle.Location = New System.Drawing.Point(3, 9)
        Me.lblWindowSubtitle.Name = "lblWindowSubtitle"
        Me.lblWindowSubtitle.Size = New System.Drawing.Size(253, 21)
        Me.lblWindowSubtitle.TabIndex = 9
        Me.lblWindowSubtitle.Tag = ""
        Me.lblWindowSubtitle.Text = "Select Event"
        Me.lblWindowSubtitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panFilter
        '
        Me.panFilter.Controls.Add(Me.btnSearch)
        Me.panFilter.Controls.Add(Me.objEndDate)
        Me.panFilter.Controls.Add(Me.objStartDate)
        Me.panFilter.Controls.Add(Me.txtDescription)
        Me.panFilter.Controls.Add(Me.lblHyphen)
        Me.panFilter.Controls.Add(Me.lblDateRange)
        Me.panFilter.Controls.Add(Me.lblDescription)
        Me.panFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilter.Location = New System.Drawing.Point(0, 63)
        Me.panFilter.Name = "panFilter"
        Me.panFilter.Size = New System.Drawing.Size(800, 34)
        Me.panFilter.TabIndex = 1
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(717, 7)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(80, 21)
        Me.btnSearch.TabIndex = 6
        Me.btnSearch.Tag = ""
        Me.btnSearch.Text = "Search"
        '
        'objEndDate
        '
        Me.objEndDate.DefaultEnteredUser = Nothing
        Me.objEndDate.DefaultPrev = Nothing
        Me.objEndDate.DefaultValue = Nothing
        Me.objEndDate.DoSearch = Nothing
        Me.objEndDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objEndDate.Location = New System.Drawing.Point(507, 7)
        Me.objEndDate.Name = "objEndDate"
        Me.objEndDate.Size = New System.Drawing.Size(64, 21)
        Me.objEndDate.TabIndex = 5
        Me.objEndDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblDateRange
        '
        Me.lblDateRange.ForeColor = System.Drawing.Color.Blue
        Me.lblDateRange.Location = New System.Drawing.Point(355, 7)
        Me.lblDateRange.Name = "lblDateRange"
        Me.lblDateRange.Size = New System.Drawing.Size(67, 21)
        Me.lblDateRange.TabIndex = 2
        Me.lblDateRange.Tag = ""
        Me.lblDateRange.Text = "Date:"
        Me.lblDateRange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objStartDate
        '
        Me.objStartDate.DefaultEnteredUser = Nothing
        Me.objStartDate.DefaultPrev = Nothing
        Me.objStartDate.DefaultValue = Nothing
        Me.objStartDate.DoSearch = Nothing
        Me.objStartDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objStartDate.Location = New System.Drawing.Point(427, 7)
        Me.objStartDate.Name = "objStartDate"
        Me.objStartDate.Size = New System.Drawing.Size(64, 21)
        Me.objStartDate.TabIndex = 3
        Me.objStartDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(80, 7)
        Me.txtDescription.MaxLength = 50
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(254, 21)
        Me.txtDescription.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.ForeColor = System.Drawing.Color.Blue
        Me.lblDescription.Location = New System.Drawing.Point(9, 7)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(67, 21)
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Tag = ""
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHyphen
        '
        Me.lblHyphen.ForeColor = System.Drawing.Color.Blue
        Me.lblHyphen.Location = New System.Drawing.Point(489, 7)
        Me.lblHyphen.Name = "lblHyphen"
        Me.lblHyphen.Size = New System.Drawing.Size(12, 21)
        Me.lblHyphen.TabIndex = 4
        Me.lblHyphen.Tag = ""
        Me.lblHyphen.Text = "-"
        Me.lblHyphen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnSelect)
        Me.panBottom.Controls.Add(Me.cmdCancel)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 416)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(800, 34)
        Me.panBottom.TabIndex = 3
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelect.Location = New System.Drawing.Point(622, 6)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(80, 21)
        Me.btnSelect.TabIndex = 0
        Me.btnSelect.Tag = ""
        Me.btnSelect.Text = "Select"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(710, 6)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 21)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Tag = ""
        Me.cmdCancel.Text = "Cancel"
        '
        'grdEvents
        '
        Me.grdEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEvents.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdEvents.Location = New System.Drawing.Point(0, 97)
        Me.grdEvents.Name = "grdEvents"
        Me.grdEvents.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdEvents.Size = New System.Drawing.Size(800, 319)
        Me.grdEvents.TabIndex = 2
        Me.grdEvents.Tag = "UG24"
        '
        'SearchEvents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.grdEvents)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.panFilter)
        Me.Controls.Add(Me.panTitle)
        Me.Name = "SearchEvents"
        Me.Text = "Search Events"
        Me.Controls.SetChildIndex(Me.panTitle, 0)
        Me.Controls.SetChildIndex(Me.panFilter, 0)
        Me.Controls.SetChildIndex(Me.panBottom, 0)
        Me.Controls.SetChildIndex(Me.grdEvents, 0)
        Me.panTitle.ResumeLayout(False)
        Me.panFilter.ResumeLayout(False)
        Me.panFilter.PerformLayout()
        Me.panBottom.ResumeLayout(False)
        CType(Me.grdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTitle As Panel
    Friend WithEvents panFilter As Panel
    Friend WithEvents panBottom As Panel
    Friend WithEvents grdEvents As DataGridView
    Friend WithEvents lblWindowSubtitle As Label
    Friend WithEvents btnSearch As Button
    Friend WithEvents objEndDate As GARSAZADateMask
    Friend WithEvents lblDateRange As Label
    Friend WithEvents objStartDate As GARSAZADateMask
    Friend WithEvents txtDescription As TextBox
    Friend WithEvents lblDescription As Label
    Friend WithEvents lblHyphen As Label
    Friend WithEvents btnSelect As Button
    Friend WithEvents cmdCancel As Button
End Class
