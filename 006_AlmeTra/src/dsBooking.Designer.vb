Option Strict Off
Option Explicit On

Public Class dsBooking
    Inherits Global.System.Data.DataSet
    
    Public Sub New()
        MyBase.New
    End Sub
End Class
