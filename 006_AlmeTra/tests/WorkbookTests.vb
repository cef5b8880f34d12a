Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' These tests use neither the host fixture nor a server and only check the add-in's types
''' directly.
''' </summary>
Public Class WorkbookTests

    Private Shared Function NewWorkbook() As Excel.Workbook
        ' Each call starts its own Excel application through COM interop and adds a blank workbook
        ' to it.
        Return New Excel.Application().Workbooks.Add()
    End Function

    <Fact>
    Public Sub AWorkbookWithTwoUSIPropertiesIsAnEBMSSpreadsheet()
        Dim lobjExcel As Excel.Workbook = NewWorkbook()
        Dim lobjProperties As DocumentProperties = CType(lobjExcel.CustomDocumentProperties, DocumentProperties)
        lobjProperties.Add("_USIOrgCode", False, MsoDocProperties.msoPropertyTypeString, "01")
        ' One property alone is not enough, so the workbook counts only once _USIDocumentSubject
        ' is added too.
        Assert.False(USIWorkbook2.IsUSIWorkbook(lobjExcel))
        lobjProperties.Add("_USIDocumentSubject", False, MsoDocProperties.msoPropertyTypeString, "EVA")
        Assert.True(USIWorkbook2.IsUSIWorkbook(lobjExcel))
    End Sub

    <Fact>
    Public Sub ACodeLongerThanTheDisplayColumnLeavesTheDisplayAlone()
        Dim ltbl As New DataTable
        ' "NORTHERN-REGION" has 15 characters against a limit of 10, so copying the code into
        ' DISPLAY would break MaxLength; the display must stay "North".
        ltbl.Columns.Add("DISPLAY", GetType(String)).MaxLength = 10
        ltbl.Columns.Add("CODE", GetType(String))
        Dim lrow As DataRow = ltbl.Rows.Add("North", "NORTHERN-REGION")
        Call New USIMultiBox().BindControl(ltbl.DefaultView, "DISPLAY", "CODE", "", False, True, False)
        Assert.Equal("North", lrow("DISPLAY"))
    End Sub

End Class
