Imports System.IO
Imports AddIns.DTO
Imports Excel = Microsoft.Office.Interop.Excel

' The host fixtures (a server and the add-in each) and the windows share process-wide state: one test class at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Run and Update on workbooks named as the seed's class 8 spreadsheets, against the stand-in server.
<Collection("Host")>
Public Class RunTests

    Private ReadOnly mobjHost As HostFixture

    Public Sub New(aobjHost As HostFixture)
        mobjHost = aobjHost
    End Sub

    ''' <summary>Makes the workbook file (names and values of Sheet1) in a folder of its own, opens it and returns the add-in's wrapper.</summary>
    Private Function Open(astrFile As String, aobjNames As String(), aobjCells As Object(), ByRef aobjWorkbook As Excel.Workbook) As USIWorkbook2
        Dim lstrPath As String = Path.Combine(mobjHost.Folder, Guid.NewGuid().ToString("N"), astrFile)
        Directory.CreateDirectory(Path.GetDirectoryName(lstrPath))
        Dim lobjNew As Excel.Workbook = mobjHost.Application.Workbooks.Add()
        For i As Integer = 0 To aobjNames.Length - 1 Step 2
            lobjNew.Names.Add(aobjNames(i), "='Sheet1'!" & aobjNames(i + 1), False)
        Next
        For i As Integer = 0 To aobjCells.Length - 1 Step 2
            CType(lobjNew.Worksheets(1), Excel.Worksheet).Range(aobjCells(i)).Value = aobjCells(i + 1)
        Next
        lobjNew.SaveAs(lstrPath)
        lobjNew.Close(False)
        aobjWorkbook = mobjHost.Application.Workbooks.Open(lstrPath)
        Dim lobjWorkbook As USIWorkbook2 = Nothing
        Globals.ThisAddIn.WorkbookManager.FindUSIWorkbook(aobjWorkbook, lobjWorkbook)
        Return lobjWorkbook
    End Function

    ''' <summary>The stand-in server's answer to SQL with the parameter @p.</summary>
    Private Shared Function Query(astrSQL As String, Optional astrP As String = "") As DataTable
        Return USIOffice.InternalAccess.GetEBMSSpreadsheetData(New EBMSSpreadsheetDataModel With {.strMethodName = "RunGenericInputSqlStatement",
            .objQueryParams = New Dictionary(Of String, String) From {{"strSQL", astrSQL}},
            .objSQLParameters = New List(Of SQLParameterDataObject) From {New SQLParameterDataObject With {.strParamName = "@p", .intParamDataType = EnumParamTypeClass.ParamTypeEnum.dbTypeText, .strParamValue = astrP}}}).tblReturnDataTable
    End Function

    ''' <summary>Runs the job, answering its message boxes (OK or the answer given); returns their texts and the run window's error log.</summary>
    Private Shared Function Answering(aobjJob As Action, Optional ByRef aobjLog As List(Of String) = Nothing, Optional astrAnswer As String = "Yes") As List(Of String)
        Dim lobjShown As New List(Of String), lobjLog As New List(Of String)
        Dim lobjTimer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler lobjTimer.Tick,
            Sub()
                For Each lfrm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToArray()
                    If lfrm.GetType().Name = "MessageBoxForm" Then
                        lobjShown.Add(CStr(lfrm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(lfrm)))
                        lfrm.Controls.OfType(Of System.Windows.Forms.Button).First(Function(b) {astrAnswer, "OK"}.Contains(b.Text.Replace("&", ""))).PerformClick()
                    ElseIf TypeOf lfrm Is wdEventRun AndAlso lfrm.Controls.Find("btnDetailsUp", True)(0).Visible Then
                        ' The run window stayed open with its error log shown.
                        lobjLog.AddRange(CType(lfrm.Controls.Find("grdErrors", True)(0), System.Windows.Forms.DataGridView).Rows.Cast(Of System.Windows.Forms.DataGridViewRow).Select(Function(r) $"{r.Cells("ERROR").Value}: {r.Cells("DESC").Value}"))
                        lfrm.Close()
                    End If
                Next
            End Sub
        lobjTimer.Start()
        aobjJob()
        System.Windows.Forms.Application.DoEvents()
        lobjTimer.Stop()
        aobjLog = lobjLog
        Return lobjShown
    End Function

    Private Function OpenGLSpreadsheet(ByRef aobjExcel As Excel.Workbook) As USIWorkbook2
        Return Open("80000104.xlsx", {"R_2", "$2:$2", "R_3", "$3:$3", "C_2", "$B:$B"}, {"A2", "Revenue", "A3", "Labour"}, aobjExcel)
    End Function

    <Fact>
    Public Sub RunWritesTheSeedBalancesOfAGLRowIntoItsCells()
        Dim lobjExcel As Excel.Workbook = Nothing
        OpenGLSpreadsheet(lobjExcel)
        Globals.ThisAddIn.WorkbookManager.HandleRun(lobjExcel)
        ' R_2 is GL010 for account 4000 with multiplier -1, R_3 account 5000; C_2 is column B; the workbook's FYPs run from period 01 to now.
        Dim ltbl As DataTable = Query("SELECT GL010_ACCOUNT, TOTAL(GL010_PTD_AMT) FROM GL010 WHERE GL010_ORG_CODE = '01' AND GL010_BOOK = 'ACT' AND " &
            "GL010_FYP BETWEEN strftime('%Y', 'now') || '01' AND strftime('%Y%m', 'now') AND GL010_ACCOUNT IN ('4000', '5000') GROUP BY GL010_ACCOUNT ORDER BY 1")
        Dim lobjSheet As Excel.Worksheet = lobjExcel.Worksheets(1)
        Assert.Equal(-CDec(ltbl.Rows(0)(1)), CDec(lobjSheet.Range("B2").Value))
        Assert.Equal(CDec(ltbl.Rows(1)(1)), CDec(lobjSheet.Range("B3").Value))
        Assert.Null(lobjSheet.Range("C2").Value)
        Answering(Sub() lobjExcel.Close(False), Nothing, "No")
    End Sub

    <Fact>
    Public Sub AnalysisCodeLookupsKeepTransactionAndMultiOrgCodesApart()
        ' The seed's analysis 1 of org 01 is N and S, with transaction analysis 1 P100; org 02 adds E.
        Dim lobjCodes As Func(Of DataTable, String) = Function(t) String.Join(",", t.Rows.Cast(Of DataRow).Select(Function(r) r("CODE")))
        Assert.Equal("N,S", lobjCodes(SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable("01", False, "131", 1)))
        Assert.Equal("P100", lobjCodes(SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable("01", False, "131", 1)))
        Assert.Equal("E,N,S", lobjCodes(SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable("01", True, "131", 1)))
    End Sub

    ''' <summary>The seed's journal upload 80000106: header B1:B6 (org, period, source, entry, date, description) and lines in rows 9-10.</summary>
    Private Function Upload(astrDesc As String, adecAmount2 As Decimal, ByRef aobjLog As List(Of String)) As List(Of String)
        Dim lobjExcel As Excel.Workbook = Nothing
        Open("80000106.xlsx", {"RC_1", "$B$1", "RC_2", "$B$2", "RC_3", "$B$3", "RC_4", "$B$4", "RC_5", "$B$5", "RC_6", "$B$6", "RC_7", "$A$9", "RC_8", "$B$9", "RC_9", "$C$9"},
             {"B1", "01", "B2", Date.Today.ToString("yyyy/MM"), "B3", "GJ", "B4", "*AUTO", "B5", Date.Today, "B6", astrDesc,
              "A9", "5000", "B9", "100", "C9", 125.5, "A10", "1000", "B10", "000", "C10", adecAmount2}, lobjExcel)
        Upload = Answering(Sub() Globals.ThisAddIn.WorkbookManager.HandleUpdate(lobjExcel), aobjLog)
        Answering(Sub() lobjExcel.Close(False), Nothing, "No")
    End Function

    <Fact>
    Public Sub UpdatePostsABalancedJournalEntry()
        Dim lobjLog As List(Of String) = Nothing
        Dim lstrDesc As String = "Accrual " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim lobjShown As List(Of String) = Upload(lstrDesc, -125.5D, lobjLog)
        Assert.Equal(USIOffice.Phrases.LookUp(1362), lobjShown(0))
        Assert.Equal("1 " & USIOffice.Phrases.LookUp(1359), lobjShown.Last())
        Assert.Empty(lobjLog)
        Dim ltbl As DataTable = Query("SELECT h.GL100_SOURCE, d.GL101_ACCOUNT, d.GL101_SUB_ACCOUNT, d.GL101_AMT FROM GL100 h JOIN GL101 d ON d.GL101_ORG_CODE = h.GL100_ORG_CODE " &
            "AND d.GL101_ENTRY_NBR = h.GL100_ENTRY_NBR WHERE h.GL100_DESC = @p ORDER BY d.GL101_LINE", lstrDesc)
        Assert.Equal({"GJ|5000|100|125.5", "GJ|1000|000|-125.5"}, ltbl.Rows.Cast(Of DataRow).Select(Function(r) $"{r(0)}|{r(1)}|{r(2)}|{CDec(r(3))}"))
    End Sub

End Class
