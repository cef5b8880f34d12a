<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchOpportunitiesWindow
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchOpportunitiesWindow))
		Me.buttonOK = New System.Windows.Forms.Button()
		Me.buttonCancel = New System.Windows.Forms.Button()
		Me.lblAccount = New System.Windows.Forms.Label()
		Me.lblOpportunity = New System.Windows.Forms.Label()
		Me.lblNumber = New System.Windows.Forms.Label()
		Me.txtAccount = New System.Windows.Forms.TextBox()
		Me.txtOpportunity = New System.Windows.Forms.TextBox()
		Me.buttonRefresh = New System.Windows.Forms.Button()
		Me.lblHeader = New System.Windows.Forms.Label()
		Me.grdOpportunities = New System.Windows.Forms.DataGridView()
		Me.cboType = New System.Windows.Forms.ComboBox()
		Me.txtNumber = New System.Windows.Forms.TextBox()
		Me.lblType = New System.Windows.Forms.Label()
		CType(Me.grdOpportunities, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'buttonOK
		'
		Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.buttonOK.Location = New System.Drawing.Point(837, 236)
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
		Me.buttonCancel.Location = New System.Drawing.Point(918, 236)
		Me.buttonCancel.Name = "buttonCancel"
		Me.buttonCancel.Size = New System.Drawing.Size(75, 22)
		Me.buttonCancel.TabIndex = 8
		Me.buttonCancel.Text = "Cancel"
		Me.buttonCancel.UseVisualStyleBackColor = True
		'
		'lblAccount
		'
		Me.lblAccount.Location = New System.Drawing.Point(2, 27)
		Me.lblAccount.Name = "lblAccount"
		Me.lblAccount.Size = New System.Drawing.Size(76, 20)
		Me.lblAccount.TabIndex = 13
		Me.lblAccount.Text = "Accountwww"
		Me.lblAccount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblOpportunity
		'
		Me.lblOpportunity.Location = New System.Drawing.Point(220, 27)
		Me.lblOpportunity.Name = "lblOpportunity"
		Me.lblOpportunity.Size = New System.Drawing.Size(98, 20)
		Me.lblOpportunity.TabIndex = 15
		Me.lblOpportunity.Text = "Opportunitywww"
		Me.lblOpportunity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblNumber
		'
		Me.lblNumber.Location = New System.Drawing.Point(458, 27)
		Me.lblNumber.Name = "lblNumber"
		Me.lblNumber.Size = New System.Drawing.Size(75, 20)
		Me.lblNumber.TabIndex = 16
		Me.lblNumber.Text = "Numberwww"
		Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtAccount
		'
		Me.txtAccount.Location = New System.Drawing.Point(86, 27)
		Me.txtAccount.Name = "txtAccount"
		Me.txtAccount.Size = New System.Drawing.Size(126, 22)
		Me.txtAccount.TabIndex = 1
		'
		'txtOpportunity
		'
		Me.txtOpportunity.Location = New System.Drawing.Point(324, 27)
		Me.txtOpportunity.Name = "txtOpportunity"
		Me.txtOpportunity.Size = New System.Drawing.Size(126, 22)
		Me.txtOpportunity.TabIndex = 2
		'
		'buttonRefresh
		'
		Me.buttonRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.buttonRefresh.Location = New System.Drawing.Point(918, 26)
		Me.buttonRefresh.Name = "buttonRefresh"
		Me.buttonRefresh.Size = New System.Drawing.Size(75, 22)
		Me.buttonRefresh.TabIndex = 5
		Me.buttonRefresh.Text = "Refresh"
		Me.buttonRefresh.UseVisualStyleBackColor = True
		'
		'lblHeader
		'
		Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblHeader.Location = New System.Drawing.Point(2, 7)
		Me.lblHeader.Name = "lblHeader"
		Me.lblHeader.Size = New System.Drawing.Size(972, 18)
		Me.lblHeader.TabIndex = 23
		Me.lblHeader.Text = "Outlook Add-in Opportunity Search"
		'
		'grdOpportunities
		'
		Me.grdOpportunities.AllowUserToAddRows = False
		Me.grdOpportunities.AllowUserToDeleteRows = False
		Me.grdOpportunities.AllowUserToOrderColumns = True
		Me.grdOpportunities.AllowUserToResizeRows = False
		Me.grdOpportunities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdOpportunities.BackgroundColor = System.Drawing.SystemColors.Window
		Me.grdOpportunities.CausesValidation = False
		Me.grdOpportunities.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.grdOpportunities.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.grdOpportunities.Location = New System.Drawing.Point(5, 53)
		Me.grdOpportunities.MultiSelect = False
		Me.grdOpportunities.Name = "grdOpportunities"
		Me.grdOpportunities.RowHeadersVisible = False
		Me.grdOpportunities.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.grdOpportunities.Size = New System.Drawing.Size(990, 176)
		Me.grdOpportunities.TabIndex = 66
		'
		'cboType
		'
		Me.cboType.FormattingEnabled = True
		Me.cboType.Location = New System.Drawing.Point(680, 27)
		Me.cboType.Name = "cboType"
		Me.cboType.Size = New System.Drawing.Size(235, 21)
		Me.cboType.TabIndex = 4
		'
		'txtNumber
		'
		Me.txtNumber.Location = New System.Drawing.Point(541, 27)
		Me.txtNumber.Name = "txtNumber"
		Me.txtNumber.Size = New System.Drawing.Size(66, 22)
		Me.txtNumber.TabIndex = 3
		'
		'lblType
		'
		Me.lblType.Location = New System.Drawing.Point(615, 27)
		Me.lblType.Name = "lblType"
		Me.lblType.Size = New System.Drawing.Size(57, 20)
		Me.lblType.TabIndex = 25
		Me.lblType.Text = "Typewww"
		Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'SearchOpportunitiesWindow
		'
		Me.AcceptButton = Me.buttonRefresh
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1000, 266)
		Me.Controls.Add(Me.lblType)
		Me.Controls.Add(Me.txtNumber)
		Me.Controls.Add(Me.cboType)
		Me.Controls.Add(Me.grdOpportunities)
		Me.Controls.Add(Me.lblHeader)
		Me.Controls.Add(Me.buttonRefresh)
		Me.Controls.Add(Me.txtOpportunity)
		Me.Controls.Add(Me.txtAccount)
		Me.Controls.Add(Me.lblNumber)
		Me.Controls.Add(Me.lblOpportunity)
		Me.Controls.Add(Me.lblAccount)
		Me.Controls.Add(Me.buttonCancel)
		Me.Controls.Add(Me.buttonOK)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "SearchOpportunitiesWindow"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Search for Opportunity"
		CType(Me.grdOpportunities, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents buttonOK As System.Windows.Forms.Button
	Friend WithEvents buttonCancel As System.Windows.Forms.Button
	Friend WithEvents lblAccount As System.Windows.Forms.Label
	Friend WithEvents lblOpportunity As System.Windows.Forms.Label
	Friend WithEvents lblNumber As System.Windows.Forms.Label
	Friend WithEvents txtAccount As System.Windows.Forms.TextBox
	Friend WithEvents txtOpportunity As System.Windows.Forms.TextBox
	Friend WithEvents buttonRefresh As System.Windows.Forms.Button
	Friend WithEvents lblHeader As System.Windows.Forms.Label
	Friend WithEvents grdOpportunities As System.Windows.Forms.DataGridView
	Friend WithEvents cboType As System.Windows.Forms.ComboBox
	Friend WithEvents txtNumber As System.Windows.Forms.TextBox
	Friend WithEvents lblType As System.Windows.Forms.Label
End Class
