Imports System.Windows.Forms

' Create a custom USIMenuItems class that inherits
' from MenuItemCollection.

Public Class USIMenuItems
    Inherits Menu.MenuItemCollection

    Public Sub New(ByVal owner As Menu)
        MyBase.New(owner)
    End Sub


    ''' <summary>
    ''' Shifts the index by one so the item goes after the given position. With three items, index 1
    ''' inserts at 2. Indexes at or past the end are left as given.
    ''' </summary>
    Overrides Function Add(ByVal index As Integer, ByVal item As MenuItem) As Integer
        If Me.Count > 0 And index < Me.Count Then
            index += 1
        End If

        Return MyBase.Add(index, item)
    End Function
End Class
