Imports AddIns.USIConstantFunctions
Imports AddIns.Constants

Partial Public Class wdEventDefaults
  Inherits USIExcelBaseForm

#Region " Class Variables "

#End Region

#Region " Fields "

  ''' <summary>
  ''' Holds the handlers and helpers that fill and lock the event and utilization filter controls
  ''' from a chosen defaults source, which is the whole workbook ("W"), the current sheet ("S") or
  ''' none. EnableEventInfo and EnableUtilizationInfo look up a default row in mtblLoadDefaults and
  ''' pass it to EnableEventControls or EnableUtilizationControls. Those methods first clear the
  ''' controls, then lock each field the row fills and leave the empty ones editable. While the form
  ''' is still loading, they then copy the saved values from mobjRow into the controls that stay
  ''' enabled. mstrUseValue holds the "use" value from before an edit, so a Leave handler re-applies
  ''' the defaults only when the selection really changed. The file also keeps date and
  ''' fiscal-period ranges in order and reads the results of the prompt dialog into a SortedList.
  ''' </summary>
  Private Sub cboUseEvent_Leave(sender As Object, e As EventArgs) Handles cboUseEvent.Leave
    If mstrUseValue <> StdFuncs.DenullString(cboUseEvent.SelectedValue) Then
      EnableEventInfo()
    End If
  End Sub

  ''' <summary>
  ''' Records the value before editing so the matching Leave handler can tell whether the user
  ''' changed it. This mstrUseValue field is shared with the event combo, which EnableEventInfo
  ''' refreshes.
  ''' </summary>
  Private Sub cboUseUtilization_Enter(sender As Object, e As EventArgs) Handles cboUseUtilization.Enter
    mstrUseValue = StdFuncs.DenullString(cboUseUtilization.SelectedValue)
  End Sub

  ''' <summary>
  ''' Re-applies utilization defaults only on a real change, so leaving the combo untouched does not
  ''' clear filters the user typed in.
  ''' </summary>
  Private Sub cboUseUtilization_Leave(sender As Object, e As EventArgs) Handles cboUseUtilization.Leave
    If mstrUseValue <> StdFuncs.DenullString(cboUseUtilization.SelectedValue) Then
      EnableUtilizationInfo()
    End If
  End Sub

  ''' <summary>
  ''' Shared by both status combos; sender tells ValidateStatusRange which end of the range was just
  ''' committed.
  ''' </summary>
  Private Sub cboStatus_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboStatusTo.SelectionChangeCommitted, cboStatusFrom.SelectionChangeCommitted
    ValidateStatusRange(cboStatusFrom, cboStatusTo, sender)
  End Sub

  Private Sub cboBookStatus_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboBookStatusTo.SelectionChangeCommitted, cboBookStatusFrom.SelectionChangeCommitted
    ValidateStatusRange(cboBookStatusFrom, cboBookStatusTo, sender)
  End Sub

#Region " Events "

  ''' <summary>
  ''' Ignored until mblnLoaded is set, so selections made while the form loads do not clear and
  ''' re-lock the event filters.
  ''' </summary>
  Private Sub cboUseEvent_USISelectionChanged(sender As Object, e As USISelectionChangedEventArgs) Handles cboUseEvent.USISelectionChanged
    If mblnLoaded Then EnableEventInfo()
  End Sub

  ''' <summary>
  ''' The flag decides whether the event combo is also reset to the organization with no event (ID
  ''' 0). The Enable methods pass True so every path starts from a blank state.
  ''' </summary>
  Private Sub ClearEventControls(ablnClearEventControl As Boolean)
    'Reset controls to default values
    If ablnClearEventControl Then cboEvents.LoadEvent(mstrOrgCode, 0)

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
  ''' Finds the default row for the selected source and applies it. mtblLoadDefaults must have a
  ''' two-column primary key for Rows.Find to work. Workbook defaults use the key ("W", "*") and
  ''' sheet defaults use ("S", mstrCodeName).
  ''' </summary>
  Private Sub EnableEventInfo()
    Try
      'Switch based on the Event Defaults to Use value
      Select Case CStr(cboUseEvent.SelectedValue)
        Case "W"
          Dim lobjRow As DataRow = mtblLoadDefaults.Rows.Find(New Object() {"W", "*"})

          If lobjRow Is Nothing = False Then
            Call EnableEventControls(lobjRow)
          Else
            ' When no default row exists, a message is shown and the choice falls back to "N", so
            ' the user is never left with a source that has no data.
            Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
            cboUseEvent.SetSelectedValue("N")
          End If
        Case "S"
          Dim lobjRow As DataRow = mtblLoadDefaults.Rows.Find(New Object() {"S", mstrCodeName})

          If lobjRow Is Nothing = False Then
            Call EnableEventControls(lobjRow)
          Else
            Utils.MsgBox(USIOffice.Phrases.LookUp(1064), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
            cboUseEvent.SetSelectedValue("N")
          End If
        Case Else
          'Clear fields on form
          Call EnableEventControls()
      End Select

      ' Read after any fallback to "N", so the Leave check compares against the value that was
      ' actually applied.
      mstrUseValue = StdFuncs.DenullString(cboUseEvent.SelectedValue)
    Catch loEx As Exception
      ErrorHandler.LogException(loEx, True)
    End Try
  End Sub

  ''' <summary>
  ''' Sets the event filters in three phases. First the default row (or, with no row, the combo
  ''' value) decides which controls are filled and which are locked. Then, while the form is still
  ''' loading, saved values from mobjRow go into controls that are still enabled. Last, picking a
  ''' specific event locks every other filter.
  ''' </summary>
  Private Sub EnableEventControls(Optional aobjDefaultRow As DataRow = Nothing)
    Dim lblnEnabled As Boolean
    Dim lstrUseEvent As String
    Dim lintEvent As Integer
    Dim lintContract As Integer
    Dim lstrCategory As String
    Dim lstrClass As String
    Dim lstrEventType As String
    Dim lstrStatusFrom As String
    Dim lstrStatusTo As String
    Dim ldtEndDateFrom As Date
    Dim ldtEndDateTo As Date

    ' Everything is reset first, so values left over from an earlier source cannot remain behind
    ' the new locks.
    Call ClearEventControls(True)

    If aobjDefaultRow Is Nothing Then
      lstrUseEvent = StdFuncs.DenullString(cboUseEvent.SelectedValue)
    Else
      ' With a default row, EventYDN in that row decides the mode, not the combo. For example, a
      ' sheet default with EventYDN "D" behaves as if "D" had been chosen.
      lstrUseEvent = StdFuncs.DenullString(aobjDefaultRow.Item("EventYDN"))
    End If

    ' "Y" and "D" both lock all filter controls. "Y" loads the organization with no event and
    ' shows description phrase 1029. "D" loads the event ID held in mobjDocInfo.
    If lstrUseEvent = "Y" OrElse lstrUseEvent = "D" Then
      If lstrUseEvent = "Y" Then
        'Force orgcode for current event
        Call cboEvents.LoadEvent(mstrOrgCode, 0)
        lblEventDesc.Text = USIOffice.Phrases.LookUp(1029)
        cboContract.Enabled = False
      Else
        If mobjDocInfo IsNot Nothing Then
          'Force event info for current event
          Call cboEvents.LoadEvent(mstrOrgCode, StdFuncs.DenullInteger(mobjDocInfo.Item("EventID")))
        End If

        ' In the "D" mode a contract can be chosen only when no default row is in force.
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
    ElseIf aobjDefaultRow Is Nothing = False Then
      If lstrUseEvent = "" Then
        lblEventDesc.Text = USIOffice.Phrases.LookUp(1009)
      End If

      lintEvent = StdFuncs.DenullInteger(aobjDefaultRow.Item("Event"))
      lstrCategory = StdFuncs.DenullString(aobjDefaultRow.Item("Category"))
      lstrClass = StdFuncs.DenullString(aobjDefaultRow.Item("Class"))
      lstrEventType = StdFuncs.DenullString(aobjDefaultRow.Item("EventType"))
      lstrStatusFrom = StdFuncs.DenullString(aobjDefaultRow.Item("StatusFrom"))
      lstrStatusTo = StdFuncs.DenullString(aobjDefaultRow.Item("StatusTo"))
      ldtEndDateFrom = StdFuncs.DenullDateTime(aobjDefaultRow.Item("EndDateFrom"))
      ldtEndDateTo = StdFuncs.DenullDateTime(aobjDefaultRow.Item("EndDateTo"))
      lintContract = StdFuncs.DenullInteger(aobjDefaultRow.Item("Contract"))

      ' A non-zero default event also fixes the event combo. The contract is locked only when the
      ' row names one (greater than 0).
      If lintEvent <> 0 Then
        Call cboEvents.LoadEvent(mstrOrgCode, lintEvent)
        cboEvents.Enabled = False

        If lintContract > 0 Then
          cboContract.SetSelectedValue(CStr(lintContract))
          cboContract.Enabled = False
        Else
          cboContract.Enabled = True
        End If
      Else
        ' With no default event, neither event nor contract can be chosen. Only the category,
        ' class, type, status and end-date filters apply.
        cboEvents.Enabled = False
        cboContract.Enabled = False

        If lstrCategory <> String.Empty Then
          mltCategory.SetSelectedValues(lstrCategory, ","c, False, True)
          mltCategory.Enabled = False
        Else
          mltCategory.Enabled = True
        End If

        If lstrClass <> String.Empty Then
          mltClass.SetSelectedValues(lstrClass, ","c, False, True)
          mltClass.Enabled = False
        Else
          mltClass.Enabled = True
        End If

        If lstrEventType <> String.Empty Then
          mltType.SetSelectedValues(lstrEventType, ","c, False, True)
          mltType.Enabled = False
        Else
          mltType.Enabled = True
        End If

        ' The two status ends are treated as one unit. If either is set, both are written and both
        ' are locked, even when one end is empty.
        If lstrStatusFrom <> String.Empty OrElse lstrStatusTo <> String.Empty Then
          cboStatusFrom.SetSelectedValue(lstrStatusFrom)
          cboStatusTo.SetSelectedValue(lstrStatusTo)
          cboStatusFrom.Enabled = False
          cboStatusTo.Enabled = False
        Else
          cboStatusFrom.Enabled = True
          cboStatusTo.Enabled = True
        End If

        ' USIConstants.NullDate marks "no date", so a row with neither end date leaves both date
        ' boxes editable.
        If ldtEndDateFrom <> USIConstants.NullDate OrElse ldtEndDateTo <> USIConstants.NullDate Then
          objEndDateFrom.SetDate(ldtEndDateFrom, False)
          objEndDateTo.SetDate(ldtEndDateTo, False)
          objEndDateFrom.Enabled = False
          objEndDateTo.Enabled = False
        Else
          objEndDateFrom.Enabled = True
          objEndDateTo.Enabled = True
        End If
      End If
    Else
      ' Without a default row, "N" opens every control to the user. Any other value loads the
      ' organization with no event and locks everything.
      If lstrUseEvent = "N" Then
        lblnEnabled = True
      Else
        'Fill the event control with the current encore organization
        Call cboEvents.LoadEvent(mstrOrgCode, 0)

        lblnEnabled = False
      End If

      cboEvents.Enabled = lblnEnabled

      cboEvents.Enabled = lblnEnabled
      mltCategory.Enabled = lblnEnabled
      mltClass.Enabled = lblnEnabled
      mltType.Enabled = lblnEnabled
      cboStatusFrom.Enabled = lblnEnabled
      cboStatusTo.Enabled = lblnEnabled
      objEndDateFrom.Enabled = lblnEnabled
      objEndDateTo.Enabled = lblnEnabled

      ' A contract can be chosen only once an event is loaded.
      If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
        cboContract.Enabled = lblnEnabled
      Else
        cboContract.Enabled = False
      End If
    End If

    ' Runs only during the initial load and only when a saved row exists. It restores the saved
    ' filters, but only into controls that are still enabled, so values locked by defaults are not
    ' overwritten.
    If mblnLoaded = False AndAlso mobjRow Is Nothing = False Then
      lintEvent = StdFuncs.DenullInteger(mobjRow.Item("Event"))
      lstrCategory = StdFuncs.DenullString(mobjRow.Item("Category"))
      lstrClass = StdFuncs.DenullString(mobjRow.Item("Class"))
      lstrEventType = StdFuncs.DenullString(mobjRow.Item("EventType"))
      lstrStatusFrom = StdFuncs.DenullString(mobjRow.Item("StatusFrom"))
      lstrStatusTo = StdFuncs.DenullString(mobjRow.Item("StatusTo"))
      ldtEndDateFrom = StdFuncs.DenullDateTime(mobjRow.Item("EndDateFrom"))
      ldtEndDateTo = StdFuncs.DenullDateTime(mobjRow.Item("EndDateTo"))
      lintContract = StdFuncs.DenullInteger(mobjRow.Item("Contract"))

      ' The saved event is loaded only in "N" mode with the combo enabled. In other modes the
      ' event comes from the defaults or the document.
      If StdFuncs.DenullString(cboUseEvent.SelectedValue) = "N" AndAlso cboEvents.Enabled Then
        'Fill the event control with the saved event
        cboEvents.LoadEvent(mstrOrgCode, lintEvent)
      End If

      If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
        If cboContract.Enabled Then
          ' For an Integer, Nothing is 0, so a saved contract of 0 is not written.
          If lintContract <> Nothing Then cboContract.SetSelectedValue(CStr(lintContract))
        End If
      Else
        If mltCategory.Enabled Then
          mltCategory.SetSelectedValues(lstrCategory, ","c, False, True)
        End If

        If mltClass.Enabled Then
          mltClass.SetSelectedValues(lstrClass, ","c, False, True)
        End If

        If mltType.Enabled Then
          mltType.SetSelectedValues(lstrEventType, ","c, False, True)
        End If

        If cboStatusFrom.Enabled Then
          cboStatusFrom.SetSelectedValue(lstrStatusFrom)
        End If

        If cboStatusTo.Enabled Then
          cboStatusTo.SetSelectedValue(lstrStatusTo)
        End If

        If objEndDateFrom.Enabled Then
          objEndDateFrom.SetDate(ldtEndDateFrom, False)
        End If

        If objEndDateTo.Enabled Then
          objEndDateTo.SetDate(ldtEndDateTo, False)
        End If
      End If
    End If

    ' A selected event overrides the attribute filters, so all of them are locked, whatever the
    ' defaults phase enabled.
    If StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
      mltCategory.Enabled = False
      mltClass.Enabled = False
      mltType.Enabled = False

      cboStatusFrom.Enabled = False
      cboStatusTo.Enabled = False
      objEndDateFrom.Enabled = False
      objEndDateTo.Enabled = False
    Else
      ' With no event, the description is kept only when it is one of the two mode phrases (1029
      ' or 1009). Any other leftover text is cleared.
      If lblEventDesc.Text <> USIOffice.Phrases.LookUp(1029) AndAlso lblEventDesc.Text <> USIOffice.Phrases.LookUp(1009) Then
        lblEventDesc.Text = ""
      End If
    End If
  End Sub

#End Region

#Region " Utilization "

  ''' <summary>
  ''' Utilization defaults apply only to sales-report and space-definition workbooks, and only after
  ''' loading finishes.
  ''' </summary>
  Private Sub cboUseUtilization_USISelectionChanged(sender As Object, e As USISelectionChangedEventArgs) Handles cboUseUtilization.USISelectionChanged
    If mblnLoaded Then
      If mobjType = WorkbookType.SalesReport OrElse mobjType = WorkbookType.SpaceDefinition Then
        EnableUtilizationInfo()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Unlike ClearEventControls, this has no flag. No event combo is involved, so every utilization
  ''' control is always blanked.
  ''' </summary>
  Private Sub ClearUtilizationControls()
    'Reset controls to default values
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
  ''' Same lookup as EnableEventInfo, with different message phrases. It does not update
  ''' mstrUseValue; cboUseUtilization_Enter captures that value instead.
  ''' </summary>
  Private Sub EnableUtilizationInfo()
    Try
      'Switch based on the Utilization Defaults to Use value
      Select Case CStr(cboUseUtilization.SelectedValue)
        Case "W"
          Dim lobjRow As DataRow = mtblLoadDefaults.Rows.Find(New Object() {"W", "*"})
          If lobjRow Is Nothing = False Then
            Call EnableUtilizationControls(lobjRow)
          Else
            Utils.MsgBox(USIOffice.Phrases.LookUp(1120), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
            cboUseUtilization.SetSelectedValue("N")
          End If
        Case "S"
          Dim lobjRow As DataRow = mtblLoadDefaults.Rows.Find(New Object() {"S", mstrCodeName})
          If lobjRow Is Nothing = False Then
            Call EnableUtilizationControls(lobjRow)
          Else
            Utils.MsgBox(USIOffice.Phrases.LookUp(1120), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1040))
            cboUseUtilization.SetSelectedValue("N")
          End If
        Case Else
          Call EnableUtilizationControls()
      End Select
    Catch loEx As Exception
      ErrorHandler.LogException(loEx, True)
    End Try
  End Sub

  ''' <summary>
  ''' Works like EnableEventControls but has no "Y"/"D" branch. A default row locks each filled
  ''' field, "N" with no row enables every control, and any other value with no row disables them
  ''' all. No event or contract rule follows.
  ''' </summary>
  Private Sub EnableUtilizationControls(Optional aobjDefaultRow As DataRow = Nothing)
    Dim lstrUseUtilization As String
    Dim lblnEnabled As Boolean
    Dim lstrUsage As String
    Dim lstrCapacity As String
    Dim lstrSpaceType As String
    Dim lstrBookType As String
    Dim lstrBookSpace As String
    Dim lstrRelatedSpace As String
    Dim lstrBookStatusFrom As String
    Dim lstrBookStatusTo As String
    Dim ldtBookDateFrom As Date
    Dim ldtBookDateTo As Date

    Call ClearUtilizationControls()

    If aobjDefaultRow Is Nothing Then
      lstrUseUtilization = StdFuncs.DenullString(cboUseUtilization.SelectedValue)
    Else
      lstrUseUtilization = StdFuncs.DenullString(aobjDefaultRow.Item("UtilYDN"))
    End If


    ' UtilYDN is read only to choose the description label. When it is empty, phrase 1009 is
    ' shown.
    If aobjDefaultRow Is Nothing = False Then
      If lstrUseUtilization = "" Then
        lblUtilDesc.Text = USIOffice.Phrases.LookUp(1009)
      End If

      lstrUsage = StdFuncs.DenullString(aobjDefaultRow.Item("Usage"))
      lstrCapacity = StdFuncs.DenullString(aobjDefaultRow.Item("Capacity"))
      lstrSpaceType = StdFuncs.DenullString(aobjDefaultRow.Item("SpaceType"))
      lstrBookType = StdFuncs.DenullString(aobjDefaultRow.Item("BookType"))
      lstrBookSpace = StdFuncs.DenullString(aobjDefaultRow.Item("BookSpace"))
      lstrRelatedSpace = StdFuncs.DenullString(aobjDefaultRow.Item("RelatedSpace"))
      lstrBookStatusFrom = StdFuncs.DenullString(aobjDefaultRow.Item("BookStatusFrom"))
      lstrBookStatusTo = StdFuncs.DenullString(aobjDefaultRow.Item("BookStatusTo"))
      ldtBookDateFrom = StdFuncs.DenullDateTime(aobjDefaultRow.Item("BookDateFrom"))
      ldtBookDateTo = StdFuncs.DenullDateTime(aobjDefaultRow.Item("BookDateTo"))

      If lstrUsage <> String.Empty Then
        mltUsage.SetSelectedValues(lstrUsage, ","c, False, True)
        mltUsage.Enabled = False
      Else
        mltUsage.Enabled = True
      End If

      If lstrCapacity <> String.Empty Then
        cboCapacity.SetSelectedValue(lstrCapacity)
        cboCapacity.Enabled = False
      Else
        cboCapacity.Enabled = True
      End If

      If lstrSpaceType <> String.Empty Then
        mltSpaceType.SetSelectedValues(lstrSpaceType, ","c, False, True)
        mltSpaceType.Enabled = False
      Else
        mltSpaceType.Enabled = True
      End If

      If lstrBookType <> String.Empty Then
        mltBookType.SetSelectedValues(lstrBookType, ","c, False, True)
        mltBookType.Enabled = False
      Else
        mltBookType.Enabled = True
      End If

      If lstrBookSpace <> String.Empty Then
        mltBookSpace.SetSelectedValues(lstrBookSpace, ","c, False, True)
        mltBookSpace.Enabled = False
      Else
        mltBookSpace.Enabled = True
      End If

      If lstrRelatedSpace <> String.Empty Then
        mltRelSpace.SetSelectedValues(lstrRelatedSpace, ","c, False, True)
        mltRelSpace.Enabled = False
      Else
        mltRelSpace.Enabled = True
      End If

      ' The booking status range follows the same both-or-neither lock rule as the event status
      ' range.
      If lstrBookStatusFrom <> String.Empty OrElse lstrBookStatusTo <> String.Empty Then
        cboBookStatusFrom.SetSelectedValue(lstrBookStatusFrom)
        cboBookStatusTo.SetSelectedValue(lstrBookStatusTo)
        cboBookStatusFrom.Enabled = False
        cboBookStatusTo.Enabled = False
      Else
        cboBookStatusFrom.Enabled = True
        cboBookStatusTo.Enabled = True
      End If

      If ldtBookDateFrom <> USIConstants.NullDate OrElse ldtBookDateTo <> USIConstants.NullDate Then
        objBookDateFrom.SetDate(ldtBookDateFrom, False)
        objBookDateTo.SetDate(ldtBookDateTo, False)
        objBookDateFrom.Enabled = False
        objBookDateTo.Enabled = False
      Else
        objBookDateFrom.Enabled = True
        objBookDateTo.Enabled = True
      End If
    Else
      If lstrUseUtilization = "N" Then
        lblnEnabled = True
      Else
        lblnEnabled = False
      End If

      cboCapacity.Enabled = lblnEnabled
      mltUsage.Enabled = lblnEnabled
      mltBookSpace.Enabled = lblnEnabled
      mltBookType.Enabled = lblnEnabled
      mltRelSpace.Enabled = lblnEnabled
      mltSpaceType.Enabled = lblnEnabled
      cboBookStatusFrom.Enabled = lblnEnabled
      cboBookStatusTo.Enabled = lblnEnabled
      objBookDateFrom.Enabled = lblnEnabled
      objBookDateTo.Enabled = lblnEnabled
    End If

    ' Restores saved utilization values during the initial load into controls left enabled. Dates
    ' are skipped when the saved value is NullDate, so the empty state that
    ' ClearUtilizationControls set is kept.
    If mblnLoaded = False AndAlso mobjRow Is Nothing = False Then
      lstrUsage = StdFuncs.DenullString(mobjRow.Item("Usage"))
      lstrCapacity = StdFuncs.DenullString(mobjRow.Item("Capacity"))
      lstrSpaceType = StdFuncs.DenullString(mobjRow.Item("SpaceType"))
      lstrBookType = StdFuncs.DenullString(mobjRow.Item("BookType"))
      lstrBookSpace = StdFuncs.DenullString(mobjRow.Item("BookSpace"))
      lstrRelatedSpace = StdFuncs.DenullString(mobjRow.Item("RelatedSpace"))
      lstrBookStatusFrom = StdFuncs.DenullString(mobjRow.Item("BookStatusFrom"))
      lstrBookStatusTo = StdFuncs.DenullString(mobjRow.Item("BookStatusTo"))
      ldtBookDateFrom = StdFuncs.DenullDateTime(mobjRow.Item("BookDateFrom"))
      ldtBookDateTo = StdFuncs.DenullDateTime(mobjRow.Item("BookDateTo"))

      If mltUsage.Enabled Then mltUsage.SetSelectedValues(lstrUsage, ","c, False, True)
      If mltSpaceType.Enabled Then mltSpaceType.SetSelectedValues(lstrSpaceType, ","c, False, True)
      If mltBookType.Enabled Then mltBookType.SetSelectedValues(lstrBookType, ","c, False, True)
      If mltBookSpace.Enabled Then mltBookSpace.SetSelectedValues(lstrBookSpace, ","c, False, True)
      If mltRelSpace.Enabled Then mltRelSpace.SetSelectedValues(lstrRelatedSpace, ","c, False, True)
      If cboCapacity.Enabled Then cboCapacity.SetSelectedValue(lstrCapacity)
      If cboBookStatusFrom.Enabled Then cboBookStatusFrom.SetSelectedValue(lstrBookStatusFrom)
      If cboBookStatusTo.Enabled Then cboBookStatusTo.SetSelectedValue(lstrBookStatusTo)
      If objBookDateFrom.Enabled AndAlso ldtBookDateFrom <> USIConstants.NullDate Then objBookDateFrom.SetDate(ldtBookDateFrom, False)
      If objBookDateTo.Enabled AndAlso ldtBookDateTo <> USIConstants.NullDate Then objBookDateTo.SetDate(ldtBookDateTo, False)
    End If
  End Sub

#End Region

#End Region

#Region " cboGroup Events "

  ''' <summary>
  ''' Reloads the source list when the group changes, but not during the initial load.
  ''' </summary>
  Private Sub cboGroup_USISelectionChanged(sender As Object, e As USISelectionChangedEventArgs) Handles cboGroup.USISelectionChanged
    If mblnLoaded Then LoadSource()
  End Sub

#End Region

#Region " Event Controls "

  ''' <summary>
  ''' EnableFYP decides whether the period combos can be used. Focus moves to the start period only
  ''' when it became enabled, because focusing a disabled control would do nothing.
  ''' </summary>
  Private Sub chkPromptFYP_CheckedChanged(sender As Object, e As EventArgs) Handles chkPromptFYP.CheckedChanged
    'Enable Controls based on their checked status
    Call EnableFYP()

    If cboBegFYP.Enabled Then cboBegFYP.Focus()
  End Sub


#Region " Date boxes "

  ''' <summary>
  ''' Keeps the end-date range from running backwards. For example, if From is the 10th and To is
  ''' the 5th, or To is not a valid date, To is set to the 10th. The handler never changes From.
  ''' </summary>
  Private Sub objEndDateFrom_Leave(sender As System.Object, e As System.EventArgs) Handles objEndDateFrom.Leave
    If objEndDateFrom.IsValidDate() Then
      If objEndDateTo.IsValidDate() = False Then
        objEndDateTo.SetDate(objEndDateFrom.GetDate(), False)
      ElseIf objEndDateTo.GetDate() < objEndDateFrom.GetDate() Then
        objEndDateTo.SetDate(objEndDateFrom.GetDate(), False)
      End If
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Keeps the ending fiscal period at or after the beginning period. The values are compared as
  ''' strings, so the order follows character order: a From of "5" and a To of "3" makes To "5".
  ''' </summary>
  Private Sub cboBegFYP_USISelectionChanged(sender As Object, e As USISelectionChangedEventArgs) Handles cboBegFYP.USISelectionChanged
    If mblnLoaded Then
      Dim lstrFrom As String = StdFuncs.DenullString(cboBegFYP.SelectedValue)
      Dim lstrTo As String = StdFuncs.DenullString(cboEndFYP.SelectedValue)

      If lstrTo = String.Empty OrElse lstrFrom > lstrTo Then
        cboEndFYP.SetSelectedValue(lstrFrom)
      End If
    End If
  End Sub

#End Region

#Region " Functions "

  ''' <summary>
  ''' Opens the prompt dialog and copies its answers into aobjData. A Nothing result means the user
  ''' cancelled, and this is reported through ablnCancel. SortedList.Add throws on a duplicate key,
  ''' so aobjData must not already hold any of the keys added here.
  ''' </summary>
  Private Sub GetPromptValues(ByRef aobjData As SortedList, ablnPromptFYP As Boolean, ablnPromptEvent As Boolean, ByRef ablnCancel As Boolean)
    ' The prompt is stored in mobjPrompt and is also given the saved row mobjRow. mstrMode must be
    ' numeric text, or CInt throws.
    mobjPrompt = OpenPrompt(CInt(mstrMode), ablnPromptFYP, ablnPromptEvent, mobjRow)

    If mobjPrompt Is Nothing Then
      ablnCancel = True
    Else
      If ablnPromptFYP Then
        aobjData.Add("BegFYP", StdFuncs.DenullString(mobjPrompt("BegFYP")))
        aobjData.Add("EndFYP", StdFuncs.DenullString(mobjPrompt("EndFYP")))
      End If

      If ablnPromptEvent Then
        With mobjPrompt
          aobjData.Add("Event", StdFuncs.DenullInteger(.Item("Event")))
          aobjData.Add("EventDesc", StdFuncs.DenullString(.Item("EventDesc")))
          aobjData.Add("Category", StdFuncs.DenullString(.Item("Category")))
          aobjData.Add("CategoryDisplay", StdFuncs.DenullString(.Item("CategoryDisplay")))
          aobjData.Add("Class", StdFuncs.DenullString(.Item("Class")))
          aobjData.Add("ClassDisplay", StdFuncs.DenullString(.Item("ClassDisplay")))
          ' The prompt's "EventType" column is stored under the key "Type", so code reading
          ' aobjData must use that key.
          aobjData.Add("Type", StdFuncs.DenullString(.Item("EventType")))
          aobjData.Add("TypeDisplay", StdFuncs.DenullString(.Item("TypeDisplay")))
          aobjData.Add("StatusFrom", StdFuncs.DenullString(.Item("StatusFrom")))
          aobjData.Add("StatusFromDisplay", StdFuncs.DenullString(.Item("StatusFromDisplay")))
          aobjData.Add("StatusTo", StdFuncs.DenullString(.Item("StatusTo")))
          aobjData.Add("StatusToDisplay", StdFuncs.DenullString(.Item("StatusToDisplay")))
          aobjData.Add("EndDateFrom", StdFuncs.DenullDateTime(.Item("EndDateFrom")))
          aobjData.Add("EndDateTo", StdFuncs.DenullDateTime(.Item("EndDateTo")))
          aobjData.Add("Contract", StdFuncs.DenullInteger(.Item("Contract")))
        End With
      End If
    End If
  End Sub

#End Region

End Class
