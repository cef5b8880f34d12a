<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OrganizeDocumentsWindow
  Inherits BaseSelectionWindow

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrganizeDocumentsWindow))
    Me.lblHeader = New System.Windows.Forms.Label()
    Me.lblSensitivity = New System.Windows.Forms.Label()
    Me.lblSequence = New System.Windows.Forms.Label()
    Me.lblSubHeading = New System.Windows.Forms.Label()
    Me.lblHeading = New System.Windows.Forms.Label()
    Me.cboSensitivity = New System.Windows.Forms.ComboBox()
    Me.cboSubHeading = New System.Windows.Forms.ComboBox()
    Me.cboHeading = New System.Windows.Forms.ComboBox()
    Me.txtSequence = New System.Windows.Forms.TextBox()
    Me.buttonOK = New System.Windows.Forms.Button()
    Me.buttonCancel = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'lblHeader
    '
    Me.lblHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblHeader.Location = New System.Drawing.Point(12, 21)
    Me.lblHeader.Name = "lblHeader"
    Me.lblHeader.Size = New System.Drawing.Size(392, 58)
    Me.lblHeader.TabIndex = 24
    Me.lblHeader.Text = "Header Text"
    '
    'lblSensitivity
    '
    Me.lblSensitivity.Location = New System.Drawing.Point(35, 179)
    Me.lblSensitivity.Name = "lblSensitivity"
    Me.lblSensitivity.Size = New System.Drawing.Size(85, 20)
    Me.lblSensitivity.TabIndex = 25
    Me.lblSensitivity.Text = "Sensitivity"
    Me.lblSensitivity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblSequence
    '
    Me.lblSequence.Location = New System.Drawing.Point(35, 152)
    Me.lblSequence.Name = "lblSequence"
    Me.lblSequence.Size = New System.Drawing.Size(85, 20)
    Me.lblSequence.TabIndex = 26
    Me.lblSequence.Text = "Sequence"
    Me.lblSequence.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblSubHeading
    '
    Me.lblSubHeading.Location = New System.Drawing.Point(35, 123)
    Me.lblSubHeading.Name = "lblSubHeading"
    Me.lblSubHeading.Size = New System.Drawing.Size(85, 20)
    Me.lblSubHeading.TabIndex = 27
    Me.lblSubHeading.Text = "Subheading"
    Me.lblSubHeading.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblHeading
    '
    Me.lblHeading.Location = New System.Drawing.Point(35, 94)
    Me.lblHeading.Name = "lblHeading"
    Me.lblHeading.Size = New System.Drawing.Size(85, 20)
    Me.lblHeading.TabIndex = 28
    Me.lblHeading.Text = "Heading"
    Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'cboSensitivity
    '
    Me.cboSensitivity.FormattingEnabled = True
    Me.cboSensitivity.Location = New System.Drawing.Point(124, 179)
    Me.cboSensitivity.Name = "cboSensitivity"
    Me.cboSensitivity.Size = New System.Drawing.Size(214, 21)
    Me.cboSensitivity.TabIndex = 5
    '
    'cboSubHeading
    '
    Me.cboSubHeading.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboSubHeading.FormattingEnabled = True
    Me.cboSubHeading.Location = New System.Drawing.Point(124, 123)
    Me.cboSubHeading.Name = "cboSubHeading"
    Me.cboSubHeading.Size = New System.Drawing.Size(214, 21)
    Me.cboSubHeading.TabIndex = 3
    '
    'cboHeading
    '
    Me.cboHeading.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboHeading.FormattingEnabled = True
    Me.cboHeading.Location = New System.Drawing.Point(124, 94)
    Me.cboHeading.Name = "cboHeading"
    Me.cboHeading.Size = New System.Drawing.Size(214, 21)
    Me.cboHeading.TabIndex = 2
    '
    'txtSequence
    '
    Me.txtSequence.Location = New System.Drawing.Point(124, 152)
    Me.txtSequence.MaxLength = 5
    Me.txtSequence.Name = "txtSequence"
    Me.txtSequence.Size = New System.Drawing.Size(51, 22)
    Me.txtSequence.TabIndex = 4
    '
    'buttonOK
    '
    Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.buttonOK.Location = New System.Drawing.Point(248, 224)
    Me.buttonOK.Name = "buttonOK"
    Me.buttonOK.Size = New System.Drawing.Size(75, 23)
    Me.buttonOK.TabIndex = 6
    Me.buttonOK.Text = "OK"
    Me.buttonOK.UseVisualStyleBackColor = True
    '
    'buttonCancel
    '
    Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.buttonCancel.Location = New System.Drawing.Point(329, 224)
    Me.buttonCancel.Name = "buttonCancel"
    Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
    Me.buttonCancel.TabIndex = 7
    Me.buttonCancel.Text = "Cancel"
    Me.buttonCancel.UseVisualStyleBackColor = True
    '
    'OrganizeDocumentsWindow
    '
    Me.AcceptButton = Me.buttonOK
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(416, 255)
    Me.Controls.Add(Me.buttonCancel)
    Me.Controls.Add(Me.buttonOK)
    Me.Controls.Add(Me.txtSequence)
    Me.Controls.Add(Me.cboHeading)
    Me.Controls.Add(Me.cboSubHeading)
    Me.Controls.Add(Me.cboSensitivity)
    Me.Controls.Add(Me.lblHeading)
    Me.Controls.Add(Me.lblSubHeading)
    Me.Controls.Add(Me.lblSequence)
    Me.Controls.Add(Me.lblSensitivity)
    Me.Controls.Add(Me.lblHeader)
    Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "OrganizeDocumentsWindow"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Document Properties"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents lblHeader As System.Windows.Forms.Label
  Friend WithEvents lblSensitivity As System.Windows.Forms.Label
  Friend WithEvents lblSequence As System.Windows.Forms.Label
  Friend WithEvents lblSubHeading As System.Windows.Forms.Label
  Friend WithEvents lblHeading As System.Windows.Forms.Label
  Friend WithEvents cboSensitivity As System.Windows.Forms.ComboBox
  Friend WithEvents cboSubHeading As System.Windows.Forms.ComboBox
  Friend WithEvents cboHeading As System.Windows.Forms.ComboBox
  Friend WithEvents txtSequence As System.Windows.Forms.TextBox
  Friend WithEvents buttonOK As System.Windows.Forms.Button
  Friend WithEvents buttonCancel As System.Windows.Forms.Button

End Class
