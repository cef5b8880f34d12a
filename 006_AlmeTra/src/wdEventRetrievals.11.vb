' Drives the event and utilization filter sections of the retrieval form: it decides which filter
' controls are editable and fills them from defaults, from a saved row or from the chosen event.
' EnableEventInfo and EnableUtilizationInfo read the "use" combo, look up a matching row in
' mtblDefaults, keyed by a code plus "*", the sheet code name or the column name, and pass it to
' the Enable…Controls methods. EnableEventControls clears the event controls, applies the editable
' state, restores saved values from mobjRow while mblnLoaded is False, then locks the criteria
' once an event is chosen. SetEvent runs when the picked event differs from mintEvent, copies that
' event's attributes into the locked criteria and reloads the contract list.
Imports System.Text
Imports Microsoft.Office.Interop.Excel
Imports USIOffice.SpreadSheetFunctions
Imports USIOffice.SpreadSheetFunctions.Enumerations

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm

#Region " Event Info "

    ''' <summary>
    ''' Sets the group box's Enabled flag to the requested value, assigning it only when the current
    ''' state differs from the request.
    ''' </summary>
    Private Sub EnableAddEditControl(ByVal aobjGroupBox As System.Windows.Forms.GroupBox, ByVal ablnEnabled As Boolean)
        If ablnEnabled Then
            With panAddEdit
                If Not aobjGroupBox.Enabled Then
                    aobjGroupBox.Enabled = ablnEnabled
                End If
            End With
        Else
            With panAddEdit
                If aobjGroupBox.Enabled Then aobjGroupBox.Enabled = ablnEnabled
            End With
        End If
    End Sub

#Region " Summary Account Info "
    ''' <summary>
    ''' Summary mode clears and disables the "to" account, so only the "from" account remains as
    ''' input. Leaving summary mode re-enables the field and, if it is empty, seeds it with the
    ''' "from" account and runs SetAccount2 with no sender or arguments on the copied value.
    ''' </summary>
    Private Sub chkSummary_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSummary.CheckedChanged
        If chkSummary.Checked Then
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
#End Region

#Region " Event Info "
    ''' <summary>
    ''' Reloads the event criteria from the event currently picked in cboEvents; sender and e are
    ''' not used. A positive ID locks category, class, type, status and end dates and fills them
    ''' from the event row, which has one status and one out date, so each from/to pair gets the
    ''' same value. An ID of zero or less unlocks the criteria and disables the contract combo. The
    ''' Finally block runs even when an exception escapes, so the cursor is always reset and
    ''' mintEvent always records the last event seen.
    ''' </summary>
    Private Sub SetEvent(ByVal sender As Object, ByVal e As EventSelectedEventArgs)
        Dim objEventRow As DataRow = Nothing

        Dim sbWhere As New StringBuilder
        Dim intEventID As Integer
        Dim strEvent As String
        Dim datSpec As Date
        Dim intClass As Integer
        Dim tblResults As DataTable = Nothing

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Try
            ' Starts as an empty table with the contract columns, so the row-count test in Finally
            ' is false unless GetContractsByEvent replaces it with rows.
            tblResults = New DataTable
            tblResults.Columns.Add("CA200_SEQ", GetType(Integer))
            tblResults.Columns.Add("COMP_CONTRACT", GetType(String))
            intEventID = StdFuncs.DenullInteger(cboEvents.EventID)
            objEventRow = GetEventRow(mstrOrgCode, intEventID)
            If intEventID > 0 Then
                ' False keeps the event the user just picked; True would also reload cboEvents
                ' with event 0.
                Call ClearEventControls(False)

                mltCategory.Enabled = False
                mltClass.Enabled = False
                mltType.Enabled = False
                cboStatusFrom.Enabled = False
                cboStatusTo.Enabled = False
                objEndDateFrom.Enabled = False
                objEndDateTo.Enabled = False

                If Not objEventRow Is Nothing Then
                    strEvent = StdFuncs.DenullString(objEventRow.Item("EV200_EVT_CATEGORY"))
                    mltCategory.SetSelectedValue(strEvent)

                    strEvent = StdFuncs.DenullString(objEventRow.Item("EV200_EVT_CLASS"))
                    mltClass.SetSelectedValue(strEvent)

                    strEvent = StdFuncs.DenullString(objEventRow.Item("EV200_EVT_TYPE"))
                    mltType.SetSelectedValue(strEvent)

                    strEvent = StdFuncs.DenullString(objEventRow.Item("EV200_EVT_STATUS"))
                    cboStatusFrom.SetSelectedValue(strEvent)
                    cboStatusTo.SetSelectedValue(strEvent)

                    datSpec = StdFuncs.DenullDateTime(objEventRow.Item("EV200_EVT_OUT_DATE"))
                    ' The end dates are set only when the event has a real out date; otherwise
                    ' they stay blank from ClearEventControls.
                    If datSpec <> AddIns.Constants.USIConstants.NullDate Then
                        objEndDateFrom.SetDate(datSpec, False)
                        objEndDateTo.SetDate(datSpec, False)
                    End If

                    strEvent = StdFuncs.DenullString(objEventRow.Item("EV200_EVT_DESC"))
                    lblEventDesc.Text = strEvent

                    ' The saved Function is restored only during initial load from a saved row.
                    ' Any later event change selects function 0. Both operands of And are safe to
                    ' evaluate, so the non-short-circuit And does no harm here.
                    If (Not mobjRow Is Nothing) And (Not mblnLoaded) Then
                        intClass = StdFuncs.DenullInteger(mobjRow.Item("Function"))
                    Else
                        intClass = 0
                    End If
                    SelectFunction.SetSelectedValue(CStr(intClass))
                    SelectFunction.Enabled = True
                    cboContract.Enabled = True
                    tblResults = GetContractsByEvent(mstrOrgCode, intEventID)
                Else
                    lblEventDesc.Text = USIOffice.Phrases.LookUp(1041)
                    LoadFunctionComboBox(0, -1)
                    SelectFunction.Enabled = False
                End If
            Else
                ' With no event chosen, the criteria become the user's free filters, and a
                ' contract cannot be picked without an event.
                LoadFunctionComboBox(0, -1)
                SelectFunction.Enabled = False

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
            If (mintEvent <> StdFuncs.DenullInteger(cboEvents.EventID)) AndAlso Not tblResults Is Nothing AndAlso tblResults.Rows.Count > 0 Then
                Call cboContract.LoadComboBox(tblResults, "", True, False, False, False, _
                        "CA200_SEQ", "COMP_CONTRACT", True)
            End If

            mintEvent = StdFuncs.DenullInteger(cboEvents.EventID)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Guards SetEvent so that a refresh that does not change the event ID does not clear and
    ''' re-fill the criteria.
    ''' </summary>
    Private Sub SelectEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEvents.RefreshSelectedEvent
        If mintEvent <> cboEvents.EventID Then
            SetEvent(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Blanks every event criterion and the description. With True it also reloads cboEvents with
    ''' event 0, which drops the current event selection.
    ''' </summary>
    Private Sub ClearEventControls(ByVal ablnClearEventControl As Boolean)
        If ablnClearEventControl Then
            cboEvents.LoadEvent(mstrOrgCode, 0)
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
    ''' Maps the "use event" choice to a defaults row. "R", "L", "D" and empty use the combo value
    ''' directly. "W" looks up the workbook-wide row keyed ("W","*"), and "S" looks up the row keyed
    ''' by this sheet's code name. Find with a two-item array needs mtblDefaults to have a
    ''' two-column primary key. When no row exists, a message is shown and the choice reverts to "R"
    ''' in Row mode or "L" otherwise.
    ''' </summary>
    Private Sub EnableEventInfo()
        Dim objRow As DataRow = Nothing

        Try

            Select Case CStr(cboUseEvent.SelectedValue)
                Case "R", "L", "D", String.Empty
                    Call EnableEventControls()

                Case "W"
                    objRow = mtblDefaults.Rows.Find(New Object() {"W", "*"})
                    If Not objRow Is Nothing Then
                        Call EnableEventControls(objRow)
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1037), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseEvent.SetSelectedValue(Utils.IIf(mstrMode = Mode.Row, "R", "L"))
                    End If

                Case "S"
                    objRow = mtblDefaults.Rows.Find(New Object() {"S", mstrCodeName})
                    If Not objRow Is Nothing Then
                        Call EnableEventControls(objRow)
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1037), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseEvent.SetSelectedValue(Utils.IIf(mstrMode = Mode.Row, "R", "L"))
                    End If

                Case "C"
                    If mstrMode = Mode.Cell Then
                        Try
                            ' In Cell mode the key is the defined name of the active cell's entire
                            ' column. A COMException raised while reading that name is treated as
                            ' "no column default".
                            objRow = mtblDefaults.Rows.Find(New Object() {"C", CType(mrngActive.EntireColumn.Name, Microsoft.Office.Interop.Excel.Name).Name})
                        Catch objEX As System.Runtime.InteropServices.COMException
                            objRow = Nothing
                        End Try
                    Else
                        Dim rows() As DataRow
                        rows = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")
                        For Each objColRow As DataRow In rows
                            If StdFuncs.DenullString(objColRow.Item("UseTransInfo")) <> String.Empty Then
                                objRow = objColRow
                                Exit For
                            End If
                        Next
                    End If

                    If Not objRow Is Nothing Then
                        If mstrMode = Mode.Cell Then
                            Call EnableEventControls(objRow)
                        Else
                            Call EnableEventControls()
                        End If
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1037), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseEvent.SetSelectedValue(Utils.IIf(mstrMode = Mode.Row, "R", "L"))
                    End If

            End Select

        Catch ex As Exception
            ' Exceptions from the lookups or from EnableEventControls are logged here instead of
            ' escaping to the caller.
            Call ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Private Sub mltFuncType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles mltFuncType.Load

    End Sub

    ''' <summary>
    ''' Works in three phases, and their order matters. First it resets all event controls and sets
    ''' their editable state from a mode code. Next, during initial load, it restores saved values
    ''' into the controls that are still editable, so values fixed by defaults are not overwritten.
    ''' Last it locks the criteria whenever an event ended up selected.
    ''' </summary>
    Private Sub EnableEventControls(Optional ByVal aobjDefaultRow As DataRow = Nothing)
        Dim datEndDateFrom As DateTime
        Dim datEndDateTo As DateTime
        Dim intContract As Integer
        Dim intEvent As Integer
        Dim strCategory As String
        Dim strClass As String
        Dim strStatusFrom As String
        Dim strType As String
        Dim strStatusTo As String
        Dim strEvent As String
        Dim ablnEnabled As Boolean

        ' may be overridden by individual settings if not disabled
        Call ClearEventControls(True)

#Region "Enable Event Controls"
        ' A defaults row decides the mode through its EventYDN column. Without one, the combo
        ' value is used, and codes "R", "L", "D" or empty reach here from EnableEventInfo.
        If aobjDefaultRow Is Nothing Then
            strEvent = StdFuncs.DenullString(cboUseEvent.SelectedValue)
        Else
            strEvent = StdFuncs.DenullString(aobjDefaultRow.Item("EventYDN"))
        End If

        Select Case strEvent
            Case "C"
                ' "C" frees the criteria and disables event picking only in Row mode. In Cell mode
                ' this case changes no enabled states.
                If mstrMode = Mode.Row Then
                    cboEvents.Enabled = False

                    mltCategory.Enabled = True
                    mltClass.Enabled = True
                    mltType.Enabled = True
                    cboStatusFrom.Enabled = True
                    cboStatusTo.Enabled = True
                    objEndDateFrom.Enabled = True
                    objEndDateTo.Enabled = True
                End If

            Case "R", "L"
                cboEvents.Enabled = True

                mltCategory.Enabled = True
                mltClass.Enabled = True
                mltType.Enabled = True
                cboStatusFrom.Enabled = True
                cboStatusTo.Enabled = True
                objEndDateFrom.Enabled = True
                objEndDateTo.Enabled = True

            ' "Y" forces no event and shows a looked-up description. "D" loads the event stored in
            ' the document info under "EventID". In both cases the event and all criteria are
            ' locked. The contract stays pickable under "D" only when no defaults row was given.
            Case "Y", "D"
                If strEvent = "Y" Then
                    Call cboEvents.LoadEvent(mstrOrgCode, 0)
                    lblEventDesc.Text = USIOffice.Phrases.LookUp(1029)
                    cboContract.Enabled = False
                Else
                    If Not mobjDocInfo Is Nothing Then
                        If Not mobjDocInfo.Item("EventID") Is Nothing Then
                            Call cboEvents.LoadEvent(mstrOrgCode, StdFuncs.DenullInteger(mobjDocInfo.Item("EventID")))
                        End If
                    End If
                    If aobjDefaultRow Is Nothing Then
                        cboContract.Enabled = True
                    End If
                End If

                cboEvents.Enabled = False
                mltCategory.Enabled = False
                mltClass.Enabled = False
                mltType.Enabled = False
                cboStatusFrom.Enabled = False
                cboStatusTo.Enabled = False
                objEndDateFrom.Enabled = False
                objEndDateTo.Enabled = False

            ' Codes other than C, R, L, Y and D land here, including "N" and empty. With a
            ' defaults row, a fixed event locks the event combo, and a positive contract locks the
            ' contract as well.
            Case Else
                If Not aobjDefaultRow Is Nothing Then
                    If strEvent = "" Then
                        lblEventDesc.Text = USIOffice.Phrases.LookUp(1009)
                    End If

                    intEvent = StdFuncs.DenullInteger(aobjDefaultRow.Item("Event"))
                    strCategory = StdFuncs.DenullString(aobjDefaultRow.Item("Category"))
                    strClass = StdFuncs.DenullString(aobjDefaultRow.Item("Class"))
                    strType = StdFuncs.DenullString(aobjDefaultRow.Item("EventType"))
                    strStatusFrom = StdFuncs.DenullString(aobjDefaultRow.Item("StatusFrom"))
                    strStatusTo = StdFuncs.DenullString(aobjDefaultRow.Item("StatusTo"))
                    datEndDateFrom = StdFuncs.DenullDateTime(aobjDefaultRow.Item("EndDateFrom"))
                    datEndDateTo = StdFuncs.DenullDateTime(aobjDefaultRow.Item("EndDateTo"))
                    intContract = StdFuncs.DenullInteger(aobjDefaultRow.Item("Contract"))

                    If intEvent <> 0 Then
                        Call cboEvents.LoadEvent(mstrOrgCode, intEvent)
                        cboEvents.Enabled = False

                        If intContract > 0 Then
                            cboContract.SetSelectedValue(CStr(intContract))
                            cboContract.Enabled = False
                        Else
                            cboContract.Enabled = True
                        End If
                    Else
                        ' With no fixed event, each criterion present in the defaults is applied
                        ' and locked, and blank ones stay editable. Example: Category "A,B"
                        ' selects A and B and locks the list, while an empty Class leaves the list
                        ' editable. A status or date pair locks both ends when either end is set.
                        cboEvents.Enabled = False
                        cboContract.Enabled = False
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

                        If strType <> String.Empty Then
                            mltType.SetSelectedValues(strType, ","c, False, True)
                            mltType.Enabled = False
                        Else
                            mltType.Enabled = True
                        End If

                        If (strStatusFrom <> String.Empty) OrElse (strStatusTo <> String.Empty) Then
                            cboStatusFrom.SetSelectedValue(strStatusFrom)
                            cboStatusTo.SetSelectedValue(strStatusTo)
                            cboStatusFrom.Enabled = False
                            cboStatusTo.Enabled = False
                        Else
                            cboStatusFrom.Enabled = True
                            cboStatusTo.Enabled = True
                        End If

                        If (datEndDateFrom <> AddIns.Constants.USIConstants.NullDate) OrElse _
                                (datEndDateTo <> AddIns.Constants.USIConstants.NullDate) Then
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
                    ' Without a defaults row, "N" keeps everything editable. Any other code clears
                    ' the event and disables every criterion. The contract combo is enabled only
                    ' when an event is selected.
                    If strEvent = "N" Then
                        ablnEnabled = True
                    Else
                        Call cboEvents.LoadEvent(mstrOrgCode, 0)
                        ablnEnabled = False
                    End If

                    cboEvents.Enabled = ablnEnabled
                    mltCategory.Enabled = ablnEnabled
                    mltClass.Enabled = ablnEnabled
                    mltType.Enabled = ablnEnabled
                    cboStatusFrom.Enabled = ablnEnabled
                    cboStatusTo.Enabled = ablnEnabled
                    objEndDateFrom.Enabled = ablnEnabled
                    objEndDateTo.Enabled = ablnEnabled
                    If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
                        cboContract.Enabled = ablnEnabled
                    Else
                        cboContract.Enabled = False
                    End If
                End If
        End Select
#End Region

#Region "Set Event"
        ' Saved values are restored only before the form is marked loaded. The event itself is
        ' restored only in "R"/"L" mode and when event picking is enabled.
        If (Not mblnLoaded) AndAlso (Not mobjRow Is Nothing) Then
            intEvent = StdFuncs.DenullInteger(mobjRow.Item("Event"))
            strCategory = StdFuncs.DenullString(mobjRow.Item("Category"))
            strClass = StdFuncs.DenullString(mobjRow.Item("Class"))
            strType = StdFuncs.DenullString(mobjRow.Item("EventType"))
            strStatusFrom = StdFuncs.DenullString(mobjRow.Item("StatusFrom"))
            strStatusTo = StdFuncs.DenullString(mobjRow.Item("StatusTo"))
            datEndDateFrom = StdFuncs.DenullDateTime(mobjRow.Item("EndDateFrom"))
            datEndDateTo = StdFuncs.DenullDateTime(mobjRow.Item("EndDateTo"))
            intContract = StdFuncs.DenullInteger(mobjRow.Item("Contract"))

            If (StdFuncs.DenullString(cboUseEvent.SelectedValue) = "R") OrElse _
                        (StdFuncs.DenullString(cboUseEvent.SelectedValue) = "L") Then

                If cboEvents.Enabled Then
                    Call cboEvents.LoadEvent(mstrOrgCode, intEvent)
                End If
            End If

            ' When an event is selected, only its contract and function are restored, because the
            ' criteria come from the event. Otherwise each saved criterion is written only into a
            ' control that is still enabled.
            If (StdFuncs.DenullInteger(cboEvents.EventID) > 0) Then
                If cboContract.Enabled AndAlso (intContract <> 0) Then
                    cboContract.SetSelectedValue(CStr(intContract))
                End If

                Call LoadFunctionComboBox(cboEvents.EventID, StdFuncs.DenullInteger(mobjRow.Item("Function")))
            Else
                If mltCategory.Enabled Then
                    mltCategory.SetSelectedValues(strCategory, ","c, False, True)
                End If

                If mltClass.Enabled Then
                    mltClass.SetSelectedValues(strClass, ","c, False, True)
                End If

                If mltType.Enabled Then
                    mltType.SetSelectedValues(strType, ","c, False, True)
                End If

                If cboStatusFrom.Enabled Then
                    cboStatusFrom.SetSelectedValue(strStatusFrom)
                End If

                If cboStatusTo.Enabled Then
                    cboStatusTo.SetSelectedValue(strStatusTo)
                End If

                If objEndDateFrom.Enabled Then
                    objEndDateFrom.SetDate(datEndDateFrom, False)
                End If
                If objEndDateTo.Enabled Then
                    objEndDateTo.SetDate(datEndDateTo, False)
                End If
            End If
        End If
#End Region

        ' A selected event always leaves the criteria read-only. With no event, the description is
        ' cleared unless it holds one of the two messages set above, and function selection is
        ' disabled because functions are loaded per event.
        If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
            mltCategory.Enabled = False
            mltClass.Enabled = False
            mltType.Enabled = False
            cboStatusFrom.Enabled = False
            cboStatusTo.Enabled = False
            objEndDateFrom.Enabled = False
            objEndDateTo.Enabled = False
        Else
            If (lblEventDesc.Text <> USIOffice.Phrases.LookUp(1029)) AndAlso _
                    (lblEventDesc.Text <> USIOffice.Phrases.LookUp(1009)) Then
                lblEventDesc.Text = ""
            End If
            SelectFunction.Enabled = False
        End If
    End Sub
#End Region
#End Region

#Region " Utilization Information "

    ''' <summary>
    ''' Resets every utilization criterion and its description to blank, including both
    ''' booking-status ends and both booking dates.
    ''' </summary>
    Private Sub ClearUtilizationControls()
        lblUtilDesc.Text = ""
        mltRelSpace.SetSelectedValue("")
        mltBookSpace.SetSelectedValue("")
        mltBookType.SetSelectedValue("")
        mltSpaceType.SetSelectedValue("")
        mltUsage.SetSelectedValue("")
        cboCapacity.SetSelectedValue("")
        cboBookStatusTo.SetSelectedValue(String.Empty)
        cboBookStatusFrom.SetSelectedValue(String.Empty)
        objBookDateTo.SetDate(0, True)
        objBookDateFrom.SetDate(0, True)
    End Sub

    ''' <summary>
    ''' Mirrors EnableEventInfo for the utilization section, using the UseUtilization column and its
    ''' own message. When a "W" or "S" default is missing, the choice reverts to "N". When a "C"
    ''' default is missing, it reverts to "R" or "L" by mode. Every other value calls
    ''' EnableUtilizationControls without a defaults row.
    ''' </summary>
    Private Sub EnableUtilizationInfo()
        Dim strUseUtilization As String

        Dim objRow As DataRow = Nothing

        Try
            strUseUtilization = cboUseUtilization.SelectedValue

            Select Case strUseUtilization
                Case "W"
                    objRow = mtblDefaults.Rows.Find(New Object() {"W", "*"})
                    If objRow IsNot Nothing Then
                        Call EnableUtilizationControls(objRow)
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1096), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseUtilization.SetSelectedValue("N")
                    End If

                Case "S"
                    objRow = mtblDefaults.Rows.Find(New Object() {"S", mstrCodeName})
                    If objRow IsNot Nothing Then
                        Call EnableUtilizationControls(objRow)
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1096), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseUtilization.SetSelectedValue("N")
                    End If

                Case "C"
                    If mstrMode = Mode.Cell Then
                        Try
                            ' The same column-name key as the event lookup, and a COMException
                            ' here again means "no column default".
                            objRow = mtblDefaults.Rows.Find(New Object() {"C", CType(mrngActive.EntireColumn.Name, Microsoft.Office.Interop.Excel.Name).Name})
                        Catch objEX As System.Runtime.InteropServices.COMException
                            objRow = Nothing
                        End Try
                    Else
                        Dim rows() As DataRow
                        ' In Row mode the first sheet column with a non-empty UseUtilization only
                        ' confirms that a column default exists. The controls are then enabled
                        ' without a row.
                        rows = mtblColumns.Select("Sheet = '" & mstrCodeName & "'")
                        For Each objColRow As DataRow In rows
                            If StdFuncs.DenullString(objColRow.Item("UseUtilization")) <> String.Empty Then
                                objRow = objColRow
                                Exit For
                            End If
                        Next
                    End If

                    If objRow IsNot Nothing Then
                        If mstrMode = Mode.Cell Then
                            Call EnableUtilizationControls(objRow)
                        Else
                            Call EnableUtilizationControls()
                        End If
                    Else
                        Call Utils.MsgBox(USIOffice.Phrases.LookUp(1096), _
                                MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
                        Call cboUseUtilization.SetSelectedValue(Utils.IIf(mstrMode = Mode.Row, "R", "L"))
                    End If

                Case Else
                    Call EnableUtilizationControls()

            End Select

        Catch ex As Exception
            ' Lookup or enabling failures are logged rather than propagated.
            Call ErrorHandler.LogException(ex, True)
        End Try
    End Sub

#End Region

End Class
