''' <summary>
''' Event data that hands handlers a WorkbookPhrases object, stored by the constructor in a settable
''' property.
''' </summary>
Public Class WorkbookPhrasesChangedEventArgs
    Inherits EventArgs

    Public Property WorkbookPhrases As WorkbookPhrases

    Public Sub New(ByVal aobjWorkbookPhrases As WorkbookPhrases)
        MyBase.New()

        Me.WorkbookPhrases = aobjWorkbookPhrases

    End Sub

End Class
