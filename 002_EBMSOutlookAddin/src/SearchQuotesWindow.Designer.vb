<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchQuotesWindow
    Inherits EBMS_Outlook_Add_in.BaseSelectionWindow

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchQuotesWindow))
        Me.grdQuotes = New System.Windows.Forms.DataGridView()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtAccountName = New System.Windows.Forms.TextBox()
        Me.lblAccountName = New System.Windows.Forms.Label()
        Me.txtEventDesc = New System.Windows.Forms.TextBox()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.txtQuoteDesc = New System.Windows.Forms.TextBox()
        Me.lblQuoteDesc = New System.Windows.Forms.Label()
        Me.buttonRefresh = New System.Windows.Forms.Button()
        CType(Me.grdQuotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdQuotes
        '
        Me.grdQuotes.AllowUserToAddRows = False
        Me.grdQuotes.AllowUserToDeleteRows = False
        Me.grdQuotes.AllowUserToOrderColumns = True
        Me.grdQuotes.AllowUserToResizeRows = False
        Me.grdQuotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdQuotes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.grdQuotes.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdQuotes.CausesValidation = False
        Me.grdQuotes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdQuotes.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdQuotes.Location = New System.Drawing.Point(5, 53)
        Me.grdQuotes.MultiSelect = False
        Me.grdQuotes.Name = "grdQuotes"
        Me.grdQuotes.RowHeadersVisible = False
        Me.grdQuotes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdQuotes.Size = New System.Drawing.Size(690, 143)
        Me.grdQuotes.TabIndex = 8
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(616, 204)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
        Me.buttonCancel.TabIndex = 10
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(535, 204)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 22)
        Me.buttonOK.TabIndex = 9
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.Location = New System.Drawing.Point(2, 7)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(598, 20)
        Me.lblHeader.TabIndex = 0
        Me.lblHeader.Text = "Please Search a Quote"
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(92, 27)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(96, 22)
        Me.txtAccountName.TabIndex = 2
        '
        'lblAccountName
        '
        Me.lblAccountName.Location = New System.Drawing.Point(8, 27)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(76, 20)
        Me.lblAccountName.TabIndex = 1
        Me.lblAccountName.Text = "Accountwww"
        Me.lblAccountName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEventDesc
        '
        Me.txtEventDesc.Location = New System.Drawing.Point(445, 27)
        Me.txtEventDesc.Name = "txtEventDesc"
        Me.txtEventDesc.Size = New System.Drawing.Size(96, 22)
        Me.txtEventDesc.TabIndex = 6
        '
        'lblEventDesc
        '
        Me.lblEventDesc.Location = New System.Drawing.Point(373, 27)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(62, 20)
        Me.lblEventDesc.TabIndex = 5
        Me.lblEventDesc.Text = "Eventwww"
        Me.lblEventDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtQuoteDesc
        '
        Me.txtQuoteDesc.Location = New System.Drawing.Point(271, 27)
        Me.txtQuoteDesc.Name = "txtQuoteDesc"
        Me.txtQuoteDesc.Size = New System.Drawing.Size(96, 22)
        Me.txtQuoteDesc.TabIndex = 4
        '
        'lblQuoteDesc
        '
        Me.lblQuoteDesc.Location = New System.Drawing.Point(194, 27)
        Me.lblQuoteDesc.Name = "lblQuoteDesc"
        Me.lblQuoteDesc.Size = New System.Drawing.Size(67, 20)
        Me.lblQuoteDesc.TabIndex = 3
        Me.lblQuoteDesc.Text = "Quotewww"
        Me.lblQuoteDesc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'buttonRefresh
        '
        Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonRefresh.Location = New System.Drawing.Point(616, 24)
        Me.buttonRefresh.Name = "buttonRefresh"
        Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
        Me.buttonRefresh.TabIndex = 7
        Me.buttonRefresh.Text = "Refresh"
        Me.buttonRefresh.UseVisualStyleBackColor = True
        '
        'SearchQuotesWindow
        '
        Me.AcceptButton = Me.buttonRefresh
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.buttonCancel
        Me.ClientSize = New System.Drawing.Size(698, 233)
        Me.Controls.Add(Me.buttonRefresh)
        Me.Controls.Add(Me.txtQuoteDesc)
        Me.Controls.Add(Me.lblQuoteDesc)
        Me.Controls.Add(Me.txtEventDesc)
        Me.Controls.Add(Me.lblEventDesc)
        Me.Controls.Add(Me.txtAccountName)
        Me.Controls.Add(Me.lblAccountName)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grdQuotes)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchQuotesWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search for Quote"
        CType(Me.grdQuotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdQuotes As DataGridView
    Friend WithEvents buttonCancel As Button
    Friend WithEvents buttonOK As Button
    Friend WithEvents lblHeader As Label
    Friend WithEvents txtAccountName As TextBox
    Friend WithEvents lblAccountName As Label
    Friend WithEvents txtEventDesc As TextBox
    Friend WithEvents lblEventDesc As Label
    Friend WithEvents txtQuoteDesc As TextBox
    Friend WithEvents lblQuoteDesc As Label
    Friend WithEvents buttonRefresh As Button
End Class
