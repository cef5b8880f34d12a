Partial Class USIColorMultiBox
    Inherits USIUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If disposing Then ToolTip1.RemoveAll()
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnMulti As System.Windows.Forms.Button
    Friend WithEvents cboSingle As ColorComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboSingle = New ColorComboBox()
        Me.btnMulti = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'cboSingle
        '
        Me.cboSingle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSingle.DefaultValue = Nothing
        Me.cboSingle.DoSearch = Nothing
        Me.cboSingle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSingle.DropDownWidth = 30
        Me.cboSingle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSingle.ItemHeight = 15
        Me.cboSingle.Location = New System.Drawing.Point(0, 0)
        Me.cboSingle.Name = "cboSingle"
        Me.cboSingle.TabIndex = 0
        '
        'btnMulti
        '
        Me.btnMulti.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMulti.Location = New System.Drawing.Point(122, 1)
        Me.btnMulti.Name = "btnMulti"
        Me.btnMulti.Size = New System.Drawing.Size(22, 18)
        Me.btnMulti.TabIndex = 1
        Me.btnMulti.Text = "..."
        '
        'USIColorMultiBox
        '
        Me.Controls.Add(Me.cboSingle)
        Me.Controls.Add(Me.btnMulti)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "USIColorMultiBox"
        Me.Size = New System.Drawing.Size(144, 21)
        Me.ResumeLayout(False)

    End Sub

End Class
