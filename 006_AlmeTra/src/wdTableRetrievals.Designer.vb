Partial Class wdTableRetrievals
    Inherits GARSAZAExcelBaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If mstrLegendWindowKey IsNot Nothing Then
            Me.CloseChild(Me.mstrLegendWindowKey)
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As GARSAZAComboBox
    Friend WithEvents panAddEdit As System.Windows.Forms.Panel
    Friend WithEvents panDesc As System.Windows.Forms.Panel
    Friend WithEvents panSource As System.Windows.Forms.Panel
    Friend WithEvents lblSQL As System.Windows.Forms.Label
    Friend WithEvents txtSQL As System.Windows.Forms.TextBox
    Friend WithEvents panSQL As System.Windows.Forms.Panel
    Friend WithEvents panFiller As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdTableRetrievals))
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.chkDelete = New System.Windows.Forms.CheckBox()
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.cboType = New AlmeTra.USIComboBox()
        Me.panAddEdit = New System.Windows.Forms.Panel()
        Me.panSQL = New System.Windows.Forms.Panel()
        Me.txtSQL = New System.Windows.Forms.TextBox()
        Me.lblSQL = New System.Windows.Forms.Label()
        Me.panSource = New System.Windows.Forms.Panel()
        Me.panDesc = New System.Windows.Forms.Panel()
        Me.panFiller = New System.Windows.Forms.Panel()
        Me.panButtons.SuspendLayout()
        Me.panAddEdit.SuspendLayout()
        Me.panSQL.SuspendLayout()
        Me.panSource.SuspendLayout()
        Me.panDesc.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblType
        '
        Me.lblType.ForeColor = System.Drawing.Color.Blue
        Me.lblType.Location = New System.Drawing.Point(4, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(96, 23)
        Me.lblType.TabIndex = 0
        Me.lblType.Tag = "ST3"
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDesc
        '
        Me.lblDesc.ForeColor = System.Drawing.Color.Blue
        Me.lblDesc.Location = New System.Drawing.Point(3, 2)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(96, 23)
        Me.lblDesc.TabIndex = 0
        Me.lblDesc.Tag = "ST2"
        Me.lblDesc.Text = "Description:"
        Me.lblDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDesc
        '
        Me.txtDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesc.Location = New System.Drawing.Point(100, 2)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(542, 21)
        Me.txtDesc.TabIndex = 1
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.chkDelete)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 356)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(650, 32)
        Me.panButtons.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(567, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Tag = "ST7"
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(490, 6)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 21)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Tag = "ST6"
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
        Me.chkDelete.Tag = "ST5"
        Me.chkDelete.Text = "Delete:"
        Me.chkDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "legend.gif")
        '
        'cboType
        '
        Me.cboType.ControlID = "XX7442"
        Me.cboType.ControlType = IUSIUserControl.Type.DefaultControl
        Me.cboType.DefaultEnteredUser = Nothing
        Me.cboType.DefaultPrev = Nothing
        Me.cboType.DefaultValue = Nothing
        Me.cboType.DoSearch = Nothing
        Me.cboType.DropDownWidth = 30
        Me.cboType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboType.ItemHeight = 13
        Me.cboType.Location = New System.Drawing.Point(100, 0)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(197, 21)
        Me.cboType.TabIndex = 1
        Me.cboType.USIAqua = False
        '
        'panAddEdit
        '
        Me.panAddEdit.Controls.Add(Me.panSQL)
        Me.panAddEdit.Controls.Add(Me.panSource)
        Me.panAddEdit.Controls.Add(Me.panDesc)
        Me.panAddEdit.Controls.Add(Me.panFiller)
        Me.panAddEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAddEdit.Location = New System.Drawing.Point(0, 49)
        Me.panAddEdit.Name = "panAddEdit"
        Me.panAddEdit.Size = New System.Drawing.Size(650, 307)
        Me.panAddEdit.TabIndex = 10
        '
        'panSQL
        '
        Me.panSQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panSQL.Controls.Add(Me.txtSQL)
        Me.panSQL.Controls.Add(Me.lblSQL)
        Me.panSQL.Location = New System.Drawing.Point(0, 63)
        Me.panSQL.Name = "panSQL"
        Me.panSQL.Size = New System.Drawing.Size(650, 238)
        Me.panSQL.TabIndex = 6
        '
        'txtSQL
        '
        Me.txtSQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQL.Location = New System.Drawing.Point(100, 2)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.Size = New System.Drawing.Size(542, 232)
        Me.txtSQL.TabIndex = 5
        '
        'lblSQL
        '
        Me.lblSQL.ForeColor = System.Drawing.Color.Blue
        Me.lblSQL.Location = New System.Drawing.Point(4, 1)
        Me.lblSQL.Name = "lblSQL"
        Me.lblSQL.Size = New System.Drawing.Size(96, 23)
        Me.lblSQL.TabIndex = 4
        Me.lblSQL.Tag = "ST4"
        Me.lblSQL.Text = "SQL:"
        Me.lblSQL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panSource
        '
        Me.panSource.Controls.Add(Me.lblType)
        Me.panSource.Controls.Add(Me.cboType)
        Me.panSource.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSource.Location = New System.Drawing.Point(0, 40)
        Me.panSource.Name = "panSource"
        Me.panSource.Size = New System.Drawing.Size(650, 23)
        Me.panSource.TabIndex = 2
        '
        'panDesc
        '
        Me.panDesc.Controls.Add(Me.lblDesc)
        Me.panDesc.Controls.Add(Me.txtDesc)
        Me.panDesc.Dock = System.Windows.Forms.DockStyle.Top
        Me.panDesc.Location = New System.Drawing.Point(0, 15)
        Me.panDesc.Name = "panDesc"
        Me.panDesc.Size = New System.Drawing.Size(650, 25)
        Me.panDesc.TabIndex = 1
        '
        'panFiller
        '
        Me.panFiller.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFiller.Location = New System.Drawing.Point(0, 0)
        Me.panFiller.Name = "panFiller"
        Me.panFiller.Size = New System.Drawing.Size(650, 15)
        Me.panFiller.TabIndex = 0
        '
        'wdTableRetrievals
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(650, 388)
        Me.Controls.Add(Me.panAddEdit)
        Me.Controls.Add(Me.panButtons)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "wdTableRetrievals"
        Me.Tag = "ST1"
        Me.Text = "Table Configuration"
        Me.Controls.SetChildIndex(Me.panButtons, 0)
        Me.Controls.SetChildIndex(Me.panAddEdit, 0)
        Me.panButtons.ResumeLayout(False)
        Me.panAddEdit.ResumeLayout(False)
        Me.panSQL.ResumeLayout(False)
        Me.panSQL.PerformLayout()
        Me.panSource.ResumeLayout(False)
        Me.panDesc.ResumeLayout(False)
        Me.panDesc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
