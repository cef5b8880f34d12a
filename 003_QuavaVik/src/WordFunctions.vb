' Gets a Word document's current contents as .docx bytes by saving a temporary copy beside it, and
' recognizes such copies by their name.
Imports System.IO
Imports AddIns
Imports Word = Microsoft.Office.Interop.Word

<CLSCompliant(False)> Public Module WordFunctions

    Public Function GetDocBytes(adoc As Word.Document) As Byte()
        Dim ret As Byte() = Nothing
        Dim docPath As String = String.Empty
        Dim tempPath As String = String.Empty
        If adoc IsNot Nothing Then
            docPath = Path.Combine(adoc.Path, adoc.Name)
            ' The suffix is added after the full name, so "a.docx" gives "a.docx-tmp.docx", which
            ' IsTempFile matches.
            tempPath = Path.Combine(adoc.Path, adoc.Name & "-tmp.docx")
            adoc.SaveAs2(tempPath, Word.WdSaveFormat.wdFormatDocumentDefault, ReadOnlyRecommended:=False, SaveNativePictureFormat:=True)
            ' SaveAs2 switches the open document to the file it just saved, so this second save
            ' moves it back to its own path.
            adoc.SaveAs2(docPath, Word.WdSaveFormat.wdFormatDocumentDefault, ReadOnlyRecommended:=False, SaveNativePictureFormat:=True)
            If File.Exists(tempPath) Then
                ret = tempPath.GetFileBytes()
                File.Delete(tempPath)
            End If
        End If
        ' Returns Nothing when adoc is Nothing or the temporary copy does not exist.
        Return ret
    End Function

    Public Function IsTempFile(adoc As Word.Document) As Boolean
        Return adoc.Name.EndsWith("-tmp.docx")
    End Function

End Module
