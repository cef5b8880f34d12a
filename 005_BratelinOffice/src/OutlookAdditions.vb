''' <summary>
''' The date mask under the name the Outlook add-in's search windows use.
''' </summary>
Public Class GARSAZADateMask
    Inherits USIDateMask
End Class

''' <summary>
''' A section caption followed by a horizontal rule, as on the Outlook options page.
''' </summary>
Public Class labelLine
    Inherits Label

    Public Property DisplayValue As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim x As Integer = TextRenderer.MeasureText(Text, Font).Width + 2
        If x < Width Then e.Graphics.DrawLine(SystemPens.ControlDark, x, Height \ 2, Width, Height \ 2)
    End Sub
End Class

''' <summary>
''' Extensions the Outlook add-in calls on tables, rows, lists and dates.
''' </summary>
Public Module OutlookExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Sub AddColumnIfDoesNotContain(atblData As DataTable, astrColumnName As String)
        If Not atblData.Columns.Contains(astrColumnName) Then atblData.Columns.Add(astrColumnName)
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Function ToDataTable(adicValues As Dictionary(Of String, String), astrKeyColumnName As String, astrValueColumnName As String) As DataTable
        Dim tblData As New DataTable
        tblData.Columns.Add(astrKeyColumnName)
        tblData.Columns.Add(astrValueColumnName)
        For Each objPair As KeyValuePair(Of String, String) In adicValues
            tblData.Rows.Add(objPair.Key, objPair.Value)
        Next
        Return tblData
    End Function

    ''' <summary>
    ''' The rows whose column holds the value; a null cell counts as astrNullValue.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function SelectColumnEquals(atblData As DataTable, astrColumnName As String, astrValue As String, Optional astrNullValue As String = "") As DataRow()
        Return atblData.Rows.Cast(Of DataRow)().Where(Function(r) StdFuncs.DenullString(r(astrColumnName), astrNullValue, False) = astrValue).ToArray()
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Sub AddIfNew(alstValues As IList(Of String), astrValue As String)
        If Not alstValues.Contains(astrValue) Then alstValues.Add(astrValue)
    End Sub

    <System.Runtime.CompilerServices.Extension()>
    Public Function GetString(arowData As DataRow, astrColumnName As String) As String
        Return StdFuncs.DenullString(arowData(astrColumnName))
    End Function

    ''' <summary>
    ''' The date, given in aobjTimeZone, as the server's clock shows it (DateTimeInfo.USIDBTimeZone).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToServerDateTime(adatDate As Date, aobjTimeZone As TimeZoneInfo) As Date
        Return TimeZoneInfo.ConvertTime(Date.SpecifyKind(adatDate, DateTimeKind.Unspecified), aobjTimeZone, TimeZoneInfo.FindSystemTimeZoneById(DateTimeInfo.USIDBTimeZone))
    End Function
End Module
