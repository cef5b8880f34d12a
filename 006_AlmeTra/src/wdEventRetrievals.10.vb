' Handles the event retrieval editor form. SaveUtilization and SaveIssue copy the utilization and
' issue controls into the current row mobjRow. ValidateRetrieval checks the entered ranges and
' stops at the first failure, showing a message. The rest clears the controls, shows or hides the
' fiscal period controls, saves the splitter positions and selected tab into the settings XML, and
' opens the defaults editor, which calls back through ReloadDefaults. Most selection handlers do
' nothing until mblnLoaded is True, and ReloadDefaults clears that flag while
' EnableDisableControls runs, so those handlers stay quiet during that call.
Imports System.ComponentModel
Imports System.Xml

Imports Microsoft.VisualBasic.FileIO
Imports Bratelin.GARSAZAServices.GARSAZAOffice
Imports GARSAZAWinForms = GARSAZAOffice_Winforms
Imports GARSAZAStdFuncs = GARSAZAStandardFuncs
Imports Bratelin.GARSAZAServices

Imports Bratelin.Application.SpaceScheduling.DataTransferObjects

Partial Public Class wdEventRetrievals
    Inherits GARSAZAExcelBaseForm

#Region "Save"
    ''' <summary>
    ''' Copies the utilization tab into mobjRow. Each column takes its control's value only while
    ''' that control is enabled; otherwise it is overwritten with "" (or DBNull for dates), so a
    ''' disabled control never leaves an earlier value in the row. When the whole group is disabled,
    ''' every utilization column is cleared in one pass.
    ''' </summary>
    Private Sub SaveUtilization()
        With mobjRow
            If grpUtilization.Enabled Then
                .Item("UseUtilization") = StdFuncs.DenullString(cboUseUtilization.SelectedValue)
                If mltBookSpace.Enabled Then
                    ' Multi-select lists return their selection as a single value through
                    ' GetSelectedValues, called with the same arguments for every list in this
                    ' method.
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
                    .Item("Capacity") = StdFuncs.DenullString(cboCapacity.SelectedValue)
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

                ' Only the From combo's Enabled state is tested; the To status is saved or cleared
                ' together with it as one pair.
                If cboBookStatusFrom.Enabled Then
                    .Item("BookStatusFrom") = StdFuncs.DenullString(cboBookStatusFrom.SelectedValue)
                    .Item("BookStatusTo") = StdFuncs.DenullString(cboBookStatusTo.SelectedValue)
                Else
                    .Item("BookStatusFrom") = ""
                    .Item("BookStatusTo") = ""
                End If

                ' Only From is tested for a valid date here. ValidateRetrieval rejects a pair
                ' where either side is filled but not both valid, so the two columns are written
                ' together or both set to DBNull.
                If objBookDateFrom.Enabled AndAlso objBookDateFrom.IsValidDate Then
                    .Item("BookDateFrom") = objBookDateFrom.GetDate()
                    .Item("BookDateTo") = objBookDateTo.GetDate()
                Else
                    .Item("BookDateFrom") = DBNull.Value
                    .Item("BookDateTo") = DBNull.Value
                End If
            Else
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

    'Logic: issue fields loaded in garsaza sp/s are specified by issue class, issue type and issue seq.
    'Control cboIssueMaster contains issue class, issue type, and issue description to allow users to pick from list that they will recognize.
    'Control cboIssueDetail contains issue seq and issue field description.
    Private Sub SaveIssue()
        ' Holds the value of cboIssueMaster, in which the first character is the issue class and
        ' the next two are the issue type.
        Dim strIssueClassType As String
        Dim strIssueClass As String
        Dim strIssueType As String

        With mobjRow
            If grpIssues.Enabled Then
                strIssueClassType = StdFuncs.DenullString(cboIssueMaster.SelectedValue)
                If strIssueClassType = String.Empty Then
                    strIssueClass = ""
                    strIssueType = ""
                Else
                    ' A value such as "ABC" splits into class "A" and type "BC". A non-empty value
                    ' must have at least three characters, or Substring throws.
                    strIssueClass = strIssueClassType.Substring(0, 1)
                    strIssueType = strIssueClassType.Substring(1, 2)
                End If
                .Item("IssueClass") = strIssueClass
                .Item("IssueType") = strIssueType
                ' The sequence comes from the detail combo's value, and the field column stores
                ' the detail combo's displayed text rather than a code.
                .Item("IssueSeq") = StdFuncs.DenullInteger(cboIssueDetail.SelectedValue)
                .Item("IssueField") = cboIssueDetail.Text
            Else
                .Item("IssueClass") = String.Empty
                .Item("IssueType") = String.Empty
                ' When the group is disabled, the sequence becomes DBNull, while the text columns
                ' become empty strings.
                .Item("IssueSeq") = DBNull.Value
                .Item("IssueField") = String.Empty
            End If
        End With
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Runs the checks in a fixed order and returns False at the first one that fails, after
    ''' showing the matching phrase and, for some checks, focusing the offending control. It returns
    ''' True only when every applicable check passes.
    ''' </summary>
    Private Function ValidateRetrieval() As Boolean
        Dim strFromYear As String = Nothing
        Dim strToYear As String = Nothing

        If mblnGLEnabled Then 'if app is either gl alone or gl in suite


            ' The fiscal period pair must be both empty or both chosen; a single empty end is
            ' rejected.
            If Not mblnDisableFYP Then 'if fyp is not disabled in datamap 053B
                strFromYear = StdFuncs.DenullString(cboBegFYP.SelectedValue)
                strToYear = StdFuncs.DenullString(cboEndFYP.SelectedValue)
                If strFromYear = String.Empty AndAlso strToYear <> String.Empty _
                    OrElse strFromYear <> String.Empty AndAlso strToYear = String.Empty Then
                    Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1021), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1022))
                    cboBegFYP.Focus()
                    Return False
                End If
            End If
            ' When FYP is disabled, both strings stay Nothing, which VB compares as equal empty
            ' strings, so this passes. This is a string comparison, so it orders correctly for
            ' equal-width values in the yyyyPP form, e.g. "202403" < "202411".
            If strToYear < strFromYear Then
                Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1020), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1022))
                Return False
            End If

        End If

        ' An empty pair is accepted. If either date is entered, both must be valid and From must
        ' not be later than To; equal dates pass.
        If objEndDateFrom.Enabled Then
            If Not objEndDateFrom.IsNull OrElse Not objEndDateTo.IsNull Then
                If Not objEndDateFrom.IsValidDate OrElse Not objEndDateTo.IsValidDate OrElse objEndDateFrom.GetDate() > objEndDateTo.GetDate() Then
                    Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1046), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1076))
                    objEndDateFrom.Focus()
                    Return False
                End If
            End If
        End If
        ' Booking dates are checked only when the utilization tab is present in tabMain.
        If tabMain.TabPages.Contains(tabUtilization) AndAlso objBookDateFrom.Enabled Then
            If Not objBookDateFrom.IsNull OrElse Not objBookDateTo.IsNull Then
                If Not objBookDateFrom.IsValidDate OrElse Not objBookDateTo.IsValidDate OrElse objBookDateFrom.GetDate() > objBookDateTo.GetDate() Then
                    Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1097), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1076))
                    objBookDateFrom.Focus()
                    Return False
                End If
            End If
        End If
        ' Applies the same empty-or-valid-ordered rule to the transaction date pair.
        If objTransDateFrom.Enabled Then
            If Not objTransDateFrom.IsNull OrElse Not objTransDateTo.IsNull Then
                If Not objTransDateFrom.IsValidDate OrElse Not objTransDateTo.IsValidDate OrElse objTransDateFrom.GetDate() > objTransDateTo.GetDate() Then
                    Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1098), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1076))
                    objTransDateFrom.Focus()
                    Return False
                End If
            End If
        End If
        'Check account range fields in GL tab.
        If txtAccountTo.Visible AndAlso txtAccountTo.Enabled AndAlso txtAccountFrom.Text.Trim > txtAccountTo.Text.Trim Then
            ' Account codes are compared as trimmed strings, so "100" sorts before "20". The check
            ' applies only while the To box is visible and enabled.
            Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1042), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1043))
            Return False
        ElseIf txtSubAccountTo.Visible AndAlso txtSubAccountTo.Enabled AndAlso txtSubAccountFrom.Text.Trim > txtSubAccountTo.Text.Trim Then
            ' Because this is an ElseIf, the subaccount range is checked only when the account
            ' range passed.
            Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1044), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1045))
            Return False
        End If

        'Require a source for retrieval
        If (mstrMode = Mode.Cell AndAlso CStr(cboUseSource.SelectedValue) = "L") _
            OrElse (mstrMode = Mode.Row AndAlso CStr(cboUseSource.SelectedValue) = "R") Then
            ' A source is required only for a cell retrieval whose use-source value is "L", or a
            ' row retrieval whose value is "R".
            If StdFuncs.DenullString(cboSource.SelectedValue) = String.Empty Then
                Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1025), MessageBoxButtons.OK, GARSAZAOffice.Phrases.LookUp(1027))
                Return False
            End If
        End If

        Return True

    End Function
#End Region

#Region "User Interface"
    ''' <summary>
    ''' Shared by three checkboxes and dispatched by control name. Checking a box loads its list;
    ''' unchecking does nothing.
    ''' </summary>
    Private Sub chkLoadCustomers_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles chkLoadCustomers.CheckedChanged, chkCustomers2.CheckedChanged, chkLoadResources.CheckedChanged

        Dim objSender As CheckBox = CType(sender, CheckBox)
        Select Case objSender.Name
            Case "chkLoadCustomers"
                If objSender.Checked Then
                    LoadCustomers("cboCustomers")
                End If
            Case "chkCustomers2"
                If objSender.Checked Then
                    LoadCustomers("cboCustomers2")
                End If
            Case "chkLoadResources"
                If objSender.Checked Then
                    LoadResources(String.Empty)
                    ' The resources checkbox hides itself after loading, so resources can be
                    ' loaded this way only once per display of the box.
                    chkLoadResources.Visible = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Prompts only while btnApply is enabled. Yes saves and keeps the form open if Save returns
    ''' False; No closes without saving; Cancel keeps the form open.
    ''' </summary>
    Private Sub wdEventRetrievals_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim buttonSelected As DialogResult
        If btnApply.Enabled Then
            buttonSelected = Utils.MsgBox(GARSAZAOffice.Phrases.LookUp(1002), MessageBoxButtons.YesNoCancel, GARSAZAOffice.Phrases.LookUp(1003))
            Select Case buttonSelected
                Case Windows.Forms.DialogResult.Yes
                    If Not Save(False) Then
                        e.Cancel = True
                    End If
                Case Windows.Forms.DialogResult.No

                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        ClearControls()
    End Sub

    ''' <summary>
    ''' Resets every filter control on all tabs, reloads the event list for the organisation, and
    ''' clears the grid selection. It then recomputes enablement through EnableDisableControls once
    ''' the values are cleared.
    ''' </summary>
    Private Sub ClearControls()
        Try

            txtAccountFrom.Text = ""
            lblFromAccountVal.Text = ""
            txtAccountTo.Enabled = True
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            chkSummary.Checked = False
            chkFromSub.Checked = False
            txtSubAccountFrom.Text = ""
            txtSubAccountTo.Text = ""
            mltAccountType.SetSelectedValue(String.Empty)
            mltMainAccount.SetSelectedValue(String.Empty)
            mltRptGroup.SetSelectedValue(String.Empty)
            mltRptCategory.SetSelectedValue(String.Empty)
            mltAnalysis1.SetSelectedValue(String.Empty)
            mltAnalysis2.SetSelectedValue(String.Empty)
            mltAnalysis3.SetSelectedValue(String.Empty)
            mltAnalysis4.SetSelectedValue(String.Empty)
            mltAnalysis5.SetSelectedValue(String.Empty)
            mltAnalysis6.SetSelectedValue(String.Empty)
            mltAnalysis7.SetSelectedValue(String.Empty)
            mltAnalysis8.SetSelectedValue(String.Empty)
            mltAnalysis9.SetSelectedValue(String.Empty)
            mltAnalysis10.SetSelectedValue(String.Empty)
            mltAnalysis11.SetSelectedValue(String.Empty)
            mltAnalysis12.SetSelectedValue(String.Empty)
            mltTA1.SetSelectedValue(String.Empty)
            mltTA2.SetSelectedValue(String.Empty)
            mltTA3.SetSelectedValue(String.Empty)
            mltTA4.SetSelectedValue(String.Empty)
            mltTA5.SetSelectedValue(String.Empty)
            mltTA6.SetSelectedValue(String.Empty)
            mltMRC.SetSelectedValue(String.Empty)
            mltBook.SetSelectedValue(String.Empty)
            mltDimension01.SetSelectedValue(String.Empty)
            mltDimension02.SetSelectedValue(String.Empty)


            mltType.SetSelectedValue(String.Empty)
            ' Reloads the events combo with 0 for the organisation instead of just clearing its
            ' selection.
            cboEvents.LoadEvent(mstrOrgCode, 0)
            mltCategory.SetSelectedValue(String.Empty)
            mltClass.SetSelectedValue(String.Empty)
            cboBegFYP.SetSelectedValue(String.Empty)
            cboEndFYP.SetSelectedValue(String.Empty)
            nmkRelYear.SetValue(0)
            nmkRelPeriod.SetValue(0)
            ' Dates are reset with SetDate(0, True), the same call used for every date pair here.
            objEndDateFrom.SetDate(0, True)
            objEndDateTo.SetDate(0, True)
            cboStatusFrom.SetSelectedValue(String.Empty)
            cboStatusTo.SetSelectedValue(String.Empty)
            lblEventDesc.Text = ""

            mltTransType.SetSelectedValue(String.Empty)
            mltTransMethod.SetSelectedValue(String.Empty)
            mltTransSource.SetSelectedValue(String.Empty)
            txtARCustomer.Text = ""
            lblARCustomerVal.Text = ""
            objTransDateFrom.SetDate(0, True)
            objTransDateTo.SetDate(0, True)

            mltOrdDepartment.SetSelectedValue(String.Empty)
            mltOrdHdrDepartment.SetSelectedValue(String.Empty)
            SelectResource.SetValue(0)
            cboEventResources.SetSelectedValue(String.Empty)
            cboItemStatus.SetSelectedValue(String.Empty)
            cboBillable.SetSelectedValue(String.Empty)
            mltFuncClass.SetSelectedValue(String.Empty)
            mltFuncType.SetSelectedValue(String.Empty)
            lblOrdCustomerVal.Text = ""

            cboIssueMaster.SetSelectedValue("")
            ' Called directly so the issue detail list follows the cleared master selection.
            LoadIssueMasterDetail()
            chkReverse.Checked = False
            grdRetrievals.ClearSelection()

            EnableDisableControls()
            mblnSummaryAccount = False
            ' btnApply stays enabled only if some retrieval rows are still marked DEL = True.
            ' Compute counts them, and DenullInteger turns a DBNull result into 0.
            If StdFuncs.DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then btnApply.Enabled = False
            mblnDataChanged = False

        Catch ex As Exception
            ' An exception is logged, and the controls after the failing line are not reset.
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles three cases. With GL enabled and FYP allowed, the period combos are shown, and in
    ''' cell mode the relative year and period controls are hidden. With GL enabled but FYP
    ''' disabled, the combos are hidden and the label shows the stored period, set up only before
    ''' mblnLoaded is set. Without GL, both period and account groups are disabled.
    ''' </summary>
    Private Sub EnableFYP()
        If mblnGLEnabled Then
            If Not mblnDisableFYP Then
                'FY and FP are available for selection in the time period tab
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
                If Not mblnLoaded Then
                    'FY and FP are hidden in the time period tab.
                    'the label holds the period number so that we can distinguish between different groups
                    'of concurrent periods.
                    cboBegFYP.Visible = False
                    cboEndFYP.Visible = False
                    lblSepPeriod.Visible = False
                    nmkRelYear.Visible = True
                    nmkRelPeriod.Visible = True
                    lblRelPeriod.Visible = True
                    lblFYPVal.Visible = True

                    ' The stored value "P" shows a fixed phrase in the label. Any other value is
                    ' placed into the hidden combos and formatted through SetFiscalPeriodLabel.
                    If mstrBegFYP = "P" Then
                        lblFYPVal.Text = GARSAZAOffice.Phrases.LookUp(1023)
                    Else
                        cboBegFYP.SetSelectedValue(mstrBegFYP)
                        cboEndFYP.SetSelectedValue(mstrEndFYP)
                        SetFiscalPeriodLabel(mstrBegFYP, mstrEndFYP)
                    End If


                    nmkRelYear.Enabled = True
                    nmkRelPeriod.Enabled = True
                    lblRelPeriod.Enabled = True

                End If
            End If
        Else
            grpFYP.Enabled = False
            grpGLAccounts.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the period label from yyyyPP strings. For example, "202403" becomes "2024-03",
    ''' followed by the month of that period's end date and its status, e.g. "2024-03 (Mar)
    ''' (status)". If the end differs, it appends " - 2024-05 (May) (status)".
    ''' </summary>
    Private Sub SetFiscalPeriodLabel(ByVal astrBegFYP As String, ByVal astrEndFYP As String)
        Dim intYear As Integer
        Dim intPeriod As Integer
        Dim strFyp As String
        Dim intEndYear As Integer
        Dim intEndPeriod As Integer
        Dim strEndFyp As String
        Dim drRows As DataRow
        Dim strMonth As String
        Dim strStatus As String

        Dim strEndMonth As String
        Dim strEndStatus As String

        If mblnGLEnabled Then
            If astrBegFYP <> String.Empty Then
                ' The string halves are converted to Integer implicitly, so the value needs at
                ' least six characters with digits in both parts.
                intYear = astrBegFYP.Substring(0, 4)
                intPeriod = astrBegFYP.Substring(4, 2)
                strFyp = intYear.ToString("0000") & "-" & intPeriod.ToString("00")
                ' Rows.Find looks up the period by mtblPeriods' primary key. When no row matches,
                ' only the "yyyy-PP" text is shown.
                drRows = mtblPeriods.Rows.Find(astrBegFYP)
                lblFYPVal.Text = strFyp

                If Not drRows Is Nothing Then
                    ' The month abbreviation is formatted with "MMM", so it follows the current
                    ' culture.
                    strMonth = StdFuncs.DenullDateTime(drRows.Item("MM012_PERIOD_ENDATE")).ToString("MMM")
                    strStatus = StdFuncs.DenullString(drRows.Item("MM012_PERIOD_STS"))
                    ' Statuses C, A and O are replaced by phrases; any other code is shown as
                    ' stored.
                    If strStatus = "C" Then
                        strStatus = GARSAZAOffice.Phrases.LookUp(1051)
                    ElseIf strStatus = "A" Then
                        strStatus = GARSAZAOffice.Phrases.LookUp(1052)
                    ElseIf strStatus = "O" Then
                        strStatus = GARSAZAOffice.Phrases.LookUp(1053)
                    End If

                    lblFYPVal.Text &= " (" & strMonth & ") (" & strStatus & ")"

                End If

            End If
            ' When the end equals the start, only the start is shown, so a single period does not
            ' read "2024-03 - 2024-03".
            If astrEndFYP <> String.Empty AndAlso astrEndFYP <> astrBegFYP Then
                intEndYear = astrEndFYP.Substring(0, 4)
                intEndPeriod = astrEndFYP.Substring(4, 2)
                strEndFyp = intEndYear.ToString("0000") & "-" & intEndPeriod.ToString("00")
                ' Appends to whatever the label already holds, so this relies on the start branch
                ' having set the text first.
                lblFYPVal.Text &= " - " & strEndFyp

                drRows = mtblPeriods.Rows.Find(astrEndFYP)
                If Not drRows Is Nothing Then

                    strEndMonth = StdFuncs.DenullDateTime(drRows.Item("MM012_PERIOD_ENDATE")).ToString("MMM")
                    strEndStatus = StdFuncs.DenullString(drRows.Item("MM012_PERIOD_STS"))
                    If strEndStatus = "C" Then
                        strEndStatus = GARSAZAOffice.Phrases.LookUp(1051)
                    ElseIf strEndStatus = "A" Then
                        strEndStatus = GARSAZAOffice.Phrases.LookUp(1052)
                    ElseIf strEndStatus = "O" Then
                        strEndStatus = GARSAZAOffice.Phrases.LookUp(1053)
                    End If

                    lblFYPVal.Text &= " (" & strEndMonth & ") (" & strEndStatus & ")"
                End If
            End If
        End If
    End Sub

    Private Sub txtAccount_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtAccountFrom.Leave, txtAccountTo.Leave
        ' Both boxes share this handler, and the sender decides which account setter runs.
        If sender Is txtAccountFrom Then
            SetAccount1(txtAccountFrom, Nothing)
        Else
            SetAccount2(txtAccountTo, Nothing)
        End If
    End Sub

    'Subaccount fields are irrelevant when all sub accounts selected.
    Private Sub chkFromSub_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkFromSub.CheckedChanged
        ' Unchecking also empties both subaccount boxes, so a disabled range carries no values
        ' into the retrieval.
        If chkFromSub.Checked Then 'Subaccounts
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

#End Region

#Region "XML Event Procedures"
    ''' <summary>
    ''' Saves each splitter as a percentage of its container's height. For example, panTop at 150 in
    ''' a 600-high container gives 25. An existing element is updated only for values from 1 to 99.
    ''' </summary>
    Private Sub wdEventRetrievals_BeforeSaveSettings(ByVal sender As Object, ByVal e As GARSAZAEventArgs) Handles Me.BeforeSaveSettings
        Dim intBarPos As Integer
        Dim xmlNew As XmlElement

        intBarPos = CInt(panTop.Height / panContainer.Height * 100)
        Try
            If intBarPos > 0 AndAlso intBarPos < 100 Then OtherSettings("")("VerticalBar1Position").InnerText = intBarPos
        Catch ex As NullReferenceException
            xmlNew = OtherSettings("").OwnerDocument.CreateElement("VerticalBar1Position")
            xmlNew.InnerText = intBarPos
            OtherSettings("").AppendChild(xmlNew)
        End Try

        intBarPos = CInt(grdRetrievals.Height / panBottom.Height * 100)
        Try
            If intBarPos > 0 AndAlso intBarPos < 100 Then OtherSettings("")("VerticalBar2Position").InnerText = intBarPos
        Catch ex As NullReferenceException
            xmlNew = OtherSettings("").OwnerDocument.CreateElement("VerticalBar2Position")
            xmlNew.InnerText = intBarPos
            OtherSettings("").AppendChild(xmlNew)
        End Try

        ' The selected tab is recorded in the same save so the form can reopen on it.
        SetDefaultTab()
    End Sub

    ''' <summary>
    ''' Maps the selected tab to its constant in the DefaultTab element. A tab not listed leaves the
    ''' stored value unchanged, and the element must already exist.
    ''' </summary>
    Private Sub SetDefaultTab()
        Select Case tabMain.SelectedTab.Name
            Case tabAnalysis.Name
                OtherSettings("DefaultTab").InnerText = ConAnalysis
            Case tabEvent.Name
                OtherSettings("DefaultTab").InnerText = ConEvent
            Case tabGL.Name
                OtherSettings("DefaultTab").InnerText = ConGLAccounts
            Case tabIssues.Name
                OtherSettings("DefaultTab").InnerText = ConIssues
            Case tabOrders.Name
                OtherSettings("DefaultTab").InnerText = ConOrders
            Case tabReceivables.Name
                OtherSettings("DefaultTab").InnerText = ConReceivables
            Case tabUtilization.Name
                OtherSettings("DefaultTab").InnerText = ConUtilization
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same percentage formula as the settings save. Moves made before mblnLoaded is set
    ''' are not recorded.
    ''' </summary>
    Private Sub objDefaultsSplit_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles objDefaultsSplit.SplitterMoved
        If mblnLoaded Then
            mintDefaultsSplitter = CInt(panTop.Height / panContainer.Height * 100)
        End If
    End Sub

    Private Sub objSplitRetrievals_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles objSplitRetrievals.SplitterMoved
        If mblnLoaded Then
            mintRetrievalsSplitter = CInt(grdRetrievals.Height / panBottom.Height * 100)
        End If
    End Sub
#End Region

#Region "Defaults"
    Private Sub cboUseEvent_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboUseEvent.USISelectionChanged
        ' Event info controls are recomputed only after loading, so selections made while filling
        ' the form have no side effects.
        If mblnLoaded Then EnableEventInfo()
    End Sub

    Private Sub cboUseUtilization_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboUseUtilization.USISelectionChanged
        If mblnLoaded Then
            ' Utilization controls apply only to the two utilization workbook types; for others
            ' the selection is ignored.
            If mobjType = AddIns.Constants.WorkbookType.wsEventUtilizationRetrieval _
                    OrElse mobjType = AddIns.Constants.WorkbookType.wsOrganizationPreviewUtilizationRetrieval Then
                EnableUtilizationInfo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Situations where internal source group changes and no new group is selected.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub cboSource_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboSource.USISelectionChanged
        If mblnLoaded Then EnableAddEditControls()
    End Sub

    Private Sub cboGroup_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboGroup.USISelectionChanged
        If mblnLoaded Then
            ' A group change reloads the list of sources for that group.
            If mblnLoaded Then LoadSources()
        End If
    End Sub

    Private Sub cboIssueMaster_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboIssueMaster.USISelectionChanged
        ' Refreshes the issue detail list to match the newly chosen master.
        If mblnLoaded Then LoadIssueMasterDetail()
    End Sub

#End Region


    Private Sub grdDefaults_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles grdDefaults.DoubleClick
        OpenDefaults()
    End Sub

    ''' <summary>
    ''' Opens the defaults editor for the selected defaults row. TypeCode W maps to mode 1 with an
    ''' empty code, S to mode 2, and C to mode 3, the last two taking the row's Code. Another type,
    ''' or no constructed row, opens nothing.
    ''' </summary>
    Private Sub OpenDefaults()
        Dim objForm As GARSAZAExcelBaseForm

        Dim objArgs As SortedList = New SortedList
        Dim objHash As New Hashtable
        Dim strCode As String
        Dim intMode As Integer
        Dim objRow As DataGridViewRow
        Dim bolX As Boolean

        objHash.Add(mstrCodeName, mshActive.Name)
        objRow = GetSelectedDefaultsDataGridRow()

        If ClassModule.IsConstructed(objRow) Then
            Try
                Select Case StdFuncs.DenullString(objRow.Cells("TypeCode").Value)
                    Case "W"
                        intMode = 1
                        strCode = ""

                    Case "S"
                        intMode = 2
                        strCode = StdFuncs.DenullString(objRow.Cells("Code").Value)

                    Case "C"
                        intMode = 3
                        strCode = StdFuncs.DenullString(objRow.Cells("Code").Value)

                    Case Else
                        Exit Sub
                End Select
                ' Passes this form's workbook, organisation and every defaults and retrieval table
                ' to the new form by name.
                objArgs.Add("Application", ThisApplication)
                objArgs.Add("Workbook", ThisWorkbook)
                objArgs.Add("USIWorkbook", mobjGARSAZAWorkbook)
                objArgs.Add("OrgCode", mstrOrgCode)
                objArgs.Add("Mode", intMode)
                objArgs.Add("WorkbookDefaults", mtblWorkbook)
                objArgs.Add("SheetDefaults", mtblWorkSheets)
                objArgs.Add("ColumnDefaults", mtblColumns)
                objArgs.Add("RowRetrievals", mtblRows)
                objArgs.Add("CellRetrievals", mtblCells)
                objArgs.Add("Source", mtblSources)
                If intMode >= 1 Then
                    ' Every mode reaching this point is at least 1, so Code is always passed,
                    ' empty for workbook defaults.
                    objArgs.Add("Code", strCode)
                End If
                objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventDefaults), objArgs, bolX, True, Nothing)
                ' The editor's ReloadDefaults event is wired to this form's ReloadDefaults, so
                ' changes made there refresh this form.
                AddEventHandler(objForm, "ReloadDefaults", New USIEventHandler(AddressOf ReloadDefaults))
                WindowManager.Ref.OpenWindow(objForm, True)
            Catch ex As Exception
                ' A failure to create or open the editor is logged, and this form stays as it was.
                ErrorHandler.LogException(ex, True)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reloads the reference values and defaults, then runs EnableDisableControls with mblnLoaded
    ''' False so the selection handlers that check it do nothing during that call. The flag is set
    ''' to True afterwards whatever it was before.
    ''' </summary>
    Private Sub ReloadDefaults(ByVal sender As Object, ByVal e As GARSAZAEventArgs)
        SetReferenceVariables()
        LoadDefaults()
        mblnLoaded = False
        EnableDisableControls()
        mblnLoaded = True
    End Sub

#Region "Code Tables"
    Private Sub LoadStatusEV130()
        Dim tblEV130 As DataTable

        tblEV130 = GARSAZAOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV130)

        ' Clears any filter and sorts the shared view by status code before it is bound.
        ' AcceptChanges commits pending row changes in the table.
        tblEV130.DefaultView.RowFilter = ""
        tblEV130.DefaultView.Sort = "EV130_STATUS_CODE ASC"
        tblEV130.AcceptChanges()
        ' Both status combos are loaded from the same table, so From and To list the same codes.
        cboStatusFrom.LoadColorCombo(tblEV130, String.Empty, True)
        cboStatusTo.LoadColorCombo(tblEV130, String.Empty, True)

    End Sub

    ''' <summary>
    ''' Binds the class, category and type lists for the organisation, each on its DISPLAY and CODE
    ''' columns with the same phrases and flags.
    ''' </summary>
    Private Sub LoadEventCatClassType()
        Dim tblEvents As DataTable
        tblEvents = SpreadSheetFunctions.GetEventClasses(mstrOrgCode)
        mltClass.BindControl(tblEvents.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, GARSAZAOffice.Phrases.LookUp(1010), True)

        Dim tblEventCategories As DataTable
        tblEventCategories = SpreadSheetFunctions.GetEventCategories(mstrOrgCode)
        mltCategory.BindControl(tblEventCategories.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, GARSAZAOffice.Phrases.LookUp(1010), True)

        Dim tblEventTypes As DataTable
        tblEventTypes = SpreadSheetFunctions.GetEventTypes(mstrOrgCode)
        mltType.BindControl(tblEventTypes.DefaultView, "DISPLAY", "CODE", GARSAZAOffice.Phrases.LookUp(1009), True, True, GARSAZAOffice.Phrases.LookUp(1010), True)

    End Sub

#End Region

End Class
