<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdTaxDefaults
    Inherits AlmeTra.USIExcelBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents lblSep2 As System.Windows.Forms.Label
    Friend WithEvents objDateTo As AlmeTra.GARSAZAPopupCalendar
    Friend WithEvents objDateFrom As AlmeTra.GARSAZAPopupCalendar
    Friend WithEvents cboBook As AlmeTra.USIComboBox
    Friend WithEvents lblBook As System.Windows.Forms.Label
    Friend WithEvents lblDates As System.Windows.Forms.Label
    Friend WithEvents panDates As System.Windows.Forms.Panel
    Friend WithEvents panOrg As System.Windows.Forms.Panel
    Friend WithEvents panBook As System.Windows.Forms.Panel
    Friend WithEvents lblOrg As System.Windows.Forms.Label
    Friend WithEvents cboOrg As AlmeTra.USIComboBox
    Friend WithEvents pan As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdTaxDefaults))
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.pan = New System.Windows.Forms.Panel()
        Me.lblSep2 = New System.Windows.Forms.Label()
        Me.objDateTo = New AlmeTra.GARSAZAPopupCalendar()
        Me.objDateFrom = New AlmeTra.GARSAZAPopupCalendar()
        Me.cboBook = New AlmeTra.USIComboBox()
        Me.lblBook = New System.Windows.Forms.Label()
        Me.lblDates = New System.Windows.Forms.Label()
        Me.panDates = New System.Windows.Forms.Panel()
        Me.panBook = New System.Windows.Forms.Panel()
        Me.panOrg = New System.Windows.Forms.Panel()
        Me.lblOrg = New System.Windows.Forms.Label()
        Me.cboOrg = New AlmeTra.USIComboBox()
        Me.panButtons.SuspendLayout()
        Me.pan.SuspendLayout()
        Me.panBook.SuspendLayout()
        Me.panDates.SuspendLayout()
        Me.panOrg.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblDesc.Location = New System.Drawing.Point(4, 4)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(96, 23)
        Me.lblDesc.TabIndex = 2
        Me.lblDesc.Tag = "ST2"
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(102, 4)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(316, 21)
        Me.txtDesc.TabIndex = 3
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.chkDelete)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 162)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(423, 32)
        Me.panButtons.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(340, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Tag = "ST8"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(262, 6)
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
        Me.imgToolbar.Images.SetKeyName(0, "help.gif")
        Me.imgToolbar.Images.SetKeyName(1, "")
        '
        'pan
        '
        Me.pan.Controls.Add(Me.lblDesc)
        Me.pan.Controls.Add(Me.txtDesc)
        Me.pan.Dock = System.Windows.Forms.DockStyle.Top
        Me.pan.Location = New System.Drawing.Point(0, 107)
        Me.pan.Name = "pan"
        Me.pan.Size = New System.Drawing.Size(423, 30)
        Me.pan.TabIndex = 0
        '
        'lblSep2
        '
        Me.lblSep2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep2.ForeColor = System.Drawing.Color.Blue
        Me.lblSep2.Location = New System.Drawing.Point(182, 3)
        Me.lblSep2.Name = "lblSep2"
        Me.lblSep2.Size = New System.Drawing.Size(13, 21)
        Me.lblSep2.TabIndex = 2
        Me.lblSep2.Tag = ""
        Me.lblSep2.Text = "-"
        Me.lblSep2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'objDateTo
        '
        Me.objDateTo.ControlID = Nothing
        Me.objDateTo.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.objDateTo.DefaultEnteredUser = Nothing
        Me.objDateTo.DefaultPrev = Nothing
        Me.objDateTo.DefaultValue = Nothing
        Me.objDateTo.DoSearch = Nothing
        Me.objDateTo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objDateTo.Location = New System.Drawing.Point(196, 3)
        Me.objDateTo.Name = "objDateTo"
        Me.objDateTo.Size = New System.Drawing.Size(80, 21)
        Me.objDateTo.TabIndex = 3
        '
        'objDateFrom
        '
        Me.objDateFrom.ControlID = Nothing
        Me.objDateFrom.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.objDateFrom.DefaultEnteredUser = Nothing
        Me.objDateFrom.DefaultPrev = Nothing
        Me.objDateFrom.DefaultValue = Nothing
        Me.objDateFrom.DoSearch = Nothing
        Me.objDateFrom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.objDateFrom.Location = New System.Drawing.Point(102, 3)
        Me.objDateFrom.Name = "objDateFrom"
        Me.objDateFrom.Size = New System.Drawing.Size(80, 21)
        Me.objDateFrom.TabIndex = 1
        '
        'cboBook
        '
        Me.cboBook.ControlID = "XX7442"
        Me.cboBook.ControlType = AlmeTra.IUSIUserControl.Type.DefaultControl
        Me.cboBook.DefaultEnteredUser = Nothing
        Me.cboBook.DefaultPrev = Nothing
        Me.cboBook.DefaultValue = Nothing
        Me.cboBook.DoSearch = Nothing
        Me.cboBook.DropDownWidth = 30
        Me.cboBook.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBook.ItemHeight = 13
        Me.cboBook.Location = New System.Drawing.Point(103, 6)
        Me.cboBook.Name = "cboOrg"
        Me.cboBook.Size = New System.Drawing.Size(316, 21)
        Me.cboBook.TabIndex = 5
        '
        'lblBook
        '
        Me.lblBook.ForeColor = System.Drawing.Color.Blue
        Me.lblBook.Location = New System.Drawing.Point(4, 4)
        Me.lblBook.Name = "lblBook"
        Me.lblBook.Size = New System.Drawing.Size(96, 23)
        Me.lblBook.TabIndex = 4
        Me.lblBook.Tag = ""
        Me.lblBook.Text = "Book:"
        Me.lblBook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDates
        '
        Me.lblDates.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDates.ForeColor = System.Drawing.Color.Blue
        Me.lblDates.Location = New System.Drawing.Point(12, 3)
        Me.lblDates.Name = "lblDates"
        Me.lblDates.Size = New System.Drawing.Size(89, 21)
        Me.lblDates.TabIndex = 0
        Me.lblDates.Tag = "ST5"
        Me.lblDates.Text = "Dates:"
        Me.lblDates.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panDates
        '
        Me.panDates.Controls.Add(Me.objDateFrom)
        Me.panDates.Controls.Add(Me.lblSep2)
        Me.panDates.Controls.Add(Me.lblDates)
        Me.panDates.Controls.Add(Me.objDateTo)
        Me.panDates.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDates.Location = New System.Drawing.Point(0, 136)
        Me.panDates.Name = "panDates"
        Me.panDates.Size = New System.Drawing.Size(423, 30)
        Me.panDates.TabIndex = 1
        '
        'panBook
        '
        Me.panBook.Controls.Add(Me.cboBook)
        Me.panBook.Controls.Add(Me.lblBook)
        Me.panBook.Dock = System.Windows.Forms.DockStyle.Top
        Me.panBook.Location = New System.Drawing.Point(0, 78)
        Me.panBook.Name = "panBook"
        Me.panBook.Size = New System.Drawing.Size(423, 30)
        Me.panBook.TabIndex = 4
        '
        'panOrg
        '
        Me.panOrg.Controls.Add(Me.cboOrg)
        Me.panOrg.Controls.Add(Me.lblOrg)
        Me.panOrg.Dock = System.Windows.Forms.DockStyle.Top
        Me.panOrg.Location = New System.Drawing.Point(0, 49)
        Me.panOrg.Name = "panOrg"
        Me.panOrg.Size = New System.Drawing.Size(423, 30)
        Me.panOrg.TabIndex = 3
        '
        'lblOrg
        '
        Me.lblOrg.ForeColor = System.Drawing.Color.Blue
        Me.lblOrg.Location = New System.Drawing.Point(4, 4)
        Me.lblOrg.Name = "lblOrg"
        Me.lblOrg.Size = New System.Drawing.Size(96, 23)
        Me.lblOrg.TabIndex = 2
        Me.lblOrg.Tag = ""
        Me.lblOrg.Text = "Organization:"
        Me.lblOrg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cboOrg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOrg.ItemHeight = 13
        Me.cboOrg.Location = New System.Drawing.Point(103, 6)
        Me.cboOrg.Name = "cboOrg"
        Me.cboOrg.Size = New System.Drawing.Size(316, 21)
        Me.cboOrg.TabIndex = 3
        '
        'wdTaxDefaults
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(423, 225)
        Me.Controls.Add(Me.panDates)
        Me.Controls.Add(Me.pan)
        Me.Controls.Add(Me.panBook)
        Me.Controls.Add(Me.panOrg)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "wdTaxDefaults"
        Me.Tag = "ST1"
        Me.Text = "Column Defaults:"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panOrg, 0)
        Me.Controls.SetChildIndex(Me.panBook, 0)
        Me.Controls.SetChildIndex(Me.pan, 0)
        Me.Controls.SetChildIndex(Me.panDates, 0)
        Me.panButtons.ResumeLayout(False)
        Me.pan.ResumeLayout(False)
        Me.pan.PerformLayout()
        Me.panDates.ResumeLayout(False)
        Me.panBook.ResumeLayout(False)
        Me.panOrg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
