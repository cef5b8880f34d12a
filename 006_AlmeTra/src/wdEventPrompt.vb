' Shows a modal prompt that collects fiscal period and event filter criteria for a whole Excel
' workbook, one sheet or one column. The caller must call SetFormData before the form loads,
' because the Load handler reads the scope, flags, application, data row and saved prompt values
' it stores. On load the form fills its combos and lists, adjusts its layout and caption for the
' scope, defaults both fiscal periods to the current period, and then restores any saved values.
' OK validates the visible sections, packs the entries into a SortedList, raises PromptEntered
' with it and closes the form; Cancel only closes it.
Imports System.Data
Imports System.Text
Imports AddIns.Constants
Imports Excel = Microsoft.Office.Interop.Excel

Public Class wdEventPrompt
    Inherits GARSAZAExcelBaseForm

    'Class level variables
    Private mstrMode As Mode
    Private mstrTitle As String
    Private mstrSheet As String
    ''' <summary>
    ''' Total number of GL periods for the organization; it is read on load, and no other code in
    ''' this class reads it.
    ''' </summary>
    Private mintMaxPeriods As Integer
    ''' <summary>
    ''' Event ID for which the contract combo was last loaded; SetEvent compares against it so that
    ''' refreshes for the same event skip the reload.
    ''' </summary>
    Private mintEventID As Integer
    ''' <summary>
    ''' Column number passed by the caller in column scope only.
    ''' </summary>
    Private mintCol As Integer
    Private mblnEventPrompt As Boolean
    Private mblnFYPPrompt As Boolean
    ''' <summary>
    ''' Maps each worksheet's code name to its current tab name, so stored row IDs still resolve to
    ''' the name the user sees.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    ''' <summary>
    ''' Caller's data row for the sheet or column; it supplies the ID used as the saved-value key
    ''' and the Sheet and Column items used for the caption.
    ''' </summary>
    Private mobjRow As DataRow
    Private mtblPeriods As DataTable
    ''' <summary>
    ''' Saved entries keyed as scope key, then the "|^|" delimiter, then a field name; for example,
    ''' workbook scope reads "WORKBOOK|^|BegFYP".
    ''' </summary>
    Private mobjPromptValues As Hashtable
    Private mblnJobsAndEvents As Boolean

    Private ThisApplication As Excel.Application
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2


    Private Enum Mode
        Workbook = 1
        Sheet = 2
        Column = 3
    End Enum

    'Manditory for form layering
    Const mstrDelimiter As String = "|^|"
    Const MsgMnuFile As Integer = 101
    Const MsgMnuFileClose As Integer = 102
    Const MsgMnuFileEditDictionary As Integer = 103
    Const MsgMnuFileSaveSettings As Integer = 104
    Const MsgMnuHelp As Integer = 105
    Const MsgTlbHelp As Integer = 106
    Const MsgMnuFileSendSettings As Integer = 107
    Const MsgMnuWindow As Integer = 108
    Const MsgMnuRecent As Integer = 109
    Const MsgMnuRecentAccount As Integer = 110
    Const MsgMnuRecentEvent As Integer = 111
    Const MsgMnuRecentOrder As Integer = 112
    Const MsgC1TblMore As Integer = 140
    Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Const MsgC1TblCustomizeReset As Integer = 143
    Const MsgC1TblCustomizeCustomize As Integer = 144
    Const MsgC1TblMoreMdiChildren As Integer = 145
    Const MsgWorkBookDefaults As Integer = 200
    Const MsgDefaults As Integer = 201
    Const MsgColumnDefaults As Integer = 202
    Const MsgColumn As Integer = 203
    Const MsgInvalidPeriod As Integer = 205
    Const MsgInvalidDatePrompt As Integer = 206
    Const MsgInvalidDateRangePrompt As Integer = 208
    Const MsgRestrictEventPrompt As Integer = 210
    Const MsgInvalidEntry As Integer = 211
    Const MsgPrompt As Integer = 212
    Const MsgWorkbook As Integer = 213
    Const MsgOpen As Integer = 214
    Const MsgClosed As Integer = 215
    Const MsgCurrent As Integer = 216
    Const MsgAll As Integer = 217
    Const MsgEventJobID As Integer = 218


    '*********************************************************************
    '*
    '*           SetFormData
    '*
    '*
    '*  ByVal aobjData As SortedList -
    '*
    '*
    '*  This routine is used to tell this form what values to use as
    '*  defaults when it displays itself.
    '*
    '*
    '*********************************************************************
    Public Overrides Sub SetFormData(ByVal aobjData As SortedList)

        ' Keys expected in aobjData: OrgCode, Mode, PromptEvent, PromptFYP, USIWorkbook, Data,
        ' Application and PromptValues. Sheet and Title are also read in sheet and column scope,
        ' and Column in column scope only.
        mstrOrgCode = aobjData.Item("OrgCode")
        ' The stored value is converted to the Mode enum, so the caller must pass 1, 2 or 3 for
        ' the Select Case branches in this form to match.
        mstrMode = aobjData.Item("Mode")
        mblnEventPrompt = aobjData.Item("PromptEvent")
        mblnFYPPrompt = aobjData.Item("PromptFYP")

        mobjGARSAZAWorkbook = aobjData.Item("USIWorkbook")
        mobjRow = aobjData.Item("Data")

        ThisApplication = aobjData.Item("Application")
        mobjPromptValues = aobjData.Item("PromptValues")

        ' Sheet and Title are read only for sheet and column scope, so workbook scope callers need
        ' not supply them.
        Select Case mstrMode
            Case Mode.Column, Mode.Sheet
                mstrSheet = aobjData.Item("Sheet")
                mstrTitle = aobjData.Item("Title")
                If mstrMode = Mode.Column Then mintCol = aobjData.Item("Column")
        End Select

        ' Window ID that the Load handler passes to LoadSettings.
        mstrWindowID = "EX6442"

    End Sub


    '*********************************************************************
    '*
    '*           BuildPhraseMap
    '*
    '*
    '*  This routine maps the phrases used by this form.
    '*
    '*
    '*********************************************************************
    Public Overrides Sub BuildPhraseMap()

        ' Each call pairs a message number constant with the default text for that phrase.
        MapMessage(MsgEventJobID, "Event/Job ID:")

        MapMessage(MsgAll, "*ALL")

        MapMessage(MsgPrompt, "Prompt")
        MapMessage(MsgWorkbook, "Workbook")
        MapMessage(MsgWorkBookDefaults, "Workbook Defaults")
        MapMessage(MsgDefaults, "Defaults")
        MapMessage(MsgColumnDefaults, "Column Defaults")
        MapMessage(MsgColumn, "Column")
        MapMessage(MsgInvalidPeriod, "The Fiscal Period Range entered is invalid.  Please enter a valid Fiscal Period.")

        MapMessage(MsgInvalidDateRangePrompt, "The Event Move Out Date range entered is invalid.  The beginning date entered cannot be higher than the end date of the range.")
        MapMessage(MsgInvalidDatePrompt, "An invalid event Move Out Date was entered.  Please enter a valid event end date.")
        MapMessage(MsgInvalidEntry, "Invalid Entry")

        MapMessage(MsgRestrictEventPrompt, "An Event Analysis spreadsheet requires event related criteria for all retrievals. Please restrict on at least one of the event related fields.")
        MapMessage(MsgCurrent, "Current")
        MapMessage(MsgClosed, "Closed")
        MapMessage(MsgOpen, "Open")

    End Sub


    '*********************************************************************
    '*
    '*           PromptEntered
    '*
    '*
    '*  This event is used to return values that were entered in for
    '*  the prompt.
    '*
    '*
    '*********************************************************************
    Public Event PromptEntered As USIEventHandler

    ''' <summary>
    ''' Validates and collects the prompt. Any failed check exits before the event is raised, so the
    ''' form stays open for correction.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim objArgs As GARSAZAEventArgs
        Dim strStatusFrom, strStatusTo As String
        Dim intEvent As Integer
        Dim astrBegFCP, astrEndFCP As String
        Dim dtmStart As Date
        Dim dtmEnd As Date
        Dim strEventType, strCategory, strClass As String
        Dim intContract As Integer
        Dim lobjData As New SortedList

        Try
            astrBegFCP = Nothing
            astrEndFCP = Nothing


            ' Fiscal period keys are added only when that section is shown, so handlers must not
            ' assume BegFYP and EndFYP are present.
            If mblnFYPPrompt Then

                'Check for a valid Fiscal Period Range
                If Not ValidateFYP(astrBegFCP, astrEndFCP) Then Exit Sub

                lobjData.Add("BegFYP", astrBegFCP)
                lobjData.Add("EndFYP", astrEndFCP)

            End If

            ' The event keys, and the display-text keys built alongside them, appear in the list
            ' only when the event section is prompted.
            If mblnEventPrompt Then

                If Not ValidateEventInfo() Then Exit Sub

                'Load Data into strings for PromptValue hashtable
                intEvent = DenullInteger(cboEvent.EventID)

                strStatusFrom = DenullString(cboStatusFrom.SelectedValue)
                lobjData.Add("StatusFromDisplay", cboStatusFrom.Text)
                strStatusTo = DenullString(cboStatusTo.SelectedValue)
                lobjData.Add("StatusToDisplay", cboStatusTo.Text)

                ' A date range is passed only when both ends are valid; otherwise both ends are
                ' sent as NullDate, so the range is sent complete or not at all.
                If ((Me.objEndDateFrom.IsValidDate) AndAlso (Me.objEndDateTo.IsValidDate)) Then
                    dtmStart = objEndDateFrom.GetDate
                    dtmEnd = objEndDateTo.GetDate
                Else
                    dtmStart = GARSAZAConstants.NullDate
                    dtmEnd = GARSAZAConstants.NullDate
                End If

                ' FillInlists fills the code builder with the codes and the display builder with
                ' their text. New builders are made before each list so each list's output stays
                ' separate.
                Dim lblkType As New StringBuilder
                Dim lblkTypeDisplay As New StringBuilder
                mltType.FillInlists(lblkType, lblkTypeDisplay, True, False)
                lobjData.Add("TypeDisplay", lblkTypeDisplay.ToString)
                strEventType = lblkType.ToString

                lblkType = New StringBuilder
                lblkTypeDisplay = New StringBuilder
                mltCategory.FillInlists(lblkType, lblkTypeDisplay, True, False)
                lobjData.Add("CategoryDisplay", lblkTypeDisplay.ToString)
                strCategory = lblkType.ToString

                lblkType = New StringBuilder
                lblkTypeDisplay = New StringBuilder
                mltClass.FillInlists(lblkType, lblkTypeDisplay, True, False)
                lobjData.Add("ClassDisplay", lblkTypeDisplay.ToString)
                strClass = lblkType.ToString

                ' An empty contract selection leaves intContract at 0, which matches the blank row
                ' inserted at the top of the contract combo.
                If DenullString(cboContract.SelectedValue) <> String.Empty Then
                    intContract = DenullInteger(cboContract.SelectedValue)
                End If

                'Load prompt values into sorted list
                lobjData.Add("Event", intEvent)
                lobjData.Add("EventDesc", lblEventDesc.Text)
                lobjData.Add("Class", strClass)
                lobjData.Add("Category", strCategory)
                lobjData.Add("EventType", strEventType)
                lobjData.Add("StatusFrom", strStatusFrom)
                lobjData.Add("StatusTo", strStatusTo)
                lobjData.Add("EndDateFrom", dtmStart)
                lobjData.Add("EndDateTo", dtmEnd)
                lobjData.Add("Contract", intContract)

            End If

            objArgs = New GARSAZAEventArgs()
            objArgs.mobjData = lobjData
            ' Subscribers receive the entries through mobjData and run before the dialog result is
            ' set and the form closes.
            RaiseEvent PromptEntered(Me, objArgs)

            DialogResult = DialogResult.OK
            Me.Close()

        Catch clsException As Exception
            ' Errors are logged and the form stays open, because DialogResult is not set.
            ErrorHandler.LogException(clsException, True)
        End Try
    End Sub

    Private Sub wdEventPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim intCurrentPeriod As Integer
        Dim strSheet As String = Nothing
        Dim strColLetter As String = Nothing
        Dim thisWorksheet As Excel.Worksheet

        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"

        ' Relies on the window ID that SetFormData assigned, so SetFormData must run first.
        Me.LoadSettings(mstrWindowID)

        mobjSheetNames = New Hashtable
        ' Builds the code-name-to-tab-name map that the caption lookups below use.
        For Each thisWorksheet In ThisApplication.Worksheets
            ' Keyed by code name so lookups from stored rows still work after a sheet is renamed.
            ' Hashtable.Add throws if two worksheets report the same non-empty code name.
            Dim strCodeName As String = GARSAZAWorkbook2.GetCodeName(thisWorksheet)
            If strCodeName <> String.Empty OrElse Not mobjSheetNames.ContainsKey(strCodeName) Then mobjSheetNames.Add(strCodeName, thisWorksheet.Name)
        Next

        ' The lists are filled before the saved values are restored at the end of this handler;
        ' SetSelectedValue and AddSelectedValues can only pick entries that are already loaded.
        LoadFiscalPeriod()
        LoadCategoryClassTypeStatus()
        LoadEvents()


        mintMaxPeriods = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)

        ' Hides the event group, moves the fiscal period group up into its place, and shortens the
        ' form by 165 pixels to close the gap.
        If Not mblnEventPrompt Then
            grpEventInfo.Visible = False
            grpFiscalPeriod.SetBounds(grpFiscalPeriod.Location.X, grpEventInfo.Location.Y, grpFiscalPeriod.Width, grpFiscalPeriod.Height)
            Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 165)
        End If

        If Not mblnFYPPrompt Then
            grpFiscalPeriod.Visible = False
        End If

        Select Case mstrMode

            ' Caption is the sheet's tab name, phrase 1006, the column letter and phrase 1029. The
            ' row's Sheet code name is turned into the tab name through mobjSheetNames. With no
            ' row, the sheet and letter parts stay Nothing and the caption keeps only the phrases.
            Case Mode.Column
                txtDesc.Text = mstrTitle
                If Not mobjRow Is Nothing Then
                    strColLetter = GARSAZAWorkbook2.GetColumnName(ThisApplication, mobjRow.Item("Column"))
                    strSheet = mobjSheetNames.Item(mobjRow.Item("Sheet"))
                End If
                Me.Text = strSheet & " " & GARSAZAOffice.Phrases.LookUp(1006) & " " & strColLetter & " " & GARSAZAOffice.Phrases.LookUp(1029)


            Case Mode.Sheet
                txtDesc.Text = mstrTitle
                If Not mobjRow Is Nothing Then
                    ' In sheet scope the row's ID is the sheet's code name, so the same map gives
                    ' the tab name.
                    strSheet = mobjSheetNames.Item(mobjRow.Item("ID"))
                End If
                Me.Text = strSheet & " " & GARSAZAOffice.Phrases.LookUp(1029)


            ' Workbook scope has no description, so both groups move up 23 pixels and the form
            ' shrinks by 25.
            Case Mode.Workbook
                Me.Text = GARSAZAOffice.Phrases.LookUp(1004) & " " & GARSAZAOffice.Phrases.LookUp(1029)
                lblDesc.Visible = False
                txtDesc.Visible = False
                With grpEventInfo
                    .SetBounds(.Location.X, .Location.Y - 23, .Width, .Height)
                End With
                With grpFiscalPeriod
                    .SetBounds(.Location.X, .Location.Y - 23, .Width, .Height)
                End With
                Me.SetBounds(Me.Location.X, Me.Location.Y, Me.Width, Me.Height - 25)

        End Select

        'Set FiscalPeriod defaults to the current period
        intCurrentPeriod = SpreadSheetFunctions.GetGLCurrentPeriod(mstrOrgCode)

        ' Both ends default to the current period. LoadPromptValues runs after this and overrides
        ' the defaults with any saved range.
        cboBegFYP.SetSelectedValue(intCurrentPeriod.ToString)
        cboEndFYP.SetSelectedValue(intCurrentPeriod.ToString)

        LoadPromptValues()

    End Sub
    Private Sub LoadEvents()
        cboEvent.LoadEvent(mstrOrgCode, 0)
    End Sub

    ''' <summary>
    ''' Restores saved entries into the controls. The key prefix comes from the scope; in sheet or
    ''' column scope with no row, the method exits and the controls keep their defaults.
    ''' </summary>
    Private Sub LoadPromptValues()

        If Not mobjPromptValues Is Nothing Then

            Dim strKey As String = Nothing

            Select Case mstrMode

                Case Mode.Workbook
                    strKey = "WORKBOOK"

                Case Mode.Sheet, Mode.Column
                    If mobjRow Is Nothing Then Exit Sub
                    strKey = mobjRow.Item("ID")

            End Select

            ' The saved range is restored only when a BegFYP entry exists for this key. The end
            ' value is read even if it is missing, in which case it becomes an empty string.
            If mblnFYPPrompt AndAlso Not mobjPromptValues Is Nothing AndAlso mobjPromptValues.Item(strKey & mstrDelimiter & "BegFYP") IsNot Nothing Then
                Dim AstrBeg As String = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "BegFYP"))
                Dim AstrEnd As String = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "EndFYP"))

                cboBegFYP.SetSelectedValue(AstrBeg)
                cboEndFYP.SetSelectedValue(AstrEnd)

            End If
            If mblnEventPrompt Then

                Dim intEvent As Integer
                Dim strCategory, strClass, strType, strStatusFrom, strStatusTo As String
                Dim dtmEndStart, dtmEndTo As Date
                Dim intContract As Integer

                ' All event fields are restored only when an Event entry was saved for this key,
                ' since btnOK saves them together.
                If Not mobjPromptValues Is Nothing AndAlso mobjPromptValues.Item(strKey & mstrDelimiter & "Event") IsNot Nothing Then

                    intEvent = DenullInteger(mobjPromptValues.Item(strKey & mstrDelimiter & "Event"))

                    ' Reloads the event combo with the saved ID, not the 0 used at load, so that
                    ' event comes back selected.
                    cboEvent.LoadEvent(mstrOrgCode, intEvent)


                    strCategory = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "Category"))
                    ' Saved codes for type, category and class are comma-separated lists, split on
                    ' ',' back into selections.
                    mltCategory.AddSelectedValues(strCategory, ","c, False, True)
                    strClass = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "Class"))
                    mltClass.AddSelectedValues(strClass, ","c, False, True)
                    strType = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "EventType"))
                    mltType.AddSelectedValues(strType, ","c, False, True)

                    strStatusFrom = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "StatusFrom"))
                    cboStatusFrom.SetSelectedValue(strStatusFrom)
                    strStatusTo = DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "StatusTo"))
                    cboStatusTo.SetSelectedValue(strStatusTo)

                    ' A date is restored only if its key exists, is not blank and is not NullDate.
                    ' btnOK saves NullDate when no full range was entered, so that case leaves the
                    ' picker empty.
                    If mobjPromptValues.Contains(strKey & mstrDelimiter & "EndDateFrom") Then
                        If DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "EndDateFrom")) <> String.Empty Then
                            dtmEndStart = DenullDateTime(mobjPromptValues.Item(strKey & mstrDelimiter & "EndDateFrom"))
                            If dtmEndStart <> GARSAZAConstants.NullDate Then objEndDateFrom.SetDate(dtmEndStart, False)
                        End If
                    End If
                    If mobjPromptValues.Contains(strKey & mstrDelimiter & "EndDateTo") Then
                        If DenullString(mobjPromptValues.Item(strKey & mstrDelimiter & "EndDateTo")) <> String.Empty Then
                            dtmEndTo = DenullDateTime(mobjPromptValues.Item(strKey & mstrDelimiter & "EndDateTo"))
                            If dtmEndTo <> GARSAZAConstants.NullDate Then Me.objEndDateTo.SetDate(dtmEndTo, False)
                        End If
                    End If

                    intContract = DenullInteger(mobjPromptValues.Item(strKey & mstrDelimiter & "Contract"))
                    ' The contract is selected by its number as text; a saved 0 selects the blank
                    ' first row.
                    Me.cboContract.SetSelectedValue(CStr(intContract))

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Loads the fiscal periods into both period combos, with MM012_FYP as the value and
    ''' COMP_DISPLAY as the text. If the table is missing or empty, the combos stay unloaded and
    ''' ValidateFYP later rejects the blank selection.
    ''' </summary>
    Private Sub LoadFiscalPeriod()

        mtblPeriods = SpreadSheetFunctions.GetFiscalPeriodsTable(mstrOrgCode)

        If Not mtblPeriods Is Nothing AndAlso mtblPeriods.Rows.Count > 0 Then
            ' Each combo gets its own copy of the table, so the two combos do not share one data
            ' source.
            Me.cboBegFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
            Me.cboEndFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
        End If

    End Sub

    ''' <summary>
    ''' Returns the selected begin and end periods through the ByRef arguments. The caller adds them
    ''' to the result only if this returns True.
    ''' </summary>
    Private Function ValidateFYP(ByRef astrBegFYP As String, ByRef astrEndFYP As String) As Boolean

        Dim strPhrase As String
        Dim blnReturn As Boolean = True

        'Temporary assignment of Fiscal Periods
        astrBegFYP = DenullString(cboBegFYP.SelectedValue)
        astrEndFYP = DenullString(cboEndFYP.SelectedValue)

        'Check for blank Fiscal Periods
        If astrBegFYP = String.Empty OrElse astrEndFYP = String.Empty Then
            strPhrase = GARSAZAOffice.Phrases.LookUp(1081)
            Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
            Me.cboEndFYP.Focus()
            blnReturn = False
            'Ensure that the beginning selection is less than or equal to the ending selection
        ElseIf astrBegFYP > astrEndFYP Then
            strPhrase = GARSAZAOffice.Phrases.LookUp(1081)
            Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
            Me.cboEndFYP.Focus()
            blnReturn = False
        End If

        Return blnReturn

    End Function

    ''' <summary>
    ''' Returns True when the event group is disabled. Otherwise it requires some event criterion
    ''' and checks that any end date range is complete and in order.
    ''' </summary>
    Private Function ValidateEventInfo() As Boolean

        Dim strPhrase As String = Nothing

        If Not Me.grpEventInfo.Enabled Then Return True

        ' If no event, type, category, class or status was chosen, the only remaining criterion is
        ' the date range, so both dates must be valid or the prompt is refused.
        If DenullInteger(cboEvent.EventID) <= 0 AndAlso mltType.GetSelectedValues(False).Count <= 0 AndAlso _
            mltCategory.GetSelectedValues(False).Count <= 0 AndAlso _
            mltClass.GetSelectedValues(False).Count <= 0 AndAlso DenullString(cboStatusFrom.SelectedValue) = String.Empty AndAlso _
            DenullString(cboStatusTo.SelectedValue) = String.Empty Then
            If Not objEndDateFrom.IsValidDate OrElse Not objEndDateTo.IsValidDate Then
                strPhrase = GARSAZAOffice.Phrases.LookUp(1048)
                Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                Return False
            End If
        End If

        ' Once either date has been entered, both must be valid dates and the start must not be
        ' after the end.
        If Not objEndDateFrom.IsNull OrElse Not objEndDateTo.IsNull Then

            If Not objEndDateFrom.IsValidDate Then
                strPhrase = GARSAZAOffice.Phrases.LookUp(1077)
                Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objEndDateFrom.Focus()
                Return False
            End If
            If Not objEndDateTo.IsValidDate Then
                strPhrase = GARSAZAOffice.Phrases.LookUp(1077)
                Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objEndDateTo.Focus()
                Return False
            End If

            ' Dates are compared as integers from GetDateAsInteger; a larger start value than end
            ' value is rejected.
            If Me.objEndDateFrom.GetDateAsInteger > Me.objEndDateTo.GetDateAsInteger Then
                strPhrase = GARSAZAOffice.Phrases.LookUp(1075)
                Utils.MsgBox(strPhrase, MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1137))
                objEndDateFrom.Focus()
                Return False
            End If

        End If

        Return True

    End Function


    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the two status combos and the class, category and type lists for the organization.
    ''' </summary>
    Private Sub LoadCategoryClassTypeStatus()

        Dim lblkClassTable As DataTable
        Dim lblkCategoryTable As DataTable
        Dim lblkTypeTable As DataTable

        ' One status table, sorted by status code ascending with no row filter, feeds both the
        ' From and To combos.
        Dim lblkSatusTable As DataTable = GARSAZAOffice.InternalAccess.GetTableDatamap(TableDatamaps.EventStatus, mstrOrgCode)
        lblkSatusTable.AcceptChanges()
        lblkSatusTable.DefaultView.Sort = "EV130_STATUS_CODE ASC"
        lblkSatusTable.DefaultView.RowFilter = ""

        ' Each status combo loads in its own Try, so a failure in one is logged without stopping
        ' the other or the lists below.
        Try
            Me.cboStatusFrom.LoadColorCombo(lblkSatusTable, String.Empty, True)
        Catch lobjException As Exception
            ErrorHandler.LogException(lobjException, True)
        End Try

        Try
            Me.cboStatusTo.LoadColorCombo(lblkSatusTable, String.Empty, True)
        Catch lobjException As Exception
            ErrorHandler.LogException(lobjException, True)
        End Try

        lblkClassTable = SpreadSheetFunctions.GetEventClasses(mstrOrgCode)
        ' Class, category and type lists all bind to CODE as the value and DISPLAY as the text,
        ' with the same options.
        Call Me.mltClass.BindControl(lblkClassTable.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

        lblkCategoryTable = SpreadSheetFunctions.GetEventCategories(mstrOrgCode)
        Me.mltCategory.BindControl(lblkCategoryTable.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

        lblkTypeTable = SpreadSheetFunctions.GetEventTypes(mstrOrgCode)
        Me.mltType.BindControl(lblkTypeTable.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

    End Sub

    ''' <summary>
    ''' Handles the same RefreshSelectedEvent as nmkEvent_Leave. It returns at once for event ID 0
    ''' and, unlike SetEvent, does not record the ID in mintEventID.
    ''' </summary>
    Private Sub cboEvent_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEvent.RefreshSelectedEvent
        If Me.cboEvent.EventID = 0 Then Exit Sub
        lblEventDesc.Text = " "

        Dim ltblContract As DataTable
        Dim intEventID As Integer

        intEventID = DenullInteger(cboEvent.EventID)

        If mintEventID <> intEventID Then

            ' The typed empty table is replaced by the lookup result when the ID is positive; for
            ' a negative ID nothing is loaded.
            ltblContract = New DataTable
            ltblContract.Columns.Add("CA200_SEQ", GetType(System.Int32))
            ltblContract.Columns.Add("COMP_CONTRACT", GetType(System.String))

            If intEventID > 0 Then

                cboContract.Enabled = True

                ltblContract = SpreadSheetFunctions.GetContractsByEvent(mstrOrgCode, DenullInteger(cboEvent.EventID))

                ' If no contract table is returned, an empty two-column table from
                ' GetContractsTable stands in, so the blank row can still be inserted.
                If Not IsConstructed(ltblContract) Then
                    ltblContract = GetContractsTable(False)
                End If

                ' The row with sequence 0 and no text is put first so the user can choose no
                ' contract; btnOK and LoadPromptValues both treat 0 as that choice.
                Dim RowFirstContract As DataRow = ltblContract.NewRow

                RowFirstContract("CA200_SEQ") = 0
                RowFirstContract("COMP_CONTRACT") = ""
                ltblContract.Rows.InsertAt(RowFirstContract, 0)

                cboContract.LoadComboBox(ltblContract, "", False, False, False, False, "CA200_SEQ", "COMP_CONTRACT", True)

            End If

        End If

        Me.Cursor = Cursors.Arrow

    End Sub

    ''' <summary>
    ''' Builds an untyped two-column contract table, optionally with the sequence-0 blank row at the
    ''' top. Callers in this class pass False and add their own blank row.
    ''' </summary>
    Private Shared Function GetContractsTable(Optional ByVal ablnIncludeBlankRow As Boolean = True) As DataTable

        Dim ltblContract As New DataTable
        ltblContract.Columns.Add("CA200_SEQ")
        ltblContract.Columns.Add("COMP_CONTRACT")

        If ablnIncludeBlankRow Then

            Dim rowBlank As DataRow = ltblContract.NewRow
            rowBlank("CA200_SEQ") = 0
            rowBlank("COMP_CONTRACT") = ""
            ltblContract.Rows.InsertAt(rowBlank, 0)

        End If

        Return ltblContract

    End Function

    ''' <summary>
    ''' Refreshes the event description and the contract list when the event ID differs from the
    ''' last one recorded. At the end it stores the current ID in mintEventID.
    ''' </summary>
    Private Sub SetEvent(ByVal sender As Object, ByVal e As EventSelectedEventArgs)
        Dim ltblContract As DataTable
        Dim intEventID As Integer

        Me.Cursor = Cursors.WaitCursor
        lblEventDesc.Text = " "

        intEventID = DenullInteger(cboEvent.EventID)

        If mintEventID <> intEventID Then
            ltblContract = New DataTable
            ltblContract.Columns.Add("CA200_SEQ", GetType(System.Int32))
            ltblContract.Columns.Add("COMP_CONTRACT", GetType(System.String))

            ' Missing event args or an empty description triggers a lookup by ID. A zero ID leaves
            ' the label blank.
            If e Is Nothing OrElse e.EventDesc = "" Then
                If intEventID > 0 Then
                    lblEventDesc.Text = SpreadSheetFunctions.GetEventDescription(mstrOrgCode, intEventID)
                End If
            Else
                lblEventDesc.Text = e.EventDesc
            End If


            ' For ID 0 or less, the contract combo is loaded with the empty two-column table built
            ' above.
            If DenullInteger(cboEvent.EventID) > 0 Then

                cboContract.Enabled = True

                ltblContract = SpreadSheetFunctions.GetContractsByEvent(mstrOrgCode, cboEvent.EventID)


                If Not IsConstructed(ltblContract) Then
                    ltblContract = GetContractsTable(False)
                End If

            End If

            ' Unlike cboEvent_SelectedIndexChanged, this load does not insert a blank row itself
            ' and passes True as the third argument.
            cboContract.LoadComboBox(ltblContract, "", True, False, False, False, "CA200_SEQ", "COMP_CONTRACT", True)

        End If
        mintEventID = DenullInteger(cboEvent.EventID)
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub nmkEvent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEvent.RefreshSelectedEvent
        ' Passes no event args, so SetEvent always looks up the description by the event ID.
        SetEvent(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Keeps the range ordered while the user picks. If the end is blank or sorts before the new
    ''' beginning, the end is set to the beginning; for example, picking a beginning after the
    ''' current end moves the end to match.
    ''' </summary>
    Private Sub cboBegFYP_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboBegFYP.USISelectionChanged

        Dim strBegFP As String = DenullString(Me.cboBegFYP.SelectedValue)
        Dim strendFP As String = DenullString(Me.cboEndFYP.SelectedValue)

        If strendFP = String.Empty OrElse strBegFP > strendFP Then Me.cboEndFYP.SetSelectedValue(DenullString(Me.cboBegFYP.SelectedValue))

    End Sub

End Class
