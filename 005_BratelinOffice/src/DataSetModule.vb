' Extension that reports whether a DataSet exists and holds at least one table.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices

Public Module DataSetModule

    <Extension()>
    <DebuggerNonUserCode()>
    Public Function HasTables(adsDataSet As System.Data.DataSet) As Boolean
        Return adsDataSet.IsConstructed AndAlso adsDataSet.Tables.HasItems
    End Function

End Module
