' Lets the user edit General Ledger retrieval settings for the active Excel row or cell. The host
' must call SetFormData before the form loads, because Load reads the organization, Excel objects
' and default tables that it stores. Load then picks the target range by mode, sets the title, and
' loads defaults, controls, events and the retrievals grid, and finally restores splitter heights
' and the default tab from saved settings. Each account button, or F4 in an account box, opens a
' GL account picker and attaches one of four handlers to its GLAccountSelected event; those
' handlers fill the From/To account or sub-account boxes. SetAccount1 also decides whether the
' summary checkbox and the To account box can be used.
Imports System.Text
Imports System.Xml
Imports Microsoft.Office.Interop.Excel
Partial Public Class wdGLRetrievals
    Inherits AlmeTra.USIExcelBaseForm

    ''' <summary>
    ''' Returns a constant, so no condition is evaluated for this form.
    ''' </summary>
    Public Overrides Function CheckSecurity() As Boolean
        'allowed for all users.
        Return True
    End Function

    ''' <summary>
    ''' Phrase IDs for this form. Each constant below is given exactly one default text in
    ''' BuildPhraseMap.
    ''' </summary>
    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgWorkBook As Integer = 203
    Private Const MsgSheet As Integer = 204
    Private Const MsgColumn As Integer = 205
    Private Const MsgRow As Integer = 206
    Private Const MsgCell As Integer = 207
    Private Const MsgEvent As Integer = 212
    Private Const MsgBudgetTransactions As Integer = 214
    Private Const MsgGeneralLedgerBalances As Integer = 215
    Private Const MsgJournalEntries As Integer = 216
    Private Const MsgSpreadsheetInformation As Integer = 217
    Private Const MsgAnalysisDefaultLabel As Integer = 225
    Private Const MsgAll As Integer = 229
    Private Const MsgNone As Integer = 230
    Private Const MsgNoSourcePrompt As Integer = 303
    Private Const MsgNoSource As Integer = 304
    Private Const MsgRetrievals As Integer = 305
    Private Const MsgYear As Integer = 307
    Private Const MsgPeriod As Integer = 308
    Private Const MsgRelativeWorkbook As Integer = 309
    Private Const MsgRelativeWorksheet As Integer = 310
    Private Const MsgPrompt As Integer = 311
    Private Const MsgUseSourceInvalid As Integer = 312
    Private Const MsgUseEventInvalid As Integer = 313
    Private Const MsgUseYearInvalid As Integer = 314
    Private Const MsgUsePeriodInvalid As Integer = 315
    Private Const MsgInvalidReference As Integer = 316
    Private Const MsgInvalidAccountRangePrompt As Integer = 317
    Private Const MsgInvalidAccountRange As Integer = 318
    Private Const MsgInvalidSubAccountRangePrompt As Integer = 319
    Private Const MsgInvalidSubAccountRange As Integer = 320
    Private Const MsgRetrievalSecurity As Integer = 321
    Private Const MsgSecurityRestriction As Integer = 322
    Private Const MsgUser As Integer = 323
    Private Const MsgDefinedByDefault As Integer = 324
    Private Const MsgInvalidEndDateRangePrompt As Integer = 325
    Private Const MsgInvalidEndDateRange As Integer = 326
    Private Const MsgRestrictEventPrompt As Integer = 327
    Private Const MsgTransactionCriteria As Integer = 328
    Private Const MsgTransactionNotApplicableToSource As Integer = 329
    Private Const MsgNoColumnSource As Integer = 330
    Private Const MsgUseOrgInvalid As Integer = 331
    Private Const MsgOpen As Integer = 332
    Private Const MsgClosed As Integer = 333
    Private Const MsgCurrent As Integer = 334
    Private Const MsgInvalidPeriodRangePrompt As Integer = 335
    Private Const MsgInvalidPeriodRange As Integer = 336
    Private Const MsgEnterBegAndEndRange As Integer = 337
    Private Const MsgPromptAtRuntime As Integer = 338
    Private Const MsgDisabled As Integer = 339
    Private Const MsgInvalidEventId As Integer = 340
    Private Const MsgEventJobID As Integer = 341

    ''' <summary>
    ''' Every field set here is read later by Load, so this must run first. A key missing from the
    ''' SortedList gives Nothing: the DataTable casts then yield Nothing, OrgCode fails on ToString,
    ''' and a missing Mode falls into Row mode.
    ''' </summary>
    Public Overrides Sub SetFormData(aobjData As SortedList)

        mstrOrgCode = aobjData.Item("OrgCode").ToString
        mtblWorkbook = DirectCast(aobjData.Item("WorkbookDefaults"), DataTable)
        mtblWorkSheets = DirectCast(aobjData.Item("SheetDefaults"), DataTable)
        mtblColumns = DirectCast(aobjData.Item("ColumnDefaults"), DataTable)
        mtblSources = DirectCast(aobjData.Item("Source"), DataTable)
        ThisApplication = DirectCast(aobjData.Item("Application"), Microsoft.Office.Interop.Excel.Application)
        ThisWorkbook = DirectCast(aobjData.Item("Workbook"), Workbook)
        ' The active sheet is captured at this moment; its code name becomes the Sheet filter
        ' value in GetRowDesc and LoadDefaults.
        mshActive = DirectCast(ThisApplication.ActiveSheet, Worksheet)
        mstrCodeName = USIWorkbook2.GetCodeName(mshActive)
        ' The same workbook object is kept in two fields.
        mobjUSIWorkbook = DirectCast(aobjData.Item("USIWorkbook"), USIWorkbook2) : mobjGARSAZAWorkbook = mobjUSIWorkbook

        ' True selects Cell mode; False, or a missing value read as False, selects Row mode.
        If CBool(aobjData.Item("Mode")) Then
            mstrMode = Mode.Cell
        Else
            mstrMode = Mode.Row
        End If

        mtblRows = DirectCast(aobjData.Item("RowDefaults"), DataTable)
        mtblCells = DirectCast(aobjData.Item("CellDefaults"), DataTable)

        'various KPI scripts depend on old excelDlls formless dialog window id
        'So store off old window ID here
        mstrWindowID = "EX6340"

    End Sub
    ''' <summary>
    ''' Registers the default text for every phrase ID declared above. MsgPrompt and
    ''' MsgPromptAtRuntime map to the same text under different IDs.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMessage(MsgEventJobID, "Event/Job ID:")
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
        MapMessage(MsgEvent, "EVENT MASTER")
        MapMessage(MsgGeneralLedgerBalances, "GENERAL LEDGER BALANCES")
        MapMessage(MsgSpreadsheetInformation, "SPREADSHEET DEFAULTS")
        MapMessage(MsgBudgetTransactions, "BUDGET TRANSACTIONS")
        MapMessage(MsgJournalEntries, "JOURNAL ENTRIES")
        MapMessage(MsgInvalidPeriodRangePrompt, "The fiscal period range entered is invalid.  The beginning period entered cannot be higher than the end period.")
        MapMessage(MsgEnterBegAndEndRange, "Please select both a valid start and end fiscal period or clear the selections to continue.")
        MapMessage(MsgInvalidPeriodRange, "Invalid Period Range")
        MapMessage(MsgPromptAtRuntime, "Prompt at Runtime")
        MapMessage(MsgDisabled, "Disabled")
        MapMessage(MsgNoSourcePrompt, "Please select a Retrieval Source.")
        MapMessage(MsgNoColumnSource, "There is no source specified at the column level. Please select a valid source.")
        MapMessage(MsgNoSource, "Source Required")
        MapMessage(MsgRetrievals, "Retrievals")
        MapMessage(MsgPrompt, "Prompt at Runtime")
        MapMessage(MsgRelativeWorkbook, "Relative to Workbook")
        MapMessage(MsgRelativeWorksheet, "Relative to WorkSheet")
        MapMessage(MsgDefinedByDefault, "Defined by Default")
        MapMessage(MsgYear, "Year")
        MapMessage(MsgPeriod, "Period")
        MapMessage(MsgUseSourceInvalid, "The Source Default referenced is invalid or does not exist.")
        MapMessage(MsgUseYearInvalid, "The Fiscal Year Default referenced is invalid or does not exist.")
        MapMessage(MsgUseEventInvalid, "The Event Information Default referenced is invalid or does not exist.")
        MapMessage(MsgUseOrgInvalid, "The Organization referenced is invalid or does not exist.")
        MapMessage(MsgUsePeriodInvalid, "The Fiscal Period Default referenced is invalid or does not exist.")
        MapMessage(MsgInvalidReference, "Invalid Default Reference")
        MapMessage(MsgInvalidEventId, "Invalid Event ID")
        MapMessage(MsgInvalidAccountRangePrompt, "The Account Range entered is invalid. The Account To must be greater then the Account From Value.")
        MapMessage(MsgInvalidAccountRange, "Invalid Account Range")
        MapMessage(MsgInvalidSubAccountRangePrompt, "The Sub Account Range entered is invalid. The Sub Account To must be greater then the Sub Account From Value.")
        MapMessage(MsgInvalidSubAccountRange, "Invalid Sub Account Range")
        MapMessage(MsgInvalidEndDateRangePrompt, "The Event Move Out Date Range entered is invalid. The beginning date entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidEndDateRange, "Invalid Event Move Out Date Range")
        MapMessage(MsgRestrictEventPrompt, "An Event Analysis spreadsheet requires event related criteria at the Workbook, Worksheet, Column, or Retrieval level. Please restrict the current entry by event criteria or reference existing defaults.")
        MapMessage(MsgTransactionCriteria, "Transaction Criteria")
        MapMessage(MsgTransactionNotApplicableToSource, "Note that the Transaction criteria entered is not applicable to the GL Balance source selected for the current column.  The retrieval will ignore any transaction information as it is applicable only for retrieving from the Journal Entry or Budget Transaction detail. Do you wish to continue saving?")
        MapMessage(MsgClosed, "Closed")
        MapMessage(MsgCurrent, "Current")
        MapMessage(MsgOpen, "Open")
    End Sub

    ''' <summary>
    ''' The target range must be set before the title and GetRowDesc, because both read
    ''' mrngActive.Row. LoadDefaults runs before the control and grid loads and fills mtblDefaults
    ''' and mstrColSource.
    ''' </summary>
    Private Sub wdGLRetrievals_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim datStart As DateTime
        Dim datEnd As DateTime
        Dim larrSortKeys As List(Of Integer)

        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"
        LoadSettings(mstrWindowID)
        mstrType = "GL"

        datStart = DateTime.Now
        datEnd = DateTime.Now

        ' Total GL periods for the organization; LoadDefaults hands this to SpreadSheetFunctions
        ' as MaxGLPeriods.
        mintMaxPeriod = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)

        Select Case mstrMode
            Case Mode.Row
                ' Row mode works on the whole row, so an active cell at C7 makes the range row 7.
                mrngActive = ThisApplication.ActiveCell.EntireRow
            Case Mode.Cell
                mrngActive = ThisApplication.ActiveCell
        End Select

        mblnMultiOrgBook = True

        SetReferenceVariables()
        LoadRetrievalDatamaps()

        If mstrMode = Mode.Row Then
            ' The title is phrase 1007, the row number, then phrase 1028. On success GetRowDesc
            ' always starts with this prefix and a colon, so the label is blank and hidden only
            ' when GetRowDesc failed and returned Nothing.
            Me.Text = USIOffice.Phrases.LookUp(1007) & " " & mrngActive.Row & " " & USIOffice.Phrases.LookUp(1028)
            lblRowDesc.Text = GetRowDesc()

            objToolTip.SetToolTip(lblRowDesc, lblRowDesc.Text)
            If lblRowDesc.Text = String.Empty Then
                lblRowDesc.Visible = False
            End If
        Else
            ' Address with the optional arguments omitted gives Excel's default absolute A1 form,
            ' for example $C$7.
            Me.Text = USIOffice.Phrases.LookUp(1008) & " " & mrngActive.Address(Type.Missing, Type.Missing, XlReferenceStyle.xlA1)
            lblRowDesc.Visible = False
        End If

        LoadDefaults()
        LoadControls()
        LoadEvents()
        EnableDisableControls()
        LoadRetrievalsDataGridView()
        LoadSplitterAndTabSettings()

        ' Summary starts disabled; SetAccount1 enables it only when the chosen From account has a
        ' level above zero.
        chkSummary.Enabled = False
        btnApply.Enabled = False


    End Sub
    ''' <summary>
    ''' Stores a constant for the selected tab in the DefaultTab setting, which
    ''' LoadSplitterAndTabSettings reads back. A tab outside these four leaves the setting
    ''' unchanged.
    ''' </summary>
    Private Sub SetDefaultTab()
        Select Case tabMain.SelectedTab.Name
            Case tabAnalysis.Name
                OtherSettings("DefaultTab").InnerText = ConAnalysis
            Case tabEvent.Name
                OtherSettings("DefaultTab").InnerText = ConEvent
            Case tabGeneral.Name
                OtherSettings("DefaultTab").InnerText = ConGeneral
            Case tabGLAccounts.Name
                OtherSettings("DefaultTab").InnerText = ConGLAccounts
        End Select

    End Sub

    ''' <summary>
    ''' Splitter positions are saved as percentages of panContainer's height, not as pixels.
    ''' </summary>
    Private Sub LoadSplitterAndTabSettings()
        Dim xmlSetting As Xml.XmlElement

        'Upper Splitter
        Try
            ' If the settings element or its VerticalBar1Position child is missing, the chained
            ' lookup throws NullReferenceException, which the Catch turns into the 25% default.
            mintDefaultsSplitter = CInt(OtherSettings("")("VerticalBar1Position").InnerText)

            ' Out-of-range values fall back to 25. For example, 40 is kept, while 24 or 100
            ' becomes 25.
            If mintDefaultsSplitter <= 24 OrElse mintDefaultsSplitter >= 100 Then
                mintDefaultsSplitter = 25
            End If

        Catch ex As NullReferenceException
            mintDefaultsSplitter = 25 '25% of the panel container
        Finally
            ' Runs whether or not the read failed. For example, a 400-pixel container at 40% gives
            ' panTop a height of 160.
            panTop.Height = CInt(panContainer.Height * (mintDefaultsSplitter / 100))
        End Try

        'lower Splitter
        Try
            mintRetrievalsSplitter = CInt(OtherSettings("")("VerticalBar2Position").InnerText)

            ' The lower bound here is inclusive at 25 itself, but the result is the same, because
            ' any value of 25 or less ends as 25.
            If mintRetrievalsSplitter <= 25 OrElse mintRetrievalsSplitter >= 100 Then
                mintRetrievalsSplitter = 25
            End If

        Catch ex As NullReferenceException
            mintRetrievalsSplitter = 25 '25% of the panel container
        Finally
            ' The same percentage rule sizes the retrievals grid. For example, 25% of 400 pixels
            ' gives a height of 100.
            grdRetrievals.Height = CInt(panContainer.Height * (mintRetrievalsSplitter / 100))
        End Try

        'Default Tab
        xmlSetting = OtherSettings("DefaultTab")

        ' An unrecognised stored value leaves the designer's selected tab in place.
        If xmlSetting IsNot Nothing Then
            Select Case xmlSetting.InnerText
                Case ConAnalysis
                    tabMain.SelectedTab = tabAnalysis
                Case ConGeneral
                    tabMain.SelectedTab = tabGeneral
                Case ConEvent
                    tabMain.SelectedTab = tabEvent
                Case ConGLAccounts
                    tabMain.SelectedTab = tabGLAccounts
            End Select
        Else
            ' The new element is created through the settings' own OwnerDocument, because an
            ' XmlNode can only be appended inside the document that created it. The tab shown this
            ' time is not changed; General is only saved for next time.
            xmlSetting = OtherSettings("").OwnerDocument.CreateElement("DefaultTab") ' We need to create a new one
            xmlSetting.InnerText = ConGeneral
            OtherSettings("").AppendChild(xmlSetting)
        End If
    End Sub


    ''' <summary>
    ''' Builds the row label from the cells in the active row whose column defaults are flagged
    ''' ContainsRowDesc for this sheet, taken in column order. It returns Nothing after logging any
    ''' error.
    ''' </summary>
    Private Function GetRowDesc() As String
        Dim strColCode As String

        Dim sbDesc As New StringBuilder

        Try
            ' This filter and sort change the shared DefaultView of mtblColumns, so the Finally
            ' block must clear them even when an exception or the Return leaves the method.
            mtblColumns.DefaultView.RowFilter = "ContainsRowDesc = True AND Sheet = '" & mstrCodeName & "'"
            mtblColumns.DefaultView.Sort = "Column"

            'BLOCK 1 
            sbDesc.Append(USIOffice.Phrases.LookUp(1007) & " " & mrngActive.Row & " " & USIOffice.Phrases.LookUp(1028) & ":")

            For Each drv As DataRowView In mtblColumns.DefaultView
                Dim lintCol As Integer
                Dim rngCurrent As Range
                Dim strValue As String
                ' Column holds the worksheet column number used directly with Cells(row, column).
                lintCol = CInt(drv.Item("Column"))

                rngCurrent = mrngActive.Worksheet.Cells(mrngActive.Row, lintCol)
                Try
                    ' An empty cell gives Nothing from CStr, so Trim throws and the value becomes
                    ' an empty string. Error values end the same way.
                    strValue = CStr(rngCurrent.Value).Trim
                Catch ex As Exception
                    strValue = ""
                End Try

                ' The buffer already holds the prefix, so in practice only non-empty values add a
                ' space. For example, values "A", "", "B" give "...: A B".
                If sbDesc.Length > 0 AndAlso strValue <> String.Empty Then
                    sbDesc.Append(" ")
                End If

                sbDesc.Append(strValue)

            Next

            Return sbDesc.ToString
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            mtblColumns.DefaultView.RowFilter = ""
            mtblColumns.DefaultView.Sort = ""
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' F4 in any of the four account boxes opens the same picker as the matching button. The box is
    ''' identified by its Name, so renaming a control silently breaks this mapping.
    ''' </summary>
    Private Sub txtGLAccount_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAccountFrom.KeyDown, _
                                                                                  txtAccountTo.KeyDown, _
                                                                                  txtSubAccountFrom.KeyDown, _
                                                                                  txtSubAccountTo.KeyDown
        If e.KeyCode = Keys.F4 Then

            Dim txtGLAccount As TextBox
            txtGLAccount = DirectCast(sender, TextBox)
            Select Case txtGLAccount.Name
                Case "txtAccountFrom"
                    OpenSelectGLAccount(False, 1)

                Case "txtAccountTo"
                    OpenSelectGLAccount(False, 2)

                Case "txtSubAccountFrom"
                    OpenSelectGLAccount(True, 1)

                Case "txtSubAccountTo"
                    OpenSelectGLAccount(True, 2)

            End Select

        End If

    End Sub
    Private Sub btnSelGlAcct1_Click(sender As System.Object, e As System.EventArgs) Handles btnSelGlAcct1.Click

        OpenSelectGLAccount(False, 1)

    End Sub
    Private Sub btnSelGlAcct2_Click(sender As Object, e As EventArgs) Handles btnSelGLAcct2.Click

        OpenSelectGLAccount(False, 2)

    End Sub
    Private Sub btnSelSubAcct1_Click(sender As Object, e As EventArgs) Handles btnSelSubAcct1.Click

        OpenSelectGLAccount(True, 1)

    End Sub
    Private Sub btnSelSubAcct2_Click(sender As Object, e As EventArgs) Handles btnSelSubAcct2.Click
        OpenSelectGLAccount(True, 2)
    End Sub
    ''' <summary>
    ''' ablnSubAccount chooses between account and sub-account picking. aintButton 1 targets the
    ''' From box, and any other value targets the To box.
    ''' </summary>
    Private Sub OpenSelectGLAccount(ByVal ablnSubAccount As Boolean, ByVal aintButton As Integer)
        Dim lobjForm As USIExcelBaseForm
        Dim lslInputParameters As New SortedList
        Dim lstrOrgCode As String
        Dim lblnNew As Boolean

        Try

            Me.Cursor = Cursors.WaitCursor

            ' Passes the organization from GetOrg(Nothing) and PostingOnly False, so the picker
            ' lists more than posting accounts. SubAccountOnly is added only for sub-account
            ' picks.
            lstrOrgCode = GetOrg(Nothing)
            lslInputParameters.Add("OrgCode", lstrOrgCode)
            lslInputParameters.Add("PostingOnly", False)

            If ablnSubAccount Then
                lslInputParameters.Add("SubAccountOnly", True)
            End If

            lobjForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdGLAccounts), lslInputParameters, lblnNew, True, Nothing)

            If ablnSubAccount Then
                If aintButton = 1 Then
                    ' The handler is attached by event name before OpenWindow, so it is already in
                    ' place for any selection the picker raises.
                    AddEventHandler(lobjForm, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetSubAccount1))
                Else
                    AddEventHandler(lobjForm, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetSubAccount2))
                End If
            Else
                If aintButton = 1 Then
                    AddEventHandler(lobjForm, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetAccount1))
                Else
                    AddEventHandler(lobjForm, "GLAccountSelected", New GLAccountSelectedEventHandler(AddressOf SetAccount2))
                End If
            End If

            WindowManager.Ref().OpenWindow(lobjForm, True)

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Restores the cursor even if creating or opening the picker fails.
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' With picker data, the From fields are filled from the event. When called with Nothing, the
    ''' typed From text is re-checked instead: a wildcard disables To, and otherwise the account is
    ''' looked up to get its description and level. Afterwards the To box and the summary option are
    ''' brought into line with that level.
    ''' </summary>
    Private Sub SetAccount1(sender As Object, e As GLAccountSelectedEventArgs)
        Dim lintLevel As Integer = 0
        Dim lrowGLAccount As DataRow

        If e IsNot Nothing Then
            txtAccountFrom.Text = e.AccountCode
            lblFromAccountVal.Text = e.AccountDescription
            lintLevel = e.AccountLevel

            ' A sub-account from the picker is applied only when the From sub-account box is not
            ' already checked, so an existing sub-account choice is kept.
            If e.SubAccountCode.Trim <> String.Empty AndAlso Not chkFromSub.Checked Then
                chkFromSub.Checked = True
                txtSubAccountFrom.Text = e.SubAccountCode
            End If
        ElseIf txtAccountFrom.Text.IndexOf("*") >= 0 Then
            lblFromAccountVal.Text = ""

            txtAccountTo.Enabled = False
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
        Else
            ' An unknown code leaves the description blank and the level at 0, so it is treated
            ' like a lowest-level account.
            lrowGLAccount = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountFrom.Text.Trim, " ")
            If lrowGLAccount IsNot Nothing Then
                lblFromAccountVal.Text = StdFuncs.DenullString(lrowGLAccount("GL001_DESC"))
                lintLevel = StdFuncs.DenullInteger(lrowGLAccount("GL001_LEVEL"))
            Else
                lblFromAccountVal.Text = ""
            End If
        End If


        ' This applies only when To is empty. Level 0 copies From into To; for example, From 1000
        ' with an empty To becomes the range 1000 to 1000. A level above zero checks Summary
        ' instead.
        If txtAccountTo.Text.Trim = String.Empty Then
            If lintLevel > 0 Then
                chkSummary.Checked = True
            Else
                ' When the account is the lowest level, Synch from and to - because valid situation
                txtAccountTo.Text = txtAccountFrom.Text
                lblToAccountVal.Text = lblFromAccountVal.Text
            End If
        End If

        ' With the From sub-account checked, an empty To sub-account takes the From value.
        If chkFromSub.Checked AndAlso txtSubAccountTo.Text.Trim = String.Empty Then
            txtSubAccountTo.Text = txtSubAccountFrom.Text
        End If

        ' Level 0 forces Summary off, and a higher level only enables it. This also re-enables
        ' Summary after Load disabled it.
        mblnSummaryAccount = (lintLevel > 0)
        chkSummary.Enabled = mblnSummaryAccount

        If chkSummary.Enabled = False Then
            chkSummary.Checked = False
        End If

        ' Summary mode or a wildcard From always ends with an empty, disabled To account.
        If chkSummary.Checked OrElse txtAccountFrom.Text.IndexOf("*") >= 0 Then
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtAccountTo.Enabled = False
        Else
            txtAccountTo.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' The To sub-account is filled only when it is empty, so a range the user already set is kept.
    ''' A Nothing argument does nothing.
    ''' </summary>
    Private Sub SetSubAccount1(sender As Object, e As GLAccountSelectedEventArgs)
        If e IsNot Nothing Then
            txtSubAccountFrom.Text = e.SubAccountCode
            If txtSubAccountTo.Text = String.Empty Then
                txtSubAccountTo.Text = txtSubAccountFrom.Text
            End If

        End If
    End Sub
    ''' <summary>
    ''' Unlike SetAccount1, this only refreshes the To description and leaves Summary and the
    ''' enabled states alone.
    ''' </summary>
    Private Sub SetAccount2(sender As Object, e As GLAccountSelectedEventArgs)
        Dim lrowGLAccount As DataRow

        If e IsNot Nothing Then
            txtAccountTo.Text = e.AccountCode
            lblToAccountVal.Text = e.AccountDescription
        Else
            lrowGLAccount = SpreadSheetFunctions.GetGLAccountRow(GetOrg(Nothing), txtAccountTo.Text.Trim, " ")
            If lrowGLAccount IsNot Nothing Then
                lblToAccountVal.Text = StdFuncs.DenullString(lrowGLAccount("GL001_DESC"))
            Else
                lblToAccountVal.Text = ""
            End If
        End If

    End Sub
    Private Sub SetSubAccount2(sender As Object, e As GLAccountSelectedEventArgs)
        If e IsNot Nothing Then
            txtSubAccountTo.Text = e.SubAccountCode
        End If
    End Sub
    ''' <summary>
    ''' Loads the merged defaults for this sheet and mode through SpreadSheetFunctions, then finds
    ''' the source set at column level for the current target.
    ''' </summary>
    Private Sub LoadDefaults()
        Dim lobjSpreadDefaults As SpreadSheetFunctions
        Dim lhshDefaults As Hashtable
        Dim drLevelFound As DataRow = Nothing
        Dim larrDefaults As DataRow()

        lobjSpreadDefaults = New SpreadSheetFunctions
        lhshDefaults = New Hashtable
        ' The key is the sheet's code name and the value is its visible tab name.
        lhshDefaults.Add(mstrCodeName, mshActive.Name)

        Try
            lobjSpreadDefaults.MaxGLPeriods = mintMaxPeriod
            ' The mode is passed as "C" for Cell or "R" for Row.
            mtblDefaults = lobjSpreadDefaults.LoadDefaults(ThisApplication,
                                                              ThisWorkbook,
                                                              mtblWorkbook,
                                                              mtblWorkSheets,
                                                              mtblColumns,
                                                              mstrOrgCode,
                                                              lhshDefaults,
                                                              False,
                                                              AddIns.Constants.WorkbookType.GL,
                                                              CStr(Utils.IIf(mstrMode = Mode.Cell, "C", "R")))

            LoadDefaultsDataGridView()

            If mstrMode = Mode.Cell Then
                ' In Cell mode, only the active cell's column on this sheet counts; for example, a
                ' cell in column E filters on Column = 5.
                larrDefaults = mtblColumns.Select("Column = " & mrngActive.Column & " AND Sheet = '" & mstrCodeName & "'")
                If larrDefaults.Length > 0 Then
                    drLevelFound = larrDefaults(0)
                End If

            Else
                ' In Row mode, the first column default with a non-empty Source wins. If none has
                ' one, the loop ends holding the last row, so mstrColSource becomes empty. With no
                ' rows at all, mstrColSource keeps its previous value.
                larrDefaults = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")

                For Each drLevelFound In larrDefaults
                    If StdFuncs.DenullString(drLevelFound("Source")) <> String.Empty Then
                        Exit For
                    End If
                Next
            End If

            If drLevelFound IsNot Nothing Then
                mstrColSource = StdFuncs.DenullString(drLevelFound("Source"))

            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Clears any DefaultView filters on the two tables so that later readers of those
            ' views start unfiltered.
            mtblColumns.DefaultView.RowFilter = ""
            mtblWorkSheets.DefaultView.RowFilter = ""
        End Try

    End Sub

    ''' <summary>
    ''' Only the right button on a data row counts; the header row gives RowIndex -1. The row tested
    ''' is the one GetSelectedRetrievalRow returns, and the Delete popup appears only when
    ''' IsConstructed accepts it.
    ''' </summary>
    Private Sub dataGridView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles grdRetrievals.MouseClick
        Dim rowSelected As DataRow

        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            Dim result As DataGridView.HitTestInfo = grdRetrievals.HitTest(e.X, e.Y)

            If result.RowIndex >= 0 Then
                rowSelected = GetSelectedRetrievalRow()

                If IsConstructed(rowSelected) Then
                    mnuPopupDelete.Visible = True
                    UsiPopup1.Show(grdRetrievals, New Point(e.X, e.Y))

                End If
            End If

        End If
    End Sub

End Class
