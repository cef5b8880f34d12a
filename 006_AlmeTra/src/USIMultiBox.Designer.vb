<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class USIMultiBox
    Inherits USIUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        If disposing AndAlso ToolTip1 IsNot Nothing Then ToolTip1.RemoveAll()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnMulti As System.Windows.Forms.Button
    Friend WithEvents cboSingle As AlmeTra.USIComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboSingle = New USIComboBox()
        Me.btnMulti = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'cboSingle
        '
        Me.cboSingle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSingle.DropDownWidth = 30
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
        'USIMultiBox
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboSingle, Me.btnMulti})
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "USIMultiBox"
        Me.Size = New System.Drawing.Size(144, 21)
        Me.ResumeLayout(False)

    End Sub

End Class
