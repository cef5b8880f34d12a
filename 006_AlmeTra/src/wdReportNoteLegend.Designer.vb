Partial Class wdReportNoteLegend
    Inherits USIExcelBaseForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents imgMain As System.Windows.Forms.ImageList
    Friend WithEvents tlbMain As System.Windows.Forms.ToolBar
    Friend WithEvents fgLegend As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wdReportNoteLegend))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.imgMain = New System.Windows.Forms.ImageList(Me.components)
        Me.tlbMain = New System.Windows.Forms.ToolBar
        Me.fgLegend = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'mnuBaseMainFileSaveSettings
        '
        Me.mnuBaseMainFileSaveSettings.Visible = False
        '
        'mnuBaseMainFileSaveAs
        '
        Me.mnuBaseMainFileSaveAs.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(169, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 21)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Tag = "ST2"
        Me.btnCancel.Text = "Cancel"
        '
        'imgMain
        '
        Me.imgMain.ImageStream = CType(resources.GetObject("imgMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imgMain.Images.SetKeyName(0, "")
        '
        'tlbMain
        '
        Me.tlbMain.DropDownArrows = True
        Me.tlbMain.ImageList = Me.imgMain
        Me.tlbMain.Location = New System.Drawing.Point(0, 0)
        Me.tlbMain.Name = "tlbMain"
        Me.tlbMain.ShowToolTips = True
        Me.tlbMain.Size = New System.Drawing.Size(249, 42)
        Me.tlbMain.TabIndex = 6
        '
        'fgLegend
        '
        Me.fgLegend.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgLegend.BackColor = System.Drawing.Color.White
        Me.fgLegend.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fgLegend.Location = New System.Drawing.Point(0, 32)
        Me.fgLegend.Name = "fgLegend"
        Me.fgLegend.Size = New System.Drawing.Size(249, 95)
        Me.fgLegend.TabIndex = 3
        Me.fgLegend.TabStop = False
        '
        'wdReportNoteLegend
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(249, 161)
        Me.Controls.Add(Me.tlbMain)
        Me.Controls.Add(Me.fgLegend)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.Menu = Me.mnuBaseMainMenu
        Me.MinimizeBox = False
        Me.Name = "wdReportNoteLegend"
        Me.Tag = "ST1"
        Me.Text = "Report Note Legend"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
