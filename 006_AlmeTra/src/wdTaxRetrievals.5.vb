' Handles the editing side of a form that keeps a list of tax retrieval definitions, shown in
' grdRetrievals and backed by mtblRetrievals, with an edit row in mobjRow. Change handlers on the
' input controls flag an edit only once mblnLoaded is True, setting mblnDataChanged and enabling
' Apply, and closing treats an enabled Apply as unsaved work. The group combo drives the source
' list, and the tax code combo drives the include-no-tax checkbox. Deletions set DEL to True
' instead of removing rows, then save at once, reload the grid and reset the inputs.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Xml

Partial Public Class wdTaxRetrievals
    Inherits GARSAZAExcelBaseForm

#Region "Enum"
    Private Enum Mode
        Row = 1
        Cell = 2
    End Enum
#End Region

#Region "Form Control Methods"

    ''' <summary>
    ''' Writes the tax code choice into mobjRow. The selected value is a sequence in which 0 means
    ''' *ALL and -1 means *NONE, and any other value is looked up in mtblTaxCodes by primary key. If
    ''' the group is hidden, or nothing is selected (CType of Nothing gives 0), intResSeq stays 0
    ''' and the *ALL branch runs, because the write below tests only Enabled.
    ''' </summary>
    Private Sub SaveTaxCodeInfo()

        Dim intResSeq As Integer
        Dim strResParam As String
        Dim strResCode As String = Nothing
        Dim strResDesc As String = Nothing
        Dim strNoTx As String = ""

        If grpTaxCodes.Enabled AndAlso grpTaxCodes.Visible Then
            intResSeq = CType(cboTaxCodes.SelectedValue, Integer)
        End If

        ' Include-no-tax is recorded only for *ALL; EnableNoTaxCheckbox unchecks the box for every
        ' other choice.
        If intResSeq = 0 Then
            If chkIncludeNoTax.Checked Then
                strNoTx = "Y"
            End If
            strResParam = "*ALL"
            strResDesc = "*ALL"
            strResCode = ""
        ElseIf intResSeq = -1 Then
            strResParam = "*NONE"
            strResDesc = "*NONE"
            strResCode = ""
        Else
            Dim drTaxCodeRow As DataRow = mtblTaxCodes.Rows.Find(intResSeq)
            ' When the sequence is not in the table, the type, code and description all stay
            ' Nothing, and those are the values written.
            If drTaxCodeRow IsNot Nothing Then
                strResParam = CStr(drTaxCodeRow("EV370_NEW_RES_TYPE"))
                strResCode = CStr(drTaxCodeRow("EV370_RES_CODE"))
                strResDesc = DenullString(drTaxCodeRow("EV370_CODE_DESC"))
            End If
        End If

        With mobjRow
            If grpTaxCodes.Enabled Then
                .Item("ResSeq") = intResSeq
                .Item("ResCode") = strResCode
                .Item("ResType") = strResParam
                .Item("ResDesc") = strResDesc
                .Item("IncludeNoTax") = strNoTx
            Else
                .Item("ResSeq") = DBNull.Value
                .Item("ResCode") = String.Empty
                .Item("ResType") = String.Empty
                .Item("ResDesc") = String.Empty
                .Item("IncludeNoTax") = String.Empty
            End If
        End With

    End Sub

    ''' <summary>
    ''' Shows a message and returns False at the first failing check, in this order: end date range,
    ''' account range, sub-account range. The From/To tests compare strings rather than numbers, so
    ''' "9" against "10" counts as From greater than To. Each range check is skipped while its To
    ''' box is hidden or disabled.
    ''' </summary>
    Private Function ValidateRetrieval() As Boolean

        If Not ValidateEndDateRange() Then
            Return False
        End If

        If txtAccountTo.Visible AndAlso txtAccountTo.Enabled Then
            If txtAccountFrom.Text.Trim > txtAccountTo.Text.Trim Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1042), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
                Return False
            End If
        End If
        If txtSubAccountTo.Visible AndAlso txtSubAccountTo.Enabled Then
            If txtSubAccountFrom.Text.Trim > txtSubAccountTo.Text.Trim Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1044), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Yes saves with Save(False) and keeps the form open if that save returns False; No closes
    ''' without saving; Cancel keeps the form open.
    ''' </summary>
    Private Sub wdTaxRetrievals_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        Select Case btnApply.Enabled
            Case True
                Select Case Utils.MsgBox(USIOffice.Phrases.LookUp(1002), MessageBoxButtons.YesNoCancel, USIOffice.Phrases.LookUp(1003))
                    Case DialogResult.Yes
                        If Not Save(False) Then
                            e.Cancel = True
                        End If
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
        End Select

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        ClearControls()

    End Sub

    ''' <summary>
    ''' Resets every input and then rederives the control states. Once the form is loaded, each
    ''' reset can fire FormDataChanged and enable Apply, so the resets of Apply and mblnDataChanged
    ''' must come last. Apply stays enabled while any row is flagged DEL.
    ''' </summary>
    Private Sub ClearControls()

        Try
            'Account from
            txtAccountFrom.Text = ""
            lblFromAccountVal.Text = ""

            'account to
            txtAccountTo.Enabled = True
            ' From is cleared before Summary is unticked below, so when the unticking handler
            ' copies From into the empty To box, it copies a blank.
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""

            'summary account
            chkSummary.Checked = False

            'from sub
            chkFromSub.Checked = False
            txtSubAccountFrom.Text = ""
            txtSubAccountTo.Text = ""

            'Account type
            mltAccountType.SetSelectedValue(String.Empty)

            'Analysis 1-12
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

            'TA 1-6
            mltTA1.SetSelectedValue(String.Empty)
            mltTA2.SetSelectedValue(String.Empty)
            mltTA3.SetSelectedValue(String.Empty)
            mltTA4.SetSelectedValue(String.Empty)
            mltTA5.SetSelectedValue(String.Empty)
            mltTA6.SetSelectedValue(String.Empty)

            'reverse
            chkReverse.Checked = False

            grdRetrievals.ClearSelection()

            'enable disable other controls
            EnableDisableControls()

            mblnSummaryAccount = False

            If DenullInteger(mtblRetrievals.Compute("COUNT(ID)", "DEL = True")) = 0 Then
                'disable apply button
                btnApply.Enabled = False
            End If

            mblnDataChanged = False

        Catch ex As Exception
            LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the source combo so it holds only the sources of the selected group, ordered by
    ''' display sequence. The matching rows are copied into a schema-only clone of mtblSources, and
    ''' the combo binds to that table. EnableAddEditControls then refreshes the controls that depend
    ''' on the source.
    ''' </summary>
    Private Sub LoadSources()

        'create a new datatable
        Dim drCurrentRow As DataRow
        Dim dt As DataTable = mtblSources.Clone
        Dim dr As DataRow
        Dim drRows() As DataRow = mtblSources.Select("EV741_GROUP = '" & DenullString(cboGroup.SelectedValue) & "'", "EV741_GROUP ASC, EV741_DISP_SEQ ASC")

        For Each dr In drRows
            drCurrentRow = dt.NewRow
            drCurrentRow.ItemArray = dr.ItemArray
            dt.Rows.Add(drCurrentRow)
        Next

        cboSource.LoadComboBox(dt, String.Empty, False, False, False, False, "EV741_SOURCE", "EV741_DESC", True)

        EnableAddEditControls()

    End Sub

    ''' <summary>
    ''' Shows mobjRow's Source in the combos. The group is selected first and LoadSources is run
    ''' explicitly, because the source list holds only that group's sources and the group's own
    ''' handler reloads only after mblnLoaded is set. If the source is not in mtblSources, the group
    ''' is left as it is. A DBNull Source makes CStr fail.
    ''' </summary>
    Private Sub LoadSourceData(ByRef blnExit As Boolean)

        Dim strGroup As String
        Dim strSource As String

        strSource = CStr(mobjRow("Source"))

        Dim drSourceRow As DataRow = mtblSources.Rows.Find(strSource)

        If drSourceRow IsNot Nothing Then
            strGroup = DenullString(drSourceRow("EV741_GROUP"))
            cboGroup.SetSelectedValue(strGroup)
            LoadSources()
        End If

        cboSource.SetSelectedValue(strSource)

    End Sub

    ''' <summary>
    ''' While mblnDisableDates is set, the date pickers are disabled only before loading completes;
    ''' after that their state is left unchanged.
    ''' </summary>
    Private Sub EnableDates()

        If mblnDisableDates Then
            If Not mblnLoaded Then
                'dates are disabled b/c they are taken from the fiscal date table
                objDateFrom.Enabled = False
                objDateTo.Enabled = False
            End If
        Else
            objDateFrom.Enabled = True
            objDateTo.Enabled = True
        End If

    End Sub

    Private Sub txtAccount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountFrom.Leave, txtAccountTo.Leave

        If sender Is txtAccountFrom Then
            SetAccount1(txtAccountFrom, Nothing)
        Else
            SetAccount2(txtAccountTo, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Unticking clears both sub-account boxes, and disabling them makes ValidateRetrieval skip the
    ''' sub-account range check.
    ''' </summary>
    Private Sub chkFromSub_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFromSub.CheckedChanged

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
            'clear controls
            txtSubAccountFrom.Text = ""
            txtSubAccountTo.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Stores the top panel's height as a whole percentage of the container; for example, 150 of
    ''' 600 gives 25. The normal path writes only values from 1 to 99 into an existing
    ''' VerticalBar1Position node.
    ''' </summary>
    Private Sub wdTaxRetrievals_BeforeSaveSettings(ByVal sender As Object, ByVal e As GARSAZAEventArgs) Handles Me.BeforeSaveSettings

        Dim dblPercent As Integer = CInt((panTop.Height / panContainer.Height) * 100)

        Try

            If dblPercent > 0 AndAlso dblPercent < 100 Then
                OtherSettings("")("VerticalBar1Position").InnerText = CStr(dblPercent)
            End If

        Catch exc As NullReferenceException

            ' A missing node makes the indexer return Nothing, so setting InnerText throws
            ' NullReferenceException. The node is then created and appended here, and the
            ' percentage is stored without the 1 to 99 check.
            Dim objNode As XmlElement = OtherSettings("").OwnerDocument.CreateElement("VerticalBar1Position")
            objNode.InnerText = CStr(dblPercent)
            OtherSettings("").AppendChild(objNode)

        End Try

    End Sub

    Private Sub cboSource_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboSource.USISelectionChanged

        If mblnLoaded Then
            EnableAddEditControls()
        End If

    End Sub

    ''' <summary>
    ''' Once loaded, a group change reloads the source list to match the new group.
    ''' </summary>
    Private Sub cboGroup_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboGroup.USISelectionChanged

        If mblnLoaded AndAlso mblnLoaded Then
            LoadSources()
        End If

    End Sub

    ''' <summary>
    ''' Enabled and Visible are switched together, and only when Enabled differs from the request. A
    ''' box that is enabled but hidden therefore stays hidden when enabling is requested.
    ''' </summary>
    Private Sub EnableAddEditControl(ByVal aobjGroupBox As GroupBox, ByVal ablnEnabled As Boolean)

        If ablnEnabled Then
            If Not aobjGroupBox.Enabled Then
                aobjGroupBox.Enabled = ablnEnabled
                aobjGroupBox.Visible = ablnEnabled
            End If
        Else
            If aobjGroupBox.Enabled Then
                aobjGroupBox.Enabled = ablnEnabled
                aobjGroupBox.Visible = ablnEnabled
            End If
        End If

    End Sub

    ''' <summary>
    ''' Summary mode clears and disables the To account. Unticking re-enables it; when To is empty,
    ''' it copies From into To and calls SetAccount2 with no sender.
    ''' </summary>
    Private Sub chkSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSummary.CheckedChanged

        If chkSummary.Checked Then
            'set account 2 to blank and disable
            txtAccountTo.Text = ""
            lblToAccountVal.Text = ""
            txtAccountTo.Enabled = False
        Else
            txtAccountTo.Enabled = True
            If txtAccountTo.Text = String.Empty Then
                txtAccountTo.Text = txtAccountFrom.Text
                SetAccount2(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared change handler for the plain inputs; changes made while mblnLoaded is False, such as
    ''' filling the form, are not counted as edits.
    ''' </summary>
    Private Sub FormDataChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUserCode.TextChanged, mltAccountType.SelectionChanged, chkSummary.CheckedChanged, txtAccountFrom.TextChanged, txtSubAccountFrom.TextChanged, chkReverse.CheckedChanged, txtAccountTo.TextChanged, txtSubAccountTo.TextChanged, chkFromSub.CheckedChanged, mltAnalysis9.SelectionChanged, mltAnalysis8.SelectionChanged, mltAnalysis7.SelectionChanged, mltAnalysis6.SelectionChanged, mltAnalysis5.SelectionChanged, mltAnalysis4.SelectionChanged, mltAnalysis3.SelectionChanged, mltAnalysis2.SelectionChanged, mltAnalysis1.SelectionChanged, mltTA1.SelectionChanged, mltTA2.SelectionChanged, mltTA3.SelectionChanged, objDateTo.TextChanged, objDateFrom.TextChanged, chkIncludeNoTax.CheckedChanged, mltAnalysis12.SelectionChanged, mltAnalysis11.SelectionChanged, mltAnalysis10.SelectionChanged, mltTA4.SelectionChanged, mltTA5.SelectionChanged, mltTA6.SelectionChanged

        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
        End If

    End Sub

    ''' <summary>
    ''' Applies the same rule to the three combos; cboSource and cboGroup also have their own
    ''' handlers that refresh the lists.
    ''' </summary>
    Private Sub ComboDataChanged(ByVal sender As System.Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboSource.USISelectionChanged, cboGroup.USISelectionChanged, cboTaxCodes.USISelectionChanged

        If mblnLoaded Then
            btnApply.Enabled = True
            mblnDataChanged = True
        End If

    End Sub

    ''' <summary>
    ''' Restores the splitter from mintDefaultsSplitter as a percentage. Because / is floating
    ''' division, 40 with a container 500 high gives a top panel 200 high. An
    ''' ObjectDisposedException raised by a disposed form is ignored.
    ''' </summary>
    Private Sub wdTaxRetrievals_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.VisibleChanged

        Try

            panTop.Height = CInt(panContainer.Height * (mintDefaultsSplitter / 100))

        Catch exc As System.ObjectDisposedException

        End Try

    End Sub

    ''' <summary>
    ''' F4 opens the account picker. The first argument is True for the sub-account boxes, and the
    ''' second is 1 for From and 2 for To. Routing goes by the control's Name string, so renaming a
    ''' box stops its F4 handling.
    ''' </summary>
    Private Sub txtGLAccount_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtAccountFrom.KeyDown, txtSubAccountFrom.KeyDown, txtAccountTo.KeyDown, txtSubAccountTo.KeyDown

        If e.KeyCode = Keys.F4 Then
            Select Case CType(sender, Windows.Forms.TextBox).Name
                Case "txtAccountFrom"
                    OpenSelectGLAccount(False, 1)
                Case "txtAccountTo"
                    OpenSelectGLAccount(False, 2)
                Case "txtSubAccountTo"
                    OpenSelectGLAccount(True, 2)
                Case "txtSubAccountFrom"
                    OpenSelectGLAccount(True, 1)
            End Select
        End If

    End Sub

    Private Sub cboTaxCodes_GARSAZASelectionChanged(ByVal sender As Object, ByVal e As GARSAZASelectionChangedEventArgs) Handles cboTaxCodes.USISelectionChanged

        If mblnLoaded Then
            EnableNoTaxCheckbox()
        End If

    End Sub

    ''' <summary>
    ''' The checkbox is shown only when the tax code is *ALL (0, which an empty selection also
    ''' gives) and the group is one of the four in the visible case. Every other path unchecks the
    ''' box as well as hiding it, so a hidden box leaves no Y for SaveTaxCodeInfo.
    ''' </summary>
    Private Sub EnableNoTaxCheckbox()

        If CType(cboTaxCodes.SelectedValue, Integer) = 0 Then
            Select Case DenullString(cboGroup.SelectedValue)
                Case "TXJE00", "TXJE01", "TXIV00", "TXAR02"
                    'uncheck box when disabling
                    chkIncludeNoTax.Checked = False
                    'hide when disabling
                    chkIncludeNoTax.Visible = False
                Case "TXAR00", "TXCB00", "TXAP00", "TXAR01"
                    chkIncludeNoTax.Visible = True
                Case Else
                    'uncheck box when disabling
                    chkIncludeNoTax.Checked = False
                    'hide when disabling
                    chkIncludeNoTax.Visible = False
            End Select
        Else
            'uncheck box when disabling
            chkIncludeNoTax.Checked = False
            'hide when disabling
            chkIncludeNoTax.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns mstrOrgCode whenever it is set and ignores the row. When it is empty, the row's Org
    ''' column is used; an empty or "**" value there falls back to the empty mstrOrgCode, and so
    ''' does a row with no Org column.
    ''' </summary>
    Private Function GetOrg(Optional ByVal aobjRow As DataRow = Nothing) As String

        GetOrg = String.Empty

        If mstrOrgCode = String.Empty Then

            If aobjRow IsNot Nothing Then
                If aobjRow.Table.Columns.Contains("Org") Then
                    GetOrg = DenullString(aobjRow("Org"))
                End If
            End If

            If IsNullOrEmpty(GetOrg) OrElse GetOrg = "**" Then
                GetOrg = mstrOrgCode
            End If
        Else
            GetOrg = mstrOrgCode
        End If

    End Function

    ''' <summary>
    ''' Loads the selected retrieval into the input controls when a selected row resolves; otherwise
    ''' nothing is loaded.
    ''' </summary>
    Private Sub grdRetrievals_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRetrievals.SelectionChanged

        Dim drDataGridRow As System.Windows.Forms.DataGridViewRow
        Dim dgSelectedRows As DataGridViewSelectedRowCollection

        drDataGridRow = GetSelectedRetrievalDataGridRow()

        If IsConstructed(drDataGridRow) Then
            LoadData()
        Else
            dgSelectedRows = grdRetrievals.SelectedRows
            If IsConstructed(dgSelectedRows) Then
                Dim iSelRows As Integer = grdRetrievals.SelectedRows.Count
            End If
        End If

    End Sub

    ''' <summary>
    ''' After loading, each mtblRetrievals row is matched by ID and Sequence against the live rows
    ''' of mtblRetrievalsGrid. The first row with no match is flagged DEL and the search stops, so
    ''' each event flags at most one row. The change is then saved at once, the grid reloaded and
    ''' the inputs cleared.
    ''' </summary>
    Private Sub grdRetrievals_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grdRetrievals.RowsRemoved

        If Not IsConstructed(e) Then Exit Sub

        If mblnLoaded Then
            For Each objRow As DataRow In mtblRetrievals.Rows
                Dim objGridRow As DataRow
                Dim strID As String
                Dim intSequence As Integer
                Dim strGridID As String
                Dim intGridSequence As Integer
                Dim blnMatch As Boolean = False

                strID = DenullString(objRow("ID"))
                intSequence = DenullInteger(objRow("Sequence"))

                For Each objGridRow In mtblRetrievalsGrid.Rows
                    ' Deleted and Detached rows are skipped, because reading current values from a
                    ' deleted DataRow throws.
                    Select Case objGridRow.RowState
                        Case DataRowState.Unchanged, DataRowState.Added, DataRowState.Modified

                            strGridID = DenullString(objGridRow("ID"))
                            intGridSequence = DenullInteger(objGridRow("Sequence"))

                            If strGridID = strID AndAlso intGridSequence = intSequence Then
                                blnMatch = True
                            End If
                    End Select
                Next

                If Not blnMatch Then
                    objRow("DEL") = True
                    Exit For
                End If
            Next

            btnApply.Enabled = True

            Me.Save(True)

            LoadRetrievalsDataGridView()
            ClearControls()

        End If

    End Sub

    ''' <summary>
    ''' A right-click on a data row shows the delete popup at the click point; header hits give a
    ''' negative RowIndex. The row acted on is the current selection, not necessarily the row under
    ''' the cursor.
    ''' </summary>
    Private Sub dataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdRetrievals.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim ht As System.Windows.Forms.DataGridView.HitTestInfo = grdRetrievals.HitTest(e.X, e.Y)

            If ht.RowIndex >= 0 Then

                Dim drDataRow As DataRow = GetSelectedRetrievalRow()

                If IsConstructed(drDataRow) Then

                    mnuPopupDelete.Visible = True

                    GarsazaPopup1.Show(Me.grdRetrievals, New Point(e.X, e.Y))

                End If

            End If

        End If

    End Sub

    Private Sub mnuPopupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupDelete.Click

        DeleteSelectedRows()

    End Sub

    ''' <summary>
    ''' The selected row's DEL is set to True, the change is saved at once with Save(True), and the
    ''' grid and inputs are rebuilt.
    ''' </summary>
    Private Sub DeleteSelectedRows()

        Dim drDataRow As DataRow

        drDataRow = GetSelectedRetrievalRow()

        If IsConstructed(drDataRow) Then
            drDataRow("DEL") = True

            btnApply.Enabled = True
            Save(True)
            LoadRetrievalsDataGridView()
            ClearControls()
        End If

    End Sub

#End Region

End Class
