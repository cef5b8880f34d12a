' Manages the event filter controls and the edit state of a form for general ledger retrieval
' settings, and keeps its retrievals grid in step with the retrievals table. EnableEventControls
' enables, fills and locks the event picker and the category, class, type, status and end-date
' filters. It works from a use-event code, an optional default row and, before loading finishes,
' the stored row mobjRow. mblnLoaded is the shared gate: before it is set, values written into
' controls do not enable Apply or set mblnDataChanged. A row removed from the grid is traced back
' to its table row and marked with DEL before Save and a grid reload.
Partial Public Class wdGLRetrievals
    Inherits GARSAZAExcelBaseForm

    ''' <summary>
    ''' Compared against mstrMode in EnableEventControls, where only Row is tested: the "C" code
    ''' enables the filters only in Row mode.
    ''' </summary>
    Private Enum Mode As Integer
        Row = 1
        Cell = 2
    End Enum

    ''' <summary>
    ''' The code is read from the default row's EventYDN column when a row is given, otherwise from
    ''' cboUseEvent. A default row fills and locks each filter that has a value. mobjRow then fills
    ''' whatever is still enabled, but only before loading ends. A loaded event locks every filter
    ''' whichever branch ran.
    ''' </summary>
    Private Sub EnableEventControls(Optional ByVal aobjDefaultRow As DataRow = Nothing)
        Dim blnEnabled As Boolean
        Dim strID As String
        Dim intEvent As Integer
        Dim strCategory As String
        Dim strClass As String
        Dim strEventType As String
        Dim strStatusFrom As String
        Dim strStatusTo As String
        Dim datEndDateFrom As Date
        Dim datEndDateTo As Date

        ' Controls are cleared first, so each branch below only switches on or fills what its code
        ' needs.
        ClearEventControls(True)
        If aobjDefaultRow Is Nothing Then
            strID = DenullString(cboUseEvent.SelectedValue)
        Else
            strID = DenullString(aobjDefaultRow.Item("EventYDN"))
        End If
        Select Case strID

            Case "R", "L" ' Event by ID
                Me.SelectEvent.Enabled = True
                btnSelEvent.Enabled = True
                mltCategory.Enabled = True
                mltClass.Enabled = True
                mltType.Enabled = True
                cboStatusFrom.Enabled = True
                cboStatusTo.Enabled = True
                objEndDateFrom.Enabled = True
                objEndDateTo.Enabled = True

            Case "Y" ' Yes
                If strID = "Y" Then
                    lblEventDesc.Text = GARSAZAOffice.Phrases.LookUp(1029)
                End If

                Me.SelectEvent.Enabled = False
                mltCategory.Enabled = False
                mltClass.Enabled = False
                mltType.Enabled = False
                cboStatusFrom.Enabled = False
                cboStatusTo.Enabled = False
                objEndDateFrom.Enabled = False
                objEndDateTo.Enabled = False

            ' With any mode other than Row, "C" changes nothing here and leaves the controls as
            ' the clear above left them.
            Case "C"
                If mstrMode = Mode.Row Then
                    Me.SelectEvent.Enabled = False
                    btnSelEvent.Enabled = False
                    mltCategory.Enabled = True
                    mltClass.Enabled = True
                    mltType.Enabled = True
                    cboStatusFrom.Enabled = True
                    cboStatusTo.Enabled = True
                    objEndDateFrom.Enabled = True
                    objEndDateTo.Enabled = True
                End If

            ' Covers an empty code and any unlisted code. Without a default row, every event
            ' control is disabled and nmkEvent is set to 0.
            Case Else
                If aobjDefaultRow IsNot Nothing Then
                    ' An empty EventYDN in the default row shows phrase 1009, which the final
                    ' block keeps instead of blanking the label.
                    If strID = "" Then
                        lblEventDesc.Text = GARSAZAOffice.Phrases.LookUp(1009)
                    End If

                    intEvent = DenullInteger(aobjDefaultRow.Item("Event"))
                    strCategory = DenullString(aobjDefaultRow.Item("Category"))
                    strClass = DenullString(aobjDefaultRow.Item("Class"))
                    strEventType = DenullString(aobjDefaultRow.Item("EventType"))
                    strStatusFrom = DenullString(aobjDefaultRow.Item("StatusFrom"))
                    strStatusTo = DenullString(aobjDefaultRow.Item("StatusTo"))
                    datEndDateFrom = DenullDateTime(aobjDefaultRow.Item("EndDateFrom"))
                    datEndDateTo = DenullDateTime(aobjDefaultRow.Item("EndDateTo"))
                    ' A non-zero default event is loaded into the picker, and the picker stays
                    ' disabled so it cannot be changed. The filters are then locked by the final
                    ' block.
                    If intEvent <> 0 Then
                        Me.SelectEvent.Enabled = False
                        SelectEvent.LoadEvent(mstrOrgCode, intEvent)
                    Else
                        Me.SelectEvent.Enabled = False
                        ' Each filter follows the same rule: a default value is applied as a
                        ' comma-separated list and the control is locked, while an empty default
                        ' leaves it editable. For example, Category "A,B" selects A and B and
                        ' disables mltCategory.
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
                        If strEventType <> String.Empty Then
                            mltType.SetSelectedValues(strEventType, ","c, False, True)
                            mltType.Enabled = False
                        Else
                            mltType.Enabled = True
                        End If
                        ' The status pair is handled as a unit: a value in either column sets and
                        ' locks both combos.
                        If strStatusFrom <> String.Empty OrElse strStatusTo <> String.Empty Then
                            cboStatusFrom.SetSelectedValue(strStatusFrom)
                            cboStatusTo.SetSelectedValue(strStatusTo)
                            cboStatusFrom.Enabled = False
                            cboStatusTo.Enabled = False
                        Else
                            cboStatusFrom.Enabled = True
                            cboStatusTo.Enabled = True
                        End If
                        ' NullDate marks an absent date, so a real date in either column sets and
                        ' locks both date controls.
                        If datEndDateFrom <> AddIns.Constants.GARSAZAConstants.NullDate OrElse datEndDateTo <> AddIns.Constants.GARSAZAConstants.NullDate Then
                            objEndDateFrom.SetDate(datEndDateFrom, False)
                            objEndDateTo.SetDate(datEndDateTo, False)
                            objEndDateFrom.Enabled = False
                            objEndDateTo.Enabled = False
                        Else
                            objEndDateFrom.Enabled = True
                            objEndDateTo.Enabled = True
                        End If
                    End If
                Else
                    nmkEvent.SetValue(0)
                    blnEnabled = False

                    Me.SelectEvent.Enabled = blnEnabled
                    mltCategory.Enabled = blnEnabled
                    mltClass.Enabled = blnEnabled
                    mltType.Enabled = blnEnabled
                    cboStatusFrom.Enabled = blnEnabled
                    cboStatusTo.Enabled = blnEnabled
                    objEndDateFrom.Enabled = blnEnabled
                    objEndDateTo.Enabled = blnEnabled

                End If

        End Select

        ' Runs only during the initial load, when mobjRow holds the stored retrieval. Once
        ' mblnLoaded is set, later calls leave the user's entries alone.
        If Not mblnLoaded AndAlso mobjRow IsNot Nothing Then

            intEvent = DenullInteger(mobjRow.Item("Event"))
            strCategory = DenullString(mobjRow.Item("Category"))
            strClass = DenullString(mobjRow.Item("Class"))
            strEventType = DenullString(mobjRow.Item("EventType"))
            strStatusFrom = DenullString(mobjRow.Item("StatusFrom"))
            strStatusTo = DenullString(mobjRow.Item("StatusTo"))
            datEndDateFrom = DenullDateTime(mobjRow.Item("EndDateFrom"))
            datEndDateTo = DenullDateTime(mobjRow.Item("EndDateTo"))

            Select Case DenullString(cboUseEvent.SelectedValue)
                Case "R", "L"
                    ' The stored event number is used only for the R and L codes, and only when
                    ' the picker was enabled above.
                    If SelectEvent.Enabled Then
                        nmkEvent.SetValue(intEvent)
                        SelectEvent.LoadEvent(mstrOrgCode, intEvent)
                    End If
            End Select

            'nothing has been set. do this based on the settings from the GLRetrievals.
            If DenullInteger(SelectEvent.EventID) <= 0 Then
                ' Each setter is guarded by Enabled, so a value locked by the default row takes
                ' priority over the stored row's value.
                If mltCategory.Enabled Then mltCategory.SetSelectedValues(strCategory, ","c, False, True)
                If mltClass.Enabled Then mltClass.SetSelectedValues(strClass, ","c, False, True)
                If mltType.Enabled Then mltType.SetSelectedValues(strEventType, ","c, False, True)
                If cboStatusFrom.Enabled Then cboStatusFrom.SetSelectedValue(strStatusFrom)
                If cboStatusTo.Enabled Then cboStatusTo.SetSelectedValue(strStatusTo)
                If objEndDateFrom.Enabled Then objEndDateFrom.SetDate(datEndDateFrom, False)
                If objEndDateTo.Enabled Then
                    objEndDateTo.SetDate(datEndDateTo, False)
                End If
            End If
        End If
        ' EventID is read through DenullInteger, so a missing ID counts as 0, which means no
        ' event.
        If DenullInteger(SelectEvent.EventID) > 0 Then
            mltCategory.Enabled = False
            mltClass.Enabled = False
            mltType.Enabled = False
            cboStatusFrom.Enabled = False
            cboStatusTo.Enabled = False
            objEndDateFrom.Enabled = False
            objEndDateTo.Enabled = False
        Else
            ' The description is blanked unless it holds phrase 1029 or 1009, the two texts set by
            ' the Y and empty-code branches.
            If lblEventDesc.Text <> GARSAZAOffice.Phrases.LookUp(1029) AndAlso
         lblEventDesc.Text <> GARSAZAOffice.Phrases.LookUp(1009) Then
                lblEventDesc.Text = ""
            End If
            SelectFunction.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' One handler serves every filter and text input. Changes count only after mblnLoaded is set,
    ''' so values written while the form fills do not enable Apply or mark the form as changed.
    ''' </summary>
    Private Sub FormDataChanged(
                ByVal sender As System.Object,
                ByVal e As System.EventArgs) _
                Handles chkSummary.CheckedChanged,
      chkReverse.CheckedChanged,
      mltRptCategory.SelectionChanged,
      mltBook.SelectionChanged,
      mltGLOrdHdrDept.SelectionChanged,
      mltTA1.SelectionChanged,
      mltTA2.SelectionChanged,
      mltTA3.SelectionChanged,
      mltTA5.SelectionChanged,
      mltTA4.SelectionChanged,
      mltTA6.SelectionChanged,
      mltType.SelectionChanged,
      mltClass.SelectionChanged,
      mltCategory.SelectionChanged,
      mltRptGroup.SelectionChanged,
        cboStatusTo.SelectedIndexChanged,
        cboStatusFrom.SelectedIndexChanged,
       objEndDateTo.TextChanged,
       objEndDateFrom.TextChanged,
       nmkEvent.TextChanged,
       nmkRelPeriod.TextChanged,
       nmkRelYear.TextChanged,
       mltAccountType.SelectionChanged,
       mltFuncType.SelectionChanged,
       mltMRC.SelectionChanged,
       mltMainAccount.SelectionChanged,
       mltDimension01.SelectionChanged,
       mltDimension02.SelectionChanged,
       mltAnalysis10.SelectionChanged,
       mltAnalysis11.SelectionChanged,
       mltAnalysis12.SelectionChanged,
       mltAnalysis1.SelectionChanged,
       mltAnalysis2.SelectionChanged,
       mltAnalysis3.SelectionChanged,
       mltAnalysis4.SelectionChanged,
       mltAnalysis5.SelectionChanged,
       mltAnalysis6.SelectionChanged,
       mltAnalysis7.SelectionChanged,
       mltAnalysis8.SelectionChanged,
       mltAnalysis9.SelectionChanged,
       txtAccountFrom.TextChanged,
       txtAccountTo.TextChanged,
       txtSubAccountFrom.TextChanged,
       chkFromSub.CheckedChanged,
       txtSubAccountTo.TextChanged

        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as FormDataChanged, applied to the custom combos that raise USISelectionChanged.
    ''' </summary>
    Private Sub ComboDataChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboOrg.USISelectionChanged,
            cboSource.USISelectionChanged,
      cboGroup.USISelectionChanged,
       cboUseEvent.USISelectionChanged,
       cboUseSource.USISelectionChanged,
       cboBegFYP.USISelectionChanged,
       cboEndFYP.USISelectionChanged
        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
        End If

    End Sub

    ''' <summary>
    ''' An inherited org always wins. Otherwise the org comes from the row's Org column or from
    ''' cboOrg, and "**" is mapped to mstrOrgCode. For example, with no inherited org and "**"
    ''' selected, the result is mstrOrgCode.
    ''' </summary>
    Private Function GetOrg(Optional ByVal aobjRow As DataRow = Nothing) As String
        Dim strOrg As String
        If mstrInheritedOrg = String.Empty Then
            If aobjRow Is Nothing Then
                strOrg = CStr(cboOrg.SelectedValue)
            Else
                strOrg = DenullString(aobjRow.Item("Org"))
            End If
            'If the user chooses the group "everyone" instead of the
            'specific organization code.

            If strOrg = "**" Then
                strOrg = mstrOrgCode
            End If
        Else
            strOrg = mstrInheritedOrg
        End If
        Return strOrg
    End Function

    ''' <summary>
    ''' The splitter fields are percentages of the container height. For example, a height of 600
    ''' with mintDefaultsSplitter at 30 gives panTop 180. ObjectDisposedException is swallowed
    ''' because these events can be raised while the form is being torn down.
    ''' </summary>
    Private Sub wdGLRetrievals_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.VisibleChanged

        Try
            panTop.Height = CInt(Me.panContainer.Height * (mintDefaultsSplitter / 100))
        Catch ex As ObjectDisposedException
        End Try
        Try
            grdRetrievals.Height = CInt(Me.panContainer.Height * (mintRetrievalsSplitter / 100))
        Catch ex As ObjectDisposedException
        End Try

    End Sub

    Private Sub LoadEvents()

        ' Passes event 0, the value EnableEventControls treats as no event selected.
        SelectEvent.LoadEvent(mstrOrgCode, 0)

    End Sub

    Private Sub grdRetrievals_SelectionChanged(sender As Object, e As EventArgs) Handles grdRetrievals.SelectionChanged
        ' Data is loaded only when a retrieval row is actually selected.
        If IsConstructed(GetSelectedRetrievalDataGridRow) Then
            LoadData()
        ElseIf IsConstructed(grdRetrievals.SelectedRows) Then
            Dim intCount = grdRetrievals.SelectedRows.Count
        End If

    End Sub

    ''' <summary>
    ''' Before load, removals are ignored. Afterwards, each row of mtblRetrievals is looked up in
    ''' mtblRetrievalsGrid by ID and Sequence.
    ''' </summary>
    Private Sub grdRetrievals_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles grdRetrievals.RowsRemoved
        If IsConstructed(e) AndAlso mblnLoaded Then
            Dim objRow As DataRow
            Dim strID As String
            Dim intSequence As Integer
            Dim blnFound As Boolean

            For Each objDeletedRow As DataRow In mtblRetrievals.Rows
                blnFound = False
                strID = DenullString(objDeletedRow("ID"))
                intSequence = DenullInteger(objDeletedRow("Sequence"))

                For Each objRow In mtblRetrievalsGrid.Rows
                    ' Deleted and Detached grid rows are skipped, so they never count as a match,
                    ' and the values of a deleted DataRow are never read.
                    Select Case objRow.RowState
                        Case DataRowState.Unchanged, DataRowState.Added, DataRowState.Modified
                            Dim strNewID As String = DenullString(objRow("ID"))
                            Dim intNewSequence As Integer = DenullInteger(objRow("Sequence"))
                            If strNewID = strID AndAlso intNewSequence = intSequence Then
                                blnFound = True
                            End If
                    End Select
                Next

                ' Only the first table row without a live match is marked, and the loop then
                ' stops. For example, with table rows (A,1) and (A,2) and only (A,1) left in the
                ' grid, (A,2) gets DEL = True.
                If blnFound = False Then
                    objDeletedRow("DEL") = True
                    Exit For
                End If

            Next

            btnApply.Enabled = True
            ' Save runs before the grid is rebuilt, so the DEL mark is still in mtblRetrievals
            ' when it is saved. The grid reload and the clear then show the result.
            Save(True)
            LoadRetrievalsDataGridView()
            ClearControls()
        End If
    End Sub


End Class
