<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectEvent
    Inherits AlmeTra.GARSAZAUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents nmkEvent As AlmeTra.GARSAZANumericMask

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnSelect As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblEventDesc As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.nmkEvent = New AlmeTra.GARSAZANumericMask()
		Me.btnSelect = New System.Windows.Forms.Button()
		Me.lblEventDesc = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'nmkEvent
		'
		Me.nmkEvent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.nmkEvent.DefaultPrev = Nothing
		Me.nmkEvent.DefaultValue = Nothing
		Me.nmkEvent.DoSearch = Nothing
		Me.nmkEvent.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.nmkEvent.Location = New System.Drawing.Point(0, 0)
		Me.nmkEvent.Name = "nmkEvent"
		Me.nmkEvent.Negative.DisplayNegative = False
		Me.nmkEvent.TabIndex = 0
		Me.nmkEvent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'btnSelect
		'
		Me.btnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnSelect.Location = New System.Drawing.Point(104, 0)
		Me.btnSelect.Name = "btnSelect"
		Me.btnSelect.Size = New System.Drawing.Size(24, 21)
		Me.btnSelect.TabIndex = 1
		Me.btnSelect.Text = "..."
		'
		'SelectEvent
		'
		Me.Controls.Add(Me.btnSelect)
		Me.Controls.Add(Me.nmkEvent)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "SelectEvent"
		Me.Size = New System.Drawing.Size(128, 21)
		Me.ResumeLayout(False)

	End Sub
End Class
