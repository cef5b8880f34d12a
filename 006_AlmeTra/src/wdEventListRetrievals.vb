Imports GARSAZA_Controls
Imports AddIns.Constants
Imports System.Xml
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Lists the row and cell retrievals for the workbook passed in through SetFormData. Users filter
''' by sheet, column letters and row, see the description of the chosen row and column, and open the
''' edit-multiple and drill-down windows for selected rows.
''' </summary>
Public Class wdEventListRetrievals

    Inherits GARSAZAExcelBaseForm
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        GarsazaPopup1.MenuItems.Add(0, mnuPopupEditMultiple)
        GarsazaPopup1.MenuItems.Add(1, mnuPopupConfirmDelete)
        GarsazaPopup1.MenuItems.Add(2, mnuPopupSep)

    End Sub

#End Region

#Region "Variable Decarations"

    Private mtblRetrievals As DataTable
    Private mtblSources As DataTable
    Private mtblTaxDrillDown As DataTable
    Private mtblWorkbook As DataTable
    Private mtblWorkSheets As DataTable
    Private mtblColumns As DataTable
    Private mtblCells As DataTable
    Private mtblRows As DataTable
    Private mtblTables As DataTable
    Private mintVerticalScale As Integer
    Private mstrGridOption As String
    Private mstrNameSpace As String = Me.GetType().Namespace & "."
    Private mtblRetrievalsGrid As DataTable
    Private mobjDocInfo As SortedList
    Private mobjPhrases As SortedList
    Private mobjTableResults As SortedList
    Private mblnEnableGL As Boolean
    Private mintMaxPeriods As Integer
    Private mobjType As WorkbookType
    Private mblnLoaded As Boolean
    Private mstrFilter As String
    Private mobjGLSecurity As SortedList
    Private mblnDefinitions As Boolean
    Private mtblDefaults As DataTable
    Private mtblUserOrgs As DataTable
    Private mobjSheetNames As Hashtable
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application

    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2
    Private mobjSourceMap As Hashtable
    Private mobjEvtStatusMap As Hashtable
    Private mobjOrgMap As Hashtable
    Private mobjTransInfoMap As Hashtable
#End Region

#Region " Phrase Constants "

    ''' <summary>
    ''' Phrase IDs. BuildPhraseMap pairs each one with its default text or menu item.
    ''' </summary>
    Const MsgMnuFile As Integer = 101
    Const MsgMnuFileClose As Integer = 102
    Const MsgMnuFileSaveSettings As Integer = 103
    Const MsgMnuFileEditDictionary As Integer = 104
    Const MsgMnuHelp As Integer = 105
    Const MsgTlbHelp As Integer = 106
    Const MsgMnuPopupSort As Integer = 107
    Const MsgMnuPopupShow As Integer = 108
    Const MsgMnuPopupHide As Integer = 109
    Const MsgMnuPopupExpand As Integer = 110
    Const MsgMnuPopupCollapse As Integer = 111
    Const MsgMnuPopupWrapText As Integer = 112
    Const MsgMnuPopupWrapHeading As Integer = 113
    Const MsgMnuBaseOptions As Integer = 114
    Const MsgMnuOptionsTasks As Integer = 115
    Const MsgMnuOptionsRetrieve As Integer = 116
    Const MsgTlbTasks As Integer = 117
    Const MsgTlbRetrieve As Integer = 118
    Const MsgMnuFileSendSettings As Integer = 119
    Const MsgMnuWindow As Integer = 120
    Const MsgMnuRecent As Integer = 121
    Const MsgMnuRecentAccount As Integer = 122
    Const MsgMnuRecentEvent As Integer = 123
    Const MsgMnuRecentOrder As Integer = 124
    Const MsgMnuPopupEditMultiple As Integer = 125
    Const MsgMnuPopupConfirmDelete As Integer = 126

    'Cell Tabe Right Mouse Options
    Const MsgC1TblMore As Integer = 140
    Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Const MsgC1TblCustomizeReset As Integer = 143
    Const MsgC1TblCustomizeCustomize As Integer = 144
    Const MsgC1TblMoreMdiChildren As Integer = 145

    'Call Menu PopUp Menu Choices
    Const MsgMissingReferences As Integer = 155
    Const MsgMissingBookReferences As Integer = 156
    Const MsgMissingSheetReferences As Integer = 157
    Const MsgMissingColReferences As Integer = 158
    Const MsgInvalidOrg As Integer = 159
    Const MsgInvalidPeriod As Integer = 160
    Const MsgInvalidEvent As Integer = 161

    Const MsgColumn As Integer = 201
    Const MsgRow As Integer = 202
    Const MsgDefinitions As Integer = 203
    Const MsgPrompt As Integer = 204
    Const MsgSheet As Integer = 205
    Const MsgWorkbook As Integer = 206
    Const MsgNotAvailablePrompt As Integer = 207
    Const MsgNotAvailable As Integer = 208

    Const MsgSelectDesiredTask As Integer = 209
    Const MsgGLInquiry As Integer = 210
    Const MsgEBMSEZPrint As Integer = 211
    Const MsgEBMSEZExport As Integer = 212

    Const MsgSelectTask As Integer = 213
    Const MsgRetrievals As Integer = 216

    Const MsgAll As Integer = 217
    Const MsgDefinedByCell As Integer = 218
    Const MsgDefinedByRow As Integer = 219
    Const MsgDefinedByDefault As Integer = 220
    Const MsgCell As Integer = 221
    Const MsgAnalysisDefaultLabel As Integer = 222
    Const MsgDisabled As Integer = 223
    Const MsgEventJobID As Integer = 224

#End Region

#Region "Inherited Subroutine"
    ''' <summary>
    ''' Must run before Load, which reads the window ID, filter, workbook type and Excel objects set
    ''' here. SortedList.Item returns Nothing for a missing key, so a missing "OrgCode" makes
    ''' ToString throw.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        mtblRetrievals = CType(aobjData.Item("Results"), DataTable)
        mtblTaxDrillDown = CType(aobjData.Item("TaxDrillDown"), DataTable)
        mtblWorkbook = CType(aobjData.Item("WorkbookDefaults"), DataTable)
        mtblWorkSheets = CType(aobjData.Item("SheetDefaults"), DataTable)
        mtblColumns = CType(aobjData.Item("ColumnDefaults"), DataTable)
        mtblRows = CType(aobjData.Item("RowRetrievals"), DataTable)
        mtblCells = CType(aobjData.Item("CellRetrievals"), DataTable)
        mobjTableResults = CType(aobjData.Item("TableResults"), SortedList)
        mtblTables = CType(aobjData.Item("Tables"), DataTable)
        mtblSources = CType(aobjData.Item("Source"), DataTable)

        ThisApplication = CType(aobjData.Item("Application"), Excel.Application)
        ThisWorkbook = CType(aobjData.Item("Workbook"), Excel.Workbook)
        mobjGARSAZAWorkbook = CType(aobjData.Item("USIWorkbook"), GARSAZAWorkbook2)

        mstrOrgCode = aobjData.Item("OrgCode").ToString
        mobjDocInfo = CType(aobjData.Item("DocInfo"), SortedList)
        mobjPhrases = CType(aobjData.Item("Phrases"), SortedList)
        mobjGLSecurity = CType(aobjData.Item("GLSecurityCodes"), SortedList)
        mobjType = CType(CInt(aobjData.Item("Type")), WorkbookType)
        mstrFilter = CStr(aobjData.Item("Filter"))

        ' Only the exact text "ALL" turns on definitions mode. In that mode Load never calls
        ' RunRetrievals.
        If mstrFilter = "ALL" Then mblnDefinitions = True

        ' The window ID chosen here is passed to LoadSettings in Load, so each workbook type keeps
        ' separate settings.
        Select Case mobjType
            Case WorkbookType.CommitmentTracking
                mstrWindowID = "EX6341"
            Case WorkbookType.GLInquiry
                mstrWindowID = "GL7883"
            Case Else
                mstrWindowID = "EX6443"
        End Select


    End Sub

    Public Overrides Sub BuildPhraseMap()

        MapMenuControl(MsgMnuPopupEditMultiple, mnuPopupEditMultiple)
        MapMenuControl(MsgMnuPopupConfirmDelete, mnuPopupConfirmDelete)
        MapMessage(MsgWorkbook, "Workbook")
        MapMessage(MsgSheet, "Worksheet")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgRow, "Row")
        MapMessage(MsgCell, "Cell")
        MapMessage(MsgAll, "All - Consolidated")
        MapMessage(MsgDisabled, "Disabled")
        MapMessage(MsgEventJobID, "Event/Job ID")
        MapMessage(MsgInvalidPeriod, "Invalid Period")
        MapMessage(MsgInvalidOrg, "Invalid Organization")
        MapMessage(MsgInvalidEvent, "Invalid Event ID")
        MapMessage(MsgAnalysisDefaultLabel, "Analysis Code")
        MapMessage(MsgMissingBookReferences, "has references to Workbook Defaults that do not exist.  Please Add the necessary Workbook Defaults and try your request again.")
        MapMessage(MsgMissingSheetReferences, "has references to Worksheet Defaults that do not exist.  Please Add the necessary Worksheet Defaults and try your request again.")
        MapMessage(MsgMissingColReferences, "has references to Column Defaults that do not exist.  Please Add the necessary Column Defaults and try your request again.")
        MapMessage(MsgMissingReferences, "Invalid Defaults")
        MapMessage(MsgDefinitions, "Definitions")
        MapMessage(MsgRetrievals, "Retrievals")
        MapMessage(MsgPrompt, "Prompt at Runtime")
        MapMessage(MsgNotAvailablePrompt, "The drill down feature is not available for the selected source.")
        MapMessage(MsgNotAvailable, "Drill Down Not Available")
        MapMessage(MsgEBMSEZExport, "EBMS EZExport")
        MapMessage(MsgEBMSEZPrint, "EBMS EZPrint")
        MapMessage(MsgDefinedByRow, "Defined by Row")
        MapMessage(MsgDefinedByCell, "Defined by Cell")
        MapMessage(MsgDefinedByDefault, "Defined by Default")

    End Sub

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Steps run in this order. Settings load first for the window ID. Then the user orgs and
    ''' period count are read. Then LoadControls fills mobjSheetNames, which GetRowDesc and
    ''' GetSheetDesc need. Then the data maps are built, giving the mobjSourceMap that the grid
    ''' descriptions need.
    ''' </summary>
    Private Sub wdEventListRetrievals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim blnRefresh As Boolean = True
        Dim dicParams As Generic.Dictionary(Of String, String) = New Generic.Dictionary(Of String, String)
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        LoadSettings(mstrWindowID)

        If mobjType = WorkbookType.Retrieval OrElse mobjType = WorkbookType.CommitmentTracking Then
            mblnEnableGL = True
        Else
            mblnEnableGL = False
        End If

        dicParams.Add("userID", GARSAZAOffice.UserID)
        mtblUserOrgs = GetUserOrgsTable()
        mintMaxPeriods = GetGLTotalPeriods(mstrOrgCode)

        LoadControls()
        LoadRetrievalDatamaps()

        Try
            ' A missing VerticalBarPosition element raises NullReferenceException, and the value
            ' falls back to 50. A stored 0, or any value of 100 or more, is also replaced by 50.
            mintVerticalScale = CInt(OtherSettings("").Item("VerticalBarPosition").InnerText)
            If mintVerticalScale = 0 OrElse mintVerticalScale >= 100 Then
                mintVerticalScale = 50
            End If
        Catch ex As NullReferenceException
            mintVerticalScale = 50
        End Try

        blnRefresh = False
        ' CELL, COLUMN and ROW preset the filter controls from the active Excel cell. Any other
        ' filter, ALL included, leaves the three controls enabled so the user can choose.
        Select Case mstrFilter
            Case "CELL"
                cboSheet.SetSelectedValue(GARSAZAWorkbook2.GetCodeName(CType(ThisApplication.ActiveSheet, Excel.Worksheet)))
                Dim intColActiveCell As Integer = ThisApplication.ActiveCell.Column
                txtColumn.Text = GARSAZAWorkbook2.GetColumnName(ThisApplication, intColActiveCell)
                nmkRow.SetValue(ThisApplication.ActiveCell.Row)
                SetFilter()
            Case "COLUMN"
                cboSheet.SetSelectedValue(GARSAZAWorkbook2.GetCodeName(CType(ThisApplication.ActiveSheet, Excel.Worksheet)))
                Dim intColActiveCell As Integer = ThisApplication.ActiveCell.Column
                txtColumn.Text = GARSAZAWorkbook2.GetColumnName(ThisApplication, intColActiveCell)
                SetFilter()
            Case "ROW"
                cboSheet.SetSelectedValue(GARSAZAWorkbook2.GetCodeName(CType(ThisApplication.ActiveSheet, Excel.Worksheet)))
                nmkRow.SetValue(ThisApplication.ActiveCell.Row)
                SetFilter()
            Case Else
                cboSheet.Enabled = True
                nmkRow.Enabled = True
                txtColumn.Enabled = True
        End Select

        If blnRefresh Then
            If Not mblnDefinitions Then
                RunRetrievals()
            End If
        End If

        ' The grid is built after the filter controls are preset, so the SetFilter call that
        ' follows applies them. mblnLoaded stays False until the end, so the change events raised
        ' by setting the controls above do not filter early.
        LoadRetrievalsDataGridView()

        SetFilter()

        Refresh()

        mblnLoaded = True

    End Sub

    ''' <summary>
    ''' Joins the trimmed values of row aintRow from every column flagged ContainsRowDesc on the
    ''' sheet, in column order, with single spaces. Empty cells add no space, so "Sales", "" and
    ''' "East" give "Sales East". It returns "" for a blank sheet or a GL inquiry workbook, and
    ''' Nothing after a logged error.
    ''' </summary>
    Private Function GetRowDesc(ByVal astrSheet As String, ByVal aintRow As Integer) As String
        Dim objSheet As Excel.Worksheet
        Dim objRange As Excel.Range
        Dim intCol As Integer
        Dim strCellValue As String
        Dim sbName As New Text.StringBuilder

        If astrSheet.Trim = String.Empty Then
            Return ""
        ElseIf mobjType = WorkbookType.GLInquiry Then
            Return ""
        End If

        ' astrSheet is a sheet code name. mobjSheetNames maps it to the display name that
        ' Worksheets is indexed by, so it must be one of the visible sheets loaded in
        ' LoadControls.
        objSheet = CType(ThisApplication.Worksheets(mobjSheetNames.Item(astrSheet)), Excel.Worksheet)
        Dim strSheetCodeName As String = GARSAZAWorkbook2.GetCodeName(objSheet)

        Try
            ' The DefaultView of mtblColumns is shared, so the filter and sort are reset in
            ' Finally. That way other readers of the table see all rows again.
            mtblColumns.DefaultView.RowFilter = "ContainsRowDesc = True AND Sheet = '" & strSheetCodeName & "'"
            mtblColumns.DefaultView.Sort = "Column"

            For Each objDRV As DataRowView In mtblColumns.DefaultView
                intCol = CInt(objDRV.Item("Column"))

                objRange = CType(objSheet.Cells(aintRow, intCol), Excel.Range)

                Try
                    ' An empty cell makes CStr return Nothing, and Trim on Nothing throws. That
                    ' case, and any value CStr cannot convert, falls into the Catch and counts as
                    ' an empty string.
                    strCellValue = CStr(objRange.Value).Trim
                Catch ex As Exception
                    strCellValue = ""
                End Try

                If sbName.Length > 0 AndAlso Not strCellValue = String.Empty Then
                    sbName.Append(" ")
                End If
                sbName.Append(strCellValue)
            Next

            Return sbName.ToString
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            mtblColumns.DefaultView.RowFilter = ""
            mtblColumns.DefaultView.Sort = ""
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the Title of the column default for this column number and sheet code name. If
    ''' several rows match, the last one wins. It returns "" when none match and Nothing after a
    ''' logged error.
    ''' </summary>
    Private Function GetColDesc(ByVal astrSheet As String, ByVal aintCol As Integer) As String
        Dim strTitle As String = String.Empty

        Try
            mtblColumns.DefaultView.RowFilter = "Column = " & CStr(aintCol) & " AND Sheet = '" & astrSheet & "'"
            mtblColumns.DefaultView.Sort = "Column"

            For Each objDRV As DataRowView In mtblColumns.DefaultView
                strTitle = DenullString(objDRV.Item("Title"))
            Next

            Return strTitle
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            mtblColumns.DefaultView.RowFilter = ""
            mtblColumns.DefaultView.Sort = ""
        End Try

        Return Nothing
    End Function

#End Region

#Region "Data Load"

    ''' <summary>
    ''' Rows are keyed on Type, Sheet, Row, Column, Sequence and SubSequence. The same definition
    ''' can therefore appear once for each cell and sub-sequence. Which optional columns exist
    ''' depends on the workbook type.
    ''' </summary>
    Private Sub BuildRetrievalTable()
        mtblRetrievals = New DataTable

        With mtblRetrievals
            .Columns.Add(New DataColumn("Type", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("SubSequence", GetType(Integer)))

            .Columns.Add("Primary", GetType(String))
            ' A computed key built from ID and Sequence. For example, ID "R12" with Sequence 3
            ' gives "R12,3".
            .Columns("Primary").Expression = "ID + ',' + Sequence"

            If mobjType = WorkbookType.CommitmentTracking Then
                .Columns.Add("Org")
                .Columns.Add("Book", GetType(String))
                .Columns.Add("OrgName")
            End If

            .Columns.Add("Source")
            .Columns.Add("BegFYP")
            .Columns.Add("EndFYP")
            .Columns.Add("UseTransInfo")
            .Columns.Add("Event")
            .Columns.Add("EventType")
            .Columns.Add("Category")
            .Columns.Add("Class")
            .Columns.Add("EndDateFrom")
            .Columns.Add("EndDateTo")
            .Columns.Add("StatusFrom")
            .Columns.Add("StatusTo")
            .Columns.Add("Function")
            .Columns.Add("Contract")
            .Columns.Add("BegAcct")
            .Columns.Add("EndAcct")
            .Columns.Add("Summary")
            .Columns.Add("BegSubAcct")
            .Columns.Add("EndSubAcct")
            .Columns.Add("GLAcctType")
            If Not .Columns.Contains("MainAccount") Then .Columns.Add(New DataColumn("MainAccount", GetType(String)))
            If Not .Columns.Contains("GLRptGroup") Then .Columns.Add(New DataColumn("GLRptGroup", GetType(String)))
            If Not .Columns.Contains("GLRptCategory") Then .Columns.Add(New DataColumn("GLRptCategory", GetType(String)))
            If Not .Columns.Contains("Dimension01") Then .Columns.Add(New DataColumn("Dimension01", GetType(String)))
            If Not .Columns.Contains("Dimension02") Then .Columns.Add(New DataColumn("Dimension02", GetType(String)))

            ' For CommitmentTracking, Book was already added above. This guard avoids the
            ' DuplicateNameException a second Add would raise.
            If Not .Columns.Contains("Book") Then .Columns.Add(New DataColumn("Book", GetType(String)))

            .Columns.Add("GLAcctAnalysis1")
            .Columns.Add("GLAcctAnalysis2")
            .Columns.Add("GLAcctAnalysis3")
            .Columns.Add("GLAcctAnalysis4")
            .Columns.Add("GLAcctAnalysis5")
            .Columns.Add("GLAcctAnalysis6")
            .Columns.Add("GLAcctAnalysis7")
            .Columns.Add("GLAcctAnalysis8")
            .Columns.Add("GLAcctAnalysis9")
            .Columns.Add("GLAcctAnalysis10")
            .Columns.Add("GLAcctAnalysis11")
            .Columns.Add("GLAcctAnalysis12")

            .Columns.Add("TransAnalysis1")
            .Columns.Add("TransAnalysis2")
            .Columns.Add("TransAnalysis3")
            .Columns.Add("TransAnalysis4")
            .Columns.Add("TransAnalysis5")
            .Columns.Add("TransAnalysis6")

            .Columns.Add(New DataColumn("Value", GetType(Object)))
            .Columns.Add("Multiplier", GetType(Integer))
            .Columns.Add("OrdDept")
            .Columns.Add("OrdHdrDept")
            .Columns.Add("MRC")
            .Columns.Add("FuncType")
            If mobjType = WorkbookType.Retrieval OrElse mobjType = WorkbookType.EventJob OrElse mobjType = WorkbookType.InvoiceProcessing OrElse mobjType = WorkbookType.EventList Then
                .Columns.Add("OrdCustType")
                .Columns.Add("OrdCust")
                .Columns.Add("ItemStatus")
                .Columns.Add("Billable")
                .Columns.Add("FuncClass")
                .Columns.Add("ResCode")
                .Columns.Add("ResType")
                .Columns.Add("ResSeq")
                .Columns.Add("ARCust")
                .Columns.Add("TransType")
                .Columns.Add("TransSource")
                .Columns.Add("TransMethod")
                .Columns.Add("TransDateFrom")
                .Columns.Add("TransDateTo")
                .Columns.Add("IssueClass")
                .Columns.Add("IssueType")
                .Columns.Add("IssueSeq")
                .Columns.Add("IssueField")

                If mobjType = WorkbookType.Retrieval OrElse mobjType = WorkbookType.EventJob Then
                    .Columns.Add("UseUtilization")
                    .Columns.Add("BookSpace")
                    .Columns.Add("RelatedSpace")
                    .Columns.Add("Capacity")
                    .Columns.Add("SpaceType")
                    .Columns.Add("Usage")
                    .Columns.Add("BookType")
                    .Columns.Add("BookStatusFrom")
                    .Columns.Add("BookStatusTo")
                    .Columns.Add("BookDateFrom")
                    .Columns.Add("BookDateTo")
                End If
            End If

            Dim arrKeys(5) As DataColumn
            arrKeys(0) = .Columns("Type")
            arrKeys(1) = .Columns("Sheet")
            arrKeys(2) = .Columns("Row")
            arrKeys(3) = .Columns("Column")
            arrKeys(4) = .Columns("Sequence")
            arrKeys(5) = .Columns("SubSequence")
            .PrimaryKey = arrKeys
        End With
    End Sub

    ''' <summary>
    ''' Only visible worksheets enter mobjSheetNames and the sheet combo, so hidden sheets cannot be
    ''' chosen. Hashtable.Add throws on a repeated non-empty code name.
    ''' </summary>
    Private Sub LoadControls()
        Dim tblSheets As DataTable
        Dim drSheet As DataRow

        'first load the sheet codename and displayname into a hashtable for later use
        mobjSheetNames = New Hashtable

        tblSheets = New DataTable
        tblSheets.Columns.Add("CODE")
        tblSheets.Columns.Add("DISPLAY")

        ' The Worksheets collection is 1-based.
        For intSheetNumber As Integer = 1 To ThisApplication.Worksheets.Count
            Dim objSheet As Excel.Worksheet = CType(ThisApplication.Worksheets(intSheetNumber), Excel.Worksheet)

            If objSheet.Visible = Excel.XlSheetVisibility.xlSheetVisible Then
                Dim strSheetCodeName As String = GARSAZAWorkbook2.GetCodeName(objSheet)
                Dim strSheetDisplayName As String = objSheet.Name
                If strSheetCodeName <> String.Empty OrElse Not mobjSheetNames.ContainsKey(strSheetCodeName) Then mobjSheetNames.Add(strSheetCodeName, strSheetDisplayName)
                drSheet = tblSheets.NewRow
                drSheet("CODE") = strSheetCodeName
                drSheet("DISPLAY") = strSheetDisplayName
                tblSheets.Rows.Add(drSheet)
            End If
        Next

        ' The combo value is the sheet code name and the shown text is the display name. SetFilter
        ' and the description lookups use the code name.
        cboSheet.LoadComboBox(tblSheets, String.Empty, True, False, True, False, "CODE", "DISPLAY", True)

    End Sub

    Private Sub LoadGrid()
        LoadRetrievalDatamaps()
        LoadRetrievalsDataGridView()
        SetFilter()
    End Sub

    Private Sub RunRetrievals_click()
        RunRetrievals()
    End Sub

    ''' <summary>
    ''' Opens the run window, then reloads the maps and reapplies the filter. Errors are logged, and
    ''' the cursor is restored in Finally whether or not the run succeeds.
    ''' </summary>
    Private Sub RunRetrievals()
        Try
            Cursor = Cursors.WaitCursor
            OpenRunWindow()
            LoadGrid()
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hands the run window new empty mtblRetrievals and mobjTableResults objects to fill. From
    ''' here on this form's fields refer to those new objects. The tax drill-down table is created
    ''' when missing so the receiver always gets a table.
    ''' </summary>
    Private Sub OpenRunWindow()
        Dim objData As New SortedList
        Dim objForm As GARSAZAExcelBaseForm
        Dim blnRefresh As Boolean

        objData.Add("Source", mtblSources)
        objData.Add("Workbook", mtblWorkbook)
        objData.Add("Sheets", mtblWorkSheets)
        objData.Add("Columns", mtblColumns)
        objData.Add("Rows", mtblRows)
        objData.Add("Cells", mtblCells)

        mtblRetrievals = New DataTable
        objData.Add("Retrievals", mtblRetrievals)

        If IsNotConstructed(Of DataTable)(mtblTaxDrillDown) Then mtblTaxDrillDown = New DataTable

        mobjTableResults = New SortedList
        objData.Add("TableResults", mobjTableResults)
        objData.Add("Tables", mtblTables)
        objData.Add("TaxDrillDown", mtblTaxDrillDown)
        objData.Add("Updates", Nothing)
        objData.Add("OrgCode", mstrOrgCode)
        objData.Add("ThisWorkbook", ThisWorkbook)
        objData.Add("Application", ThisApplication)
        objData.Add("USIWorkbook", mobjGARSAZAWorkbook)
        objData.Add("GLSecurityCodes", mobjGLSecurity)
        objData.Add("DocInfo", mobjDocInfo)
        objData.Add("Type", mobjType)
        objData.Add("Mode", WorkbookMode.Retrieval)
        objData.Add("Phrases", mobjPhrases)

        objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdInitializeRetrievals), objData, blnRefresh, True, Nothing)
        WindowManager.Ref.OpenWindow(objForm, False)

    End Sub

    Private Sub grdRetrievals_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grdRetrievals.DoubleClick
        OpenDrillDown()
    End Sub


    ''' <summary>
    ''' A right-click shows only Edit Multiple, and only over a data row. HitTest returns RowIndex
    ''' -1 for headers and empty space, so no menu appears there. Confirm Delete and the separator
    ''' are always hidden here.
    ''' </summary>
    Private Sub dataGridView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdRetrievals.MouseClick
        Dim selectedindex As Integer
        Dim hti As DataGridView.HitTestInfo
        If e.Button = MouseButtons.Right Then
            Me.ContextMenu = GarsazaPopup1

            hti = grdRetrievals.HitTest(e.X, e.Y)
            selectedindex = hti.RowIndex
            mnuPopupConfirmDelete.Visible = False
            mnuPopupSep.Visible = False

            If selectedindex >= 0 Then
                For Each objMenuItem As MenuItem In GarsazaPopup1.MenuItems
                    If objMenuItem Is mnuPopupEditMultiple Then
                        objMenuItem.Visible = True
                    Else
                        objMenuItem.Visible = False
                    End If
                Next

                GarsazaPopup1.Show(grdRetrievals, New Point(e.X, e.Y))
            End If

        End If

    End Sub

    ''' <summary>
    ''' Drill-down needs exactly one selected row. The Source code picks the target: GL codes go to
    ''' the ledger window, BT codes to the batch window, JE codes to the journal window, and the
    ''' listed tax codes go to wdTaxDetail. Any other source does nothing.
    ''' </summary>
    Private Sub OpenDrillDown()
        Dim objData As New SortedList
        Dim objRowData As DataRow
        Dim objForm As GARSAZAExcelBaseForm
        Dim objDupCodes As Hashtable = New Hashtable
        Dim blnRefresh As Boolean
        Dim strRetrievalCode As String
        Dim intSequence As Integer
        Dim intSubSequence As Integer
        Dim strSheetCodeName As String
        Dim intRow As Integer
        Dim intCol As Integer
        Dim strSource As String
        Dim dgRow As DataGridViewRow

        dgRow = GetSelectedRetrievalsDataGridRow()

        If IsConstructed(Of DataGridViewRow)(dgRow) Then
            strSource = DenullString(dgRow.Cells.Item("Source").Value)

            Select Case strSource
                Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090", "GL110", _
                "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190"
                    OpenDrillDownWindow("GL")

                Case "BT010", "BT012", "BT015", "BT020", "BT022", "BT025", "BT030", "BT032", "BT035", "BT040", _
                "BT042", "BT045"
                    OpenDrillDownWindow("BT")

                Case "JE010", "JE012", "JE015", "JE020", "JE022", "JE025"
                    OpenDrillDownWindow("JE")

                Case "AP810", "AP820", "AP830", "IV810", "IV820", "IV830", "CB810", "CB820", "CB830", "JE810", "JE820", "JE830", _
                "AR810", "AR820", "AR830"
                    OpenTaxDetails()

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Maps the selected grid row back to mtblRetrievals on ID, Sequence, SubSequence, Sheet,
    ''' Column and Row. It returns Nothing unless exactly one row matches, so both zero and several
    ''' matches give Nothing.
    ''' </summary>
    Private Function GetSelectedRetrievalRow() As DataRow
        Dim dgRow As DataGridViewRow
        Dim objRows() As DataRow
        Dim strID As String
        Dim intSequence As Integer
        Dim intSubSequence As Integer
        Dim strSheetCodeName As String
        Dim intRow As Integer
        Dim intCol As Integer

        dgRow = GetSelectedRetrievalsDataGridRow()

        If IsConstructed(Of DataGridViewRow)(dgRow) Then
            strID = DenullString(dgRow.Cells.Item("ID").Value)
            intSequence = DenullInteger(dgRow.Cells.Item("Sequence").Value)
            intSubSequence = DenullInteger(dgRow.Cells.Item("SubSequence").Value)
            strSheetCodeName = DenullString(dgRow.Cells.Item("Sheet").Value)
            intRow = DenullInteger(dgRow.Cells.Item("Row").Value)
            intCol = DenullInteger(dgRow.Cells.Item("Column").Value)

            objRows = mtblRetrievals.Select("ID = '" & strID & "' AND Sequence = " & intSequence & " AND SubSequence = " & intSubSequence & " AND Sheet = '" & strSheetCodeName & "' AND Column = " & intCol & " AND Row = " & intRow)

            If objRows.Length = 1 Then
                Return objRows(0)
            End If
        End If

        Return Nothing

    End Function

    Private Sub OpenDrillDownWindow(ByVal astrType As String)
        Dim objData As New SortedList
        Dim objRowData As DataRow
        Dim objForm As GARSAZAExcelBaseForm
        Dim blnRefresh As Boolean

        objRowData = GetSelectedRetrievalRow()

        If IsConstructed(Of DataRow)(objRowData) Then
            Dim objSingleRowTable As DataTable = GetSingleRowTable(objRowData)

            objData.Add("SingleRowTable", objSingleRowTable)

            If IsNotConstructed(Of DataTable)(mtblTaxDrillDown) Then mtblTaxDrillDown = New DataTable

            mobjTableResults = New SortedList
            objData.Add("OrgCode", mstrOrgCode)
            objData.Add("ThisWorkbook", ThisWorkbook)
            objData.Add("Source", mtblSources)
            objData.Add("Application", ThisApplication)
            objData.Add("USIWorkbook", mobjGARSAZAWorkbook)
            objData.Add("GLSecurityCodes", mobjGLSecurity)
            objData.Add("DocInfo", mobjDocInfo)
            objData.Add("Type", mobjType)
            objData.Add("Mode", WorkbookMode.Retrieval)
            objData.Add("Phrases", mobjPhrases)
            ' GL opens the generic drill-down in mode 1 and JE opens it in mode 2.
            Select Case astrType
                Case "GL"
                    objData.Add("DrillDownMode", 1)
                Case "JE"
                    objData.Add("DrillDownMode", 2)
                Case "BT"
                    objData.Add("DrillDownMode", 3)
                    Exit Sub
                Case Else
                    Exit Sub
            End Select

            objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdGenericDrillDown), objData, blnRefresh, True, Nothing)
            WindowManager.Ref.OpenWindow(objForm, False)
        End If

    End Sub

    ''' <summary>
    ''' Returns a row only when exactly one row is selected. With several rows selected, drill-down
    ''' does nothing.
    ''' </summary>
    Private Function GetSelectedRetrievalsDataGridRow() As DataGridViewRow
        If IsConstructed(Of DataGridViewSelectedRowCollection)(grdRetrievals.SelectedRows) AndAlso grdRetrievals.SelectedRows.Count = 1 Then
            Return grdRetrievals.SelectedRows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Passes the whole result table together with the selected row's sheet, row and column, so
    ''' wdTaxDetail can find the tax lines for that cell.
    ''' </summary>
    Private Sub OpenTaxDetails()
        Dim objData As New SortedList
        Dim objRowData As DataRow
        Dim objForm As GARSAZAExcelBaseForm
        Dim blnRefresh As Boolean

        objRowData = GetSelectedRetrievalRow()

        If IsConstructed(Of DataRow)(objRowData) Then
            Dim objSingleRowTable As DataTable = GetSingleRowTable(objRowData)

            objData.Add("SingleRowTable", objSingleRowTable)

            If IsNotConstructed(Of DataTable)(mtblTaxDrillDown) Then mtblTaxDrillDown = New DataTable

            mobjTableResults = New SortedList
            objData.Add("Source", mtblSources)
            objData.Add("OrgCode", mstrOrgCode)
            objData.Add("Application", ThisApplication)
            objData.Add("USIWorkbook", mobjGARSAZAWorkbook)
            objData.Add("Type", mobjType)
            objData.Add("Results", mtblRetrievals)
            objData.Add("TaxDetail", mtblTaxDrillDown)
            objData.Add("Row", DenullInteger(objRowData.Item("Row")))
            objData.Add("Column", DenullInteger(objRowData.Item("Column")))
            objData.Add("Sheet", DenullString(objRowData.Item("Sheet")))
            objData.Add("Workbook", ThisWorkbook)

            objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdTaxDetail), objData, blnRefresh, True, Nothing)
            WindowManager.Ref.OpenWindow(objForm, False)
        End If

    End Sub


#End Region

#Region "GARSAZAWorkbook2 Interop Events"

    Private Sub wdEventListRetrievals_BeforeSaveSettings(ByVal sender As Object, ByVal e As GARSAZAEventArgs) Handles MyBase.BeforeSaveSettings
        Dim intNewVerticalScale As Integer = mintVerticalScale
        Dim objElement As XmlElement

        Try
            If intNewVerticalScale > 0 AndAlso intNewVerticalScale < 100 Then
                OtherSettings("").Item("VerticalBarPosition").InnerText = CStr(intNewVerticalScale)
            End If
        Catch ex As NullReferenceException
            'Develop the XmlElement we want to append
            objElement = OtherSettings("").OwnerDocument.CreateElement("VerticalBarPosition")
            'This value, simply a string, is appended to the new element
            objElement.InnerText = CStr(intNewVerticalScale)
            'Finally, invoke AppendChild and we are done
            OtherSettings("").AppendChild(objElement)
        End Try

    End Sub

#End Region

#Region "Filter"

    ''' <summary>
    ''' The mblnLoaded guard ignores change events raised while Load sets the controls or while the
    ''' grid table is being rebuilt.
    ''' </summary>
    Private Sub DataChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtColumn.TextChanged, nmkRow.TextChanged
        If mblnLoaded = True Then SetFilter()
    End Sub

    Private Sub DataChangedCombo(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboSheet.USISelectionChanged
        If mblnLoaded = True Then SetFilter()
    End Sub

    ''' <summary>
    ''' Builds the grid RowFilter from the sheet code name, the column letters and the row, joining
    ''' the parts that are present with AND. For example, sheet Sheet1, column B and row 12 give
    ''' "Sheet = 'Sheet1' AND ColumnLetter = 'B' AND Row = 12". With every control empty the filter
    ''' is empty and all rows show.
    ''' </summary>
    Private Sub SetFilter()
        Dim sbFilter As New Text.StringBuilder
        Dim strSheetCodeName As String
        Dim blnResolveAll As Boolean
        Dim strRow As String
        Dim strColumn As String
        Dim intColumn As Integer
        Dim strValue As String
        Dim strRowDesc As String = Nothing
        Dim strColDesc As String = Nothing

        Try
            ' mtblRetrievalsGrid exists only after LoadRetrievalsDataGridView. So the SetFilter
            ' calls made during Load before that point return here without filtering.
            If IsNotConstructed(Of DataTable)(mtblRetrievalsGrid) Then Exit Sub
            ' The row input is capped at 65536 before it is used in the filter or in the row
            ' description.
            If nmkRow.GetValueAsInteger() > 65536 Then
                nmkRow.SetValue(65536)
            End If
            strSheetCodeName = CStr(cboSheet.SelectedValue)

            ' blnResolveAll ends True only when a column or a row is given. An empty column resets
            ' it to False even when a sheet is chosen. The row test can then set it back to True.
            If strSheetCodeName <> String.Empty Then
                sbFilter.Append("Sheet = '" & CStr(cboSheet.SelectedValue) & "'")
                blnResolveAll = True
            Else
                blnResolveAll = False
            End If

            strColumn = txtColumn.Text.Trim

            If strColumn <> String.Empty Then
                If sbFilter.Length > 0 Then sbFilter.Append(" AND ")
                sbFilter.Append("ColumnLetter = '" & strColumn & "'")
                blnResolveAll = True
            Else
                blnResolveAll = False
            End If

            strRow = nmkRow.Text

            If strRow <> String.Empty Then
                If sbFilter.Length > 0 Then sbFilter.Append(" AND ")
                sbFilter.Append("Row = " & strRow)
                blnResolveAll = True
            End If

            mtblRetrievalsGrid.DefaultView.RowFilter = sbFilter.ToString
            ReloadAfterFilter()

            'either a row or a cell has been indicated.  Active row or column
            'Row, sheet and maybe a col no matter what  not just with cell
            'row,sheet and optional column matching user input if user indicated colunm

            If blnResolveAll Then
                ' A row value of 0 means no row was entered, so no row description is read.
                If nmkRow.GetValueAsInteger() <> 0 Then
                    strRowDesc = GetRowDesc(CStr(cboSheet.SelectedValue), nmkRow.GetValueAsInteger())
                End If
                If txtColumn.Text.Trim <> String.Empty Then

                    ' The column letters are turned back into a column number for GetColDesc. A
                    ' single letter maps A to 1 through Z to 26.
                    strValue = txtColumn.Text.Trim
                    intColumn = ConvertLetterToCol(Mid(strValue, 1, 1))
                    If strValue.Length > 1 Then
                        intColumn = intColumn * 26 + ConvertLetterToCol(Mid(strValue, 2, 1))
                    End If
                    strColDesc = GetColDesc(CStr(cboSheet.SelectedValue), intColumn)

                End If
                lblDesc.Text = strRowDesc
                ' VB compares Nothing as equal to an empty string, so a description that came back
                ' as Nothing counts as empty. The separator is added only when both parts have
                ' text, giving for example "Sales East,  Budget".
                If strRowDesc <> String.Empty AndAlso strColDesc <> String.Empty Then
                    lblDesc.Text += ",  "
                End If
                lblDesc.Text += strColDesc

            End If

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first character. Uppercase A to Z give 1 to 26, and anything else, empty text
    ''' included, gives 0. txtColumn forces uppercase input.
    ''' </summary>
    Private Function ConvertLetterToCol(ByVal astrCol As String) As Integer
        Select Case Mid(astrCol, 1, 1)
            Case "A"
                Return 1
            Case "B"
                Return 2
            Case "C"
                Return 3
            Case "D"
                Return 4
            Case "E"
                Return 5
            Case "F"
                Return 6
            Case "G"
                Return 7
            Case "H"
                Return 8
            Case "I"
                Return 9
            Case "J"
                Return 10
            Case "K"
                Return 11
            Case "L"
                Return 12
            Case "M"
                Return 13
            Case "N"
                Return 14
            Case "O"
                Return 15
            Case "P"
                Return 16
            Case "Q"
                Return 17
            Case "R"
                Return 18
            Case "S"
                Return 19
            Case "T"
                Return 20
            Case "U"
                Return 21
            Case "V"
                Return 22
            Case "W"
                Return 23
            Case "X"
                Return 24
            Case "Y"
                Return 25
            Case "Z"
                Return 26
            Case Else
                Return 0
        End Select
    End Function


#End Region

#Region " Menu Bar Events "

    Private Sub OpenTasksWindow()

        Dim objForm As GARSAZAExcelBaseForm
        Dim blnRefresh As Boolean
        Dim objData As New System.Collections.SortedList
        Dim arrItems As New ArrayList

        Try
            arrItems.Add(GARSAZAOffice.Phrases.LookUp(1371))
            arrItems.Add(GARSAZAOffice.Phrases.LookUp(1372))

            objData.Add("Items", arrItems)
            objData.Add("WindowText", GARSAZAOffice.Phrases.LookUp(1373))
            objData.Add("Instructions", GARSAZAOffice.Phrases.LookUp(1374))

            AddEventHandler(objForm, "ItemSelected", New USIEventHandler(AddressOf RunTask))
            WindowManager.Ref.OpenWindow(objForm, True)

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Private Sub RunTask(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
        MessageBox.Show("Pending Implementation" & GetCallStack())
    End Sub

    Private Sub ReloadDefinitions(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
        LoadGrid()
    End Sub

#End Region

#Region " Grid Events "

    ''' <summary>
    ''' Draws the lblDesc text on one line, vertically centred, cut with an ellipsis when it is
    ''' wider than the label.
    ''' </summary>
    Private Sub PaintLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim strText As String
        Dim objStringFormat As New StringFormat
        Dim rctDescription As RectangleF

        Try
            strText = lblDesc.Text
            objStringFormat.Trimming = StringTrimming.EllipsisCharacter
            objStringFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap
            objStringFormat.LineAlignment = StringAlignment.Center

            rctDescription = New RectangleF(0, 0, lblDesc.Width, lblDesc.Height)

            e.Graphics.DrawString(strText, Font, Brushes.Black, rctDescription, objStringFormat)
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            objStringFormat.Dispose()
        End Try
    End Sub

    Private Sub mnuPopupEditMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupEditMultiple.Click
        OpenEditMultipleWindow()
    End Sub

    Private Sub GarsazaPopup1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles GarsazaPopup1.Popup

    End Sub

    ''' <summary>
    ''' Sends only row (R) and cell (C) retrievals to wdEditMultipleRetrievals. One definition can
    ''' fill several grid rows, for other cells or sub-sequences, so rows are de-duplicated on
    ''' Type|ID|Sequence, for example "R|R12|3". Nothing opens when no row qualifies.
    ''' </summary>
    Private Sub OpenEditMultipleWindow()
        Dim objForm As GARSAZAExcelBaseForm
        Dim objData As New SortedList
        Dim blnRefresh As Boolean
        Dim tblSelected As DataTable
        Dim drSelected As DataGridViewRow
        Dim drNew As DataRow
        Dim strKey As String
        Dim strType As String
        Dim lstKeys As New List(Of String)


        Try
            tblSelected = New DataTable
            tblSelected.Columns.Add("Type", GetType(String))
            tblSelected.Columns.Add("ID", GetType(String))
            tblSelected.Columns.Add("Sequence", GetType(Integer))

            For Each drSelected In grdRetrievals.SelectedRows
                strType = DenullString(drSelected.Cells.Item("Type").Value)
                If strType = "R" OrElse strType = "C" Then
                    strKey = DenullString(drSelected.Cells.Item("Type").Value) & "|" & DenullString(drSelected.Cells.Item("ID").Value) & "|" & DenullString(drSelected.Cells.Item("Sequence").Value)
                    If Not lstKeys.Contains(strKey) Then
                        drNew = tblSelected.NewRow
                        drNew.Item("Type") = DenullString(drSelected.Cells.Item("Type").Value)
                        drNew.Item("ID") = DenullString(drSelected.Cells.Item("ID").Value)
                        drNew.Item("Sequence") = DenullInteger(drSelected.Cells.Item("Sequence").Value)
                        tblSelected.Rows.Add(drNew)
                        lstKeys.Add(strKey)
                    End If
                End If
            Next

            If tblSelected.Rows.Count <> 0 Then
                objData.Add("OrgCode", mstrOrgCode)
                objData.Add("Rows", mtblRows)
                objData.Add("Cells", mtblCells)
                objData.Add("Selected", tblSelected)

                objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEditMultipleRetrievals), objData, blnRefresh, True, Nothing)

                ' When the edit window reports saved changes, ReloadDefinitions reruns LoadGrid so
                ' the maps and the filter are refreshed.
                AddEventHandler(objForm, "DataChanged", New USIEventHandler(AddressOf ReloadDefinitions))

                WindowManager.Ref.OpenWindow(objForm, True)
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try


    End Sub
    ''' <summary>
    ''' AcceptChanges makes rows already marked Deleted in mtblRetrievals permanent. Once accepted
    ''' they can no longer be rejected. The grid and maps are then reloaded from the tables.
    ''' </summary>
    Private Sub mnuPopupConfirmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupConfirmDelete.Click
        If mtblRetrievals.GetChanges IsNot Nothing Then
            mtblRetrievals.AcceptChanges()
        End If
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Each pass takes the first row of a view filtered on DEL = True. Deleting that row drops it
    ''' from the CurrentRows view, so the loop ends once no flagged rows are left. The matching row
    ''' or cell definition is deleted only when exactly one definition matches on ID and Sequence.
    ''' </summary>
    Private Sub DeleteItems()
        Dim objRowData As DataRow() = Nothing
        Dim drvItem As DataRowView
        Dim view As New DataView(mtblRetrievals, "DEL = True", "", DataViewRowState.CurrentRows)

        Dim strType As String
        Dim strID As String
        Dim intSeq As Integer

        Do While view.Count <> 0
            drvItem = view.Item(0)
            With drvItem
                strType = CStr(.Item("Type"))
                strID = CStr(.Item("ID"))
                intSeq = CInt(.Item("Sequence"))
                objRowData = {}
                If strType = "R" Then
                    objRowData = mtblRows.Select("ID = '" & strID & "' AND Sequence = " & intSeq)
                ElseIf strType = "C" Then
                    objRowData = mtblCells.Select("ID = '" & strID & "' AND Sequence = " & intSeq)
                End If


                drvItem.Row.Delete()
                If objRowData.Length = 1 Then objRowData(0).Delete()
            End With
        Loop
    End Sub

    ''' <summary>
    ''' Builds the lookups used when describing retrievals. mobjTransInfoMap maps codes to phrases,
    ''' mobjSourceMap maps source codes to descriptions, and mobjEvtStatusMap maps status codes to
    ''' "description (code)", for example "Confirmed (30)". Hashtable.Add throws if a source or
    ''' status code repeats.
    ''' </summary>
    Private Sub LoadRetrievalDatamaps()
        Dim intCount As Integer
        Dim intIndex As Integer
        Dim drRow As DataRow
        Dim tblTable As DataTable
        Dim strPrefix As String
        Dim strSuffix As String

        Dim arrAccountAnalysisLabels As ArrayList = New ArrayList

        drRow = GetGLAnalysisLabelRow(mstrOrgCode)
        For intMySQLIndex As Integer = 0 To 17
            ' A DBNull value is not Nothing, but its ToString is empty. So both branches give an
            ' empty label for a missing value. The row must have at least 18 columns or Item
            ' throws.
            If drRow.Item(intMySQLIndex) Is Nothing Then
                arrAccountAnalysisLabels.Add(String.Empty)
            Else
                arrAccountAnalysisLabels.Add(drRow.Item(intMySQLIndex).ToString())
            End If
        Next

        tblTable = GetTotalGLAccountAnalysisOrgCountTable(mstrOrgCode)
        If IsConstructed(Of DataTable)(tblTable) Then
            For intIndex = 1 To 12
                strPrefix = "GL" & (130 + intIndex).ToString
                strSuffix = intIndex.ToString("00")
                intCount = DenullInteger(tblTable.Select("strPrefix = '" & strPrefix & "' AND strSuffix = '" & strSuffix & "'").FirstOrDefault.Item("objValue"))
            Next
        End If

        tblTable = GetTotalGL15AccountTransAnalysisOrgCountTable(mstrOrgCode)
        For intIndex = 1 To 6
            Dim arrRows() As DataRow = tblTable.Select("Index = " & intIndex)
            If arrRows.Length = 0 Then
                intCount = 0
            Else
                intCount = DenullInteger(arrRows(0).Item("Count"))
            End If
        Next

        'load the map
        mobjTransInfoMap = New Hashtable
        mobjTransInfoMap.Add("C", GARSAZAOffice.Phrases.LookUp(1006))
        mobjTransInfoMap.Add("W", GARSAZAOffice.Phrases.LookUp(1004))
        mobjTransInfoMap.Add("R", GARSAZAOffice.Phrases.LookUp(1007))
        mobjTransInfoMap.Add("L", GARSAZAOffice.Phrases.LookUp(1008))
        mobjTransInfoMap.Add("S", GARSAZAOffice.Phrases.LookUp(1005))
        mobjTransInfoMap.Add("P", GARSAZAOffice.Phrases.LookUp(1029))

        mobjSourceMap = New Hashtable

        For Each dr As DataRow In mtblSources.Rows
            With dr
                mobjSourceMap.Add(CStr(.Item("EV741_SOURCE")), DenullString(.Item("EV741_DESC")))
            End With
        Next

        'load evt status datamap
        tblTable = GARSAZAOffice.InternalAccess.GetTableDatamap(TableDatamaps.EventStatus, mstrOrgCode)

        mobjEvtStatusMap = New Hashtable
        For Each dr As DataRow In tblTable.Rows
            With dr
                mobjEvtStatusMap.Add(CStr(.Item("EV130_STATUS_CODE")), DenullString(.Item("EV130_STATUS_DESC")) & " (" & CStr(.Item("EV130_STATUS_CODE")) & ")")
            End With
        Next

    End Sub

    ''' <summary>
    ''' Builds mtblRetrievalsGrid, the flat table the grid binds to. It works on a Copy of
    ''' mtblRetrievals, so the ColumnLetter written below changes only the copy. With no results, an
    ''' empty clone of mtblRows plus the extra columns gives an empty grid.
    ''' </summary>
    Private Sub LoadRetrievalsDataGridView()
        Dim drNew As DataRow
        Dim drvView As DataRowView
        Dim tblRetrievals As DataTable
        Dim dvRetrievals As DataView = New DataView
        mtblRetrievalsGrid = New DataTable


        mtblRetrievalsGrid.Columns.Add("ID", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Sequence", GetType(Integer))
        mtblRetrievalsGrid.Columns.Add("SubSequence", GetType(Integer))
        mtblRetrievalsGrid.Columns.Add("Type", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Sheet", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Column", GetType(Integer))
        mtblRetrievalsGrid.Columns.Add("RetrievalCode", GetType(String))
        mtblRetrievalsGrid.Columns.Add("SheetDesc", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Cell", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Description", GetType(String))
        mtblRetrievalsGrid.Columns.Add("ColumnLetter", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Row", GetType(Integer))

        mtblRetrievalsGrid.Columns.Add("Source", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Value", GetType(Object))
        ' Cleared while the grid table is rebuilt so that filter events do not run against a
        ' half-filled table. It is set again at the end.
        mblnLoaded = False

        If IsConstructed(Of DataTable)(mtblRetrievals) Then
            tblRetrievals = mtblRetrievals.Copy()
        Else
            tblRetrievals = mtblRows.Clone()
            tblRetrievals.Columns.Add(New DataColumn("Column", GetType(Integer)))
            tblRetrievals.Columns.Add(New DataColumn("Description", GetType(String)))
            tblRetrievals.Columns.Add(New DataColumn("Value", GetType(Object)))
        End If

        If Not tblRetrievals.Columns.Contains("ColumnLetter") Then
            tblRetrievals.Columns.Add("ColumnLetter", GetType(String))
        End If

        If Not tblRetrievals.Columns.Contains("Row") Then
            tblRetrievals.Columns.Add("Row", GetType(Integer))
        End If

        grdRetrievals.AllowUserToAddRows = False
        grdRetrievals.AllowUserToDeleteRows = True
        grdRetrievals.AllowUserToResizeColumns = True
        grdRetrievals.AllowUserToResizeRows = False
        grdRetrievals.MultiSelect = True
        grdRetrievals.BackgroundColor = System.Drawing.SystemColors.Window
        grdRetrievals.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        grdRetrievals.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        SetDefaultGridFormats(grdRetrievals)

        For Each drvView In tblRetrievals.DefaultView
            drNew = mtblRetrievalsGrid.NewRow
            drNew.Item("ID") = DenullString(drvView.Item("ID"))
            drNew.Item("Sequence") = DenullInteger(drvView.Item("Sequence"))
            drNew.Item("SubSequence") = DenullInteger(drvView.Item("SubSequence"))
            drNew.Item("Description") = BuildRetrievalDescription("GL", drvView.Row, mobjSourceMap)
            drNew.Item("Value") = drvView.Row.Item("Value")
            drNew.Item("Sheet") = DenullString(drvView.Row.Item("Sheet"))
            drNew.Item("Row") = DenullInteger(drvView.Row.Item("Row"))
            drNew.Item("Column") = DenullInteger(drvView.Row.Item("Column"))
            drNew.Item("Source") = DenullString(drvView.Row.Item("Source"))
            drNew.Item("Type") = DenullString(drvView.Row.Item("Type"))
            drvView.Item("ColumnLetter") = GetColumnLetter(DenullInteger(drvView.Row.Item("Column")))
            drNew.Item("ColumnLetter") = drvView.Item("ColumnLetter")
            drNew.Item("Column") = DenullInteger(drvView.Row.Item("Column"))


            drNew.Item("SheetDesc") = GetSheetDesc(DenullString(drvView.Row.Item("Sheet")))
            ' The Cell text is the column letters followed by the row. For example, column 28 and
            ' row 5 give "AB5".
            drNew.Item("Cell") = DenullString(drvView.Item("ColumnLetter")) & DenullString(drvView.Item("Row"))

            mtblRetrievalsGrid.Rows.Add(drNew)

        Next

        grdRetrievals.DataSource = mtblRetrievalsGrid.DefaultView

        ' The grid is sorted by ID after binding. Selection is then cleared, so drill-down and
        ' Edit Multiple wait for the user to pick rows.
        If grdRetrievals.Rows.Count > 0 Then
            grdRetrievals.Rows(0).Selected = True
            grdRetrievals.Sort(grdRetrievals.Columns("ID"), System.ComponentModel.ListSortDirection.Ascending)
        End If
        CustomizeRetrievalDisplayColumns()
        grdRetrievals.ClearSelection()
        mblnLoaded = True
    End Sub

    ''' <summary>
    ''' Returns the display name for a sheet code name, or Nothing when the sheet is not one of the
    ''' visible sheets loaded in LoadControls.
    ''' </summary>
    Private Function GetSheetDesc(ByVal astrSheetCodeName As String) As String

        If IsConstructed(Of Hashtable)(mobjSheetNames) AndAlso mobjSheetNames.ContainsKey(astrSheetCodeName) Then
            Return DenullString(mobjSheetNames(astrSheetCodeName))
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reapplies the column layout and clears selection after the RowFilter changes the visible
    ''' rows.
    ''' </summary>
    Private Sub ReloadAfterFilter()
        grdRetrievals.DataSource = mtblRetrievalsGrid.DefaultView
        CustomizeRetrievalDisplayColumns()
        grdRetrievals.ClearSelection()
    End Sub

    ''' <summary>
    ''' Takes the local A1 address of a whole column and keeps the part before the colon. For
    ''' example, column 28 has address "AB:AB", which gives "AB". aintColumn must be 1 or more,
    ''' because Excel columns are 1-based.
    ''' </summary>
    Private Function GetColumnLetter(ByVal aintColumn As Integer) As String
        Dim strAddress As String
        Dim strLetter As String
        Dim xlColumn As Excel.Range

        xlColumn = CType(ThisApplication.Columns.Item(aintColumn), Excel.Range)
        strAddress = xlColumn.AddressLocal(False, False, Excel.XlReferenceStyle.xlA1)
        strLetter = strAddress.Split(":".ToCharArray)(0)
        Return strLetter
    End Function

    ''' <summary>
    ''' Only Worksheet, Cell, Description and Value are shown. ID, Sequence, Type, Sheet, Row,
    ''' Column and Source stay bound but hidden. GetSelectedRetrievalRow and OpenEditMultipleWindow
    ''' read them by name, so those columns must stay in the grid.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()

        For Each c As DataGridViewColumn In grdRetrievals.Columns
            Select Case c.Name
                Case "ID"
                    c.HeaderText = "ID"
                    c.MinimumWidth = 75
                    c.Width = 75
                    c.Visible = False
                Case "SheetDesc"
                    c.HeaderText = "Worksheet"
                    c.MinimumWidth = 20
                    c.Width = 75
                Case "Cell"
                    c.HeaderText = "Cell"
                    c.MinimumWidth = 20
                    c.Width = 30
                Case "Sequence"
                    c.HeaderText = "Sequence"
                    c.MinimumWidth = 20
                    c.Width = 75
                    c.Visible = False

                Case "Description"
                    c.HeaderText = "Description"
                    c.MinimumWidth = 200
                    c.Width = 400
                Case "Value"
                    c.HeaderText = "Value"
                    c.MinimumWidth = 50
                    c.Width = 100
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case Else
                    c.Visible = False
            End Select
        Next
    End Sub
#End Region

End Class
