' Backs the event-defaults dialog that edits workbook, worksheet or column defaults in an Excel
' workbook. SetFormData must run before the form loads: it stores the caller's tables and Excel
' objects and sets the mode, window ID and defaults table. Load then builds a map from sheet code
' names to sheet names and loads existing defaults through SpreadSheetFunctions. It picks the
' target sheet and range, and InitializeDisplay fills every list before LoadData and the Enable
' routines run. Flags set early, such as mblnAllowGLRetrieval from CheckSecurity and mblnEnableGL
' from Load, decide which groups and tabs later steps offer.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel

Partial Public Class wdEventDefaults
  Inherits USIExcelBaseForm

#Region "Overriden Procedures"

  ''' <summary>
  ''' A return of 0 from HasAccess for this organization and code 1110 turns the GL retrieval flag
  ''' on, and any other return turns it off. LoadGroups later needs this flag and mblnEnableGL both
  ''' set before it adds the journal entry and budget transaction groups. The base class result is
  ''' returned unchanged.
  ''' </summary>
  Public Overrides Function CheckSecurity() As Boolean

    If SecurityManager.HasAccess(mstrOrgCode, 1110, True) = 0 Then
      mblnAllowGLRetrieval = True
    Else
      mblnAllowGLRetrieval = False
    End If

    Return MyBase.CheckSecurity

  End Function

  ''' <summary>
  ''' A non-generic SortedList returns Nothing for a missing key. An absent entry therefore leaves
  ''' its field Nothing and fails later, except OrgCode, whose ToString fails here. Only Code is
  ''' checked with Contains before it is read.
  ''' </summary>
  Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)

    mstrOrgCode = aobjData.Item("OrgCode").ToString
    mstrMode = aobjData.Item("Mode")
    mtblWorkbook = aobjData.Item("WorkbookDefaults")
    mtblWorksheets = aobjData.Item("SheetDefaults")
    mtblColumns = aobjData.Item("ColumnDefaults")
    mtblRows = aobjData.Item("RowRetrievals")
    mtblCells = aobjData.Item("CellRetrievals")
    mobjDocInfo = aobjData.Item("DocInfo")
    mtblSources = aobjData.Item("Source")
    mobjType = aobjData.Item("Type")
    ThisApplication = aobjData.Item("Application")
    ThisWorkbook = aobjData.Item("Workbook")
    mobjUSIWorkbook = aobjData.Item("USIWorkbook")

    ' Code is present only when the dialog is opened from retrievals. Load reads it as a range
    ' address in Column mode and as a sheet code name in Sheet mode.
    If aobjData.Contains("Code") Then
      mblnFromRetrievals = True
      mstrCode = aobjData.Item("Code")
    End If

    ' The mode picks the window ID that Load passes to LoadSettings. It also picks which of the
    ' three incoming tables mtblDefaults refers to, so mtblDefaults and the matching field hold
    ' the same table object. A mode matching no case leaves both fields unchanged.
    Select Case mstrMode
      Case wdEventDefaults.Mode.WorkBook
        mstrWindowID = "EX6438"
        mtblDefaults = aobjData.Item("WorkbookDefaults")
      Case wdEventDefaults.Mode.Sheet
        mstrWindowID = "EX6439"
        mtblDefaults = aobjData.Item("SheetDefaults")
      Case wdEventDefaults.Mode.Column
        mstrWindowID = "EX6440"
        mtblDefaults = aobjData.Item("ColumnDefaults")
    End Select

  End Sub

  ''' <summary>
  ''' Pairs each message ID with its default English text through MapMessage, so later lookups by
  ''' those IDs have text to show.
  ''' </summary>
  Public Overrides Sub BuildPhraseMap()

    MapMessage(MsgEventJobID, "Event/Job ID:")
    MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
    MapMessage(MsgInfoChanged, "Apply Changes")
    MapMessage(MsgSaveChangesFirst, "Please save your changes before executing this option.")
    MapMessage(MsgPrompt, "Prompt at Run Time")
    MapMessage(MsgUseWorkBook, "Relative to Workbook")
    MapMessage(MsgUseSheet, "Relative to Sheet")
    MapMessage(MsgUseBelow, "Enter Fiscal Period")
    MapMessage(MsgEventInfoBelow, "Event Information Below")
    MapMessage(MsgBookingInformationBelow, "Booking Information Below")
    MapMessage(MsgAll, "*ALL")
    MapMessage(MsgNone, "*NONE")
    MapMessage(MsgDisable, "*DISABLE")
    MapMessage(MsgAttachedEvent, "Selected Event")
    MapMessage(MsgEvent, "EVENT MASTER")
    MapMessage(MsgSpreadsheetInformation, "SPREADSHEET DEFAULTS")
    MapMessage(MsgBudgetTransactions, "BUDGET TRANSACTIONS")
    MapMessage(MsgJournalEntries, "JOURNAL ENTRIES")
    MapMessage(MsgMeetings, "MEETINGS")
    MapMessage(MsgFunctions, "FUNCTIONS")
    MapMessage(MsgIssue, "ISSUES")
    MapMessage(MsgAccounts, "ACCOUNTS")
    MapMessage(MsgReceivables, "RECEIVABLES")
    MapMessage(MsgOrdered, "ORDERED")
    MapMessage(MsgActual, "ACTUAL")
    MapMessage(MsgForecasted, "FORECASTED")
    MapMessage(MsgUtilization, "UTILIZATION")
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
    MapMessage(MsgUseBookingInfoInvalid, "The Utilization Information Default referenced is invalid or does not exist.")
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
    MapMessage(MsgInvalidEventDateRangePrompt, "The Event Move Out Date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
    MapMessage(MsgInvalidEventDatePrompt, "An invalid event Move Out Date was entered.  Please enter a valid event Move Out Date.")
    MapMessage(MsgInvalidBookDateRangePrompt, "The Booking Date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
    MapMessage(MsgInvalidBookDatePrompt, "An invalid Booking Date was entered.  Please enter a valid event Booking Date.")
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
    MapMessage(MsgDirect, "Direct")
    MapMessage(MsgIndirect, "Indirect")
    MapMessage(MsgReleased, "Released")

  End Sub

  Private Sub wdEventDefaults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Dim objFunctions As New SpreadSheetFunctions
    Dim objSheet As Excel.Worksheet
    Dim strCodeName As String = String.Empty

    mstrMenuCode = "*NA"
    mstrMenuLineCode = "0000"

    ' mstrWindowID comes from SetFormData, so settings for the wrong window would load if that
    ' call had not run first.
    LoadSettings(mstrWindowID)

    mobjSheetNames = New Hashtable

    ' This builds a map from the USICodeName custom property to the sheet name. Hashtable.Add
    ' throws if two sheets yield the same non-empty key.
    For Each objSheet In ThisApplication.Worksheets
      ' The key is reset for each sheet, so a sheet without the custom property gets an empty key
      ' instead of the previous sheet's code name.
      strCodeName = String.Empty
      For intIndex As Integer = 1 To objSheet.CustomProperties.Count
        If objSheet.CustomProperties.Item(intIndex).Name = "USICodeName" Then
          strCodeName = objSheet.CustomProperties.Item(intIndex).Value.ToString
          Exit For
        End If
      Next
      If strCodeName <> String.Empty OrElse Not mobjSheetNames.ContainsKey(strCodeName) Then
        mobjSheetNames.Add(strCodeName, objSheet.Name)
      End If
    Next

    ' mblnEnableGL is set here, before InitializeDisplay, because LoadGroups and LoadDefaults both
    ' read it.
    If mobjType = WorkbookType.GL Then
      mblnEnableGL = True
    End If

    ' Payroll and Labor workbooks lose the utilization tab, matching LoadGroups and
    ' InitializeDisplay, which load utilization data only for GL and T_E workbooks.
    If mobjType = WorkbookType.Payroll OrElse mobjType = WorkbookType.Labor Then
      tabMain.TabPages.Remove(tabUtilization)
    End If

    ' The organization's GL period count is read once. It goes to the helper before LoadDefaults
    ' runs and stays in mintMaxPeriod for the relative-period shift in this form's own
    ' LoadDefaults.
    mintMaxPeriod = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)
    objFunctions.MaxGLPeriods = mintMaxPeriod
    objFunctions.DocumentInfo = mobjDocInfo

    ' Existing workbook, worksheet and column defaults are loaded with the code-name map built
    ' above. The result is kept in mtblLoadDefaults.
    mtblLoadDefaults = objFunctions.LoadDefaults(ThisApplication, ThisWorkbook, mtblWorkbook, mtblWorksheets, mtblColumns, mstrOrgCode, mobjSheetNames, False, mobjType, "")

    ' The target sheet and range depend on how the dialog was opened. In Column mode from
    ' retrievals, Code is an address and the sheet is that range's sheet. In Sheet mode, Code is
    ' looked up in the code-name map and the range is cell A1. In every other case the active
    ' cell's whole column and the active sheet are used.
    If mblnFromRetrievals Then
      If mstrMode = wdEventDefaults.Mode.Column Then
        mrngRange = ThisApplication.Range(mstrCode)
        mshSheet = mrngRange.Worksheet
      ElseIf mstrMode = wdEventDefaults.Mode.Sheet Then
        mshSheet = ThisApplication.Worksheets(mobjSheetNames.Item(mstrCode))
        mrngRange = mshSheet.Cells(1, 1)
      Else
        mrngRange = Me.ThisApplication.ActiveCell.EntireColumn
        mshSheet = Me.ThisApplication.ActiveSheet()
      End If
    Else
      mrngRange = Me.ThisApplication.ActiveCell.EntireColumn
      mshSheet = Me.ThisApplication.ActiveSheet()
    End If
    ' The code name must be set before InitializeDisplay, because LoadDefaults uses it in Column
    ' mode to find this sheet's row in the worksheet defaults.
    mstrCodeName = USIWorkbook2.GetCodeName(mshSheet)

    InitializeDisplay()
    LoadData()
    EnableFYP()
    EnableEventInfo()

    If mobjType = WorkbookType.T_E OrElse mobjType = WorkbookType.GL Then
      EnableUtilizationInfo()
    End If

    ' Setting the value of the descriptions flag
    EnableRowDesc()

    ' The loaded flag is set only after all display, data and enabling steps have finished.
    mblnLoaded = True

    ' A T_E workbook keeps the utilization tab but loses the GL tab, and removing it after loading
    ' leaves the earlier setup untouched.
    If mobjType = WorkbookType.T_E Then
      tabMain.TabPages.Remove(tabGL)
    End If

    tabMain.SelectedTab = tabEvent

  End Sub

#End Region

#Region "Form Initialization Methods"

  ''' <summary>
  ''' LoadGroups must run before LoadSource, because LoadSource filters sources by the group
  ''' currently selected in cboGroup. LoadDefaults runs last and fills only the fiscal period
  ''' fields, without touching any list.
  ''' </summary>
  Private Sub InitializeDisplay()

    LoadContracts()
    LoadFiscalPeriod()
    LoadEvents()
    LoadEvent()
    ' Utilization choices and space information are loaded only for GL and T_E workbooks, the same
    ' types whose groups include utilization.
    If mobjType = WorkbookType.GL OrElse mobjType = WorkbookType.T_E Then
      LoadUseUtilization()
      LoadSpaceInfo()
    End If
    LoadGroups()
    LoadSource()
    LoadCategoryClassTypeStatus()
    LoadDefaults()

    ' Workbook and Sheet modes hide the source panel and the row-description checkbox, clear the
    ' group and take 24 pixels off the height. In Sheet mode the title is the sheet name followed
    ' by the Defaults phrase.
    Select Case mstrMode
      Case wdEventDefaults.Mode.WorkBook, wdEventDefaults.Mode.Sheet
        panSource.Visible = False
        cboGroup.SetSelectedValue(String.Empty)
        chkContainsRowDesc.Visible = False
        Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 24)
        If mstrMode = wdEventDefaults.Mode.Sheet Then
          Me.Text = mshSheet.Name & " " & USIOffice.Phrases.LookUp(PhraseIDs.Defaults)
        Else
          ' With the reduction above, Workbook mode ends 48 pixels shorter in total. It also hides
          ' the description panel and the relative year and period controls.
          Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 24)
          Me.Text = USIOffice.Phrases.LookUp(PhraseIDs.Workbook) & " " & USIOffice.Phrases.LookUp(PhraseIDs.Defaults)
          panDesc.Visible = False
          nmkRelYear.Visible = False
          nmkRelPeriod.Visible = False
          lblRelPeriod.Visible = False
        End If
      Case wdEventDefaults.Mode.Column
        ' The title names the column from the column number of mrngRange, so it depends on Load
        ' having set the range first.
        Me.Text = USIOffice.Phrases.LookUp(PhraseIDs.Column) & " " & USIWorkbook2.GetColumnName(ThisApplication, mrngRange.Column) & " " & USIOffice.Phrases.LookUp(PhraseIDs.Defaults)
    End Select

    ' The GL group box stays enabled only for GL workbooks, because mblnEnableGL is set for no
    ' other type.
    If mblnEnableGL = False Then
      grpGL.Enabled = False
    End If

  End Sub

  ''' <summary>
  ''' The contract combo stores CA200_SEQ as its value and shows COMP_CONTRACT.
  ''' </summary>
  Private Sub LoadContracts()

    Dim tblContracts As DataTable = wdEventDefaults.GetContractsTable()

    cboContract.LoadComboBox(tblContracts, "", False, False, False, False, "CA200_SEQ", "COMP_CONTRACT", True)

  End Sub

  ''' <summary>
  ''' Builds a two-column table whose columns have no type given, so they hold strings and the
  ''' sequence 0 is stored as "0". With the default argument the table holds a single blank row at
  ''' index 0. With False it has no rows.
  ''' </summary>
  Private Shared Function GetContractsTable(Optional ByVal ablnIncludeBlankRow As Boolean = True) As DataTable

    Dim tblData As DataTable
    Dim rowData As DataRow

    tblData = New DataTable

    tblData.Columns.Add("CA200_SEQ")
    tblData.Columns.Add("COMP_CONTRACT")

    If ablnIncludeBlankRow Then

      rowData = tblData.NewRow
      rowData.Item("CA200_SEQ") = 0
      rowData.Item("COMP_CONTRACT") = ""

      tblData.Rows.InsertAt(rowData, 0)

    End If

    Return tblData

  End Function

  ''' <summary>
  ''' Works out the fiscal period range and whether the period controls are locked, for Sheet and
  ''' Column modes only. Workbook mode leaves mstrBegFYP, mstrEndFYP and mblnDisableFYP as they
  ''' were. The workbook-level period applies first. In Column mode for GL workbooks, this sheet's
  ''' defaults either supply the period or shift the workbook period.
  ''' </summary>
  Private Sub LoadDefaults()

    Dim intBegFYM As Integer
    Dim intEndFYM As Integer
    Dim rowDefaults As DataRow = Nothing
    Dim objFunctions As SpreadSheetFunctions

    Try

      'Check if the column/sheet should use relative periods

      If mstrMode = wdEventDefaults.Mode.Sheet OrElse mstrMode = wdEventDefaults.Mode.Column Then

        Try
          ' Rows(0) throws on an empty workbook table. The inner Catch logs that case and leaves
          ' rowDefaults as Nothing, so the sheet level is then consulted.
          rowDefaults = mtblWorkbook.Rows(0)

        Catch ex As Exception
          'Ignore this error. The mtblWorkbook table can be empty
          ErrorHandler.LogException(ex, True)

        End Try

        ' Both periods are cleared first, so an empty or missing workbook row leaves no stale
        ' range.
        mstrBegFYP = String.Empty
        mstrEndFYP = String.Empty

        If Not rowDefaults Is Nothing Then

          mstrBegFYP = StdFuncs.DenullString(rowDefaults.Item("BegFYP"))

          ' Only a non-empty beginning period fixes the range and locks the period controls. The
          ' end period is read only in that case.
          If mstrBegFYP <> String.Empty Then
            mblnDisableFYP = True
            mstrEndFYP = StdFuncs.DenullString(rowDefaults.Item("EndFYP"))
          End If

        End If

        If mstrMode = wdEventDefaults.Mode.Column Then

          ' Rows.Find needs a primary key on the worksheet defaults table and looks up this
          ' sheet's code name. A missing key makes Find throw, which the outer Catch logs.
          Dim objRowDefaults As DataRow = mtblWorksheets.Rows.Find(mstrCodeName)

          ' Deleted rows are skipped, and the sheet level affects periods only when GL is enabled.
          If (objRowDefaults IsNot Nothing AndAlso objRowDefaults.RowState <> DataRowState.Deleted) AndAlso mblnEnableGL Then
            ' When no workbook period was found, the sheet's own beginning and end periods are
            ' used as stored.
            If mblnDisableFYP = False Then
              mstrBegFYP = StdFuncs.DenullString(objRowDefaults.Item("BegFYP"))

              If mstrBegFYP <> String.Empty Then
                mblnDisableFYP = True
                mstrEndFYP = StdFuncs.DenullString(objRowDefaults.Item("EndFYP"))
              End If
            ElseIf mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
              objFunctions = New SpreadSheetFunctions
              intBegFYM = StdFuncs.DenullInteger(objRowDefaults.Item("FiscalYrDifference"))
              intEndFYM = StdFuncs.DenullInteger(objRowDefaults.Item("FiscalPeriodDifference"))
              mstrBegFYP = objFunctions.GetRelativePeriod(mstrBegFYP, intBegFYM, intEndFYM, mintMaxPeriod)
              mstrEndFYP = objFunctions.GetRelativePeriod(mstrEndFYP, intBegFYM, intEndFYM, mintMaxPeriod)
            End If
          End If

        End If

      End If

    Catch ex As Exception
      ' Any other failure is logged and swallowed, leaving the period fields as far as they had
      ' been set.
      ErrorHandler.LogException(ex, True)
    End Try

  End Sub

  ''' <summary>
  ''' Each period combo gets its own Copy of the table, so the two lists are bound to separate
  ''' tables. A Nothing or empty period table leaves both combos unloaded.
  ''' </summary>
  Private Sub LoadFiscalPeriod()

    mtblPeriods = SpreadSheetFunctions.GetFiscalPeriodsTable(mstrOrgCode)

    If mtblPeriods IsNot Nothing AndAlso mtblPeriods.Rows.Count > 0 Then
      cboBegFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
      cboEndFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
    End If

  End Sub

  Private Sub LoadEvents()

    cboEvents.LoadEvent(mstrOrgCode, 0)

  End Sub

  ''' <summary>
  ''' Builds the choices for how event criteria apply. The blank code means All, D means prompt at
  ''' run time, and Y and N mean yes and no. S is added only in Column mode, and W, labelled
  ''' Workbook, in Column and Sheet modes. The combo therefore gets 4 rows in Workbook mode, 5 in
  ''' Sheet mode and 6 in Column mode.
  ''' </summary>
  Private Sub LoadEvent()

    Dim tblEventInfo As DataTable
    Dim rowTable As DataRow

    tblEventInfo = New DataTable

    tblEventInfo.Columns.Add("CODE")
    tblEventInfo.Columns.Add("DISPLAY")

    rowTable = tblEventInfo.NewRow
    rowTable.Item("CODE") = ""
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.All)
    ' Inserting the first row at index 0 of an empty table keeps the All choice first, ahead of
    ' every row added after it.
    tblEventInfo.Rows.InsertAt(rowTable, 0)

    rowTable = tblEventInfo.NewRow
    rowTable.Item("CODE") = "D"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.PromptAtRuntime)
    tblEventInfo.Rows.Add(rowTable)

    rowTable = tblEventInfo.NewRow
    rowTable.Item("CODE") = "Y"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Yes)
    tblEventInfo.Rows.Add(rowTable)

    rowTable = tblEventInfo.NewRow
    rowTable.Item("CODE") = "N"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.No)
    tblEventInfo.Rows.Add(rowTable)

    If mstrMode = wdEventDefaults.Mode.Column Then

      rowTable = tblEventInfo.NewRow
      rowTable.Item("CODE") = "S"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Selected)
      tblEventInfo.Rows.Add(rowTable)

    End If

    If mstrMode = wdEventDefaults.Mode.Column OrElse mstrMode = wdEventDefaults.Mode.Sheet Then

      rowTable = tblEventInfo.NewRow
      rowTable.Item("CODE") = "W"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Workbook)
      tblEventInfo.Rows.Add(rowTable)

    End If

    cboUseEvent.LoadComboBox(tblEventInfo, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

  End Sub

  ''' <summary>
  ''' Follows the same pattern as LoadEvent for utilization. The blank code means All and N means no
  ''' zeros, S is added only for Column and W for Column or Sheet. That gives 2 rows in Workbook
  ''' mode, 3 in Sheet mode and 4 in Column mode.
  ''' </summary>
  Private Sub LoadUseUtilization()

    Dim tblUseBookingInfo As DataTable
    Dim rowTable As DataRow

    tblUseBookingInfo = New DataTable

    tblUseBookingInfo.Columns.Add("CODE")
    tblUseBookingInfo.Columns.Add("DISPLAY")

    rowTable = tblUseBookingInfo.NewRow
    rowTable.Item("CODE") = ""
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.All)
    tblUseBookingInfo.Rows.InsertAt(rowTable, 0)

    rowTable = tblUseBookingInfo.NewRow
    rowTable.Item("CODE") = "N"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.NoZeros)
    tblUseBookingInfo.Rows.Add(rowTable)

    If mstrMode = wdEventDefaults.Mode.Column Then

      rowTable = tblUseBookingInfo.NewRow
      rowTable.Item("CODE") = "S"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Selected)
      tblUseBookingInfo.Rows.Add(rowTable)

    End If

    If mstrMode = wdEventDefaults.Mode.Column OrElse mstrMode = wdEventDefaults.Mode.Sheet Then

      rowTable = tblUseBookingInfo.NewRow
      rowTable.Item("CODE") = "W"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Workbook)
      tblUseBookingInfo.Rows.Add(rowTable)

    End If

    cboUseUtilization.LoadComboBox(tblUseBookingInfo, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

  End Sub

  Private Sub LoadCategoryClassTypeStatus()

    Dim objDataModel As New AddIns.DTO.EBMSSpreadsheetDataModel
    Dim tblStatus As DataTable
    Dim tblCategory As DataTable
    Dim tblClass As DataTable
    Dim tblType As DataTable

    objDataModel.strOrgCode = OrgCode

    'Get Enterprise Status table
    tblStatus = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV130EventStatus, mstrOrgCode)
    ' AcceptChanges marks every status row unchanged. Sorting by code and clearing the filter lets
    ' both range combos list every status in ascending code order, and both are bound to this one
    ' table.
    tblStatus.AcceptChanges()
    tblStatus.DefaultView.Sort = "EV130_STATUS_CODE ASC"
    tblStatus.DefaultView.RowFilter = ""
    cboStatusFrom.LoadColorCombo(tblStatus, String.Empty, True)
    cboStatusTo.LoadColorCombo(tblStatus, String.Empty, True)

    'Get Enterprise Class Table
    tblClass = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV210EventClass, OrgCode)
    ' Class, category and type lists are bound to their tables' default views by description and
    ' code, with the All and None phrases passed as extra choices.
    mltClass.BindControl(tblClass.DefaultView, "EV210_EVT_CLS_DESC", "EV210_EVT_CLASS", USIOffice.Phrases.LookUp(PhraseIDs.All), True, True, USIOffice.Phrases.LookUp(PhraseIDs.None), True)

    'Get Enterprise Category Table
    tblCategory = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV205EventCategory, OrgCode)
    mltCategory.BindControl(tblCategory.DefaultView, "EV205_EVT_CAT_DESC", "EV205_EVT_CATEGORY", USIOffice.Phrases.LookUp(PhraseIDs.All), True, True, USIOffice.Phrases.LookUp(PhraseIDs.None), True)

    'Get Enterprise Type Table
    tblType = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV215EventType, OrgCode)
    mltType.BindControl(tblType.DefaultView, "EV215_EVT_TYP_DESC", "EV215_EVT_TYPE", USIOffice.Phrases.LookUp(PhraseIDs.All), True, True, USIOffice.Phrases.LookUp(PhraseIDs.None), True)

  End Sub

  ''' <summary>
  ''' Builds the retrieval groups by workbook type. A GL workbook with GL access gets EV0100,
  ''' UT0000, JE0101, BT0111, ER0100, AR0000, IS0000 and DF0000, which is 8 rows. A T_E workbook
  ''' gets 6 rows, without the meeting, meal ticket and GL groups. Payroll and Labor get AC0100
  ''' first and MT0100, for 7 rows.
  ''' </summary>
  Private Sub LoadGroups()

    Dim tblGroups As DataTable
    Dim rowTable As DataRow

    tblGroups = New DataTable

    tblGroups.Columns.Add("CODE")
    tblGroups.Columns.Add("DISPLAY")

    If mobjType = WorkbookType.Payroll OrElse mobjType = WorkbookType.Labor Then

      rowTable = tblGroups.NewRow
      rowTable.Item("CODE") = "AC0100"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Meetings)
      tblGroups.Rows.Add(rowTable)

    End If

    rowTable = tblGroups.NewRow
    rowTable.Item("CODE") = "EV0100"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Event)
    tblGroups.Rows.Add(rowTable)

    If mobjType = WorkbookType.GL OrElse mobjType = WorkbookType.T_E Then

      rowTable = tblGroups.NewRow
      rowTable.Item("CODE") = "UT0000"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Utilization)
      tblGroups.Rows.Add(rowTable)

    End If

    ' Journal entry and budget groups need both the security flag from CheckSecurity and
    ' mblnEnableGL. Since the latter is set only for GL workbooks, no other type ever gets them.
    If mblnAllowGLRetrieval AndAlso mblnEnableGL Then

      rowTable = tblGroups.NewRow
      rowTable.Item("CODE") = "JE0101"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.JournalEntries)
      tblGroups.Rows.Add(rowTable)

      rowTable = tblGroups.NewRow
      rowTable.Item("CODE") = "BT0111"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.BudgetTransactions)
      tblGroups.Rows.Add(rowTable)

    End If

    If mobjType = WorkbookType.Labor OrElse mobjType = WorkbookType.Payroll Then
      rowTable = tblGroups.NewRow
      rowTable.Item("CODE") = "MT0100"
      rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.MealTickets)
      tblGroups.Rows.Add(rowTable)
    End If

    rowTable = tblGroups.NewRow
    rowTable.Item("CODE") = "ER0100"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.EventResource)
    tblGroups.Rows.Add(rowTable)

    rowTable = tblGroups.NewRow
    rowTable.Item("CODE") = "AR0000"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Receivables)
    tblGroups.Rows.Add(rowTable)

    rowTable = tblGroups.NewRow
    rowTable.Item("CODE") = "IS0000"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Issues)
    tblGroups.Rows.Add(rowTable)

    rowTable = tblGroups.NewRow
    rowTable.Item("CODE") = "DF0000"
    rowTable.Item("DISPLAY") = USIOffice.Phrases.LookUp(PhraseIDs.Functions)
    tblGroups.Rows.Add(rowTable)

    cboGroup.LoadComboBox(tblGroups, String.Empty, True, False, False, False, "", "", True)

  End Sub

  ''' <summary>
  ''' Filters the sources to the selected group with a quoted string filter. With no group selected,
  ''' the filter compares against an empty string. Clone copies only the schema, so the loop copies
  ''' each matching row's values into the new table before binding it.
  ''' </summary>
  Private Sub LoadSource()

    Dim rowSources() As DataRow
    Dim tblSources As DataTable
    Dim rowSource As DataRow
    Dim rowNewSource As DataRow

    rowSources = mtblSources.Select("EV741_GROUP = '" & StdFuncs.DenullString(cboGroup.SelectedValue) & "'")

    tblSources = mtblSources.Clone

    For Each rowSource In rowSources
      rowNewSource = tblSources.NewRow

      rowNewSource.ItemArray = rowSource.ItemArray
      tblSources.Rows.Add(rowNewSource)
    Next

    cboSource.LoadComboBox(tblSources, String.Empty, False, False, False, False, "EV741_SOURCE", "EV741_DESC", True)

  End Sub

#End Region

End Class
