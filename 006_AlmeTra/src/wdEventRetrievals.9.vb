' Writes the settings of the event retrieval dialog back into a retrieval row after checking them.
' AcceptRowChanges is the entry point. It runs ValidateUseFields and then ValidateRetrieval, and
' then calls AcceptChanges. AcceptChanges picks or creates the target row in mobjRow and calls the
' Save helpers in a fixed order, each copying one group of controls into that row's columns. Every
' Save helper reads the shared mobjRow field, so it must be set before they run, and
' AcceptRowChanges sets it back to Nothing afterwards whatever the outcome.
Imports System.Text
Imports AddInManager
Imports AddIns.Constants
Imports USIOffice

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm

#Region " Methods "

    ''' <summary>
    ''' Checks that each "use" choice on the form has the defaults row it depends on, stopping at
    ''' the first failure with a single message and returning False. "W" needs the wildcard row, "S"
    ''' needs the row keyed by the code name, and "C" needs the current cell row, which is checked
    ''' only in Cell mode.
    ''' </summary>
    Private Function ValidateUseFields() As Boolean
        Dim drArray() As DataRow
        Dim drCurrent As DataRow = Nothing
        Dim drWildCard As DataRow = Nothing
        Dim drStatic As DataRow = Nothing

        If mstrMode = Mode.Cell Then
            ' In Cell mode the current-defaults row is the first row whose Type is "C". In Row
            ' mode drCurrent stays Nothing, which is why the "C" checks below also test the mode.
            drArray = Me.mtblDefaults.Select("Type = 'C'")

            If drArray.Length > 0 Then drCurrent = drArray(0)
        End If

        Try
            ' Rows.Find with a two-value array works only against a two-column primary key. If it
            ' throws, the exception is logged and both rows stay Nothing, so any later "S" or "W"
            ' choice fails validation.
            drStatic = Me.mtblDefaults.Rows.Find(New Object() {"S", Me.mstrCodeName})
            drWildCard = Me.mtblDefaults.Rows.Find(New Object() {"W", "*"})
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

        '*****************************************************
        'Event Info
        '*****************************************************
        If Me.cboUseEvent.Enabled Then
            ' An empty or unlisted selection matches no case and passes this check.
            Select Case StdFuncs.DenullString(Me.cboUseEvent.SelectedValue)
                Case "W"
                    If drWildCard Is Nothing Then
                        Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))

                        Return False
                    End If
                Case "S"
                    If drStatic Is Nothing Then
                        Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))

                        Return False
                    End If
                Case "C"
                    ' In Row mode a "C" choice is accepted without a row, because drCurrent is
                    ' only looked up in Cell mode.
                    If Me.mstrMode = Mode.Cell AndAlso (drCurrent Is Nothing) Then
                        Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))

                        Return False
                    End If
            End Select
        End If

        '*****************************************************
        'Utilization Info
        '*****************************************************
        If Me.mobjType = WorkbookType.ContractUtilization OrElse Me.mobjType = WorkbookType.StagingContractUtilization Then
            ' Utilization choices are validated only for the two contract utilization workbook
            ' types and only while the combo is enabled. The cases mirror the event checks but
            ' report phrase 1096.
            If Me.cboUseUtilization.Enabled Then
                Select Case StdFuncs.DenullString(Me.cboUseUtilization.SelectedValue)
                    Case "W"
                        If drWildCard Is Nothing Then
                            Utils.MsgBox(Phrases.LookUp(1096), MessageBoxButtons.OK, Phrases.LookUp(1040))

                            Return False
                        End If
                    Case "S"
                        If drStatic Is Nothing Then
                            Utils.MsgBox(Phrases.LookUp(1096), MessageBoxButtons.OK, Phrases.LookUp(1040))

                            Return False
                        End If
                    Case "C"
                        If Me.mstrMode = Mode.Cell AndAlso (drCurrent Is Nothing) Then
                            Utils.MsgBox(Phrases.LookUp(1096), MessageBoxButtons.OK, Phrases.LookUp(1040))

                            Return False
                        End If
                End Select
            End If
        End If

        '*****************************************************
        'Defaults Info
        '*****************************************************
        If Me.mstrMode = Mode.Cell Then
            ' A "C" source in Cell mode also needs a non-empty Source column on the current row,
            ' not just the row itself.
            Select Case StdFuncs.DenullString(Me.cboUseSource.SelectedValue)
                Case "C"
                    If drCurrent Is Nothing OrElse StdFuncs.DenullString(drCurrent("Source")) = String.Empty Then
                        Utils.MsgBox(Phrases.LookUp(1035), MessageBoxButtons.OK, Phrases.LookUp(1040))

                        Return False
                    End If
            End Select
        End If

        ' This check runs in every mode: an enabled source combo with nothing selected blocks the
        ' save. It shows a literal message rather than a phrase lookup.
        If Me.cboSource.Enabled AndAlso StdFuncs.DenullString(Me.cboSource.SelectedValue) = String.Empty Then
            Utils.MsgBox("Please select a valid source.", MessageBoxButtons.OK, Phrases.LookUp(1137))

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves the dialog: it validates, writes the row and, on success, clears the controls.
    ''' mblnLoaded is False for the whole run and is set back to True only when AcceptChanges
    ''' succeeds, so a failed validation or an exception leaves it False. Every path except success
    ''' returns False.
    ''' </summary>
    Private Function AcceptRowChanges() As Boolean
        Dim objUpdateSQL As New StringBuilder

        Dim objInsertSQL As New StringBuilder

        Try
            mblnLoaded = False

            ' ValidateUseFields runs before ValidateRetrieval, so a missing defaults row is
            ' reported first and the second check is skipped.
            If Not ValidateUseFields() Then Return False

            If Not ValidateRetrieval() Then Return False

            If AcceptChanges() Then
                mblnLoaded = True

                ' ClearControls runs only after a successful write, so on any failure the entries
                ' stay on screen.
                ClearControls()

                Return True
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' The Finally drops the reference to the written row on every exit, including the
            ' early validation returns, so the next save picks or creates its row again in
            ' AcceptChanges.
            mobjRow = Nothing
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Chooses the target row and then fills it. With no grid row selected, a new row is created at
    ''' the active range's row, and also at its column in Cell mode; otherwise the selected
    ''' retrieval row is reused. Any exception is logged and returns False, and columns assigned
    ''' before the failure keep their new values.
    ''' </summary>
    Private Function AcceptChanges() As Boolean
        Try
            If RetrievalRowIsSelected() = False Then
                Select Case mstrMode
                    Case Mode.Row
                        ' If mstrMode is neither Row nor Cell, no row is created here and mobjRow
                        ' keeps its current value for the With block below.
                        mobjRow = USIWorkbook2.GetNewRow(ThisWorkbook, Me.mobjUSIWorkbook, Me.mtblRetrievals, mrngActive.Row, Nothing)
                    Case Mode.Cell
                        mobjRow = USIWorkbook2.GetNewCell(ThisWorkbook, Me.mobjUSIWorkbook, Me.mtblRetrievals, mrngActive.Row, mrngActive.Column, "CELL", Nothing)
                End Select
            Else
                ' Both modes read the same selected row here.
                If mstrMode = Mode.Row Then
                    mobjRow = GetSelectedRetrievalRow()
                Else
                    mobjRow = GetSelectedRetrievalRow()
                End If
            End If

            With mobjRow
                ' Source is cleared when its combo is disabled. This matches ValidateUseFields,
                ' which requires a selection only while that combo is enabled.
                .Item("UseSource") = CStr(Me.cboUseSource.SelectedValue)

                If Me.cboSource.Enabled Then
                    .Item("Source") = CStr(Me.cboSource.SelectedValue)
                Else
                    .Item("Source") = ""
                End If

                ' The helpers run in this order and each writes its own group of columns on
                ' mobjRow. SaveUtilization is called only for the contract utilization workbook
                ' types, so for other types its columns are not written.
                SaveEventInfo()

                SaveFiscalPeriod()

                SaveAnalysisCodes()

                SaveGLAccounts()

                SaveReceivables()

                SaveOrderInfo()

                If Me.mobjType = WorkbookType.ContractUtilization OrElse Me.mobjType = WorkbookType.StagingContractUtilization Then SaveUtilization()

                SaveIssue()

                ' Multiplier is -1 when Reverse is checked and 1 otherwise. It is written on every
                ' save, so unchecking Reverse restores 1.
                If chkReverse.Checked Then
                    .Item("Multiplier") = -1
                Else
                    .Item("Multiplier") = 1
                End If

                ' SaveChanges is set to "Y" last, after all helpers have run. A row is therefore
                ' flagged only when AcceptChanges got through every helper without an exception.
                .Item("SaveChanges") = "Y"
            End With
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)

            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Treats a retrieval as selected when ClassModule.IsConstructed accepts the grid row returned
    ''' by GetSelectedRetrievalDataGridRow. AcceptChanges uses this to choose between editing that
    ''' row and creating a new one.
    ''' </summary>
    Private Function RetrievalRowIsSelected() As Boolean
        If ClassModule.IsConstructed(Of DataGridViewRow)(GetSelectedRetrievalDataGridRow()) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies the event filter group into mobjRow. With the group disabled, or with a use-event
    ''' value outside L, R, W, S and C, every event column is blanked. Within those five values,
    ''' event, function and contract are kept only when an event ID above zero is chosen. Category,
    ''' class, type, status and end dates are saved independently of the event.
    ''' </summary>
    Private Sub SaveEventInfo()
        With Me.mobjRow
            If Me.grpEvent.Enabled Then
                'Use Event Information
                .Item("UseTransInfo") = StdFuncs.DenullString(Me.cboUseEvent.SelectedValue)

                Select Case StdFuncs.DenullString(Me.cboUseEvent.SelectedValue)
                    Case "L", "R", "W", "S", "C"
                        ' An event ID of zero or less, including no selection, clears event,
                        ' function and contract together; function and contract are only stored
                        ' under a chosen event.
                        If StdFuncs.DenullInteger(Me.cboEvents.EventID) > 0 Then
                            'Event
                            .Item("Event") = StdFuncs.DenullInteger(Me.cboEvents.EventID)
                            ' The description is looked up by org code and event ID at save time
                            ' rather than taken from the combo text.
                            .Item("EventDesc") = SpreadSheetFunctions.GetEventDescription(mstrOrgCode, StdFuncs.DenullInteger(Me.cboEvents.EventID))

                            'Function
                            If Me.SelectFunction.Enabled = True AndAlso IsNotNullOrEmpty(StdFuncs.DenullString(Me.SelectFunction.SelectedValue)) AndAlso StdFuncs.DenullInteger(Me.SelectFunction.SelectedValue) > 0 Then
                                ' Reached only when the function selector is enabled and holds a
                                ' positive value. The emptiness test comes first, so CInt is never
                                ' given an empty selection.
                                .Item("Function") = CInt(Me.SelectFunction.SelectedValue) 'keep in mind that not all event types will have a function
                            Else
                                .Item("Function") = DBNull.Value
                            End If

                            'Contract
                            .Item("Contract") = DBNull.Value
                            ' Contract is reset first and overwritten only when the combo is
                            ' enabled with a positive selection. A disabled or empty contract
                            ' combo therefore saves DBNull and an empty description; otherwise the
                            ' description is the combo's display text.
                            .Item("ContractDesc") = ""
                            If Me.cboContract.Enabled AndAlso StdFuncs.DenullString(Me.cboContract.SelectedValue) <> String.Empty AndAlso StdFuncs.DenullInteger(Me.cboContract.SelectedValue) > 0 Then
                                .Item("Contract") = StdFuncs.DenullInteger(Me.cboContract.SelectedValue)
                                .Item("ContractDesc") = Me.cboContract.Text
                            End If
                        Else
                            .Item("Contract") = DBNull.Value
                            .Item("ContractDesc") = ""
                            .Item("Event") = DBNull.Value
                            .Item("EventDesc") = ""
                            .Item("Function") = DBNull.Value
                        End If

                        'Category
                        If Me.mltCategory.Enabled Then
                            ' These list filters are saved whenever their list is enabled, whether
                            ' or not an event was chosen above. A disabled list saves an empty
                            ' string.
                            .Item("Category") = Me.mltCategory.GetSelectedValues(True, False, Nothing)
                        Else
                            .Item("Category") = ""
                        End If

                        'Class
                        If Me.mltClass.Enabled Then
                            .Item("Class") = Me.mltClass.GetSelectedValues(True, False, Nothing)
                        Else
                            .Item("Class") = ""
                        End If

                        'Event Type
                        If Me.mltType.Enabled Then
                            .Item("EventType") = Me.mltType.GetSelectedValues(True, False, Nothing)
                        Else
                            .Item("EventType") = ""
                        End If

                        'Status From/To
                        If Me.cboStatusFrom.Enabled Then
                            ' Both status bounds follow the enabled state of the From combo, and
                            ' StatusTo is saved even when empty.
                            .Item("StatusFrom") = StdFuncs.DenullString(Me.cboStatusFrom.SelectedValue)
                            .Item("StatusTo") = StdFuncs.DenullString(Me.cboStatusTo.SelectedValue)
                        Else
                            .Item("StatusFrom") = ""
                            .Item("StatusTo") = ""
                        End If

                        'End Date Range
                        If Me.objEndDateFrom.Enabled AndAlso Me.objEndDateFrom.IsValidDate() Then
                            ' Only the From date's enabled and valid state is checked; the To date
                            ' is read without its own check. The range text joins both dates, each
                            ' formatted with EBMSInitializationModel.strDateFormat, separated by "
                            ' - ".
                            .Item("EndDateFrom") = Me.objEndDateFrom.GetDate()
                            .Item("EndDateTo") = Me.objEndDateTo.GetDate()
                            .Item("EndDateRange") = Me.objEndDateFrom.GetDate().ToString(EBMSInitializationModel.strDateFormat) & " - " & Me.objEndDateTo.GetDate().ToString(EBMSInitializationModel.strDateFormat)
                        Else
                            .Item("EndDateFrom") = DBNull.Value
                            .Item("EndDateTo") = DBNull.Value
                            .Item("EndDateRange") = ""
                        End If
                    ' Any other use-event value, including an empty selection, keeps that value in
                    ' UseTransInfo but blanks all event columns.
                    Case Else
                        .Item("Event") = DBNull.Value
                        .Item("EventDesc") = ""
                        .Item("Category") = ""
                        .Item("Class") = ""
                        .Item("EventType") = ""
                        .Item("StatusFrom") = ""
                        .Item("StatusTo") = ""
                        .Item("EndDateFrom") = DBNull.Value
                        .Item("EndDateTo") = DBNull.Value
                        .Item("EndDateRange") = ""
                        .Item("Function") = DBNull.Value
                        .Item("Contract") = DBNull.Value
                        .Item("ContractDesc") = ""
                End Select
            Else
                ' A disabled event group also blanks UseTransInfo, unlike the Case Else above,
                ' which keeps the selected value.
                .Item("UseTransInfo") = ""
                .Item("Event") = DBNull.Value
                .Item("EventDesc") = ""
                .Item("Category") = ""
                .Item("Class") = ""
                .Item("EventType") = ""
                .Item("StatusFrom") = ""
                .Item("StatusTo") = ""
                .Item("EndDateFrom") = DBNull.Value
                .Item("EndDateTo") = DBNull.Value
                .Item("EndDateRange") = ""
                .Item("Function") = DBNull.Value
                .Item("Contract") = DBNull.Value
                .Item("ContractDesc") = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the fiscal period settings, which requires both the GL flag and an enabled period
    ''' group. Otherwise both differences become DBNull and the period strings are blanked.
    ''' Non-empty period codes are read as at least six characters: the first four and the next two
    ''' are shown as "XXXX-YY". A shorter code makes Substring throw, which AcceptChanges catches
    ''' and logs.
    ''' </summary>
    Private Sub SaveFiscalPeriod()
        Dim strBegFYP As String
        Dim strEndFYP As String
        Dim strWorkFYP As String

        With Me.mobjRow
            If Me.mblnGLEnabled AndAlso Me.grpFYP.Enabled Then
                ' With mblnDisableFYP set, BegFYP and EndFYP are blanked and only the relative
                ' year and period offsets are kept. The range text is built from the mstrBegFYP
                ' and mstrEndFYP fields, not from the combos.
                If Me.mblnDisableFYP Then
                    .Item("FiscalYrDifference") = Me.nmkRelYear.GetValueAsInteger()
                    .Item("FiscalPeriodDifference") = Me.nmkRelPeriod.GetValueAsInteger()

                    .Item("BegFYP") = ""
                    .Item("EndFYP") = ""

                    ' "P" is kept as is; any other code is reformatted. For example, beginning
                    ' "XXXX01" and end "XXXX03" give "XXXX-01 - XXXX-03", while equal codes give
                    ' just "XXXX-01".
                    If mstrBegFYP <> "P" Then
                        strWorkFYP = mstrBegFYP.Substring(0, 4) & "-" & mstrBegFYP.Substring(4, 2)

                        If mstrBegFYP <> mstrEndFYP Then
                            strWorkFYP = strWorkFYP & " - " & mstrEndFYP.Substring(0, 4) & "-" & mstrEndFYP.Substring(4, 2)
                        End If
                    Else
                        strWorkFYP = mstrBegFYP
                    End If

                    .Item("FYPRange") = strWorkFYP
                Else
                    .Item("FiscalYrDifference") = Me.nmkRelYear.GetValueAsInteger()
                    .Item("FiscalPeriodDifference") = Me.nmkRelPeriod.GetValueAsInteger()

                    ' Here the offsets and the combo periods are both saved. An empty beginning
                    ' gives an empty start, and when the codes differ an empty end still adds " -
                    ' ". So beginning "XXXX01" with no end gives "XXXX-01 - ", and no beginning
                    ' with end "XXXX03" gives " - XXXX-03".
                    strBegFYP = StdFuncs.DenullString(Me.cboBegFYP.SelectedValue)
                    .Item("BegFYP") = strBegFYP

                    If strBegFYP = String.Empty Then
                        strWorkFYP = ""
                    Else
                        strWorkFYP = strBegFYP.Substring(0, 4) & "-" & strBegFYP.Substring(4, 2)
                    End If

                    strEndFYP = StdFuncs.DenullString(Me.cboEndFYP.SelectedValue)
                    .Item("EndFYP") = strEndFYP
                    If strBegFYP <> strEndFYP Then
                        If strEndFYP = String.Empty Then
                            strWorkFYP = strWorkFYP & " - " & strEndFYP
                        Else
                            strWorkFYP = strWorkFYP & " - " & strEndFYP.Substring(0, 4) & "-" & strEndFYP.Substring(4, 2)
                        End If
                    End If

                    .Item("FYPRange") = strWorkFYP
                    .Item("BegFYP") = strBegFYP
                    .Item("EndFYP") = strEndFYP
                End If
            Else
                .Item("FiscalYrDifference") = DBNull.Value
                .Item("FiscalPeriodDifference") = DBNull.Value
                .Item("BegFYP") = ""
                .Item("EndFYP") = ""
                .Item("FYPRange") = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the twelve GL account analysis lists and the six transaction analysis lists as one
    ''' block. All eighteen columns follow the analysis group's enabled state, and a disabled group
    ''' saves an empty string in each.
    ''' </summary>
    Private Sub SaveAnalysisCodes()
        With Me.mobjRow
            If Me.grpAnalysis.Enabled Then
                .Item("GLAcctAnalysis1") = Me.mltAnalysis1.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis2") = Me.mltAnalysis2.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis3") = Me.mltAnalysis3.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis4") = Me.mltAnalysis4.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis5") = Me.mltAnalysis5.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis6") = Me.mltAnalysis6.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis7") = Me.mltAnalysis7.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis8") = Me.mltAnalysis8.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis9") = Me.mltAnalysis9.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis10") = Me.mltAnalysis10.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis11") = Me.mltAnalysis11.GetSelectedValues(True, False, Nothing)
                .Item("GLAcctAnalysis12") = Me.mltAnalysis12.GetSelectedValues(True, False, Nothing)

                .Item("TransAnalysis1") = Me.mltTA1.GetSelectedValues(True, False, Nothing)
                .Item("TransAnalysis2") = Me.mltTA2.GetSelectedValues(True, False, Nothing)
                .Item("TransAnalysis3") = Me.mltTA3.GetSelectedValues(True, False, Nothing)
                .Item("TransAnalysis4") = Me.mltTA4.GetSelectedValues(True, False, Nothing)
                .Item("TransAnalysis5") = Me.mltTA5.GetSelectedValues(True, False, Nothing)
                .Item("TransAnalysis6") = Me.mltTA6.GetSelectedValues(True, False, Nothing)
            Else
                .Item("GLAcctAnalysis1") = ""
                .Item("GLAcctAnalysis2") = ""
                .Item("GLAcctAnalysis3") = ""
                .Item("GLAcctAnalysis4") = ""
                .Item("GLAcctAnalysis5") = ""
                .Item("GLAcctAnalysis6") = ""
                .Item("GLAcctAnalysis7") = ""
                .Item("GLAcctAnalysis8") = ""
                .Item("GLAcctAnalysis9") = ""
                .Item("GLAcctAnalysis10") = ""
                .Item("GLAcctAnalysis11") = ""
                .Item("GLAcctAnalysis12") = ""
                .Item("TransAnalysis1") = ""
                .Item("TransAnalysis2") = ""
                .Item("TransAnalysis3") = ""
                .Item("TransAnalysis4") = ""
                .Item("TransAnalysis5") = ""
                .Item("TransAnalysis6") = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the GL account filters. Nothing is written unless GL is enabled, GL retrieval is
    ''' allowed and the group is enabled, so otherwise the row keeps whatever GL values it already
    ''' had. When the GL tab is missing or the From account box is disabled, every GL column is
    ''' blanked instead.
    ''' </summary>
    Private Sub SaveGLAccounts()
        Dim drGL As System.Data.DataRow = Nothing

        With Me.mobjRow
            If Me.mblnGLEnabled AndAlso Me.mblnAllowGLRetrieval AndAlso Me.grpGLAccounts.Enabled Then
                If Me.tabMain.TabPages.Contains(Me.tabGL) AndAlso Me.txtAccountFrom.Enabled Then
                    'Beginning GL Account
                    .Item("BegAcct") = Me.txtAccountFrom.Text

                    'Ending GL Account
                    .Item("EndAcct") = Me.txtAccountTo.Text

                    'Summary
                    .Item("Summary") = CStr(Utils.IIf(chkSummary.Checked, "Y", "N"))

                    'From SubAcct
                    .Item("BegSubAcct") = Me.txtSubAccountFrom.Text

                    'To SubAcct
                    .Item("EndSubAcct") = Me.txtSubAccountTo.Text

                    ' The description and masked form are refreshed only for a non-empty account;
                    ' an empty box leaves the previous BegAcctDesc and BegAcctMasked on the row.
                    ' An account that GetGLAccountRow does not find keeps the typed text as its
                    ' masked form, with no description.
                    If Me.txtAccountFrom.Text <> String.Empty Then
                        drGL = SpreadSheetFunctions.GetGLAccountRow(Me.mstrOrgCode, StdFuncs.DenullString(.Item("BegAcct")), " ")
                        If drGL IsNot Nothing Then
                            .Item("BegAcctDesc") = StdFuncs.DenullString(drGL("GL001_DESC"))
                            .Item("BegAcctMasked") = StdFuncs.DenullString(drGL.Item("GL001_ACCOUNT_MASKED"))
                        Else
                            .Item("BegAcctMasked") = Me.txtAccountFrom.Text
                            .Item("BegAcctDesc") = ""
                        End If
                    End If

                    ' The ending account goes through the same lookup and is written to the End
                    ' columns.
                    If Me.txtAccountTo.Text <> String.Empty Then
                        drGL = SpreadSheetFunctions.GetGLAccountRow(Me.mstrOrgCode, StdFuncs.DenullString(.Item("EndAcct")), " ")
                        If drGL IsNot Nothing Then
                            .Item("EndAcctDesc") = StdFuncs.DenullString(drGL("GL001_DESC"))
                            .Item("EndAcctMasked") = StdFuncs.DenullString(drGL.Item("GL001_ACCOUNT_MASKED"))
                        Else
                            .Item("EndAcctMasked") = Me.txtAccountTo.Text
                            .Item("EndAcctDesc") = ""
                        End If
                    End If

                    'GL Account Types
                    .Item("GLAcctType") = Me.mltAccountType.GetSelectedValues(True, False, Nothing)

                    'Main Accounts
                    If Me.mltMainAccount.Enabled Then
                        .Item("MainAccount") = Me.mltMainAccount.GetSelectedValues(True, False, Nothing)
                    Else
                        .Item("MainAccount") = DBNull.Value
                    End If

                    'GL Report Group
                    If Me.mltRptGroup.Enabled Then
                        ' Report group and category pass False as the first argument of
                        ' GetSelectedValues, unlike the other lists here. When their list is
                        ' disabled, they store DBNull rather than an empty string.
                        .Item("GLRptGroup") = Me.mltRptGroup.GetSelectedValues(False, False, Nothing)
                    Else
                        .Item("GLRptGroup") = DBNull.Value
                    End If

                    'GL Report Categories
                    If Me.mltRptCategory.Enabled Then
                        .Item("GLRptCategory") = Me.mltRptCategory.GetSelectedValues(False, False, Nothing)
                    Else
                        .Item("GLRptCategory") = DBNull.Value
                    End If
                Else
                    ' This clearing branch writes empty strings, including the three columns that
                    ' the enabled branch sets to DBNull when their list is disabled.
                    .Item("BegAcct") = ""
                    .Item("EndAcct") = ""
                    .Item("Summary") = ""
                    .Item("BegAcctDesc") = ""
                    .Item("BegAcctMasked") = ""
                    .Item("EndAcctDesc") = ""
                    .Item("EndAcctMasked") = ""
                    .Item("BegSubAcct") = ""
                    .Item("EndSubAcct") = ""
                    .Item("GLAcctType") = ""
                    .Item("MainAccount") = ""
                    .Item("GLRptGroup") = ""
                    .Item("GLRptCategory") = ""
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the receivables filters while the group is enabled. ARCust is written only when the
    ''' customer text box is non-empty, and it then takes the value selected in cboCustomers2; an
    ''' empty box leaves the existing ARCust untouched. The date range follows the event end-date
    ''' pattern and checks only the From date.
    ''' </summary>
    Private Sub SaveReceivables()
        With Me.mobjRow
            If Me.grpReceivables.Enabled Then
                .Item("TransType") = Me.mltTransType.GetSelectedValues(True, False, Nothing)
                .Item("TransSource") = Me.mltTransSource.GetSelectedValues(True, False, Nothing)
                .Item("TransMethod") = Me.mltTransMethod.GetSelectedValues(True, False, Nothing)
                If Me.txtARCustomer.Text.Trim <> String.Empty Then
                    .Item("ARCust") = Me.cboCustomers2.SelectedValue
                End If

                'Transaction Date Range
                If Me.objTransDateFrom.IsValidDate() Then
                    .Item("TransDateFrom") = Me.objTransDateFrom.GetDate()
                    .Item("TransDateTo") = Me.objTransDateTo.GetDate()
                    .Item("TransDateRange") = Me.objTransDateFrom.GetDate().ToString(EBMSInitializationModel.strDateFormat) & " - " & Me.objTransDateTo.GetDate().ToString(EBMSInitializationModel.strDateFormat)
                Else
                    .Item("TransDateFrom") = DBNull.Value
                    .Item("TransDateTo") = DBNull.Value
                    .Item("TransDateRange") = ""
                End If
            Else
                ' A disabled group blanks every receivables text column and sets both dates to
                ' DBNull.
                .Item("TransType") = ""
                .Item("TransSource") = ""
                .Item("TransMethod") = ""
                .Item("ARCust") = ""
                .Item("TransType") = ""
                .Item("TransDateFrom") = DBNull.Value
                .Item("TransDateTo") = DBNull.Value
                .Item("TransDateRange") = ""
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the order filters. A customer is saved only together with a customer type. The
    ''' resource columns are refreshed from mtblResources only when the chosen sequence differs from
    ''' the one already stored, so saving an unchanged resource again keeps its type and code.
    ''' </summary>
    Private Sub SaveOrderInfo()
        Dim drArray() As System.Data.DataRow

        With Me.mobjRow
            If Me.grpOrders.Enabled Then
                'Customer
                If StdFuncs.DenullString(Me.cboCustType.SelectedValue) <> String.Empty Then
                    .Item("OrdCustType") = CStr(Me.cboCustType.SelectedValue)
                    .Item("OrdCust") = Me.cboCustomers.SelectedValue
                Else
                    .Item("OrdCustType") = String.Empty
                    .Item("OrdCust") = String.Empty
                End If

                .Item("OrdDept") = Me.mltOrdDepartment.GetSelectedValues(True, False, Nothing)
                .Item("OrdHdrDept") = Me.mltOrdHdrDepartment.GetSelectedValues(True, False, Nothing)

                'Function Type
                .Item("FuncType") = Me.mltFuncType.GetSelectedValues(True, False, Nothing)
                .Item("FuncClass") = Me.mltFuncClass.GetSelectedValues(True, False, Nothing)

                'Billable Only
                .Item("Billable") = CStr(Me.cboBillable.SelectedValue)

                'Billable Status
                .Item("ItemStatus") = CStr(Me.cboItemStatus.SelectedValue)

                'Select Resource
                If StdFuncs.DenullInteger(Me.SelectResource.GetValueAsInteger()) > 0 Then
                    ' For example, a stored ResSeq of 12 with a selection of 12 skips the lookup,
                    ' while a selection of 15 filters on "EV370_MSTR_SEQ_NBR = 15" and copies the
                    ' first match. With no match, or when IsConstructed rejects mtblResources, the
                    ' old resource columns stay unchanged.
                    If StdFuncs.DenullInteger(.Item("ResSeq")) <> Me.SelectResource.GetValueAsInteger() AndAlso ClassModule.IsConstructed(Of DataTable)(mtblResources) Then
                        drArray = Me.mtblResources.Select("EV370_MSTR_SEQ_NBR = " & CStr(Me.SelectResource.GetValueAsInteger()))

                        If drArray.Length > 0 Then
                            .Item("ResType") = StdFuncs.DenullString(drArray(0)("EV370_NEW_RES_TYPE"))
                            .Item("ResCode") = StdFuncs.DenullString(drArray(0)("EV370_RES_CODE"))
                            .Item("ResSeq") = Me.SelectResource.GetValueAsInteger()
                            .Item("ResDesc") = ""
                        End If
                    End If
                Else
                    ' A selection of zero or less clears the resource and sets ResSeq to DBNull.
                    .Item("ResType") = ""
                    .Item("ResCode") = ""
                    .Item("ResSeq") = DBNull.Value
                    .Item("ResDesc") = ""
                End If

                'MRC
                .Item("MRC") = Me.mltMRC.GetSelectedValues(True, False, Nothing)

                'Nodes
                If Me.mltBook.Enabled Then
                    ' Book and the two dimension lists save DBNull when their own list is
                    ' disabled. When the whole orders group is disabled, they save an empty string
                    ' instead.
                    .Item("Book") = Me.mltBook.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("Book") = DBNull.Value
                End If

                If Me.mltDimension01.Enabled Then
                    .Item("Dimension01") = Me.mltDimension01.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("Dimension01") = DBNull.Value
                End If

                If Me.mltDimension02.Enabled Then
                    .Item("Dimension02") = Me.mltDimension02.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("Dimension02") = DBNull.Value
                End If
            Else
                ' A disabled orders group blanks the customer, department, function, billing,
                ' resource, MRC and node columns; ResDesc is not written on this path.
                .Item("OrdCustType") = String.Empty
                .Item("OrdCust") = String.Empty
                .Item("OrdDept") = String.Empty
                .Item("OrdHdrDept") = String.Empty
                .Item("ResSeq") = DBNull.Value
                .Item("ResCode") = String.Empty
                .Item("ResType") = String.Empty
                .Item("FuncType") = String.Empty
                .Item("FuncClass") = String.Empty
                .Item("Billable") = String.Empty
                .Item("ItemStatus") = String.Empty
                .Item("MRC") = String.Empty
                .Item("Book") = String.Empty

                .Item("Dimension01") = String.Empty
                .Item("Dimension02") = String.Empty
            End If
        End With
    End Sub

#End Region

End Class
