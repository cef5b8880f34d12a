' Partial form code that copies one retrieval definition, the grid row the user picked, into the
' form's controls, and builds the lists those controls pick from. LoadData finds the DataRow
' behind the single selected grid row, stores it in mobjRow, and passes it through the source, G/L
' account, analysis code, other code and event loaders before setting the multiplier and fiscal
' periods. Each loader reads mobjRow, so LoadData must set it first. The group loaders skip their
' fields while their group box is disabled. The Load Screen Defaults region fills the event usage,
' organization and fiscal period combo boxes and picks a default event usage by searching column,
' worksheet and workbook settings in turn.
Imports USIOffice
Imports AddIns.USIOffice.Constants
Imports OLDataRetrieval

Partial Public Class wdGLRetrievals
    Inherits USIExcelBaseForm

#Region "LoadData"

    ''' <summary>
    ''' Wrapper that fills every control from the selected retrieval row. mblnLoaded is cleared
    ''' while controls are being set, so a call that arrives during the load returns at once.
    ''' Finally sets it back to True even when an exception is logged.
    ''' </summary>
    Private Sub LoadData()

        'wrrapper function that loads all the retrieval data into a screen

        If mblnLoaded Then

            ' Any failure in the loaders below is logged through ErrorHandler rather than passed
            ' to the caller, and the Finally block still runs.
            Try

                'this gets the data for either a column with transaction info or a row or individual cell with transaction info
                mobjRow = GetSelectedRetrievalRow()

                ' With no single grid row selected, the controls are left unchanged, but the
                ' apply-button check and the reset of mblnDataChanged below still run.
                If mobjRow IsNot Nothing Then
                    mblnLoaded = False

                    'load order

                    With mobjRow
                        ' A blank Org falls back to the form's current organization code. The
                        ' combo is left alone when the organization is locked by mblnDisableOrg.
                        Dim strOrgString As String = StdFuncs.DenullString(.Item("Org"))
                        If strOrgString = String.Empty Then strOrgString = mstrOrgCode
                        If Not mblnDisableOrg Then cboOrg.SetSelectedValue(strOrgString)

                        'data sources
                        strOrgString = StdFuncs.DenullString(.Item("UseSource"))
                        ' UseSource "C" takes the source from the column, and "R" or "L" give the
                        ' source explicitly. Any other value, including blank, picks a default
                        ' from the mode.
                        Select Case strOrgString
                            Case "C"
                                'column has values assigned
                                cboUseSource.SetSelectedValue(strOrgString)

                            Case "R", "L"
                                cboUseSource.SetSelectedValue(strOrgString)

                                ' Source is read with CStr rather than DenullString, so a DBNull
                                ' here raises an exception that the Catch logs.
                                Dim strSource As String = CStr(.Item("Source"))

                                ' Rows.Find searches mtblSources by its primary key. A source that
                                ' isn't found skips the group and source-list step, but the source
                                ' value is still selected below.
                                Dim objSource As DataRow = mtblSources.Rows.Find(strSource)

                                If objSource IsNot Nothing Then

                                    Dim strGroup As String = StdFuncs.DenullString(objSource.Item("EV741_GROUP"))
                                    ' The group is set before LoadSources and the source after it.
                                    ' Keep that order if LoadSources rebuilds the source list from
                                    ' the chosen group.
                                    cboGroup.SetSelectedValue(strGroup)

                                    LoadSources()

                                End If

                                cboSource.SetSelectedValue(strSource)

                            ' Example: a blank UseSource in Row mode with mstrColSource blank
                            ' selects "R". The same row in Row mode with a column source selects
                            ' "C", and Cell mode always selects "L".
                            Case Else
                                'this represents a data column or par column where the transaction information
                                'has not been found for that spreadsheet column' because multiple retrieval rows could be set up for one column.
                                If mstrMode = Mode.Cell Then
                                    'When mode is individual cell, transaction information is defined as any other value
                                    'besides current column held in mstrColSource
                                    cboUseSource.SetSelectedValue("L")
                                ElseIf mstrColSource <> String.Empty Then
                                    cboUseSource.SetSelectedValue("C")
                                Else
                                    cboUseSource.SetSelectedValue("R")
                                End If

                        End Select

                        'G/L Account Data - account level
                        LoadGLAccountData()

                        'G/L Account Data - analysis code level
                        LoadAnalysisCodeData()

                        'load other information (doesn't need transaction info)
                        LoadOtherData()

                        'event information 
                        LoadEventData()

                        ' A blank or "1" Multiplier clears Reverse and "-1" sets it. Any other
                        ' value, such as "2", leaves the checkbox as it was.
                        strOrgString = StdFuncs.DenullString(.Item("Multiplier"))
                        If strOrgString = String.Empty OrElse strOrgString = "1" Then
                            chkReverse.Checked = False
                        ElseIf strOrgString = "-1" Then
                            chkReverse.Checked = True
                        End If

                        ' When fiscal periods can be edited, the begin and end periods are loaded,
                        ' and the relative offsets are loaded only in Row mode. When they are
                        ' locked, the offsets are loaded in every mode.
                        If Not mblnDisableFYP Then
                            strOrgString = StdFuncs.DenullString(.Item("BegFYP"))
                            cboBegFYP.SetSelectedValue(strOrgString)
                            strOrgString = StdFuncs.DenullString(.Item("EndFYP"))
                            cboEndFYP.SetSelectedValue(strOrgString)

                            If mstrMode = Mode.Row Then
                                Dim intNum As Integer
                                ' DenullInteger gives a number for null fields, so a missing
                                ' difference is shown through SetValue as that value.
                                intNum = StdFuncs.DenullInteger(.Item("FiscalYrDifference"))
                                nmkRelYear.SetValue(intNum)

                                intNum = StdFuncs.DenullInteger(.Item("FiscalPeriodDifference"))
                                nmkRelPeriod.SetValue(intNum)
                            End If

                        Else
                            Dim intNum As Integer
                            intNum = StdFuncs.DenullInteger(.Item("FiscalYrDifference"))
                            nmkRelYear.SetValue(intNum)

                            intNum = StdFuncs.DenullInteger(.Item("FiscalPeriodDifference"))
                            nmkRelPeriod.SetValue(intNum)
                        End If

                    End With

                    ' Runs after every control is filled, so enabling depends on the newly loaded
                    ' values.
                    EnableDisableControls()

                End If

                'if we a selected a deleted record then might need to disable the save button
                If StdFuncs.DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then
                    btnApply.Enabled = False
                End If

                ' Cleared last, so values set while loading are not taken as edits by the user.
                mblnDataChanged = False

            Catch ex As Exception
                ErrorHandler.LogException(ex, True)

            Finally
                mblnLoaded = True

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the selected row only when exactly one retrieval grid row is selected. With no
    ''' selection or a multi-row selection, it returns Nothing.
    ''' </summary>
    Private Function GetSelectedRetrievalDataGridRow() As DataGridViewRow
        'purpose:This function returns the acually selected retrieval datagridview row on the form

        If IsConstructed(Of DataGridViewSelectedRowCollection)(grdRetrievals.SelectedRows) AndAlso grdRetrievals.SelectedRows.Count = 1 Then
            GetSelectedRetrievalDataGridRow = grdRetrievals.SelectedRows.Item(0)
        Else
            GetSelectedRetrievalDataGridRow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Same rule as the retrieval grid, applied to grdDefaults: a row is returned only for a single
    ''' selection.
    ''' </summary>
    Private Function GetSelectedDefaultsDataGridRow() As DataGridViewRow
        'purpose:This function returns the acually selected defaults datagridview row on the form

        If IsConstructed(Of DataGridViewSelectedRowCollection)(grdDefaults.SelectedRows) AndAlso grdDefaults.SelectedRows.Count = 1 Then
            GetSelectedDefaultsDataGridRow = grdDefaults.SelectedRows.Item(0)
        Else
            GetSelectedDefaultsDataGridRow = Nothing
        End If

    End Function

    ''' <summary>
    ''' Maps the selected grid row to its DataRow in mtblRetrievals. Returns Nothing when no single
    ''' row is selected or when no row matches.
    ''' </summary>
    Private Function GetSelectedRetrievalRow() As DataRow

        Dim objDataGridViewRow As DataGridViewRow
        Dim strID As String
        Dim intSeq As Integer

        GetSelectedRetrievalRow = Nothing

        'get the selected row from the datagrid row

        objDataGridViewRow = GetSelectedRetrievalDataGridRow()

        If IsConstructed(Of DataGridViewRow)(objDataGridViewRow) Then

            ' A null ID becomes an empty string and a null Sequence becomes a number, so the
            ' lookup key is always built.
            strID = StdFuncs.DenullString(objDataGridViewRow.Cells("ID").Value)
            intSeq = StdFuncs.DenullInteger(objDataGridViewRow.Cells("Sequence").Value)

            ' Find with a two-value array needs mtblRetrievals to have a composite primary key
            ' ordered as ID then Sequence.
            GetSelectedRetrievalRow = mtblRetrievals.Rows.Find(New Object() {strID, intSeq})

        End If

    End Function


    ''' <summary>
    ''' Runs only while the transaction group is enabled, and reads mobjRow, which LoadData must
    ''' have set.
    ''' </summary>
    Private Sub LoadEventData()

        'purpose: load the event scrollable grid

        If grpTransaction.Enabled Then

            With mobjRow

                Dim strString As String
                Dim intNum As Integer
                Dim datDate As Date

                '---------------------------------------------
                'usage type
                '---------------------------------------------
                strString = StdFuncs.DenullString(.Item("UseTransInfo"))
                ' UseTransInfo holds one of the codes built in LoadEvent, such as "W", "S", "C",
                ' "R" or "L".
                cboUseEvent.SetSelectedValue(strString)

                '---------------------------------------------
                'event
                '--------------------------------------------- 
                intNum = StdFuncs.DenullInteger(.Item("Event"))

                ' The event is loaded only for a positive event number. Zero, which a null field
                ' may also give, leaves the event controls as they were.
                If intNum > 0 Then
                    SelectEvent.LoadEvent(mstrOrgCode, intNum)
                    nmkEvent.SetValue(intNum)
                    intNum = StdFuncs.DenullInteger(mobjRow.Item("Function"))
                    If SelectEvent.EventID > 0 Then
                        Dim intAvailFunctions As Integer = SelectEvent.EventID
                    End If

                End If

                '------------------------------------------------
                'event attributes
                '------------------------------------------------
                strString = StdFuncs.DenullString(.Item("Category"))
                ' Category, class and type are stored as comma-separated lists and split on ','
                ' into multi-select choices.
                mltCategory.SetSelectedValues(strString, ","c, False, True)

                strString = StdFuncs.DenullString(.Item("Class"))
                mltClass.SetSelectedValues(strString, ","c, False, True)

                strString = StdFuncs.DenullString(.Item("EventType"))
                mltType.SetSelectedValues(strString, ","c, False, True)

                strString = StdFuncs.DenullString(.Item("StatusFrom"))
                cboStatusFrom.SetSelectedValue(strString)

                strString = StdFuncs.DenullString(.Item("StatusTo"))
                cboStatusTo.SetSelectedValue(strString)

                '-------------------------------------------------------
                'event dates
                '------------------------------------------------------
                datDate = StdFuncs.DenullDateTime(.Item("EndDateFrom"))
                ' The To date is loaded only when a From date is set. When EndDateFrom equals
                ' NullDate, both date controls keep their prior values.
                If datDate <> AddIns.Constants.USIConstants.NullDate Then
                    objEndDateFrom.SetDate(datDate, False)
                    datDate = StdFuncs.DenullDateTime(.Item("EndDateTo"))
                    objEndDateTo.SetDate(datDate, False)
                End If

            End With

        End If

    End Sub
    ''' <summary>
    ''' Loads account ranges and G/L attribute lists. Unlike the other loaders, it runs whatever the
    ''' state of any group box.
    ''' </summary>
    Private Sub LoadGLAccountData()
        Dim strDisplay As String

        With mobjRow
            '-------------------------------------------------
            'account
            '------------------------------------------------

            txtAccountFrom.Text = StdFuncs.DenullString(.Item("BegAcct"))

            ' Summary "Y" marks a summary account. Every other value, including blank, clears both
            ' the checkbox and mblnSummaryAccount.
            If StdFuncs.DenullString(.Item("Summary")) = "Y" Then
                chkSummary.Checked = True
                mblnSummaryAccount = True
            Else
                chkSummary.Checked = False
                mblnSummaryAccount = False
            End If

            ' For a summary account, EndAcct is not read, so txtAccountTo keeps whatever text it
            ' already held.
            If Not mblnSummaryAccount Then
                txtAccountTo.Text = StdFuncs.DenullString(.Item("EndAcct"))
            End If

            ' The account handlers are called directly with a Nothing second argument after the
            ' text is set.
            SetAccount1(txtAccountFrom, Nothing)
            SetAccount2(txtAccountTo, Nothing)

            txtSubAccountFrom.Text = StdFuncs.DenullString(.Item("BegSubAcct"))
            txtSubAccountTo.Text = StdFuncs.DenullString(.Item("EndSubAcct"))

            ' The from-sub checkbox is only ever set here, never cleared. A row with no
            ' sub-account range leaves its earlier state in place.
            If txtSubAccountFrom.Text <> String.Empty OrElse txtSubAccountTo.Text <> String.Empty Then
                chkFromSub.Checked = True
            End If

            strDisplay = StdFuncs.DenullString(.Item("GLAcctType"))
            mltAccountType.SetSelectedValues(strDisplay, ","c, False, True)

            strDisplay = StdFuncs.DenullString(.Item("MainAccount"))
            mltMainAccount.SetSelectedValues(strDisplay, ","c, False, True)

            strDisplay = StdFuncs.DenullString(.Item("GLRptGroup"))
            ' Report group and report category pass False as the last argument, where the other
            ' lists pass True.
            mltRptGroup.SetSelectedValues(strDisplay, ","c, False, False)

            strDisplay = StdFuncs.DenullString(.Item("GLRptCategory"))
            mltRptCategory.SetSelectedValues(strDisplay, ","c, False, False)

            strDisplay = StdFuncs.DenullString(.Item("Book"))
            mltBook.SetSelectedValues(strDisplay, ","c, False, True)

        End With

    End Sub

    ''' <summary>
    ''' Loads twelve account-level and six transaction-level analysis code lists, each stored as a
    ''' comma-separated string. The whole set is skipped while grpAnalysis is disabled.
    ''' </summary>
    Private Sub LoadAnalysisCodeData()

        'purpose: load account level analysis codes

        If grpAnalysis.Enabled Then
            With mobjRow

                Dim strList As String


                '------------------------------------------------------
                'GL Analysis Codes
                '------------------------------------------------------
                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis1"))
                mltAnalysis1.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis2"))
                mltAnalysis2.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis3"))
                mltAnalysis3.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis4"))
                mltAnalysis4.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis5"))
                mltAnalysis5.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis6"))
                mltAnalysis6.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis7"))
                mltAnalysis7.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis8"))
                mltAnalysis8.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis9"))
                mltAnalysis9.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis10"))
                mltAnalysis10.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis11"))
                mltAnalysis11.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("GLAcctAnalysis12"))
                mltAnalysis12.SetSelectedValues(strList, ","c, False, True)

                '------------------------------------------------------
                'Analysis Codes - Transaction Level
                '------------------------------------------------------
                strList = StdFuncs.DenullString(.Item("TransAnalysis1"))
                mltTA1.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("TransAnalysis2"))
                mltTA2.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("TransAnalysis3"))
                mltTA3.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("TransAnalysis4"))
                mltTA4.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("TransAnalysis5"))
                mltTA5.SetSelectedValues(strList, ","c, False, True)

                strList = StdFuncs.DenullString(.Item("TransAnalysis6"))
                mltTA6.SetSelectedValues(strList, ","c, False, True)

            End With

        End If

    End Sub

    ''' <summary>
    ''' Loads the ordering department, function type, managing revenue center and two dimension
    ''' lists, all comma-separated. They are skipped while grpOther is disabled.
    ''' </summary>
    Private Sub LoadOtherData()

        'purpose: Other studo codes

        If grpOther.Enabled Then

            Dim strValues As String

            With mobjRow

                '------------------------------------------------------
                'ordering department 
                '------------------------------------------------------
                strValues = StdFuncs.DenullString(.Item("OrdHdrDept"))
                mltGLOrdHdrDept.SetSelectedValues(strValues, ","c, False, True)


                '------------------------------------------------------
                'function type
                '------------------------------------------------------
                strValues = StdFuncs.DenullString(.Item("FuncType"))
                mltFuncType.SetSelectedValues(strValues, ","c, False, True)

                '------------------------------------------------------
                'managing revenue center
                '------------------------------------------------------
                strValues = StdFuncs.DenullString(.Item("MRC"))
                mltMRC.SetSelectedValues(strValues, ","c, False, True)

                '------------------------------------------------------
                'dimensions (not tied to anything)
                '------------------------------------------------------
                strValues = StdFuncs.DenullString(.Item("Dimension01"))
                mltDimension01.SetSelectedValues(strValues, ","c, False, True)

                strValues = StdFuncs.DenullString(.Item("Dimension02"))
                mltDimension02.SetSelectedValues(strValues, ","c, False, True)

            End With

        End If


    End Sub

#End Region

#Region "Load Screen Defaults"

    ''' <summary>
    ''' Builds the event usage choices as a CODE/DISPLAY table and selects a default. The default
    ''' comes from the first setting found on the column, then the worksheet, then the workbook.
    ''' </summary>
    Private Sub LoadEvent()
        Dim tblDataSource As DataTable
        Dim tblRow As DataRow
        Dim udtDefaultRow As DataRow = Nothing

        tblDataSource = New DataTable
        tblDataSource.Columns.Add("CODE")
        tblDataSource.Columns.Add("DISPLAY")

        ' When events are hidden, nothing is loaded or selected, and cboUseEvent keeps its prior
        ' state.
        If Not mblnHideEvent Then

            'setup the combobox list
            tblRow = tblDataSource.NewRow
            tblRow("CODE") = String.Empty
            tblRow("DISPLAY") = Phrases.LookUp(1009) '"<None Selected>"
            tblDataSource.Rows.Add(tblRow)

            tblRow = tblDataSource.NewRow
            tblRow("CODE") = "W"
            tblRow("DISPLAY") = Phrases.LookUp(1004) '"None（do not retrieve events）"
            tblDataSource.Rows.Add(tblRow)

            ' LoadComboBox is called after only the blank and "W" rows exist. The rows for "S",
            ' "C" and "R" or "L" are added to the same table afterwards.
            cboUseEvent.LoadComboBox(tblDataSource, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

            tblRow = tblDataSource.NewRow
            tblRow("CODE") = "S"
            tblRow("DISPLAY") = Phrases.LookUp(1005) '"Same as Source"
            tblDataSource.Rows.Add(tblRow)

            tblRow = tblDataSource.NewRow
            tblRow("CODE") = "C"
            tblRow("DISPLAY") = Phrases.LookUp(1006) '"Same as Column"
            tblDataSource.Rows.Add(tblRow)

            ' Only one of "Same as Row" ("R") and "Same as Cell" ("L") is offered, depending on
            ' the mode. Any other mode gets neither.
            If mstrMode = Mode.Row Then
                tblRow = tblDataSource.NewRow
                tblRow("CODE") = "R"
                tblRow("DISPLAY") = Phrases.LookUp(1007) '"Same as Row"
                tblDataSource.Rows.Add(tblRow)
            ElseIf mstrMode = Mode.Cell Then
                tblRow = tblDataSource.NewRow
                tblRow("CODE") = "L"
                tblRow("DISPLAY") = Phrases.LookUp(1008) '"Same as Cell"
                tblDataSource.Rows.Add(tblRow)
            End If

            If mstrMode = Mode.Cell Then

                'look for the event code on the current column
                Dim rowsFoundColumns As DataRow() = mtblColumns.Select("Column = " & CStr(mrngActive.Column) & " AND Sheet = '" & mstrCodeName & "'")
                ' In Cell mode, only the first column setting that matches the active cell's
                ' column on this sheet is used.
                If rowsFoundColumns.Length > 0 Then udtDefaultRow = rowsFoundColumns(0)
            Else

                ' In other modes, every column setting on the sheet is scanned.
                Dim rowsFound As DataRow() = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")
                ' The loop stops at the first row with UseTransInfo. If none has it, udtDefaultRow
                ' keeps the last row scanned, and the empty-value test below still sends the
                ' search on to the worksheet.
                For Each udtDefaultRow In rowsFound
                    If StdFuncs.DenullString(udtDefaultRow.Item("UseTransInfo")) <> String.Empty Then Exit For
                Next
            End If

            'if we did not find use transaction information then use transaction information on the current worksheet
            If udtDefaultRow Is Nothing OrElse StdFuncs.DenullString(udtDefaultRow.Item("UseTransInfo")) = String.Empty Then
                'look for event code on the current worksheet
                udtDefaultRow = mtblWorkSheets.Rows.Find(mstrCodeName)

                'if we did not find use transaction information from the worksheet, use transaction info from workbook
                If udtDefaultRow Is Nothing OrElse StdFuncs.DenullString(udtDefaultRow.Item("UseTransInfo")) = String.Empty Then
                    'if we cannot find the event code in any other column, look at the defaults for the crosstab retrieval
                    udtDefaultRow = mtblWorkbook.Rows(0)
                    ' Reached only when neither the column nor the worksheet has UseTransInfo. The
                    ' first workbook row then decides between blank and "W".
                    If udtDefaultRow Is Nothing OrElse StdFuncs.DenullString(udtDefaultRow.Item("UseTransInfo")) = String.Empty Then
                        cboUseEvent.SetSelectedValue("")
                    Else
                        cboUseEvent.SetSelectedValue("W")
                    End If
                Else
                    ' The worksheet row has UseTransInfo, so the default is "S".
                    cboUseEvent.SetSelectedValue("S")
                End If
            Else
                ' A column setting has UseTransInfo, so the default is "C".
                cboUseEvent.SetSelectedValue("C")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the user's organizations into cboOrg, with the current organization code passed as the
    ''' initial value.
    ''' </summary>
    Private Sub LoadOrganization()

        Dim tblOrgs As DataTable

        'load the organizations
        tblOrgs = GetUserOrgsTable()

        ' Copy gives a separate table, so inserting the "**" row leaves the table returned by
        ' GetUserOrgsTable unchanged.
        tblOrgs = tblOrgs.Copy
        Dim rowAll As DataRow = tblOrgs.NewRow
        rowAll("CCFIL_ORG_CODE") = "**"
        rowAll("CCFIL_ORG_NAME") = Phrases.LookUp(1009)
        ' The "**" row goes first in the list, and its display text comes from phrase 1009, the
        ' same phrase used for the empty event choice.
        tblOrgs.Rows.InsertAt(rowAll, 0)

        cboOrg.LoadComboBox(tblOrgs, mstrOrgCode, False, True, False, False, "CCFIL_ORG_CODE", "CCFIL_ORG_NAME", True)


    End Sub
    ''' <summary>
    ''' Stores the organization's periods in mtblPeriods and fills both period combos keyed on
    ''' MM012_FYP.
    ''' </summary>
    Private Sub LoadFiscalPeriod()
        'purpose: Load the available fiscal period data for the organization

        mtblPeriods = GetFiscalPeriodsTable(mstrOrgCode)

        ' A null or empty period table skips both combos, so they keep any list loaded earlier.
        If Not mtblPeriods Is Nothing AndAlso mtblPeriods.Rows.Count > 0 Then

            ' Each combo receives its own Copy, so the two lists do not share one DataTable
            ' instance.
            cboBegFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
            cboEndFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
        End If

    End Sub

#End Region

End Class
