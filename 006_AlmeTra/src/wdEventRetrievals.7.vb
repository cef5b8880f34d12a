' Backs the add/edit side of the event retrieval form: CustomizeData adds display columns to a
' retrieval view, fills them, and snapshots every row into mtblRetrievals with AcceptChanges.
' Edits then leave rows Added or Modified, and Save pushes those into mtblRows or mtblCells,
' chosen by mstrMode. EnableAddEditControls and EnableSource decide which group boxes and combos
' can be edited from the group, source and use-source selections. The selection handlers do
' nothing until mblnLoaded is set. Exceptions are logged through ErrorHandler rather than
' rethrown.
Imports AddIns.Constants

Partial Public Class wdEventRetrievals
    Inherits GARSAZAExcelBaseForm

#Region "Implementation"

    ''' <summary>
    ''' Sets which group boxes can be edited from the selected retrieval group code, then selects
    ''' the matching tab. Each case only assigns the GL and analysis flags, which are applied
    ''' together after the Select. Example: with "JE0101", mblnGLEnabled True and
    ''' mblnAllowGLRetrieval False, analysis ends False and GL ends True, so grpFYP is enabled and
    ''' grpAnalysis is not.
    ''' </summary>
    Private Sub EnableAddEditControls()

        Dim dblnEnableGL As Boolean
        Dim dblnEnableAnalysis As Boolean

        Try

            ' Group codes are matched as exact strings, and any code not listed falls to Case
            ' Else.
            Select Case DenullString(cboGroup.SelectedValue)

                Case "BT0111" ' Replacement GL Group
                    ' Analysis needs both GL enabled and GL retrieval allowed; And on Booleans
                    ' evaluates both sides, which is harmless here since both are plain fields.
                    dblnEnableAnalysis = mblnGLEnabled And mblnAllowGLRetrieval
                    dblnEnableGL = mblnGLEnabled
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, False)
                    ' grpUtilization is touched only for the two budget workbook types; for any
                    ' other type its state is left as it was.
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabGL.Select()

                ' JE differs from the replacement GL group only in enabling grpOrders.
                Case "JE0101" ' JE
                    dblnEnableAnalysis = mblnGLEnabled And mblnAllowGLRetrieval
                    dblnEnableGL = mblnGLEnabled
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, True)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabGL.Select()

                Case "EV0100" ' Event
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, False)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabEvent.Select()

                Case "IS0000" ' Issues
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpIssues, True)
                    EnableAddEditControl(grpOrders, False)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    tabIssues.Select()

                ' Functions and metadata disable every group box, including grpEvent, yet still
                ' show the Event tab.
                Case "FN0100", "MT0100" ' Functions, Metadata
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, False)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, False)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabEvent.Select()

                ' Event resources open on the Orders tab, with grpOrders editable alongside
                ' grpEvent.
                Case "ER0100"  ' Event Resource
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, True)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabOrders.Select()

                Case "AR0000"  ' AR
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, True)
                    EnableAddEditControl(grpOrders, False)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabReceivables.Select()

                Case "UT0000"
                    dblnEnableAnalysis = False
                    dblnEnableGL = False
                    EnableAddEditControl(grpEvent, True)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, False)
                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, True)
                    End If
                    EnableAddEditControl(grpIssues, False)
                    tabUtilization.Select()

                ' Definitions keep every box but the GL ones locked and select no tab; whether GL
                ' opens depends on the chosen source rather than the group.
                Case "DF0000" ' Definitions
                    dblnEnableAnalysis = False
                    EnableAddEditControl(grpEvent, False)
                    EnableAddEditControl(grpReceivables, False)
                    EnableAddEditControl(grpOrders, False)
                    EnableAddEditControl(grpIssues, False)

                    ' "SS120" and "SS121" follow mblnGLEnabled and the listed others force GL off.
                    ' Any unlisted source leaves dblnEnableGL at its default False, so only those
                    ' two codes can enable GL.
                    Select Case DenullString(cboSource.SelectedValue)

                        Case "SS100", "SS130", "SS131", "SS140"
                            dblnEnableGL = False

                        Case "SS120", "SS121"
                            dblnEnableGL = mblnGLEnabled

                    End Select

                    If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                        EnableAddEditControl(grpUtilization, False)
                    End If

                ' EnableSource clears the group when use-source is "C", so that choice lands here.
                ' In row mode every box opens at once; otherwise everything is locked.
                Case Else
                    If mstrMode = Mode.Row AndAlso DenullString(cboUseSource.SelectedValue) = "C" Then
                        dblnEnableAnalysis = mblnGLEnabled And mblnAllowGLRetrieval
                        dblnEnableGL = mblnGLEnabled
                        EnableAddEditControl(grpEvent, True)
                        EnableAddEditControl(grpReceivables, True)
                        EnableAddEditControl(grpOrders, True)
                        If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                            EnableAddEditControl(grpUtilization, True)
                        End If
                        EnableAddEditControl(grpIssues, True)

                    Else
                        dblnEnableAnalysis = False
                        dblnEnableGL = False
                        EnableAddEditControl(grpEvent, False)
                        EnableAddEditControl(grpReceivables, False)
                        EnableAddEditControl(grpOrders, False)
                        If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                            EnableAddEditControl(grpUtilization, False)
                        End If
                        EnableAddEditControl(grpIssues, False)
                    End If

            End Select

            EnableAddEditControl(grpGLAccounts, dblnEnableGL Or dblnEnableAnalysis)
            EnableAddEditControl(grpAnalysis, dblnEnableAnalysis)
            EnableAddEditControl(grpFYP, dblnEnableGL)
            EnableAddEditControl(grpGLAccounts, dblnEnableGL)

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Runs in Finally, so the edit panel returns to its top-left scroll position even when
            ' an exception was logged.
            panAddEdit.AutoScrollPosition = Point.Empty
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the retrievals view for display and editing: it adds helper columns when absent,
    ''' fills descriptions and formatted ranges on every row, and copies each row into
    ''' mtblRetrievals. The writes go through the DataRowView, so they land in dv's own table as
    ''' well as in the copy.
    ''' </summary>
    Private Sub CustomizeData(ByVal dv As DataView)

        Dim ldrvData As DataRowView
        Dim ldrMD As DataRow
        Dim lstrDateFormat As String = GARSAZAOffice.EBMSInitializationModel.strDateFormat
        Dim lstrFrom As String
        Dim lstrTo As String
        Dim lstrRange As String
        Dim lstrValue As String
        Dim lintValue As Integer
        Dim lcolSource As DataColumn
        Dim lrowData As DataRow
        Dim tblData As DataTable = dv.Table

        ' Each column is added only when missing, so calling this again on the same table adds no
        ' duplicates and keeps existing values.
        With tblData
            If Not .Columns.Contains("SaveChanges") Then
                .Columns.Add(New DataColumn("SaveChanges", GetType(String)))
            End If
            If Not .Columns.Contains("Added") Then
                .Columns.Add(New DataColumn("Added", GetType(String)))
            End If
            If Not .Columns.Contains("EndDateRange") Then
                .Columns.Add(New DataColumn("EndDateRange", GetType(String)))
            End If
            If Not .Columns.Contains("TransDateRange") Then
                .Columns.Add(New DataColumn("TransDateRange", GetType(String)))
            End If
            If Not .Columns.Contains("BookDateRange") Then
                .Columns.Add(New DataColumn("BookDateRange", GetType(String)))
            End If
            If Not .Columns.Contains("FYPRange") Then
                .Columns.Add(New DataColumn("FYPRange", GetType(String)))
            End If
            If Not .Columns.Contains("BegAcctDesc") Then
                .Columns.Add(New DataColumn("BegAcctDesc", GetType(String)))
            End If
            If Not .Columns.Contains("ResDesc") Then
                .Columns.Add(New DataColumn("ResDesc", GetType(String)))
            End If
            If Not .Columns.Contains("EndAcctDesc") Then
                .Columns.Add(New DataColumn("EndAcctDesc", GetType(String)))
            End If
            If Not .Columns.Contains("BegAcctMasked") Then
                .Columns.Add(New DataColumn("BegAcctMasked", GetType(String)))
            End If
            If Not .Columns.Contains("EndAcctMasked") Then
                .Columns.Add(New DataColumn("EndAcctMasked", GetType(String)))
            End If
            If Not .Columns.Contains("EventDesc") Then
                .Columns.Add(New DataColumn("EventDesc", GetType(String)))
            End If
            If Not .Columns.Contains("ContractDesc") Then
                .Columns.Add(New DataColumn("ContractDesc", GetType(String)))
            End If
            If Not .Columns.Contains("COMP_FYP") Then
                .Columns.Add(New DataColumn("COMP_FYP", GetType(String)))
            End If
            ' DEL defaults to False so new rows start unmarked; Save reads it with CBool on every
            ' Added or Modified row.
            If Not .Columns.Contains("DEL") Then
                lcolSource = New DataColumn("DEL", GetType(Boolean))
                lcolSource.DefaultValue = False
                .Columns.Add(lcolSource)
            End If
        End With

        ' Clone copies the schema, including the columns just added, but no rows; the rows are
        ' copied one by one below.
        mtblRetrievals = dv.Table.Clone

        For Each ldrvData In dv

            With ldrvData

                'Get event description if entered
                lintValue = DenullInteger(.Item("Event"))
                ' Event and contract numbers of zero or less count as not entered and get an empty
                ' description.
                If lintValue > 0 Then .Item("EventDesc") = SpreadSheetFunctions.GetEventDescription(mstrOrgCode, lintValue) Else .Item("EventDesc") = ""

                'Get contract description if entered
                lintValue = DenullInteger(.Item("Contract"))
                If lintValue > 0 Then lstrValue = "Contract " & lintValue Else lstrValue = ""
                .Item("ContractDesc") = lstrValue

                ' When the GL account lookup finds nothing, the masked column falls back to the
                ' raw account number and the description is left untouched.
                If DenullString(.Item("BegAcct")) <> String.Empty Then
                    ldrMD = SpreadSheetFunctions.GetGLAccountRow(mstrOrgCode, DenullString(.Item("BegAcct")), " ")
                    If ldrMD IsNot Nothing Then
                        .Item("BegAcctDesc") = DenullString(ldrMD("GL001_DESC"))
                        .Item("BegAcctMasked") = DenullString(ldrMD("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("BegAcctMasked") = DenullString(.Item("BegAcct"))
                    End If
                End If

                If DenullString(.Item("EndAcct")) <> String.Empty Then
                    ldrMD = SpreadSheetFunctions.GetGLAccountRow(mstrOrgCode, DenullString(.Item("EndAcct")), " ")
                    If ldrMD IsNot Nothing Then
                        .Item("EndAcctDesc") = DenullString(ldrMD("GL001_DESC"))
                        .Item("EndAcctMasked") = DenullString(ldrMD("GL001_ACCOUNT_MASKED"))
                    Else
                        .Item("EndAcctMasked") = DenullString(.Item("EndAcct"))
                    End If
                End If

                ' Without a form-level period, each row's BegFYP and EndFYP are shown as
                ' year-month, so both values must be at least six characters for Substring(4, 2).
                ' Example: "202401" to "202412" gives "2024-01 - 2024-12"; equal values give just
                ' "2024-01".
                If mstrBegFYP = String.Empty Then
                    lstrFrom = DenullString(.Item("BegFYP"))
                    If lstrFrom <> String.Empty Then
                        lstrTo = DenullString(.Item("EndFYP"))
                        lstrRange = lstrFrom.Substring(0, 4) & "-" & lstrFrom.Substring(4, 2)
                        If lstrTo <> lstrFrom Then lstrRange = lstrRange & " - " & lstrTo.Substring(0, 4) & "-" & lstrTo.Substring(4, 2)
                        .Item("FYPRange") = lstrRange
                    Else
                        .Item("FYPRange") = lstrFrom
                    End If
                Else
                    ' A form-level period overrides every row's own periods and flags the row with
                    ' COMP_FYP "Y". Here both ends are always shown, even when equal, and "P" is
                    ' passed through unformatted.
                    lstrFrom = mstrBegFYP
                    If lstrFrom <> String.Empty AndAlso lstrFrom <> "P" Then
                        lstrTo = mstrEndFYP
                        lstrRange = lstrFrom.Substring(0, 4) & "-" & lstrFrom.Substring(4, 2) & " - " & _
                                    lstrTo.Substring(0, 4) & "-" & lstrTo.Substring(4, 2)
                        .Item("FYPRange") = lstrRange
                    Else
                        .Item("FYPRange") = lstrFrom
                    End If
                    .Item("COMP_FYP") = "Y"
                End If

                lstrFrom = DenullString(.Item("UseTransInfo"))
                ' The end-date range is filled only when UseTransInfo is "R" or "L" and
                ' EndDateFrom is set; otherwise the column keeps whatever it held.
                Select Case lstrFrom
                    Case "R", "L"
                        If DenullDateTime(.Item("EndDateFrom")) <> GARSAZAConstants.NullDate Then
                            lstrFrom = DenullDateTime(.Item("EndDateFrom")).ToString(lstrDateFormat)
                            lstrTo = DenullDateTime(.Item("EndDateto")).ToString(lstrDateFormat)
                            .Item("EndDateRange") = lstrFrom & " - " & lstrTo
                        End If
                End Select

                ' Dates are compared after formatting, so a from and a to that differ only in time
                ' of day collapse to a single date when the format has no time part.
                If DenullDateTime(.Item("TransDateFrom")) <> GARSAZAConstants.NullDate Then
                    lstrFrom = CDate(.Item("TransDateFrom")).ToString(lstrDateFormat)
                    lstrTo = CDate(.Item("TransDateTo")).ToString(lstrDateFormat)
                    If lstrFrom = lstrTo Then
                        .Item("TransDateRange") = lstrFrom
                    Else
                        .Item("TransDateRange") = lstrFrom & " - " & lstrTo
                    End If
                End If

                ' Book date ranges are built only for the budget workbook types.
                If mobjType = WorkbookType.BudgetUpload OrElse mobjType = WorkbookType.BudgetTimePhasing Then
                    If DenullDateTime(.Item("BookDateFrom")) <> GARSAZAConstants.NullDate Then
                        lstrFrom = CDate(.Item("BookDateFrom")).ToString(lstrDateFormat)
                        lstrTo = CDate(.Item("BookDateTo")).ToString(lstrDateFormat)
                        If lstrFrom = lstrTo Then
                            .Item("BookDateRange") = lstrFrom
                        Else
                            .Item("BookDateRange") = lstrFrom & " - " & lstrTo
                        End If
                    End If
                End If

                lintValue = DenullInteger(.Item("ResSeq"))
                If lintValue > 0 Then
                    .Item("ResDesc") = SpreadSheetFunctions.GetResourceDescription(mstrOrgCode, lintValue)
                End If

            End With

            ' ItemArray copies the values, including the descriptions just filled in, into a new
            ' row of mtblRetrievals.
            lrowData = mtblRetrievals.NewRow
            lrowData.ItemArray = ldrvData.Row.ItemArray
            mtblRetrievals.Rows.Add(lrowData)

        Next

        ' AcceptChanges marks every copied row Unchanged, so Save later acts only on rows added or
        ' edited after this point.
        mtblRetrievals.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Selection changes made while loading are ignored; once mblnLoaded is set, each change
    ''' re-evaluates the enabled controls.
    ''' </summary>
    Private Sub cboUseSource_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) _
    Handles cboUseSource.USISelectionChanged

        If mblnLoaded Then
            EnableDisableControls()
        End If

    End Sub

    ''' <summary>
    ''' Keeps SelectResource in step with the resource combo. It acts only after the form and its
    ''' resource table have loaded and the table has rows.
    ''' </summary>
    Private Sub cboEventResources_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) _
    Handles cboEventResources.USISelectionChanged

        If Not mblnLoaded OrElse Not ClassModule.IsConstructed(mtblResources) OrElse _
        mtblResources.Rows.Count = 0 OrElse Not mblnResourcesLoaded Then Exit Sub

        ' An empty selection resets SelectResource to 0, and so does any exception raised while
        ' setting the selected value.
        If DenullString(cboEventResources.SelectedValue) = String.Empty Then
            SelectResource.SetValue(0)
        Else
            Try
                SelectResource.SetValue(DenullInteger(cboEventResources.SelectedValue))
            Catch ex As Exception
                SelectResource.SetValue(0)
            End Try
        End If

        ' Any resource change, even back to 0, enables Apply, and Save checks Apply before
        ' writing.
        btnApply.Enabled = True

    End Sub

    ''' <summary>
    ''' Sets whether the source and group combos can be edited from the use-source choice "L", "R"
    ''' or "C".
    ''' </summary>
    Private Sub EnableSource()

        Dim ldrv As DataRow
        Dim lstrUseSource As String = DenullString(cboUseSource.SelectedValue)

        Try

            Select Case lstrUseSource

                Case "L", "R"
                    cboSource.Enabled = True
                    cboGroup.Enabled = True

                ' "C" needs a column source. The group is cleared and both combos are locked; in
                ' cell mode, the group and source are then set from that column source's row in
                ' mtblSources.
                Case "C"
                    If mstrColSource <> String.Empty Then
                        cboSource.Enabled = False
                        cboGroup.Enabled = False
                        cboGroup.SetSelectedValue(String.Empty)
                        If mstrMode = Mode.Cell Then
                            ' Rows.Find searches by mtblSources' primary key, so the table must
                            ' have one or Find throws. A missing row leaves the group blank and
                            ' skips LoadSources.
                            ldrv = mtblSources.Rows.Find(mstrColSource)
                            If ldrv IsNot Nothing Then
                                cboGroup.SetSelectedValue(DenullString(ldrv("EV741_GROUP")))
                                ' LoadSources runs after the group is set and before the source is
                                ' selected, so cboSource is set only once the list has been
                                ' loaded.
                                LoadSources()
                                cboSource.SetSelectedValue(mstrColSource)
                            End If
                        Else : LoadSources()
                        End If
                    Else
                        ' Without a column source, "C" is refused: a message is shown and the use
                        ' source is set back to "L" in cell mode or "R" in row mode.
                        Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1026), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1027))
                        If mstrMode = Mode.Cell Then cboUseSource.SetSelectedValue("L") Else cboUseSource.SetSelectedValue("R")
                    End If

                ' Any other use source clears and locks both combos before reloading the sources.
                Case Else
                    cboGroup.SetSelectedValue("")
                    cboGroup.Enabled = False
                    cboSource.SetSelectedValue("")
                    cboSource.Enabled = False
                    LoadSources()

            End Select


        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only when Save reports success.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Save(False) Then Me.Close()
    End Sub

    ''' <summary>
    ''' Apply keeps the form open and reloads the grid after a successful save.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If Save(False) Then LoadRetrievalsDataGridView()
    End Sub

    ''' <summary>
    ''' Writes pending retrieval edits into mtblRows or mtblCells, chosen by mstrMode and matched on
    ''' ID and Sequence. Returns False when row validation fails or an exception is logged, and True
    ''' otherwise, including when nothing was pending. ablnFromDelete bypasses the Apply check and
    ''' skips validation.
    ''' </summary>
    Private Function Save(ByVal ablnFromDelete As Boolean) As Boolean

        Dim ldrData As DataRowView
        Dim ldrMaster As DataRow

        Try

            ' An enabled Apply button serves as the pending-changes signal; a call from a delete
            ' proceeds regardless.
            If btnApply.Enabled OrElse ablnFromDelete Then

                ' Exit Function here leaves Save at its default False, so OK keeps the form open.
                If mblnDataChanged AndAlso Not ablnFromDelete Then
                    If Not AcceptRowChanges() Then Exit Function
                End If

                For Each ldrData In mtblRetrievals.DefaultView
                    If mstrMode = Mode.Row Then
                        ' Master rows are found by the composite key (ID, Sequence); for Added
                        ' rows this result is replaced by a new row below.
                        ldrMaster = mtblRows.Rows.Find(New Object() {ldrData.Item("ID"), ldrData.Item("Sequence")})
                    Else
                        ldrMaster = mtblCells.Rows.Find(New Object() {ldrData.Item("ID"), ldrData.Item("Sequence")})
                    End If
                    ' Rows left Unchanged by CustomizeData's AcceptChanges are skipped, as are
                    ' deleted rows; only Added and Modified rows reach the master tables.
                    Select Case ldrData.Row.RowState
                        Case DataRowState.Added
                            ' An added row already marked DEL never reaches the master table, so
                            ' adding and then deleting before a save leaves no trace.
                            If Not CBool(ldrData.Item("DEL")) Then
                                Select Case mstrMode
                                    Case Mode.Row
                                        ' New master rows get only the key and location fields
                                        ' here; the other values are left to UpdateMasterTable,
                                        ' called with both rows.
                                        ldrMaster = mtblRows.NewRow
                                        ldrMaster("Sequence") = ldrData.Item("Sequence")
                                        ldrMaster("Sheet") = ldrData.Item("Sheet")
                                        ldrMaster("ID") = ldrData.Item("ID")
                                        ldrMaster("Row") = ldrData.Item("Row")
                                        ldrMaster("Address") = ldrData.Item("Address")
                                        mtblRows.Rows.Add(ldrMaster)

                                    Case Mode.Cell
                                        ldrMaster = mtblCells.NewRow
                                        ldrMaster("Sequence") = ldrData.Item("Sequence")
                                        ldrMaster("ID") = ldrData.Item("ID")
                                        ldrMaster("Sheet") = ldrData.Item("Sheet")
                                        ldrMaster("Address") = ldrData.Item("Address")
                                        ldrMaster("Column") = ldrData.Item("Column")
                                        ldrMaster("Row") = ldrData.Item("Row")
                                        mtblCells.Rows.Add(ldrMaster)
                                End Select
                                UpdateMasterTable(ldrMaster, ldrData)
                            End If

                        Case DataRowState.Modified
                            ' A modified row marked DEL deletes its master row when one exists;
                            ' Delete marks an existing master row as Deleted rather than removing
                            ' it at once.
                            If CBool(ldrData.Item("DEL")) Then
                                If ldrMaster IsNot Nothing Then ldrMaster.Delete()
                            Else
                                UpdateMasterTable(ldrMaster, ldrData)
                            End If
                    End Select
                Next

                ' Apply is disabled afterwards, so a later Save with no new edits and no delete
                ' returns True without writing anything.
                btnApply.Enabled = False

            End If

            Save = True

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Function


#End Region

End Class
