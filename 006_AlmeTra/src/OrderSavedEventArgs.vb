''' <summary>
''' Event data reporting the number of a saved order, set through the constructor or OrderNbr.
''' </summary>
Public Class OrderSavedEventArgs
    Inherits USIEventArgs

    ''' <summary>
    ''' Backs OrderNbr; stays 0 with the parameterless constructor.
    ''' </summary>
    Private mintOrder As Integer

    Public Property OrderNbr() As Integer
        Get
            Return (mintOrder)
        End Get
        Set(Value As Integer)
            mintOrder = Value
        End Set
    End Property

    Public Sub New()
        ' No Parameters
    End Sub

    Public Sub New(Order As Integer)

        mintOrder = Order

    End Sub

End Class
