' Property-change event data that also carries the USIWorkbook2 instance, so handlers get both the
' workbook and the property name.
Imports System.ComponentModel

<CLSCompliant(False)> Public Class WorkbookPropertyChangedEventArgs
    Inherits PropertyChangedEventArgs

    Public Property Workbook As USIWorkbook2

    Public Sub New(ByVal aobjWorkbook As USIWorkbook2, ByVal astrPropertyName As String)
        ' The base class keeps the name and exposes it as PropertyName.
        MyBase.New(astrPropertyName)

        Me.Workbook = aobjWorkbook

    End Sub

End Class
