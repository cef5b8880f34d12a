' Saves the utilization settings into the bound row, checks the form's inputs before a save, and
' reacts to the user picking an event. SaveUtilization writes every utilization column into
' mobjRow. The Check and Validate functions each show a message box and return False when
' something is wrong, so the caller can stop the save. SetEvent loads the chosen event's row,
' copies its values into the event criteria controls, locks those controls and reloads the
' contract list. mintEvent holds the last event loaded, so a refresh for the same event does
' nothing.
Imports AddInManagerDTOs
Imports MicrosoftIntergrationDTOs.SharePoint
Imports Constants = AddIns.Constants
Partial Public Class wdEventDefaults
    Inherits GARSAZAExcelBaseForm

    ''' <summary>
    ''' Every utilization column is written on each call, whichever branch runs, so no value from an
    ''' earlier save is left behind. A disabled control stores an empty string, and the two dates
    ''' store DBNull.Value.
    ''' </summary>
    Private Sub SaveUtilization()
        With mobjRow
            If grpUtilization.Enabled Then
                .Item("UseUtilization") = DenullString(cboUseUtilization.SelectedValue)

                If mltBookSpace.Enabled Then
                    ' A multi-select's stored value is whatever GetSelectedValues returns for
                    ' these arguments. The same call is used for each multi-select below.
                    .Item("BookSpace") = mltBookSpace.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("BookSpace") = ""
                End If

                If mltRelSpace.Enabled Then
                    .Item("RelatedSpace") = mltRelSpace.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("RelatedSpace") = ""
                End If

                If mltSpaceType.Enabled Then
                    .Item("SpaceType") = mltSpaceType.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("SpaceType") = ""
                End If

                If cboCapacity.Enabled Then
                    .Item("Capacity") = DenullString(cboCapacity.SelectedValue)
                Else
                    .Item("Capacity") = ""
                End If

                If mltUsage.Enabled Then
                    .Item("Usage") = mltUsage.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("Usage") = ""
                End If

                If mltBookType.Enabled Then
                    .Item("BookType") = mltBookType.GetSelectedValues(True, False, Nothing)
                Else
                    .Item("BookType") = ""
                End If

                ' BookStatusTo is saved or cleared according to whether cboBookStatusFrom is
                ' enabled, not its own state, so the two values are always stored or blanked
                ' together.
                If cboBookStatusFrom.Enabled Then
                    .Item("BookStatusFrom") = DenullString(cboBookStatusFrom.SelectedValue)
                    .Item("BookStatusTo") = DenullString(cboBookStatusTo.SelectedValue)
                Else
                    .Item("BookStatusFrom") = ""
                    .Item("BookStatusTo") = ""
                End If

                ' Both dates are saved only when the From date is enabled and holds a valid date.
                ' BookDateTo is read from objBookDateTo without checking that control's own
                ' validity.
                If objBookDateFrom.Enabled AndAlso objBookDateFrom.IsValidDate Then
                    .Item("BookDateFrom") = objBookDateFrom.GetDate
                    .Item("BookDateTo") = objBookDateTo.GetDate
                Else
                    .Item("BookDateFrom") = DBNull.Value
                    .Item("BookDateTo") = DBNull.Value
                End If
            Else
                ' When the whole group is disabled, all eleven utilization columns are cleared,
                ' the same set the enabled branch writes.
                .Item("UseUtilization") = ""
                .Item("BookSpace") = ""
                .Item("RelatedSpace") = ""
                .Item("SpaceType") = ""
                .Item("Capacity") = ""
                .Item("Usage") = ""
                .Item("BookType") = ""
                .Item("BookStatusFrom") = ""
                .Item("BookStatusTo") = ""
                .Item("BookDateFrom") = DBNull.Value
                .Item("BookDateTo") = DBNull.Value
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies only in Column mode and only for the listed source values. For those, if any event
    ''' criterion is set, the user is asked to confirm, and answering No returns False. Every other
    ''' mode or source returns True without a prompt. Example: source "GL110" with one type selected
    ''' shows the prompt.
    ''' </summary>
    Private Function CheckSource() As Boolean
        If mstrMode = Mode.Column Then
            Select Case CStr(cboSource.SelectedValue)
                Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090", "GL110", "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190"
                    ' In VB, AndAlso binds tighter than OrElse, so the end dates count as a
                    ' criterion only when both are valid.
                    If DenullInteger(cboEvents.EventID) > 0 _
                            OrElse CStr(cboStatusFrom.SelectedValue) <> String.Empty _
                            OrElse CStr(cboStatusTo.SelectedValue) <> String.Empty _
                            OrElse mltType.GetSelectedValues(False).Count > 0 _
                            OrElse mltCategory.GetSelectedValues(False).Count > 0 _
                            OrElse mltClass.GetSelectedValues(False).Count > 0 _
                            OrElse objEndDateFrom.IsValidDate() AndAlso objEndDateTo.IsValidDate Then
                        If MsgBox(Phrases.LookUp(1050), MessageBoxButtons.YesNo, Phrases.LookUp(1049)) = DialogResult.No Then
                            Return False
                        End If
                    End If
            End Select
        End If
        Return True
    End Function

    ''' <summary>
    ''' When mltType is disabled the check is skipped. Otherwise at least one criterion must be set:
    ''' an event, a type, category or class selection, either status, or both end dates valid. A
    ''' single valid end date is not enough.
    ''' </summary>
    Private Function CriteriaExists() As Boolean
        If Not mltType.Enabled Then Return True
        If DenullInteger(cboEvents.EventID) > 0 OrElse mltType.GetSelectedValues(False).Count > 0 OrElse mltCategory.GetSelectedValues(False).Count > 0 OrElse mltClass.GetSelectedValues(False).Count > 0 OrElse DenullString(cboStatusFrom.SelectedValue) <> String.Empty OrElse DenullString(cboStatusTo.SelectedValue) <> String.Empty OrElse (objEndDateFrom.IsValidDate() AndAlso objEndDateTo.IsValidDate) Then Return True
        MsgBox(Phrases.LookUp(1048), MessageBoxButtons.OK, Phrases.LookUp(1081))
        Return False
    End Function

    ''' <summary>
    ''' Makes two checks. First, a "use defaults from" choice must point at a workbook or sheet row
    ''' that exists. Second, for DataEntry and Budgeting workbooks with chkDelete checked, no other
    ''' row may still refer to the settings about to be deleted. The first failure shows a message
    ''' and returns False.
    ''' </summary>
    Private Function ValidateReferences() As Boolean
        Dim blnFound As Boolean
        Dim strMessage As New System.Text.StringBuilder
        Dim drw As DataRow
        Dim colFoundRows As DataRow()
        Dim objUseCriteria As String = Nothing
        Dim drwDefaultWorkbook As DataRow = Nothing
        Dim drwCurrentSheet As DataRow

        ' The workbook-level defaults are taken from the first row of mtblWorkbook. When that
        ' table is empty, drwDefaultWorkbook stays Nothing.
        If mtblWorkbook.Rows.Count >= 1 Then drwDefaultWorkbook = mtblWorkbook.Rows(0)
        ' Rows.Find looks up the primary key, so mtblWorksheets needs one. It returns Nothing when
        ' this sheet has no row.
        drwCurrentSheet = mtblWorksheets.Rows.Find(mstrCodeName)

        'Check for using default values from another row.
        If cboUseEvent.Enabled Then
            Select Case DenullString(cboUseEvent.SelectedValue)
                ' The empty Then branch means "pass". "W" is accepted when editing the workbook
                ' itself or when a workbook defaults row exists.
                Case "W"
                    If mstrMode = Mode.WorkBook OrElse Not drwDefaultWorkbook Is Nothing Then
                    Else
                        MsgBox(Phrases.LookUp(1064), MessageBoxButtons.OK, Phrases.LookUp(1040))
                        Return False
                    End If
                Case "S"
                    ' "S" fails only when the mode is neither WorkBook nor Sheet and no row exists
                    ' for this sheet.
                    If mstrMode <> Mode.WorkBook AndAlso mstrMode <> Mode.Sheet AndAlso drwCurrentSheet Is Nothing Then
                        MsgBox(Phrases.LookUp(1064), MessageBoxButtons.OK, Phrases.LookUp(1040))
                        Return False
                    End If
                ' "C" and any other value pass without a check.
                Case "C"
            End Select
        End If

        ' Other workbook types skip the utilization and delete checks and return True.
        If mobjType = Constants.WorkbookType.DataEntry OrElse mobjType = Constants.WorkbookType.Budgeting Then
            ' Same rule as the event check above, with a different message.
            If cboUseUtilization.Enabled Then
                'Check for using default values from another row.
                Select Case DenullString(cboUseUtilization.SelectedValue)
                    Case "W"
                        If mstrMode = Mode.WorkBook OrElse Not drwDefaultWorkbook Is Nothing Then
                        Else
                            MsgBox(Phrases.LookUp(1120), MessageBoxButtons.OK, Phrases.LookUp(1040))
                            Return False
                        End If
                    Case "S"
                        If mstrMode <> Mode.WorkBook AndAlso mstrMode <> Mode.Sheet AndAlso drwCurrentSheet Is Nothing Then
                            MsgBox(Phrases.LookUp(1120), MessageBoxButtons.OK, Phrases.LookUp(1040))
                            Return False
                        End If
                    Case "C"
                End Select
            End If
            'Search for any references that would be deleted.
            If chkDelete.Checked Then
                ' 'Z' is a placeholder that each mode below replaces with its own level letter.
                ' Example: in Column mode with an empty source, the text becomes "(UseTransInfo =
                ' 'C') OR (UseUtilization = 'C') OR UseSource = 'C'".
                objUseCriteria = "(UseTransInfo = 'Z')"
                objUseCriteria &= " OR (UseUtilization = 'Z')"
            End If
            If mstrMode = Mode.Column AndAlso DenullString(cboSource.SelectedValue) = String.Empty Then
                ' objUseCriteria starts as Nothing, and VB compares Nothing as equal to
                ' String.Empty, so " OR " is added only after earlier criteria.
                If objUseCriteria <> String.Empty Then objUseCriteria &= " OR "
                objUseCriteria &= "UseSource = 'C'"
            End If
            ' The search runs only when chkDelete is checked. Without it, the UseSource criterion
            ' built above is not used.
            If objUseCriteria <> String.Empty AndAlso chkDelete.Checked Then
                Select Case mstrMode
                    ' At workbook level, rows that refer to the workbook ('W') are searched in the
                    ' sheets, columns, rows and cells tables. Each table with hits adds one line
                    ' to the message.
                    Case Mode.WorkBook
                        'Check worksheets
                        colFoundRows = mtblWorksheets.Select(objUseCriteria.Replace("Z", "W"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1071) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(CStr(drw("ID")) & ", ")
                            Next
                            ' Removes the trailing ", " left by the loop before the line break is
                            ' appended.
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        'Check columns
                        colFoundRows = mtblColumns.Select(objUseCriteria.Replace("Z", "W"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1070) & ": ")
                            For Each drw In colFoundRows
                                ' The sheet name is shown with the column number passed through
                                ' GARSAZAWorkbook2.GetColumnName.
                                strMessage.Append(CStr(drw("Sheet")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(drw("Column"))) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        'Check Rows
                        colFoundRows = mtblRows.Select(objUseCriteria.Replace("Z", "W"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1072) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(CStr(drw("Sheet")) & " " & CStr(CInt(drw("Row"))) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        'Check cell
                        colFoundRows = mtblCells.Select(objUseCriteria.Replace("Z", "W"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1069) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(Phrases.LookUp(1008) & " " & CStr(drw("ID")) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        If blnFound Then
                            ' This Remove strips the last vbCrLf, two characters, so the message
                            ' does not end with an empty line.
                            MsgBox(Phrases.LookUp(1065) & vbCrLf & vbCrLf & strMessage.Remove(strMessage.Length - 2, 2).ToString, MessageBoxButtons.OK, Phrases.LookUp(1066))
                            Return False
                        End If
                    ' At sheet level only this sheet's columns, rows and cells are searched, using
                    ' the 'S' letter.
                    Case Mode.Sheet
                        'Check columns
                        colFoundRows = mtblColumns.Select(objUseCriteria.Replace("Z", "S") & " AND Sheet = '" & mstrCodeName & "'")
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1070) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(CStr(drw("Sheet")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(drw("Column"))) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        'Check Rows
                        colFoundRows = mtblRows.Select("Sheet = '" & mstrCodeName & "' AND " & objUseCriteria.Replace("Z", "S"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1072) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(CStr(drw("Sheet")) & " " & CStr(CInt(drw("Row"))) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        'Check cell
                        colFoundRows = mtblCells.Select("Sheet = '" & mstrCodeName & "' AND " & objUseCriteria.Replace("Z", "S"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1069) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(Phrases.LookUp(1008) & " " & CStr(drw("ID")) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        If blnFound Then
                            MsgBox(Phrases.LookUp(1068) & vbCrLf & vbCrLf & strMessage.Remove(strMessage.Length - 2, 2).ToString, MessageBoxButtons.OK, Phrases.LookUp(1066))
                            Return False
                        End If
                    ' At column level only the cells in this range's column on this sheet are
                    ' searched, using the 'C' letter.
                    Case Mode.Column
                        'Check cell
                        colFoundRows = mtblCells.Select("Column = " & CStr(mrngRange.Column) & " AND Sheet = '" & mstrCodeName & "' AND " & objUseCriteria.Replace("Z", "C"))
                        If colFoundRows.Length > 0 Then
                            blnFound = True
                            strMessage.Append(Phrases.LookUp(1069) & ": ")
                            For Each drw In colFoundRows
                                strMessage.Append(Phrases.LookUp(1008) & " " & CStr(drw("ID")) & ", ")
                            Next
                            strMessage.Remove(strMessage.Length - 2, 2)
                            strMessage.Append(vbCrLf)
                        End If
                        If blnFound Then
                            MsgBox(Phrases.LookUp(1067) & vbCrLf & vbCrLf & strMessage.Remove(strMessage.Length - 2, 2).ToString, MessageBoxButtons.OK, Phrases.LookUp(1066))
                            Return False
                        End If
                End Select
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Skipped when the begin-period combo is disabled or mblnEnableGL is off. Two blanks pass, one
    ''' blank fails, and otherwise the end may not sort before the begin.
    ''' </summary>
    Private Function ValidateFiscalPeriodRange() As Boolean
        Dim strFrom As String
        Dim strTo As String

        If Not cboBegFYP.Enabled Then Return True
        If Not mblnEnableGL Then Return True
        strFrom = DenullString(cboBegFYP.SelectedValue)
        strTo = DenullString(cboEndFYP.SelectedValue)

        If strFrom = String.Empty AndAlso strTo = String.Empty Then
            Return True
        ElseIf (strFrom = String.Empty AndAlso strTo <> String.Empty) OrElse (strTo = String.Empty AndAlso strFrom <> String.Empty) Then
            MsgBox(Phrases.LookUp(1021), MessageBoxButtons.OK, Phrases.LookUp(1022))
            Return False
        ElseIf strTo < strFrom Then
            MsgBox(Phrases.LookUp(1020), MessageBoxButtons.OK, Phrases.LookUp(1022))
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shared by more than one From/To date pair. Which message appears depends on whether the pair
    ''' is the end-date pair. Only the From control's Enabled state is checked.
    ''' </summary>
    Private Function ValidateDateRange(aobjDateFrom As GARSAZAPopupCalendar, aobjDateTo As GARSAZAPopupCalendar) As Boolean

        If Not aobjDateFrom.Enabled Then Return True
        ' Two empty dates pass. Once either has content, both must be valid dates, and focus moves
        ' to the control that fails.
        If Not (aobjDateFrom.IsNull AndAlso aobjDateTo.IsNull) Then
            If Not aobjDateFrom.IsValidDate Then
                If aobjDateFrom Is objEndDateFrom Then
                    MsgBox(Phrases.LookUp(1122), MessageBoxButtons.OK, Phrases.LookUp(1078))
                Else
                    MsgBox(Phrases.LookUp(1123), MessageBoxButtons.OK, Phrases.LookUp(1078))
                End If

                aobjDateFrom.Focus()

                Return False
            ElseIf Not aobjDateTo.IsValidDate Then
                If aobjDateFrom Is objEndDateFrom Then
                    MsgBox(Phrases.LookUp(1122), MessageBoxButtons.OK, Phrases.LookUp(1078))
                Else
                    MsgBox(Phrases.LookUp(1123), MessageBoxButtons.OK, Phrases.LookUp(1078))
                End If

                aobjDateTo.Focus()

                Return False
            ElseIf aobjDateFrom.IsValidDate AndAlso aobjDateTo.IsValidDate AndAlso (aobjDateFrom.GetDateAsInteger > aobjDateTo.GetDateAsInteger) Then
                If aobjDateFrom Is objEndDateFrom Then
                    MsgBox(Phrases.LookUp(1121), MessageBoxButtons.OK, Phrases.LookUp(1076))
                Else
                    MsgBox(Phrases.LookUp(1097), MessageBoxButtons.OK, Phrases.LookUp(1076))
                End If

                aobjDateFrom.Focus()

                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks only when sender is one of the two combos. With the default sender of Nothing,
    ''' neither Is test matches and True is returned.
    ''' </summary>
    Private Function ValidateStatusRange(aobjStatusFrom As GARSAZAColorComboBox, aobjStatusTo As GARSAZAColorComboBox, Optional sender As Object = Nothing) As Boolean

        If Not aobjStatusFrom.Enabled Then Return True

        Try
            If sender Is aobjStatusFrom OrElse sender Is aobjStatusTo Then
                Dim strFrom As String = DenullString(aobjStatusFrom.SelectedValue)
                Dim strTo As String = DenullString(aobjStatusTo.SelectedValue)

                ' A blank on either side passes, so a range may be open-ended.
                If strFrom = String.Empty OrElse strTo = String.Empty Then
                    Return True
                ElseIf strTo < strFrom Then
                    MsgBox(Phrases.LookUp(1074), MessageBoxButtons.OK, Phrases.LookUp(1073))
                    DirectCast(sender, Control).Focus()
                    Return False
                End If
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' If Save returns False, the form stays open so the user can correct the input.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If Not Save() Then Exit Sub
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The sender and e arguments are not used. Everything is read from cboEvents, and mintEvent
    ''' decides whether any reload happens.
    ''' </summary>
    Private Sub SetEvent(sender As Object, e As EventSelectedEventArgs)
        Dim strNotes As New System.Text.StringBuilder
        Dim drwEvent As DataRow
        Dim drwNewContract As DataRow
        Dim intEvent As Integer
        Dim strValue As String
        Dim datValue As DateTime
        Dim tblContracts As DataTable = Nothing

        Me.Cursor = Cursors.WaitCursor

        Try
            ' An empty two-column table is the default. When nothing replaces it, it has no rows
            ' and the contract combo is not reloaded in Finally.
            tblContracts = New DataTable
            tblContracts.Columns.Add("CA200_SEQ", GetType(Integer))
            tblContracts.Columns.Add("COMP_CONTRACT", GetType(String))

            intEvent = DenullInteger(cboEvents.EventID)

            If intEvent > 0 Then
                ' Loading runs only when the id differs from the last one handled, so a repeated
                ' refresh does not overwrite the controls.
                If mintEvent <> intEvent Then
                    drwEvent = GetEventRow(mstrOrgCode, intEvent)
                    If Not drwEvent Is Nothing Then
                        ClearEventControls(False)

                        strValue = DenullString(drwEvent.Item("EV200_EVT_CATEGORY"))
                        mltCategory.SetSelectedValue(strValue)
                        strValue = DenullString(drwEvent.Item("EV200_EVT_CLASS"))
                        mltClass.SetSelectedValue(strValue)
                        strValue = DenullString(drwEvent.Item("EV200_EVT_TYPE"))
                        mltType.SetSelectedValue(strValue)
                        strValue = DenullString(drwEvent.Item("EV200_EVT_STATUS"))
                        ' From and To are both set to the event's own status, and both end dates
                        ' to its out date, so the criteria describe exactly this event.
                        cboStatusFrom.SetSelectedValue(strValue)
                        cboStatusTo.SetSelectedValue(strValue)
                        datValue = DenullDateTime(drwEvent.Item("EV200_EVT_OUT_DATE"))
                        ' NullDate means the event has no out date, so the date controls are left
                        ' as ClearEventControls set them.
                        If datValue <> Constants.GARSAZAConstants.NullDate Then
                            objEndDateFrom.SetDate(datValue, False)
                            objEndDateTo.SetDate(datValue, False)
                        End If
                        strValue = DenullString(drwEvent.Item("EV200_EVT_DESC"))
                        lblEventDesc.Text = strValue

                        ' The copied criteria are locked so they stay matched to the selected
                        ' event, and only the contract can still be chosen.
                        mltCategory.Enabled = False

                        mltClass.Enabled = False

                        mltType.Enabled = False

                        cboStatusFrom.Enabled = False

                        cboStatusTo.Enabled = False

                        objEndDateFrom.Enabled = False

                        objEndDateTo.Enabled = False

                        cboContract.Enabled = True
                        tblContracts = GetContractsByEvent(mstrOrgCode, DenullInteger(cboEvents.EventID))
                        ' Falls back to GetContractsTable(False) when the lookup returns no table
                        ' or one without the CA200_SEQ column that the blank row needs.
                        If Not IsConstructed(Of DataTable)(tblContracts) OrElse Not tblContracts.Columns.Contains("CA200_SEQ") Then
                            tblContracts = GetContractsTable(False)
                        End If

                        ' A blank row with sequence 0 is put first so the combo offers "no
                        ' contract" as its first choice.
                        drwNewContract = tblContracts.NewRow
                        drwNewContract("CA200_SEQ") = 0
                        drwNewContract("COMP_CONTRACT") = ""
                        tblContracts.Rows.InsertAt(drwNewContract, 0)
                    Else
                        ' For an unknown id only the label changes. Exit Sub still runs Finally,
                        ' which records the id in mintEvent but skips the combo reload because the
                        ' default table is empty.
                        lblEventDesc.Text = Phrases.LookUp(1041)
                        Exit Sub
                    End If
                End If

            Else
                ' With no event, the criteria are unlocked for manual entry and the contract combo
                ' is disabled. The default table has no rows, so the combo is not reloaded.
                lblEventDesc.Text = ""

                mltCategory.Enabled = True

                mltClass.Enabled = True

                mltType.Enabled = True

                cboStatusFrom.Enabled = True

                cboStatusTo.Enabled = True

                objEndDateFrom.Enabled = True

                objEndDateTo.Enabled = True

                cboContract.Enabled = False

            End If

        Finally

            ' The contract list is reloaded only when the event changed and the table has rows.
            ' Finally runs on every exit from Try, including Exit Sub.
            If mintEvent <> DenullInteger(cboEvents.EventID) AndAlso Not tblContracts Is Nothing AndAlso tblContracts.Rows.Count > 0 Then
                cboContract.LoadComboBox(tblContracts, "", False, False, False, False, "CA200_SEQ", "COMP_CONTRACT", True)
            End If
            ' The id is recorded even after an early exit, so the same id is not looked up again
            ' on the next refresh.
            mintEvent = DenullInteger(cboEvents.EventID)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs on cboEvents.RefreshSelectedEvent, whatever its name says, and calls SetEvent only when
    ''' the selected id differs from the last one handled.
    ''' </summary>
    Private Sub nmkEvent_Leave(sender As Object, e As EventArgs) Handles cboEvents.RefreshSelectedEvent
        If mintEvent <> DenullInteger(cboEvents.EventID) Then
            SetEvent(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter fires before the user can change the selection, so mstrUseValue holds the value as it
    ''' was when focus arrived.
    ''' </summary>
    Private Sub cboUseEvent_Enter(sender As Object, e As EventArgs) Handles cboUseEvent.Enter
        mstrUseValue = DenullString(cboUseEvent.SelectedValue)
    End Sub

End Class
