''' <summary>
''' Event data for a show-columns request with a Cancel flag handlers may set.
''' </summary>
Public Class ShowColumnsEventArgs
    Inherits USIEventArgs

    Public Cancel As Boolean

End Class
