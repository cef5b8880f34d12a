Partial Class USIColorComboBox
    Inherits System.Windows.Forms.ComboBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuEditChoices As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPopupEditChoices As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.mnuEditChoices = New System.Windows.Forms.ContextMenu()
        Me.mnuPopupEditChoices = New System.Windows.Forms.MenuItem()
        Me.ControlID = "XX7447"
        Me.ControlType = IUSIUserControl.Type.DefaultControl
        Me.ContextMenu = Me.mnuEditChoices
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ItemHeight = 16
        Me.Size = New System.Drawing.Size(121, 22)
    End Sub

End Class
