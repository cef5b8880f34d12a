Imports System.Reflection
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Public Class WorkbookTests

    Private Const Definitions As String =
        "<Workbook TYPE=""EVA""><Defaults><Org>01</Org><Event>1001</Event></Defaults><Worksheet ID=""USI_1""><Defaults><Org>01</Org></Defaults>" &
        "<Columns><Column ID=""C_2"" Address=""$B:$B""><Defaults><Source>EV010</Source></Defaults></Column></Columns>" &
        "<Rows><Row ID=""R_2"" Address=""$2:$2""><Sequence ID=""1""><Defaults><Source>EV010</Source></Defaults></Sequence></Row></Rows>" &
        "<Cells><Cell ID=""RC_3"" Address=""$C$3""><Sequence ID=""1""><Defaults><Source>EV020</Source></Defaults><Updates><Source>JE100</Source></Updates></Sequence>" &
        "<Tables><Type>SQL</Type><Text>SELECT 1</Text></Tables></Cell></Cells></Worksheet></Workbook>"

    Private Shared Function NewWorkbook() As Excel.Workbook
        Return New Excel.Application().Workbooks.Add()
    End Function

    Private Shared Function Invoke(aobjTarget As Object, astrName As String, ParamArray aobjArgs() As Object) As Object
        Return GetType(USIWorkbook2).GetMethod(astrName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(aobjTarget, aobjArgs)
    End Function

    Private Shared Function Tables(aobjWorkbook As USIWorkbook2) As String
        Dim lobjText As New Text.StringBuilder
        For Each ltbl As DataTable In {aobjWorkbook.WorkbookTable, aobjWorkbook.WorkSheetsTable, aobjWorkbook.Columns, aobjWorkbook.Rows,
                                       aobjWorkbook.Cells, aobjWorkbook.Updates, aobjWorkbook.TableDefinitions}
            For Each lrow As DataRow In ltbl.Rows
                lobjText.AppendLine(ltbl.TableName & ": " & String.Join("|", lrow.ItemArray))
            Next
        Next
        Return lobjText.ToString
    End Function

    <Fact>
    Public Sub DefinitionsWrittenToTheEV740XmlReadBackAsTheSameTables()
        Dim lobjExcel As Excel.Workbook = NewWorkbook()
        Dim lobjWorkbook As New USIWorkbook2(lobjExcel)
        GetType(USIWorkbook2).GetProperty("Type").SetValue(lobjWorkbook, AddIns.Constants.WorkbookType.Event)
        Invoke(lobjWorkbook, "LoadData", lobjExcel, True, Definitions)
        Dim lstrLoaded As String = Tables(lobjWorkbook)
        Assert.Contains("|JE100", lstrLoaded)

        GetType(USIWorkbook2).GetProperty("mobjRetrievalXML", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(lobjWorkbook, New Xml.XmlDocument)
        For Each lstrBuild As String In {"BuildWorkbookXML", "BuildWorksheetXML", "BuildColumnsXML", "BuildRowsXML", "BuildCellsXML"}
            Invoke(lobjWorkbook, lstrBuild)
        Next
        Dim lstrXml As String = CType(GetType(USIWorkbook2).GetProperty("mobjRetrievalXML", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lobjWorkbook), Xml.XmlDocument).OuterXml

        Invoke(lobjWorkbook, "LoadData", lobjExcel, True, lstrXml)
        Assert.Equal(lstrLoaded, Tables(lobjWorkbook))
    End Sub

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
