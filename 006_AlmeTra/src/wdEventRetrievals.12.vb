' Drives the utilization and filter controls of a form that edits saved retrieval rows, and
' handles removing those rows from the retrieval grid. EnableUtilizationControls enables, locks or
' fills the utilization controls from the chosen utilization source or from a default row. Until
' mblnLoaded is set, it also copies values from mobjRow into the controls. Once mblnLoaded is set,
' the change handlers enable btnApply and set mblnDataChanged. Deleting a retrieval, by context
' menu or by removing a grid row, sets DEL on a row, calls Save(True), reloads the grid and clears
' the controls, in that order.
Imports AddIns.Extensions
Imports AddIns.Constants
Imports Bratelin.Enums
Imports Bratelin.Events
Imports Bratelin.Classes
Imports Bratelin.Classes.Extensions
Imports Bratelin.Forms.Popups

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm

    ''' <summary>
    ''' Compared against mstrMode in EnableUtilizationControls: only Row lets the "C" utilization
    ''' source turn the utilization controls on.
    ''' </summary>
    Private Enum Mode As Integer
        Row = 1
        Cell = 2
    End Enum

    ''' <summary>
    ''' Sets which of the ten utilization controls are enabled and what they hold, driven by one
    ''' source code. For "R" and "L" it enables all ten. For "C" it enables them only in Row mode.
    ''' With a default row and any other code, each control that has a default value is filled and
    ''' locked, and the rest stay enabled. Without a default row, "N" enables all ten and any other
    ''' code disables them.
    ''' </summary>
    Private Sub EnableUtilizationControls(Optional ByVal aobjDefaultRow As DataRow = Nothing)
        Dim blnEnabled As Boolean
        Dim strSource As String
        Dim strUsage As String
        Dim strCapacity As String
        Dim strSpaceType As String
        Dim strBookType As String
        Dim strBookSpace As String
        Dim strRelSpace As String
        Dim strBookStatusFrom As String
        Dim strBookStatusTo As String
        Dim dtmBookDateFrom As Date
        Dim dtmBookDateTo As Date

        ' Runs before any branch enables or fills a control, so the values set below are not
        ' cleared again.
        ClearUtilizationControls()
        ' A supplied default row takes precedence over the current selection in cboUseUtilization;
        ' its UtilYDN column supplies the source code.
        If aobjDefaultRow Is Nothing Then
            strSource = DenullString(cboUseUtilization.SelectedValue)
        Else
            strSource = DenullString(aobjDefaultRow("UtilYDN"))
        End If
        Select Case strSource
            Case "C"
                ' In any other mode the "C" case sets no Enabled flag, so the controls keep
                ' whatever state ClearUtilizationControls left.
                If mstrMode = Mode.Row Then
                    cboCapacity.Enabled = True
                    mltUsage.Enabled = True
                    mltBookSpace.Enabled = True
                    mltBookType.Enabled = True
                    mltRelSpace.Enabled = True
                    mltSpaceType.Enabled = True
                    cboBookStatusFrom.Enabled = True
                    cboBookStatusTo.Enabled = True
                    objBookDateFrom.Enabled = True
                    objBookDateTo.Enabled = True
                End If
            Case "R", "L"
                cboCapacity.Enabled = True
                mltUsage.Enabled = True
                mltBookSpace.Enabled = True
                mltBookType.Enabled = True
                mltRelSpace.Enabled = True
                mltSpaceType.Enabled = True
                cboBookStatusFrom.Enabled = True
                cboBookStatusTo.Enabled = True
                objBookDateFrom.Enabled = True
                objBookDateTo.Enabled = True
            Case Else
                ' Reached only for codes other than "C", "R" and "L", including the empty string.
                If aobjDefaultRow IsNot Nothing Then
                    ' An empty source code in the default row puts phrase 1009 in lblUtilDesc; the
                    ' other codes leave the label untouched here.
                    If strSource = String.Empty Then
                        lblUtilDesc.Text = USIOffice.Phrases.LookUp(1009)
                    End If
                    strUsage = DenullString(aobjDefaultRow("Usage"))
                    strCapacity = DenullString(aobjDefaultRow("Capacity"))
                    strSpaceType = DenullString(aobjDefaultRow("SpaceType"))
                    strBookType = DenullString(aobjDefaultRow("BookType"))
                    strBookSpace = DenullString(aobjDefaultRow("BookSpace"))
                    strRelSpace = DenullString(aobjDefaultRow("RelatedSpace"))
                    strBookStatusFrom = DenullString(aobjDefaultRow("BookStatusFrom"))
                    strBookStatusTo = DenullString(aobjDefaultRow("BookStatusTo"))
                    dtmBookDateFrom = DenullDateTime(aobjDefaultRow("BookDateFrom"))
                    dtmBookDateTo = DenullDateTime(aobjDefaultRow("BookDateTo"))

                    ' Each multi-select value is a comma-separated list. For example, Usage "A,B"
                    ' selects both entries in mltUsage and disables the list so the default cannot
                    ' be changed, while an empty Usage leaves the list enabled for the user.
                    If strUsage <> String.Empty Then
                        mltUsage.SetSelectedValues(strUsage, ","c, False, True)
                        mltUsage.Enabled = False
                    Else
                        mltUsage.Enabled = True
                    End If
                    If strCapacity <> String.Empty Then
                        cboCapacity.SetSelectedValue(strCapacity)
                        cboCapacity.Enabled = False
                    Else
                        cboCapacity.Enabled = True
                    End If
                    If strSpaceType <> String.Empty Then
                        mltSpaceType.SetSelectedValues(strSpaceType, ","c, False, True)
                        mltSpaceType.Enabled = False
                    Else
                        mltSpaceType.Enabled = True
                    End If
                    If strBookType <> String.Empty Then
                        mltBookType.SetSelectedValues(strBookType, ","c, False, True)
                        mltBookType.Enabled = False
                    Else
                        mltBookType.Enabled = True
                    End If
                    If strBookSpace <> String.Empty Then
                        mltBookSpace.SetSelectedValues(strBookSpace, ","c, False, True)
                        mltBookSpace.Enabled = False
                    Else
                        mltBookSpace.Enabled = True
                    End If
                    If strRelSpace <> String.Empty Then
                        mltRelSpace.SetSelectedValues(strRelSpace, ","c, False, True)
                        mltRelSpace.Enabled = False
                    Else
                        mltRelSpace.Enabled = True
                    End If
                    ' The two status combos are handled as a pair: if either end has a value, both
                    ' are set (the other possibly to an empty value) and both are locked together.
                    If strBookStatusFrom <> String.Empty OrElse strBookStatusTo <> String.Empty Then
                        cboBookStatusFrom.SetSelectedValue(strBookStatusFrom)
                        cboBookStatusTo.SetSelectedValue(strBookStatusTo)
                        cboBookStatusFrom.Enabled = False
                        cboBookStatusTo.Enabled = False
                    Else
                        cboBookStatusFrom.Enabled = True
                        cboBookStatusTo.Enabled = True
                    End If
                    ' USIConstants.NullDate serves as the no-date marker; a date on either end
                    ' fills and locks both date controls, as the status pair does.
                    If dtmBookDateFrom <> USIConstants.NullDate OrElse dtmBookDateTo <> USIConstants.NullDate Then
                        objBookDateFrom.SetDate(dtmBookDateFrom, False)
                        objBookDateTo.SetDate(dtmBookDateTo, False)
                        objBookDateFrom.Enabled = False
                        objBookDateTo.Enabled = False
                    Else
                        objBookDateFrom.Enabled = True
                        objBookDateTo.Enabled = True
                    End If
                Else
                    ' Without a default row only "N" enables the controls; any other code,
                    ' including an empty one, leaves all ten disabled.
                    If strSource = "N" Then
                        blnEnabled = True
                    Else
                        blnEnabled = False
                    End If
                    cboCapacity.Enabled = blnEnabled
                    mltUsage.Enabled = blnEnabled
                    mltBookSpace.Enabled = blnEnabled
                    mltBookType.Enabled = blnEnabled
                    mltRelSpace.Enabled = blnEnabled
                    mltSpaceType.Enabled = blnEnabled
                    cboBookStatusFrom.Enabled = blnEnabled
                    cboBookStatusTo.Enabled = blnEnabled
                    objBookDateFrom.Enabled = blnEnabled
                    objBookDateTo.Enabled = blnEnabled
                End If
        End Select
        ' Before the form finishes loading, the values saved in mobjRow are copied only into
        ' controls still enabled. Controls locked by a default row therefore keep their default,
        ' and disabled controls stay empty.
        If Not mblnLoaded Then
            If mobjRow IsNot Nothing Then
                strUsage = DenullString(mobjRow("Usage"))
                strCapacity = DenullString(mobjRow("Capacity"))
                strSpaceType = DenullString(mobjRow("SpaceType"))
                strBookType = DenullString(mobjRow("BookType"))
                strBookSpace = DenullString(mobjRow("BookSpace"))
                strRelSpace = DenullString(mobjRow("RelatedSpace"))
                strBookStatusFrom = DenullString(mobjRow("BookStatusFrom"))
                strBookStatusTo = DenullString(mobjRow("BookStatusTo"))
                dtmBookDateFrom = DenullDateTime(mobjRow("BookDateFrom"))
                dtmBookDateTo = DenullDateTime(mobjRow("BookDateTo"))
                ' List and combo values are pushed even when empty, whereas the dates below are
                ' skipped when they equal NullDate.
                If mltUsage.Enabled = True Then
                    mltUsage.SetSelectedValues(strUsage, ","c, False, True)
                End If
                If mltSpaceType.Enabled = True Then
                    mltSpaceType.SetSelectedValues(strSpaceType, ","c, False, True)
                End If
                If mltBookType.Enabled = True Then
                    mltBookType.SetSelectedValues(strBookType, ","c, False, True)
                End If
                If mltBookSpace.Enabled = True Then
                    mltBookSpace.SetSelectedValues(strBookSpace, ","c, False, True)
                End If
                If mltRelSpace.Enabled = True Then
                    mltRelSpace.SetSelectedValues(strRelSpace, ","c, False, True)
                End If
                If cboCapacity.Enabled Then
                    cboCapacity.SetSelectedValue(strCapacity)
                End If
                If cboBookStatusFrom.Enabled = True Then
                    cboBookStatusFrom.SetSelectedValue(strBookStatusFrom)
                End If
                If cboBookStatusTo.Enabled = True Then
                    cboBookStatusTo.SetSelectedValue(strBookStatusTo)
                End If
                If objBookDateFrom.Enabled AndAlso dtmBookDateFrom <> USIConstants.NullDate Then
                    objBookDateFrom.SetDate(dtmBookDateFrom, False)
                End If
                If objBookDateTo.Enabled AndAlso dtmBookDateTo <> USIConstants.NullDate Then
                    objBookDateTo.SetDate(dtmBookDateTo, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for most filter controls. The mblnLoaded check keeps the programmatic filling
    ''' done during load from enabling Apply or flagging the form as changed.
    ''' </summary>
    Private Sub FormDataChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSummary.CheckedChanged, txtAccountFrom.TextChanged, txtAccountTo.TextChanged,
            txtSubAccountFrom.TextChanged, chkFromSub.CheckedChanged, txtSubAccountTo.TextChanged, mltType.SelectionChanged,
            mltClass.SelectionChanged, mltCategory.SelectionChanged, cboStatusTo.SelectedIndexChanged, cboStatusFrom.SelectedIndexChanged,
            objEndDateTo.TextChanged, objEndDateFrom.TextChanged, nmkRelPeriod.TextChanged, nmkRelYear.TextChanged,
            mltTransType.SelectionChanged, mltTransSource.SelectionChanged, mltTransMethod.SelectionChanged, txtARCustomer.TextChanged,
            mltFuncClass.SelectionChanged, mltFuncType.SelectionChanged, chkReverse.CheckedChanged, mltOrdDepartment.SelectionChanged,
            mltSpaceType.SelectionChanged, mltUsage.SelectionChanged, mltAnalysis9.SelectionChanged, mltAnalysis8.SelectionChanged,
            mltAnalysis7.SelectionChanged, mltAnalysis6.SelectionChanged, mltAnalysis5.SelectionChanged, mltAnalysis4.SelectionChanged,
            mltAnalysis3.SelectionChanged, mltAnalysis2.SelectionChanged, mltAnalysis1.SelectionChanged, mltTA1.SelectionChanged,
            mltTA2.SelectionChanged, mltTA3.SelectionChanged, cboBookStatusTo.SelectedIndexChanged, cboBookStatusFrom.SelectedIndexChanged,
            mltRelSpace.SelectionChanged, mltBookSpace.SelectionChanged, mltBookType.SelectionChanged, objBookDateTo.TextChanged,
            objBookDateFrom.TextChanged, mltMRC.SelectionChanged, mltAccountType.SelectionChanged, mltAnalysis12.SelectionChanged,
            mltAnalysis11.SelectionChanged, mltAnalysis10.SelectionChanged, mltTA4.SelectionChanged, mltTA5.SelectionChanged,
            mltTA6.SelectionChanged, mltBook.SelectionChanged, mltDimension02.SelectionChanged, mltDimension01.SelectionChanged,
            mltMainAccount.SelectionChanged, mltRptCategory.SelectionChanged, mltRptGroup.SelectionChanged, mltOrdHdrDepartment.SelectionChanged
        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Same dirty-tracking as FormDataChanged for the USI combos, which raise USISelectionChanged
    ''' with their own event args. In addition, a change in cboBillable reloads the resources using
    ''' its selected value.
    ''' </summary>
    Private Sub ComboDataChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboUseEvent.USISelectionChanged, cboEndFYP.USISelectionChanged,
            cboBegFYP.USISelectionChanged, cboCustType.USISelectionChanged, cboSource.USISelectionChanged, cboGroup.USISelectionChanged,
            cboUseSource.USISelectionChanged, cboBillable.USISelectionChanged, cboCapacity.USISelectionChanged, cboUseUtilization.USISelectionChanged,
            cboIssueMaster.USISelectionChanged, cboIssueDetail.USISelectionChanged, cboContract.USISelectionChanged, cboItemStatus.USISelectionChanged,
            cboEventResources.USISelectionChanged
        Dim objCombo As System.Windows.Forms.ComboBox
        Dim strID As String
        Dim strName As String

        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
            objCombo = CType(sender, System.Windows.Forms.ComboBox)
            strID = CStr(objCombo.SelectedValue)
            strName = objCombo.Name
            ' Dispatches on the control's Name string, so renaming cboBillable in the designer
            ' would silently stop the resource reload.
            Select Case strName
                Case "cboBillable"
                    LoadResources(strID)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Both branches build the same empty table with CODE and DISPLAY columns. As a result,
    ''' SelectFunction is loaded with no rows whatever IDs are passed.
    ''' </summary>
    Private Sub LoadFunctionComboBox(ByVal aintEventID As Integer, ByVal aintFunctionID As Integer)
        Dim tblEndDates As DataTable

        If aintEventID > 0 AndAlso aintFunctionID >= 0 Then
            tblEndDates = New DataTable
            tblEndDates.Columns.Add("CODE", GetType(String))
            tblEndDates.Columns.Add("DISPLAY", GetType(String))
        Else
            tblEndDates = New DataTable
            tblEndDates.Columns.Add("CODE", GetType(String))
            tblEndDates.Columns.Add("DISPLAY", GetType(String))
        End If
        SelectFunction.LoadComboBox(tblEndDates, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)
    End Sub

    Private Sub LoadEvents()
        ' Fills cboEvents for the form's current organization code, passing 0 as the second
        ' argument.
        cboEvents.LoadEvent(mstrOrgCode, 0)
    End Sub

    ''' <summary>
    ''' Returns the organization to use for a retrieval. A non-empty mstrOrgCode always wins.
    ''' Otherwise the row's Org column is used if the row has one. An empty value or "**" falls back
    ''' to mstrOrgCode, which is empty in that branch. For example, with no form org, Org "X1" gives
    ''' "X1" and Org "**" gives "".
    ''' </summary>
    Private Function GetOrg(Optional ByVal aobjRow As DataRow = Nothing) As String
        Dim strOrg As String

        strOrg = String.Empty
        If mstrOrgCode = String.Empty Then
            If aobjRow IsNot Nothing AndAlso aobjRow.ContainsColumn("Org") Then
                strOrg = DenullString(aobjRow("Org"))
            End If
            If strOrg.IsNullOrEmpty OrElse strOrg = "**" Then
                strOrg = mstrOrgCode
            End If
        Else
            strOrg = mstrOrgCode
        End If
        Return strOrg
    End Function

    ''' <summary>
    ''' Loads the selected retrieval into the editing controls whenever the grid selection lands on
    ''' a retrieval row.
    ''' </summary>
    Private Sub grdRetrievals_SelectionChanged(sender As Object,
                                                   e As EventArgs) Handles grdRetrievals.SelectionChanged
        If IsConstructed(GetSelectedRetrievalDataGridRow()) Then
            LoadData()
        Else
            If IsConstructed(grdRetrievals.SelectedRows) Then
                Dim ints = grdRetrievals.SelectedRows.Count
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a user removes a grid row, this finds which retrieval was removed. It matches each row
    ''' of mtblRetrievals to a surviving row of mtblRetrievalsGrid by both ID and Sequence. For
    ''' example, if mtblRetrievals holds (R1,1) and (R1,2) and the grid still has only (R1,1), then
    ''' (R1,2) gets DEL = True.
    ''' </summary>
    Private Sub grdRetrievals_RowsRemoved(sender As Object,
                                          e As DataGridViewRowsRemovedEventArgs) Handles grdRetrievals.RowsRemoved
        ' The mblnLoaded check keeps rows cleared while the grid is being loaded from being
        ' treated as deletions.
        If IsConstructed(e) AndAlso
        mblnLoaded Then
            Dim dr As DataRow
            Dim str As String
            Dim numSeq As Integer
            Dim str2 As String
            Dim numSeq2 As Integer
            Dim found As Boolean
            For Each drChk As DataRow In mtblRetrievals.Rows
                found = False
                str = DenullString(drChk.Item("ID"))
                numSeq = DenullInteger(drChk.Item("Sequence"))

                For Each dr In mtblRetrievalsGrid.Rows
                    ' Deleted and Detached rows are skipped, because reading the current Item
                    ' values of a Deleted DataRow throws.
                    Select Case dr.RowState
                        Case DataRowState.Added,
                             DataRowState.Modified,
                             DataRowState.Unchanged
                            str2 = DenullString(dr.Item("ID"))
                            numSeq2 = DenullInteger(dr.Item("Sequence"))

                            If str2 = str AndAlso
                            numSeq2 = numSeq Then
                                found = True
                            End If
                    End Select
                Next
                If Not found Then
                    drChk.Item("DEL") = True
                    ' Stops at the first unmatched row, so each RowsRemoved event marks at most
                    ' one retrieval for deletion.
                    Exit For
                End If
            Next
            ' Same persist sequence as DeleteSelectedRows: save with the DEL flag set, rebuild the
            ' grid from the saved data, then clear the editing controls.
            btnApply.Enabled = True
            Save(True)
            LoadRetrievalsDataGridView()
            ClearControls()
        End If
    End Sub

    ''' <summary>
    ''' A right-click on a data row (HitTest gives RowIndex -1 for headers and empty space) opens
    ''' the delete popup at the cursor. The check then looks at the currently selected retrieval
    ''' row, not the row under the cursor.
    ''' </summary>
    Private Sub dataGridView1_MouseClick(sender As Object, e As MouseEventArgs) Handles grdRetrievals.MouseClick
        If e.Button = MouseButtons.Right Then
            Dim hti = grdRetrievals.HitTest(e.X, e.Y)
            If hti.RowIndex >= 0 Then
                If IsConstructed(GetSelectedRetrievalRow()) Then
                    mnuPopupDelete.Visible =
                    True
                    UsiPopup1.Show(grdRetrievals, New Point(e.X, e.Y))
                End If
            End If
        End If
    End Sub

    Private Sub mnuPopupDelete_Click(sender As Object,
                                     e As EventArgs) Handles mnuPopupDelete.Click
        DeleteSelectedRows()
    End Sub

    ''' <summary>
    ''' Removes the selected retrieval by setting its DEL column rather than deleting the DataRow.
    ''' Save(True) receives the flag, and the grid is then rebuilt from the saved data. If no
    ''' retrieval row is selected, nothing happens and Apply stays as it was.
    ''' </summary>
    Private Sub DeleteSelectedRows()
        Dim objRow = GetSelectedRetrievalRow()
        If IsConstructed(objRow) Then
            objRow("DEL") = True
            btnApply.Enabled = True
            Save(True)
            LoadRetrievalsDataGridView()
            ClearControls()
        End If
    End Sub
End Class
