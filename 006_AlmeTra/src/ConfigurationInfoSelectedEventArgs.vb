''' <summary>
''' Event data carrying one integer, ConfigurationApplication, to handlers of a configuration-info
''' selection.
''' </summary>
Public Class ConfigurationInfoSelectedEventArgs
    Inherits USIEventArgs

    Public ConfigurationApplication As Integer

End Class
