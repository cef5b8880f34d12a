Partial Class GARSAZAPopupCalendar
    Inherits GARSAZAUserControl

    'GARSAZAUserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dmkPopup As GARSAZADateMask
    Friend WithEvents btnPopup As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GARSAZAPopupCalendar))
    Me.dmkPopup = New AlmeTra.USIDateMask()
    Me.btnPopup = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'dmkPopup
    '
    Me.dmkPopup.BackColor = System.Drawing.SystemColors.Window
    Me.dmkPopup.DefaultEnteredUser = Nothing
    Me.dmkPopup.DefaultPrev = Nothing
    Me.dmkPopup.DefaultValue = Nothing
    Me.dmkPopup.DoSearch = Nothing
    Me.dmkPopup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.dmkPopup.Location = New System.Drawing.Point(0, 0)
    Me.dmkPopup.Name = "dmkPopup"
    Me.dmkPopup.Size = New System.Drawing.Size(56, 21)
    Me.dmkPopup.TabIndex = 0
    Me.dmkPopup.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'btnPopup
    '
    Me.btnPopup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnPopup.BackColor = System.Drawing.SystemColors.Control
    Me.btnPopup.Image = CType(resources.GetObject("btnPopup.Image"), System.Drawing.Image)
    Me.btnPopup.Location = New System.Drawing.Point(56, 0)
    Me.btnPopup.Name = "btnPopup"
    Me.btnPopup.Size = New System.Drawing.Size(24, 21)
    Me.btnPopup.TabIndex = 1
    Me.btnPopup.TabStop = False
    Me.btnPopup.UseVisualStyleBackColor = False
    '
    'GARSAZAPopupCalendar
    '
    Me.Controls.Add(Me.btnPopup)
    Me.Controls.Add(Me.dmkPopup)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "GARSAZAPopupCalendar"
    Me.Size = New System.Drawing.Size(80, 21)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
