' Null-safe emptiness checks for any IEnumerable; HasItems asks a fresh enumerator for one
' element, so it needs no Count.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices

Public Module IEnumerableModule
    <Extension()>
    <DebuggerNonUserCode()>
    Public Function HasItems(aobjIEnumerable As IEnumerable) As Boolean
        Return aobjIEnumerable.IsConstructed AndAlso aobjIEnumerable.GetEnumerator.MoveNext
    End Function
    <Extension()>
    <DebuggerNonUserCode()>
    Public Function DoesNotHaveItems(aobjIEnumerable As IEnumerable) As Boolean
        Return Not HasItems(aobjIEnumerable)
    End Function
End Module
