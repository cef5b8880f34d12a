' Extensions for DataTable: a null-safe row check, and a conversion of two named columns into a
' string-keyed dictionary.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices
Imports AddIns

Public Module DataTableModule

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function HasRows(atblData As System.Data.DataTable) As Boolean
        Return atblData IsNot Nothing AndAlso atblData.Rows.HasItems
    End Function

    <DebuggerNonUserCode()>
    <Extension()>
    Public Function ToDictionary(atblData As System.Data.DataTable, astrKeyColumnName As String, astrValueColumnName As String) As Dictionary(Of String, Object)
        Dim lstrKeyText As String
        Dim lobjDictionary As New Dictionary(Of String, Object)

        ' An empty dictionary comes back when the table has no rows, the two column names are
        ' equal, or either column is missing.
        If atblData.HasRows _
        AndAlso astrKeyColumnName.DoesNotEqual(astrValueColumnName) _
        AndAlso atblData.Columns.Contains(astrKeyColumnName) _
        AndAlso atblData.Columns.Contains(astrValueColumnName) Then
            For Each objRow As System.Data.DataRow In atblData.Rows
                lstrKeyText = StdFuncs.DenullString(objRow(astrKeyColumnName), False)
                ' Rows whose key text fails IsNotNullOrEmpty are skipped, and a key that is
                ' already present is not re-added, so the first row for each key wins.
                If lstrKeyText.IsNotNullOrEmpty _
                AndAlso lobjDictionary.DoesNotContainKey(lstrKeyText) Then
                    lobjDictionary.Add(lstrKeyText, objRow(astrValueColumnName))
                End If
            Next
        End If
        Return lobjDictionary
    End Function

End Module
