' Shows the drill-down rows for one spreadsheet retrieval in a grid and opens a deeper window for
' the row the user double-clicks. The caller hands everything in through SetFormData before the
' form loads: the input table, the Excel application and workbook, the org code, the drill-down
' mode and the workbook type. The Load handler then lists the visible sheets, builds lookup maps,
' asks the spreadsheet data model for the drill-down table, copies it into a mode-specific table
' mtblGrid, and binds the grid to that table's DefaultView. The sheet, column and row inputs
' rewrite the view's RowFilter. The mblnLoaded flag keeps those inputs from rebuilding the filter
' while loading is under way.
Imports System.Text.RegularExpressions
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports AddIns.Extensions

Imports USI.USIFW.PresentationInterfaces
Imports AddIns
Imports System.Text
Imports System.Xml


''' <summary>
''' Form derived from USIExcelBaseForm. It relies on mstrOrgCode and mstrWindowID being filled by
''' SetFormData before the Load handler reads them.
''' </summary>
Public Class wdGenericDrillDown
    Inherits USIExcelBaseForm

    ''' <summary>
    ''' Raw result table from the spreadsheet data model. It stays Nothing when the model returns no
    ''' table or a table with no columns.
    ''' </summary>
    Private mtblDrillDown As DataTable
    ''' <summary>
    ''' Source rows with EV741_SOURCE and EV741_DESC columns, turned into mobjSourceMap by
    ''' LoadRetrievalDatamaps.
    ''' </summary>
    Private mtblSources As DataTable
    ''' <summary>
    ''' Splitter position read from and written to the window settings. It is kept between 1 and 99,
    ''' with 50 as the fallback.
    ''' </summary>
    Private mintVerticalScale As Integer
    Private mstrGridOption As String
    Private mstrNameSpace As String = Me.GetType.Namespace & "."
    ''' <summary>
    ''' Display table bound to grdRetrievals through its DefaultView. Its columns depend on
    ''' mobjDrillDownMode, and SetFilter does nothing while it is Nothing.
    ''' </summary>
    Private mtblGrid As DataTable
    ''' <summary>
    ''' Input table sent to the data model as tblInputDataTable. When it holds exactly one row, that
    ''' row's Source value fills mstrSource.
    ''' </summary>
    Private mtblSingleRowRetrieval As DataTable
    ''' <summary>
    ''' Document properties. The DocSubject entry is sent as a query parameter, and the whole list
    ''' is handed to SpreadSheetFunctions.DocumentInfo.
    ''' </summary>
    Private mobjDocInfo As SortedList
    Private mobjPhrases As SortedList
    Private mobjTableResults As SortedList
    Private mstrSource As String
    ''' <summary>
    ''' Chooses the grid columns, their order, the window title and which deep link a double-click
    ''' opens.
    ''' </summary>
    Private mobjDrillDownMode As DrillDownMode
    ''' <summary>
    ''' True only for the DataRequestGL and MATSDefinitionReportBudgetDefinition workbook types.
    ''' </summary>
    Private mblnEnableGL As Boolean
    Private mintMaxPeriods As Integer
    Private mobjType As AddIns.Constants.WorkbookType
    ''' <summary>
    ''' Gate for the change handlers. While it is False, edits to the filter inputs do not call
    ''' SetFilter.
    ''' </summary>
    Private mblnLoaded As Boolean
    ''' <summary>
    ''' When the caller passes "ALL", mblnDefinitions is switched on; any other value leaves it
    ''' False.
    ''' </summary>
    Private mstrFilter As String
    ''' <summary>
    ''' GL security settings keyed by org code. The entry for mstrOrgCode is cast to
    ''' GLSecuritySettings when the grid loads.
    ''' </summary>
    Private mobjGLSecurity As SortedList
    Private mblnDefinitions As Boolean
    Private mtblDefaults As DataTable
    Private mtblUserOrgs As DataTable
    ''' <summary>
    ''' Maps each visible sheet's code name to its tab name. It is filled by LoadControls and passed
    ''' to SpreadSheetFunctions as SheetNames.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application
    Private mobjUSIWorkbook As USIWorkbook2
    ''' <summary>
    ''' Source code to description, built from mtblSources.
    ''' </summary>
    Private mobjSourceMap As Hashtable
    ''' <summary>
    ''' Event transaction status code to a label of the form "description (code)".
    ''' </summary>
    Private mobjEvtStatusMap As Hashtable
    Private mobjOrgMap As Hashtable
    ''' <summary>
    ''' Single-letter transaction info keys to their phrase text.
    ''' </summary>
    Private mobjTransInfoMap As Hashtable
#Region "PHRASE MAPPING"
    ''' <summary>
    ''' Phrase identifiers used as keys by MapMenuControl and MapMessage in BuildPhraseMap, where
    ''' each is paired with its default English text.
    ''' </summary>
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102
    Private Const MsgMnuFileSaveSettings As Integer = 103
    Private Const MsgMnuFileEditDictionary As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgTlbHelp As Integer = 106
    Private Const MsgMnuPopupSort As Integer = 107
    Private Const MsgMnuPopupShow As Integer = 108
    Private Const MsgMnuPopupHide As Integer = 109
    Private Const MsgMnuPopupExpand As Integer = 110
    Private Const MsgMnuPopupCollapse As Integer = 111
    Private Const MsgMnuPopupWrapText As Integer = 112
    Private Const MsgMnuPopupWrapHeading As Integer = 113
    Private Const MsgMnuBaseOptions As Integer = 114
    Private Const MsgMnuOptionsTasks As Integer = 115
    Private Const MsgMnuOptionsRetrieve As Integer = 116
    Private Const MsgTlbTasks As Integer = 117
    Private Const MsgTlbRetrieve As Integer = 118
    Private Const MsgMnuFileSendSettings As Integer = 119
    Private Const MsgMnuWindow As Integer = 120
    Private Const MsgMnuRecent As Integer = 121
    Private Const MsgMnuRecentAccount As Integer = 122
    Private Const MsgMnuRecentEvent As Integer = 123
    Private Const MsgMnuRecentOrder As Integer = 124
    Private Const MsgMnuPopupEditMultiple As Integer = 125
    Private Const MsgMnuPopupConfirmDelete As Integer = 126
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145
    Private Const MsgMissingReferences As Integer = 155
    Private Const MsgMissingBookReferences As Integer = 156
    Private Const MsgMissingSheetReferences As Integer = 157
    Private Const MsgMissingColReferences As Integer = 158
    Private Const MsgInvalidOrg As Integer = 159
    Private Const MsgInvalidPeriod As Integer = 160
    Private Const MsgInvalidEvent As Integer = 161
    Private Const MsgColumn As Integer = 201
    Private Const MsgRow As Integer = 202
    Private Const MsgDefinitions As Integer = 203
    Private Const MsgPrompt As Integer = 204
    Private Const MsgSheet As Integer = 205
    Private Const MsgWorkbook As Integer = 206
    Private Const MsgNotAvailablePrompt As Integer = 207
    Private Const MsgNotAvailable As Integer = 208
    Private Const MsgSelectDesiredTask As Integer = 209
    Private Const MsgGLInquiry As Integer = 210
    Private Const MsgEBMSEZPrint As Integer = 211
    Private Const MsgEBMSEZExport As Integer = 212
    Private Const MsgSelectTask As Integer = 213
    Private Const MsgRetrievals As Integer = 216
    Private Const MsgAll As Integer = 217
    Private Const MsgDefinedByCell As Integer = 218
    Private Const MsgDefinedByRow As Integer = 219
    Private Const MsgDefinedByDefault As Integer = 220
    Private Const MsgCell As Integer = 221
    Private Const MsgAnalysisDefaultLabel As Integer = 222
    Private Const MsgDisabled As Integer = 223
    Private Const MsgEventJobID As Integer = 224
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the popup and menu items used below.
    ''' The three items are then placed at indexes 0 to 2, so they sit above anything the designer
    ''' already put in UsiPopup1.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        UsiPopup1.MenuItems.Add(0, mnuPopupEditMultiple)
        UsiPopup1.MenuItems.Add(1, mnuPopupConfirmDelete)
        UsiPopup1.MenuItems.Add(2, mnuPopupSep)
    End Sub

#Region "Overrides"

    ''' <summary>
    ''' Unpacks the caller's SortedList by key. A missing key yields Nothing, so "OrgCode" must be
    ''' present or its ToString call fails.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        mtblSingleRowRetrieval = aobjData("SingleRowTable")
        mtblSources = aobjData("Source")
        ThisApplication = aobjData("Application")
        ' The two-argument If takes "Workbook" when it is not Nothing and otherwise falls back to
        ' "ThisWorkbook".
        ThisWorkbook = If(aobjData("Workbook"), aobjData("ThisWorkbook"))
        mobjUSIWorkbook = aobjData("USIWorkbook")
        mstrOrgCode = aobjData("OrgCode").ToString
        Me.mobjDocInfo = aobjData("DocInfo")
        Me.mobjPhrases = aobjData("Phrases")
        Me.mobjGLSecurity = aobjData("GLSecurityCodes")

        mobjDrillDownMode = aobjData("DrillDownMode") 'may want to set drilldown mode here
        mobjType = aobjData("Type")

        mstrFilter = aobjData("Filter")
        If mstrFilter = "ALL" Then
            Me.mblnDefinitions = True
        End If

        ' The window ID chosen here is the key LoadSettings uses in the Load handler, so each
        ' workbook type keeps separate saved settings. GLDefinitions and the budget definition
        ' type each get their own ID; every other type shares the last one.
        If Me.mobjType = AddIns.Constants.WorkbookType.MATSDefinitionReportBudgetDefinition Then
            mstrWindowID = "EX6341"
        ElseIf Me.mobjType = AddIns.Constants.WorkbookType.GLDefinitions Then
            mstrWindowID = "GL7883"
        Else
            mstrWindowID = "EX6443"
        End If
    End Sub
    ''' <summary>
    ''' Registers the default text for each phrase ID used by this form, plus the two popup menu
    ''' items, so the base form can swap in translated text.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMenuControl(MsgMnuPopupEditMultiple, Me.mnuPopupEditMultiple)
        MapMenuControl(MsgMnuPopupConfirmDelete, Me.mnuPopupConfirmDelete)
        MapMessage(MsgWorkbook, "Workbook") 'Workbook
        MapMessage(MsgSheet, "Worksheet") 'Sheet
        MapMessage(MsgColumn, "Column") 'Column
        MapMessage(MsgRow, "Row") 'Row
        MapMessage(MsgCell, "Cell") 'Cell
        MapMessage(MsgAll, "All - Consolidated") 'All - Consolidated
        MapMessage(MsgDisabled, "Disabled") 'Disabled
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
        'It would be unusal for the Prompt at Runtime setting to appear on a retrieval grid
        MapMessage(MsgPrompt, "Prompt at Runtime")
        'It would be unusual for a retrieval to "Not Apply" (as opposed to being blanked out)
        MapMessage(MsgNotAvailablePrompt, "The drill down feature is not available for the selected source.")
        MapMessage(MsgNotAvailable, "Drill Down Not Available")
        MapMessage(MsgEBMSEZExport, "EBMS EZExport")
        MapMessage(MsgEBMSEZPrint, "EBMS EZPrint")
        MapMessage(MsgDefinedByRow, "Defined by Row")
        MapMessage(MsgDefinedByCell, "Defined by Cell")
        MapMessage(MsgDefinedByDefault, "Defined by Default")
    End Sub

    ''' <summary>
    ''' The order of steps matters. LoadSettings must come before OtherSettings is read.
    ''' LoadControls must fill mobjSheetNames before LoadRetrievalsDataGridView passes it on.
    ''' mblnLoaded is set True last, so filter changes made while loading are ignored.
    ''' </summary>
    Private Sub wdGenericDrillDown_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lobjCache As New AddIns.DTO.EBMSSpreadsheetDataModel
        Dim lobjWizardTable As New Dictionary(Of String, String)

        Me.mstrMenuCode = "*NA"
        Me.mstrMenuLineCode = "0000" 'GETTING ALL ROWS FOR ALL WIZARD PAGES

        ' Loads the saved settings for the window ID chosen in SetFormData.
        Me.LoadSettings(mstrWindowID)

        If mobjType = AddIns.Constants.WorkbookType.DataRequestGL OrElse mobjType = AddIns.Constants.WorkbookType.MATSDefinitionReportBudgetDefinition Then
            mblnEnableGL = True
        Else
            mblnEnableGL = False
        End If

        ' Loaded here and kept in mtblUserOrgs for the life of the form.
        mtblUserOrgs = SpreadSheetFunctions.GetUserOrgsTable()

        LoadControls()

        LoadRetrievalDatamaps()

        Try
            ' A missing VerticalBarPosition element raises NullReferenceException and gives 50. A
            ' stored value of 0, or of 100 and above, is also replaced by 50; for example, a
            ' stored 120 becomes 50.
            mintVerticalScale = OtherSettings("").Item("VerticalBarPosition").InnerText
            If mintVerticalScale = 0 OrElse mintVerticalScale >= 100 Then mintVerticalScale = 50
        Catch lobjException As NullReferenceException
            mintVerticalScale = 50
        End Try

        Me.LoadRetrievalsDataGridView()

        Me.SetFilter()

        ' Only the GL balances and journal entry modes set a title. Other modes keep the
        ' designer's text.
        Select Case mobjDrillDownMode
            Case DrillDownMode.GeneralLedgerBalances
                Me.Text = "GL Balances"
                Me.lblRetrievals.Text = "GL Balances"
            Case DrillDownMode.JournalEntryDetails
                Me.Text = "Journal Entry Details"
                Me.lblRetrievals.Text = "Journal Entry Details"
        End Select

        Me.Refresh()

        Me.panFilter.Visible = False

        mblnLoaded = True
    End Sub

    ''' <summary>
    ''' Walks the application's worksheets from 1 to Count, because the Excel collection is 1-based.
    ''' It keeps only sheets whose Visible is exactly xlSheetVisible, so hidden and very hidden
    ''' sheets are left out of both the map and the combo.
    ''' </summary>
    Private Sub LoadControls()
        Dim lintCount As Integer
        Dim lblnVisible As Boolean
        Dim lobjSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim lintIndex As Integer
        Dim lstrCodeName As String
        Dim lstrSheetName As String

        mobjSheetNames = New Hashtable
        Dim lobjTable As New DataTable
        lobjTable.Columns.Add("CODE")
        lobjTable.Columns.Add("DISPLAY")

        For lintCount = 1 To Me.ThisApplication.Worksheets.Count
            lobjSheet = Me.ThisApplication.Worksheets.Item(lintCount)
            lblnVisible = CBool(lobjSheet.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible)

            If lblnVisible Then
                lstrCodeName = USIWorkbook2.GetCodeName(lobjSheet)
                lstrSheetName = lobjSheet.Name
                ' Hashtable.Add throws if two visible sheets report the same code name.
                mobjSheetNames.Add(lstrCodeName, lstrSheetName)

                Dim lobjRow As DataRow = lobjTable.NewRow
                lobjRow.Item("CODE") = lstrCodeName
                lobjRow.Item("DISPLAY") = lstrSheetName
                lobjTable.Rows.Add(lobjRow)
            End If
        Next

        ' The combo binds CODE as its value and DISPLAY as its text, so SetFilter gets the code
        ' name from SelectedValue, not the tab name.
        cboSheet.LoadComboBox(lobjTable, String.Empty, True, False, True, False, "CODE", "DISPLAY", True)

    End Sub

    ''' <summary>
    ''' Rebuilds the lookup maps and reapplies the current filter to the existing grid table. It
    ''' does not fetch the data again.
    ''' </summary>
    Private Sub LoadGrid()
        LoadRetrievalDatamaps()
        SetFilter()
    End Sub

    Private Sub grdRetrievals_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRetrievals.DoubleClick

        OpenDrillDown()

    End Sub

    ''' <summary>
    ''' Acts only when exactly one row is selected, then routes by mode. The budget transaction mode
    ''' is left as a no-op, for the reason given in the comment inside that case.
    ''' </summary>
    Private Sub OpenDrillDown()

        Dim lobjListToSend As SortedList
        Dim lstrList As Hashtable

        lobjListToSend = New SortedList
        lstrList = New Hashtable

        If IsConstructed(GetSelectedRetrievalsDataGridRow) Then
            Select Case Me.mobjDrillDownMode
                Case DrillDownMode.GeneralLedgerBalances
                    OpenGLInquiry()
                Case DrillDownMode.BudgetTransactionDetails
                    'a transaction detail window is not clearly distinguished from a GL balance window unless
                    '   the GL accounts for a given window define a discreet range. Up to this time, there is no
                    '   such distinction.
                Case DrillDownMode.JournalEntryDetails
                    OpenJournalEntryDetail()

                Case "AP810", "AP820", "AP830", "IV810", "IV820", "IV830", "CB810", "CB820", "CB830", "JE810", "JE820", "JE830", "AR810", "AR820", "AR830"
                    OpenTaxDetails()

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns the single selected row, or Nothing when no row or more than one row is selected.
    ''' Callers test the result with IsConstructed.
    ''' </summary>
    Private Function GetSelectedRetrievalsDataGridRow() As DataGridViewRow
        Dim model As DataGridViewRow
        If IsConstructed(grdRetrievals.SelectedRows) AndAlso grdRetrievals.SelectedRows.Count = 1 Then
            model = grdRetrievals.SelectedRows(0)
        Else
            model = Nothing
        End If

        Return model
    End Function

    Private Sub OpenTaxDetails()
        MessageBox.Show("Pending Implementation" & GetCallStack)
    End Sub

    ''' <summary>
    ''' Reads the GL010 cells of the selected row, so the row must come from the GL balances grid.
    ''' The values go into a case-insensitive string dictionary, and that dictionary becomes the
    ''' deep-link parameters for GL8894.
    ''' </summary>
    Private Sub OpenGLInquiry()
        Dim lstrOrgCode As String
        Dim lintFiscalYr As Integer
        Dim lintFiscalPeriod As Integer
        Dim lstrGLAccount As String
        Dim lstrGLSubAccount As String
        Dim lobjListToSend As SortedList
        Dim lobjList As IDictionary(Of String, String)

        Dim lobjRow As DataGridViewRow = GetSelectedRetrievalsDataGridRow()
        'If lobjRow Exists
        If IsConstructed(lobjRow) Then
            ' ORG_CODE and ACCOUNT_SUB are hidden by CustomizeRetrievalDisplayColumns, but their
            ' cells can still be read from the row.
            lstrOrgCode = DenullString(lobjRow.Cells("GL010_ORG_CODE").Value)
            lintFiscalYr = DenullInteger(lobjRow.Cells("GL010_FISCAL_YR").Value)
            lintFiscalPeriod = DenullString(lobjRow.Cells("GL010_FISCAL_PERIOD").Value)
            lstrGLAccount = DenullString(lobjRow.Cells("GL010_ACCOUNT").Value)
            lstrGLSubAccount = DenullString(lobjRow.Cells("GL010_ACCOUNT_SUB").Value)

            lobjList = New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
            lobjList.Add("OrgCode", lstrOrgCode)
            ' The Integer year and period are converted to text when added, because the dictionary
            ' holds only strings.
            lobjList.Add("FiscalYr", lintFiscalYr)
            lobjList.Add("FiscalPeriod", lintFiscalPeriod)
            lobjList.Add("GLAccount", lstrGLAccount)
            ' The sub-account key is sent only when the value is not blank after trimming. An
            ' account with no sub-account therefore reaches the target window without that key.
            If StringModule.IsNotNullOrEmpty(lstrGLSubAccount.Trim()) Then
                lobjList.Add("GLSubAccount", lstrGLSubAccount)
            End If
            ' Adds a fixed "xlsrpt" flag of "Y" to every GL inquiry link.
            lobjList.Add("xlsrpt", "Y")

            AddIns.Windows.WindowManager.OpenDeepLink("GL8894", lobjList)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as OpenGLInquiry, using the GL101 cells of the journal entry grid and the
    ''' GL8829 deep link. The year, period and source keys carry the JE prefix, and the hidden
    ''' GL101_SEQ column supplies EntryDtlSeq.
    ''' </summary>
    Private Sub OpenJournalEntryDetail()

        Dim lstrOrgCode As String
        Dim lintFiscalYr As Integer
        Dim lintFiscalPeriod As Integer
        Dim lstrEntryNbr As String
        Dim lstrJESource As String
        Dim lintSeqNo As Integer
        Dim lobjListToSend As SortedList
        Dim lobjList As IDictionary(Of String, String)

        Dim lobjRow As DataGridViewRow = GetSelectedRetrievalsDataGridRow()
        'If lobjRow Exists
        If IsConstructed(lobjRow) Then
            lstrOrgCode = DenullString(lobjRow.Cells("GL101_ORG_CODE").Value)
            lintFiscalYr = DenullInteger(lobjRow.Cells("GL101_FISCAL_YR").Value)
            lintFiscalPeriod = DenullInteger(lobjRow.Cells("GL101_FISCAL_PERIOD").Value)
            lstrJESource = DenullString(lobjRow.Cells("GL101_SOURCE").Value)
            lstrEntryNbr = DenullString(lobjRow.Cells("GL101_ENTRY_NBR").Value)
            lintSeqNo = DenullInteger(lobjRow.Cells("GL101_SEQ").Value)

            lobjList = New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase)
            lobjList.Add("OrgCode", lstrOrgCode)
            lobjList.Add("JEFiscalYr", lintFiscalYr)
            lobjList.Add("JEFiscalPeriod", lintFiscalPeriod)
            lobjList.Add("JESource", lstrJESource)
            lobjList.Add("JEEntryNbr", lstrEntryNbr)
            lobjList.Add("EntryDtlSeq", lintSeqNo)

            AddIns.Windows.WindowManager.OpenDeepLink("GL8829", lobjList)
        End If
    End Sub

    ''' <summary>
    ''' Saves the splitter position into the settings XML before the base form writes it out. When
    ''' the element already exists, only values from 1 to 99 are written. When it does not exist,
    ''' the NullReferenceException branch creates the element and stores the value as it is.
    ''' </summary>
    Private Sub wdGenericDrillDown_BeforeSaveSettings(ByVal sender As Object, ByVal e As USIEventArgs) Handles Me.BeforeSaveSettings
        Dim lintVerticalScale As Integer = mintVerticalScale

        'WRITE ANY INSTANCE DATA
        Try
            If lintVerticalScale > 0 AndAlso lintVerticalScale < 100 Then
                OtherSettings("").Item("VerticalBarPosition").InnerText = lintVerticalScale
            End If
        Catch lobjException As NullReferenceException
            ' The new element must be created from the settings node's own OwnerDocument before
            ' AppendChild can attach it.
            Dim lobjElem As XmlElement = OtherSettings("").OwnerDocument.CreateElement("VerticalBarPosition")
            lobjElem.InnerText = lintVerticalScale
            OtherSettings("").AppendChild(lobjElem)
        End Try

    End Sub

    ''' <summary>
    ''' Refilters on every keystroke in the column or row box, but only after loading has finished.
    ''' </summary>
    Private Sub DataChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtColumn.TextChanged, nmkRow.TextChanged
        If mblnLoaded Then
            Me.SetFilter()
        End If
    End Sub
    ''' <summary>
    ''' Same gate as DataChanged, for a change of the selected sheet.
    ''' </summary>
    Private Sub DataChangedCombo(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) _
        Handles cboSheet.USISelectionChanged
        If mblnLoaded Then
            Me.SetFilter()
        End If
    End Sub

    ''' <summary>
    ''' Builds a DataView RowFilter from the sheet, column and row inputs, joined with AND. For
    ''' example, code name Sheet1, column B and row 12 give "Sheet = 'Sheet1' AND ColumnLetter = 'B'
    ''' AND Row = 12". When every input is empty, the filter is an empty string and all rows show.
    ''' Any error, including an expression the DataView rejects, is logged through ErrorHandler
    ''' rather than raised.
    ''' </summary>
    Private Sub SetFilter()
        Dim lobjBuilder As New StringBuilder
        Dim lstrValue As String
        Dim lblnFilter As Boolean
        Dim lintColNo As Integer
        Dim lstrColumn As String

        Dim lstrSheetCodeNameForLabel As String = Nothing
        Dim lstrSheetNameForLabel As String = Nothing

        Try
            If IsNotConstructed(mtblGrid) Then Exit Sub

            ' Clamps the row input to 65536 before it is read into the filter.
            If nmkRow.GetValueAsInteger > 65536 Then
                nmkRow.SetValue(65536)
            End If

            lstrValue = cboSheet.SelectedValue
            ' The sheet code name is placed between single quotes, so it is compared as text.
            If lstrValue <> String.Empty Then
                lobjBuilder.Append("Sheet = '" & lstrValue & "'")
                lblnFilter = True
            Else
                lblnFilter = False
            End If

            lstrValue = txtColumn.Text.Trim
            If lstrValue <> String.Empty Then
                If lobjBuilder.Length > 0 Then lobjBuilder.Append(" AND ")
                lobjBuilder.Append("ColumnLetter = '" & lstrValue & "'")
                lblnFilter = True
            Else
                ' lblnFilter is overwritten here, so after this point it follows the column input
                ' (and then the row input) rather than the sheet.
                lblnFilter = False
            End If

            lstrValue = nmkRow.Text
            If lstrValue <> String.Empty Then
                If lobjBuilder.Length > 0 Then lobjBuilder.Append(" AND ")
                ' The row is left unquoted, so it is compared as a number.
                lobjBuilder.Append("Row = " & lstrValue)
                lblnFilter = True
            End If

            ' Setting RowFilter on DefaultView filters the grid immediately, because the grid is
            ' bound to that view. ReloadAfterFilter then reapplies the column layout.
            mtblGrid.DefaultView.RowFilter = lobjBuilder.ToString
            ReloadAfterFilter()

            'Show labels on filter criteria
            If lblnFilter Then
                If txtColumn.Text.Trim <> String.Empty Then
                    Dim ColLetter As String = txtColumn.Text.Trim
                    lintColNo = ConvertLetterToCol(Mid(ColLetter, 1, 1))
                    If ColLetter.Length > 1 Then lintColNo += ConvertLetterToCol(Mid(ColLetter, 2, 1))
                End If

                Me.lblDesc.Text = lstrSheetCodeNameForLabel

                If lstrSheetCodeNameForLabel <> String.Empty AndAlso lstrSheetNameForLabel <> String.Empty Then Me.lblDesc.Text &= ",  "

                Me.lblDesc.Text &= lstrSheetNameForLabel

            End If

        Catch lobjException As Exception
            ErrorHandler.LogException(lobjException, True)

        End Try

    End Sub

    ''' <summary>
    ''' Looks only at the first character and maps the capitals A to Z to 1 to 26. Any other
    ''' character, and an empty string, returns 0.
    ''' </summary>
    Private Function ConvertLetterToCol(ByVal astrCol As String) As Integer
        Select Case Mid(astrCol, 1, 1)
            Case "A" : Return 1
            Case "B" : Return 2
            Case "C" : Return 3
            Case "D" : Return 4
            Case "E" : Return 5
            Case "F" : Return 6
            Case "G" : Return 7
            Case "H" : Return 8
            Case "I" : Return 9
            Case "J" : Return 10
            Case "K" : Return 11
            Case "L" : Return 12
            Case "M" : Return 13
            Case "N" : Return 14
            Case "O" : Return 15
            Case "P" : Return 16
            Case "Q" : Return 17
            Case "R" : Return 18
            Case "S" : Return 19
            Case "T" : Return 20
            Case "U" : Return 21
            Case "V" : Return 22
            Case "W" : Return 23
            Case "X" : Return 24
            Case "Y" : Return 25
            Case "Z" : Return 26
            Case Else : Return 0

        End Select
    End Function

    ''' <summary>
    ''' Collects two phrase items, the window text and the instructions into lobjListToSend. It then
    ''' subscribes RunTask to the window's ItemSelected event and opens the window through
    ''' WindowManager. Any failure is logged rather than raised.
    ''' </summary>
    Private Sub OpenTasksWindow()

        Dim lwndTasks As USIExcelBaseForm
        Dim lobjListToSend As SortedList
        Dim larlList As ArrayList

        lobjListToSend = New SortedList
        larlList = New ArrayList
        Try
            larlList.Add(USIOffice.Phrases.LookUp(1371))
            larlList.Add(USIOffice.Phrases.LookUp(1372))
            lobjListToSend.Add("Items", larlList)
            lobjListToSend.Add("WindowText", USIOffice.Phrases.LookUp(1373))
            lobjListToSend.Add("Instructions", USIOffice.Phrases.LookUp(1374))
            AddEventHandler(lwndTasks, "ItemSelected", New USIEventHandler(AddressOf RunTask))
            WindowManager.Ref.OpenWindow(lwndTasks, True)
        Catch lobjException As Exception
            ErrorHandler.LogException(lobjException, True)
        End Try

    End Sub

    Private Sub RunTask(ByVal sender As Object, ByVal e As USIEventArgs)
        MessageBox.Show("Pending Implementation" & GetCallStack)
    End Sub

    ''' <summary>
    ''' Event-handler wrapper so that a USIEventHandler can trigger LoadGrid.
    ''' </summary>
    Private Sub ReloadDefinitions(ByVal sender As Object, ByVal e As USIEventArgs)
        LoadGrid()
    End Sub

    ''' <summary>
    ''' Draws lblDesc's text on a single line, vertically centred and cut off with an ellipsis,
    ''' using the form's font. The Finally block disposes the brush only if it was created, and
    ''' always disposes the StringFormat.
    ''' </summary>
    Private Sub PaintLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lfntDrawFont As Font
        Dim lbrsWriteBrush As SolidBrush
        Dim lrctWriteArea As RectangleF
        Dim lstrText As String
        Dim lobjFormat As New StringFormat()

        Try
            lstrText = lblDesc.Text
            lobjFormat.Trimming = StringTrimming.EllipsisCharacter

            lobjFormat.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap
            lobjFormat.LineAlignment = StringAlignment.Center

            lrctWriteArea = New RectangleF(0, 0, lblDesc.Width, lblDesc.Height)
            lbrsWriteBrush = New SolidBrush(Color.Black)
            e.Graphics.DrawString(lstrText, Me.Font, lbrsWriteBrush, lrctWriteArea, lobjFormat)
        Catch lobjException As Exception
            ErrorHandler.LogException(lobjException, True)
        Finally
            If lbrsWriteBrush IsNot Nothing Then lbrsWriteBrush.Dispose()
            lobjFormat.Dispose()
        End Try

    End Sub
    Private Sub UsiPopup1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles UsiPopup1.Popup

    End Sub

#End Region
    ''' <summary>
    ''' Rebuilds the lookup Hashtables mobjTransInfoMap, mobjSourceMap and mobjEvtStatusMap from
    ''' fresh instances on each call, so calling it again from LoadGrid does not hit duplicate-key
    ''' errors. Before that, it reads the org's GL analysis labels and level counts.
    ''' </summary>
    Private Sub LoadRetrievalDatamaps()
        Dim larlRunZero As New ArrayList
        Dim lintCount As Integer
        Dim lintCntr As Integer
        Dim larlGLLabels As DataRow
        Dim larlGLCounts As DataTable
        Dim lobjRow As DataRow
        Dim lblnRunZero As Boolean
        Dim lblnAcctPnt1 As Boolean
        Dim lstrGLAcct As String
        Dim lintNumAcctLvls As Integer
        Dim lstrPrefix As String
        Dim lstrSuffix As String
        Dim lintGLLvlCount As Integer
        Dim larlTransDefRunZero As ArrayList
        Dim larlGLTransCodeLabels As DataTable
        Dim larlTransDefCounts As DataTable
        Dim larlTransLabels As DataTable
        Dim larlTransCnts As DataRow()
        Dim lintTransCnt As Integer
        Dim lstrTransLbl As String
        Dim larlTransRunZero As ArrayList
        ' Load data map for dimension recall
        larlGLLabels = SpreadSheetFunctions.GetGLAnalysisLabelRow(mstrOrgCode)
        ' Reads items 0 to 17, so the label row must have at least 18 columns. DBNull is not
        ' Nothing, and its ToString gives an empty string.
        For lintCount = 0 To 17
            If larlGLLabels.Item(lintCount) Is Nothing Then
                larlRunZero.Add(String.Empty)
            Else
                larlRunZero.Add(larlGLLabels.Item(lintCount).ToString)
            End If
        Next
        larlGLCounts = SpreadSheetFunctions.GetTotalGLAccountAnalysisOrgCountTable(mstrOrgCode)
        If IsConstructed(larlGLCounts) Then
            For lintCount = 1 To 12
                ' Builds the lookup pair for each level; for example, level 3 gives prefix "GL133"
                ' and suffix "03".
                lstrPrefix = "GL" & (130 + lintCount).ToString
                lstrSuffix = lintCount.ToString("00")
                ' A prefix and suffix pair with no row counts as 0.
                lintGLLvlCount = DenullInteger(larlGLCounts.Select("strPrefix = '" & lstrPrefix & "' AND strSuffix = '" & lstrSuffix & "'").FirstOrDefault()?.Item("objValue"))
                If lintGLLvlCount <> 0 Then
                    Select Case lintCount
                        Case 1

                        Case 2

                        Case 3

                        Case 4

                        Case 5

                        Case 6

                        Case 7

                        Case 8

                        Case 9

                        Case 10

                        Case 11

                        Case 12


                    End Select
                End If
            Next
            'limit the account analysis levels to the number that should appear
        End If
        'load transaction field codes for use with GL drill down
        'GL Retrieve by Transaction codes (TC)
        'GL Report by Transaction codes
        'Budget by Transaction codes
        'Combined Budget GL With Transaction Codes
        larlGLTransCodeLabels = SpreadSheetFunctions.GetTotalGL15AccountTransAnalysisOrgCountTable(mstrOrgCode)
        ' Checks transaction analysis indexes 1 to 6. An index with no matching row counts as 0.
        For lintCntr = 1 To 6
            larlTransCnts = larlGLTransCodeLabels.Select("Index = " & CStr(lintCntr))
            If larlTransCnts.Length = 0 Then
                lintTransCnt = 0
            Else
                lintTransCnt = DenullInteger(larlTransCnts(0).Item("Count"))
            End If
            If lintTransCnt = 0 Then
                ' For example, index 2 with a zero count gives the label "TransAnalysis2".
                lstrTransLbl = "TransAnalysis" & CStr(lintCntr)
                Select Case lintCntr
                    Case 1

                    Case 2

                    Case 3

                    Case 4

                    Case 5

                    Case 6

                End Select
            Else
                Select Case lintCntr
                    Case 1, 2, 3

                    Case Else
                        lintTransCnt = lintCntr - 4
                End Select
            End If
        Next
        'SET UP TRANS INFO=>PREFIX/SUFFIX MAP
        mobjTransInfoMap = New Hashtable
        ' Keys are single letters, and the values are the phrase text looked up for the current
        ' language.
        mobjTransInfoMap.Add("C", USIOffice.Phrases.LookUp(1006))
        mobjTransInfoMap.Add("W", USIOffice.Phrases.LookUp(1004))
        mobjTransInfoMap.Add("R", USIOffice.Phrases.LookUp(1007))
        mobjTransInfoMap.Add("L", USIOffice.Phrases.LookUp(1008))
        mobjTransInfoMap.Add("S", USIOffice.Phrases.LookUp(1005))
        mobjTransInfoMap.Add("P", USIOffice.Phrases.LookUp(1029))
        'ADD SOURCE MAP
        mobjSourceMap = New Hashtable
        ' Hashtable.Add throws ArgumentException if mtblSources holds the same EV741_SOURCE twice.
        ' A null description becomes text through DenullString.
        For Each lobjRow In mtblSources.Rows
            With lobjRow
                mobjSourceMap.Add(CType(.Item("EV741_SOURCE"), String), DenullString(.Item("EV741_DESC")))
            End With
        Next
        Dim lstrDescription As String
        Dim ltblEventTransStatus As DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EventTransactionStatusCode, mstrOrgCode)
        Me.mobjEvtStatusMap = New Hashtable
        For Each lobjRow In ltblEventTransStatus.Rows
            ' A status row with description Open and code 01 becomes "Open (01)", keyed by "01".
            lstrDescription = DenullString(lobjRow("EV130_STATUS_DESC")) & " (" & CType(lobjRow("EV130_STATUS_CODE"), String) & ")"
            mobjEvtStatusMap.Add(CType(lobjRow("EV130_STATUS_CODE"), String), lstrDescription)
        Next
    End Sub
    ''' <summary>
    ''' Queries the data model only on the first call, while mtblGrid is still Nothing. Later calls
    ''' skip to BuildRetrievalGridTable, which rebuilds the grid table from the mtblDrillDown
    ''' already held. After binding, the grid is configured as read-only to the user, single-select,
    ''' with the display columns, their order and no selection.
    ''' </summary>
    Private Sub LoadRetrievalsDataGridView()
        Dim lblnZeroReturn As Boolean
        Dim lblnReturnEmpty As Boolean
        Dim lstrValue As String
        Dim lobjView As New DataView
        Dim lstrToken2 As String
        Dim lintJVTransLevels As Integer
        Dim lintReportLevels As Integer
        Dim lobjGenExcelFuncs As SpreadSheetFunctions

        Dim lstrFiscalYear As String
        Dim lintFiscalPeriod As Integer
        Dim lstrPeriod As String
        Dim lblnHasGLRetrieval As Boolean
        Dim lblnHasGL15Retrieval As Boolean

        If IsNotConstructed(mtblGrid) Then

            lblnHasGL15Retrieval = True
            lblnHasGLRetrieval = True
            lblnZeroReturn = False
            lblnReturnEmpty = False

#Region "ONLY RUN WHEN GRID IS INITIALIZED OR AN UNFREEZE EVENT IN REPORTING GENERATION"
            lstrFiscalYear = vbNullString
            lstrPeriod = vbNullString
            Dim lintLastRow As Integer = 0
            Dim larlTypeRetrieve As ArrayList
            Dim larlDataGroupRows As ArrayList
            Dim lintCount As Integer
            If Not mtblSingleRowRetrieval Is Nothing Then
                lintLastRow = 0
            End If
            'Set up the GenExcelFunctions Class for Data Retrieval
            lobjGenExcelFuncs = New SpreadSheetFunctions(String.Empty, String.Empty, String.Empty)
            ' SpreadSheetFunctions is given the document info, this org's security settings and
            ' the visible sheet map. A missing org key in mobjGLSecurity yields Nothing, which
            ' DirectCast passes through.
            lobjGenExcelFuncs.DocumentInfo = mobjDocInfo
            Dim lobjGLSecurity As AddIns.DTO.GLSecuritySettings = DirectCast(Me.mobjGLSecurity(Me.mstrOrgCode), AddIns.DTO.GLSecuritySettings)
            lobjGenExcelFuncs.GLSecuritySettings = lobjGLSecurity
            lobjGenExcelFuncs.SheetNames = Me.mobjSheetNames

            'process tasks
            Application.DoEvents()

            Dim ltype1Retrieve As String
            Dim ltype2Retrieve As String
            Dim lintPeriodQty As Integer
            Dim lintStartPeriod As Integer
            Dim lstrSourceCodes As String
            Dim larlSourceCodes As ArrayList
            Dim lstrOptions As String
            Dim larlOptions As ArrayList
            Dim lintMethodType As Integer      '0=Standard Method, 1=Billing Method
            Dim lstrBillWork As String
            Dim larlBillWork As ArrayList
            Dim lobjBudgetSubTitles As SortedList
            Dim larlTrans As ArrayList
            Dim larlPhraseTrans As ArrayList
            Dim lintTransLen As Integer
            Dim larlOrgList As ArrayList
            Dim larlPhraseOrgList As ArrayList
            Dim larlGLCodes As ArrayList
            Dim larlTransCodes As ArrayList
            Dim larlTransValues As ArrayList
            Dim larlCalendarYears As ArrayList
            Dim larlCalendarPeriods As ArrayList
            Dim larlAnalysisCodes As ArrayList
            Dim larlTotalColIncludeCodes As ArrayList
            Dim larlAnalysisExcludeCodes As ArrayList
            Dim larlTotalColExcludeCodes As ArrayList
            Dim larlTotalRowIncludeCodes As ArrayList
            Dim larlTotalRowExcludeCodes As ArrayList
            Dim larlAnalysisIncludeValues As ArrayList
            Dim larlAnalysisExcludeValues As ArrayList
            Dim larlTotalIncludeValues As ArrayList
            Dim larlTotalExcludeValues As ArrayList
            Dim larlMethodVariance As ArrayList
            Dim larlZeroSupInd As ArrayList
            Dim larlMethodCode As ArrayList
            Dim larlOrderItemFields As ArrayList
            Dim larlOrderItemValues As ArrayList
            Dim larlExcludeValues As ArrayList
            Dim larlIncludeValues As ArrayList
            Dim larlIncludeExcludeCode As ArrayList
            Dim larlIncludeExcludeValues As ArrayList
            Dim larlIncludeExcludeAnalysisCodes As ArrayList
            Dim larlTotalColIncludeExcludeValues As ArrayList
            Dim larlTotalRowIncludeExcludeValues As ArrayList
            Dim larlDateFields As ArrayList
            Dim larlTransAnalysisFields As ArrayList
            Dim larlTransAnalysisValues As ArrayList
            Dim larlEventStatusCodes As ArrayList
            Dim larlSecurityOrgs As ArrayList
            Dim larlExcludeOrgs As ArrayList
            Dim lblnDriveBliCommandBar As Boolean
            Dim larlAcctValues As ArrayList
            Dim larlTransExcludeAccts As ArrayList
            Dim larlTransMethods As ArrayList
            Dim larlTransCodeDesc As ArrayList
            Dim larlTransPeriod As ArrayList
            Dim larlTransFiscalYrs As ArrayList
            Dim larlACTransAccts As ArrayList
            Dim larlAccounts As ArrayList
            Dim larlExcludeAccounts As ArrayList
            Dim larlOrganizations As ArrayList
            Dim lblnInitialPass As Boolean
            Dim lintCycle As Integer
            Dim lblnFound As Boolean
            Dim larlModeSheetCodes As ArrayList
            Dim larlOriginators As ArrayList
            Dim lstrError As String

            'added for the resource consolidations and any future functions needing trans date values
            '  AP Worksheet corrected PDUB-388

            larlTransCodes = Nothing
            larlTransValues = Nothing

            larlCalendarYears = Nothing
            larlCalendarPeriods = Nothing

            larlDateFields = Nothing
            Dim lblnChanged As Boolean

            larlOrgList = Nothing

            Dim lrowType As DataRow
            Dim lrowOrgs As DataRow
            ' Event Status Codes 
            larlEventStatusCodes = Nothing
            larlTransMethods = Nothing    ' GL and BUD Analysis by Transaction Codes (9082 , 9084)
            'ANALYSIS CODES AND EXCLUDES FOR THE ABOVE

            larlSecurityOrgs = Nothing    ' Employee Resource Requests (9085)

            larlExcludeOrgs = Nothing
            larlAcctValues = Nothing    ' PDUB-389

#End Region 'ONLY RUN WHEN GRID IS INITIALIZED OR AN UNFREEZE EVENT IN REPORTING GENERATION
            larlMethodVariance = Nothing

            larlOrderItemValues = Nothing
            larlIncludeExcludeCode = Nothing

            larlIncludeExcludeAnalysisCodes = Nothing
            larlTotalColIncludeExcludeValues = Nothing
            larlTotalRowIncludeExcludeValues = Nothing
            larlTransAnalysisFields = Nothing
            larlTransAnalysisValues = Nothing
            larlTransExcludeAccts = Nothing
            larlACTransAccts = Nothing
            larlExcludeAccounts = Nothing
            larlOrganizations = Nothing
            larlOriginators = Nothing
            'Added throughout for STARS
            lintPeriodQty = Nothing

            'constant usage as part of transaction property dropdown
            lstrOptions = Nothing
            larlOptions = Nothing
            lintMethodType = Nothing
            lstrBillWork = Nothing
            larlBillWork = Nothing


            lstrToken2 = Nothing

            lobjBudgetSubTitles = Nothing
            ' Load Transactions
            larlTrans = Nothing
            larlPhraseTrans = Nothing
            lintTransLen = 0

            Dim lobjLevels As DataTable
            Dim lintLevelCount As Integer

            ' Load Account Values
            larlAcctValues = Nothing

            Dim chkSecurity As Boolean
            'STARS- the wizard has the ability to sum year-months periods to match fiscal periods. That ability has been removed for this code.
            larlMethodCode = Nothing
            Dim larlTransMethodValues As ArrayList
            larlIncludeExcludeValues = Nothing
            larlExcludeValues = Nothing
            larlAnalysisIncludeValues = Nothing
            larlAnalysisExcludeValues = Nothing
            larlTotalIncludeValues = Nothing
            larlTotalExcludeValues = Nothing

            larlTransCodeDesc = Nothing
            larlTransFiscalYrs = Nothing
            larlTransPeriod = Nothing
            larlModeSheetCodes = Nothing
            lstrError = Nothing

            lblnHasGLRetrieval = False       'Added to bypass GL check if only Budget retrievals are present
            'CREATE RETURN dataset for single level definitions
            ' PDUB-914  ' added section
            ' Load Spreadsheet Datamodel
            Dim lobjSpreadsheetDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
            Dim lobjParams As New Dictionary(Of String, String)

            lobjParams = New Dictionary(Of String, String)
            If lobjSpreadsheetDataModel Is Nothing Then lobjSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel
            ' The request names the RetrieveSpreadsheetDrillDown method and sends the org, the
            ' single-row input table, the workbook type and the document subject as string
            ' parameters.
            lobjSpreadsheetDataModel.strMethodName = "RetrieveSpreadsheetDrillDown"
            lobjSpreadsheetDataModel.strOrgCode = Me.mstrOrgCode
            lobjSpreadsheetDataModel.tblInputDataTable = Me.mtblSingleRowRetrieval
            lobjParams.Add("WorkbookType", CType(Me.mobjType, String))
            lobjParams.Add("DocSubject", DenullString(Me.mobjDocInfo("DocSubject")))
            lobjSpreadsheetDataModel.objQueryParams = lobjParams        'NOTES:  some routines will be calling the Get Transaction Data routines, others will be calling the Spreadsheet Data Model.  None of the routines can be called with the DTO as empty.

            ' The returned model replaces the one that was sent, and its tblReturnDataTable
            ' carries the drill-down rows.
            lobjSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSpreadsheetDataModel)

            ' Two guards apply. A table with no columns counts as empty (see ReturnTableIsEmpty),
            ' and a Nothing table is skipped. In both cases mtblDrillDown keeps its previous
            ' value.
            If Not ReturnTableIsEmpty(lobjSpreadsheetDataModel) Then
                If Not lobjSpreadsheetDataModel.tblReturnDataTable Is Nothing Then
                    Me.mtblDrillDown = lobjSpreadsheetDataModel.tblReturnDataTable
                End If
            End If
        End If

        ' mstrSource is set only when the input has exactly one row. Otherwise it keeps its
        ' previous value.
        If IsConstructed(mtblSingleRowRetrieval) AndAlso mtblSingleRowRetrieval.Rows.Count = 1 Then
            Me.mstrSource = DenullString(mtblSingleRowRetrieval.Rows(0)("Source"))
        End If
        'build the grdRetrieval datatable here


        BuildRetrievalGridTable(Me.mtblDrillDown)

        ' Keeps the change handlers from calling SetFilter while the grid is being reconfigured.
        ' It is set True again at the end.
        mblnLoaded = False
        Me.grdRetrievals.AllowUserToAddRows = False
        Me.grdRetrievals.AllowUserToDeleteRows = True
        Me.grdRetrievals.AllowUserToResizeColumns = True
        Me.grdRetrievals.AllowUserToResizeRows = False
        Me.grdRetrievals.MultiSelect = False
        Me.grdRetrievals.BackgroundColor = SystemColors.Window
        ' Users cannot edit cells, but with AllowUserToDeleteRows they can delete rows. Deleting a
        ' row through the DataView removes it from mtblGrid.
        Me.grdRetrievals.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.grdRetrievals.CellBorderStyle = DataGridViewCellBorderStyle.None
        SpreadSheetFunctions.SetDefaultGridFormats(Me.grdRetrievals)
        ' Binding to DefaultView is what lets SetFilter's RowFilter narrow the rows shown.
        Me.grdRetrievals.DataSource = Me.mtblGrid.DefaultView
        If grdRetrievals.Rows.Count > 0 Then
            grdRetrievals.Rows(0).Selected = True
        End If
        CustomizeRetrievalDisplayColumns()
        SetColumnOrder()

        ' The earlier selection of row 0 is cleared here, so OpenDrillDown does nothing until the
        ' user picks a row.
        grdRetrievals.ClearSelection()


        mblnLoaded = True

    End Sub


    ''' <summary>
    ''' Creates a new mtblGrid with typed columns for the GL balances or journal entry mode and
    ''' copies matching fields from each source row. When the source table is Nothing, an empty
    ''' table with those columns results. For any other mode, mtblGrid is left as it was.
    ''' </summary>
    Private Sub BuildRetrievalGridTable(ByVal atblDrillDown As DataTable)

        Dim lrowBudTransDetail As DataRow
        Dim lrowGridTable As DataRow
        Dim lstrFYP As String
        Dim lintFiscalYear As Integer
        Dim lintFiscalPeriod As Integer

        Select Case Me.mobjDrillDownMode
            Case DrillDownMode.GeneralLedgerBalances
                Me.mtblGrid = New DataTable
                Me.mtblGrid.Columns.Add("GL010_ORG_CODE", GetType(String))
                Me.mtblGrid.Columns.Add("GL010_FYP", GetType(String))
                Me.mtblGrid.Columns.Add("GL010_FISCAL_YR", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL010_FISCAL_PERIOD", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL010_ACCOUNT", GetType(String))
                Me.mtblGrid.Columns.Add("GL010_ACCOUNT_SUB", GetType(String))
                Me.mtblGrid.Columns.Add("GL001_DESC", GetType(String))
                Me.mtblGrid.Columns.Add("GL010_PTD", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL010_YTD", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL010_BUD_PTD", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL010_BUD_YTD", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL010_REV_PTD", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL010_REV_YTD", GetType(Decimal))

                If IsConstructed(atblDrillDown) Then
                    For Each lrowBudTransDetail In atblDrillDown.Rows
                        lrowGridTable = Me.mtblGrid.NewRow
                        ' Each named column must exist in the source table, or DataRow.Item throws
                        ' ArgumentException.
                        lrowGridTable.Item("GL010_ORG_CODE") = lrowBudTransDetail.Item("GL010_ORG_CODE")
                        lrowGridTable.Item("GL010_FYP") = lrowBudTransDetail.Item("GL010_FYP")
                        lstrFYP = DenullString(lrowGridTable.Item("GL010_FYP"))
                        ' Splits a six-character fiscal year-period into its parts; for example,
                        ' "202303" gives year 2023 and period 3. Any other length gives 0 for
                        ' both.
                        If lstrFYP.Length = 6 Then
                            lintFiscalYear = CType(Mid(lstrFYP, 1, 4), Integer)
                            lintFiscalPeriod = CType(Mid(lstrFYP, 5, 2), Integer)
                        Else
                            lintFiscalYear = 0
                            lintFiscalPeriod = 0
                        End If

                        lrowGridTable.Item("GL010_FISCAL_YR") = lintFiscalYear
                        lrowGridTable.Item("GL010_FISCAL_PERIOD") = lintFiscalPeriod
                        lrowGridTable.Item("GL010_ACCOUNT") = lrowBudTransDetail.Item("GL010_ACCOUNT")
                        lrowGridTable.Item("GL010_ACCOUNT_SUB") = lrowBudTransDetail.Item("GL010_ACCOUNT_SUB")
                        lrowGridTable.Item("GL001_DESC") = lrowBudTransDetail.Item("GL001_DESC")

                        lrowGridTable.Item("GL010_PTD") = lrowBudTransDetail.Item("GL010_PTD")
                        lrowGridTable.Item("GL010_YTD") = lrowBudTransDetail.Item("GL010_YTD")
                        lrowGridTable.Item("GL010_BUD_PTD") = lrowBudTransDetail.Item("GL010_BUD_PTD")
                        lrowGridTable.Item("GL010_BUD_YTD") = lrowBudTransDetail.Item("GL010_BUD_YTD")
                        lrowGridTable.Item("GL010_REV_PTD") = lrowBudTransDetail.Item("GL010_REV_PTD")
                        lrowGridTable.Item("GL010_REV_YTD") = lrowBudTransDetail.Item("GL010_REV_YTD")

                        Me.mtblGrid.Rows.Add(lrowGridTable)

                    Next
                End If

            Case DrillDownMode.JournalEntryDetails
                Me.mtblGrid = New DataTable
                Me.mtblGrid.Columns.Add("GL101_ORG_CODE", GetType(String))
                Me.mtblGrid.Columns.Add("GL101_ENTRY_NBR", GetType(String))
                Me.mtblGrid.Columns.Add("GL101_SOURCE", GetType(String))
                Me.mtblGrid.Columns.Add("GL101_FYP", GetType(String))
                Me.mtblGrid.Columns.Add("GL101_FISCAL_YR", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL101_FISCAL_PERIOD", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL101_SEQ", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL101_AMT", GetType(Decimal))
                Me.mtblGrid.Columns.Add("GL101_EVENT_ID", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL101_ORDER_NBR", GetType(Integer))
                Me.mtblGrid.Columns.Add("GL101_ACCT_CODE", GetType(String))
                Me.mtblGrid.Columns.Add("GL001_DESC", GetType(String))
                Me.mtblGrid.Columns.Add("EV200_EVT_DESC", GetType(String))
                Me.mtblGrid.Columns.Add("EV870_NAME", GetType(String))

                If IsConstructed(atblDrillDown) Then
                    For Each lrowBudTransDetail In atblDrillDown.Rows
                        lrowGridTable = Me.mtblGrid.NewRow()

                        lrowGridTable.Item("GL101_ORG_CODE") = lrowBudTransDetail.Item("GL101_ORG_CODE")
                        lrowGridTable.Item("GL101_ENTRY_NBR") = lrowBudTransDetail.Item("GL101_ENTRY_NBR")
                        lrowGridTable.Item("GL101_SOURCE") = lrowBudTransDetail.Item("GL101_SOURCE")
                        lrowGridTable.Item("GL101_FYP") = lrowBudTransDetail.Item("GL101_FYP")
                        ' Unlike the GL branch, the journal entry year and period are copied
                        ' directly rather than split out of the FYP text.
                        lrowGridTable.Item("GL101_FISCAL_YR") = lrowBudTransDetail.Item("GL101_FISCAL_YR")
                        lrowGridTable.Item("GL101_FISCAL_PERIOD") = lrowBudTransDetail.Item("GL101_FISCAL_PERIOD")
                        lrowGridTable.Item("GL101_SEQ") = lrowBudTransDetail.Item("GL101_SEQ")
                        lrowGridTable.Item("GL101_AMT") = lrowBudTransDetail.Item("GL101_AMT")
                        lrowGridTable.Item("GL101_EVENT_ID") = lrowBudTransDetail.Item("GL101_EVENT_ID")
                        lrowGridTable.Item("GL101_ORDER_NBR") = lrowBudTransDetail.Item("GL101_ORDER_NBR")
                        lrowGridTable.Item("GL101_ACCT_CODE") = lrowBudTransDetail.Item("GL101_ACCT_CODE")
                        lrowGridTable.Item("GL001_DESC") = lrowBudTransDetail.Item("GL001_DESC")
                        lrowGridTable.Item("EV200_EVT_DESC") = lrowBudTransDetail.Item("EV200_EVT_DESC")
                        lrowGridTable.Item("EV870_NAME") = lrowBudTransDetail.Item("EV870_NAME")

                        Me.mtblGrid.Rows.Add(lrowGridTable)

                    Next

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the return table exists and has zero columns. A Nothing table returns
    ''' False, and so does a table with columns but no rows.
    ''' </summary>
    Public Shared Function ReturnTableIsEmpty(ByVal aobjSpreadsheetDataModel As AddIns.DTO.EBMSSpreadsheetDataModel) As Boolean
        If IsConstructed(aobjSpreadsheetDataModel.tblReturnDataTable) AndAlso (aobjSpreadsheetDataModel.tblReturnDataTable.Columns.Count = 0) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Called after every RowFilter change. It rebinds the view and reapplies the headers, widths,
    ''' visibility and column order, then clears the selection.
    ''' </summary>
    Private Sub ReloadAfterFilter()

        Me.grdRetrievals.DataSource = Me.mtblGrid.DefaultView
        Me.CustomizeRetrievalDisplayColumns()
        Me.SetColumnOrder()
        Me.grdRetrievals.ClearSelection()

    End Sub

    ''' <summary>
    ''' Asks Excel for the A1 address of a whole column and keeps the part before the colon. For
    ''' example, column 28 gives "AB:AB", which becomes "AB".
    ''' </summary>
    Private Function GetColumnLetter(ByVal aintColumn As Integer) As String
        Dim lstrAddress As String
        Dim lstrColName As String

        lstrAddress = CType(ThisApplication.Columns.Item(aintColumn), Microsoft.Office.Interop.Excel.Range).Address(False, False, Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
        lstrColName = lstrAddress.Split(":".ToCharArray)(0)

        Return lstrColName

    End Function
    ''' <summary>
    ''' Only GeneralLedgerBalances and JournalEntryDetails get a grid layout and a deep link.
    ''' BudgetTransactionDetails is a no-op in OpenDrillDown, and OrderItems is not handled by any
    ''' method here.
    ''' </summary>
    Private Enum DrillDownMode As Integer
        GeneralLedgerBalances = 1
        JournalEntryDetails = 2
        BudgetTransactionDetails = 3
        OrderItems = 4
    End Enum


    ''' <summary>
    ''' Sets the header text, width, alignment and number format by column name, and hides every
    ''' column not listed. This hides GL010_ORG_CODE, GL010_ACCOUNT_SUB, GL101_ORG_CODE and
    ''' GL101_SEQ, although the deep links still read those cells.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()
        Dim lobjCol As DataGridViewColumn

        For Each lobjCol In Me.grdRetrievals.Columns
            Select Case lobjCol.Name
                Case "GL101_SOURCE"
                    lobjCol.HeaderText = "Source"
                    lobjCol.Width = 70
                Case "GL101_FYP", "GL010_FYP"
                    lobjCol.HeaderText = "FYP"
                    lobjCol.Width = 70
                    lobjCol.Visible = False
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "GL101_FISCAL_PERIOD", "GL010_FISCAL_PERIOD"
                    lobjCol.HeaderText = "Fiscal Period"
                    lobjCol.Width = 70
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                Case "GL101_FISCAL_YR", "GL010_FISCAL_YR"
                    lobjCol.HeaderText = "Fiscal Yr"
                    lobjCol.Width = 70
                Case "GL101_ENTRY_NBR"
                    lobjCol.HeaderText = "Entry"
                    lobjCol.Width = 70
                Case "GL101_AMT"
                    lobjCol.HeaderText = "Amount"
                    lobjCol.Width = 90
                    lobjCol.DefaultCellStyle.Format = "N2"
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "GL101_QTY"
                    lobjCol.HeaderText = "Units"
                    lobjCol.Width = 90
                    lobjCol.DefaultCellStyle.Format = "N2"
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "EV200_EVT_DESC"
                    lobjCol.HeaderText = "Event"
                    lobjCol.Width = 200
                Case "EV870_NAME"
                    lobjCol.HeaderText = "Account"
                    lobjCol.Width = 200
                Case "GL101_ACCT_CODE"
                    lobjCol.HeaderText = "Account Code"
                    lobjCol.Width = 70
                Case "GL101_EVENT_ID"
                    lobjCol.HeaderText = "Event ID"
                    lobjCol.Width = 70
                Case "GL101_ORDER_NBR"
                    lobjCol.HeaderText = "Order"
                    lobjCol.Width = 70
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Case "GL010_PTD", "GL010_YTD", "GL010_BUD_PTD", "GL010_BUD_YTD"
                    ' Drops the first six characters and turns underscores into spaces; for
                    ' example, "GL010_BUD_PTD" becomes "BUD PTD" and "GL010_PTD" becomes "PTD".
                    lobjCol.HeaderText = Mid(lobjCol.Name, 7, 99).Replace("_", " ")
                    lobjCol.Width = 90
                    lobjCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    lobjCol.DefaultCellStyle.Format = "N2"
                Case "GL010_ACCOUNT", "GL101_ACCOUNT"
                    lobjCol.HeaderText = "GL Account"
                    lobjCol.MinimumWidth = 20
                    lobjCol.Width = 70
                Case "GL001_DESC"
                    lobjCol.HeaderText = "GL Description"
                    lobjCol.MinimumWidth = 20
                    lobjCol.Width = 200
                Case Else
                    lobjCol.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Gives the listed columns display positions 0, 1, 2 and so on in list order, skipping any the
    ''' grid lacks. All other columns are placed after them and hidden. The visibility of the listed
    ''' columns is not changed here. Modes without a list leave the order as it is.
    ''' </summary>
    Private Sub SetColumnOrder()
        Dim lstrColumns As List(Of String)
        Dim lintCounter As Integer
        Dim lobjCol As DataGridViewColumn
        Dim lclnGrid As DataGridViewColumnCollection

        lstrColumns = New List(Of String)

        Select Case Me.mobjDrillDownMode
            Case DrillDownMode.GeneralLedgerBalances
                lstrColumns.Add("GL010_FISCAL_YR")
                lstrColumns.Add("GL010_FISCAL_PERIOD")
                lstrColumns.Add("GL010_ACCOUNT")
                lstrColumns.Add("GL001_DESC")
                lstrColumns.Add("GL010_PTD")
                lstrColumns.Add("GL010_YTD")
                lstrColumns.Add("GL010_BUD_PTD")
                lstrColumns.Add("GL010_BUD_YTD")
                lstrColumns.Add("GL010_REV_PTD")
                lstrColumns.Add("GL010_REV_YTD")

            Case DrillDownMode.JournalEntryDetails


                lstrColumns.Add("GL101_FISCAL_YR")
                lstrColumns.Add("GL101_FISCAL_PERIOD")
                lstrColumns.Add("GL101_SOURCE")
                lstrColumns.Add("GL101_ENTRY_NBR")
                lstrColumns.Add("GL101_ACCT_CODE")
                lstrColumns.Add("GL001_DESC")
                lstrColumns.Add("GL101_AMT")
                lstrColumns.Add("EV200_EVT_DESC")
                lstrColumns.Add("EV870_NAME")
                lstrColumns.Add("GL101_ORDER_NBR")
            Case Else
                Exit Sub

        End Select

        lclnGrid = Me.grdRetrievals.Columns

        For Each lstrColumn As String In lstrColumns
            If lclnGrid.Contains(lstrColumn) Then
                lobjCol = lclnGrid(lstrColumn)
                ' lintCounter starts at the Integer default of 0, so the first listed column
                ' present becomes the leftmost.
                lobjCol.DisplayIndex = lintCounter
                lintCounter += 1
            End If
        Next

        ' Unlisted columns continue the numbering after the listed ones and are made invisible, so
        ' only the listed columns can appear, in the order given.
        For Each lobjCol In lclnGrid
            If Not lstrColumns.Contains(lobjCol.Name) Then
                lobjCol.DisplayIndex = lintCounter
                lintCounter += 1
                lobjCol.Visible = False

            End If
        Next

    End Sub

End Class
