' Collects the settings of a GL retrieval dialog into the shared DataRow mobjRow, checks them
' before saving, and handles the Clear button and closing the form. Each Save method writes one
' group of columns: event and transaction filters, fiscal periods or relative period offsets,
' analysis and dimension codes, and the GL account range with its looked-up descriptions. When a
' group's controls are disabled, its columns are written as empty strings or DBNull rather than
' left as they were. CheckSource and ValidateRetrieval report a problem with a message box and
' return False, so a caller can stop before the row is written. Closing the form while Apply is
' enabled offers to save through Save(False).
Imports System.ComponentModel
Imports System.Text
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Excel.Extensions
Imports Microsoft.Vbe.Interop
Imports Bratelin.Application.EBMS.Shared
Imports Bratelin.Application.EBMS
Imports USIOffice

Partial Public Class wdGLRetrievals
    Inherits GARSAZAExcelBaseForm

    ' #Member variables

    ' #Methods
    Private Sub SaveEventInfo()

        Dim lngEventID As Integer
        Dim objRow As DataRow

        ' The event chosen in SelectEvent sets the Event and EventDesc columns below. An ID of
        ' zero or less is treated as no event.
        lngEventID = SelectEvent.EventID()

        'Save event info
        objRow = mobjRow
        ' Every write goes to mobjRow, the row shared with the other Save methods, so results
        ' reach the caller through that row rather than a return value.
        With objRow
            ' When the transaction group is disabled, the Else branch blanks every column this
            ' method writes, UseTransInfo included.
            If grpTransaction.Enabled = True Then
                .Item("UseTransInfo") = DenullString(cboUseEvent.SelectedValue)
                ' Only the codes L, R, W, S and C keep transaction filters. Any other selection,
                ' including an empty one returned by DenullString, falls to Case Else, which
                ' clears the same columns as a disabled group but keeps the code already written
                ' to UseTransInfo.
                Select Case DenullString(cboUseEvent.SelectedValue)
                    Case "L", "R", "W", "S", "C"
                        ' With a positive ID the description is fetched for the current
                        ' organisation code. Function is not written in this branch and is reset
                        ' to DBNull only when no event is chosen.
                        If lngEventID > 0 Then
                            .Item("Event") = lngEventID
                            .Item("EventDesc") = SpreadSheetFunctions.GetEventDescription(mstrOrgCode, lngEventID)
                        Else
                            .Item("Event") = DBNull.Value
                            .Item("EventDesc") = ""
                            .Item("Function") = DBNull.Value
                        End If

                        ' An enabled multi-select stores the string from GetSelectedValues(True).
                        ' A disabled one stores an empty string here, while SaveAnalysisCodes
                        ' stores DBNull for its disabled lists.
                        If mltCategory.Enabled = True Then
                            .Item("Category") = mltCategory.GetSelectedValues(True)
                        Else
                            .Item("Category") = ""
                        End If

                        If mltClass.Enabled = True Then
                            .Item("Class") = mltClass.GetSelectedValues(True)
                        Else
                            .Item("Class") = ""
                        End If

                        If mltType.Enabled = True Then
                            .Item("EventType") = mltType.GetSelectedValues(True)
                        Else
                            .Item("EventType") = ""
                        End If

                        ' Both status bounds depend on the From combo's Enabled state alone. The
                        ' To combo's own state is not consulted.
                        If cboStatusFrom.Enabled = True Then
                            .Item("StatusFrom") = DenullString(cboStatusFrom.SelectedValue)
                            .Item("StatusTo") = DenullString(cboStatusTo.SelectedValue)
                        Else
                            .Item("StatusFrom") = ""
                            .Item("StatusTo") = ""
                        End If

                        ' Only the From picker's Enabled and IsValidDate are checked before both
                        ' dates are read; ValidateRetrieval is the step that rejects a half-filled
                        ' or reversed range. EndDateRange is display text made of the From and To
                        ' dates, each formatted with the shared strDateFormat, joined by " - ".
                        If objEndDateFrom.Enabled = True AndAlso objEndDateFrom.IsValidDate = True Then
                            .Item("EndDateFrom") = objEndDateFrom.GetDate()
                            .Item("EndDateTo") = objEndDateTo.GetDate()
                            .Item("EndDateRange") = (objEndDateFrom.GetDate().ToString(EBMSInitializationModel.strDateFormat) & " - " & objEndDateTo.GetDate.ToString(EBMSInitializationModel.strDateFormat))
                        Else
                            .Item("EndDateFrom") = DBNull.Value
                            .Item("EndDateTo") = DBNull.Value
                            .Item("EndDateRange") = ""
                        End If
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
                End Select
            Else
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

            End If

        End With


    End Sub

    ''' <summary>
    ''' Writes the fiscal range either as relative offsets alone or as explicit begin and end
    ''' periods. Both branches store the nmkRelYear and nmkRelPeriod offsets, and both set FYPRange
    ''' to display text.
    ''' </summary>
    Private Sub SaveFiscalPeriod()

        Dim strBegFYP As String
        Dim strEndFYP As String
        Dim objRow As DataRow
        Dim strFYPDisplay As String

        objRow = mobjRow
        With objRow
            ' With fixed periods disabled, BegFYP and EndFYP are blanked. The display range is
            ' then built from the mstrBegFYP and mstrEndFYP fields rather than from the combos.
            If mblnDisableFYP = True Then
                .Item("FiscalYrDifference") = nmkRelYear.GetValueAsInteger()
                .Item("FiscalPeriodDifference") = nmkRelPeriod.GetValueAsInteger()
                .Item("BegFYP") = ""
                .Item("EndFYP") = ""

                ' The first four characters and the next two are joined with a dash, so "202403"
                ' becomes "2024-03". Mid returns an empty string past the end of its input, so an
                ' empty value gives just "-".
                strFYPDisplay = Mid(mstrBegFYP, 1, 4) & "-" & Mid(mstrBegFYP, 5, 2)
                ' A range of a single period is shown once. Differing ends give, for example,
                ' "2024-03 - 2024-06".
                If mstrBegFYP <> mstrEndFYP Then
                    strFYPDisplay = strFYPDisplay & " - " & Mid(mstrEndFYP, 1, 4) & "-" & Mid(mstrEndFYP, 5, 2)
                End If

                .Item("FYPRange") = strFYPDisplay
            Else
                'Save fiscal year/periods.
                .Item("FiscalYrDifference") = nmkRelYear.GetValueAsInteger()
                .Item("FiscalPeriodDifference") = nmkRelPeriod.GetValueAsInteger()
                ' Values come from the combos through DenullString. With nothing selected, both
                ' periods are empty, they compare equal, and FYPRange becomes "-".
                strBegFYP = DenullString(cboBegFYP.SelectedValue)
                .Item("BegFYP") = strBegFYP
                strFYPDisplay = Mid(strBegFYP, 1, 4) & "-" & Mid(strBegFYP, 5, 2)
                strEndFYP = DenullString(cboEndFYP.SelectedValue)
                .Item("EndFYP") = strEndFYP
                If strBegFYP <> strEndFYP Then
                    strFYPDisplay = strFYPDisplay & " - " & Mid(strEndFYP, 1, 4) & "-" & Mid(strEndFYP, 5, 2)
                End If
                .Item("FYPRange") = strFYPDisplay

                .Item("BegFYP") = strBegFYP
                .Item("EndFYP") = strEndFYP
            End If

        End With

    End Sub

    ''' <summary>
    ''' Stores the selected codes of each analysis, transaction analysis, department, MRC, dimension
    ''' and function-type list, and DBNull for a disabled list. FillInlists is handed both a value
    ''' builder and a description builder, but only the value text is kept.
    ''' </summary>
    Private Sub SaveAnalysisCodes()
        Dim objRow As DataRow
        Dim objValues As StringBuilder
        Dim objDescriptions As StringBuilder

        objRow = mobjRow
        With objRow

            If mltAnalysis1.Enabled = True Then
                ' Fresh builders are created for every list so that each column holds only the
                ' output of its own list and nothing carried over from the previous one.
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis1.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis1") = objValues.ToString
            Else
                .Item("GLAcctAnalysis1") = DBNull.Value
            End If

            If mltAnalysis2.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis2.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis2") = objValues.ToString
            Else
                .Item("GLAcctAnalysis2") = DBNull.Value
            End If

            If mltAnalysis3.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis3.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis3") = objValues.ToString
            Else
                .Item("GLAcctAnalysis3") = DBNull.Value
            End If

            If mltAnalysis4.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis4.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis4") = objValues.ToString
            Else
                .Item("GLAcctAnalysis4") = DBNull.Value
            End If

            If mltAnalysis5.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis5.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis5") = objValues.ToString
            Else
                .Item("GLAcctAnalysis5") = DBNull.Value
            End If

            If mltAnalysis6.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis6.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis6") = objValues.ToString
            Else
                .Item("GLAcctAnalysis6") = DBNull.Value
            End If

            If mltAnalysis7.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis7.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis7") = objValues.ToString
            Else
                .Item("GLAcctAnalysis7") = DBNull.Value
            End If

            If mltAnalysis8.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis8.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis8") = objValues.ToString
            Else
                .Item("GLAcctAnalysis8") = DBNull.Value
            End If

            If mltAnalysis9.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis9.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis9") = objValues.ToString
            Else
                .Item("GLAcctAnalysis9") = DBNull.Value
            End If

            If mltAnalysis10.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis10.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis10") = objValues.ToString
            Else
                .Item("GLAcctAnalysis10") = DBNull.Value
            End If

            If mltAnalysis11.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis11.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis11") = objValues.ToString
            Else
                .Item("GLAcctAnalysis11") = DBNull.Value
            End If

            If mltAnalysis12.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltAnalysis12.FillInlists(objValues, objDescriptions, True)
                .Item("GLAcctAnalysis12") = objValues.ToString
            Else
                .Item("GLAcctAnalysis12") = DBNull.Value
            End If

            ' The six transaction analysis lists follow the same pattern into TransAnalysis1 to
            ' TransAnalysis6. CheckSource looks only at the first three when deciding whether to
            ' warn.
            If mltTA1.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA1.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis1") = objValues.ToString
            Else
                .Item("TransAnalysis1") = DBNull.Value
            End If

            If mltTA2.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA2.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis2") = objValues.ToString
            Else
                .Item("TransAnalysis2") = DBNull.Value
            End If

            If mltTA3.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA3.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis3") = objValues.ToString
            Else
                .Item("TransAnalysis3") = DBNull.Value
            End If

            If mltTA4.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA4.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis4") = objValues.ToString
            Else
                .Item("TransAnalysis4") = DBNull.Value
            End If

            If mltTA5.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA5.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis5") = objValues.ToString
            Else
                .Item("TransAnalysis5") = DBNull.Value
            End If

            If mltTA6.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltTA6.FillInlists(objValues, objDescriptions, True)
                .Item("TransAnalysis6") = objValues.ToString
            Else
                .Item("TransAnalysis6") = DBNull.Value
            End If

            ' Department, MRC, the two dimensions and function type use the same rule: enabled
            ' lists store their codes, disabled ones store DBNull.
            If mltGLOrdHdrDept.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltGLOrdHdrDept.FillInlists(objValues, objDescriptions, True)
                .Item("OrdHdrDept") = objValues.ToString
            Else
                .Item("OrdHdrDept") = DBNull.Value
            End If

            If mltMRC.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltMRC.FillInlists(objValues, objDescriptions, True)
                .Item("MRC") = objValues.ToString
            Else
                .Item("MRC") = DBNull.Value
            End If

            If mltDimension01.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltDimension01.FillInlists(objValues, objDescriptions, True)
                .Item("Dimension01") = objValues.ToString
            Else
                .Item("Dimension01") = DBNull.Value
            End If

            If mltDimension02.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltDimension02.FillInlists(objValues, objDescriptions, True)
                .Item("Dimension02") = objValues.ToString
            Else
                .Item("Dimension02") = DBNull.Value
            End If

            If mltFuncType.Enabled = True Then
                objValues = New StringBuilder
                objDescriptions = New StringBuilder
                mltFuncType.FillInlists(objValues, objDescriptions, True)
                .Item("FuncType") = objValues.ToString
            Else
                .Item("FuncType") = DBNull.Value
            End If

        End With


    End Sub

    ''' <summary>
    ''' The whole account block depends on txtAccountFrom.Enabled. The To boxes, the sub-account
    ''' range, the Summary flag and the account lists are written only in that case. Otherwise every
    ''' column in the block is set to an empty string.
    ''' </summary>
    Private Sub SaveGLAccounts()
        Dim objRow As DataRow
        Dim objValues As StringBuilder
        Dim objDescriptions As StringBuilder
        Dim glRow As DataRow
        Dim strOrg As String

        objRow = mobjRow
        With objRow
            If txtAccountFrom.Enabled Then
                .Item("BegAcct") = txtAccountFrom.Text
                .Item("EndAcct") = txtAccountTo.Text
                ' Summary is stored as "Y" or "N". IIf evaluates both arguments, which does no
                ' harm here because both are constants.
                .Item("Summary") = IIf(chkSummary.Checked = True, "Y", "N")
                .Item("BegSubAcct") = txtSubAccountFrom.Text
                .Item("EndSubAcct") = txtSubAccountTo.Text

                ' GetOrg is given the row itself, so the organisation used for both account
                ' lookups is taken from mobjRow.
                strOrg = GetOrg(mobjRow)
                ' The lookup key is read back from .Item("BegAcct"), which is written just above
                ' from the same text box, so those assignments must stay ahead of this block. A
                ' found row supplies the description and the masked form; an unknown account keeps
                ' the typed text as its masked form with an empty description. When the box is
                ' empty, BegAcctDesc and BegAcctMasked are not written here and keep whatever
                ' mobjRow already held.
                If txtAccountFrom.Text <> String.Empty Then
                    'This step will look up the GL Account row and fill some columns in the context worksheet section.
                    'Mainly used for dynamic row content.  If empty then, the column will be empty.
                    glRow = SpreadSheetFunctions.GetGLAccountRow(strOrg, DenullString(.Item("BegAcct")), " ")
                    If Not glRow Is Nothing Then
                        .Item("BegAcctDesc") = DenullString(glRow.Item("GL001_DESC"))
                        .Item("BegAcctMasked") = DenullString(glRow.Item("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("BegAcctDesc") = ""
                        .Item("BegAcctMasked") = txtAccountFrom.Text
                    End If

                End If

                ' Mirrors the begin-account lookup for EndAcct, with the same outcomes for a found
                ' account, an unknown one and an empty box.
                If txtAccountTo.Text <> String.Empty Then
                    'This step will look up the GL Account row and fill some columns in the context worksheet section.
                    'Mainly used for dynamic row content.  If empty then, the column will be empty.
                    glRow = SpreadSheetFunctions.GetGLAccountRow(strOrg, DenullString(.Item("EndAcct")), " ")
                    If Not glRow Is Nothing Then
                        .Item("EndAcctDesc") = DenullString(glRow.Item("GL001_DESC"))
                        .Item("EndAcctMasked") = DenullString(glRow.Item("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("EndAcctMasked") = txtAccountTo.Text
                        .Item("EndAcctDesc") = ""
                    End If

                End If

                ' Inside the enabled block a disabled list writes DBNull, while the outer Else
                ' writes empty strings, so these columns can end up holding either form.
                If mltAccountType.Enabled = True Then
                    objValues = New StringBuilder
                    objDescriptions = New StringBuilder
                    mltAccountType.FillInlists(objValues, objDescriptions, True)
                    .Item("GLAcctType") = objValues.ToString
                Else
                    .Item("GLAcctType") = DBNull.Value
                End If

                If mltMainAccount.Enabled = True Then
                    objValues = New StringBuilder
                    objDescriptions = New StringBuilder
                    mltMainAccount.FillInlists(objValues, objDescriptions, True)
                    .Item("MainAccount") = objValues.ToString
                Else
                    .Item("MainAccount") = DBNull.Value
                End If

                If mltBook.Enabled = True Then
                    objValues = New StringBuilder
                    objDescriptions = New StringBuilder
                    mltBook.FillInlists(objValues, objDescriptions, True)
                    .Item("Book") = objValues.ToString
                Else
                    .Item("Book") = DBNull.Value
                End If

                ' The report group and report category lists pass False as the last FillInlists
                ' argument. Every other list in this file passes True.
                If mltRptGroup.Enabled = True Then
                    objValues = New StringBuilder
                    objDescriptions = New StringBuilder
                    mltRptGroup.FillInlists(objValues, objDescriptions, False)
                    .Item("GLRptGroup") = objValues.ToString
                Else
                    .Item("GLRptGroup") = DBNull.Value
                End If

                If mltRptCategory.Enabled = True Then
                    objValues = New StringBuilder
                    objDescriptions = New StringBuilder
                    mltRptCategory.FillInlists(objValues, objDescriptions, False)
                    .Item("GLRptCategory") = objValues.ToString
                Else
                    .Item("GLRptCategory") = DBNull.Value
                End If
            Else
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
                .Item("Book") = ""
                .Item("MainAccount") = ""
                .Item("GLRptGroup") = ""
                .Item("GLRptCategory") = ""
            End If
        End With


    End Sub

    ''' <summary>
    ''' Returns False when the user declines the warning or when an enabled source combo is empty,
    ''' and True otherwise. The warning appears only for the GL source codes listed below, and only
    ''' when a transaction filter is set.
    ''' </summary>
    Private Function CheckSource() As Boolean
        Dim lngEventID As Integer

        ' DenullInteger turns a missing event into 0, which the test below treats as no event.
        lngEventID = DenullInteger(SelectEvent.EventID())

        ' A source that matches none of these codes, or an empty one, skips the warning and goes
        ' straight to the empty-source check.
        Select Case CStr(cboSource.SelectedValue)
            Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090", "GL110", "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190"
                ' Any one of these conditions counts as a transaction filter: a chosen event,
                ' either status bound, a selected type, category or class, a selection in one of
                ' the first three transaction analysis lists, or an end-date range whose two dates
                ' are both valid. A single valid date does not trigger the prompt.
                If lngEventID > 0 OrElse _
                    DenullString(cboStatusFrom.SelectedValue) <> String.Empty OrElse _
                    DenullString(cboStatusTo.SelectedValue) <> String.Empty OrElse _
                    mltType.GetSelectedValues.Count > 0 OrElse _
                    mltCategory.GetSelectedValues.Count > 0 OrElse _
                    mltClass.GetSelectedValues.Count > 0 OrElse _
                    mltTA1.GetSelectedValues.Count > 0 OrElse _
                    mltTA2.GetSelectedValues.Count > 0 OrElse _
                    mltTA3.GetSelectedValues.Count > 0 OrElse _
                    (objEndDateFrom.IsValidDate() AndAlso objEndDateTo.IsValidDate()) Then
                    ' Answering Yes falls through to the check below. Because the source matched
                    ' one of the codes above it is not empty, so the result is True.
                    If MsgBox(Phrases.LookUp(1050), MsgBoxStyle.YesNo, Phrases.LookUp(1049)) = MsgBoxResult.No Then
                        CheckSource = False
                        Exit Function
                    End If
                End If
        End Select

        ' A disabled source combo may be empty. Only an enabled one with no selection produces the
        ' message and a False result.
        If cboSource.Enabled AndAlso DenullString(cboSource.SelectedValue) = "" Then
            MsgBox("Please select a valid source.", MsgBoxStyle.OkOnly, Phrases.LookUp(1137))
            CheckSource = False
        Else
            CheckSource = True
        End If


    End Function

    ''' <summary>
    ''' Runs its checks in a fixed order and stops at the first failure: period pairing, period
    ''' order, end-date range, account range, sub-account range, then the source requirement for
    ''' list and row modes. Each failure shows a message from the phrase table and returns False.
    ''' </summary>
    Private Function ValidateRetrieval() As Boolean
        Dim strBegFYP As String = Nothing
        Dim strEndFYP As String = Nothing

        ' Both period strings stay Nothing when fixed periods are disabled, which lets the order
        ' check below pass.
        If Not mblnDisableFYP Then
            strBegFYP = DenullString(cboBegFYP.SelectedValue)
            strEndFYP = DenullString(cboEndFYP.SelectedValue)

            ' Both periods must be set, or both left empty. A begin period with no end, for
            ' example, is rejected, and focus moves to the begin combo.
            If (strBegFYP = String.Empty AndAlso strEndFYP <> String.Empty) OrElse (strBegFYP <> String.Empty AndAlso strEndFYP = String.Empty) Then
                MsgBox(Phrases.LookUp(1021), MsgBoxStyle.OkOnly, Phrases.LookUp(1022))
                cboBegFYP.Focus()
                ValidateRetrieval = False
                Exit Function
            End If
        End If

        ' The periods are compared as strings. For equal-length year-and-period text such as
        ' "202312" and "202401", this matches numeric order. Visual Basic treats Nothing as an
        ' empty string here, so disabled or empty periods make the test False and the check
        ' passes.
        If strEndFYP < strBegFYP Then
            MsgBox(Phrases.LookUp(1020), MsgBoxStyle.OkOnly, Phrases.LookUp(1022))
            ValidateRetrieval = False
            Exit Function
        End If

        ' Runs only when the From picker is enabled. Two null dates pass. Once either date has a
        ' value, both must be valid and From must not be later than To, so a single date or a
        ' reversed range is rejected.
        If objEndDateFrom.Enabled = True Then
            'Enter both in the begin and end dates in the end date range.  Cannot have only one. 
            If (objEndDateFrom.IsNull = False OrElse objEndDateTo.IsNull = False) AndAlso (objEndDateFrom.IsValidDate() = False OrElse objEndDateTo.IsValidDate() = False OrElse objEndDateFrom.GetDate() > objEndDateTo.GetDate()) Then
                MsgBox(Phrases.LookUp(1046), MsgBoxStyle.OkOnly, Phrases.LookUp(1047))
                objEndDateFrom.Focus()
                ValidateRetrieval = False
                Exit Function
            End If
        End If

        ' Accounts are compared as trimmed strings, not numbers, so a range of "9" to "10" is
        ' rejected because "9" sorts after "1". Each check depends on whether its own To box is
        ' enabled.
        If (txtAccountTo.Enabled AndAlso txtAccountFrom.Text.Trim > txtAccountTo.Text.Trim) Then
            MsgBox(Phrases.LookUp(1042), MsgBoxStyle.OkOnly, Phrases.LookUp(1043))
            ValidateRetrieval = False
            Exit Function
        ElseIf (txtSubAccountTo.Enabled AndAlso txtSubAccountFrom.Text.Trim > txtSubAccountTo.Text.Trim) Then
            MsgBox(Phrases.LookUp(1044), MsgBoxStyle.OkOnly, Phrases.LookUp(1045))
            ValidateRetrieval = False
            Exit Function
        ElseIf (mstrMode = Mode.Cell AndAlso CStr(cboUseSource.SelectedValue) = "L") OrElse (mstrMode = Mode.Row AndAlso CStr(cboUseSource.SelectedValue) = "R") Then
            'If the 'Use Source field is set to lists (Cells) or Rows then actual values can
            'not be selected.   
            If DenullString(cboSource.SelectedValue) = String.Empty Then
                ' This requirement applies only to cell mode with source use "L" and to row mode
                ' with source use "R". Other combinations never require a source at this step.
                MsgBox(Phrases.LookUp(1025), MsgBoxStyle.OkOnly, Phrases.LookUp(1027))
                ValidateRetrieval = False
                Exit Function
            End If
        End If

        ' Reaching this line means every check above passed or did not apply.
        ValidateRetrieval = True
    End Function

    ''' <summary>
    ''' While Apply is enabled, closing asks Yes, No or Cancel. Yes saves through Save(False) and
    ''' keeps the form open if that save returns False; Cancel keeps the form open; No closes
    ''' without saving. With Apply disabled, the form closes without a prompt.
    ''' </summary>
    Private Sub wdGLRetrievals_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim intResult As Integer
        Dim blnSuccess As Boolean

        If btnApply.Enabled Then

            intResult = MsgBox(Phrases.LookUp(1002), MsgBoxStyle.YesNoCancel, Phrases.LookUp(1003))
            If intResult = MsgBoxResult.Yes Then
                blnSuccess = Save(False)
                If Not blnSuccess Then
                    e.Cancel = True
                End If
            ElseIf intResult = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If

        End If

    End Sub

    Private Sub btnClear_Click(sender As Object, e As System.EventArgs) Handles btnClear.Click
        ' Clear is forwarded straight to ClearControls, with no confirmation prompt at this point.
        ClearControls()
    End Sub

End Class
