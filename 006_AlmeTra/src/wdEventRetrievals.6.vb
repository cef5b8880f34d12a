' Loads the event-retrieval editor's controls from the retrieval row the user selected in
' grdRetrievals, and fills its resource, item-status and customer-type dropdowns. LoadData is the
' entry point. It turns the single selected grid row into a DataRow of mtblRetrievals through the
' (ID, Sequence) key and stores it in mobjRow. It then runs the section loaders in a fixed order,
' and most of them read mobjRow only when their group box is enabled. LoadSourceData runs first
' and can cancel the load through its ByRef flag, in which case the row is dropped and the
' controls are cleared. LoadResources builds mtblResources from a server query and passes it to
' LoadResourcesComboBox, which reselects the resource saved in mobjRow.
Imports AddIns
Imports AddIns.Constants
Imports AddIns.DTO

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm

#Region "Screen functions"
    ''' <summary>
    ''' Rebuilds mtblResources on every call, so the table always has its columns even when nothing
    ''' is fetched. In that case LoadResourcesComboBox sees zero rows and clears the combo
    ''' selection.
    ''' </summary>
    Private Sub LoadResources(strBillingFlag As String)
        mtblResources = New DataTable
        mtblResources.Columns.Add("CODE")
        mtblResources.Columns.Add("DISPLAY")
        mtblResources.Columns.Add("EV370_MSTR_SEQ_NBR", GetType(Integer))
        mtblResources.Columns.Add("EV370_NEW_RES_TYPE", GetType(String))
        mtblResources.Columns.Add("EV370_RES_CODE", GetType(String))

        ' The server query runs only while chkLoadResources is checked. An unchecked box leaves
        ' the resource list empty.
        If chkLoadResources.Checked Then
            Dim objData As New EBMSSpreadsheetDataModel
            ' The billing flag is passed as a query parameter only when it is non-empty. Otherwise
            ' objQueryParams keeps whatever the new data model holds by default.
            If strBillingFlag <> String.Empty Then
                Dim dict As New Dictionary(Of String, String)
                dict.Add("strBillingFlag", strBillingFlag)
                objData.objQueryParams = dict
            End If
            objData.strOrgCode = AddInManager.OrgCode
            objData.strMethodName = "GetEV370ResourcesForDropdown"
            objData = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objData)
            ' A Nothing result or a missing table adds no rows and leaves chkLoadResources and
            ' cboEventResources as they were.
            If objData IsNot Nothing AndAlso objData.tblReturnDataTable IsNot Nothing Then
                Dim objRow As DataRow
                For Each objDataRow As DataRow In objData.tblReturnDataTable.Rows
                    objRow = mtblResources.NewRow
                    ' CODE holds the sequence number as text because callers select entries with
                    ' CStr of an integer ResSeq, so both sides must be strings.
                    objRow("CODE") = DenullString(objDataRow("EV370_MSTR_SEQ_NBR"))
                    objRow("EV370_MSTR_SEQ_NBR") = DenullInteger(objDataRow("EV370_MSTR_SEQ_NBR"))
                    objRow("EV370_NEW_RES_TYPE") = DenullString(objDataRow("EV370_NEW_RES_TYPE"))
                    objRow("EV370_RES_CODE") = DenullString(objDataRow("EV370_RES_CODE"))
                    ' For example, resource code "AV" with description "Projector" displays as "AV
                    ' - Projector". An empty resource code displays the description alone.
                    If DenullString(objDataRow("EV370_RES_CODE")) <> String.Empty Then
                        objRow("DISPLAY") = DenullString(objDataRow("EV370_RES_CODE")) & " - " & DenullString(objDataRow("EV370_CODE_DESC"))
                    Else
                        objRow("DISPLAY") = DenullString(objDataRow("EV370_CODE_DESC"))
                    End If
                    mtblResources.Rows.Add(objRow)
                Next

                ' Only after a successful fetch is the checkbox hidden and disabled and the
                ' resource combo enabled.
                chkLoadResources.Visible = False
                chkLoadResources.Enabled = False

                cboEventResources.Enabled = True
            End If
        End If

        ' Runs whether or not a fetch happened, so the combo always reflects the current contents
        ' of mtblResources.
        LoadResourcesComboBox()
    End Sub

    Private Sub LoadResourcesComboBox()
        ' SelectResource is hidden at the start of every call, including when the table has rows.
        SelectResource.Visible = False
        If mtblResources.Rows.Count > 0 Then
            ' mblnResourcesLoaded stays False while the combo is reloaded and the saved resource
            ' is reselected, and becomes True only after both are done.
            mblnResourcesLoaded = False
            cboEventResources.LoadComboBox(mtblResources, "", True, False, False, False, "CODE", "DISPLAY", True)

            ' Reselects the current retrieval's ResSeq. It is converted to text so it matches the
            ' string CODE column built in LoadResources.
            If IsConstructed(mobjRow) Then
                cboEventResources.SetSelectedValue(CStr(DenullInteger(mobjRow("ResSeq"))))
                SelectResource.SetValue(DenullInteger(mobjRow("ResSeq")))
            End If

            mblnResourcesLoaded = True
        Else
            ' An empty resource table only clears the selection. mblnResourcesLoaded is not
            ' changed on this path.
            cboEventResources.SetSelectedValue(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fixed four-entry list whose labels come from numbered phrase lookups. The first
    ''' entry has an empty code, so a retrieval row with no ItemStatus selects it in LoadOrderData.
    ''' </summary>
    Private Sub LoadItemStatus()
        Dim objRow As DataRow
        Dim tblItemStatus = New DataTable
        tblItemStatus.Columns.Add("CODE")
        tblItemStatus.Columns.Add("DISPLAY")

        objRow = tblItemStatus.NewRow
        objRow("CODE") = ""
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1087)
        tblItemStatus.Rows.Add(objRow)

        objRow = tblItemStatus.NewRow
        objRow("CODE") = "X"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1085)
        tblItemStatus.Rows.Add(objRow)

        objRow = tblItemStatus.NewRow
        objRow("CODE") = "H"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1088)
        tblItemStatus.Rows.Add(objRow)

        objRow = tblItemStatus.NewRow
        objRow("CODE") = "W"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1086)
        tblItemStatus.Rows.Add(objRow)

        cboItemStatus.LoadComboBox(tblItemStatus, "", False, False, False, False, "CODE", "DISPLAY", True)
    End Sub

    ''' <summary>
    ''' Builds a fixed list of five customer-type codes with phrase-lookup labels. Unlike the
    ''' item-status list, it has no empty-code entry.
    ''' </summary>
    Private Sub LoadCustomerType()
        Dim objRow As DataRow
        Dim tblCustType As New DataTable

        tblCustType.Columns.Add("CODE")
        tblCustType.Columns.Add("DISPLAY")

        objRow = tblCustType.NewRow
        objRow("CODE") = "A"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1102)
        tblCustType.Rows.Add(objRow)

        objRow = tblCustType.NewRow
        objRow("CODE") = "B"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1103)
        tblCustType.Rows.Add(objRow)

        objRow = tblCustType.NewRow
        objRow("CODE") = "E"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1104)
        tblCustType.Rows.Add(objRow)

        objRow = tblCustType.NewRow
        objRow("CODE") = "O"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1105)
        tblCustType.Rows.Add(objRow)

        objRow = tblCustType.NewRow
        objRow("CODE") = "T"
        objRow("DISPLAY") = USIOffice.Phrases.LookUp(1106)
        tblCustType.Rows.Add(objRow)

        cboCustType.LoadComboBox(tblCustType, "", True, False, False, False, "CODE", "DISPLAY", True)
    End Sub

    Private Sub LoadData()
        ' mblnLoaded is False for the whole time a load is running, so a call that arrives during
        ' a load returns at once instead of starting a second load.
        If Not mblnLoaded Then Return

        Try
            ' Nothing when zero or several grid rows are selected, or when the key is not in
            ' mtblRetrievals. In that case the loaders below are skipped.
            mobjRow = GetSelectedRetrievalRow()

            mblnLoaded = False
            Dim strMultYour As String

            If mobjRow IsNot Nothing Then
                Dim blnExit As Boolean

                ' Runs before every other loader because it alone can veto the load. It also sets
                ' the use-source, group and source combos.
                LoadSourceData(blnExit)

                ' On a veto the row is forgotten and the controls are cleared, so no other loader
                ' fills controls from the refused row.
                If blnExit Then
                    mobjRow = Nothing
                    ClearControls()
                Else

                LoadGLAccountData()

                LoadAnalysisCodeData()

                LoadEventData()

                LoadARData()

                LoadOrderData()

                ' Utilization settings are loaded only for these two workbook types and are left
                ' untouched for all others.
                If mobjType = WorkbookType.EMS_Retrieval OrElse mobjType = WorkbookType.Calendar_Retrieval Then
                    LoadUtilizationData()
                End If

                LoadIssueData()

                LoadFiscalPeriodData()

                ' Multiplier "" or "1" unchecks Reverse and "-1" checks it. Any other value leaves
                ' the checkbox as it was.
                strMultYour = DenullString(mobjRow("Multiplier"))

                If strMultYour = String.Empty OrElse strMultYour = "1" Then
                    chkReverse.Checked = False
                ElseIf strMultYour = "-1" Then
                    chkReverse.Checked = True
                End If

                ' Runs after every value is set, so enabling and disabling works from the newly
                ' loaded state.
                EnableDisableControls()
                End If
            End If

            ' Runs even when no row is selected. Apply is disabled when no row has DEL = True, and
            ' this method never re-enables it.
            If DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then
                btnApply.Enabled = False
            End If

            ' Cleared after loading, so values written into controls by the loaders do not count
            ' as pending user edits.
            mblnDataChanged = False

        Catch objException As Exception
            ErrorHandler.LogException(objException, True)
        Finally
            ' Restored in Finally, because an exception that left it False would make every later
            ' LoadData call return immediately.
            mblnLoaded = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing unless exactly one row is selected, so a multi-row selection is treated the
    ''' same as no selection.
    ''' </summary>
    Private Function GetSelectedRetrievalDataGridRow() As DataGridViewRow
        If IsConstructed(grdRetrievals.SelectedRows) AndAlso grdRetrievals.SelectedRows.Count = 1 Then
            Return grdRetrievals.SelectedRows(0)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetSelectedDefaultsDataGridRow() As DataGridViewRow
        If IsConstructed(grdDefaults.SelectedRows) AndAlso grdDefaults.SelectedRows.Count = 1 Then
            Return grdDefaults.SelectedRows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rows.Find relies on mtblRetrievals having a two-column primary key in the order ID,
    ''' Sequence. Without it, Find throws instead of returning Nothing.
    ''' </summary>
    Private Function GetSelectedRetrievalRow() As DataRow
        Dim objGridRow As DataGridViewRow = GetSelectedRetrievalDataGridRow()
        Dim objRetrievalRow As DataRow = Nothing
        Dim strID As String
        Dim intSeq As Integer

        If IsConstructed(objGridRow) Then
            strID = DenullString(objGridRow.Cells("ID").Value)
            intSeq = DenullInteger(objGridRow.Cells("Sequence").Value)
            objRetrievalRow = mtblRetrievals.Rows.Find(New Object() {strID, intSeq})
        End If

        Return objRetrievalRow
    End Function

#Region "LoadData routines"
    ''' <summary>
    ''' Sets blnExit to True only when a GL-type group is refused. In every other case it leaves the
    ''' caller's value, which starts as False.
    ''' </summary>
    Private Sub LoadSourceData(ByRef blnExit As Boolean)
        Dim strGroup As String
        Dim strSource As String
        Dim strUseSource As String
        Dim objSourceRow As DataRow

        With mobjRow
            strUseSource = DenullString(.Item("UseSource"))

            ' "C" only selects the use-source mode. "R" and "L" also restore the group and the
            ' source from the row.
            Select Case strUseSource
                Case "C"
                    cboUseSource.SetSelectedValue(strUseSource)

                Case "R", "L"
                    cboUseSource.SetSelectedValue(strUseSource)

                    ' Source is read with CStr rather than DenullString, so rows with "R" or "L"
                    ' are expected to carry a non-null Source.
                    strSource = CStr(.Item("Source"))
                    objSourceRow = mtblSources.Rows.Find(strSource)

                    ' When the source is not found in mtblSources, the group and LoadSources are
                    ' skipped, but cboSource is still set below.
                    If objSourceRow IsNot Nothing Then
                        strGroup = DenullString(objSourceRow.Item("EV741_GROUP"))

                        cboGroup.SetSelectedValue(strGroup)

                        ' These five groups are refused when mblnAllowGLRetrieval is False. The
                        ' method returns before cboSource is set, and LoadData then clears the
                        ' form.
                        If (strGroup = "GLBUD0" OrElse strGroup = "BT0111" OrElse strGroup = "GLBAL0" _
                            OrElse strGroup = "JE0101" OrElse strGroup = "GLBJE0") AndAlso Not mblnAllowGLRetrieval Then
                            blnExit = True
                            Exit Sub
                        End If

                        ' Runs after cboGroup is set and before cboSource is set, so the source
                        ' selection comes after LoadSources.
                        LoadSources()
                    End If

                    cboSource.SetSelectedValue(strSource)

                ' A row with no recognised UseSource gets a default: "L" in cell mode, otherwise
                ' "C" when a column source exists, else "R".
                Case Else
                    If mstrMode = Mode.Cell Then
                        cboUseSource.SetSelectedValue("L")
                    Else
                        If mstrColSource <> String.Empty Then
                            cboUseSource.SetSelectedValue("C")
                        Else
                            cboUseSource.SetSelectedValue("R")
                        End If
                    End If
            End Select
        End With
    End Sub

    Private Sub LoadGLAccountData()
        Dim strVal As String
        Dim objRow As DataRow = mobjRow

        With objRow
            txtAccountFrom.Text = DenullString(.Item("BegAcct"))

            strVal = DenullString(.Item("Summary"))

            ' "Y" sets both the checkbox and mblnSummaryAccount. Any other value, including empty,
            ' clears both.
            If strVal = "Y" Then
                chkSummary.Checked = True
                mblnSummaryAccount = True
            Else
                chkSummary.Checked = False
                mblnSummaryAccount = False
            End If

            ' For a summary account the end account is not read, so txtAccountTo keeps whatever
            ' text it already had.
            If Not mblnSummaryAccount Then
                txtAccountTo.Text = DenullString(.Item("EndAcct"))
            End If

            ' Both are called after the account text boxes hold their new values, and each is
            ' passed Nothing as its second argument.
            SetAccount1(txtAccountFrom, Nothing)
            SetAccount2(txtAccountTo, Nothing)

            txtSubAccountFrom.Text = DenullString(.Item("BegSubAcct"))
            txtSubAccountTo.Text = DenullString(.Item("EndSubAcct"))

            ' Checked when either sub-account bound is present. It is never unchecked here, so a
            ' previous row's check stays when both bounds are empty.
            If txtSubAccountFrom.Text <> String.Empty OrElse txtSubAccountTo.Text <> String.Empty Then
                chkFromSub.Checked = True
            End If

            strVal = DenullString(.Item("GLAcctType"))
            ' Multi-select values are stored as comma-separated lists, so "A,B" selects two
            ' entries. The report group and category calls pass False as the last argument where
            ' the others pass True.
            mltAccountType.SetSelectedValues(strVal, ","c, False, True)

            strVal = DenullString(.Item("MainAccount"))
            mltMainAccount.SetSelectedValues(strVal, ","c, False, True)

            strVal = DenullString(.Item("GLRptGroup"))
            mltRptGroup.SetSelectedValues(strVal, ","c, False, False)

            strVal = DenullString(.Item("GLRptCategory"))
            mltRptCategory.SetSelectedValues(strVal, ","c, False, False)
        End With
    End Sub

    Private Sub LoadAnalysisCodeData()
        ' When grpAnalysis is disabled, none of the analysis controls are touched and they keep
        ' their previous selections.
        If grpAnalysis.Enabled Then

            Dim strVal As String
            Dim objRow As DataRow = mobjRow

            With objRow
                ' Twelve GL account analysis fields follow, then six transaction analysis fields,
                ' each stored as a comma-separated list.
                strVal = DenullString(.Item("GLAcctAnalysis1"))
                mltAnalysis1.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis2"))
                mltAnalysis2.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis3"))
                mltAnalysis3.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis4"))
                mltAnalysis4.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis5"))
                mltAnalysis5.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis6"))
                mltAnalysis6.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis7"))
                mltAnalysis7.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis8"))
                mltAnalysis8.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis9"))
                mltAnalysis9.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis10"))
                mltAnalysis10.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis11"))
                mltAnalysis11.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("GLAcctAnalysis12"))
                mltAnalysis12.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis1"))
                mltTA1.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis2"))
                mltTA2.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis3"))
                mltTA3.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis4"))
                mltTA4.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis5"))
                mltTA5.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransAnalysis6"))
                mltTA6.SetSelectedValues(strVal, ","c, False, True)
            End With
        End If
    End Sub

    Private Sub LoadEventData()
        ' Only the UseTransInfo choice is restored, and only while grpEvent is enabled.
        If grpEvent.Enabled Then
            Dim objRow As DataRow = mobjRow
            Dim strVal As String

            strVal = DenullString(objRow.Item("UseTransInfo"))
            cboUseEvent.SetSelectedValue(strVal)
        End If

    End Sub

    Private Sub LoadUtilizationData()
        If grpUtilization.Enabled Then

            Dim objRow As DataRow = mobjRow
            Dim strVal As String
            Dim datVal As Date

            With objRow
                strVal = DenullString(.Item("UseUtilization"))
                cboUseUtilization.SetSelectedValue(strVal)

                Select Case strVal
                    ' "W", "S" and "C" restore only the mode. The booking filters below are read
                    ' for "L" and "R" only, and any other value loads nothing more.
                    Case "W", "S", "C"

                    Case "L", "R"
                        strVal = DenullString(.Item("BookType"))
                        mltBookType.SetSelectedValues(strVal, ","c, False, True)

                        strVal = DenullString(.Item("SpaceType"))
                        mltSpaceType.SetSelectedValues(strVal, ","c, False, True)

                        strVal = DenullString(.Item("Usage"))
                        mltUsage.SetSelectedValues(strVal, ","c, False, True)

                        strVal = DenullString(.Item("BookSpace"))
                        mltBookSpace.SetSelectedValues(strVal, ","c, False, True)

                        strVal = DenullString(.Item("RelatedSpace"))
                        mltRelSpace.SetSelectedValues(strVal, ","c, False, True)

                        strVal = DenullString(.Item("BookStatusFrom"))
                        cboBookStatusFrom.SetSelectedValue(strVal)

                        strVal = DenullString(.Item("BookStatusTo"))
                        cboBookStatusTo.SetSelectedValue(strVal)

                        strVal = DenullString(.Item("Capacity"))
                        cboCapacity.SetSelectedValue(strVal)

                        datVal = DenullDateTime(.Item("BookDateFrom"))

                        ' BookDateTo is read only inside this branch, so a row with a To date but
                        ' a null From date shows neither date.
                        If datVal <> USIConstants.NullDate Then
                            objBookDateFrom.SetDate(datVal, False)
                            datVal = DenullDateTime(.Item("BookDateTo"))
                            objBookDateTo.SetDate(datVal, False)
                        End If
                End Select
            End With
        End If

    End Sub

    Private Sub LoadIssueData()
        If grpIssues.Enabled Then

            Dim objRow As DataRow = mobjRow
            Dim strVal As String

            With objRow
                strVal = DenullString(.Item("IssueClass"))

                ' The master combo key is IssueClass followed by IssueType, so class "A" with type
                ' "01" selects "A01". LoadIssueMasterDetail runs between the master and detail
                ' selections, so the detail is chosen after the master changes.
                If strVal <> String.Empty Then
                    strVal &= DenullString(.Item("IssueType"))
                    cboIssueMaster.SetSelectedValue(strVal)
                    LoadIssueMasterDetail()
                    cboIssueDetail.SetSelectedValue(DenullString(.Item("IssueSeq")))
                Else
                    ' With no issue class, the master is cleared and the detail list is still
                    ' reloaded, but no detail is selected.
                    cboIssueMaster.SetSelectedValue("")
                    LoadIssueMasterDetail()
                End If
            End With
        End If
    End Sub

    Private Sub LoadFiscalPeriodData()
        Dim strVal As String
        Dim intVal As Integer
        Dim objRow As DataRow = mobjRow

        With objRow
            ' With fiscal periods enabled, the begin and end periods are restored, and the
            ' relative year and period offsets are loaded only in Row mode. With fiscal periods
            ' disabled, the offsets are always loaded.
            If Not mblnDisableFYP Then
                strVal = DenullString(.Item("BegFYP"))
                cboBegFYP.SetSelectedValue(strVal)

                strVal = DenullString(.Item("EndFYP"))
                cboEndFYP.SetSelectedValue(strVal)

                If mstrMode = Mode.Row Then
                    intVal = DenullInteger(.Item("FiscalYrDifference"))
                    nmkRelYear.SetValue(intVal)

                    intVal = DenullInteger(.Item("FiscalPeriodDifference"))
                    nmkRelPeriod.SetValue(intVal)
                End If
            Else
                intVal = DenullInteger(.Item("FiscalYrDifference"))
                nmkRelYear.SetValue(intVal)

                intVal = DenullInteger(.Item("FiscalPeriodDifference"))
                nmkRelPeriod.SetValue(intVal)
            End If
        End With
    End Sub

    Private Sub LoadARData()
        If grpReceivables.Enabled Then

            Dim objRow As DataRow = mobjRow
            Dim strVal As String

            With objRow
                strVal = DenullString(.Item("TransSource"))
                mltTransSource.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransType"))
                mltTransType.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("TransMethod"))
                mltTransMethod.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("ARCust"))

                ' An empty ARCust leaves txtARCustomer's existing text in place rather than
                ' clearing it.
                If strVal <> String.Empty Then
                    txtARCustomer.Text = strVal
                End If
            End With
        End If

    End Sub

    Private Sub LoadOrderData()
        If grpOrders.Enabled Then

            Dim objRow As DataRow = mobjRow
            Dim strVal As String
            Dim intSeq As Integer

            With objRow
                strVal = DenullString(.Item("OrdDept"))
                mltOrdDepartment.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("OrdHdrDept"))
                mltOrdHdrDepartment.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("OrdCust"))
                ' Set through SelectedValue directly, unlike the other combos on this form, which
                ' use SetSelectedValue.
                cboCustomers.SelectedValue = strVal

                strVal = DenullString(.Item("FuncClass"))
                mltFuncClass.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("FuncType"))
                mltFuncType.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("Billable"))
                cboBillable.SetSelectedValue(strVal)

                strVal = DenullString(.Item("ItemStatus"))
                cboItemStatus.SetSelectedValue(strVal)

                ' The same ResSeq feeds both SelectResource and cboEventResources. The combo
                ' receives it as text to match the CODE column of mtblResources.
                intSeq = DenullInteger(.Item("ResSeq"))
                SelectResource.SetValue(intSeq)
                cboEventResources.SetSelectedValue(CStr(intSeq))

                strVal = DenullString(.Item("MRC"))
                mltMRC.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("Book"))
                mltBook.SetSelectedValues(strVal, ","c, False, True)

                ' The two dimension filters are comma-separated lists like the other multi-select
                ' fields.
                strVal = DenullString(.Item("Dimension01"))
                mltDimension01.SetSelectedValues(strVal, ","c, False, True)

                strVal = DenullString(.Item("Dimension02"))
                mltDimension02.SetSelectedValues(strVal, ","c, False, True)
            End With
        End If

    End Sub

#End Region

#End Region

End Class
