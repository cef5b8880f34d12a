''' <summary>
''' Event data carrying the index of a selected item; the parameterless constructor leaves Index at
''' 0.
''' </summary>
Public Class USISelectionChangedEventArgs
    Inherits USIEventArgs

    Private mintIndex As Integer

    Public Property Index() As Integer
        Get
            Return (mintIndex)
        End Get
        Set(Value As Integer)
            mintIndex = Value
        End Set
    End Property

    Public Sub New()
        ' No Parameters
    End Sub

    Public Sub New(Index As Integer)

        mintIndex = Index

    End Sub

End Class
