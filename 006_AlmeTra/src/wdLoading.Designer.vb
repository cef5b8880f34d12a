<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wdLoading
    Inherits System.Windows.Forms.Form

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
        Me.lblLoadingMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLoadingMessage
        '
        Me.lblLoadingMessage.AutoSize = True
        Me.lblLoadingMessage.Location = New System.Drawing.Point(202, 105)
        Me.lblLoadingMessage.Name = "lblLoadingMessage"
        Me.lblLoadingMessage.Size = New System.Drawing.Size(39, 13)
        Me.lblLoadingMessage.TabIndex = 0
        Me.lblLoadingMessage.Text = "Label1"
        '
        'wdLoading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(438, 261)
        Me.Controls.Add(Me.lblLoadingMessage)
        Me.Name = "wdLoading"
        Me.Text = "wdLoading"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLoadingMessage As Label
End Class
