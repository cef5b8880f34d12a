' Loads a chosen tax retrieval into the edit controls, adds display columns to a table of
' retrievals, and writes edited retrievals back to a row or cell master table. CustomizeData runs
' first. It builds mtblRetrievals as a decorated copy of a view's table and accepts its changes,
' so later edits show up as Added or Modified rows. LoadData finds the grid's single selected row
' by (ID, Sequence), stores it in mobjRow, and the Load helpers fill the controls from that shared
' field. Save walks mtblRetrievals and, depending on mstrMode, adds, updates or deletes matching
' rows in mtblRows or mtblCells through UpdateMasterTable.
Imports AddIns.Constants.USIConstants

Partial Public Class wdTaxRetrievals
    Inherits USIExcelBaseForm

    Private Sub LoadData()
        Dim strUserCode As String
        Dim blnFromRefresh As Boolean

        ' mblnLoaded works as a re-entry guard. It is cleared while the controls are being filled,
        ' so a nested call to LoadData does nothing. The Finally block sets it back even when
        ' loading throws.
        If mblnLoaded Then
            Try
                mobjRow = GetSelectedRetrievalRow()
                mblnLoaded = False
                If mobjRow IsNot Nothing Then
                    LoadSourceData(blnFromRefresh)

                    ' The user code is shown even when the row's value is null, in which case the
                    ' combo text becomes an empty string.
                    strUserCode = DenullString(mobjRow.Item("UserCode"))
                    cboUserCode.Text = strUserCode

                    If blnFromRefresh Then
                        mobjRow = Nothing
                        ClearControls()
                    End If

                    ' Each loader reads the shared mobjRow rather than taking a parameter, so
                    ' these calls must come after mobjRow has been set above.
                    LoadGLAccountData()
                    LoadAnalysisCodeData()
                    LoadTaxCodeData()
                    LoadDateData()
                    ' Multiplier maps to the reverse checkbox. Empty or "1" unchecks it and "-1"
                    ' checks it. Any other value leaves the checkbox as it was.
                    strUserCode = DenullString(mobjRow.Item("Multiplier"))
                    If strUserCode = String.Empty OrElse strUserCode = "1" Then
                        chkReverse.Checked = False
                    ElseIf strUserCode = "-1" Then
                        chkReverse.Checked = True
                    End If

                    EnableDisableControls()
                End If

                ' The count covers only rows flagged for deletion. With no such rows Apply is
                ' disabled; this line never enables it.
                If DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then btnApply.Enabled = False

                ' Cleared after the controls are filled so the values just loaded are not treated
                ' as pending edits. Save calls AcceptRowChanges only while this flag is set.
                mblnDataChanged = False
            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            Finally
                mblnLoaded = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A row is returned only when exactly one grid row is selected. With zero or several selected,
    ''' Nothing comes back and LoadData skips loading.
    ''' </summary>
    Private Function GetSelectedRetrievalDataGridRow() As DataGridViewRow
        If IsConstructed(grdRetrievals.SelectedRows) AndAlso
            grdRetrievals.SelectedRows.Count = 1 Then
            Return grdRetrievals.SelectedRows(0)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetSelectedRetrievalRow() As DataRow
        Dim objRow As DataGridViewRow
        Dim strID As String
        Dim intSeq As Integer

        objRow = GetSelectedRetrievalDataGridRow()
        If IsConstructed(objRow) Then
            strID = DenullString(objRow.Cells("ID").Value)
            intSeq = DenullInteger(objRow.Cells("Sequence").Value)
            ' Find with a two-value key needs mtblRetrievals' primary key to be (ID, Sequence) in
            ' that order. The table gets its schema from Clone in CustomizeData. Find returns
            ' Nothing when no row matches.
            Return mtblRetrievals.Rows.Find(New Object() {strID, intSeq})
        End If
        Return Nothing
    End Function

    Private Sub LoadGLAccountData()
        Dim objRow As DataRow
        Dim strValue As String

        objRow = mobjRow

        txtAccountFrom.Text = DenullString(objRow.Item("BegAcct"))
        ' Only the exact value "Y" marks a summary account; null or any other text clears both the
        ' checkbox and mblnSummaryAccount.
        If DenullString(objRow.Item("Summary")) = "Y" Then
            chkSummary.Checked = True
            mblnSummaryAccount = True
        Else
            chkSummary.Checked = False
            mblnSummaryAccount = False
        End If

        ' For a summary account the end account is not loaded, so txtAccountTo keeps whatever text
        ' it already held.
        If Not mblnSummaryAccount Then txtAccountTo.Text = DenullString(objRow.Item("EndAcct"))
        SetAccount1(txtAccountFrom, Nothing)
        SetAccount2(txtAccountTo, Nothing)
        txtSubAccountFrom.Text = DenullString(objRow.Item("BegSubAcct"))
        txtSubAccountTo.Text = DenullString(objRow.Item("EndSubAcct"))
        ' chkFromSub is only ever set to True here. When both sub-account bounds are empty, the
        ' checkbox keeps its previous state.
        If txtSubAccountFrom.Text <> String.Empty OrElse txtSubAccountTo.Text <> String.Empty Then chkFromSub.Checked = True
        strValue = DenullString(objRow.Item("GLAcctType"))
        ' The account type is stored as a comma-separated list. For example, "A,B" selects two
        ' values in the multi-select control.
        mltAccountType.SetSelectedValues(strValue, ","c, False, True)

        objRow = Nothing
    End Sub

    Private Sub LoadAnalysisCodeData()
        Dim objRow As DataRow
        Dim strValue As String

        objRow = mobjRow
        ' Analysis values load only while grpAnalysis is enabled. EnableAddEditControls asks for
        ' that group only under the TXJE00 group code.
        If grpAnalysis.Enabled Then
            strValue = DenullString(objRow.Item("GLAcctAnalysis1"))
            mltAnalysis1.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis2"))
            mltAnalysis2.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis3"))
            mltAnalysis3.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis4"))
            mltAnalysis4.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis5"))
            mltAnalysis5.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis6"))
            mltAnalysis6.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis7"))
            mltAnalysis7.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis8"))
            mltAnalysis8.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis9"))
            mltAnalysis9.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis10"))
            mltAnalysis10.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis11"))
            mltAnalysis11.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("GLAcctAnalysis12"))
            mltAnalysis12.SetSelectedValues(strValue, ","c, False, True)

            ' The six transaction analysis fields use the same comma-separated format as the GL
            ' analysis fields above.
            strValue = DenullString(objRow.Item("TransAnalysis1"))
            mltTA1.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("TransAnalysis2"))
            mltTA2.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("TransAnalysis3"))
            mltTA3.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("TransAnalysis4"))
            mltTA4.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("TransAnalysis5"))
            mltTA5.SetSelectedValues(strValue, ","c, False, True)
            strValue = DenullString(objRow.Item("TransAnalysis6"))
            mltTA6.SetSelectedValues(strValue, ","c, False, True)
            objRow = Nothing
        End If
    End Sub

    Private Sub LoadDateData()
        Dim objRow As DataRow
        Dim datValue As Date

        objRow = mobjRow
        ' Dates load only when they are not disabled and the row has a begin date. The end date is
        ' read only in that case, so a row without a begin date leaves both pickers untouched.
        If Not mblnDisableDates Then
            datValue = DenullDateTime(objRow.Item("BegDate"))
            If datValue <> NullDate Then
                objDateFrom.SetDate(datValue, False)
                datValue = DenullDateTime(objRow.Item("EndDate"))
                objDateTo.SetDate(datValue, False)
            End If
        End If

        objRow = Nothing
    End Sub

    Private Sub LoadTaxCodeData()
        Dim objRow As DataRow
        Dim intValue As Integer

        If grpTaxCodes.Enabled Then
            objRow = mobjRow
            intValue = DenullInteger(objRow.Item("ResSeq"))
            ' Values from -2 upward are passed to the combo as text. For example, -1 selects the
            ' item whose value is "-1", while -3 leaves the current selection alone.
            If intValue >= -2 Then cboTaxCodes.SetSelectedValue(CStr(intValue))

            ' Only the exact value "Y" checks the box; null or any other text unchecks it.
            If DenullString(objRow.Item("IncludeNoTax")) = "Y" Then
                chkIncludeNoTax.Checked = True
            Else
                chkIncludeNoTax.Checked = False
            End If
        End If
    End Sub

    Private Sub EnableAddEditControls()
        Try

            ' TXAR00, TXCB00, TXAR01 and TXAP00 enable tax codes and show the include-no-tax box.
            ' TXJE01 enables tax codes but hides and unchecks that box. TXJE00 enables only
            ' analysis and GL accounts. TXIV00, TXAR02 and unknown codes disable all three groups
            ' and leave the box's visibility unchanged.
            Select Case DenullString(cboGroup.SelectedValue)
                Case "TXJE00"
                    EnableAddEditControl(grpAnalysis, True)
                    EnableAddEditControl(grpGLAccounts, True)
                    EnableAddEditControl(grpTaxCodes, False)
                Case "TXAR00"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, True)
                    chkIncludeNoTax.Visible = True
                Case "TXCB00"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, True)
                    chkIncludeNoTax.Visible = True
                Case "TXJE01"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, True)
                    chkIncludeNoTax.Checked = False
                    chkIncludeNoTax.Visible = False
                Case "TXIV00"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, False)
                Case "TXAR01"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, True)
                    chkIncludeNoTax.Visible = True
                Case "TXAR02"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, False)
                Case "TXAP00"
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, True)
                    chkIncludeNoTax.Visible = True
                Case Else
                    EnableAddEditControl(grpAnalysis, False)
                    EnableAddEditControl(grpGLAccounts, False)
                    EnableAddEditControl(grpTaxCodes, False)
            End Select
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Private Sub CustomizeData(dv As DataView)
        Dim objHashtable As New SortedList
        Dim objNewRow As DataRow
        Dim objRow As DataRow
        Dim objRowView As DataRowView
        Dim objTable As DataTable
        Dim strStartDate As String
        Dim strEndDate As String
        Dim strDateRange As String
        Dim intResSeq As Integer

        objTable = dv.Table

        ' Each column is added only when missing, so a second call on the same table does not fail
        ' on duplicate column names.
        If Not objTable.Columns.Contains("SaveChanges") Then objTable.Columns.Add(New DataColumn("SaveChanges", GetType(String)))
        If Not objTable.Columns.Contains("Added") Then objTable.Columns.Add(New DataColumn("Added", GetType(String)))

        If Not objTable.Columns.Contains("DateRange") Then objTable.Columns.Add(New DataColumn("DateRange", GetType(String)))
        If Not objTable.Columns.Contains("BegAcctDesc") Then objTable.Columns.Add(New DataColumn("BegAcctDesc", GetType(String)))
        If Not objTable.Columns.Contains("ResDesc") Then objTable.Columns.Add(New DataColumn("ResDesc", GetType(String)))
        If Not objTable.Columns.Contains("EndAcctDesc") Then objTable.Columns.Add(New DataColumn("EndAcctDesc", GetType(String)))

        If Not objTable.Columns.Contains("BegAcctMasked") Then objTable.Columns.Add(New DataColumn("BegAcctMasked", GetType(String)))
        If Not objTable.Columns.Contains("EndAcctMasked") Then objTable.Columns.Add(New DataColumn("EndAcctMasked", GetType(String)))

        ' DEL defaults to False so new rows are not flagged for deletion. LoadData's "DEL = True"
        ' count and Save's delete branch then see only rows that were explicitly flagged.
        If Not objTable.Columns.Contains("DEL") Then
            Dim objColumn As New DataColumn("DEL", GetType(Boolean))
            objColumn.DefaultValue = False
            objTable.Columns.Add(objColumn)
        End If

        objTable = Nothing

        ' Clone copies the schema, including the columns just added and the primary key, but no
        ' rows. Rows are copied in the loop below after each one has been decorated.
        mtblRetrievals = dv.Table.Clone()

        For Each objRowView In dv
            With objRowView
                'Get GL Account Descriptions
                If DenullString(.Item("BegAcct")) <> String.Empty Then
                    ' When the account lookup finds nothing, the masked column falls back to the
                    ' raw account number and the description stays null.
                    objRow = GetGLAccountRow(mstrOrgCode, DenullString(.Item("BegAcct")), " ")
                    If objRow IsNot Nothing Then
                        .Item("BegAcctDesc") = DenullString(objRow.Item("GL001_DESC"))
                        .Item("BegAcctMasked") = DenullString(objRow.Item("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("BegAcctMasked") = DenullString(.Item("BegAcct"))
                    End If
                End If

                If DenullString(.Item("EndAcct")) <> String.Empty Then
                    objRow = GetGLAccountRow(mstrOrgCode, DenullString(.Item("EndAcct")), " ")
                    If objRow IsNot Nothing Then
                        .Item("EndAcctDesc") = DenullString(objRow.Item("GL001_DESC"))
                        .Item("EndAcctMasked") = DenullString(objRow.Item("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("EndAcctMasked") = DenullString(.Item("EndAcct"))
                    End If
                End If

                'Set the Date Range
                If mdatBegDate = NullDate Then
                    ' With no form-level range, each row shows its own dates. For example, begin
                    ' 01/03 and end 31/03 give "01/03 - 31/03". Equal dates give just "01/03", and
                    ' a null begin date gives an empty string.
                    If DenullDateTime(.Item("BegDate")) <> NullDate Then strStartDate = DenullDateTime(.Item("BegDate")).ToString(USIOffice.EBMSInitializationModel.strDateFormat) Else strStartDate = String.Empty
                    If strStartDate <> String.Empty Then
                        strEndDate = DenullDateTime(.Item("EndDate")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                        strDateRange = strStartDate
                        If strEndDate <> strStartDate Then strDateRange = strDateRange & " - " & strEndDate
                        .Item("DateRange") = strDateRange
                    Else
                        .Item("DateRange") = strStartDate
                    End If
                Else
                    ' When the form has its own begin date, every row shows the form's range
                    ' instead of the row's own dates, and it is always written as "start - end".
                    strStartDate = mdatBegDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                    If strStartDate <> String.Empty Then
                        strEndDate = mdatEndDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                        .Item("DateRange") = strStartDate & " - " & strEndDate
                    Else
                        .Item("DateRange") = strStartDate
                    End If
                End If

                'Get Resource Code Description
                intResSeq = DenullInteger(.Item("ResSeq"))
                ' Descriptions are fetched only for positive resource sequences. Zero and the
                ' negative values accepted by LoadTaxCodeData leave ResDesc empty.
                If intResSeq > 0 Then
                    .Item("ResDesc") = GetResourceDescription(mstrOrgCode, intResSeq)
                End If
            End With

            ' The decorated values were written into the view's own rows, and each row's full item
            ' array is then copied into the new table.
            objNewRow = mtblRetrievals.NewRow()
            objNewRow.ItemArray = objRowView.Row.ItemArray

            mtblRetrievals.Rows.Add(objNewRow)
        Next
        ' AcceptChanges marks every copied row Unchanged. Save then treats only rows added or
        ' edited afterwards as Added or Modified.
        mtblRetrievals.AcceptChanges()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The form closes only when Save reports success, so a failed save keeps the user's edits
        ' open.
        If Save(False) Then Me.Close()
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' After a successful Apply, the grid is reloaded so it reflects the saved state.
        If Save(False) Then LoadRetrievalsDataGridView()
    End Sub

    Private Function Save(ablnFromDelete As Object) As Boolean
        Dim objRow As DataRow
        Dim objRowView As DataRowView

        Try
            ' Save does work only when Apply is enabled or the call comes from a delete. Otherwise
            ' it returns True without touching any table.
            If btnApply.Enabled OrElse CBool(ablnFromDelete) Then
                ' Pending control edits are committed to the retrieval row first. If that fails,
                ' nothing is written and False is returned.
                If mblnDataChanged AndAlso Not ablnFromDelete Then
                    If Not AcceptRowChanges() Then
                        Return False
                    End If
                End If

                ' The default view hides Deleted rows. Each remaining row is matched to its master
                ' row by (ID, Sequence) in the table chosen by mstrMode.
                For Each objRowView In mtblRetrievals.DefaultView
                    If mstrMode = Mode.Row Then
                        objRow = mtblRows.Rows.Find(New Object() {objRowView.Item("ID"), objRowView.Item("Sequence")})
                    Else
                        objRow = mtblCells.Rows.Find(New Object() {objRowView.Item("ID"), objRowView.Item("Sequence")})
                    End If
                    ' An Added row flagged DEL was never stored, so it is skipped. An Added row
                    ' not flagged gets a new master row carrying its key and location columns.
                    If objRowView.Row.RowState = DataRowState.Added Then
                        If Not CBool(objRowView.Item("DEL")) Then
                            Select Case mstrMode
                                Case Mode.Row
                                    objRow = mtblRows.NewRow
                                    objRow.Item("Sequence") = objRowView.Item("Sequence")
                                    objRow.Item("Sheet") = objRowView.Item("Sheet")
                                    objRow.Item("ID") = objRowView.Item("ID")
                                    objRow.Item("Row") = objRowView.Item("Row")
                                    objRow.Item("Address") = objRowView.Item("Address")
                                    mtblRows.Rows.Add(objRow)
                                Case Mode.Cell
                                    objRow = mtblCells.NewRow
                                    objRow.Item("Sequence") = objRowView.Item("Sequence")
                                    objRow.Item("ID") = objRowView.Item("ID")
                                    objRow.Item("Sheet") = objRowView.Item("Sheet")
                                    objRow.Item("Address") = objRowView.Item("Address")
                                    objRow.Item("Column") = objRowView.Item("Column")
                                    objRow.Item("Row") = objRowView.Item("Row")
                                    mtblCells.Rows.Add(objRow)
                            End Select

                            UpdateMasterTable(objRow, objRowView)
                        End If
                    ElseIf objRowView.Row.RowState = DataRowState.Modified Then
                        If CBool(objRowView.Item("DEL")) Then
                            If objRow IsNot Nothing Then objRow.Delete()
                        Else
                            UpdateMasterTable(objRow, objRowView)
                        End If
                    End If
                Next
                ' Disabling Apply makes a repeated Save a no-op unless it comes from a delete.
                ' mtblRetrievals is not accepted here, so its rows keep their Added or Modified
                ' state.
                btnApply.Enabled = False
            End If
        Catch ex As Exception
            ' The error is logged and False returned so OK does not close the form. Master rows
            ' changed before the failure stay changed.
            ErrorHandler.LogException(ex, True)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Copies the filter and tax settings from a retrieval row onto its master row. The key and
    ''' location columns (ID, Sequence, Sheet, Row, Address, Column) are set only when Save creates
    ''' the row. The DEL and display-only columns are never copied. aobjRow must not be Nothing.
    ''' </summary>
    Private Sub UpdateMasterTable(aobjRow As DataRow, advRow As DataRowView)
        aobjRow.Item("Source") = advRow.Item("Source")
        aobjRow.Item("BegDate") = advRow.Item("BegDate")
        aobjRow.Item("EndDate") = advRow.Item("EndDate")
        aobjRow.Item("BegAcct") = advRow.Item("BegAcct")
        aobjRow.Item("EndAcct") = advRow.Item("EndAcct")
        aobjRow.Item("Summary") = advRow.Item("Summary")
        aobjRow.Item("BegSubAcct") = advRow.Item("BegSubAcct")
        aobjRow.Item("EndSubAcct") = advRow.Item("EndSubAcct")
        aobjRow.Item("GLAcctType") = advRow.Item("GLAcctType")
        aobjRow.Item("GLAcctAnalysis1") = advRow.Item("GLAcctAnalysis1")
        aobjRow.Item("GLAcctAnalysis2") = advRow.Item("GLAcctAnalysis2")
        aobjRow.Item("GLAcctAnalysis3") = advRow.Item("GLAcctAnalysis3")
        aobjRow.Item("GLAcctAnalysis4") = advRow.Item("GLAcctAnalysis4")
        aobjRow.Item("GLAcctAnalysis5") = advRow.Item("GLAcctAnalysis5")
        aobjRow.Item("GLAcctAnalysis6") = advRow.Item("GLAcctAnalysis6")
        aobjRow.Item("GLAcctAnalysis7") = advRow.Item("GLAcctAnalysis7")
        aobjRow.Item("GLAcctAnalysis8") = advRow.Item("GLAcctAnalysis8")
        aobjRow.Item("GLAcctAnalysis9") = advRow.Item("GLAcctAnalysis9")
        aobjRow.Item("GLAcctAnalysis10") = advRow.Item("GLAcctAnalysis10")
        aobjRow.Item("GLAcctAnalysis11") = advRow.Item("GLAcctAnalysis11")
        aobjRow.Item("GLAcctAnalysis12") = advRow.Item("GLAcctAnalysis12")
        aobjRow.Item("TransAnalysis1") = advRow.Item("TransAnalysis1")
        aobjRow.Item("TransAnalysis2") = advRow.Item("TransAnalysis2")
        aobjRow.Item("TransAnalysis3") = advRow.Item("TransAnalysis3")
        aobjRow.Item("TransAnalysis4") = advRow.Item("TransAnalysis4")
        aobjRow.Item("TransAnalysis5") = advRow.Item("TransAnalysis5")
        aobjRow.Item("TransAnalysis6") = advRow.Item("TransAnalysis6")
        ' Multiplier is copied as stored; LoadData maps "1" or empty to an unchecked reverse box
        ' and "-1" to a checked one.
        aobjRow.Item("Multiplier") = advRow.Item("Multiplier")
        aobjRow.Item("ResSeq") = advRow.Item("ResSeq")
        aobjRow.Item("ResType") = advRow.Item("ResType")
        aobjRow.Item("ResCode") = advRow.Item("ResCode")
        aobjRow.Item("IncludeNoTax") = advRow.Item("IncludeNoTax")
    End Sub
End Class
