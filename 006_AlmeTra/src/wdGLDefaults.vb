' Edits one level of GL retrieval defaults for an Excel workbook: the whole workbook, one
' worksheet, or one column, as chosen by the Mode passed to SetFormData. SetFormData must run
' before the form loads, because Load reads the shared DataTables, the Excel objects and the mode
' it stores. Load works out which values a parent level already fixes (LoadDefaults), fills the
' lists, copies the current level's row into the controls (LoadData), and then applies the enable
' and lock rules for fiscal periods, organization, book, event criteria and row descriptions. Save
' validates the entries, writes them into the matching in-memory table row (creating or deleting
' it as needed), and raises ReloadDefaults. A workbook value that is set locks the sheet and
' column levels, and a sheet value locks the column level when the workbook leaves that value
' empty.
Imports System.Text
Imports System.Text.RegularExpressions
Imports AddIns.Constants
Imports AddIns.DTO
Imports AddIns.Extensions
Imports AddIns.Util
Imports AddIns.WorkbookManagement
Imports AddIns.BLL

''' <summary>
''' Modal settings dialog for one defaults row. The same form serves all three levels; mstrMode
''' decides which table is edited, which controls are shown and which parent rows can lock values.
''' </summary>
Public Class wdGLDefaults
    Inherits USIExcelBaseForm

#Region " Local Structures "

    ''' <summary>
    ''' Level being edited. The integer values also go into the prompt window's "Mode" entry in
    ''' OpenPrompt, and the mode picks the window ID, the default table and the letter passed to
    ''' LoadDefaults.
    ''' </summary>
    Private Enum Mode As Integer
        WorkBook = 1
        Sheet = 2
        Column = 3
    End Enum

#End Region

#Region " Local Variables "

    ''' <summary>
    ''' Set only when the caller supplies "Code". In Column mode it is read as a range address for
    ''' ThisApplication.Range; in Sheet mode it is a code name, used as a key into mobjSheetNames to
    ''' reach the sheet.
    ''' </summary>
    Private mstrCode As String
    Private mstrMode As Mode
    ''' <summary>
    ''' False while Load fills the controls and true afterwards. The selection-changed handlers,
    ''' ShowHideCurrency, EnableFYP and EnableEventControls check it, so that filling controls
    ''' during Load does not start their after-load behaviour.
    ''' </summary>
    Private mblnLoaded As Boolean
    ''' <summary>
    ''' True when the dialog was opened with a "Code" entry. Only then does Load use mstrCode to
    ''' find the range or sheet instead of the active cell.
    ''' </summary>
    Private mblnFromRetrievals As Boolean

    'These are tables that we keep whenever the settings dialog is open.  These are passed back and forth
    'to the other settings dialogs.  Nothing is saved until the user goes to File/Save Settings to save the information.
    Private mtblWorkbook As DataTable 'WorkbookSettings
    ''' <summary>
    ''' Worksheet defaults. Rows are found by sheet code name through Rows.Find, and Save stores the
    ''' code name in "ID", so the table's key is that column.
    ''' </summary>
    Private mtblWorksheets As DataTable
    ''' <summary>
    ''' Column defaults. A row is identified by its "Sheet" code name plus its "Column" number,
    ''' which is how LoadData selects it and how Save fills it.
    ''' </summary>
    Private mtblColumns As DataTable
    ''' <summary>
    ''' Row retrievals. They are read only by ValidateReferences, to stop a level's defaults from
    ''' being deleted while a row still points at them.
    ''' </summary>
    Private mtblRows As DataTable
    ''' <summary>
    ''' Cell retrievals. Like the row table, they are read only when ValidateReferences checks for
    ''' references before a delete.
    ''' </summary>
    Private mtblCells As DataTable

    ''' <summary>
    ''' Found in EnableEventInfo by a two-part key, the level letter and a code ("W" with "*", or
    ''' "S" with the sheet code name). Its "EventYDN" column holds the parent level's effective
    ''' event setting.
    ''' </summary>
    Private mtblLoadDefaults As DataTable 'Used for validating references for cboUseEvent
    Private mstrNameSpace As String = Me.GetType.Namespace & "."

    ''' <summary>
    ''' Posting currencies of the organization in use. Load fills it for the form's organization,
    ''' and LoadCurrencies replaces it when the column's organization changes. ShowHideCurrency
    ''' shows the currency panel only when this holds more than one entry.
    ''' </summary>
    Private mobjCurrencies As ArrayList

    ''' <summary>
    ''' Code name of the target sheet, read from its custom property. Code names stay fixed when a
    ''' sheet is renamed, so this is the key for sheet rows and the Sheet filter for column, row and
    ''' cell rows.
    ''' </summary>
    Private mstrCodeName As String

    Private mstrRangeName As String
    ''' <summary>
    ''' SetFormData reads it from the same dictionary entry as the matching mtbl field, so it refers
    ''' to that same table object. Rows added or deleted through either name show up in the shared
    ''' table.
    ''' </summary>
    Private mtblDefaults As DataTable 'This will be set to one of the above tables depending on the setup mode
    ''' <summary>
    ''' Fiscal periods of the organization. Rows.Find is used with a period string such as "202403",
    ''' so it is keyed by MM012_FYP. Each period combo gets its own copy of it.
    ''' </summary>
    Private mtblPeriods As DataTable
    ''' <summary>
    ''' All GL sources. Rows are found by source code and filtered by EV741_GROUP for the source
    ''' combo.
    ''' </summary>
    Private mtblSources As DataTable
    ''' <summary>
    ''' Row of the current level being edited. It is Nothing when the level has no defaults yet, and
    ''' Save then creates it. EnableOrg, EnableEventControls, SaveEventInfo and OpenPrompt all work
    ''' on this same row.
    ''' </summary>
    Private mobjRow As DataRow

    ''' <summary>
    ''' Number of GL periods in the organization's fiscal year. It is passed to LoadDefaults and to
    ''' GetRelativePeriod when a parent range is shifted.
    ''' </summary>
    Private mintMaxPeriod As Integer
    Private mintReselect As Integer = -1

    ''' <summary>
    ''' Event ID seen the last time SetEvent ran. cboEvents_Leave compares against it so that an
    ''' unchanged ID does not reload the event and reset the criteria.
    ''' </summary>
    Private mintEvent As Integer

    ''' <summary>
    ''' Maps each sheet's code name to its current sheet name. It is filled in Load and passed to
    ''' LoadDefaults.
    ''' </summary>
    Private mobjSheetNames As Hashtable

    Private mobjBookRow As DataRow
    Private mobjColRow As DataRow
    Private mobjSheetRow As DataRow

    ''' <summary>
    ''' Result of the prompt window. SetPromptValues fills it from the PromptEntered event while the
    ''' window is open; OpenPrompt then returns it, and Nothing means the user cancelled.
    ''' </summary>
    Private mobjPrompt As SortedList


    ''' <summary>
    ''' Set in LoadDefaults when a parent level already has a fiscal period range. The period combos
    ''' are then hidden and only the relative year and period offsets can be edited.
    ''' </summary>
    Private mblnDisableFYP As Boolean
    ''' <summary>
    ''' Set when a parent level has an organization other than "**". The organization combo is then
    ''' fixed to mstrInheritedOrg, and Save stores an empty organization for this level.
    ''' </summary>
    Private mblnDisableOrg As Boolean
    ''' <summary>
    ''' Set when a parent level's UseTransInfo is "X". LoadGroups then leaves out the transaction
    ''' groups, and the transaction group box stays disabled below workbook level.
    ''' </summary>
    Private mblnHideEvent As Boolean
    ''' <summary>
    ''' Set when a parent level has a book value. The book list is then fixed to mstrInheritedBook,
    ''' and Save stores an empty book for this level.
    ''' </summary>
    Private mblnDisableBook As Boolean

    ''' <summary>
    ''' Organization code taken from the nearest parent level that fixes it. EnableOrg selects it
    ''' and shows its text in lblOrgVal.
    ''' </summary>
    Private mstrInheritedOrg As String
    ''' <summary>
    ''' Parent fiscal range as six-character year-period strings, or "P" when the parent prompts at
    ''' run time. In Column mode they may already be shifted by the sheet's offsets.
    ''' </summary>
    Private mstrBegFYP As String
    Private mstrEndFYP As String
    ''' <summary>
    ''' Comma-separated book value taken from the parent, applied by EnableBook.
    ''' </summary>
    Private mstrInheritedBook As String

#End Region

#Region " Excel Objects "


    ''' <summary>
    ''' Excel workbook and application received in SetFormData. Sheet names, ranges and the prompt
    ''' string are all read through them.
    ''' </summary>
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application

    ''' <summary>
    ''' Range being configured. Its Column number is the key for column rows and appears in the
    ''' window title and in the ValidateReferences filters. In Sheet mode it is set to the sheet's
    ''' first cell.
    ''' </summary>
    Private mrngRange As Microsoft.Office.Interop.Excel.Range
    Private mshSheet As Microsoft.Office.Interop.Excel.Worksheet

    ''' <summary>
    ''' Passed on to GetNewColumn when a column row must be created, and into the prompt window's
    ''' data.
    ''' </summary>
    Private mobjUSIWorkbook As USIWorkbook2
    ''' <summary>
    ''' Not read in the code of this class.
    ''' </summary>
    Private mblnJobsAndEvents As Boolean
#End Region

#Region "Local Constants"

    ''' <summary>
    ''' Message IDs used as keys when BuildPhraseMap registers default texts with MapMessage.
    ''' </summary>
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102

    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileSaveSettings As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuFileSendSettings As Integer = 106
    Private Const MsgMnuWindow As Integer = 107
    Private Const MsgMnuRecent As Integer = 108
    Private Const MsgMnuRecentAccount As Integer = 109
    Private Const MsgMnuRecentEvent As Integer = 110
    Private Const MsgMnuRecentOrder As Integer = 111
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145
    Private Const MsgTlbHelp As Integer = 150
    Private Const MsgTlbEvents As Integer = 151

    Private Const MsgSaveChanges As Int32 = 201
    Private Const MsgInfoChanged As Int32 = 202

    Private Const MsgUseWorkBook As Integer = 203
    Private Const MsgUseSheet As Integer = 204
    Private Const MsgPrompt As Integer = 205
    Private Const MsgUseBelow As Integer = 206
    Private Const MsgAll As Integer = 207
    Private Const MsgDefaults As Integer = 208
    Private Const MsgDisable As Integer = 209
    Private Const MsgSaveChangesFirst As Integer = 210
    Private Const MsgNone As Integer = 211
    Private Const MsgEvent As Integer = 219
    Private Const MsgDefinitions As Integer = 221
    Private Const MsgBudgetTransactions As Integer = 222
    Private Const MsgGeneralLedgerBalances As Integer = 223
    Private Const MsgJournalEntries As Integer = 224
    Private Const MsgSpreadsheetInformation As Integer = 225

    Private Const MsgInvalidYearPrompt As Integer = 227
    Private Const MsgInvalidPeriod As Integer = 228
    Private Const MsgInvalidPeriodPrompt As Integer = 229
    Private Const MsgColumn As Integer = 230
    Private Const MsgWorkbook As Integer = 231
    Private Const MsgWorksheet As Integer = 232

    Private Const MsgUseOrgInvalid As Integer = 233
    Private Const MsgUsePeriodInvalid As Integer = 234
    Private Const MsgInvalidReference As Integer = 235
    Private Const MsgCell As Integer = 236
    Private Const MsgWorkBookReferencedPrompt As Integer = 237
    Private Const MsgWorkBookReferenced As Integer = 238
    Private Const MsgCells As Integer = 239
    Private Const MsgWorksheets As Integer = 240
    Private Const MsgColumns As Integer = 241
    Private Const MsgWorkSheetReferencedPrompt As Integer = 242
    Private Const MsgColumnReferencedPrompt As Integer = 243
    Private Const MsgEventInfoBelow As Integer = 246

    Private Const MsgInvalidStatusRange As Integer = 247
    Private Const MsgInvalidStatusRangePrompt As Integer = 248
    Private Const MsgInvalidPeriodRangePrompt As Integer = 249
    Private Const MsgInvalidPeriodRange As Integer = 250
    Private Const MsgInvalidDatePrompt As Integer = 251
    Private Const MsgInvalidDate As Integer = 252
    Private Const MsgInvalidDateRangePrompt As Integer = 253
    Private Const MsgInvalidDateRange As Integer = 254

    Private Const MsgInvalidEventID As Integer = 255
    Private Const MsgInvalidEventPrompt As Integer = 256
    Private Const MsgRestrictEventPrompt As Integer = 257
    Private Const MsgUseTransInfoInvalid As Integer = 258
    Private Const MsgRows As Integer = 259

    Private Const MsgTransactionCriteria As Integer = 260
    Private Const MsgTransactionNotApplicableToSource As Integer = 261
    Private Const MsgSelectOrganization As Integer = 262
    Private Const MsgPromptAtRuntime As Integer = 263
    Private Const MsgEnterBegAndEndRange As Integer = 264

    Private Const MsgCurrent As Integer = 265
    Private Const MsgOpen As Integer = 266
    Private Const MsgClosed As Integer = 267
    Private Const MsgEventJobID As Integer = 268

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised at the end of every Save call that returns True, including deletes, with Nothing as
    ''' the event data.
    ''' </summary>
    Public Event ReloadDefaults As USIEventHandler

#End Region

    ''' <summary>
    ''' Called before the form loads, because Load reads the tables, Excel objects and mode stored
    ''' here. OrgCode is required: a missing key gives Nothing from the SortedList, and ToString on
    ''' it throws. Missing tables simply become Nothing.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        'aobjData contains the following elements:
        '  OrgCode As String
        '  Mode As Mode
        '  WorkbookDefaults As DataTable
        '  SheetDefaults As DataTable
        '  ColumnDefaults As DataTable
        '  RowRetrievals As DataTable
        '  CellRetrievals As DataTable
        '  Source As DataTable - Source table for GL Balance sources
        '  Application, Workbook, USIWorkbook - The Excel objects we are working with
        '  Code As String (optional) - The range or sheet code when opened from the retrievals

        mstrOrgCode = aobjData("OrgCode").ToString
        ' A mode value outside 1 to 3 matches no Case below, so mtblDefaults and the window ID
        ' stay unset.
        mstrMode = CType(aobjData("Mode"), Mode)
        mtblWorkbook = CType(aobjData("WorkbookDefaults"), DataTable)
        mtblWorksheets = CType(aobjData("SheetDefaults"), DataTable)
        mtblColumns = CType(aobjData("ColumnDefaults"), DataTable)
        mtblRows = CType(aobjData("RowRetrievals"), DataTable)
        mtblCells = CType(aobjData("CellRetrievals"), DataTable)
        mtblSources = CType(aobjData("Source"), DataTable)
        ThisApplication = CType(aobjData("Application"), Microsoft.Office.Interop.Excel.Application)
        ThisWorkbook = CType(aobjData("Workbook"), Microsoft.Office.Interop.Excel.Workbook)
        mobjUSIWorkbook = CType(aobjData("USIWorkbook"), USIWorkbook2)

        ' "Code" is optional. Only its presence tells Load to locate the range or sheet from the
        ' caller's code rather than from the active cell.
        If aobjData.Contains("Code") Then
            mblnFromRetrievals = True
            mstrCode = CType(aobjData("Code"), String)
        End If

        ' The window ID chosen here is the key Load passes to LoadSettings. The defaults table is
        ' read from the same entry as the field above, so both names point at one table.
        Select Case mstrMode
            Case Mode.WorkBook
                mstrWindowID = "EX6336"
                mtblDefaults = CType(aobjData("WorkbookDefaults"), DataTable)
            Case Mode.Sheet
                mstrWindowID = "EX6337"
                mtblDefaults = CType(aobjData("SheetDefaults"), DataTable)
            Case Mode.Column
                mstrWindowID = "EX6338"
                mtblDefaults = CType(aobjData("ColumnDefaults"), DataTable)
        End Select
    End Sub


    ''' <summary>
    ''' Registers the default text for each Msg ID with MapMessage. Several texts repeat across IDs,
    ''' for example the same title for the date-range and period-range messages.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgSaveChangesFirst, "Please save your changes before executing this option.")

        MapMessage(MsgPrompt, "Prompt at Run Time")
        MapMessage(MsgUseWorkBook, "Relative to Workbook")
        MapMessage(MsgUseSheet, "Relative to Sheet")
        MapMessage(MsgUseBelow, "Enter Fiscal Period")
        MapMessage(MsgEventInfoBelow, "Event Information Below")
        MapMessage(MsgAll, "*ALL")
        MapMessage(MsgNone, "*NONE")
        MapMessage(MsgDisable, "*DISABLE")
        MapMessage(MsgEventJobID, "Event/Job ID:")
        MapMessage(MsgEvent, "EVENT MASTER")

        MapMessage(MsgGeneralLedgerBalances, "GENERAL LEDGER BALANCES")
        MapMessage(MsgSpreadsheetInformation, "SPREADSHEET DEFAULTS")
        MapMessage(MsgBudgetTransactions, "BUDGET TRANSACTIONS")
        MapMessage(MsgJournalEntries, "JOURNAL ENTRIES")

        MapMessage(MsgDefinitions, "Definitions")
        MapMessage(MsgDefaults, "Defaults")

        MapMessage(MsgColumn, "Column")
        MapMessage(MsgWorksheet, "Worksheet")
        MapMessage(MsgWorkbook, "Workbook")
        MapMessage(MsgSelectOrganization, "Select Organization")
        MapMessage(MsgPromptAtRuntime, "Prompt at Runtime")

        MapMessage(MsgUseOrgInvalid, "The Organization Default referenced is invalid or does not exist.")
        MapMessage(MsgUsePeriodInvalid, "The Fiscal Period Default referenced is invalid or does not exist.")
        MapMessage(MsgUseTransInfoInvalid, "The Event Information Default referenced is invalid or does not exist.")
        MapMessage(MsgInvalidReference, "Invalid Default Reference")
        MapMessage(MsgCell, "Cell")

        MapMessage(MsgWorkBookReferencedPrompt, "The Workbook Defaults are referenced by the following defaults or retrievals and cannot be deleted.  Please modify the references and try your request again:")
        MapMessage(MsgWorkBookReferenced, "Default Referenced")

        MapMessage(MsgColumnReferencedPrompt, "The Column Defaults are referenced by the following defaults or retrievals and cannot be deleted.  Please modify the references and try your request again:")
        MapMessage(MsgWorkSheetReferencedPrompt, "The Worksheet Defaults are referenced by the following defaults or retrievals and cannot be deleted.  Please modify the references and try your request again:")

        MapMessage(MsgCells, "Cells")
        MapMessage(MsgColumns, "Columns")
        MapMessage(MsgWorksheets, "Worksheets")
        MapMessage(MsgRows, "Rows")

        MapMessage(MsgInvalidStatusRangePrompt, "Invalid Status Range")
        MapMessage(MsgInvalidStatusRange, "The lowest status cannot be higher than the highest status specified for the search.  Please change one of the status values.")

        MapMessage(MsgInvalidPeriodRangePrompt, "The fiscal period range entered is invalid.  The beginning period entered cannot be higher than the end period.")
        MapMessage(MsgEnterBegAndEndRange, "Please select both a valid start and end fiscal period or clear the selections to continue.")
        MapMessage(MsgInvalidPeriodRange, "Invalid Period Range")

        MapMessage(MsgInvalidDateRangePrompt, "The Event End Date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidDateRange, "Invalid Period Range")
        MapMessage(MsgInvalidDatePrompt, "An invalid event end date was entered.  Please enter a valid event end date.")
        MapMessage(MsgInvalidDate, "Invalid Date Range")

        MapMessage(MsgInvalidPeriodPrompt, "The Fiscal Period entered is invalid.  Please enter a valid Fiscal Period.")
        MapMessage(MsgInvalidYearPrompt, "The Fiscal Year entered is invalid.  Please enter a valid Fiscal Year.")
        MapMessage(MsgInvalidPeriod, "Invalid Entry")

        MapMessage(MsgInvalidEventID, "Invalid Event ID")
        MapMessage(MsgInvalidEventPrompt, "The Event ID entered is invalid.  Please enter a valid Event ID or clear the Event ID field.")
        MapMessage(MsgRestrictEventPrompt, "An Event Analysis spreadsheet requires event related criteria at the Workbook, Worksheet, Column, or Retrieval level. Please restrict the current entry by event criteria or reference existing defaults.")

        MapMessage(MsgTransactionCriteria, "Transaction Criteria")
        MapMessage(MsgTransactionNotApplicableToSource, "Note that the Transaction criteria entered is not applicable to the GL Balance source selected for the current column.  The retrieval will ignore any transaction information as it is applicable only for retrieving from the transaction detail. Do you wish to continue saving?")

        MapMessage(MsgClosed, "Closed")
        MapMessage(MsgCurrent, "Current")
        MapMessage(MsgOpen, "Open")

    End Sub


    ''' <summary>
    ''' Load order matters. The sheet code names and period count are gathered first, then the
    ''' range, then the code name, which LoadDefaults and LoadData need. Display setup comes next,
    ''' then data, then the enable rules; the loaded flag is set only after all of these run, before
    ''' the currency and adjust-period visibility are decided.
    ''' </summary>
    Private Sub wdGLDefaults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objThisSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim objFunctions As New SpreadSheetFunctions
        Dim strMode As String

        ' The menu code "*NA" and the language line set here are stored in base-class fields
        ' before LoadSettings reads the window's font settings.
        mstrMenuCode = "*NA"
        'The lang line is blank for buttons.  Use a 0 so it gets into IsLangLine
        mstrMenuLineCode = "0000"

        'Load the font settings
        Me.LoadSettings(mstrWindowID)

        'Load the Sheet name collection.  We use this to get the Sheet name as Sheet names change independently of readable but have a collection
        'that does not change.
        mobjSheetNames = New Hashtable
        ' Hashtable.Add throws if two sheets return the same code name, so each sheet's
        ' USICodeName property must be unique. Sheets without the property all map from an empty
        ' key.
        For Each objThisSheet In ThisApplication.Worksheets
            mobjSheetNames.Add(USIWorkbook2.GetCodeName(objThisSheet), objThisSheet.Name)
        Next

        'Get the maximum period for the organization
        mintMaxPeriod = 0
        ' Number of periods in the organization's fiscal year. Relative-period shifts wrap at this
        ' count.
        mintMaxPeriod = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)

        'Get the posting currencies
        mobjCurrencies = SpreadSheetFunctions.GetPostingCurrencies(mstrOrgCode)

        ' The period count must be set on the helper before LoadDefaults runs on it.
        objFunctions.MaxGLPeriods = mintMaxPeriod

        'Load the hashtable which has collumn information with various properties
        If mstrMode = Mode.Column Then
            ' Level letter for LoadDefaults: "L" for column, "W" for workbook, "S" for sheet, and
            ' empty for any other mode value.
            strMode = "L"
        ElseIf mstrMode = Mode.WorkBook Then
            strMode = "W"
        ElseIf mstrMode = Mode.Sheet Then
            strMode = "S"
        Else
            strMode = ""
        End If

        ' Builds the combined defaults table that EnableEventInfo searches for the workbook
        ' ("W","*") and sheet ("S", code name) entries.
        mtblLoadDefaults = objFunctions.LoadDefaults(ThisApplication, ThisWorkbook, mtblWorkbook, mtblWorksheets, mtblColumns, mstrOrgCode, mobjSheetNames, False, WorkbookType.ExcelGLMapping, strMode)

        ' Hidden until ShowHideCurrency runs after load. It only decides for column mode with a
        ' currency-aware source.
        panCurrency.Visible = False

        'Get the range that we are working with
        If mblnFromRetrievals Then
            ' Coming from retrievals, Column mode uses the address in mstrCode and takes its
            ' sheet. Sheet mode uses the sheet found through the code-name map, with cell (1,1) as
            ' the range. Workbook mode falls back to the active cell's column, the same as when
            ' not coming from retrievals.
            If mstrMode = Mode.Column Then
                mrngRange = ThisApplication.Range(mstrCode)
                mshSheet = mrngRange.Worksheet
            ElseIf mstrMode = Mode.Sheet Then
                ' mstrCode is a code name, so it is turned into the current sheet name through
                ' mobjSheetNames before indexing Worksheets.
                mshSheet = ThisApplication.Worksheets(mobjSheetNames(mstrCode))
                mrngRange = mshSheet.Cells(1, 1)
            Else
                mrngRange = ThisApplication.ActiveCell.EntireColumn
                mshSheet = ThisApplication.ActiveSheet
            End If
        Else
            mrngRange = ThisApplication.ActiveCell.EntireColumn
            mshSheet = ThisApplication.ActiveSheet
        End If

        ' Must run before InitializeDisplay, because LoadDefaults (column mode) and LoadData look
        ' rows up by this code name.
        mstrCodeName = USIWorkbook2.GetCodeName(mshSheet)

        ' LoadData may load the saved event into cboEvents, and LoadEvents then resets it to 0.
        ' The saved event and criteria are put back by EnableEventInfo: while mblnLoaded is still
        ' false, EnableEventControls copies them from mobjRow.
        InitializeDisplay()

        LoadData()
        LoadEvents()
        EnableFYP()
        EnableOrg()
        EnableBook()
        EnableEventInfo()
        EnableRowDesc()

        ' Set before ShowHideCurrency, because in column mode that method does nothing while the
        ' form is still loading.
        mblnLoaded = True

        ' The adjust-period check comes last. InitializeDisplay shows it for both workbook and
        ' sheet modes, and SetAdjustFYPVisible hides it again unless this is workbook mode with
        ' "**" selected.
        ShowHideCurrency()
        SetAdjustFYPVisible()

    End Sub
    ''' <summary>
    ''' The adjust-by-organization option applies only at workbook level, when the "**" org row is selected.
    ''' </summary>
    Private Sub SetAdjustFYPVisible()
        ' Called at the end of Load and after every organization change. It overrides the Visible
        ' flag InitializeDisplay set, so in Sheet mode the box ends up hidden.
        If mstrMode = Mode.WorkBook AndAlso StdFuncs.DenullString(cboOrg.SelectedValue) = "**" Then
            chkAdjustFYP.Visible = True
        Else
            chkAdjustFYP.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' LoadDefaults runs first because its inherited flags decide what LoadGroups offers and which
    ''' controls the mode switch below disables.
    ''' </summary>
    Private Sub InitializeDisplay()

        'Set up the display of the window
        LoadDefaults()

        ' Fill order matters: the organization combo must be loaded before LoadCurrencies reads
        ' its selection, and groups before LoadSource filters by the selected group.
        LoadOrganization()
        LoadBook()
        LoadFiscalPeriod()

        LoadEvent()
        LoadGroups()
        LoadSource()
        LoadCategoryClassTypeStatus()

        ' At this point cboOrg normally holds "**" or nothing, so LoadCurrencies falls back to the
        ' form's organization code.
        LoadCurrencies()

        Select Case mstrMode
            Case Mode.WorkBook, Mode.Sheet
                ' Source group and source apply only to columns, so they are cleared and hidden at
                ' workbook and sheet level, along with the row-description option.
                cboGroup.SetSelectedValue(String.Empty)
                panSource.Visible = False
                chkContainsRowDesc.Visible = False
                chkAdjustFYP.Visible = True
                If mstrMode = Mode.Sheet Then
                    ' The sheet title uses the sheet's visible name, not its code name, and the
                    ' form is made 25 pixels shorter.
                    Me.Text = mshSheet.Name & " " & USIOffice.Phrases.LookUp(1060)
                    Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 25)
                Else
                    Me.Text = USIOffice.Phrases.LookUp(1004) & " " & USIOffice.Phrases.LookUp(1060)
                    Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 25)
                    ' The workbook level has no description and no parent period to offset from,
                    ' so the description panel and the relative year and period fields are hidden.
                    panDesc.Visible = False
                    nmkRelYear.Visible = False
                    nmkRelPeriod.Visible = False
                    lblSep4.Visible = False
                    lblRelPeriod.Visible = False
                End If

            Case Mode.Column
                ' The title shows the column name that GetColumnName returns for the column number
                ' of the target range.
                Me.Text = USIOffice.Phrases.LookUp(1006) & " " & USIWorkbook2.GetColumnName(ThisApplication, Me.mrngRange.Column) & " " & USIOffice.Phrases.LookUp(1060)
                If mblnDisableOrg Then cboOrg.Enabled = False
                If mblnDisableBook Then mltBook.Enabled = False
        End Select

        ' Below workbook level, a parent "X" setting disables the whole transaction group.
        ' Otherwise the event controls are set from the current cboUseEvent choice.
        If mblnHideEvent AndAlso mstrMode <> Mode.WorkBook Then
            grpTransactionInfo.Enabled = False
        Else
            EnableEventInfo()
        End If

    End Sub

    ''' <summary>
    ''' Fills the inherited values and lock flags for Sheet and Column modes from the workbook row
    ''' and, for columns, from the sheet row. The workbook row wins: the sheet row only supplies
    ''' values the workbook left empty, and it can shift an inherited period range.
    ''' </summary>
    Private Sub LoadDefaults()
        Dim objParentRow As DataRow = Nothing
        Dim objColDefaults As DataRow
        Dim strHold As String
        Dim intYDiff As Integer
        Dim intPDiff As Integer
        Dim objSpreadSheetFunctions As SpreadSheetFunctions
        Try

            ' Workbook level has no parent, so all lock flags stay False.
            If mstrMode <> Mode.Sheet AndAlso mstrMode <> Mode.Column Then Exit Sub

            ' Rows(0) on an empty workbook table throws. The exception is logged and objParentRow
            ' stays Nothing, so nothing is inherited from the workbook.
            Try
                objParentRow = mtblWorkbook.Rows(0)
            Catch Ex As Exception
                ErrorHandler.LogException(Ex, True)
            End Try

            mstrInheritedOrg = String.Empty
            mstrBegFYP = String.Empty
            mstrEndFYP = String.Empty

            If Not objParentRow Is Nothing Then
                strHold = StdFuncs.DenullString(objParentRow("Org"))
                ' "**" in the organization field does not name one organization, so it does not
                ' lock the child level.
                If strHold <> String.Empty AndAlso strHold <> "**" Then
                    mblnDisableOrg = True
                    mstrInheritedOrg = strHold

                End If

                strHold = StdFuncs.DenullString(objParentRow("Book"))
                If strHold <> String.Empty Then
                    mblnDisableBook = True
                    mstrInheritedBook = strHold

                End If

                ' A begin period locks the child's range even when it is "P" (prompt at run time).
                ' The end period is copied as stored, even if empty.
                strHold = StdFuncs.DenullString(objParentRow("BegFYP"))
                If strHold <> String.Empty Then
                    mblnDisableFYP = True
                    mstrBegFYP = strHold
                    mstrEndFYP = StdFuncs.DenullString(objParentRow("EndFYP"))
                End If


                ' "X" at the workbook level makes LoadGroups drop the transaction groups and keeps
                ' the transaction box disabled.
                strHold = StdFuncs.DenullString(objParentRow("UseTransInfo"))
                If strHold = "X" Then
                    mblnHideEvent = True
                End If
            End If

            If mstrMode = Mode.Column Then
                ' Sheet rows are keyed by code name. A row marked Deleted is skipped, because its
                ' values can no longer be read.
                objColDefaults = mtblWorksheets.Rows.Find(mstrCodeName)

                If Not objColDefaults Is Nothing AndAlso objColDefaults.RowState <> DataRowState.Deleted Then

                    ' The sheet's organization is used only when the workbook did not already lock
                    ' it.
                    If mstrInheritedOrg = String.Empty AndAlso Not mblnDisableOrg Then
                        strHold = StdFuncs.DenullString(objColDefaults("Org"))
                        If strHold <> String.Empty AndAlso strHold <> "**" Then
                            mblnDisableOrg = True
                            mstrInheritedOrg = strHold
                        End If
                    End If

                    If mstrInheritedBook = String.Empty AndAlso Not mblnDisableBook Then
                        strHold = StdFuncs.DenullString(objColDefaults("Book"))
                        If strHold <> String.Empty Then
                            mblnDisableBook = True
                            mstrInheritedBook = strHold
                        End If
                    End If

                    ' With no workbook range, the sheet's own range locks the column. With a
                    ' concrete workbook range (not "P"), both ends are moved by the sheet's
                    ' FiscalYrDifference and FiscalPeriodDifference through GetRelativePeriod,
                    ' using mintMaxPeriod. The column therefore sees the range the sheet actually
                    ' uses.
                    If mblnDisableFYP = False Then
                        strHold = StdFuncs.DenullString(objColDefaults("BegFYP"))
                        If strHold <> String.Empty Then
                            mblnDisableFYP = True
                            mstrBegFYP = strHold
                            mstrEndFYP = StdFuncs.DenullString(objColDefaults("EndFYP"))
                        End If
                    ElseIf mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
                        'We need to adjust our fiscal period based on the difference between the workbook and the worksheet

                        objSpreadSheetFunctions = New SpreadSheetFunctions
                        intYDiff = StdFuncs.DenullInteger(objColDefaults("FiscalYrDifference"))
                        intPDiff = StdFuncs.DenullInteger(objColDefaults("FiscalPeriodDifference"))
                        mstrBegFYP = objSpreadSheetFunctions.GetRelativePeriod(mstrBegFYP, intYDiff, intPDiff, mintMaxPeriod)
                        mstrEndFYP = objSpreadSheetFunctions.GetRelativePeriod(mstrEndFYP, intYDiff, intPDiff, mintMaxPeriod)
                    End If

                    ' A sheet-level "X" also hides event information at column level, in addition
                    ' to any workbook "X".
                    strHold = StdFuncs.DenullString(objColDefaults("UseTransInfo"))
                    If strHold = "X" Then
                        mblnHideEvent = True
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub



    ''' <summary>
    ''' Organization list with a leading "**" entry, which is the preselected value.
    ''' </summary>
    Private Sub LoadOrganization()

        Dim objOrgTable As DataTable
        Dim objRow As DataRow

        objOrgTable = SpreadSheetFunctions.GetUserOrgsTable()
        ' The helper's table is copied so that inserting the "**" row changes only this combo's
        ' data.
        objOrgTable = objOrgTable.Copy

        objRow = objOrgTable.NewRow
        objRow("CCFIL_ORG_CODE") = "**"
        objRow("CCFIL_ORG_NAME") = USIOffice.Phrases.LookUp(1009)
        objOrgTable.Rows.InsertAt(objRow, 0)

        cboOrg.LoadComboBox(objOrgTable, "**", False, True, False, False, "CCFIL_ORG_CODE", "CCFIL_ORG_NAME", True)

    End Sub

    ''' <summary>
    ''' Lists the organization's GL books. With no books the list is disabled, but it is still bound
    ''' so it shows its empty text.
    ''' </summary>
    Private Sub LoadBook()

        Dim objBookTable As DataTable

        'Book
        objBookTable = SpreadSheetFunctions.GetGLBooks(mstrOrgCode)
        If objBookTable.Rows.Count = 0 Then
            mltBook.Enabled = False
        End If
        mltBook.BindControl(objBookTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

    End Sub


    ''' <summary>
    ''' With no periods for the organization, both combos stay unloaded and the user can only prompt
    ''' at run time.
    ''' </summary>
    Private Sub LoadFiscalPeriod()
        'Fiscal Year/Periods

        mtblPeriods = SpreadSheetFunctions.GetFiscalPeriodsTable(mstrOrgCode)
        If Not mtblPeriods Is Nothing AndAlso mtblPeriods.Rows.Count > 0 Then
            ' Each combo gets its own copy of the table, so a selection in one does not move the
            ' other.
            cboBegFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
            cboEndFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
        End If

    End Sub

    ''' <summary>
    ''' Builds the UseTransInfo choices. "X" comes first at workbook and sheet level, then the empty
    ''' choice, then "Y" and "N". "S" is added at column level, and "W" at column and sheet level.
    ''' The letter chosen is stored as-is in UseTransInfo, and EnableEventInfo and
    ''' EnableEventControls decide which criteria controls work for each.
    ''' </summary>
    Private Sub LoadEvent()
        Dim objEventTable As New DataTable
        Dim objRow As DataRow

        objEventTable.Columns.Add("CODE")
        objEventTable.Columns.Add("DISPLAY")

        objRow = objEventTable.NewRow
        objRow("CODE") = ""
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1009)
        objEventTable.Rows.InsertAt(objRow, 0)

        If mstrMode = Mode.WorkBook OrElse mstrMode = Mode.Sheet Then
            objRow = objEventTable.NewRow
            objRow("CODE") = "X"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1059)
            objEventTable.Rows.InsertAt(objRow, 0)
        End If

        objRow = objEventTable.NewRow
        objRow("CODE") = "Y"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1029)
        objEventTable.Rows.Add(objRow)

        objRow = objEventTable.NewRow
        objRow("CODE") = "N"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1058)
        objEventTable.Rows.Add(objRow)

        If mstrMode = Mode.Column Then
            objRow = objEventTable.NewRow
            objRow("CODE") = "S"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1062)
            objEventTable.Rows.Add(objRow)
        End If


        If mstrMode = Mode.Column OrElse mstrMode = Mode.Sheet Then
            objRow = objEventTable.NewRow
            objRow("CODE") = "W"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1004)
            objEventTable.Rows.Add(objRow)
        End If

        ' EnableEventInfo reacts to this combo only after load; during Load it is called directly.
        cboUseEvent.LoadComboBox(objEventTable, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

    End Sub
    ''' <summary>
    ''' Status, class, category and type lists for the event criteria. Statuses are sorted by code
    ''' because ValidateStatusRange compares status codes as strings.
    ''' </summary>
    Private Sub LoadCategoryClassTypeStatus()

        Dim objEvModel = New EBMSSpreadsheetDataModel
        Dim objWhereDic As New Dictionary(Of String, String)

        'Status
        Dim objResults = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.EV130_EVENT_STATUS, mstrOrgCode)
        Dim objStatusTable As DataTable = objResults
        ' Accepting changes and clearing the filter before sorting means both status combos see
        ' every status row in code order.
        objStatusTable.AcceptChanges()
        objStatusTable.DefaultView.RowFilter = ""
        objStatusTable.DefaultView.Sort = "EV130_STATUS_CODE ASC"
        cboStatusFrom.LoadColorCombo(objStatusTable, String.Empty, True)
        cboStatusTo.LoadColorCombo(objStatusTable, String.Empty, True)

        'Class
        Dim objDataTable As DataTable

        ' Class, category and type lists accept several values, which Save joins with commas and
        ' LoadData splits on commas.
        objResults = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.EV210_EVENT_CLASS, OrgCode)
        objDataTable = objResults
        mltClass.BindControl(objDataTable.DefaultView, "EV210_EVT_CLS_DESC", "EV210_EVT_CLASS", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        'Category
        objResults = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.EV205_EVENT_CATEGORY, OrgCode)
        objDataTable = objResults
        mltCategory.BindControl(objDataTable.DefaultView, "EV205_EVT_CAT_DESC", "EV205_EVT_CATEGORY", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        'Type
        objResults = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.EV215_EVENT_TYPE, OrgCode)
        objDataTable = objResults
        mltType.BindControl(objDataTable.DefaultView, "EV215_EVT_TYP_DESC", "EV215_EVT_TYPE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

    End Sub

    ''' <summary>
    ''' Source groups whose codes match EV741_GROUP in the sources table. When a parent hides event
    ''' information, only GLBAL0 and GLSS00 are offered.
    ''' </summary>
    Private Sub LoadGroups()
        Dim objRow As DataRow
        Dim objTable As New DataTable

        objTable.Columns.Add("CODE")
        objTable.Columns.Add("DISPLAY")

        objRow = objTable.NewRow
        objRow("CODE") = "GLBAL0"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1016)
        objTable.Rows.Add(objRow)

        If Not mblnHideEvent Then
            objRow = objTable.NewRow
            objRow("CODE") = "GLBJE0"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1019)
            objTable.Rows.Add(objRow)

            objRow = objTable.NewRow
            objRow("CODE") = "GLBUD0"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1018)
            objTable.Rows.Add(objRow)

            objRow = objTable.NewRow
            objRow("CODE") = "GLEVT0"
            objRow("DISPLAY") = USIOffice.Phrases.LookUp(1015)
            objTable.Rows.Add(objRow)
        End If


        objRow = objTable.NewRow
        objRow("CODE") = "GLSS00"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1017)
        objTable.Rows.Add(objRow)

        ' Empty value and display member names are passed, so the combo uses the table's own
        ' columns.
        cboGroup.LoadComboBox(objTable, String.Empty, True, False, False, False, "", "", True)

    End Sub

    ''' <summary>
    ''' Rebuilds the source combo from the sources whose group equals the selected group. Rows are
    ''' copied into a schema-only clone, so the shared source table is not changed.
    ''' </summary>
    Private Sub LoadSource()

        Dim objSelected As DataRow()
        Dim objTable As DataTable
        Dim objRow As DataRow, objRow2 As DataRow

        ' With no group selected, the filter matches only sources whose group is an empty string.
        objSelected = mtblSources.Select("EV741_GROUP = '" & StdFuncs.DenullString(cboGroup.SelectedValue()) & "'")

        objTable = mtblSources.Clone

        For Each objRow2 In objSelected
            objRow = objTable.NewRow
            objRow.ItemArray = objRow2.ItemArray
            objTable.Rows.Add(objRow)
        Next

        cboSource.LoadComboBox(objTable, String.Empty, False, False, False, False, "EV741_SOURCE", "EV741_DESC", True)

        ' The source list changed, so the currency panel is rechecked against the new selection.
        ShowHideCurrency()

    End Sub

    ''' <summary>
    ''' Finds this level's row and copies its values into the controls. Values locked by a parent
    ''' are skipped here and set by EnableOrg, EnableBook and EnableFYP.
    ''' </summary>
    Private Sub LoadData()
        'This function will load the data into the controls.  We will initially 
        'load from the outlined parents, then by the level.  The level 
        'values will override the appropriate parent values if they are set.

        Dim strData As String
        Dim intData As Integer
        Dim dtmData As DateTime
        Dim objRow As DataRow
        Dim objArray As DataRow()

        If mtblDefaults.Rows.Count > 0 Then
            Select Case mstrMode
                Case Mode.WorkBook
                    ' Workbook mode uses the single first row, sheet mode looks the row up by code
                    ' name, and column mode selects by sheet code name and column number. Any
                    ' error in the column query leaves no row, and the level is then treated as
                    ' new.
                    mobjRow = mtblDefaults.Rows(0)
                Case Mode.Sheet
                    mobjRow = mtblDefaults.Rows.Find(mstrCodeName)
                Case Mode.Column
                    Try
                        ' Select leaves out rows marked Deleted, so a column deleted earlier in
                        ' this session loads as new.
                        objArray = mtblDefaults.Select("Sheet = '" & mstrCodeName & "' AND Column = '" & mrngRange.Column & "'")
                        If objArray.Length > 0 Then
                            mobjRow = objArray(0)
                        End If
                    Catch ex As Exception
                        mobjRow = Nothing
                    End Try
            End Select
        End If

        ' With no row, the controls keep the defaults set during InitializeDisplay, and Save
        ' creates the row later.
        If Not mobjRow Is Nothing Then

            'Organization
            If Not mblnDisableOrg Then
                strData = StdFuncs.DenullString(mobjRow("Org"))
                If strData <> String.Empty Then
                    cboOrg.SetSelectedValue(strData)
                End If
                'check for adjust FYP
                If mstrMode = Mode.WorkBook AndAlso StdFuncs.DenullString(mobjRow("Org")) = "**" AndAlso StdFuncs.DenullString(mobjRow("AdjustFYP")) = "Y" Then
                    chkAdjustFYP.Checked = True

                End If
            End If

            'Book

            If Not mblnDisableBook Then
                strData = StdFuncs.DenullString(mobjRow("Book"))
                If strData <> String.Empty Then
                    mltBook.SetSelectedValues(strData, ","c, False, True)
                End If
            End If


            'Fiscal Year/Periods
            If Not mblnDisableFYP Then
                strData = StdFuncs.DenullString(mobjRow("BegFYP"))
                If strData <> String.Empty Then

                    If strData = "P" Then
                        chkPromptFYP.Checked = True
                    Else
                        cboBegFYP.SetSelectedValue(strData)

                        strData = StdFuncs.DenullString(mobjRow("EndFYP"))
                        If strData <> String.Empty Then
                            cboEndFYP.SetSelectedValue(strData)
                        Else
                            cboEndFYP.SetSelectedValue(CStr(cboBegFYP.SelectedValue))
                        End If
                    End If

                End If
            Else
                intData = StdFuncs.DenullInteger(mobjRow("FiscalYrDifference"))
                nmkRelYear.SetValue(intData)

                intData = StdFuncs.DenullInteger(mobjRow("FiscalPeriodDifference"))
                nmkRelPeriod.SetValue(intData)

            End If
            ' Runs after the prompt box is set, so the combos are enabled or cleared to match it.
            EnableFYP()

            'Use Event Information
            strData = StdFuncs.DenullString(mobjRow("UseTransInfo"))
            cboUseEvent.SetSelectedValue(strData)


            ' The combined test passes only when UseTransInfo is "N". Then a positive saved event
            ' ID is loaded into the event combo; otherwise the saved category, class, type, status
            ' and end-date criteria are loaded.
            If strData <> "Y" AndAlso strData <> "W" AndAlso strData <> "S" AndAlso strData <> "" AndAlso strData = "N" Then
                intData = StdFuncs.DenullInteger(mobjRow("Event"))
                If intData > 0 Then
                    cboEvents.LoadEvent(mstrOrgCode, intData)
                Else
                    'Class
                    strData = StdFuncs.DenullString(mobjRow("Class"))
                    mltClass.SetSelectedValues(strData, ","c, False, True)

                    'Category
                    strData = StdFuncs.DenullString(mobjRow("Category"))
                    mltCategory.SetSelectedValues(strData, ","c, False, True)

                    'Type
                    strData = StdFuncs.DenullString(mobjRow("EventType"))
                    mltType.SetSelectedValues(strData, ","c, False, True)

                    'Status
                    strData = StdFuncs.DenullString(mobjRow("StatusFrom"))
                    cboStatusFrom.SetSelectedValue(strData)

                    strData = StdFuncs.DenullString(mobjRow("StatusTo"))
                    cboStatusTo.SetSelectedValue(strData)

                    dtmData = StdFuncs.DenullDateTime(mobjRow("EndDateFrom"))
                    ' The null-date marker means no date was saved, so the date control is left
                    ' empty.
                    If dtmData <> USIConstants.NullDate Then
                        objEndDateFrom.SetDate(dtmData, False)
                    End If

                    dtmData = StdFuncs.DenullDateTime(mobjRow("EndDateTo"))
                    If dtmData <> USIConstants.NullDate Then
                        objEndDateTo.SetDate(dtmData, False)
                    End If
                End If

            End If
            If mstrMode = Mode.Column OrElse mstrMode = Mode.Sheet Then
                strData = StdFuncs.DenullString(mobjRow("Title"))
                txtDesc.Text = strData
                ' The saved source's group is selected and the source list reloaded first.
                ' Otherwise the saved source might not be in the list when it is selected.
                If mstrMode = Mode.Column Then

                    strData = StdFuncs.DenullString(mobjRow("Source"))
                    Dim objSourceRow As DataRow = mtblSources.Rows.Find(strData)
                    If Not objSourceRow Is Nothing Then
                        Dim strHold As String = StdFuncs.DenullString(objSourceRow.Item("EV741_GROUP"))
                        cboGroup.SetSelectedValue(strHold)
                        LoadSource()
                    End If
                    cboSource.SetSelectedValue(strData)
                    ' A null ContainsRowDesc is treated as unchecked.
                    If mobjRow.IsNull("ContainsRowDesc") OrElse Not CBool(mobjRow("ContainsRowDesc")) Then
                        chkContainsRowDesc.Checked = False
                    Else
                        chkContainsRowDesc.Checked = True
                    End If
                    strData = StdFuncs.DenullString(mobjRow("Currency"))
                    ' An empty saved currency falls back to the organization's default inside
                    ' SetCurrency.
                    SetCurrency(strData)

                End If
            End If
            'Use Event Information
            Try
                If mobjRow.ContainsColumn("UseTransInfo") Then
                    strData = StdFuncs.DenullString(mobjRow("UseTransInfo"))
                End If
            Catch ex As Exception
                ' something has gone wrong!  
            End Try

            ' When this level is not yet stored but its parent has a UseTransInfo value, the event
            ' choice is preset to follow that parent. Column mode prefers the sheet row ("S") and
            ' uses the workbook row ("W") only when the sheet has no row.
            Select Case mstrMode
                Case Mode.Sheet
                    objRow = If(mtblWorkbook.Rows.Count > 0, mtblWorkbook.Rows(0), Nothing)
                    If ClassModule.IsNotConstructed(Me.mobjRow) AndAlso StdFuncs.DenullString(objRow("UseTransInfo")) <> String.Empty Then
                        cboUseEvent.SetSelectedValue("W")
                    End If

                Case Mode.Column
                    If ClassModule.IsNotConstructed(Me.mobjRow) Then
                        objRow = mtblWorksheets.Rows.Find(mstrCodeName)
                        If objRow Is Nothing Then
                            objRow = mtblWorkbook.Rows(0)
                            If StdFuncs.DenullString(objRow("UseTransInfo")) <> String.Empty Then
                                cboUseEvent.SetSelectedValue("W")
                            End If
                        Else
                            If StdFuncs.DenullString(objRow("UseTransInfo")) <> String.Empty Then
                                cboUseEvent.SetSelectedValue("S")
                            End If
                        End If
                    End If
                Case Mode.WorkBook
                    'do nothing!!
            End Select

            'Sources---------------------------------
            If mstrMode <> Mode.Column Then cboSource.SetSelectedValue(String.Empty)


        End If

    End Sub
    ''' <summary>
    ''' In Column mode this reloads the posting currencies for the organization selected in cboOrg.
    ''' An empty or "**" selection falls back to the form's organization. Other modes hide the
    ''' currency panel.
    ''' </summary>
    Private Sub LoadCurrencies()
        Dim objEvModel = New EBMSSpreadsheetDataModel
        Dim objWhereDic As New Dictionary(Of String, String)
        Dim dt As DataTable
        Dim strDefault As String

        If mstrMode = Mode.Column Then
            Dim strOrg As String = ""
            Try
                strOrg = StdFuncs.DenullString(cboOrg.SelectedValue)
            Catch ex As Exception
            End Try
            If strOrg = String.Empty Then strOrg = mstrOrgCode

            If strOrg = "**" Then
                strOrg = mstrOrgCode
            End If

            mobjCurrencies = SpreadSheetFunctions.GetPostingCurrencies(strOrg)

            ' strDefault is handed to the dropdown helper and then used as the combo's default
            ' value.
            dt = SpreadSheetFunctions.GetCurrenciesForDropDown(strOrg, mobjCurrencies, strDefault)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                cboCurrency.LoadComboBox(dt, strDefault, True, True, True, False, "MM020_CODE", "MM020_DESC", True)
            End If

            ' mobjCurrencies was just replaced, so the panel's visibility is rechecked with the
            ' new count.
            ShowHideCurrency()
        Else
            panCurrency.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' In Column mode, selects the given currency. An empty value is replaced by the organization's
    ''' default currency, with "***" when the organization has none. Example: no saved currency,
    ''' organization without a default currency → "***" is selected.
    ''' </summary>
    Private Sub SetCurrency(ByVal astrValue As String)
        Dim strOrg As String

        If mstrMode = Mode.Column Then
            If astrValue = String.Empty Then
                strOrg = ""
                Try
                    strOrg = StdFuncs.DenullString(cboOrg.SelectedValue)
                Catch ex As Exception
                End Try
                If strOrg = String.Empty Then strOrg = mstrOrgCode
                If strOrg = "**" Then
                    strOrg = mstrOrgCode
                End If

                Dim strTest As String = AddInUtil.GetCurrency(strOrg)
                If strTest = String.Empty Then strTest = "***"
                astrValue = strTest
            End If
            cboCurrency.SetSelectedValue(astrValue)
        End If

    End Sub

    ''' <summary>
    ''' Unlocked: the relative fields are hidden, and the period combos are enabled unless
    ''' prompting, in which case they are disabled and cleared. Locked: on the first call during
    ''' load, the combos and prompt box are hidden, and the relative fields and inherited range
    ''' label are shown. After load the locked branch changes nothing.
    ''' </summary>
    Private Sub EnableFYP()

        If mblnDisableFYP = False Then
            nmkRelYear.Visible = False
            nmkRelPeriod.Visible = False
            lblSep4.Visible = False
            lblRelPeriod.Visible = False
            lblFYPVal.Visible = False

            chkPromptFYP.Enabled = True
            If chkPromptFYP.Checked = False Then
                cboBegFYP.Enabled = True
                cboEndFYP.Enabled = True
            ElseIf chkPromptFYP.Checked = True Then
                cboBegFYP.Enabled = False
                cboEndFYP.Enabled = False
                cboBegFYP.SetSelectedValue(String.Empty)
                cboEndFYP.SetSelectedValue(String.Empty)
            End If
        Else
            If mblnLoaded = False Then
                cboBegFYP.Visible = False
                cboEndFYP.Visible = False

                chkPromptFYP.Visible = False
                nmkRelYear.Visible = True
                nmkRelPeriod.Visible = True
                nmkRelYear.Enabled = True
                nmkRelPeriod.Enabled = True

                lblSep4.Visible = True
                lblRelPeriod.Visible = True
                lblFYPVal.Visible = True

                ' An inherited "P" shows the prompt-at-run-time phrase instead of a period range,
                ' and hides the range separator.
                If mstrBegFYP = "P" Then
                    lblFYPVal.Text = USIOffice.Phrases.LookUp(1023)
                    lblSep.Visible = False
                Else
                    chkPromptFYP.Checked = False
                    ' The hidden combos are set to the inherited range as well, and the label is
                    ' built from the same values.
                    cboBegFYP.SetSelectedValue(mstrBegFYP)
                    cboEndFYP.SetSelectedValue(mstrEndFYP)

                    SetFiscalPeriodLabel(mstrBegFYP, mstrEndFYP)

                    lblSep.Visible = True

                End If

                nmkRelYear.Enabled = True
                nmkRelPeriod.Enabled = True

                lblSep4.Enabled = True
                lblRelPeriod.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the range label from six-character "YYYYPP" values. Example: "202403" gives
    ''' "2024-03", followed by the month of that period's end date and its status phrase when the
    ''' period is in mtblPeriods. A different end value such as "202405" appends " - 2024-05" with
    ''' its own month and status.
    ''' </summary>
    Private Sub SetFiscalPeriodLabel(ByVal astrBegFYP As String, ByVal astrEndFYP As String)

        Dim intYear As Integer
        Dim intPeriod As Integer, strPeriod As String
        Dim strMonth As String
        Dim strStatus As String
        Dim objRow As DataRow

        If astrBegFYP <> String.Empty Then
            ' The first four characters are the year and the next two the period, so a begin value
            ' shorter than six characters makes Substring throw.
            intYear = CInt(astrBegFYP.Substring(0, 4))
            intPeriod = CInt(astrBegFYP.Substring(4, 2))

            strPeriod = intYear.ToString("0000") & "-" & intPeriod.ToString("00")
            objRow = mtblPeriods.Rows.Find(astrBegFYP)
            lblFYPVal.Text = strPeriod

            If Not objRow Is Nothing Then
                strMonth = StdFuncs.DenullDateTime(objRow("MM012_PERIOD_ENDATE")).ToString("MMM")
                strStatus = StdFuncs.DenullString(objRow("MM012_PERIOD_STS"))
                ' Status codes C, A and O are shown as phrases. Any other code appears in the
                ' label exactly as stored.
                Select Case strStatus
                    Case "C"
                        strStatus = USIOffice.Phrases.LookUp(1051)
                    Case "A"
                        strStatus = USIOffice.Phrases.LookUp(1052)
                    Case "O"
                        strStatus = USIOffice.Phrases.LookUp(1053)
                End Select
                lblFYPVal.Text &= " (" & strMonth & ") (" & strStatus & ")"
            End If
        End If

        ' An end equal to the begin adds nothing, so a single-period range shows just one period.
        If astrEndFYP <> String.Empty AndAlso astrEndFYP <> astrBegFYP Then
            ' Utils.Mid is given 1-based positions, picking the same year and period parts as the
            ' Substring calls above.
            intYear = CInt(Utils.Mid(astrEndFYP, 1, 4))
            intPeriod = CInt(Utils.Mid(astrEndFYP, 5, 2))

            strPeriod = intYear.ToString("0000") & "-" & intPeriod.ToString("00")
            lblFYPVal.Text &= " - " & strPeriod

            objRow = mtblPeriods.Rows.Find(astrEndFYP)
            If Not objRow Is Nothing Then
                strMonth = StdFuncs.DenullDateTime(objRow("MM012_PERIOD_ENDATE")).ToString("MMM")
                strStatus = StdFuncs.DenullString(objRow("MM012_PERIOD_STS"))
                Select Case strStatus
                    Case "C"
                        strStatus = USIOffice.Phrases.LookUp(1051)
                    Case "A"
                        strStatus = USIOffice.Phrases.LookUp(1052)
                    Case "O"
                        strStatus = USIOffice.Phrases.LookUp(1053)
                End Select
                lblFYPVal.Text &= " (" & strMonth & ") (" & strStatus & ")"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlocked: the combo can be edited, and a stored workbook row with no organization gets the
    ''' form's organization preselected. Locked: the inherited code is selected, the combo disabled,
    ''' and its text copied into lblOrgVal.
    ''' </summary>
    Private Sub EnableOrg()

        If mblnDisableOrg = False Then
            cboOrg.Enabled = True
            lblOrgVal.Visible = False
            If Not mobjRow Is Nothing AndAlso StdFuncs.DenullString(mobjRow("Org")) = String.Empty AndAlso mstrMode = Mode.WorkBook Then
                cboOrg.SetSelectedValue(mstrOrgCode)
            End If
        Else
            cboOrg.SetSelectedValue(mstrInheritedOrg)
            cboOrg.Enabled = False
            lblOrgVal.Text = cboOrg.Text
            lblOrgVal.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as EnableOrg for the book list. When locked, the inherited comma-separated
    ''' codes are selected and the list's text is shown in lblBookVal.
    ''' </summary>
    Private Sub EnableBook()

        If mblnDisableBook = False Then
            mltBook.Enabled = True
            lblBookVal.Visible = False
        Else
            mltBook.SetSelectedValues(mstrInheritedBook, ","c, False, True)
            mltBook.Enabled = False
            lblBookVal.Text = mltBook.Text
            lblBookVal.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True after a delete or a successful save, and False when a check fails or an
    ''' exception is caught. Checks run before BeginEdit, so a failed check leaves the row
    ''' unchanged. On an exception the row edit is cancelled, and a row created in this call is
    ''' rejected.
    ''' </summary>
    Private Function Save() As Boolean

        Dim strBegFYP As String
        Dim strEndFYP As String

        Dim objRow As DataRow
        Dim blnNewRow As Boolean

        Try
            ' Delete is refused while retrievals or lower defaults still point at this level. A
            ' sheet or column row is marked Deleted. The single workbook row is kept and blanked
            ' instead, with "**" and "N" as the reset organization and adjust flag. With no row,
            ' nothing is deleted but the call still succeeds.
            If chkDelete.Checked Then
                If Not mobjRow Is Nothing Then
                    If Not ValidateReferences() Then Return False
                    If mstrMode <> Mode.WorkBook Then
                        mobjRow.Delete()
                    Else
                        mobjRow.BeginEdit()
                        mobjRow("Org") = "**"
                        mobjRow("AdjustFYP") = "N"
                        mobjRow("BegFYP") = ""
                        mobjRow("EndFYP") = ""
                        mobjRow("FiscalYrDifference") = DBNull.Value
                        mobjRow("FiscalPeriodDifference") = DBNull.Value
                        mobjRow("UseTransInfo") = ""
                        mobjRow("Event") = DBNull.Value
                        mobjRow("EventType") = ""
                        mobjRow("Class") = ""
                        mobjRow("Category") = ""
                        mobjRow("StatusFrom") = ""
                        mobjRow("StatusTo") = ""
                        mobjRow("EndDateTo") = DBNull.Value
                        mobjRow("EndDateFrom") = DBNull.Value
                        mobjRow.EndEdit()

                    End If
                    ' After a delete the description and source are cleared and the delete box
                    ' unchecked, so a second OK does not try to delete again.
                    txtDesc.Text = ""
                    cboSource.SetSelectedValue(String.Empty)
                    chkDelete.Checked = False
                End If
            Else
                'If User has a specific source selected check to see if it permits transaction criteria

                If Not CheckSource() Then Return False

                If Not ValidateReferences() Then
                    Return False
                End If

                If Not ValidateStatusRange(Me.cboStatusFrom) Then
                    Return False
                End If

                If chkPromptFYP.Checked = False Then
                    If Not ValidateFiscalPeriodRange() Then
                        Return False
                    End If
                End If

                If Not ValidateEndDateRange() Then
                    Return False
                End If

                ' SetEvent writes the LookUp(1041) phrase into lblEventDesc when the typed event
                ' ID is not found, so that text blocks the save.
                If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
                    If lblEventDesc.Text = USIOffice.Phrases.LookUp(1041) Then
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1082), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1041))
                        cboEvents.Focus()
                        Return False
                    End If
                End If


                ' An empty workbook table gets its row here. Column rows come from
                ' GetNewColumn, and sheet rows are keyed by the code name in ID.
                If mobjRow Is Nothing Then
                    Select Case mstrMode
                        Case Mode.WorkBook
                            mobjRow = mtblWorkbook.NewRow
                            mtblWorkbook.Rows.Add(mobjRow)
                        Case Mode.Column
                            mobjRow = USIWorkbook2.GetNewColumn(ThisWorkbook, Me.mobjUSIWorkbook, mtblDefaults, Me.mrngRange.Column, Nothing)
                        Case Mode.Sheet
                            mobjRow = mtblWorksheets.NewRow
                            mobjRow("ID") = mstrCodeName
                            mtblWorksheets.Rows.Add(mobjRow)
                    End Select
                    ' Marks a row created in this call, so the catch block can reject it and clear
                    ' mobjRow.
                    blnNewRow = Not mobjRow Is Nothing
                End If
                ' The edit is opened here so that CancelEdit in the catch block can undo any
                ' fields written below if a later write throws.
                mobjRow.BeginEdit()

                objRow = mobjRow
                'GL Definitions section

                'Organization
                If Not mblnDisableOrg Then
                    ' A locked organization is stored as empty, so this level keeps taking the
                    ' value from its parent instead of holding a copy.
                    objRow("Org") = StdFuncs.DenullString(cboOrg.SelectedValue)
                Else
                    objRow("Org") = ""
                End If
                'Book
                If Not mblnDisableBook Then
                    'Create the XML string for the book value
                    Dim objBookString As New StringBuilder
                    Dim objBookText As New StringBuilder
                    Dim objListValue As New StringBuilder
                    Dim objDisplayValue As New StringBuilder
                    ' FillInlists writes the selected book codes into objBookString, and only that
                    ' builder's text is stored.
                    mltBook.FillInlists(objBookString, objBookText, True, False)

                    'Set that value as the book value
                    objRow("Book") = objBookString.ToString()
                Else
                    objRow("Book") = ""
                End If

                If mstrMode = Mode.WorkBook Then
                    ' AdjustFYP is "Y" only when the box is both visible (workbook level with
                    ' "**") and checked; otherwise "N".
                    If chkAdjustFYP.Visible = True AndAlso chkAdjustFYP.Checked = True Then
                        objRow("AdjustFYP") = "Y"
                    Else : objRow("AdjustFYP") = "N"
                    End If
                End If
                'Fiscal Year/Periods
                If Not mblnDisableFYP Then
                    ' Prompting stores "P" in both ends. A chosen begin stores both combo values.
                    ' No begin clears the range. In all three cases the offsets are cleared.
                    If chkPromptFYP.Checked Then
                        objRow("BegFYP") = "P"
                        objRow("EndFYP") = "P"
                        objRow("FiscalYrDifference") = DBNull.Value
                        objRow("FiscalPeriodDifference") = DBNull.Value
                    ElseIf StdFuncs.DenullString(cboBegFYP.SelectedValue) <> String.Empty Then
                        strBegFYP = StdFuncs.DenullString(cboBegFYP.SelectedValue)
                        strEndFYP = StdFuncs.DenullString(cboEndFYP.SelectedValue)
                        objRow("BegFYP") = strBegFYP
                        objRow("EndFYP") = strEndFYP
                        objRow("FiscalYrDifference") = DBNull.Value
                        objRow("FiscalPeriodDifference") = DBNull.Value
                    Else
                        objRow("BegFYP") = ""
                        objRow("EndFYP") = ""
                        objRow("FiscalYrDifference") = DBNull.Value
                        objRow("FiscalPeriodDifference") = DBNull.Value
                    End If

                Else
                    ' With a locked range only the offsets are written, and BegFYP and EndFYP are
                    ' left as they were on the row.
                    objRow("FiscalYrDifference") = nmkRelYear.GetValueAsInteger
                    objRow("FiscalPeriodDifference") = nmkRelPeriod.GetValueAsInteger
                End If


                'Use event information
                SaveEventInfo()

                Select Case Me.mstrMode
                    Case Mode.Column
                        ' Sheet and Column must be filled, because LoadData and ValidateReferences
                        ' find column rows by these two fields.
                        objRow("Sheet") = Me.mstrCodeName
                        objRow("Column") = mrngRange.Column

                        objRow("Title") = txtDesc.Text
                        objRow("Source") = CStr(cboSource.SelectedValue)
                        objRow("ContainsRowDesc") = chkContainsRowDesc.Checked
                        ' The currency is stored only when the panel is shown, which depends on
                        ' the source and on having more than one posting currency; otherwise it is
                        ' empty.
                        If panCurrency.Visible Then
                            objRow("Currency") = StdFuncs.DenullString(cboCurrency.SelectedValue)
                        Else
                            objRow("Currency") = ""
                        End If
                    Case Mode.Sheet
                        objRow("Title") = txtDesc.Text
                    Case Mode.WorkBook
                        'Do nothing

                End Select
                mobjRow.EndEdit()
            End If
            ' The caller is told to reload defaults whether the row was deleted, blanked or saved.
            RaiseEvent ReloadDefaults(Me, Nothing)
            Return True

        Catch ex As Exception
            ' CancelEdit reverts the fields of the open edit. For a row added in this call,
            ' RejectChanges also takes it out of the table, and mobjRow is cleared so the next
            ' Save creates the row again.
            ErrorHandler.LogException(ex, True)
            If Not Me.mobjRow Is Nothing Then
                Me.mobjRow.CancelEdit()
                If blnNewRow Then
                    Me.mobjRow.RejectChanges()
                    Me.mobjRow = Nothing
                End If
            End If
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Copies the event part of the form into mobjRow. A disabled control stores an empty or null
    ''' value, so criteria that are locked or inherited are not copied into this level. End dates
    ''' are stored only when the From date is valid, and both are then written.
    ''' </summary>
    Private Sub SaveEventInfo()

        Dim objRow As DataRow

        objRow = Me.mobjRow
        objRow("UseTransInfo") = StdFuncs.DenullString(cboUseEvent.SelectedValue)

        ' The event ID is stored only while the event combo is enabled and the ID is positive.
        If cboEvents.Enabled AndAlso StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
            objRow("Event") = StdFuncs.DenullInteger(cboEvents.EventID)
        Else
            objRow("Event") = DBNull.Value
        End If

        If mltCategory.Enabled Then
            objRow("Category") = mltCategory.GetSelectedValues(True, False, Nothing)
        Else
            objRow("Category") = ""
        End If

        If mltClass.Enabled Then
            objRow("Class") = mltClass.GetSelectedValues(True, False, Nothing)
        Else
            objRow("Class") = ""
        End If

        If mltType.Enabled Then
            objRow("EventType") = mltType.GetSelectedValues(True, False, Nothing)
        Else
            objRow("EventType") = ""
        End If

        If cboStatusFrom.Enabled Then
            objRow("StatusFrom") = StdFuncs.DenullString(cboStatusFrom.SelectedValue)
            objRow("StatusTo") = StdFuncs.DenullString(cboStatusTo.SelectedValue)
        Else
            objRow("StatusFrom") = ""
            objRow("StatusTo") = ""
        End If

        If objEndDateFrom.Enabled AndAlso objEndDateFrom.IsValidDate() Then
            objRow("EndDateFrom") = objEndDateFrom.GetDate()
            objRow("EndDateTo") = objEndDateTo.GetDate()
        Else
            objRow("EndDateFrom") = DBNull.Value
            objRow("EndDateTo") = DBNull.Value
        End If

    End Sub

    ''' <summary>
    ''' At column level, the listed source codes trigger a Yes/No question when any transaction
    ''' criterion is present: an event ID, either status, any type, category or class, or both end
    ''' dates valid. Answering No stops the save. Other sources and levels pass.
    ''' </summary>
    Private Function CheckSource() As Boolean
        If Me.mstrMode = Mode.Column Then
            'See if the Column has a source that allows transaction criteria
            Select Case CStr(cboSource.SelectedValue)
                Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090", "GL110", "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190"
                    If StdFuncs.DenullInteger(cboEvents.EventID) > 0 _
                        OrElse CStr(cboStatusFrom.SelectedValue) <> String.Empty _
                        OrElse CStr(cboStatusTo.SelectedValue) <> String.Empty _
                        OrElse mltType.GetSelectedValues(False).Count > 0 _
                        OrElse mltCategory.GetSelectedValues(False).Count > 0 _
                        OrElse mltClass.GetSelectedValues(False).Count > 0 _
                        OrElse (objEndDateFrom.IsValidDate() AndAlso objEndDateTo.IsValidDate()) Then

                        If Utils.MsgBox(USIOffice.Phrases.LookUp(1050), MessageBoxButtons.YesNo, USIOffice.Phrases.LookUp(1049)) = DialogResult.No Then
                            Return False
                        End If
                    End If
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True when the criteria controls are disabled or any criterion is filled in.
    ''' Otherwise it shows a message and returns False.
    ''' </summary>
    Private Function CriteriaExists() As Boolean

        If Not Me.mltType.Enabled Then Return True

        If StdFuncs.DenullInteger(cboEvents.EventID) > 0 _
            OrElse mltType.GetSelectedValues(False).Count > 0 _
            OrElse mltCategory.GetSelectedValues(False).Count > 0 _
            OrElse mltClass.GetSelectedValues(False).Count > 0 _
            OrElse StdFuncs.DenullString(cboStatusFrom.SelectedValue) <> String.Empty _
            OrElse StdFuncs.DenullString(cboStatusTo.SelectedValue) <> String.Empty _
            OrElse (objEndDateFrom.IsValidDate() AndAlso objEndDateTo.IsValidDate()) Then

            Return True

        Else
            Utils.MsgBox(USIOffice.Phrases.LookUp(1048), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1081))
            Return False
        End If
    End Function
    ''' <summary>
    ''' First, a "W" or "S" event choice needs an existing parent row. Then, when deleting, it lists
    ''' every lower-level row whose UseTransInfo points at this level and refuses the delete if any
    ''' exist. Example: deleting workbook defaults runs "(UseTransInfo = 'W')" against worksheets,
    ''' columns, rows and cells.
    ''' </summary>
    Private Function ValidateReferences() As Boolean

        Dim strDelete As String = Nothing
        Dim ContainsReference As Boolean
        Dim objRow As DataRow, objColRow As DataRow, objSheetRow As DataRow
        Dim objLevelRows() As DataRow
        Dim objReturnMsg As New StringBuilder

        objColRow = Nothing

        ' Despite its name, objColRow holds the workbook row. It is Nothing when the workbook
        ' table is empty.
        If mtblWorkbook.Rows.Count >= 1 Then objColRow = mtblWorkbook.Rows(0)
        objSheetRow = mtblWorksheets.Rows.Find(mstrCodeName)

        'This function will check the event information references, and the references to this level's defaults when deleting
        If cboUseEvent.Enabled Then

            Select Case StdFuncs.DenullString(cboUseEvent.SelectedValue)
                Case "W"
                    ' "W" is rejected below workbook level when no workbook row exists.
                    If mstrMode <> Mode.WorkBook AndAlso objColRow Is Nothing Then
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Return False
                    End If

                Case "S"
                    ' "S" is rejected at column level when this sheet has no row.
                    If mstrMode <> Mode.WorkBook AndAlso mstrMode <> Mode.Sheet AndAlso objSheetRow Is Nothing Then
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Return False
                    End If
                Case "C"
            End Select
        End If

        If chkDelete.Checked AndAlso Not mblnHideEvent Then
            ' 'Z' is a placeholder that each Case replaces with the level letter. Replace changes
            ' every Z in the filter, so no other part of the filter may contain that letter.
            strDelete = "(UseTransInfo = 'Z')"

        End If


        ' A column with no source of its own adds a UseSource = 'C' condition, so only references
        ' that also use this column's source count. Example with events shown: "(UseTransInfo =
        ' 'Z') AND UseSource = 'C'".
        If Me.mstrMode = Mode.Column AndAlso StdFuncs.DenullString(cboSource.SelectedValue) = String.Empty Then
            If strDelete <> String.Empty Then
                strDelete &= " AND "
            End If
            strDelete &= "UseSource = 'C'"
        End If

        ' The delete checks run only when a filter was built and the delete box is checked. An
        ' unset filter string counts as empty in this comparison.
        If strDelete <> String.Empty AndAlso chkDelete.Checked Then
            Select Case Me.mstrMode
                Case Mode.WorkBook

                    objLevelRows = mtblWorksheets.Select(strDelete.Replace("Z", "W"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1071) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(CStr(objRow("ID")) & ", ")

                        Next
                        ' Drops the trailing ", " after the last name before adding the line
                        ' break.
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    objLevelRows = mtblColumns.Select(strDelete.Replace("Z", "W"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1070) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(CStr(objRow("Sheet")) & " " & USIWorkbook2.GetColumnName(ThisApplication, CInt(objRow("Column"))) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    objLevelRows = mtblRows.Select(strDelete.Replace("Z", "W"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1072) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(CStr(objRow("Sheet")) & " " & CStr(CInt(objRow("Row"))) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    objLevelRows = mtblCells.Select(strDelete.Replace("Z", "W"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1069) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(USIOffice.Phrases.LookUp(1008) & " " & CStr(objRow("ID")) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    If ContainsReference Then

                        ' The extra Remove strips the final line break from the list before it is
                        ' shown.
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1065) & Utils.vbCrLf & Utils.vbCrLf & objReturnMsg.Remove(objReturnMsg.Length - 2, 2).ToString, MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1066))
                        Return False
                    End If

                Case Mode.Sheet
                    ' At sheet level only this sheet's columns, rows and cells are searched, for
                    ' references to 'S'.
                    objLevelRows = mtblColumns.Select(strDelete.Replace("Z", "S") & " AND Sheet = '" & mstrCodeName & "'")

                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1070) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(CStr(objRow("Sheet")) & " " & USIWorkbook2.GetColumnName(ThisApplication, CInt(objRow("Column"))) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    objLevelRows = mtblRows.Select("Sheet = '" & mstrCodeName & "' AND " & strDelete.Replace("Z", "S"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1072) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(CStr(objRow("Sheet")) & " " & CStr(CInt(objRow("Row"))) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    objLevelRows = mtblCells.Select("Sheet = '" & mstrCodeName & "' AND " & strDelete.Replace("Z", "S"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1069) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(USIOffice.Phrases.LookUp(1008) & " " & CStr(objRow("ID")) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    If ContainsReference Then

                        Utils.MsgBox(USIOffice.Phrases.LookUp(1068) & Utils.vbCrLf & Utils.vbCrLf & objReturnMsg.Remove(objReturnMsg.Length - 2, 2).ToString, MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1066))
                        Return False
                    End If

                Case Mode.Column

                    ' At column level only cells in the same sheet and column are searched, for
                    ' references to 'C'.
                    objLevelRows = mtblCells.Select("Column = " & mrngRange.Column & " AND Sheet = '" & mstrCodeName & "' AND " & strDelete.Replace("Z", "C"))
                    If objLevelRows.Length > 0 Then
                        ContainsReference = True
                        objReturnMsg.Append(USIOffice.Phrases.LookUp(1069) & ": ")
                        For Each objRow In objLevelRows
                            objReturnMsg.Append(USIOffice.Phrases.LookUp(1008) & " " & CStr(objRow("ID")) & ", ")

                        Next
                        objReturnMsg.Remove(objReturnMsg.Length - 2, 2)
                        objReturnMsg.Append(Utils.vbCrLf)
                    End If

                    If ContainsReference Then

                        Utils.MsgBox(USIOffice.Phrases.LookUp(1067) & Utils.vbCrLf & Utils.vbCrLf & objReturnMsg.Remove(objReturnMsg.Length - 2, 2).ToString, MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1066))
                        Return False
                    End If

            End Select

        End If

        Return True
    End Function

    ''' <summary>
    ''' Both empty is allowed, since it clears the range. Only one filled is rejected. Because
    ''' periods are fixed-width "YYYYPP" strings, ordinal comparison orders them correctly; for
    ''' example "202312" &lt; "202401", so that pair passes and the reverse is rejected.
    ''' </summary>
    Private Function ValidateFiscalPeriodRange() As Boolean

        Dim strBegFYP As String
        Dim strEndFYP As String

        If Not cboBegFYP.Enabled Then
            Return True
        End If

        strBegFYP = StdFuncs.DenullString(cboBegFYP.SelectedValue)
        strEndFYP = StdFuncs.DenullString(cboEndFYP.SelectedValue)

        If strBegFYP = String.Empty AndAlso strEndFYP = String.Empty Then
            'the user attempted to clear the fiscal periods
            Return True
        ElseIf strBegFYP = String.Empty AndAlso strEndFYP <> String.Empty OrElse strEndFYP = String.Empty AndAlso strBegFYP <> String.Empty Then
            Call Utils.MsgBox(USIOffice.Phrases.LookUp(1021), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1022))
            Return False
        ElseIf strEndFYP < strBegFYP Then
            Call Utils.MsgBox(USIOffice.Phrases.LookUp(1020), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1022))
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Disabled date controls or two empty dates pass. Otherwise both dates must be valid, and From
    ''' may not be after To, compared by their integer forms.
    ''' </summary>
    Private Function ValidateEndDateRange() As Boolean

        If Not objEndDateFrom.Enabled OrElse (objEndDateFrom.IsNull AndAlso objEndDateTo.IsNull) Then
            Return True
        End If

        If Not objEndDateFrom.IsValidDate Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1078))
            objEndDateFrom.Focus()
            Return False
        End If

        If Not objEndDateTo.IsValidDate Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1078))
            objEndDateTo.Focus()
            Return False
        End If


        If objEndDateFrom.IsValidDate AndAlso objEndDateTo.IsValidDate AndAlso objEndDateFrom.GetDateAsInteger > objEndDateTo.GetDateAsInteger Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1075), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1076))
            objEndDateFrom.Focus()
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Only checks when sender is one of the two status combos and both have a value. The codes are
    ''' compared as strings, and on failure focus returns to the sender. Save passes cboStatusFrom.
    ''' Exceptions are logged and treated as valid.
    ''' </summary>
    Private Function ValidateStatusRange(ByVal sender As Object) As Boolean

        If Not cboStatusFrom.Enabled Then
            Return True
        End If

        Try

            If sender Is cboStatusFrom OrElse sender Is cboStatusTo Then
                Dim strBegStatus As String = StdFuncs.DenullString(cboStatusFrom.SelectedValue)
                Dim strEndStatus As String = StdFuncs.DenullString(cboStatusTo.SelectedValue)

                If strBegStatus = String.Empty OrElse strEndStatus = String.Empty Then Return True

                If strEndStatus < strBegStatus Then
                    Call Utils.MsgBox(USIOffice.Phrases.LookUp(1074), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1073))
                    CType(sender, Control).Focus()
                    Return False
                End If
            End If

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
        Return True

    End Function

    ''' <summary>
    ''' The dialog closes only after a successful save, so a failed check keeps the user's entries
    ''' on screen.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If Save() Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Closes without calling Save, so nothing from the open form is written to the tables.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also called directly from cboEvents_Leave with Nothing arguments. A positive ID whose event
    ''' row is found fills and locks the criteria from that event. An unknown ID sets the phrase
    ''' Save checks for. No ID unlocks the criteria. The finally block always records the ID in
    ''' mintEvent.
    ''' </summary>
    Private Sub SetEvent(ByVal sender As Object, ByVal e As EventSelectedEventArgs)

        Dim strEvents As New StringBuilder
        Dim lngEventID As Int32
        Dim objRow As DataRow, strData As String
        Dim dteData As DateTime

        Me.Cursor = Cursors.WaitCursor
        Try
            lngEventID = StdFuncs.DenullInteger(cboEvents.EventID())
            If lngEventID > 0 Then

                objRow = SpreadSheetFunctions.GetEventRow(mstrOrgCode, lngEventID)

                If Not objRow Is Nothing Then

                    ' The event ID is kept (False), and only the criteria and description are
                    ' cleared before the event's own values are applied.
                    ClearEventControls(False)

                    'Do not call setselected value as it automatically will pick up the first selection
                    strData = StdFuncs.DenullString(objRow("EV200_EVT_CATEGORY"))
                    mltCategory.SetSelectedValue(strData)
                    strData = StdFuncs.DenullString(objRow("EV200_EVT_CLASS"))
                    mltClass.SetSelectedValue(strData)
                    strData = StdFuncs.DenullString(objRow("EV200_EVT_TYPE"))
                    mltType.SetSelectedValue(strData)
                    strData = StdFuncs.DenullString(objRow("EV200_EVT_STATUS"))
                    cboStatusFrom.SetSelectedValue(strData)
                    ' Both status ends are set to the event's single status, and both dates below
                    ' to its out date, so the criteria describe exactly this event.
                    cboStatusTo.SetSelectedValue(strData)

                    dteData = StdFuncs.DenullDateTime(objRow("EV200_EVT_OUT_DATE"))
                    If dteData <> USIConstants.NullDate Then
                        Me.objEndDateFrom.SetDate(dteData, False)
                        Me.objEndDateTo.SetDate(dteData, False)
                    End If

                    strData = StdFuncs.DenullString(objRow("EV200_EVT_DESC"))
                    lblEventDesc.Text = strData
                    ' Places the description just right of the event combo, 3 pixels past its
                    ' edge.
                    lblEventDesc.Left = cboEvents.Left + cboEvents.Width + 3

                    mltCategory.Enabled = False
                    mltClass.Enabled = False
                    mltType.Enabled = False
                    cboStatusFrom.Enabled = False
                    cboStatusTo.Enabled = False
                    objEndDateFrom.Enabled = False
                    objEndDateTo.Enabled = False

                Else
                    lblEventDesc.Text = USIOffice.Phrases.LookUp(1041)
                End If
            Else
                lblEventDesc.Text = ""
                mltCategory.Enabled = True
                mltClass.Enabled = True
                mltType.Enabled = True
                cboStatusFrom.Enabled = True
                cboStatusTo.Enabled = True
                objEndDateFrom.Enabled = True
                objEndDateTo.Enabled = True

            End If
        Finally
            mintEvent = CType(cboEvents.EventID, Integer)

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Handles the combo's RefreshSelectedEvent event. It does nothing when the ID equals the last
    ''' one processed, so the criteria are not cleared and filled again.
    ''' </summary>
    Private Sub cboEvents_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEvents.RefreshSelectedEvent

        If mintEvent = CType(cboEvents.EventID, Integer) Then Exit Sub

        SetEvent(Me, Nothing)

    End Sub

    Private Sub cboSource_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboSource.USISelectionChanged

        ' During load the panel is left alone, and Load calls ShowHideCurrency once at the end.
        If mblnLoaded Then
            ShowHideCurrency()
        End If
    End Sub

    ''' <summary>
    ''' Shows the currency panel only in Column mode after load, for one of the listed
    ''' currency-aware sources, and only when the organization has more than one posting currency.
    ''' Example: source "GL010" with one currency keeps it hidden, and with two shows it.
    ''' </summary>
    Private Sub ShowHideCurrency()
        If mstrMode = Mode.Column Then
            If mblnLoaded Then

                Select Case StdFuncs.DenullString(cboSource.SelectedValue)
                    Case "GL010", "GL020", "GL050", "GL220", "JE010", "JE012", "JE014", "JE015"

                        If mobjCurrencies Is Nothing Then
                            panCurrency.Visible = False
                        ElseIf mobjCurrencies.Count <= 1 Then
                            panCurrency.Visible = False
                        Else
                            panCurrency.Visible = True
                        End If

                    Case Else
                        panCurrency.Visible = False
                End Select
            End If
        Else
            panCurrency.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both status combos share this handler, so whichever one changed is passed on and gets focus
    ''' back if the range is reversed.
    ''' </summary>
    Private Sub cboStatus_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStatusTo.SelectionChangeCommitted, cboStatusFrom.SelectionChangeCommitted
        ValidateStatusRange(sender)
    End Sub

    ''' <summary>
    ''' After load, every change of the event choice reapplies the event controls; during load Load
    ''' calls EnableEventInfo itself.
    ''' </summary>
    Private Sub cboUseEvent_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboUseEvent.USISelectionChanged
        If mblnLoaded Then EnableEventInfo()
    End Sub

    ''' <summary>
    ''' The flag decides whether the event ID is reset to 0. The description, category, class, type,
    ''' both statuses and both end dates are always cleared.
    ''' </summary>
    Private Sub ClearEventControls(ByVal ablnClearEventControl As Boolean)
        If ablnClearEventControl Then cboEvents.LoadEvent(Me.mstrOrgCode, 0)
        lblEventDesc.Text = ""
        mltCategory.SetSelectedValue("")
        mltClass.SetSelectedValue("")
        mltType.SetSelectedValue("")

        cboStatusTo.SetSelectedValue(String.Empty)
        cboStatusFrom.SetSelectedValue(String.Empty)

        objEndDateTo.SetDate(0, True)
        objEndDateFrom.SetDate(0, True)

    End Sub

    ''' <summary>
    ''' "W" and "S" copy the parent's effective event settings from mtblLoadDefaults. When that
    ''' parent entry is missing, a message is shown and the choice falls back to "N". Any other
    ''' value is handled from the combo's own letter.
    ''' </summary>
    Private Sub EnableEventInfo()
        Try
            Dim objRow As DataRow
            Select Case CStr(cboUseEvent.SelectedValue)
                Case "W"
                    objRow = mtblLoadDefaults.Rows.Find(New Object() {"W", "*"})
                    If Not objRow Is Nothing Then
                        EnableEventControls(objRow)
                    Else
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        cboUseEvent.SetSelectedValue("N")
                    End If

                Case "S"
                    objRow = mtblLoadDefaults.Rows.Find(New Object() {"S", mstrCodeName})
                    If Not objRow Is Nothing Then
                        EnableEventControls(objRow)
                    Else
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        cboUseEvent.SetSelectedValue("N")

                    End If

                Case Else 'Criteria
                    EnableEventControls()

            End Select
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Clears everything, then applies one of three states. "Y" locks all criteria. A parent row
    ''' copies the parent's event or criteria and locks what the parent set, leaving the rest
    ''' editable. No row enables all criteria for "N" and disables them for other letters. During
    ''' load this level's saved values then fill the enabled controls, and a positive event ID
    ''' always locks the criteria.
    ''' </summary>
    Private Sub EnableEventControls(Optional ByVal aobjDefaultRow As DataRow = Nothing)
        Dim blnState As Boolean
        Dim strUseTransInfo As String
        Dim intEventID As Integer
        Dim strCategory As String
        Dim strClass As String
        Dim strType As String
        Dim strBegStatus As String
        Dim strEndStatus As String
        Dim dteBegDate As Date
        Dim dteEndDate As Date

        ClearEventControls(True)

        If aobjDefaultRow Is Nothing Then
            strUseTransInfo = StdFuncs.DenullString(cboUseEvent.SelectedValue)
        Else
            ' With a parent row, its EventYDN decides the state instead of this form's own choice.
            strUseTransInfo = StdFuncs.DenullString(aobjDefaultRow("EventYDN"))
        End If


        If strUseTransInfo = "Y" Then
            If strUseTransInfo = "Y" Then
                cboEvents.LoadEvent(Me.mstrOrgCode, 0)
                lblEventDesc.Text = USIOffice.Phrases.LookUp(1029)
            End If

            cboEvents.Enabled = False
            btnSelEvent.Enabled = False
            mltCategory.Enabled = False
            mltClass.Enabled = False
            mltType.Enabled = False
            cboStatusFrom.Enabled = False
            cboStatusTo.Enabled = False
            objEndDateFrom.Enabled = False
            objEndDateTo.Enabled = False
        Else
            If Not aobjDefaultRow Is Nothing Then
                ' An empty parent setting shows the LookUp(1009) phrase as the event description.
                If strUseTransInfo = "" Then
                    lblEventDesc.Text = USIOffice.Phrases.LookUp(1009)
                End If

                intEventID = StdFuncs.DenullInteger(aobjDefaultRow("Event"))
                strCategory = StdFuncs.DenullString(aobjDefaultRow("Category"))
                strClass = StdFuncs.DenullString(aobjDefaultRow("Class"))
                strType = StdFuncs.DenullString(aobjDefaultRow("EventType"))
                strBegStatus = StdFuncs.DenullString(aobjDefaultRow("StatusFrom"))
                strEndStatus = StdFuncs.DenullString(aobjDefaultRow("StatusTo"))
                dteBegDate = StdFuncs.DenullDateTime(aobjDefaultRow("EndDateFrom"))
                dteEndDate = StdFuncs.DenullDateTime(aobjDefaultRow("EndDateTo"))

                ' A parent event fixes the whole criteria set, so only the event is shown and the
                ' criteria stay cleared and disabled.
                If intEventID <> 0 Then
                    cboEvents.LoadEvent(Me.mstrOrgCode, intEventID)
                    cboEvents.Enabled = False
                    btnSelEvent.Enabled = False

                Else

                    cboEvents.Enabled = False
                    btnSelEvent.Enabled = False

                    'We therefore have criteria and must check the individual values to see if any were specified.
                    If strCategory <> String.Empty Then
                        mltCategory.SetSelectedValues(strCategory, ","c, False, True)
                        mltCategory.Enabled = False
                    Else
                        mltCategory.Enabled = True
                    End If
                    If strClass <> String.Empty Then
                        mltClass.SetSelectedValues(strClass, ","c, False, True)
                        mltClass.Enabled = False
                    Else
                        mltClass.Enabled = True
                    End If
                    If strType <> String.Empty Then
                        mltType.SetSelectedValues(strType, ","c, False, True)
                        mltType.Enabled = False
                    Else
                        mltType.Enabled = True
                    End If
                    ' Status is locked as a pair when the parent set either end, so a half-range
                    ' from the parent cannot be completed here.
                    If strBegStatus <> String.Empty OrElse strEndStatus <> String.Empty Then
                        cboStatusFrom.SetSelectedValue(strBegStatus)
                        cboStatusTo.SetSelectedValue(strEndStatus)
                        cboStatusFrom.Enabled = False
                        cboStatusTo.Enabled = False
                    Else
                        cboStatusFrom.Enabled = True
                        cboStatusTo.Enabled = True
                    End If
                    If dteBegDate <> USIConstants.NullDate OrElse dteEndDate <> USIConstants.NullDate Then
                        objEndDateFrom.SetDate(dteBegDate, False)
                        objEndDateTo.SetDate(dteEndDate, False)
                        objEndDateFrom.Enabled = False
                        objEndDateTo.Enabled = False
                    Else
                        objEndDateFrom.Enabled = True
                        objEndDateTo.Enabled = True
                    End If
                End If
            Else
                ' Only "N" lets the user enter criteria. Other letters reset the event ID and
                ' disable every control.
                If strUseTransInfo = "N" Then
                    blnState = True
                Else
                    cboEvents.LoadEvent(Me.mstrOrgCode, 0)
                    blnState = False
                End If

                cboEvents.Enabled = blnState
                btnSelEvent.Enabled = blnState
                mltCategory.Enabled = blnState
                mltClass.Enabled = blnState
                mltType.Enabled = blnState
                cboStatusFrom.Enabled = blnState
                cboStatusTo.Enabled = blnState
                objEndDateFrom.Enabled = blnState
                objEndDateTo.Enabled = blnState
            End If
        End If

        ' Only during load, and only when this level has its own row, are its saved event and
        ' criteria put into the controls the rules above left enabled. After load this step is
        ' skipped, so a choice change does not bring back old values.
        If Not mblnLoaded AndAlso Not mobjRow Is Nothing Then

            intEventID = StdFuncs.DenullInteger(mobjRow("Event"))
            strCategory = StdFuncs.DenullString(mobjRow("Category"))
            strClass = StdFuncs.DenullString(mobjRow("Class"))
            strType = StdFuncs.DenullString(mobjRow("EventType"))
            strBegStatus = StdFuncs.DenullString(mobjRow("StatusFrom"))
            strEndStatus = StdFuncs.DenullString(mobjRow("StatusTo"))
            dteBegDate = StdFuncs.DenullDateTime(mobjRow("EndDateFrom"))
            dteEndDate = StdFuncs.DenullDateTime(mobjRow("EndDateTo"))

            ' The saved event ID is restored only when the choice is "N" and the event combo is
            ' enabled.
            If StdFuncs.DenullString(cboUseEvent.SelectedValue()) = "N" AndAlso cboEvents.Enabled Then
                cboEvents.LoadEvent(Me.mstrOrgCode, intEventID)

            End If

            ' Criteria are restored only when no event is selected, because an event locks them.
            If StdFuncs.DenullInteger(cboEvents.EventID) <= 0 Then
                If mltCategory.Enabled Then mltCategory.SetSelectedValues(strCategory, ","c, False, True)
                If mltClass.Enabled Then mltClass.SetSelectedValues(strClass, ","c, False, True)
                If mltType.Enabled Then mltType.SetSelectedValues(strType, ","c, False, True)
                If cboStatusFrom.Enabled Then cboStatusFrom.SetSelectedValue(strBegStatus)
                If cboStatusTo.Enabled Then cboStatusTo.SetSelectedValue(strEndStatus)
                If objEndDateFrom.Enabled Then objEndDateFrom.SetDate(dteBegDate, False)
                If objEndDateTo.Enabled Then objEndDateTo.SetDate(dteEndDate, False)
            End If

        End If
        If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then

            ' Established that once an Event ID is selected, the bottom controls need to be disabled
            mltCategory.Enabled = False
            mltClass.Enabled = False
            mltType.Enabled = False
            cboStatusFrom.Enabled = False
            cboStatusTo.Enabled = False
            objEndDateFrom.Enabled = False
            objEndDateTo.Enabled = False

        ElseIf lblEventDesc.Text <> USIOffice.Phrases.LookUp(1029) AndAlso lblEventDesc.Text <> USIOffice.Phrases.LookUp(1009) Then
            lblEventDesc.Text = ""
        End If

    End Sub

    Private Sub chkFYP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        EnableFYP()

    End Sub

    ''' <summary>
    ''' After load a new group reloads the source list. During load LoadData calls LoadSource itself
    ''' after choosing the group.
    ''' </summary>
    Private Sub cboGroup_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboGroup.USISelectionChanged
        If mblnLoaded Then
            LoadSource()
        End If
    End Sub

    ''' <summary>
    ''' EnableFYP clears and disables the combos when prompting; when the box is unchecked, focus
    ''' moves to the begin period.
    ''' </summary>
    Private Sub chkPromptFYP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPromptFYP.CheckedChanged

        EnableFYP()
        If cboBegFYP.Enabled Then cboBegFYP.Focus()

    End Sub

    ''' <summary>
    ''' Keeps the date range ordered. A valid From with an empty or invalid To copies From into To,
    ''' and an earlier To is raised to From. Example: From 2024-05-10 and To 2024-05-01 → To becomes
    ''' 2024-05-10.
    ''' </summary>
    Private Sub objEndDateFrom_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles objEndDateFrom.Leave

        If objEndDateFrom.IsValidDate() Then
            If Not objEndDateTo.IsValidDate() Then
                objEndDateTo.SetDate(objEndDateFrom.GetDate(), False)
            ElseIf objEndDateTo.GetDate() < objEndDateFrom.GetDate() Then
                objEndDateTo.SetDate(objEndDateFrom.GetDate(), False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty end, or a begin after the end, sets the end to the begin. Example: begin "202406"
    ''' and end "202403" → end becomes "202406". Fixed-width strings keep this comparison in period
    ''' order.
    ''' </summary>
    Private Sub cboBegFYP_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBegFYP.Leave
        Dim strBegFYP As String
        Dim strEndFYP As String

        strBegFYP = StdFuncs.DenullString(cboBegFYP.SelectedValue)
        strEndFYP = StdFuncs.DenullString(cboEndFYP.SelectedValue)

        If strEndFYP = String.Empty OrElse strBegFYP > strEndFYP Then
            cboEndFYP.SetSelectedValue(strBegFYP)
        End If

    End Sub

    ''' <summary>
    ''' SortedList.Add throws on a key that already exists, so aobjData must not already hold any
    ''' key added here. The prompt's "EventType" value is stored under "Type".
    ''' </summary>
    Private Sub GetPromptValues(ByRef aobjData As SortedList, ByVal ablnPromptFYP As Boolean, ByVal ablnPromptEvent As Boolean, ByRef ablnCancel As Boolean)

        'Purpose:    Display the EventPrompt window with the passed in values.  If the user cancels the window, pass
        '               back an ablnCancel value, if the user saves values, apply them to the passed in object.
        'Parameters: ByRef aobjData As SortedList - The data sortedlist.  Contains several different objects, some
        '                data for the main window and other data to pass into the prompt window.
        '            ByVal ablnPromptFYP As Boolean - Is the fiscal year/periods prompted at runtime?
        '            ByVal ablnPromptEvent As Boolean - Is the event prompted for at runtime?
        '            ByRef ablnCancel As Boolean - If the user hits cancel pass 'true' back for cancel.

        'Pass the Mode, PromptsFYP, and PromptsEvent criteria required for the EventPrompt window.
        mobjPrompt = OpenPrompt(mstrMode, ablnPromptFYP, ablnPromptEvent, mobjRow)

        'If the user hits "cancel" on the Prompt window, abort the save process and return.
        If mobjPrompt Is Nothing Then
            ablnCancel = True
            Exit Sub
        End If

        'Add all of the Prompts values that we picked up from the EventPrompt window.
        If ablnPromptFYP Then
            aobjData.Add("BegFYP", StdFuncs.DenullString(mobjPrompt.Item("BegFYP")))
            aobjData.Add("EndFYP", StdFuncs.DenullString(mobjPrompt.Item("EndFYP")))
        End If
        If ablnPromptEvent Then
            With mobjPrompt
                aobjData.Add("Event", StdFuncs.DenullInteger(mobjPrompt.Item("Event")))
                aobjData.Add("EventDesc", StdFuncs.DenullString(mobjPrompt.Item("EventDesc")))
                aobjData.Add("Category", StdFuncs.DenullString(mobjPrompt.Item("Category")))
                aobjData.Add("CategoryDisplay", StdFuncs.DenullString(mobjPrompt.Item("CategoryDisplay")))
                aobjData.Add("Class", StdFuncs.DenullString(mobjPrompt.Item("Class")))
                aobjData.Add("ClassDisplay", StdFuncs.DenullString(mobjPrompt.Item("ClassDisplay")))
                aobjData.Add("Type", StdFuncs.DenullString(mobjPrompt.Item("EventType")))
                aobjData.Add("TypeDisplay", StdFuncs.DenullString(mobjPrompt.Item("TypeDisplay")))
                aobjData.Add("StatusFrom", StdFuncs.DenullString(mobjPrompt.Item("StatusFrom")))
                aobjData.Add("StatusFromDisplay", StdFuncs.DenullString(mobjPrompt.Item("StatusFromDisplay")))
                aobjData.Add("StatusTo", StdFuncs.DenullString(mobjPrompt.Item("StatusTo")))
                aobjData.Add("StatusToDisplay", StdFuncs.DenullString(mobjPrompt.Item("StatusToDisplay")))
                aobjData.Add("EndDateFrom", StdFuncs.DenullDateTime(mobjPrompt.Item("EndDateFrom")))
                aobjData.Add("EndDateTo", StdFuncs.DenullDateTime(mobjPrompt.Item("EndDateTo")))
            End With

        End If
    End Sub

    Private Function OpenPrompt(ByVal aintMode As Integer, ByVal ablnPromptFYP As Boolean, ByVal ablnPromptEvent As Boolean, ByVal aobjRow As DataRow) As SortedList
        'This function builds the necessary structures for the EventPrompt window.  To open the 
        'eventPrompt window, the Prompt Values from the workbook need to be parsed into their
        'component parts, and then applied to the EventPrompt window.

        Dim objPromptsList As New SortedList
        Dim frmChild As USIExcelBaseForm
        Dim blnFormOpened As Boolean
        Dim objPromptValues As New Hashtable
        Dim strPromptValues As String
        Dim strPromptValue As String
        ' Matches the literal three-character separator "!#^" that splits the workbook's prompt
        ' string into key=value pieces.
        Dim objfilter As New Regex("\!\#\^")

        'The Prompts can only be accessed in windows that have a data row to set the prompt values.  So we
        'check to see that the row is there. If not, show a message and get out.
        If aobjRow Is Nothing Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1054), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1003))
            Return Nothing
        End If

        'Get the current prompt string from the workbook
        'GetPromptStringNew uses a different regular expression pattern
        strPromptValues = USIWorkbook2.GetPromptStringNew(ThisWorkbook)

        ' Each non-empty piece is split at "=", the first part becoming the key and the second the
        ' value. Example: "A=1!#^B=2" gives A→1 and B→2. Text after a second "=" is dropped, and a
        ' repeated key makes Hashtable.Add throw.
        For Each strPromptValue In objfilter.Split(strPromptValues)
            'Parse the Prompt String (XX101) and add the values to a
            'hashtable.
            If strPromptValue.Split("="c)(0) <> String.Empty Then
                objPromptValues.Add(strPromptValue.Split("="c)(0), strPromptValue.Split("="c)(1))
            End If
        Next

        'Add the Mode (Workbook, Worksheet, or Column) value to the SortedList to pass to the child window 
        objPromptsList.Add("Mode", aintMode)
        'Add the OrgCode
        objPromptsList.Add("OrgCode", mstrOrgCode)

        'Add the boolean values telling us to prompt for either the Fiscal Year/Periods or
        'the Event Attributes.
        objPromptsList.Add("PromptFYP", ablnPromptFYP)
        objPromptsList.Add("PromptEvent", ablnPromptEvent)

        'Add the row associated with the level we are working with.  This row contains all of the column or other
        'Mode Level specific information attached to the Prompt  and the Default Values.
        objPromptsList.Add("Data", aobjRow)
        'The Excel Application
        objPromptsList.Add("Application", ThisApplication)

        'The USIWorkbook object.  This object contains some common properties and a way
        'to check out rows and col of this workbook.
        objPromptsList.Add("USIWorkbook", mobjUSIWorkbook)

        objPromptsList.Add("PromptValues", objPromptValues)

        'Now we have to set additional data fields for the various different modes.
        Select Case aintMode
            ' Sheet and column prompts also get the sheet code name, the column number for
            ' columns, and the level's title from the row.
            Case Mode.Sheet
                objPromptsList.Add("Sheet", CStr(aobjRow.Item("ID")))
                objPromptsList.Add("Title", StdFuncs.DenullString(aobjRow.Item("Title")))
            Case Mode.Column
                objPromptsList.Add("Sheet", CStr(aobjRow.Item("Sheet")))
                objPromptsList.Add("Column", CInt(aobjRow.Item("Column")))
                objPromptsList.Add("Title", StdFuncs.DenullString(aobjRow.Item("Title")))
        End Select

        ' The PromptEntered handler is attached before the window opens modally, so mobjPrompt is
        ' filled while it is open. A Cancel result returns Nothing without reading it.
        frmChild = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventPrompt), objPromptsList, blnFormOpened, True, Nothing)
        AddEventHandler(frmChild, "PromptEntered", New USIEventHandler(AddressOf SetPromptValues))

        If WindowManager.Ref.OpenWindow(frmChild, True) = DialogResult.Cancel Then
            Return Nothing
        End If

        'Puts the object into place in the sub which calls this sub.
        Return mobjPrompt

    End Function

    ''' <summary>
    ''' Stores the prompt values raised by the prompt window; event data of Nothing clears them.
    ''' </summary>
    Private Sub SetPromptValues(ByVal sender As Object, ByVal e As USIEventArgs)
        If Not e Is Nothing Then
            mobjPrompt = CType(e.mobjData, SortedList)
        Else
            mobjPrompt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Applies the row-description rules whenever the box is toggled.
    ''' </summary>
    Private Sub chkContainsRowDesc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkContainsRowDesc.CheckedChanged
        EnableRowDesc()
    End Sub

    ''' <summary>
    ''' Checked: the column holds row descriptions, so prompting, event choice, group and source are
    ''' cleared, the transaction group is disabled, and the source, group and period controls are
    ''' locked. Unchecked: after load the period rules are reapplied and the inherited offsets
    ''' re-enabled, source and group are enabled again, and the transaction group too unless a
    ''' parent hides events.
    ''' </summary>
    Private Sub EnableRowDesc()
        If chkContainsRowDesc.Checked = True Then
            chkPromptFYP.Checked = False
            ' The event choice is cleared and EnableEventInfo run, so the event criteria are
            ' emptied and disabled before the whole transaction group is disabled.
            cboUseEvent.SetSelectedValue(String.Empty)
            EnableEventInfo()
            grpTransactionInfo.Enabled = False
            cboGroup.SetSelectedValue(String.Empty)
            LoadSource()
            cboSource.SetSelectedValue(String.Empty)
            cboSource.Enabled = False
            cboGroup.Enabled = False
            cboBegFYP.Enabled = False
            cboEndFYP.Enabled = False
            nmkRelYear.Enabled = False
            nmkRelPeriod.Enabled = False
            chkPromptFYP.Enabled = False



        ElseIf chkContainsRowDesc.Checked = False Then
            ' During load EnableFYP has already run, so the period rules are reapplied only after
            ' load.
            If Me.mblnLoaded = True Then
                EnableFYP()
                If mblnDisableFYP Then
                    nmkRelYear.Enabled = True
                    nmkRelPeriod.Enabled = True
                End If
            End If
            cboSource.Enabled = True
            cboGroup.Enabled = True
            If Not mblnHideEvent Then
                grpTransactionInfo.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' After load a new organization reloads the column's currency list, and the adjust-period box
    ''' is checked by default and its visibility recomputed for the new selection.
    ''' </summary>
    Private Sub cboOrg_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboOrg.USISelectionChanged
        If mblnLoaded Then
            LoadCurrencies()

            chkAdjustFYP.Checked = True
            SetAdjustFYPVisible()
        End If

    End Sub

    ''' <summary>
    ''' Reads the sheet's "USICodeName" custom property, scanning the 1-based collection and taking
    ''' the first match. Returns an empty string when the sheet has no such property.
    ''' </summary>
    Public Shared Function GetCodeName(ByVal aobjSheet As Microsoft.Office.Interop.Excel.Worksheet) As String
        Dim strResult As String = ""

        For i As Integer = 1 To aobjSheet.CustomProperties.Count
            If aobjSheet.CustomProperties(i).Name = "USICodeName" Then
                strResult = aobjSheet.CustomProperties(i).Value.ToString
                Exit For
            End If
        Next i
        Return strResult

    End Function

    ''' <summary>
    ''' Resets the event combo to no event for the form's organization. EnableEventControls later
    ''' restores a saved ID during load.
    ''' </summary>
    Private Sub LoadEvents()
        cboEvents.LoadEvent(mstrOrgCode, 0)
    End Sub

End Class
