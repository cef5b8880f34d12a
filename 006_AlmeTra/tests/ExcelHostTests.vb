Imports System.IO

' The jobs run in stubs/OfficeHost's Excel as a person does them, against a fresh stubs/EbmsServer (both as programs).
Public Class ExcelHostTests

    ''' <summary>
    ''' Signs in through the ribbon's Connection button, then runs the script in a new folder holding copies of the seed
    ''' spreadsheets (006_AlmeTra/run); returns what the host printed.
    ''' </summary>
    Private Shared Function Excel(astrScript As String) As String
        Dim lstrSeeds As String = Path.GetFullPath(Path.Combine(StubServer.Program("OfficeHost"), "../../../../../../006_AlmeTra/run"))
        Return HostRun.Launch("excel", "AlmeTra.dll", String.Join(vbLf, "ribbon btnConnection", "click btnConnection", "set modal textWebsite http://127.0.0.1:{port}",
            "set modal textUserID JSMITH", "set modal textPassword Welcome1", "press modal Save", "wait 2000", astrScript), files:=Directory.GetFiles(lstrSeeds, "*.xlsx")).Output
    End Function

    <Fact>
    Public Sub ConnectionButtonSignsIn()
        ' The settings window signs the seed user in, and the ribbon hides the button of a connected add-in.
        Dim lstrOutput As String = Excel("ribbon btnConnection")
        Dim lstrButton As String = "RibbonButton btnConnection: label=""Connection"" enabled=True visible="
        Assert.Contains(lstrButton & "True", lstrOutput.Substring(0, lstrOutput.IndexOf("> click btnConnection")))
        Assert.Contains(lstrButton & "False", lstrOutput.Substring(lstrOutput.IndexOf("> wait 2000")))
    End Sub

    <Fact>
    Public Sub CellContextMenuOpensTheCellsRetrievals()
        ' The Cell menu's Definitions opens the tax retrievals of the selected cell.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000108.xlsx", "wait 1500", "select B2", "menuclick cell popupUSICellDefinitions", "wait 1000", "forms", "grid modal grdRetrievals"))
        Assert.Contains("form wdTaxRetrievals ""Cell B2 Retrievals: Riverside Convention Center""", lstrOutput)
        Assert.Contains("0: 1 | Field: Receivables sales tax, Reverse Sign: No", lstrOutput)
    End Sub

    <Fact>
    Public Sub RetrievalsListShowsTheSelectedCellsOnly()
        ' The list opened for a cell holds that cell's retrieval and its value, not the other cell's.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000108.xlsx", "wait 1500", "select B2", "menuclick cell popupUSICellRetrievals", "wait 1500", "grid modal grdRetrievals"))
        Assert.Contains("0: Sheet1 | B2 | Field: Receivables sales tax, Reverse Sign: No | 1410.50", lstrOutput)
        Assert.DoesNotContain("1: Sheet1", lstrOutput)
    End Sub

    <Fact>
    Public Sub RunRetrievalsNameASinglePeriodOnce()
        ' After a run, a retrieval of one fiscal period shows that period once, as year-period.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000104.xlsx", "wait 1500", "click btnRun", "wait 500", "click btnRetrievals", "wait 500", "grid modal grdRetrievals"))
        Assert.Matches("0: Sheet1 \| B2 \| Field: GL actual, period to date, Fiscal Period: \d{4}-\d{2}, GL Account: 4000,", lstrOutput)
    End Sub

    <Fact>
    Public Sub SelectionInfoNamesTheCellsDefinition()
        ' The ribbon's Selection drop-down names the selected cell's source.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000108.xlsx", "wait 1500", "select B3", "ribbon ddSelection"))
        Assert.Contains("RibbonDropDown ddSelection: label=""Selection"" enabled=True visible=True selected=""SOURCE: Receivables taxable amount""", lstrOutput)
    End Sub

    <Fact>
    Public Sub ExportedRetrievalsImportIntoAnotherWorkbook()
        ' A row definition pasted to row 6 of 80000103, exported, is a name of 80000104 after the import.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000103.xlsx", "wait 1500", "select $2:$2", "menuclick row popupUSIRowCopy", "select $6:$6",
            "menuclick row popupUSIRowPaste", "save", "wait 500", "click btnExport", "set modal #ComboBox2 export.ev740", "press modal Open", "wait 500", "close",
            "open 80000104.xlsx", "wait 1500", "click btnImport", "press modal Yes", "wait 500", "set modal #ComboBox2 export.ev740", "press modal Open", "wait 800", "names"))
        Assert.Contains("R_4 ='Sheet1'!$6:$6 (hidden)", lstrOutput.Substring(lstrOutput.LastIndexOf("> names")))
    End Sub

    <Fact>
    Public Sub RowDefinitionsPastedOntoTheirOwnRowAreKept()
        ' Row 2's definition copied and pasted onto row 2, answering Yes to replace the existing ones, is still there.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000103.xlsx", "wait 1500", "select $2:$2", "menuclick row popupUSIRowCopy", "select $2:$2",
            "menuclick row popupUSIRowPaste", "press modal Yes", "wait 500", "select A2", "ribbon ddSelection"))
        Assert.Contains("selected=""SOURCE: Event invoiced revenue""", lstrOutput.Substring(lstrOutput.LastIndexOf("> ribbon ddSelection")))
    End Sub

    <Fact>
    Public Sub WorksheetDefinitionsKeepTheTitle()
        ' The worksheet title entered in wdTaxDefaults is there when the window opens again.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000108.xlsx", "wait 1500", "click btnWorksheet", "wait 1000", "set modal txtDesc ""Tax sheet""",
            "press modal OK", "wait 500", "click btnWorksheet", "wait 1000", "forms"))
        Assert.Contains("txtDesc TextBox ""Tax sheet""", lstrOutput.Substring(lstrOutput.LastIndexOf("> forms")))
    End Sub

    <Fact>
    Public Sub RowRetrievalSavedWithItsRName()
        ' A GL row retrieval saved in wdGLRetrievals gets the next R_ name on its row.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000104.xlsx", "wait 1500", "select $5:$5", "click btnRow", "wait 1000",
            "set modal cboGroup ""GENERAL LEDGER BALANCES""", "set modal cboSource ""GL actual, period to date""", "press modal OK", "wait 500", "names"))
        Assert.Contains("R_4 ='Sheet1'!$5:$5 (hidden)", lstrOutput)
    End Sub

    <Fact>
    Public Sub TableDefinitionFillsItsBlockAtRun()
        ' A table definition entered at A6, whose SQL takes the account from A5, fills A6:C8 at Run.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000104.xlsx", "wait 1500", "type A5 4000", "select A6", "click btnTable",
            "set modal txtDesc ""Accounts from A5""", "set modal txtSQL ""SELECT GL001_ACCOUNT, GL001_SUB_ACCOUNT, GL001_DESC FROM GL001 WHERE GL001_ORG_CODE = @Organization AND GL001_ACCOUNT >= [A5] ORDER BY 1, 2""",
            "press modal OK", "click btnRun", "wait 1500", "cells"))
        Assert.Contains(String.Join(vbLf, "    A6 = 4000", "    B6 = 100", "    C6 = Space rental revenue", "    A7 = 4000", "    B7 = 200", "    C7 = Catering revenue",
            "    A8 = 5000", "    B8 = 100", "    C8 = Event labour"), lstrOutput.Replace(vbCrLf, vbLf))
        Assert.DoesNotContain("A9 =", lstrOutput)
    End Sub

    <Fact>
    Public Sub TableDefinitionTakesTheCellsAfterAQuotedNameAndABigNumber()
        ' A bracketed alias that names no cell stays in the SQL; [B5] beyond the Int32 range and [A5] after it still become parameters.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000104.xlsx", "wait 1500", "type A5 4000", "type B5 5000000000", "select A6", "click btnTable",
            "set modal txtDesc ""Big""", "set modal txtSQL ""SELECT GL001_DESC AS [Description], [B5] AS Big FROM GL001 WHERE GL001_ORG_CODE = @Organization AND GL001_ACCOUNT = [A5] AND GL001_SUB_ACCOUNT = '100'""",
            "press modal OK", "click btnRun", "wait 1500", "cells"))
        Assert.Contains(String.Join(vbLf, "    A6 = Space rental revenue", "    B6 = 5000000000"), lstrOutput.Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub TableDefinitionTakesTheDocumentsAccountCode()
        ' @Account is the spreadsheet's account code as text: 80000103 is filed to account A000100.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000103.xlsx", "wait 1500", "select A6", "click btnTable", "set modal txtDesc ""Account""",
            "set modal txtSQL ""SELECT @Account AS ACC""", "press modal OK", "click btnRun", "wait 1500", "cells"))
        Assert.Contains("    A6 = A000100", lstrOutput)
    End Sub

    <Fact>
    Public Sub SavedWindowSettingsAreReadBackOnTheNextOpen()
        ' File > Save Settings stores the window's selected tab on the server; the next open selects it again.
        Dim lstrOutput As String = Excel(String.Join(vbLf, "open 80000104.xlsx", "wait 1500", "select $2:$2", "click btnRow", "wait 1500",
            "set wdGLRetrievals tabMain ""GL Accounts""", "press wdGLRetrievals ""Save Settings""", "wait 1000", "press wdGLRetrievals Close",
            "click btnRow", "wait 1500", "forms")).Replace(vbCrLf, vbLf)
        Assert.Contains("tabGLAccounts TabPage ""GL Accounts""" & vbLf, lstrOutput)
    End Sub

End Class
