' Drives a form in an Excel add-in where the user defines GL retrievals: it resets the filter
' inputs, shows or hides the fiscal period and organisation inputs, builds the fiscal period
' label, fills and locks the event filters from a chosen event, and saves splitter positions into
' the settings XML. Most event handlers do nothing until mblnLoaded is True, so control changes
' made while the form loads do not start reloads. Deleting a retrieval only sets its DEL flag;
' ClearControls then counts flagged rows to decide whether Apply stays enabled. The defaults form
' is opened with the shared data tables, and its ReloadDefaults event reloads them here.
Imports AddIns.Constants
Imports AddIns.DTO
Imports AddIns.GARSAZALib
Imports Microsoft.Office.Interop
Imports USIOffice
Imports GARSAZAOffice.SpreadSheetFunctions
Imports System.Runtime.InteropServices

Partial Public Class wdGLRetrievals
    Inherits GARSAZAExcelBaseForm

#Region " Member Variables "

    ''' <summary>
    ''' Workbook wrapper handed to the defaults form under the "USIWorkbook" parameter key in
    ''' OpenDefaults.
    ''' </summary>
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2
#End Region

#Region " Controls "

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Returns every filter input to its empty state, recalculates which controls are enabled, and
    ''' clears mblnDataChanged so the reset itself does not count as an edit; any exception is
    ''' logged rather than raised.
    ''' </summary>
    Private Sub ClearControls()
        Try
            txtAccountFrom.Text = ""
            lblFromAccountVal.Text = ""
            ' The To account box is re-enabled because checking chkSummary disables it and the
            ' reset must undo that.
            txtAccountTo.Enabled = True
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtSubAccountFrom.Text = ""
            txtSubAccountTo.Text = ""

            mltAccountType.SelectedValue = ""

            mltMainAccount.SelectedValue = ""
            mltRptGroup.SelectedValue = ""
            mltRptCategory.SelectedValue = ""
            mltAnalysis1.SelectedValue = ""
            mltAnalysis2.SelectedValue = ""
            mltAnalysis3.SelectedValue = ""
            mltAnalysis4.SelectedValue = ""
            mltAnalysis5.SelectedValue = ""
            mltAnalysis6.SelectedValue = ""
            mltAnalysis7.SelectedValue = ""
            mltAnalysis8.SelectedValue = ""
            mltAnalysis9.SelectedValue = ""
            mltAnalysis10.SelectedValue = ""
            mltAnalysis11.SelectedValue = ""
            mltAnalysis12.SelectedValue = ""
            mltTA1.SelectedValue = ""
            mltTA2.SelectedValue = ""
            mltTA3.SelectedValue = ""
            mltTA4.SelectedValue = ""
            mltTA5.SelectedValue = ""
            mltTA6.SelectedValue = ""
            mltFuncType.SelectedValue = ""
            mltGLOrdHdrDept.SelectedValue = ""
            mltMRC.SelectedValue = ""
            mltBook.SelectedValue = ""
            mltDimension01.SelectedValue = ""
            mltDimension02.SelectedValue = ""

            mltType.SelectedValue = ""
            mltCategory.SelectedValue = ""
            mltClass.SelectedValue = ""

            cboBegFYP.SetSelectedValue(String.Empty)
            cboEndFYP.SetSelectedValue(String.Empty)
            nmkRelYear.SetValue(0)
            nmkRelPeriod.SetValue(0)

            ' Both end-date bounds are cleared the same way ClearEventControls clears them.
            objEndDateFrom.SetDate(0, True)
            objEndDateTo.SetDate(0, True)
            cboStatusFrom.SetSelectedValue(String.Empty)
            cboStatusTo.SetSelectedValue(String.Empty)
            cboSource.SetSelectedValue(String.Empty)

            ' Loading event 0 empties the event picker before its description label is blanked.
            Call SelectEvent.LoadEvent(mstrOrgCode, 0)
            nmkEvent.Text = ""
            lblEventDesc.Text = ""
            chkReverse.Checked = False
            chkSummary.Checked = False
            ' Setting Checked to False raises CheckedChanged only if the box was checked; for
            ' chkFromSub that handler disables the sub-account inputs, and for chkSummary it
            ' re-enables the To account and copies the now empty From account into it.
            chkFromSub.Checked = False

            grdRetrievals.ClearSelection()
            ' Enablement is recalculated only after all values are cleared, so it is based on the
            ' empty state.
            Call EnableDisableControls()

            mblnSummaryAccount = False
            ' Counts the retrieval rows still flagged for deletion; for example, after
            ' DeleteSelectedRows flags one row the count is 1 and Apply stays enabled, while a
            ' count of 0 disables it.
            If StdFuncs.DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then
                btnApply.Enabled = False
            End If
            mblnDataChanged = False
        Catch ex As Exception
            Call ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' With mblnDisableFYP False, shows both period combos and the relative year and period inputs,
    ''' then hides the relative inputs again in Cell mode. With it True, the inherited period is
    ''' shown only before mblnLoaded is set, so later calls leave the controls unchanged.
    ''' </summary>
    Private Sub EnableFYP()
        If mblnDisableFYP = False Then
            cboBegFYP.Visible = True
            cboEndFYP.Visible = True
            lblSepPeriod.Visible = False
            nmkRelYear.Visible = True
            nmkRelPeriod.Visible = True
            lblRelPeriod.Visible = True
            lblFYPVal.Visible = True

            If mstrMode = Mode.Cell Then
                nmkRelYear.Visible = False
                nmkRelPeriod.Visible = False
                lblRelPeriod.Visible = False
                lblFYPVal.Visible = False
            End If
        Else
            If mblnLoaded = False Then

                cboBegFYP.Visible = False
                cboEndFYP.Visible = False
                lblSepPeriod.Visible = False
                nmkRelYear.Visible = True
                nmkRelPeriod.Visible = True
                lblRelPeriod.Visible = True
                lblFYPVal.Visible = True

                ' A begin value of "P" shows a fixed phrase. Any other value is pushed into both
                ' combos and formatted as a YYYYPP range by SetFiscalPeriodLabel.
                If mstrBegFYP = "P" Then
                    lblFYPVal.Text = Phrases.LookUp(1023)
                Else
                    cboBegFYP.SetSelectedValue(mstrBegFYP)
                    cboEndFYP.SetSelectedValue(mstrEndFYP)
                    Call SetFiscalPeriodLabel(mstrBegFYP, mstrEndFYP)
                End If

                nmkRelYear.Enabled = True
                nmkRelPeriod.Enabled = True
                lblRelPeriod.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the organisation is inherited, the combo is set to the inherited code first, so that
    ''' lblOrgVal copies the new text and not the old selection. The combo is then hidden and the
    ''' label is shown in its place.
    ''' </summary>
    Private Sub EnableOrg()
        If mblnDisableOrg = False Then
            cboOrg.Enabled = True
            cboOrg.Visible = True
            lblOrgVal.Visible = False
        Else
            cboOrg.SetSelectedValue(mstrInheritedOrg)
            cboOrg.Enabled = False
            cboOrg.Visible = False
            lblOrgVal.Text = cboOrg.Text
            lblOrgVal.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Turns YYYYPP period keys into label text. For example, "202401" and "202403" give "2024-01
    ''' (Jan) (status) - 2024-03 (Mar) (status)", where the month comes from each period's end date
    ''' in mtblPeriods and not from the period number.
    ''' </summary>
    Private Sub SetFiscalPeriodLabel(ByVal astrBegFYP As String, ByVal astrEndFYP As String)
        Dim intBegFYPYear As Integer
        Dim intBegFYPPer As Integer
        Dim strBegPerDate As String
        Dim intEndFYPYear As Integer
        Dim intEndFYPPer As Integer
        Dim strEndPerDate As String
        Dim strMonth As String
        Dim strStatus As String
        Dim dr As DataRow
        Dim lbl As Label

        ' The label text is replaced only when the begin key is non-empty; with an empty begin
        ' key, any end part is appended to the text already in the label.
        If astrBegFYP <> String.Empty Then
            ' The key must start with six digits. CInt throws InvalidCastException on a
            ' non-numeric or too-short substring.
            intBegFYPYear = CInt(Mid$(astrBegFYP, 1, 4))
            intBegFYPPer = CInt(Mid$(astrBegFYP, 5, 2))
            strBegPerDate = intBegFYPYear.ToString("0000") & "-" & intBegFYPPer.ToString("00")
            ' Rows.Find looks up the whole key in mtblPeriods' primary key. If no row is found,
            ' only the bare "YYYY-PP" text is shown, with no month or status.
            dr = mtblPeriods.Rows.Find(astrBegFYP)
            lblFYPVal.Text = strBegPerDate
            If dr IsNot Nothing Then
                strMonth = StdFuncs.DenullDateTime(dr("MM012_PERIOD_ENDATE")).ToString("MMM")
                strStatus = StdFuncs.DenullString(dr("MM012_PERIOD_STS"))
                ' Status codes C, A and O are replaced by phrases. Any other code is shown
                ' unchanged.
                If strStatus = "C" Then
                    strStatus = Phrases.LookUp(1051)
                ElseIf strStatus = "A" Then
                    strStatus = Phrases.LookUp(1052)
                ElseIf strStatus = "O" Then
                    strStatus = Phrases.LookUp(1053)
                End If

                lbl = Me.lblFYPVal
                lbl.Text &= " (" & strMonth & ") (" & strStatus & ")"

            End If
        End If
        ' The end part is skipped when it equals the begin key, so a single period appears only
        ' once.
        If astrEndFYP <> String.Empty AndAlso astrEndFYP <> astrBegFYP Then
            intEndFYPYear = CInt(Mid$(astrEndFYP, 1, 4))
            intEndFYPPer = CInt(Mid$(astrEndFYP, 5, 2))
            strEndPerDate = intEndFYPYear.ToString("0000") & "-" & intEndFYPPer.ToString("00")
            lbl = Me.lblFYPVal
            lbl.Text &= " - " & strEndPerDate
            dr = mtblPeriods.Rows.Find(astrEndFYP)
            If dr IsNot Nothing Then
                strMonth = StdFuncs.DenullDateTime(dr("MM012_PERIOD_ENDATE")).ToString("MMM")
                strStatus = StdFuncs.DenullString(dr("MM012_PERIOD_STS"))
                If strStatus = "C" Then
                    strStatus = Phrases.LookUp(1051)
                ElseIf strStatus = "A" Then
                    strStatus = Phrases.LookUp(1052)
                ElseIf strStatus = "O" Then
                    strStatus = Phrases.LookUp(1053)
                End If

                lbl = Me.lblFYPVal
                lbl.Text &= " (" & strMonth & ") (" & strStatus & ")"

            End If
        End If
    End Sub

    ''' <summary>
    ''' The event picker follows the flag. Once an event is chosen (EventID &gt; 0), the category,
    ''' class, type, status and date filters are forced off, because SetEvent fills them from that
    ''' event.
    ''' </summary>
    Private Sub EnableEventInfo(ByVal blnEnabled As Boolean)
        SelectEvent.Enabled = blnEnabled

        If StdFuncs.DenullInteger(SelectEvent.EventID) > 0 Then
            blnEnabled = False
        End If
        mltCategory.Enabled = blnEnabled
        mltClass.Enabled = blnEnabled
        mltType.Enabled = blnEnabled
        cboStatusFrom.Enabled = blnEnabled
        cboStatusTo.Enabled = blnEnabled
        objEndDateFrom.Enabled = blnEnabled
        objEndDateTo.Enabled = blnEnabled
        objEndDateTo.Enabled = blnEnabled
    End Sub
#End Region

    ''' <summary>
    ''' One handler serves both account boxes and sends each to its own setter, passing the box that
    ''' lost focus.
    ''' </summary>
    Private Sub txtAccount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountFrom.Leave, txtAccountTo.Leave
        If sender Is txtAccountFrom Then
            Call SetAccount1(txtAccountFrom, Nothing)
        Else
            Call SetAccount2(txtAccountTo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unchecking also clears both sub-account boxes, so hidden sub-account limits are not kept.
    ''' </summary>
    Private Sub chkFromSub_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFromSub.CheckedChanged
        If chkFromSub.Checked Then
            txtSubAccountFrom.Enabled = True
            txtSubAccountTo.Enabled = True
            btnSelSubAcct1.Enabled = True
            btnSelSubAcct2.Enabled = True
        Else
            txtSubAccountFrom.Enabled = False
            txtSubAccountTo.Enabled = False
            btnSelSubAcct1.Enabled = False
            btnSelSubAcct2.Enabled = False
            txtSubAccountFrom.Text = ""
            txtSubAccountTo.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Saves the heights of panTop and grdRetrievals as whole percentages of panContainer's height;
    ''' for example, 150 out of 600 gives 25. A value of 0 or 100 is not written when the XML
    ''' element already exists.
    ''' </summary>
    Private Sub wdGLListRetrievals_BeforeSaveSettings(ByVal sender As Object, ByVal e As GARSAZAEventArgs) Handles Me.BeforeSaveSettings
        Dim intY As Integer

        intY = CInt(panTop.Height / panContainer.Height * 100)
        Try
            If intY > 0 AndAlso intY < 100 Then
                ' When the element is absent, the indexer returns Nothing and reading InnerText
                ' throws NullReferenceException. The catch then creates the element and appends it
                ' with the computed value.
                OtherSettings("")("VerticalBar1Position").InnerText = intY
            End If
        Catch expt As NullReferenceException
            Dim xelNode As Xml.XmlElement = OtherSettings("").OwnerDocument.CreateElement("VerticalBar1Position")
            xelNode.InnerText = intY
            OtherSettings("").AppendChild(xelNode)
        End Try

        intY = CInt(grdRetrievals.Height / panContainer.Height * 100)
        Try
            If intY > 0 AndAlso intY < 100 Then
                OtherSettings("")("VerticalBar2Position").InnerText = intY
            End If
        Catch expt As NullReferenceException
            Dim xelNode As Xml.XmlElement = OtherSettings("").OwnerDocument.CreateElement("VerticalBar2Position")
            xelNode.InnerText = intY
            OtherSettings("").AppendChild(xelNode)
        End Try

        ' The default tab is stored together with the splitter values, before the settings are
        ' written.
        SetDefaultTab()
    End Sub

    ''' <summary>
    ''' Both splitter handlers use the same percentage formula as BeforeSaveSettings. They are
    ''' ignored until load completes, so layout changes during load are not recorded.
    ''' </summary>
    Private Sub objDefaultsSplit_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles objDefaultsSplit.SplitterMoved
        If mblnLoaded Then
            mintDefaultsSplitter = CInt(panTop.Height / panContainer.Height * 100)
        End If
    End Sub

    Private Sub objSplitRetrievals_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles objSplitRetrievals.SplitterMoved
        If mblnLoaded Then
            mintRetrievalsSplitter = CInt(grdRetrievals.Height / panContainer.Height * 100)
        End If
    End Sub

    Private Sub cboUseEvent_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboUseEvent.USISelectionChanged
        If mblnLoaded Then
            EnableEventInfo()
        End If
    End Sub

    Private Sub mnuPopupDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPopupDelete.Click
        Call DeleteSelectedRows()
    End Sub

    ''' <summary>
    ''' Marks the selected retrieval as deleted instead of removing the row. The flag is set before
    ''' Save so the saved data includes it, and ClearControls runs last so its DEL count finds the
    ''' row and keeps Apply enabled.
    ''' </summary>
    Private Sub DeleteSelectedRows()
        Dim drwSelected As DataRow

        drwSelected = GetSelectedRetrievalRow()
        If ClassModule.IsConstructed(Of DataRow)(drwSelected) = True Then
            drwSelected.Item("DEL") = True
            btnApply.Enabled = True
            Save(True)
            Call LoadRetrievalsDataGridView()
            ClearControls()
        End If
    End Sub

    Private Sub grdDefaults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDefaults.DoubleClick
        OpenDefaults()
    End Sub

    ''' <summary>
    ''' Maps the selected defaults row's TypeCode to a mode: W gives 1 with an empty code, S gives 2
    ''' and C gives 3, each with the row's Code. Any other type exits without opening anything. The
    ''' ReloadDefaults handler is attached before the window is opened.
    ''' </summary>
    Private Sub OpenDefaults()
        Dim blnDisableHistoryForm As Boolean
        Dim objCreatedInfo As GARSAZAExcelBaseForm
        Dim sltParameters As SortedList = New SortedList()
        Dim hshVariables As Hashtable = New Hashtable
        Dim intMode As Integer
        Dim strCode As String
        Dim dgr As DataGridViewRow

        hshVariables.Add(mstrCodeName, mshActive.Name)

        dgr = GetSelectedDefaultsDataGridRow()
        If ClassModule.IsConstructed(Of DataGridViewRow)(dgr) = True Then
            Dim strTypeCode As String
            strTypeCode = StdFuncs.DenullString(dgr.Cells("TypeCode").Value)

            Try
                Select Case strTypeCode
                    Case "W"
                        intMode = 1
                        strCode = ""
                    Case "S"
                        intMode = 2
                        strCode = StdFuncs.DenullString(dgr.Cells("Code").Value)
                    Case "C"
                        intMode = 3
                        strCode = StdFuncs.DenullString(dgr.Cells("Code").Value)
                    Case Else
                        Exit Sub
                End Select

                sltParameters.Add("Application", ThisApplication)
                sltParameters.Add("Workbook", ThisWorkbook)
                sltParameters.Add("USIWorkbook", mobjGARSAZAWorkbook)
                sltParameters.Add("OrgCode", mstrOrgCode)
                sltParameters.Add("Mode", intMode)
                sltParameters.Add("WorkbookDefaults", mtblWorkbook)
                sltParameters.Add("SheetDefaults", mtblWorkSheets)
                sltParameters.Add("ColumnDefaults", mtblColumns)
                sltParameters.Add("RowRetrievals", mtblRows)
                sltParameters.Add("CellRetrievals", mtblCells)
                sltParameters.Add("Source", mtblSources)
                ' Every case that reaches this point sets intMode to 1, 2 or 3, so Code is always
                ' passed; for W it is the empty string.
                If intMode >= 1 Then
                    sltParameters.Add("Code", strCode)
                End If

                objCreatedInfo = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdGLDefaults), sltParameters, blnDisableHistoryForm, True, Nothing)

                Call AddEventHandler(objCreatedInfo, "ReloadDefaults", New USIEventHandler(AddressOf ReloadDefaults))

                WindowManager.Ref.OpenWindow(objCreatedInfo, True)

            Catch ex As Exception
                Call ErrorHandler.LogException(ex, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After reloading reference data and defaults, enablement is run with mblnLoaded briefly
    ''' False, so load-only branches such as the inherited-period branch in EnableFYP run again.
    ''' mblnLoaded is then set back to True.
    ''' </summary>
    Private Sub ReloadDefaults(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
        Call SetReferenceVariables()
        Call LoadDefaults()
        mblnLoaded = False
        Call EnableDisableControls()
        mblnLoaded = True

    End Sub

    ''' <summary>
    ''' Both status combos are loaded from the same table, sorted ascending by status code, so From
    ''' and To offer the same choices in the same order. The row filter is cleared and the changes
    ''' are accepted first.
    ''' </summary>
    Private Sub LoadStatusEV130()
        Dim tblDataMap As DataTable

        tblDataMap = InternalAccess.GetTableDatamap(TableDatamaps.EV130StatusCodes, mstrOrgCode)
        tblDataMap.DefaultView.RowFilter = ""
        tblDataMap.DefaultView.Sort = "EV130_STATUS_CODE ASC"
        tblDataMap.AcceptChanges()

        cboStatusFrom.LoadColorCombo(tblDataMap, String.Empty, True)
        cboStatusTo.LoadColorCombo(tblDataMap, String.Empty, True)

    End Sub

    ''' <summary>
    ''' Binds class, category and type to their datamaps: each shows the description column and
    ''' stores the code column, with the same phrase settings for all three.
    ''' </summary>
    Private Sub LoadEventCatClassType()
        Dim objMain As New EBMSSpreadsheetDataModel
        Dim dctOrgs As New Dictionary(Of String, String)
        Dim tblDatamap As DataTable

        tblDatamap = InternalAccess.GetTableDatamap(TableDatamaps.EV210EventClass, OrgCode)
        mltClass.BindControl(tblDatamap.DefaultView, "EV210_EVT_CLS_DESC", "EV210_EVT_CLASS", Phrases.LookUp(1009), True, True, Phrases.LookUp(1010), True)

        tblDatamap = InternalAccess.GetTableDatamap(TableDatamaps.EV205EventCategory, OrgCode)
        mltCategory.BindControl(tblDatamap.DefaultView, "EV205_EVT_CAT_DESC", "EV205_EVT_CATEGORY", Phrases.LookUp(1009), True, True, Phrases.LookUp(1010), True)

        tblDatamap = InternalAccess.GetTableDatamap(TableDatamaps.EV215EventType, OrgCode)
        mltType.BindControl(tblDatamap.DefaultView, "EV215_EVT_TYP_DESC", "EV215_EVT_TYPE", Phrases.LookUp(1009), True, True, Phrases.LookUp(1010), True)
    End Sub

    Private Sub cboSource_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboSource.USISelectionChanged
        If mblnLoaded Then
            EnableAddEditControls()
        End If
    End Sub

    ''' <summary>
    ''' Checking Summary clears and locks the To account. Unchecking unlocks it and, if it is empty,
    ''' copies the From account into it; for example, From "1000" and an empty To give To "1000"
    ''' before SetAccount2 runs.
    ''' </summary>
    Private Sub chkSummary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSummary.CheckedChanged
        If chkSummary.Checked = True Then
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtAccountTo.Enabled = False
        Else
            txtAccountTo.Enabled = True
            If txtAccountTo.Text = String.Empty Then
                txtAccountTo.Text = txtAccountFrom.Text
                Call SetAccount2(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub cboGroup_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboGroup.USISelectionChanged
        If mblnLoaded Then
            LoadSources()
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen event to the filters. For an event ID above 0, the filters are cleared
    ''' without reloading the picker, locked, and filled from the event row. An event row that is
    ''' not found shows a phrase and disables SelectFunction. ID 0 unlocks the filters again.
    ''' </summary>
    Private Sub SetEvent(ByVal sender As System.Object, ByVal e As EventSelectedEventArgs)
        Dim sbdMessage As Text.StringBuilder
        Dim intEvent As Integer
        Dim dteEventStartDate As Date
        Dim strSelectedValue As String
        Dim dr As DataRow

        sbdMessage = New Text.StringBuilder

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Try
            intEvent = StdFuncs.DenullInteger(SelectEvent.EventID)

            'AA-002 issue 365, fix
            dr = GetEventRow(mstrOrgCode, intEvent)

            If intEvent > 0 Then
                ClearEventControls(False)
                mltCategory.Enabled = False
                mltClass.Enabled = False
                mltType.Enabled = False
                cboStatusFrom.Enabled = False
                cboStatusTo.Enabled = False
                objEndDateFrom.Enabled = False
                objEndDateTo.Enabled = False

                If dr IsNot Nothing Then
                    strSelectedValue = StdFuncs.DenullString(dr("EV200_EVT_CATEGORY"))
                    mltCategory.SetSelectedValue(strSelectedValue)

                    strSelectedValue = StdFuncs.DenullString(dr("EV200_EVT_CLASS"))
                    mltClass.SetSelectedValue(strSelectedValue)

                    strSelectedValue = StdFuncs.DenullString(dr("EV200_EVT_TYPE"))
                    mltType.SetSelectedValue(strSelectedValue)

                    strSelectedValue = StdFuncs.DenullString(dr("EV200_EVT_STATUS"))
                    cboStatusFrom.SetSelectedValue(strSelectedValue)
                    ' The event's single status is used for both ends of the status range.
                    cboStatusTo.SetSelectedValue(strSelectedValue)

                    dteEventStartDate = StdFuncs.DenullDateTime(dr("EV200_EVT_OUT_DATE"))
                    ' A date equal to NullDate leaves both date bounds in the cleared state set by
                    ' ClearEventControls.
                    If dteEventStartDate <> GARSAZAConstants.NullDate Then
                        objEndDateFrom.SetDate(dteEventStartDate, False)
                        objEndDateTo.SetDate(dteEventStartDate, False)
                    End If

                    strSelectedValue = StdFuncs.DenullString(dr("EV200_EVT_DESC"))
                    lblEventDesc.Text = strSelectedValue

                    If mobjRow IsNot Nothing AndAlso mblnLoaded = False Then
                        Dim intFunction As Integer

                        intFunction = StdFuncs.DenullInteger(mobjRow("Function"))
                    End If
                    SelectFunction.Enabled = True

                Else
                    lblEventDesc.Text = Phrases.LookUp(1041)
                    SelectFunction.Enabled = False

                End If

            Else
                SelectFunction.Enabled = False
                lblEventDesc.Text = ""
                mltCategory.Enabled = True
                mltClass.Enabled = True
                mltType.Enabled = True
                cboStatusFrom.Enabled = True
                cboStatusTo.Enabled = True
                objEndDateFrom.Enabled = True
                objEndDateTo.Enabled = True
            End If
        Finally
            ' Runs in Finally, so the applied event ID is recorded and the cursor is restored even
            ' if the lookup throws.
            mintEvent = SelectEvent.EventID
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Reapplies the event only when the picker's ID differs from the last one SetEvent recorded,
    ''' so a refresh with the same event does not reset the filters.
    ''' </summary>
    Private Sub SelectEvent_RefreshSelectedEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectEvent.RefreshSelectedEvent
        If mintEvent <> SelectEvent.EventID Then
            SetEvent(Me, Nothing)
        End If
    End Sub

    Private Sub nmkEvent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nmkEvent.TextChanged

        mblnValueChanged = True

    End Sub

    ''' <summary>
    ''' A True argument also reloads the picker with event 0. SetEvent passes False so the event
    ''' just chosen stays selected.
    ''' </summary>
    Private Sub ClearEventControls(ByVal ablnClearEventControl)
        If ablnClearEventControl Then
            Call SelectEvent.LoadEvent(mstrOrgCode, 0)
        End If
        lblEventDesc.Text = ""
        mltCategory.SetSelectedValue("")
        mltClass.SetSelectedValue("")
        mltType.SetSelectedValue("")
        cboStatusTo.SetSelectedValue(String.Empty)
        cboStatusFrom.SetSelectedValue(String.Empty)
        objEndDateTo.SetDate(0, True)
        objEndDateFrom.SetDate(0, True)
    End Sub

    ''' <summary>
    ''' Decides where event information comes from, based on cboUseEvent. R, L or empty use no
    ''' defaults row, W uses the workbook row {"W","*"}, S uses this sheet's row, and C uses the
    ''' column. When no row exists, a message is shown and the choice falls back to R in Row mode or
    ''' L otherwise.
    ''' </summary>
    Private Sub EnableEventInfo()
        Dim dr As DataRow
        Dim strUseEvents As String
        Dim objError As COMException

        dr = Nothing

        Try
            strUseEvents = cboUseEvent.SelectedValue

            If strUseEvents = "R" OrElse strUseEvents = "L" OrElse strUseEvents = String.Empty Then
                Call EnableEventControls(Nothing)
            ElseIf strUseEvents = "W" Then
                ' Rows.Find with two values requires mtblDefaults to have a two-column primary key
                ' of type and code.
                dr = mtblDefaults.Rows.Find(New Object() {"W", "*"})
                If dr IsNot Nothing Then
                    Call EnableEventControls(dr)
                Else
                    Call MsgBox(Phrases.LookUp(1037), MsgBoxStyle.OkOnly, Phrases.LookUp(1040))
                    cboUseEvent.SetSelectedValue(IIf(mstrMode = Mode.Row, "R", "L"))
                End If
            ElseIf strUseEvents = "S" Then
                dr = mtblDefaults.Rows.Find(New Object() {"S", mstrCodeName})
                If dr IsNot Nothing Then
                    Call EnableEventControls(dr)
                Else
                    Call MsgBox(Phrases.LookUp(1037), MsgBoxStyle.OkOnly, Phrases.LookUp(1040))
                    cboUseEvent.SetSelectedValue(IIf(mstrMode = Mode.Row, "R", "L"))
                End If
            ElseIf strUseEvents = "C" Then
                If mstrMode = Mode.Cell Then
                    Try
                        ' In Cell mode, the key is the Excel name on the active cell's whole
                        ' column. If that column has no name, the COMException is caught and the
                        ' lookup counts as not found.
                        dr = mtblDefaults.Rows.Find(New Object() {"C", CType(mrngActive.EntireColumn.Name, Excel.Name).Name})
                    Catch objError
                        dr = Nothing
                    End Try
                Else
                    Dim drs As DataRow()

                    ' Outside Cell mode, the first column default for this sheet with a non-empty
                    ' UseTransInfo satisfies C. The controls are still enabled without a row,
                    ' because only Cell mode passes the row on.
                    drs = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")
                    For Each drCol As DataRow In drs
                        If StdFuncs.DenullString(drCol("UseTransInfo")) <> String.Empty Then
                            dr = drCol
                            Exit For
                        End If
                    Next
                End If
                If dr IsNot Nothing Then
                    If mstrMode = Mode.Cell Then
                        Call EnableEventControls(dr)
                    Else
                        Call EnableEventControls(Nothing)
                    End If
                Else
                    Call MsgBox(Phrases.LookUp(1037), MsgBoxStyle.OkOnly, Phrases.LookUp(1040))
                    cboUseEvent.SetSelectedValue(IIf(mstrMode = Mode.Row, "R", "L"))
                End If
            End If

        Catch ex As Exception
            Call ErrorHandler.LogException(ex, True)
        End Try
    End Sub

End Class
