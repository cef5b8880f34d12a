' Turns the ParamArray arguments into a new List, or returns Nothing when the array itself is
' Nothing.
Option Infer Off
Option Explicit On

Imports System.Runtime.CompilerServices

Public Module ListModule

    Public Function CreateList(Of T)(ParamArray aobjElements() As T) As List(Of T)
        Return If(aobjElements.IsConstructed, aobjElements.ToList, Nothing)
    End Function

End Module
