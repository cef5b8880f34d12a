<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchRequisitionsWindow
    Inherits BaseSelectionWindow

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchRequisitionsWindow))
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.lblNumber = New System.Windows.Forms.Label()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdRequisitions = New System.Windows.Forms.DataGridView()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblRequisition = New System.Windows.Forms.Label()
        Me.txtRequisition = New System.Windows.Forms.TextBox()
        Me.txtSupplier = New System.Windows.Forms.TextBox()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.txtNumber = New System.Windows.Forms.MaskedTextBox()
        CType(Me.grdRequisitions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(705, 236)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 7
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(786, 236)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblNumber
        '
        Me.lblNumber.Location = New System.Drawing.Point(152, 27)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(75, 20)
        Me.lblNumber.TabIndex = 13
        Me.lblNumber.Text = "Numberwww"
        Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(2, 27)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(68, 20)
        Me.lblSearch.TabIndex = 16
        Me.lblSearch.Text = "Searchwww"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(786, 26)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 6
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(840, 18)
        Me.lblHeader.TabIndex = 23
        Me.lblHeader.Text = "Outlook Add-in Requisition Search"
        '
        'grdRequisitions
        '
        Me.grdRequisitions.AllowUserToAddRows = False
        Me.grdRequisitions.AllowUserToDeleteRows = False
        Me.grdRequisitions.AllowUserToOrderColumns = True
        Me.grdRequisitions.AllowUserToResizeRows = False
        Me.grdRequisitions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdRequisitions.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdRequisitions.CausesValidation = False
        Me.grdRequisitions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdRequisitions.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdRequisitions.Location = New System.Drawing.Point(5, 53)
        Me.grdRequisitions.MultiSelect = False
        Me.grdRequisitions.Name = "grdRequisitions"
        Me.grdRequisitions.RowHeadersVisible = False
        Me.grdRequisitions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdRequisitions.Size = New System.Drawing.Size(858, 176)
        Me.grdRequisitions.TabIndex = 10
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(78, 27)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(66, 22)
        Me.txtSearch.TabIndex = 2
        '
        'lblRequisition
        '
        Me.lblRequisition.Location = New System.Drawing.Point(527, 27)
        Me.lblRequisition.Name = "lblRequisition"
        Me.lblRequisition.Size = New System.Drawing.Size(93, 20)
        Me.lblRequisition.TabIndex = 25
        Me.lblRequisition.Text = "Requisitionwww"
        Me.lblRequisition.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRequisition
        '
        Me.txtRequisition.Location = New System.Drawing.Point(628, 27)
        Me.txtRequisition.Name = "txtRequisition"
        Me.txtRequisition.Size = New System.Drawing.Size(151, 22)
        Me.txtRequisition.TabIndex = 5
        '
        'txtSupplier
        '
        Me.txtSupplier.Location = New System.Drawing.Point(393, 27)
        Me.txtSupplier.Name = "txtSupplier"
        Me.txtSupplier.Size = New System.Drawing.Size(126, 22)
        Me.txtSupplier.TabIndex = 4
        '
        'lblSupplier
        '
        Me.lblSupplier.Location = New System.Drawing.Point(308, 27)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Size = New System.Drawing.Size(77, 20)
        Me.lblSupplier.TabIndex = 28
        Me.lblSupplier.Text = "Supplierwww"
        Me.lblSupplier.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNumber
        '
        Me.txtNumber.ForeColor = System.Drawing.Color.Black
        Me.txtNumber.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtNumber.Location = New System.Drawing.Point(235, 27)
        Me.txtNumber.Mask = "000000000"
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(65, 22)
        Me.txtNumber.TabIndex = 3
        '
        'SearchRequisitionsWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(868, 266)
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.txtRequisition)
        Me.Controls.Add(Me.txtSupplier)
        Me.Controls.Add(Me.lblSupplier)
        Me.Controls.Add(Me.lblRequisition)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.grdRequisitions)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchRequisitionsWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Requisition"
        CType(Me.grdRequisitions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
	Friend WithEvents lblNumber As System.Windows.Forms.Label
	Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents grdRequisitions As System.Windows.Forms.DataGridView
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblRequisition As System.Windows.Forms.Label
    Friend WithEvents txtRequisition As System.Windows.Forms.TextBox
    Friend WithEvents txtSupplier As TextBox
    Friend WithEvents lblSupplier As Label
    Friend WithEvents txtNumber As MaskedTextBox
End Class
