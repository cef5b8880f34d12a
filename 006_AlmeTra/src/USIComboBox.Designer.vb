Partial Class USIComboBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuEditChoices As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuPopupEditChoices As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mnuEditChoices = New System.Windows.Forms.ContextMenu
        Me.mnuPopupEditChoices = New System.Windows.Forms.MenuItem

        Me.ContextMenu = mnuEditChoices

        Me.ControlID = "XX7442"

        Me.DropDownWidth = 30
    End Sub

End Class
