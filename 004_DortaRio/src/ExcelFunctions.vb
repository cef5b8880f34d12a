' Turns an open workbook into a byte array by saving it, reading a temporary saved copy of it and
' then deleting that copy.
Imports Microsoft.Office.Tools
<CLSCompliant(False)>
Public Module ExcelFunctions
    Public Function GetDocBytes(adoc As Microsoft.Office.Interop.Excel.Workbook) As Byte()
        Dim docBytes As Byte() = Nothing
        Dim sTmpFilename As String = String.Empty
        If adoc IsNot Nothing Then
            ' A workbook named Book1.xlsx gets the copy Book1.xlsx-tmp.xlsx in its own folder.
            sTmpFilename = System.IO.Path.Combine(adoc.Path, adoc.Name & "-tmp.xlsx")
            adoc.Save()
            adoc.SaveCopyAs(sTmpFilename)
            If System.IO.File.Exists(sTmpFilename) Then
                docBytes = AddIns.Extensions.GetFileBytes(sTmpFilename)
                System.IO.File.Delete(sTmpFilename)
            End If
        End If
        ' The result is Nothing for a null workbook or when no copy was written.
        Return docBytes
    End Function ' GetDocBytes
End Module
