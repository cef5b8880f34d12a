<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpaceFinderControl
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
        Me.SpacesLabel = New System.Windows.Forms.Label()
        Me.SpacesListBox = New System.Windows.Forms.ListBox()
        Me.TimesListBox = New System.Windows.Forms.ListBox()
        Me.SuggestedTimesLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SpacesLabel
        '
        Me.SpacesLabel.AutoSize = True
        Me.SpacesLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpacesLabel.Location = New System.Drawing.Point(3, 9)
        Me.SpacesLabel.Name = "SpacesLabel"
        Me.SpacesLabel.Size = New System.Drawing.Size(145, 13)
        Me.SpacesLabel.TabIndex = 0
        Me.SpacesLabel.Text = "Choose an available space:"
        '
        'SpacesListBox
        '
        Me.SpacesListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpacesListBox.BackColor = System.Drawing.SystemColors.Window
        Me.SpacesListBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.SpacesListBox.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpacesListBox.FormattingEnabled = True
        Me.SpacesListBox.ItemHeight = 20
        Me.SpacesListBox.Location = New System.Drawing.Point(3, 25)
        Me.SpacesListBox.Name = "SpacesListBox"
        Me.SpacesListBox.Size = New System.Drawing.Size(209, 173)
        Me.SpacesListBox.TabIndex = 1
        '
        'TimesListBox
        '
        Me.TimesListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimesListBox.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.TimesListBox.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TimesListBox.FormattingEnabled = True
        Me.TimesListBox.ItemHeight = 45
        Me.TimesListBox.Location = New System.Drawing.Point(3, 230)
        Me.TimesListBox.Name = "TimesListBox"
        Me.TimesListBox.ScrollAlwaysVisible = True
        Me.TimesListBox.Size = New System.Drawing.Size(209, 160)
        Me.TimesListBox.TabIndex = 2
        '
        'SuggestedTimesLabel
        '
        Me.SuggestedTimesLabel.AutoSize = True
        Me.SuggestedTimesLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuggestedTimesLabel.Location = New System.Drawing.Point(3, 213)
        Me.SuggestedTimesLabel.Name = "SuggestedTimesLabel"
        Me.SuggestedTimesLabel.Size = New System.Drawing.Size(95, 13)
        Me.SuggestedTimesLabel.TabIndex = 3
        Me.SuggestedTimesLabel.Text = "Suggested times:"
        '
        'SpaceFinderControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TimesListBox)
        Me.Controls.Add(Me.SpacesListBox)
        Me.Controls.Add(Me.SpacesLabel)
        Me.Controls.Add(Me.SuggestedTimesLabel)
        Me.Name = "SpaceFinderControl"
        Me.Size = New System.Drawing.Size(215, 396)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SpacesLabel As Label
    Friend WithEvents SpacesListBox As ListBox
    Friend WithEvents TimesListBox As ListBox
    Friend WithEvents SuggestedTimesLabel As Label
End Class
