''' <summary>
''' Event data pairing a selected ConfigurationType string with its ApplicationCode for handlers.
''' </summary>
Public Class ConfigurationTypeSelectedEventArgs
    Inherits USIEventArgs

    Public ConfigurationType As String

    Public ApplicationCode As String

End Class
