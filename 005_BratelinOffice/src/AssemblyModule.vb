Option Infer Off
Option Explicit On

Friend Module AssemblyModule

    ''' <summary>
    ''' Returns the whole text of an embedded resource in the executing assembly, found by scanning
    ''' its manifest resource names.
    ''' </summary>
    Friend Function GetResourceText(ByVal resourceName As String) As String
        Dim lobjAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Matching compares whole strings, so the caller must pass the full manifest name rather
        ' than a bare file name.
        Dim larrResourceNames As String() = lobjAssembly.GetManifestResourceNames()
        Dim lintCount As Integer
        ' Names are matched ignoring case, and the first match wins.
        For lintCount = 0 To larrResourceNames.Length - 1
            If String.Compare(resourceName, larrResourceNames(lintCount), StringComparison.OrdinalIgnoreCase) = 0 Then
                ' The reader decodes as UTF-8 unless a byte order mark says otherwise, and Using
                ' closes the resource stream even on the early return.
                Using lstrmResourceStream As IO.StreamReader = New IO.StreamReader(lobjAssembly.GetManifestResourceStream(larrResourceNames(lintCount)))
                    If lstrmResourceStream IsNot Nothing Then
                        Return lstrmResourceStream.ReadToEnd()
                    End If
                End Using
            End If
        Next
        ' Nothing when no embedded resource matches the name.
        Return Nothing
    End Function

End Module
