''' <summary>
''' Carries the index of the new selection; the parameterless constructor leaves Index at zero.
''' </summary>
Public Class USISelectionChangedEventArgs
    Inherits EventArgs

    Public Property Index As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal aintIndex As Integer)
        Index = aintIndex
    End Sub

End Class

''' <summary>
''' The filtering combo's selection: the index, the selected row and the key that chose it.
''' </summary>
Public Class GARSAZASelectionChangedEventArgs
    Inherits USISelectionChangedEventArgs

    Public Property SelectedItem As Object
    Public Property KeyPressedForSelection As Keys

    Public Sub New(ByVal aintIndex As Integer)
        MyBase.New(aintIndex)
    End Sub

End Class
