' Collects its context from the caller's SortedList, checks access, and on load sets up a form for
' the tax retrievals stored against the active Excel row or cell. SetFormData stores the
' organisation code, the workbook, sheet, row and cell default tables, the Excel objects and the
' Row or Cell mode. The Load handler then uses those fields to resolve the active range, apply the
' workbook or worksheet date defaults, bind the lookup combos, set control states and fill the
' retrievals grid. The account buttons open a GL account picker whose GLAccountSelected event
' writes back into the from and to account fields. SetFormData must run before Load, which reads
' ThisApplication, mstrMode, mstrCodeName and the default tables it sets.
#Region "Imports"
Imports System.ComponentModel
Imports AddIns.DTO
Imports AddIns.GL.Logic
Imports Microsoft.Office.Interop
#End Region

Partial Public Class wdTaxRetrievals
    Inherits USIExcelBaseForm

#Region "Properties"

#End Region

#Region "Security"

    ''' <summary>
    ''' The base-class check is reached only when the organisation check passes, so access needs
    ''' both to succeed.
    ''' </summary>
    Public Overrides Function CheckSecurity() As Boolean
        ' The check uses mstrOrgCode, which is set by SetFormData. A result of 0 grants access; any
        ' other value refuses the form.
        If SecurityManager.HasAccess(mstrOrgCode, 1110, True) <> 0 Then Return False
        Return MyBase.CheckSecurity
    End Function

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Reads keys from the caller's SortedList. A missing key gives Nothing, so a missing OrgCode
    ''' fails on ToString, while a missing Mode converts to False and selects Row mode.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        mstrOrgCode = aobjData("OrgCode").ToString
        mtblWorkbook = CType(aobjData("WorkbookDefaults"), DataTable)
        mtblWorkSheets = CType(aobjData("SheetDefaults"), DataTable)
        mtblSources = CType(aobjData("Source"), DataTable)

        ThisApplication = CType(aobjData("Application"), Microsoft.Office.Interop.Excel.Application)
        ThisWorkbook = CType(aobjData("Workbook"), Microsoft.Office.Interop.Excel.Workbook)
        ' The sheet is captured when the data is set. Its code name is the Sheet key for the grid
        ' filter and for the worksheet-defaults lookup in SetReferenceVariables.
        mshActive = CType(ThisApplication.ActiveSheet, Excel.Worksheet)
        mobjUSIWorkbook = CType(aobjData("USIWorkbook"), USIWorkbook2)
        mstrCodeName = USIWorkbook2.GetCodeName(mshActive)

        'if value is true, load details for the active cell, else load details for the active row
        If CType(aobjData("Mode"), Boolean) = True Then
            mstrMode = Mode.Cell
        Else
            mstrMode = Mode.Row
        End If

        mtblRows = CType(aobjData("RowDefaults"), DataTable)
        mtblCells = CType(aobjData("CellDefaults"), DataTable)

        ' Load passes this window ID to LoadSettings, which restores the saved layout read later
        ' by LoadSplitterAndTabSettings.
        mstrWindowID = "GL7881"
    End Sub

    ''' <summary>
    ''' Registers default text for each message ID that USIOffice.Phrases.LookUp resolves later; the
    ''' window title built in Load uses the MsgRow, MsgCell and MsgRetrievals entries.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgAcceptChanges, "Changes have been made but not accepted.  Would you like to accept these changes prior to saving?")
        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgWorkBook, "Workbook")
        MapMessage(MsgSheet, "Worksheet")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgRow, "Row")
        MapMessage(MsgCell, "Cell")
        MapMessage(MsgAll, "*ALL")
        MapMessage(MsgNone, "*NONE")
        MapMessage(MsgUser, "User")
        MapMessage(MsgSecurityRestriction, "Security Restriction")
        MapMessage(MsgRetrievalSecurity, "is not allowed to modify General Ledger retrievals. User restricted by security option")
        MapMessage(MsgAnalysisDefaultLabel, "Analysis Code")

        MapMessage(MsgSpreadsheetInformation, "SPREADSHEET DEFAULTS")
        MapMessage(MsgJournalEntries, "JOURNAL ENTRIES")
        MapMessage(MsgJournalEntriesTax, "JOURNAL ENTRIES TAX DETAIL")

        MapMessage(MsgReceivables, "RECEIVABLES")
        MapMessage(MsgPayables, "PAYABLES")
        MapMessage(MsgCashBook, "CASH BOOK")
        MapMessage(MsgInvoiceDetail, "INVOICE DETAIL")
        MapMessage(MsgGeneralLedgerBalances, "GENERAL LEDGER BALANCES")
        MapMessage(MsgInvalidEntry, "Invalid Entry")
        MapMessage(MsgRetrievals, "Retrievals")
        MapMessage(MsgDefinedByDefault, "Defined by Default")
        MapMessage(MsgInvalidAccountRangePrompt, "The Account Range entered is invalid. The Account To must be greater then the Account From Value.")
        MapMessage(MsgInvalidSubAccountRangePrompt, "The Sub Account Range entered is invalid. The Sub Account To must be greater then the Sub Account From Value.")
        MapMessage(MsgInvalidDateRangePrompt, "The date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidDatePrompt, "Please enter a valid date.")
    End Sub

#End Region

#Region "Loading"
    ''' <summary>
    ''' Order matters here: the active range must be set before the title and grid are built, and
    ''' LoadControls binds the combos before EnableDisableControls sets their states.
    ''' </summary>
    Private Sub wdTaxRetrievals_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        LoadSettings(mstrWindowID)
        Select Case mstrMode
            Case Mode.Row
                ' In Row mode the whole row is the range, so only its Row number matters. In Cell
                ' mode the single cell also supplies its Column for the grid filter.
                mrngActive = CType(ThisApplication.ActiveCell.EntireRow, Excel.Range)
            Case Mode.Cell
                mrngActive = CType(ThisApplication.ActiveCell, Excel.Range)
        End Select
        SetReferenceVariables()
        LoadRetrievalDatamaps()
        If mstrMode = Mode.Row Then
            ' If the active cell is in row 12, the title becomes "Row 12 Retrievals".
            Me.Text = USIOffice.Phrases.LookUp(MsgRow) + " " + CStr(mrngActive.Row) + " " + USIOffice.Phrases.LookUp(MsgRetrievals)
        Else
            ' Address returns an absolute reference such as "$C$5"; removing the dollar signs
            ' gives a title of "Cell C5 Retrievals".
            Me.Text = USIOffice.Phrases.LookUp(MsgCell) + " " + mrngActive.Address().Replace("$", "") + " " + USIOffice.Phrases.LookUp(MsgRetrievals)
        End If
        LoadControls()
        EnableDisableControls()
        LoadRetrievalsDataGridView()
        LoadSplitterAndTabSettings()
        ' Apply stays disabled until something is edited after loading. The summary checkbox stays
        ' disabled until SetAccount1 finds an account with a level above zero.
        btnApply.Enabled = False
        chkSummary.Enabled = False
    End Sub

    ''' <summary>
    ''' Sizes the top panel as a percentage of the container height, using the saved
    ''' VerticalBar1Position setting.
    ''' </summary>
    Private Sub LoadSplitterAndTabSettings()
        Try
            mintDefaultsSplitter = CInt(OtherSettings("")("VerticalBar1Position").InnerText)
            ' A saved 0, or any value of 100 or more, falls back to 18 percent.
            If mintDefaultsSplitter = 0 OrElse mintDefaultsSplitter >= 100 Then
                mintDefaultsSplitter = 18
            End If
        Catch nre As NullReferenceException
            mintDefaultsSplitter = 80
        Finally
            ' Runs on every path through the Try. For example, a 500-pixel container with a
            ' setting of 30 gives a 150-pixel top panel.
            panTop.Height = CInt(panContainer.Height * (mintDefaultsSplitter / 100))
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four buttons calls OpenSelectGLAccount with a (sub-account flag, field index)
    ''' pair. Index 1 targets the From fields and 2 targets the To fields.
    ''' </summary>
    Private Sub btnSelGlAcct1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelGlAcct1.Click
        OpenSelectGLAccount(False, 1)
    End Sub

    Private Sub btnSelGlAcct2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelGLAcct2.Click
        OpenSelectGLAccount(False, 2)
    End Sub

    Private Sub btnSelSubAcct1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelSubAcct1.Click
        OpenSelectGLAccount(True, 1)
    End Sub

    Private Sub btnSelSubAcct2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelSubAcct2.Click
        OpenSelectGLAccount(True, 2)
    End Sub

    ''' <summary>
    ''' Opens the wdGLAccounts picker and routes its GLAccountSelected event to one of four setters,
    ''' chosen by the flag and the index.
    ''' </summary>
    Private Sub OpenSelectGLAccount(ByVal ablnSubAccount As Boolean, ByVal aintButton As Integer)
        Dim objExceltasks As USIExcelBaseForm
        Dim objParameters As New SortedList

        Me.Cursor = Cursors.WaitCursor
        objParameters.Add("OrgCode", mstrOrgCode)
        objParameters.Add("PostingOnly", False)
        If ablnSubAccount Then
            ' The SubAccountOnly key is added only for sub-account buttons; for account buttons
            ' the key is simply absent.
            objParameters.Add("SubAccountOnly", True)
        End If

        ' The handler is attached before OpenWindow so that the picker's selection event reaches
        ' this form.
        objExceltasks = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdGLAccounts), objParameters, False, True, Nothing)

        If ablnSubAccount Then
            If aintButton = 1 Then
                AddEventHandler(objExceltasks, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetSubAccount1))
            Else
                AddEventHandler(objExceltasks, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetSubAccount2))
            End If
        Else
            If aintButton = 1 Then
                AddEventHandler(objExceltasks, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetAccount1))
            Else
                AddEventHandler(objExceltasks, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetAccount2))
            End If
        End If
        WindowManager.Ref.OpenWindow(objExceltasks, True)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the From account from a picker selection. When e is Nothing, it instead looks up the
    ''' code typed in txtAccountFrom. An account level above zero marks a summary account. It then
    ''' settles the To field, the summary checkbox and the To field's enabled state from that
    ''' result.
    ''' </summary>
    Private Sub SetAccount1(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        Dim lintLevel As Integer = 0
        Dim dtrRow As DataRow
        Dim objSheetModel As New EBMSSpreadsheetDataModel
        Dim mdictIds As New Dictionary(Of String, String)

        If Not e Is Nothing Then
            txtAccountFrom.Text = e.AccountCode
            lblFromAccountVal.Text = e.AccountDescription
            lintLevel = e.AccountLevel
            ' The picker's sub-account is copied only when the From-sub checkbox was unchecked. If
            ' it was already checked, the existing sub-account text is kept.
            If e.SubAccountCode.Trim <> String.Empty Then
                If chkFromSub.Checked = False Then
                    chkFromSub.Checked = True
                    txtSubAccountFrom.Text = e.SubAccountCode
                End If
            End If
        Else
            ' A typed code containing "*" is not looked up. It clears the descriptions and
            ' disables the To account, so the wildcard alone defines the range.
            If Not txtAccountFrom.Text.IndexOf("*") >= 0 Then
                dtrRow = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountFrom.Text.Trim, " ")
                If Not dtrRow Is Nothing Then
                    lblFromAccountVal.Text = StdFuncs.DenullString(dtrRow("GL001_DESC"))
                    lintLevel = StdFuncs.DenullInteger(dtrRow("GL001_LEVEL"))
                Else
                    lblFromAccountVal.Text = ""
                End If
            Else
                lblFromAccountVal.Text = ""
                txtAccountTo.Enabled = False
                txtAccountTo.Text = ""
                lblToAccountVal.Text = ""
            End If
        End If

        ' A blank To field is defaulted before the summary state is worked out. For a level-0
        ' account, To copies From to give a one-account range. For a summary account, the summary
        ' box is checked instead.
        If txtAccountTo.Text.Trim = String.Empty Then
            If lintLevel > 0 Then
                chkSummary.Checked = True
            Else
                txtAccountTo.Text = txtAccountFrom.Text
                lblToAccountVal.Text = lblFromAccountVal.Text
            End If
        End If
        If chkFromSub.Checked = True AndAlso txtSubAccountTo.Text.Trim = String.Empty Then
            txtSubAccountTo.Text = txtSubAccountFrom.Text
        End If

        ' mblnSummaryAccount records whether the last From account resolved to a level above zero;
        ' the summary checkbox can only be used in that case.
        If lintLevel > 0 Then
            mblnSummaryAccount = True
        Else
            mblnSummaryAccount = False
        End If
        chkSummary.Enabled = mblnSummaryAccount
        ' Unchecking when disabled stops an earlier summary choice from carrying over to a
        ' posting-level account.
        If Not chkSummary.Enabled Then chkSummary.Checked = False

        ' For example, picking a level-2 account with To blank checks Summary, then clears and
        ' locks To. A level-0 account with To blank ends with To equal to From and editable.
        If (chkSummary.Checked = True OrElse txtAccountFrom.Text.IndexOf("*") >= 0) Then
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtAccountTo.Enabled = False
        Else
            txtAccountTo.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets the From sub-account. It also copies it to the To sub-account only while that is empty,
    ''' so picking 100 with To blank gives the range 100–100.
    ''' </summary>
    Private Sub SetSubAccount1(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        If Not e Is Nothing Then
            txtSubAccountFrom.Text = e.SubAccountCode
            If txtSubAccountTo.Text = String.Empty Then
                txtSubAccountTo.Text = txtSubAccountFrom.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same two paths as SetAccount1 for the To field: a selection copies code and description, and
    ''' Nothing re-reads the typed code. There is no level or summary handling here.
    ''' </summary>
    Private Sub SetAccount2(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        Dim dtrRow As DataRow
        Dim objSheetModel As New EBMSSpreadsheetDataModel
        Dim mdictIds As New Dictionary(Of String, String)

        If Not e Is Nothing Then
            txtAccountTo.Text = e.AccountCode
            lblToAccountVal.Text = e.AccountDescription
        Else
            dtrRow = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountTo.Text.Trim, " ")
            If Not dtrRow Is Nothing Then
                lblToAccountVal.Text = StdFuncs.DenullString(dtrRow("GL001_DESC"))
            Else
                lblToAccountVal.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' A Nothing argument leaves the To sub-account unchanged.
    ''' </summary>
    Private Sub SetSubAccount2(ByVal sender As Object, ByVal e As GLAccountSelectedEventArgs)
        If Not e Is Nothing Then
            txtSubAccountTo.Text = e.SubAccountCode
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's display table from the retrieval rows stored for the active row or cell.
    ''' Each row holds an ID, its Sequence and a description built from the row and mobjSourceMap.
    ''' </summary>
    Private Sub LoadRetrievalsDataGridView()
        Dim objView As New DataView
        Dim dtrDataRow As DataRow
        Dim dtrDisplayRow As DataRowView
        Dim tblRetrievals As DataTable = Nothing

        mtblRetrievalsGrid = New DataTable
        mtblRetrievalsGrid.Columns.Add("ID", GetType(String))
        mtblRetrievalsGrid.Columns.Add("RetrievalCode", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Sequence", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Description", GetType(String))

        ' mblnLoaded is False while the grid is rebuilt and is set back to True only after the
        ' columns and selection are final.
        mblnLoaded = False

        Select Case mstrMode
            Case Mode.Row
                ' Copy filters a separate table, so the RowFilter and Sort set here do not change
                ' the DefaultView of the shared mtblRows or mtblCells.
                tblRetrievals = mtblRows.Copy
                ' With active row 12 on sheet code name Sheet1, the filter is "Row = '12' AND
                ' Sheet = 'Sheet1' ", which compares the columns as strings.
                tblRetrievals.DefaultView.RowFilter = "Row = '" + CStr(CType(mrngActive, Excel.Range).Row) + "' AND Sheet = '" & mstrCodeName & "' "
                tblRetrievals.DefaultView.Sort = "Sequence"
            Case Mode.Cell
                tblRetrievals = mtblCells.Copy
                ' Cell mode adds the column number, so cell C5 adds "AND Column = '3'" to the
                ' row-5 filter.
                tblRetrievals.DefaultView.RowFilter = "Row = '" + CStr(CType(mrngActive, Excel.Range).Row) + "' AND Sheet = '" & mstrCodeName & "' AND Column = '" & CType(mrngActive, Excel.Range).Column & "'"
                tblRetrievals.DefaultView.Sort = "Sequence"
        End Select

        CustomizeData(tblRetrievals.DefaultView)

        ' After AcceptChanges every row reads as Unchanged, so later RowState checks see only
        ' edits made after loading.
        mtblRetrievals.AcceptChanges()

        grdRetrievals.AllowUserToAddRows = False
        grdRetrievals.AllowUserToDeleteRows = True
        grdRetrievals.AllowUserToResizeColumns = True
        grdRetrievals.AllowUserToResizeRows = False
        grdRetrievals.MultiSelect = False
        grdRetrievals.BackgroundColor = SystemColors.Window
        ' Cells cannot be typed into, but AllowUserToDeleteRows still lets the user remove a whole
        ' row.
        grdRetrievals.EditMode = DataGridViewEditMode.EditProgrammatically
        grdRetrievals.CellBorderStyle = DataGridViewCellBorderStyle.None

        ' The displayed rows come from mtblRetrievals' DefaultView, after CustomizeData has been
        ' given the filtered view.
        For Each dtrDisplayRow In mtblRetrievals.DefaultView
            dtrDataRow = mtblRetrievalsGrid.NewRow()
            dtrDataRow("ID") = StdFuncs.DenullString(dtrDisplayRow("ID"))
            ' The integer is stored in a String column. RetrievalCode is never filled here and
            ' stays empty.
            dtrDataRow("Sequence") = StdFuncs.DenullInteger(dtrDisplayRow("Sequence"))
            dtrDataRow("Description") = SpreadSheetFunctions.BuildRetrievalDescription("GL", dtrDisplayRow.Row, mobjSourceMap)
            mtblRetrievalsGrid.Rows.Add(dtrDataRow)
        Next

        grdRetrievals.DataSource = mtblRetrievalsGrid

        If grdRetrievals.Rows.Count > 0 Then
            grdRetrievals.Rows(0).Selected = True
            ' ID is a String column, so the sort is textual: "10" comes before "9".
            grdRetrievals.Sort(grdRetrievals.Columns("ID"), ListSortDirection.Ascending)
        End If
        CustomizeRetrievalDisplayColumns()
        ' Selecting row 0 before sorting and then clearing the selection means the form opens with
        ' no row selected.
        grdRetrievals.ClearSelection()

        mblnLoaded = True
    End Sub

    ''' <summary>
    ''' Hides ID, which is still used for sorting, and every column not named here, including
    ''' RetrievalCode. Only Sequence and Description stay visible, with their own widths.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()
        Dim gdcColumn As DataGridViewColumn

        For Each gdcColumn In grdRetrievals.Columns
            Select Case gdcColumn.Name
                Case "ID"
                    gdcColumn.HeaderText = "ID"
                    gdcColumn.MinimumWidth = 75
                    gdcColumn.Width = 75
                    gdcColumn.Visible = False
                Case "Sequence"
                    gdcColumn.HeaderText = "Sequence"
                    gdcColumn.MinimumWidth = 20
                    gdcColumn.Width = 75
                Case "Description"
                    gdcColumn.HeaderText = "Description"
                    gdcColumn.MinimumWidth = MsgAcceptChanges
                    gdcColumn.Width = 400
                Case Else
                    gdcColumn.Visible = False
            End Select
        Next gdcColumn
    End Sub

    ''' <summary>
    ''' Finds the date range that locks the date pickers. A non-null workbook BegDate takes
    ''' priority. If there is none, the worksheet row keyed by the sheet code name is used when it
    ''' exists and is not deleted.
    ''' </summary>
    Private Sub SetReferenceVariables()
        Dim dtrWorkbook As DataRow = Nothing
        Dim dtrWorksheet As DataRow
        Dim datDate As Date

        Try
            ' An empty workbook table throws here. The exception is logged and dtrWorkbook stays
            ' Nothing, so only the worksheet defaults can apply.
            dtrWorkbook = mtblWorkbook.Rows(0)
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
        mdatBegDate = AddIns.Constants.USIConstants.NullDate
        mdatEndDate = AddIns.Constants.USIConstants.NullDate

        If Not dtrWorkbook Is Nothing Then
            datDate = (StdFuncs.DenullDateTime(dtrWorkbook("BegDate")))
            If datDate <> AddIns.Constants.USIConstants.NullDate Then
                mblnDisableDates = True
                mdatBegDate = datDate
                mdatEndDate = (StdFuncs.DenullDateTime(dtrWorkbook("EndDate")))
            End If
        End If
        ' Rows.Find searches by primary key, so mtblWorkSheets must have one keyed on the code
        ' name.
        dtrWorksheet = mtblWorkSheets.Rows.Find(mstrCodeName)
        If Not dtrWorksheet Is Nothing AndAlso dtrWorksheet.RowState <> DataRowState.Deleted AndAlso Not mblnDisableDates Then
            datDate = (StdFuncs.DenullDateTime(dtrWorksheet("BegDate")))
            If datDate <> AddIns.Constants.USIConstants.NullDate Then
                mblnDisableDates = True
                mdatBegDate = datDate
                mdatEndDate = (StdFuncs.DenullDateTime(dtrWorksheet("EndDate")))
            End If
        End If

        ' An end date earlier than the begin date is raised to the begin date, so both pickers
        ' show the same day.
        If mblnDisableDates Then
            If mdatBegDate > mdatEndDate Then
                mdatEndDate = mdatBegDate
            End If
            objDateFrom.SetDate(mdatBegDate, False)
            objDateTo.SetDate(mdatEndDate, False)
        End If
    End Sub

    ''' <summary>
    ''' Add/edit controls are set first, then the date pickers (which depend on mblnDisableDates
    ''' from SetReferenceVariables), then the no-tax checkbox.
    ''' </summary>
    Private Sub EnableDisableControls()
        EnableAddEditControls()
        EnableDates()
        EnableNoTaxCheckbox()
    End Sub

    Private Sub LoadControls()
        LoadAnalysisCodes()
        LoadTaxCodes()
        LoadGroups()
        LoadSources()
    End Sub

    ''' <summary>
    ''' Binds the account-type combo, the twelve analysis-code combos and the six
    ''' transaction-analysis combos. A combo is bound only when its lookup returns rows; otherwise
    ''' it is left unbound.
    ''' </summary>
    Private Sub LoadAnalysisCodes()
        Dim datAnalysisCodesTable As DataTable
        Dim dtTypes As DataTable
        Dim strOrgCode As String

        strOrgCode = mstrOrgCode
        ' The multi-book flag decides whether each analysis lookup below covers more than one
        ' organisation. The lookups still pass mstrOrgCode, not strOrgCode.
        mblnMultiOrgBook = CBool(SpreadSheetFunctions.CheckMultiBookConfiguration(mtblWorkbook, mtblWorkSheets, mstrCodeName, strOrgCode))
        If strOrgCode Is Nothing OrElse strOrgCode = "" OrElse strOrgCode = "**" Then
            strOrgCode = mstrOrgCode
        End If
        ' Account types are bound without a row-count check, unlike the analysis combos.
        dtTypes = SpreadSheetFunctions.GetGLAccountTypes()
        mltAccountType.BindControl(dtTypes.DefaultView, "GL004_DESC", "GL004_ACCT_TYPE",
                                   USIOffice.Phrases.LookUp(1009), True, True,
                                   USIOffice.Phrases.LookUp(1010), True)
        ' Each call pairs a fixed code string with the slot number, and the result goes to the
        ' matching mltAnalysis control.
        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "131", 1)

        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis1.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "132", 2)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis2.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "133", 3)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis3.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "134", 4)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis4.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "135", 5)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis5.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "136", 6)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis6.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "137", 7)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis7.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "138", 8)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis8.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "139", 9)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis9.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "140", 10)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis10.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "141", 11)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis11.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "142", 12)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltAnalysis12.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        ' Transaction-analysis slots 1 to 6 follow the same rule but use
        ' GetTransAnalysisCodeMultiOrgTable.
        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "151", 1)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA1.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "152", 2)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA2.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "153", 3)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA3.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "154", 4)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA4.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "155", 5)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA5.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If

        datAnalysisCodesTable = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "156", 6)
        If datAnalysisCodesTable.Rows.Count > 0 Then
            mltTA6.BindControl(datAnalysisCodesTable.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        End If
    End Sub

    ''' <summary>
    ''' The tax-code table is fetched once and cached in mtblTaxCodes, so reloading the combo does
    ''' not query again. The combo uses EV370_MSTR_SEQ_NBR as its value and COMP_DESC as its text.
    ''' </summary>
    Private Sub LoadTaxCodes()
        If mtblTaxCodes Is Nothing Then
            mtblTaxCodes = SpreadSheetFunctions.GetTaxCodes(mstrOrgCode)
        End If
        cboTaxCodes.LoadComboBox(mtblTaxCodes, 0, False, False, False, False, "EV370_MSTR_SEQ_NBR", "COMP_DESC", False)
    End Sub

    ''' <summary>
    ''' Builds a fixed nine-row CODE/DISPLAY table for the group combo. Seven labels come from the
    ''' phrase lookup, and the two AR adjustment entries use literal text.
    ''' </summary>
    Private Sub LoadGroups()
        Dim dtgroup As New DataTable
        Dim dtrgroup As DataRow

        dtgroup.Columns.Add("CODE")
        dtgroup.Columns.Add("DISPLAY")
        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXAR00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1093)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXAP00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1134)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXCB00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1135)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXIV00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1136)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXJE00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1019)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXJE01"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1133)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXSS00"
        dtrgroup("DISPLAY") = USIOffice.Phrases.LookUp(1017)
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXAR02"
        dtrgroup("DISPLAY") = "AR ADJUSTMENT DETAILS"
        dtgroup.Rows.Add(dtrgroup)

        dtrgroup = dtgroup.NewRow
        dtrgroup("CODE") = "TXAR01"
        dtrgroup("DISPLAY") = "AR ADJUSTMENT TAX DETAILS"
        dtgroup.Rows.Add(dtrgroup)

        cboGroup.LoadComboBox(dtgroup, String.Empty, True, False, False, False, "", "", True)
    End Sub

#End Region

End Class
