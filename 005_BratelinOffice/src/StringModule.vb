Imports System.Runtime.CompilerServices

''' <summary>
''' String tests in extension form for this library's own files; Friend, so that the add-ins'
''' calls reach AddIns.Extensions without an ambiguity.
''' </summary>
Friend Module StringModule

    <Extension()>
    Friend Function IsNullOrEmpty(ByVal astrString As String) As Boolean
        Return String.IsNullOrEmpty(astrString)
    End Function

    <Extension()>
    Friend Function IsNotNullOrEmpty(ByVal astrString As String) As Boolean
        Return Not String.IsNullOrEmpty(astrString)
    End Function

    <Extension()>
    Friend Function IsNullOrWhiteSpace(ByVal astrString As String) As Boolean
        Return String.IsNullOrWhiteSpace(astrString)
    End Function

    <Extension()>
    Friend Function IsNotNullOrWhitespace(ByVal astrString As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(astrString)
    End Function

End Module
