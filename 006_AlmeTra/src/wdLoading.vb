''' <summary>
''' Loading display whose message label text callers replace through SetLabelText.
''' </summary>
Public Class wdLoading

    ''' <summary>
    ''' Replaces the whole label text as given, without appending or formatting.
    ''' </summary>
    Public Sub SetLabelText(ByVal strMessage As String)

        lblLoadingMessage.Text = strMessage

    End Sub

End Class
