<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchInvoicesWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchInvoicesWindow))
        Me.buttonRefresh = New System.Windows.Forms.Button()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.InvoiceDateMask2 = New Bratelin.Office.USIDateMask()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.txtBillToAccount = New System.Windows.Forms.TextBox()
        Me.lblBillToAccount = New System.Windows.Forms.Label()
        Me.lblEvent = New System.Windows.Forms.Label()
        Me.InvoiceDateMask1 = New Bratelin.Office.USIDateMask()
        Me.lblInvoiceDate = New System.Windows.Forms.Label()
        Me.mskInvoice = New System.Windows.Forms.MaskedTextBox()
        Me.lblInvoice = New System.Windows.Forms.Label()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.grdInvoices = New System.Windows.Forms.DataGridView()
        Me.txtEvent = New System.Windows.Forms.TextBox()
        CType(Me.grdInvoices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(744, 25)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 5
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(744, 324)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 8
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(290, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(10, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "-"
        '
        'InvoiceDateMask2
        '
        Me.InvoiceDateMask2.DefaultValue = Nothing
        Me.InvoiceDateMask2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvoiceDateMask2.Location = New System.Drawing.Point(300, 26)
        Me.InvoiceDateMask2.Name = "InvoiceDateMask2"
        Me.InvoiceDateMask2.Size = New System.Drawing.Size(64, 21)
        Me.InvoiceDateMask2.TabIndex = 2
        Me.InvoiceDateMask2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(664, 324)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 7
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'txtBillToAccount
        '
        Me.txtBillToAccount.Location = New System.Drawing.Point(597, 26)
        Me.txtBillToAccount.Name = "txtBillToAccount"
        Me.txtBillToAccount.Size = New System.Drawing.Size(126, 20)
        Me.txtBillToAccount.TabIndex = 4
        '
        'lblBillToAccount
        '
        Me.lblBillToAccount.AutoSize = True
        Me.lblBillToAccount.Location = New System.Drawing.Point(555, 29)
        Me.lblBillToAccount.Name = "lblBillToAccount"
        Me.lblBillToAccount.Size = New System.Drawing.Size(36, 13)
        Me.lblBillToAccount.TabIndex = 14
        Me.lblBillToAccount.Text = "Bill-To"
        '
        'lblEvent
        '
        Me.lblEvent.AutoSize = True
        Me.lblEvent.Location = New System.Drawing.Point(382, 29)
        Me.lblEvent.Name = "lblEvent"
        Me.lblEvent.Size = New System.Drawing.Size(35, 13)
        Me.lblEvent.TabIndex = 13
        Me.lblEvent.Text = "Event"
        '
        'InvoiceDateMask1
        '
        Me.InvoiceDateMask1.DefaultValue = Nothing
        Me.InvoiceDateMask1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvoiceDateMask1.Location = New System.Drawing.Point(225, 26)
        Me.InvoiceDateMask1.Name = "InvoiceDateMask1"
        Me.InvoiceDateMask1.Size = New System.Drawing.Size(64, 21)
        Me.InvoiceDateMask1.TabIndex = 1
        Me.InvoiceDateMask1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblInvoiceDate
        '
        Me.lblInvoiceDate.AutoSize = True
        Me.lblInvoiceDate.Location = New System.Drawing.Point(151, 29)
        Me.lblInvoiceDate.Name = "lblInvoiceDate"
        Me.lblInvoiceDate.Size = New System.Drawing.Size(68, 13)
        Me.lblInvoiceDate.TabIndex = 11
        Me.lblInvoiceDate.Text = "Invoice Date"
        '
        'mskInvoice
        '
        Me.mskInvoice.Location = New System.Drawing.Point(69, 26)
        Me.mskInvoice.Mask = "000000000"
        Me.mskInvoice.Name = "mskInvoice"
        Me.mskInvoice.Size = New System.Drawing.Size(63, 20)
        Me.mskInvoice.TabIndex = 0
        '
        'lblInvoice
        '
        Me.lblInvoice.AutoSize = True
        Me.lblInvoice.Location = New System.Drawing.Point(12, 29)
        Me.lblInvoice.Name = "lblInvoice"
        Me.lblInvoice.Size = New System.Drawing.Size(42, 13)
        Me.lblInvoice.TabIndex = 10
        Me.lblInvoice.Text = "Invoice"
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(5, 5)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(445, 13)
        Me.lblHeader.TabIndex = 9
        Me.lblHeader.Text = "Use the provided filters to locate the appropriate invoice. Highlight the invoice " & _
    "and select OK."
        '
        'grdInvoices
        '
        Me.grdInvoices.AllowUserToAddRows = False
        Me.grdInvoices.AllowUserToDeleteRows = False
        Me.grdInvoices.AllowUserToOrderColumns = True
        Me.grdInvoices.AllowUserToResizeRows = False
        Me.grdInvoices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdInvoices.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdInvoices.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdInvoices.CausesValidation = False
        Me.grdInvoices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInvoices.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdInvoices.Location = New System.Drawing.Point(2, 56)
        Me.grdInvoices.MultiSelect = False
        Me.grdInvoices.Name = "grdInvoices"
        Me.grdInvoices.RowHeadersVisible = False
        Me.grdInvoices.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdInvoices.Size = New System.Drawing.Size(827, 262)
        Me.grdInvoices.TabIndex = 6
        '
        'txtEvent
        '
        Me.txtEvent.Location = New System.Drawing.Point(423, 26)
        Me.txtEvent.Name = "txtEvent"
        Me.txtEvent.Size = New System.Drawing.Size(126, 20)
        Me.txtEvent.TabIndex = 3
        '
        'SearchInvoicesWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(831, 354)
        Me.Controls.Add(Me.txtEvent)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.InvoiceDateMask2)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Controls.Add(Me.txtBillToAccount)
        Me.Controls.Add(Me.lblBillToAccount)
        Me.Controls.Add(Me.lblEvent)
        Me.Controls.Add(Me.InvoiceDateMask1)
        Me.Controls.Add(Me.lblInvoiceDate)
        Me.Controls.Add(Me.mskInvoice)
        Me.Controls.Add(Me.lblInvoice)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grdInvoices)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchInvoicesWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Invoice"
        CType(Me.grdInvoices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdInvoices As System.Windows.Forms.DataGridView
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblInvoice As System.Windows.Forms.Label
    Friend WithEvents mskInvoice As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblInvoiceDate As System.Windows.Forms.Label
    Friend WithEvents InvoiceDateMask1 As Bratelin.Office.USIDateMask
    Friend WithEvents lblEvent As System.Windows.Forms.Label
    Friend WithEvents lblBillToAccount As System.Windows.Forms.Label
    Friend WithEvents txtBillToAccount As System.Windows.Forms.TextBox
    Friend WithEvents buttonCancel As System.Windows.Forms.Button
    Friend WithEvents buttonOK As System.Windows.Forms.Button
    Friend WithEvents buttonRefresh As System.Windows.Forms.Button
    Friend WithEvents InvoiceDateMask2 As Bratelin.Office.USIDateMask
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEvent As System.Windows.Forms.TextBox
End Class
