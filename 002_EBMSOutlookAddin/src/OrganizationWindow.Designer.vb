<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrganizationWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrganizationWindow))
        Me.objFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.labelOrganizationDropDown = New System.Windows.Forms.Label()
        Me.comboOrganization = New System.Windows.Forms.ComboBox()
        Me.labelOrganization = New Bratelin.Office.labelLine()
        Me.buttonCancel = New System.Windows.Forms.Button()
        Me.buttonOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'objFileDialog
        '
        Me.objFileDialog.Title = "EBMS Ini File"
        '
        'labelOrganizationDropDown
        '
        Me.labelOrganizationDropDown.BackColor = System.Drawing.Color.Transparent
        Me.labelOrganizationDropDown.Location = New System.Drawing.Point(27, 35)
        Me.labelOrganizationDropDown.Name = "labelOrganizationDropDown"
        Me.labelOrganizationDropDown.Size = New System.Drawing.Size(148, 20)
        Me.labelOrganizationDropDown.TabIndex = 61
        Me.labelOrganizationDropDown.Text = "Organization:"
        '
        'comboOrganization
        '
        Me.comboOrganization.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboOrganization.FormattingEnabled = True
        Me.comboOrganization.Location = New System.Drawing.Point(181, 32)
        Me.comboOrganization.Name = "comboOrganization"
        Me.comboOrganization.Size = New System.Drawing.Size(235, 21)
        Me.comboOrganization.TabIndex = 62
        '
        'labelOrganization
        '
        Me.labelOrganization.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelOrganization.BackColor = System.Drawing.Color.Transparent
        Me.labelOrganization.DisplayValue = "Organization"
        Me.labelOrganization.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelOrganization.Location = New System.Drawing.Point(12, 12)
        Me.labelOrganization.Name = "labelOrganization"
        Me.labelOrganization.Size = New System.Drawing.Size(412, 18)
        Me.labelOrganization.TabIndex = 57
        '
        'buttonCancel
        '
        Me.buttonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buttonCancel.Location = New System.Drawing.Point(341, 78)
        Me.buttonCancel.Name = "buttonCancel"
        Me.buttonCancel.Size = New System.Drawing.Size(75, 23)
        Me.buttonCancel.TabIndex = 56
        Me.buttonCancel.Text = "Cancel"
        Me.buttonCancel.UseVisualStyleBackColor = True
        '
        'buttonOK
        '
        Me.buttonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonOK.Location = New System.Drawing.Point(260, 78)
        Me.buttonOK.Name = "buttonOK"
        Me.buttonOK.Size = New System.Drawing.Size(75, 23)
        Me.buttonOK.TabIndex = 55
        Me.buttonOK.Text = "OK"
        Me.buttonOK.UseVisualStyleBackColor = True
        '
        'OrganizationWindow
        '
        Me.AcceptButton = Me.buttonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(436, 114)
        Me.Controls.Add(Me.labelOrganizationDropDown)
        Me.Controls.Add(Me.comboOrganization)
        Me.Controls.Add(Me.labelOrganization)
        Me.Controls.Add(Me.buttonCancel)
        Me.Controls.Add(Me.buttonOK)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrganizationWindow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Organization"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents objFileDialog As OpenFileDialog
    Friend WithEvents buttonOK As Button
    Friend WithEvents buttonCancel As Button
    Friend WithEvents labelOrganization As Bratelin.Office.labelLine
    Friend WithEvents labelOrganizationDropDown As Label
    Friend WithEvents comboOrganization As System.Windows.Forms.ComboBox
End Class
