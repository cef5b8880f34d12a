''' <summary>
''' Event data with one flag, FlushAll, sent when phrases change.
''' </summary>
Public Class PhrasesChangedEventArgs
    Inherits USIEventArgs

    Public FlushAll As Boolean

End Class
