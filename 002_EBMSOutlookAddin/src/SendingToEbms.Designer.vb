<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SendingToEbms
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SendingToEbms))
        Me.objOpacityTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pictureBoxMessage = New System.Windows.Forms.PictureBox()
        CType(Me.pictureBoxMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'objOpacityTimer
        '
        Me.objOpacityTimer.Interval = 250
        '
        'pictureBoxMessage
        '
        Me.pictureBoxMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureBoxMessage.Image = Global.EBMS_Outlook_Add_in.My.Resources.Resources.small_window
        Me.pictureBoxMessage.Location = New System.Drawing.Point(0, 0)
        Me.pictureBoxMessage.Name = "pictureBoxMessage"
        Me.pictureBoxMessage.Size = New System.Drawing.Size(259, 121)
        Me.pictureBoxMessage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pictureBoxMessage.TabIndex = 1
        Me.pictureBoxMessage.TabStop = False
        Me.pictureBoxMessage.UseWaitCursor = True
        '
        'SendingToEbms
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(259, 121)
        Me.ControlBox = False
        Me.Controls.Add(Me.pictureBoxMessage)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SendingToEbms"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copying To Bratelin"
        Me.TopMost = True
        Me.UseWaitCursor = True
        CType(Me.pictureBoxMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents objOpacityTimer As System.Windows.Forms.Timer
    Friend WithEvents pictureBoxMessage As System.Windows.Forms.PictureBox
End Class
