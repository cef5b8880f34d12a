Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Public Class WorkbookTests

    Private Shared Function NewWorkbook() As Excel.Workbook
        Return New Excel.Application().Workbooks.Add()
    End Function

    <Fact>
    Public Sub AWorkbookWithTwoUSIPropertiesIsAnEBMSSpreadsheet()
        Dim lobjExcel As Excel.Workbook = NewWorkbook()
        Dim lobjProperties As DocumentProperties = CType(lobjExcel.CustomDocumentProperties, DocumentProperties)
        lobjProperties.Add("_USIOrgCode", False, MsoDocProperties.msoPropertyTypeString, "01")
        Assert.False(USIWorkbook2.IsUSIWorkbook(lobjExcel))
        lobjProperties.Add("_USIDocumentSubject", False, MsoDocProperties.msoPropertyTypeString, "EVA")
        Assert.True(USIWorkbook2.IsUSIWorkbook(lobjExcel))
    End Sub

End Class
