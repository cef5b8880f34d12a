''' <summary>
''' Base of the add-in's dialogs. OK and Cancel close the dialog with their result, which the
''' callers test; AllowOpen lets a dialog refuse to open. Settings, used unqualified in the
''' windows, is the add-in's.
''' </summary>
Public Class BaseSelectionWindow
    Inherits Form

    Protected Shared ReadOnly Property Settings As OutlookSettings
        Get
            Return USIOutlook.Settings
        End Get
    End Property

    Public Overridable Function AllowOpen() As Boolean
        Return True
    End Function

    Protected Sub OnOkClose()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Protected Sub OnCancel()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
