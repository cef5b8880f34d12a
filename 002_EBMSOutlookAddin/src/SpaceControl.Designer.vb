<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CLSCompliant(False)> _
Partial Class SpaceControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.SpacesComboBox = New System.Windows.Forms.ComboBox()
        Me.SpaceLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SpacesComboBox
        '
        Me.SpacesComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpacesComboBox.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpacesComboBox.FormattingEnabled = True
        Me.SpacesComboBox.Location = New System.Drawing.Point(51, 3)
        Me.SpacesComboBox.Name = "SpacesComboBox"
        Me.SpacesComboBox.Size = New System.Drawing.Size(222, 21)
        Me.SpacesComboBox.TabIndex = 4
        '
        'SpaceLabel
        '
        Me.SpaceLabel.AutoSize = True
        Me.SpaceLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpaceLabel.Location = New System.Drawing.Point(4, 7)
        Me.SpaceLabel.Name = "SpaceLabel"
        Me.SpaceLabel.Size = New System.Drawing.Size(40, 13)
        Me.SpaceLabel.TabIndex = 3
        Me.SpaceLabel.Text = "Space:"
        '
        'SpaceControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpacesComboBox)
        Me.Controls.Add(Me.SpaceLabel)
        Me.Name = "SpaceControl"
        Me.Size = New System.Drawing.Size(303, 50)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SpacesComboBox As Windows.Forms.ComboBox
    Friend WithEvents SpaceLabel As Windows.Forms.Label
End Class
