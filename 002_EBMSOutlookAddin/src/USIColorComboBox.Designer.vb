Partial Class USIColorComboBox
    Inherits System.Windows.Forms.ComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuEditChoices As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPopupEditChoices As System.Windows.Forms.MenuItem
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuEditChoices = New System.Windows.Forms.ContextMenu
        Me.mnuPopupEditChoices = New System.Windows.Forms.MenuItem
        Me.ControlID = "XX7447"
        Me.ContextMenu = Me.mnuEditChoices
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemHeight = 16
        Me.Size = New System.Drawing.Size(121, 22)
    End Sub

End Class
