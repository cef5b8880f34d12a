Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchVouchersWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchVouchersWindow))
        Me.panFilters = New System.Windows.Forms.Panel()
        Me.txtInvoiceNbr = New System.Windows.Forms.TextBox()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.txtSupplierAcctCode = New System.Windows.Forms.TextBox()
        Me.lblInvoice = New System.Windows.Forms.Label()
        Me.EndDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.StartDateMask = New Bratelin.Office.GARSAZADateMask()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdVouchers = New System.Windows.Forms.DataGridView()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.panFilters.SuspendLayout()
        CType(Me.grdVouchers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panFilters
        '
        Me.panFilters.Controls.Add(Me.txtInvoiceNbr)
        Me.panFilters.Controls.Add(Me.buttonRefresh)
        Me.panFilters.Controls.Add(Me.lblSupplier)
        Me.panFilters.Controls.Add(Me.txtSupplierAcctCode)
        Me.panFilters.Controls.Add(Me.lblInvoice)
        Me.panFilters.Controls.Add(Me.EndDateMask)
        Me.panFilters.Controls.Add(Me.lblEndDate)
        Me.panFilters.Controls.Add(Me.StartDateMask)
        Me.panFilters.Controls.Add(Me.lblStartDate)
        Me.panFilters.Controls.Add(Me.lblHeader)
        Me.panFilters.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFilters.Location = New System.Drawing.Point(0, 0)
        Me.panFilters.Name = "panFilters"
        Me.panFilters.Size = New System.Drawing.Size(847, 55)
        Me.panFilters.TabIndex = 0
        '
        'txtInvoiceNbr
        '
        Me.txtInvoiceNbr.Location = New System.Drawing.Point(86, 26)
        Me.txtInvoiceNbr.Name = "txtInvoiceNbr"
        Me.txtInvoiceNbr.Size = New System.Drawing.Size(96, 20)
        Me.txtInvoiceNbr.TabIndex = 0
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(760, 24)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 4
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'lblSupplier
        '
        Me.lblSupplier.AutoSize = True
        Me.lblSupplier.Location = New System.Drawing.Point(480, 29)
        Me.lblSupplier.Name = "lblSupplier"
        Me.lblSupplier.Size = New System.Drawing.Size(45, 13)
        Me.lblSupplier.TabIndex = 9
        Me.lblSupplier.Text = "Supplier"
        '
        'txtSupplierAcctCode
        '
        Me.txtSupplierAcctCode.Location = New System.Drawing.Point(550, 26)
        Me.txtSupplierAcctCode.Name = "txtSupplierAcctCode"
        Me.txtSupplierAcctCode.Size = New System.Drawing.Size(204, 20)
        Me.txtSupplierAcctCode.TabIndex = 3
        '
        'lblInvoice
        '
        Me.lblInvoice.AutoSize = True
        Me.lblInvoice.Location = New System.Drawing.Point(12, 29)
        Me.lblInvoice.Name = "lblInvoice"
        Me.lblInvoice.Size = New System.Drawing.Size(42, 13)
        Me.lblInvoice.TabIndex = 6
        Me.lblInvoice.Text = "Invoice"
        '
        'EndDateMask
        '
        Me.EndDateMask.DefaultValue = Nothing
        Me.EndDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EndDateMask.Location = New System.Drawing.Point(382, 26)
        Me.EndDateMask.Name = "EndDateMask"
        Me.EndDateMask.Size = New System.Drawing.Size(64, 21)
        Me.EndDateMask.TabIndex = 2
        Me.EndDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblEndDate
        '
        Me.lblEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.Location = New System.Drawing.Point(372, 26)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.Size = New System.Drawing.Size(8, 20)
        Me.lblEndDate.TabIndex = 8
        Me.lblEndDate.Text = "-"
        Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StartDateMask
        '
        Me.StartDateMask.DefaultValue = Nothing
        Me.StartDateMask.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartDateMask.Location = New System.Drawing.Point(306, 26)
        Me.StartDateMask.Name = "StartDateMask"
        Me.StartDateMask.Size = New System.Drawing.Size(64, 21)
        Me.StartDateMask.TabIndex = 1
        Me.StartDateMask.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Location = New System.Drawing.Point(204, 30)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(89, 13)
        Me.lblStartDate.TabIndex = 7
        Me.lblStartDate.Text = "Transaction Date"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHeader
        '
        Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(5, 5)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(455, 13)
        Me.lblHeader.TabIndex = 5
        Me.lblHeader.Text = "Use the provided filters to locate the appropriate voucher. Highlight the voucher " &
    "and select OK."
        '
        'grdVouchers
        '
        Me.grdVouchers.AllowUserToAddRows = False
        Me.grdVouchers.AllowUserToDeleteRows = False
        Me.grdVouchers.AllowUserToOrderColumns = True
        Me.grdVouchers.AllowUserToResizeRows = False
        Me.grdVouchers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdVouchers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdVouchers.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdVouchers.CausesValidation = False
        Me.grdVouchers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVouchers.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdVouchers.Location = New System.Drawing.Point(3, 53)
        Me.grdVouchers.MultiSelect = False
        Me.grdVouchers.Name = "grdVouchers"
        Me.grdVouchers.RowHeadersVisible = False
        Me.grdVouchers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdVouchers.Size = New System.Drawing.Size(841, 273)
        Me.grdVouchers.TabIndex = 1
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(680, 334)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 2
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(760, 334)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 3
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'SearchVouchersWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(847, 368)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.grdVouchers)
        Me.Controls.Add(Me.panFilters)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchVouchersWindow"
        Me.Text = "Search for Voucher"
        Me.panFilters.ResumeLayout(False)
        Me.panFilters.PerformLayout()
        CType(Me.grdVouchers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents panFilters As Panel
    Friend WithEvents grdVouchers As DataGridView
    Friend WithEvents lblStartDate As Label
    Friend WithEvents StartDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents lblEndDate As Label
    Friend WithEvents EndDateMask As Bratelin.Office.GARSAZADateMask
    Friend WithEvents lblInvoice As Label
    Friend WithEvents lblSupplier As Label
    Friend WithEvents txtSupplierAcctCode As TextBox
    Friend WithEvents buttonRefresh As Button
    Friend WithEvents buttonOK As Button
    Friend WithEvents buttonCancel As Button
    Friend WithEvents txtInvoiceNbr As TextBox
    Friend WithEvents lblHeader As Label
End Class
