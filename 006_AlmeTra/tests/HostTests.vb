Imports System.IO
Imports System.Reflection
Imports AddIns.DTO
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' The add-in started in the stand-in Excel as the host starts it, signed in to the stand-in server
''' (stubs/EbmsServer, run on a free loopback port; its settings file goes to a temporary folder).
''' </summary>
Public Class HostFixture
    Implements IDisposable

    ''' <summary>
    ''' One stub server per fixture, started on its own port and stopped in Dispose.
    ''' </summary>
    Private ReadOnly mobjServer As New StubServer
    ''' <summary>
    ''' The GUID in "N" format (32 hex digits, no hyphens) gives each fixture its own folder under
    ''' the temp path.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "AlmeTra.Tests." & Guid.NewGuid().ToString("N"))
    Public ReadOnly Application As New Excel.Application

    Public Sub New()
        ' This must be set before Settings.Save below, so the settings file is written under the
        ' fixture's temporary folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Folder)
        ' Points the add-in at the stub server's loopback port, so sign-in goes there.
        Call New AddIns.Settings(AddInType.Excel) With {.Website = $"http://127.0.0.1:{mobjServer.Port}", .UserID = "JSMITH", .Password = "Welcome1"}.Save()

        ' Initialize, the ribbon service request and FinishInitialization are called in the order
        ' a host uses. The ribbon is therefore created before initialization finishes.
        Dim lobjAddIn As IHostedAddIn = New ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(Application), Nothing)
        lobjAddIn.Initialize()
        lobjAddIn.RequestService(GetType(IRibbonExtensibility).GUID)
        lobjAddIn.FinishInitialization()
    End Sub

    ''' <summary>
    ''' Makes a workbook file named as the seed's class 8 spreadsheet, with the names of its row
    ''' definitions, in a folder of its own, and opens it.
    ''' </summary>
    Public Function OpenSeedSpreadsheet(ByRef aobjWorkbook As Excel.Workbook, Optional astrPath As String = Nothing) As USIWorkbook2
        ' With no path given, a fresh workbook named 80000103.xlsx is built in a new GUID
        ' subfolder, so every call starts from its own file.
        If astrPath Is Nothing Then
            astrPath = Path.Combine(Folder, Guid.NewGuid().ToString("N"), "80000103.xlsx")
            Directory.CreateDirectory(Path.GetDirectoryName(astrPath))
            Dim lobjNew As Excel.Workbook = Application.Workbooks.Add()
            ' The third argument False makes the names hidden, like the row definition names the
            ' add-in writes.
            lobjNew.Names.Add("R_2", "='Sheet1'!$2:$2", False)
            lobjNew.Names.Add("R_3", "='Sheet1'!$3:$3", False)
            lobjNew.SaveAs(astrPath)
            ' The workbook is closed without saving again and then reopened, so the add-in meets
            ' it as an opened file.
            lobjNew.Close(False)
        End If
        aobjWorkbook = Application.Workbooks.Open(astrPath)
        Dim lobjWorkbook As USIWorkbook2 = Nothing
        ' The lookup fills lobjWorkbook by reference. It stays Nothing if the manager holds no
        ' USIWorkbook2 for this workbook.
        Globals.ThisAddIn.WorkbookManager.FindUSIWorkbook(aobjWorkbook, lobjWorkbook)
        Return lobjWorkbook
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mobjServer.Dispose()
        ' The recursive delete removes every workbook and the settings file the tests wrote under
        ' Folder.
        Directory.Delete(Folder, True)
    End Sub

End Class

''' <summary>
''' Every class in the "Host" collection shares one HostFixture, and xUnit runs those classes one
''' after another rather than in parallel.
''' </summary>
<CollectionDefinition("Host")>
Public Class HostCollection
    Implements ICollectionFixture(Of HostFixture)
End Class

<Collection("Host")>
Public Class HostTests

    Private ReadOnly mobjHost As HostFixture

    ''' <summary>
    ''' xUnit passes in the collection's shared fixture.
    ''' </summary>
    Public Sub New(aobjHost As HostFixture)
        mobjHost = aobjHost
    End Sub

    ''' <summary>
    ''' The row definitions as the EV740 XML keeps them (Address, Row and Column come from the live ranges).
    ''' </summary>
    Private Shared Function Rows(aobjWorkbook As USIWorkbook2) As String
        ' Rows are sorted by ID. Each row's values are joined with "|" and the rows with newlines,
        ' skipping Address, Row and Column so that two loads of the same definitions compare
        ' equal.
        Return String.Join(Environment.NewLine, aobjWorkbook.Rows.Select("", "ID").Select(Function(r) String.Join("|",
            aobjWorkbook.Rows.Columns.Cast(Of DataColumn).Where(Function(c) Not {"Address", "Row", "Column"}.Contains(c.ColumnName)).Select(Function(c) r(c)))))
    End Function

    <Fact>
    Public Sub OpeningTheSeedSpreadsheetLoadsItsDefinitions()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = mobjHost.OpenSeedSpreadsheet(lobjExcel)
        Assert.True(lobjWorkbook.IsEnabled AndAlso Not lobjWorkbook.IsLocked)
        Assert.Equal(AddIns.Constants.WorkbookType.Event, lobjWorkbook.Type)
        ' Take(2) checks only the first two IDs in sort order. Find with {"R_2", 1} shows that the
        ' row table's key has two columns.
        Assert.Equal({"R_2", "R_3"}, lobjWorkbook.Rows.Select("", "ID").Select(Function(r) CStr(r("ID"))).Take(2))
        Assert.Equal("EV010", lobjWorkbook.Rows.Rows.Find({"R_2", 1})("Source"))
    End Sub

    <Fact>
    Public Sub SavingSendsTheEV740XmlThatReloadingReadsBackTheSame()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = mobjHost.OpenSeedSpreadsheet(lobjExcel)
        Dim lobjSheet As Excel.Worksheet = lobjExcel.ActiveSheet
        lobjSheet.Range("$2:$2").Select()
        ' Row 2 is copied onto row 6 before the save, so the saved XML must carry the new address.
        lobjWorkbook.HandleRowCopy(lobjExcel)
        lobjSheet.Range("$6:$6").Select()
        lobjWorkbook.HandleRowPaste(lobjExcel)
        lobjExcel.Save()

        ' Reads EV740_SETTINGS from the first row the stub server holds for organization "01" and
        ' spec key "1".
        Dim lstrSaved As String = USIOffice.InternalAccess.GetEV740_SHEET_SPECSDataTable(New EBMSSpreadsheetDataModel With {.strMethodName = "GetEV740_SHEET_SPECSDataTable",
            .objQueryParams = New Dictionary(Of String, String) From {{"orgCode", "01"}, {"specKey", "1"}}}).Rows(0)("EV740_SETTINGS")
        ' The private mobjRetrievalXML is read through reflection. Equality shows the server
        ' received exactly the document held in memory.
        Assert.Equal(CType(GetType(USIWorkbook2).GetProperty("mobjRetrievalXML", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lobjWorkbook), Xml.XmlDocument).OuterXml, lstrSaved)
        Assert.Contains("Address=""$6:$6""", lstrSaved)
        Dim lstrRows As String = Rows(lobjWorkbook)
        Dim lstrPath As String = lobjExcel.FullName
        lobjExcel.Close()

        ' The saved path is reopened without building a new file. Its rows must equal those taken
        ' before the close.
        Assert.Equal(lstrRows, Rows(mobjHost.OpenSeedSpreadsheet(lobjExcel, lstrPath)))
    End Sub

    <Fact>
    Public Sub PastingACopiedCellDefinitionMakesANewRCName()
        Dim lobjExcel As Excel.Workbook = Nothing
        Dim lobjWorkbook As USIWorkbook2 = mobjHost.OpenSeedSpreadsheet(lobjExcel)
        Dim lobjSheet As Excel.Worksheet = lobjExcel.ActiveSheet
        lobjSheet.Range("C5").Select()
        ' GetNewCell is called for row 5, column 3 (C5) with "CELL", and Source is set on the row
        ' it returns, so the copy has a definition to carry.
        USIWorkbook2.GetNewCell(lobjExcel, lobjWorkbook, lobjWorkbook.Cells, 5, 3, "CELL")("Source") = "EV020"
        lobjWorkbook.HandleCellCopy(lobjExcel)
        lobjSheet.Range("E7").Select()
        lobjWorkbook.HandleCellPaste(lobjExcel)

        ' Single requires exactly one workbook name that refers to E7.
        Dim lobjName As Excel.Name = lobjExcel.Names.Cast(Of Excel.Name).Single(Function(n) n.RefersTo = "='Sheet1'!$E$7")
        Assert.StartsWith("RC_", lobjName.Name)
        ' The Cells row whose ID is that name must carry the Source copied from C5.
        Assert.Equal("EV020", lobjWorkbook.Cells.Select($"ID = '{lobjName.Name}'").Single()("Source"))
    End Sub

End Class
