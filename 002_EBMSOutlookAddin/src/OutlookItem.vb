''' <summary>
''' Reads the class and message class of any Outlook item by late binding, whatever its type.
''' </summary>
Public Class OutlookItem
    Private ReadOnly mobjItem As Object

    Public Sub New(aobjItem As Object)
        mobjItem = aobjItem
    End Sub

    Public ReadOnly Property [Class] As Microsoft.Office.Interop.Outlook.OlObjectClass
        Get
            Return mobjItem.[Class]
        End Get
    End Property

    Public ReadOnly Property MessageClass As String
        Get
            Return mobjItem.MessageClass
        End Get
    End Property
End Class
