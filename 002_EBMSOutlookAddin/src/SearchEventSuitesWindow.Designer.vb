<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchEventSuitesWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchEventSuitesWindow))
        Me.txbxEventID = New System.Windows.Forms.MaskedTextBox()
        Me.txbxEventDesc = New System.Windows.Forms.TextBox()
        Me.txbxSuiteDesc = New System.Windows.Forms.TextBox()
        Me.lblEventID = New System.Windows.Forms.Label()
        Me.lblEventDesc = New System.Windows.Forms.Label()
        Me.lblSuiteDesc = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.grdEventSuites = New System.Windows.Forms.DataGridView()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbxFunctions = New System.Windows.Forms.ComboBox()
        Me.lblFunctions = New System.Windows.Forms.Label()
        CType(Me.grdEventSuites, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txbxEventID
        '
        Me.txbxEventID.Location = New System.Drawing.Point(79, 24)
        Me.txbxEventID.Mask = "00000000"
        Me.txbxEventID.Name = "txbxEventID"
        Me.txbxEventID.Size = New System.Drawing.Size(100, 20)
        Me.txbxEventID.TabIndex = 1
        '
        'txbxEventDesc
        '
        Me.txbxEventDesc.Location = New System.Drawing.Point(545, 24)
        Me.txbxEventDesc.MaxLength = 255
        Me.txbxEventDesc.Name = "txbxEventDesc"
        Me.txbxEventDesc.Size = New System.Drawing.Size(100, 20)
        Me.txbxEventDesc.TabIndex = 2
        '
        'txbxSuiteDesc
        '
        Me.txbxSuiteDesc.Location = New System.Drawing.Point(769, 24)
        Me.txbxSuiteDesc.MaxLength = 255
        Me.txbxSuiteDesc.Name = "txbxSuiteDesc"
        Me.txbxSuiteDesc.Size = New System.Drawing.Size(100, 20)
        Me.txbxSuiteDesc.TabIndex = 3
        '
        'lblEventID
        '
        Me.lblEventID.AutoSize = True
        Me.lblEventID.Location = New System.Drawing.Point(15, 27)
        Me.lblEventID.Name = "lblEventID"
        Me.lblEventID.Size = New System.Drawing.Size(52, 13)
        Me.lblEventID.TabIndex = 3
        Me.lblEventID.Text = "Event ID:"
        '
        'lblEventDesc
        '
        Me.lblEventDesc.AutoSize = True
        Me.lblEventDesc.Location = New System.Drawing.Point(438, 27)
        Me.lblEventDesc.Name = "lblEventDesc"
        Me.lblEventDesc.Size = New System.Drawing.Size(94, 13)
        Me.lblEventDesc.TabIndex = 4
        Me.lblEventDesc.Text = "Event Description:"
        '
        'lblSuiteDesc
        '
        Me.lblSuiteDesc.AutoSize = True
        Me.lblSuiteDesc.Location = New System.Drawing.Point(667, 27)
        Me.lblSuiteDesc.Name = "lblSuiteDesc"
        Me.lblSuiteDesc.Size = New System.Drawing.Size(90, 13)
        Me.lblSuiteDesc.TabIndex = 5
        Me.lblSuiteDesc.Text = "Suite Description:"
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(897, 22)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 4
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'grdEventSuites
        '
        Me.grdEventSuites.AllowUserToAddRows = False
        Me.grdEventSuites.AllowUserToDeleteRows = False
        Me.grdEventSuites.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdEventSuites.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdEventSuites.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEventSuites.Location = New System.Drawing.Point(0, 50)
        Me.grdEventSuites.MultiSelect = False
        Me.grdEventSuites.Name = "grdEventSuites"
        Me.grdEventSuites.ReadOnly = True
        Me.grdEventSuites.RowHeadersVisible = False
        Me.grdEventSuites.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdEventSuites.Size = New System.Drawing.Size(984, 270)
        Me.grdEventSuites.TabIndex = 5
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(4, 4)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(164, 13)
        Me.lblHeader.TabIndex = 8
        Me.lblHeader.Text = "Please Search for an Event Suite"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(816, 329)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(897, 329)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmbxFunctions
        '
        Me.cmbxFunctions.Enabled = False
        Me.cmbxFunctions.FormattingEnabled = True
        Me.cmbxFunctions.Location = New System.Drawing.Point(289, 23)
        Me.cmbxFunctions.Name = "cmbxFunctions"
        Me.cmbxFunctions.Size = New System.Drawing.Size(121, 21)
        Me.cmbxFunctions.TabIndex = 9
        '
        'lblFunctions
        '
        Me.lblFunctions.AutoSize = True
        Me.lblFunctions.Enabled = False
        Me.lblFunctions.Location = New System.Drawing.Point(222, 27)
        Me.lblFunctions.Name = "lblFunctions"
        Me.lblFunctions.Size = New System.Drawing.Size(51, 13)
        Me.lblFunctions.TabIndex = 10
        Me.lblFunctions.Text = "Function:"
        '
        'SearchEventSuitesWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 361)
        Me.Controls.Add(Me.lblFunctions)
        Me.Controls.Add(Me.cmbxFunctions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.grdEventSuites)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.lblSuiteDesc)
        Me.Controls.Add(Me.lblEventDesc)
        Me.Controls.Add(Me.lblEventID)
        Me.Controls.Add(Me.txbxSuiteDesc)
        Me.Controls.Add(Me.txbxEventDesc)
        Me.Controls.Add(Me.txbxEventID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchEventSuitesWindow"
        Me.Text = "Search for Event Suites"
        CType(Me.grdEventSuites, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txbxEventID As MaskedTextBox
    Friend WithEvents txbxEventDesc As TextBox
    Friend WithEvents txbxSuiteDesc As TextBox
    Friend WithEvents lblEventID As Label
    Friend WithEvents lblEventDesc As Label
    Friend WithEvents lblSuiteDesc As Label
    Friend WithEvents btnRefresh As Button
    Friend WithEvents grdEventSuites As DataGridView
    Friend WithEvents lblHeader As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents cmbxFunctions As ComboBox
    Friend WithEvents lblFunctions As Label
End Class
