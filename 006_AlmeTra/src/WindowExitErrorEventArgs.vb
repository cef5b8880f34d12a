''' <summary>
''' Event data that hands an Exception to handlers through ErrorParms, set by constructor or
''' property; the parameterless constructor leaves it Nothing.
''' </summary>
Public Class WindowExitErrorEventArgs
    Inherits USIEventArgs

    Private ex As Exception

    Public Property ErrorParms() As Exception
        Get
            Return (ex)
        End Get
        Set(ByVal Value As Exception)
            ex = Value
        End Set
    End Property

    Public Sub New()
        ' No Parameters
    End Sub

    Public Sub New(ErrorParms As Exception)

        ex = ErrorParms

    End Sub

End Class
