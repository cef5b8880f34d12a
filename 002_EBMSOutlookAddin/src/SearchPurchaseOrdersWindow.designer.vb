<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchPurchaseOrdersWindow
    Inherits EBMS_Outlook_Add_in.BaseSelectionWindow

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchPurchaseOrdersWindow))
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.lblNumber = New System.Windows.Forms.Label()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdPurchaseOrders = New System.Windows.Forms.DataGridView()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblPurchaseOrder = New System.Windows.Forms.Label()
        Me.txtPurchaseOrder = New System.Windows.Forms.TextBox()
        Me.txtSupplier = New System.Windows.Forms.TextBox()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.txtNumber = New System.Windows.Forms.MaskedTextBox()
        CType(Me.grdPurchaseOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(723, 236)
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
        Me.buttonCancel.Location = New System.Drawing.Point(804, 236)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'lblNumber
        '
        Me.lblNumber.Location = New System.Drawing.Point(153, 27)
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
        Me.lblSearch.Size = New System.Drawing.Size(69, 20)
        Me.lblSearch.TabIndex = 16
        Me.lblSearch.Text = "Searchwww"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(804, 26)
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
        Me.lblHeader.Size = New System.Drawing.Size(858, 18)
        Me.lblHeader.TabIndex = 23
        Me.lblHeader.Text = "Outlook Add-in purchase order Search"
        '
        'grdPurchaseOrders
        '
        Me.grdPurchaseOrders.AllowUserToAddRows = False
        Me.grdPurchaseOrders.AllowUserToDeleteRows = False
        Me.grdPurchaseOrders.AllowUserToOrderColumns = True
        Me.grdPurchaseOrders.AllowUserToResizeRows = False
        Me.grdPurchaseOrders.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPurchaseOrders.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdPurchaseOrders.CausesValidation = False
        Me.grdPurchaseOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPurchaseOrders.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdPurchaseOrders.Location = New System.Drawing.Point(5, 53)
        Me.grdPurchaseOrders.MultiSelect = False
        Me.grdPurchaseOrders.Name = "grdPurchaseOrders"
        Me.grdPurchaseOrders.RowHeadersVisible = False
        Me.grdPurchaseOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdPurchaseOrders.Size = New System.Drawing.Size(876, 176)
        Me.grdPurchaseOrders.TabIndex = 10
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(79, 27)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(66, 22)
        Me.txtSearch.TabIndex = 2
        '
        'lblPurchaseOrder
        '
        Me.lblPurchaseOrder.Location = New System.Drawing.Point(528, 27)
        Me.lblPurchaseOrder.Name = "lblPurchaseOrder"
        Me.lblPurchaseOrder.Size = New System.Drawing.Size(113, 20)
        Me.lblPurchaseOrder.TabIndex = 25
        Me.lblPurchaseOrder.Text = "Purchase Orderwww"
        Me.lblPurchaseOrder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPurchaseOrder
        '
        Me.txtPurchaseOrder.Location = New System.Drawing.Point(649, 27)
        Me.txtPurchaseOrder.Name = "txtPurchaseOrder"
        Me.txtPurchaseOrder.Size = New System.Drawing.Size(151, 22)
        Me.txtPurchaseOrder.TabIndex = 5
        '
        'txtSupplier
        '
        Me.txtSupplier.Location = New System.Drawing.Point(394, 27)
        Me.txtSupplier.Name = "txtSupplier"
        Me.txtSupplier.Size = New System.Drawing.Size(126, 22)
        Me.txtSupplier.TabIndex = 4
        '
        'lblSupplier
        '
        Me.lblSupplier.Location = New System.Drawing.Point(309, 27)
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
        Me.txtNumber.Location = New System.Drawing.Point(236, 27)
        Me.txtNumber.Mask = "000000000"
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(65, 22)
        Me.txtNumber.TabIndex = 3
        '
        'SearchPurchaseOrdersWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(886, 266)
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.txtPurchaseOrder)
        Me.Controls.Add(Me.txtSupplier)
        Me.Controls.Add(Me.lblSupplier)
        Me.Controls.Add(Me.lblPurchaseOrder)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.grdPurchaseOrders)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.lblNumber)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchPurchaseOrdersWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Purchase Order"
        CType(Me.grdPurchaseOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents grdPurchaseOrders As System.Windows.Forms.DataGridView
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblPurchaseOrder As System.Windows.Forms.Label
    Friend WithEvents txtPurchaseOrder As System.Windows.Forms.TextBox
    Friend WithEvents txtSupplier As System.Windows.Forms.TextBox
    Friend WithEvents lblSupplier As System.Windows.Forms.Label
    Friend WithEvents txtNumber As System.Windows.Forms.MaskedTextBox
End Class
