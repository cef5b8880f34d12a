' Prepares the analysis-code area of the tax retrieval editor for the current organisation and
' writes the editor's values back into a retrieval row. LoadRetrievalDatamaps reads label texts
' and per-code organisation counts for mstrOrgCode. It hides analysis controls that have no codes,
' collapses empty groups of three with ShiftAnalysisControls, and rebuilds mobjSourceMap from
' mtblSources. AcceptRowChanges runs ValidateRetrieval and then AcceptChanges, which selects or
' creates mobjRow and fills it through SaveDates, SaveAnalysisCodes, SaveGLAccounts and
' SaveTaxCodeInfo. Those Save methods all write into mobjRow, so it must be set before they run,
' and AcceptRowChanges clears it afterwards. ValidateEndDateRange checks the date pickers and the
' source combo before a save.
Partial Public Class wdTaxRetrievals
	Inherits USIExcelBaseForm

	''' <summary>
	''' Works in three passes: it labels the twelve GL account analysis rows and six transaction
	''' analysis rows, hides each control whose code has no organisation entries, then hides whole
	''' groups of three and pulls the rows below them up. Because later passes move controls by
	''' fixed offsets, it expects the controls to start at their designed positions.
	''' </summary>
	Private Sub LoadRetrievalDatamaps()
		'******************************************************************************
		'Purpose:	Insert items into each datamap
		'Inputs:	None
		'Returns:	Nothing
		'******************************************************************************
		Dim objRow As DataRow
		' Holds 18 label texts read by column position: entries 0 to 11 name the GL account
		' analysis codes 1 to 12, and entries 12 to 17 name the transaction analysis codes 1 to 6.
		Dim alstAnalysisCodeLabels As New ArrayList
		' Each flag covers one visual row of three codes: flag 1 covers codes 1 to 3, flag 2
		' covers 4 to 6, flag 3 covers 7 to 9 and flag 4 covers 10 to 12. A flag becomes True when
		' any code in its row has a nonzero count.
		Dim blnAcctAnalysis1 As Boolean
		Dim blnAcctAnalysis2 As Boolean
		Dim blnAcctAnalysis3 As Boolean
		Dim blnAcctAnalysis4 As Boolean
		Dim blnAAOrgCodesExist As Boolean
		Dim strColumnSuffix As String
		Dim intCount As Integer
		Dim intIndex As Integer

		Dim dtbAAOrgCounts As DataTable
		Dim rowTax As DataRow
		Dim strColumnPrefix As String
		' Transaction flag 1 covers TA1 to TA3 and flag 2 covers TA4 to TA6, using the same rule
		' as the GL flags.
		Dim blnAcctTranAnalysis1 As Boolean
		Dim blnAcctTranAnalysis2 As Boolean
		Dim dtbTAOrgCounts As DataTable
		Dim drTA() As DataRow

		blnAcctAnalysis1 = False
		blnAcctAnalysis2 = False
		blnAcctAnalysis3 = False
		blnAcctAnalysis4 = False
		blnAcctTranAnalysis1 = False
		blnAcctTranAnalysis2 = False

		'Retrieve GL Analysis Codes
		objRow = GetGLAnalysisLabelRow(mstrOrgCode)

		' The flag is set here and not changed later in this method, so the transaction labels
		' further down are always assigned.
		blnAAOrgCodesExist = True

		'Datamap: GL Analysis code labels
		For intIndex = 0 To 17
			' A value that is Nothing becomes an empty string. A DBNull value also gives an empty
			' string through ToString, so both cases reach the default-label step below.
			If objRow(intIndex) Is Nothing Then
				alstAnalysisCodeLabels.Add(String.Empty)
			Else
				alstAnalysisCodeLabels.Add(objRow(intIndex).ToString)
			End If
		Next

		' Each row of this table pairs a strPrefix and strSuffix with a count held in objValue.
		dtbAAOrgCounts = GetTotalGLAccountAnalysisOrgCountTable(mstrOrgCode)

		' If the table is not constructed, the loop is skipped and all four GL flags stay False,
		' so every GL analysis row is hidden further down.
		If IsConstructed(dtbAAOrgCounts) Then

			For intIndex = 1 To 12

				' Example: intIndex 1 matches strPrefix "GL131" with strSuffix "01", and intIndex
				' 12 matches "GL142" with "12". The two-digit format keeps single-digit indexes
				' padded.
				strColumnSuffix = "GL" & (130 + intIndex).ToString
				strColumnPrefix = intIndex.ToString("00")

				' A pair with no row in the table counts as 0.
				intCount = DenullInteger(dtbAAOrgCounts.Select("strPrefix = '" & strColumnSuffix & "' AND strSuffix = '" & strColumnPrefix & "'").FirstOrDefault()?.Item("objValue"))

				'If there are no org codes in the list for this analysis code, then
				'hide the analysis code map and the label
				If intCount = 0 Then
					' A zero count hides only this one label and control. The whole row of three
					' is collapsed later only if all three codes are zero.
					Select Case intIndex
						Case 1
							lblAnalysis1.Visible = False
							mltAnalysis1.Visible = False
						Case 2
							lblAnalysis2.Visible = False
							mltAnalysis2.Visible = False
						Case 3
							lblAnalysis3.Visible = False
							mltAnalysis3.Visible = False
						Case 4
							lblAnalysis4.Visible = False
							mltAnalysis4.Visible = False
						Case 5
							lblAnalysis5.Visible = False
							mltAnalysis5.Visible = False
						Case 6
							lblAnalysis6.Visible = False
							mltAnalysis6.Visible = False
						Case 7
							lblAnalysis7.Visible = False
							mltAnalysis7.Visible = False
						Case 8
							lblAnalysis8.Visible = False
							mltAnalysis8.Visible = False
						Case 9
							lblAnalysis9.Visible = False
							mltAnalysis9.Visible = False
						Case 10
							lblAnalysis10.Visible = False
							mltAnalysis10.Visible = False
						Case 11
							lblAnalysis11.Visible = False
							mltAnalysis11.Visible = False
						Case 12
							lblAnalysis12.Visible = False
							mltAnalysis12.Visible = False
					End Select

				Else
					' Maps the code to its row of three, which equals (intIndex - 1) \ 3 + 1. For
					' example, code 8 sets blnAcctAnalysis3.
					Select Case intIndex
						Case 1
							blnAcctAnalysis1 = True
						Case 2
							blnAcctAnalysis1 = True
						Case 3
							blnAcctAnalysis1 = True
						Case 4
							blnAcctAnalysis2 = True
						Case 5
							blnAcctAnalysis2 = True
						Case 6
							blnAcctAnalysis2 = True
						Case 7
							blnAcctAnalysis3 = True
						Case 8
							blnAcctAnalysis3 = True
						Case 9
							blnAcctAnalysis3 = True
						Case 10
							blnAcctAnalysis4 = True
						Case 11
							blnAcctAnalysis4 = True
						Case 12
							blnAcctAnalysis4 = True
					End Select
				End If

			Next

		End If

		' An empty label falls back to phrase 1014 followed by the code's number, and a colon is
		' appended in every case.
		If CType(alstAnalysisCodeLabels(0), String) = String.Empty Then alstAnalysisCodeLabels(0) = USIOffice.Phrases.LookUp(1014) & " 1"
		lblAnalysis1.Text = CType(alstAnalysisCodeLabels(0), String) & ":"

		If CType(alstAnalysisCodeLabels(1), String) = String.Empty Then alstAnalysisCodeLabels(1) = USIOffice.Phrases.LookUp(1014) & " 2"
		lblAnalysis2.Text = CType(alstAnalysisCodeLabels(1), String) & ":"

		If CType(alstAnalysisCodeLabels(2), String) = String.Empty Then alstAnalysisCodeLabels(2) = USIOffice.Phrases.LookUp(1014) & " 3"
		lblAnalysis3.Text = CType(alstAnalysisCodeLabels(2), String) & ":"

		If CType(alstAnalysisCodeLabels(3), String) = String.Empty Then alstAnalysisCodeLabels(3) = USIOffice.Phrases.LookUp(1014) & " 4"
		lblAnalysis4.Text = CType(alstAnalysisCodeLabels(3), String) & ":"

		If CType(alstAnalysisCodeLabels(4), String) = String.Empty Then alstAnalysisCodeLabels(4) = USIOffice.Phrases.LookUp(1014) & " 5"
		lblAnalysis5.Text = CType(alstAnalysisCodeLabels(4), String) & ":"

		If CType(alstAnalysisCodeLabels(5), String) = String.Empty Then alstAnalysisCodeLabels(5) = USIOffice.Phrases.LookUp(1014) & " 6"
		lblAnalysis6.Text = CType(alstAnalysisCodeLabels(5), String) & ":"

		If CType(alstAnalysisCodeLabels(6), String) = String.Empty Then alstAnalysisCodeLabels(6) = USIOffice.Phrases.LookUp(1014) & " 7"
		lblAnalysis7.Text = CType(alstAnalysisCodeLabels(6), String) & ":"

		If CType(alstAnalysisCodeLabels(7), String) = String.Empty Then alstAnalysisCodeLabels(7) = USIOffice.Phrases.LookUp(1014) & " 8"
		lblAnalysis8.Text = CType(alstAnalysisCodeLabels(7), String) & ":"

		If CType(alstAnalysisCodeLabels(8), String) = String.Empty Then alstAnalysisCodeLabels(8) = USIOffice.Phrases.LookUp(1014) & " 9"
		lblAnalysis9.Text = CType(alstAnalysisCodeLabels(8), String) & ":"

		If CType(alstAnalysisCodeLabels(9), String) = String.Empty Then alstAnalysisCodeLabels(9) = USIOffice.Phrases.LookUp(1014) & " 10"
		lblAnalysis10.Text = CType(alstAnalysisCodeLabels(9), String) & ":"

		If CType(alstAnalysisCodeLabels(10), String) = String.Empty Then alstAnalysisCodeLabels(10) = USIOffice.Phrases.LookUp(1014) & " 11"
		lblAnalysis11.Text = CType(alstAnalysisCodeLabels(10), String) & ":"

		If CType(alstAnalysisCodeLabels(11), String) = String.Empty Then alstAnalysisCodeLabels(11) = USIOffice.Phrases.LookUp(1014) & " 12"
		lblAnalysis12.Text = CType(alstAnalysisCodeLabels(11), String) & ":"


		'Datamap: GL Account Transaction Analysis code maps

		dtbTAOrgCounts = GetTotalGL15AccountTransAnalysisOrgCountTable(mstrOrgCode)

		' Counts come from the Index and Count columns. A missing Index row is treated as zero,
		' which hides that transaction code.
		For intIndex = 1 To 6

			drTA = dtbTAOrgCounts.Select("Index = " & intIndex)
			If drTA.Length = 0 Then
				intCount = 0
			Else
				intCount = DenullInteger(drTA(0).Item("Count"))
			End If

			'If there are no org codes in the list for this analysis code, then
			'hide the analysis code map and the label
			If intCount = 0 Then
				' Hides only this single transaction control and its label. Whole rows are handled
				' after the flags are final.
				Select Case intIndex
					Case 1
						lblTA1.Visible = False
						mltTA1.Visible = False
					Case 2
						lblTA2.Visible = False
						mltTA2.Visible = False
					Case 3
						lblTA3.Visible = False
						mltTA3.Visible = False
					Case 4
						lblTA4.Visible = False
						mltTA4.Visible = False
					Case 5
						lblTA5.Visible = False
						mltTA5.Visible = False
					Case 6
						lblTA6.Visible = False
						mltTA6.Visible = False
				End Select

			Else
				' TA1 to TA3 set the first transaction flag and TA4 to TA6 set the second.
				Select Case intIndex
					Case 1
						blnAcctTranAnalysis1 = True
					Case 2
						blnAcctTranAnalysis1 = True
					Case 3
						blnAcctTranAnalysis1 = True
					Case 4
						blnAcctTranAnalysis2 = True
					Case 5
						blnAcctTranAnalysis2 = True
					Case 6
						blnAcctTranAnalysis2 = True
				End Select
			End If

		Next intIndex

		If blnAAOrgCodesExist = True Then
			' Transaction labels use list entries 12 to 17, and their default numbering restarts
			' at 1 rather than continuing from 13.
			If CType(alstAnalysisCodeLabels(12), String) = String.Empty Then alstAnalysisCodeLabels(12) = USIOffice.Phrases.LookUp(1014) & " 1"
			lblTA1.Text = CType(alstAnalysisCodeLabels(12), String) & ":"

			If CType(alstAnalysisCodeLabels(13), String) = String.Empty Then alstAnalysisCodeLabels(13) = USIOffice.Phrases.LookUp(1014) & " 2"
			lblTA2.Text = CType(alstAnalysisCodeLabels(13), String) & ":"

			If CType(alstAnalysisCodeLabels(14), String) = String.Empty Then alstAnalysisCodeLabels(14) = USIOffice.Phrases.LookUp(1014) & " 3"
			lblTA3.Text = CType(alstAnalysisCodeLabels(14), String) & ":"

			If CType(alstAnalysisCodeLabels(15), String) = String.Empty Then alstAnalysisCodeLabels(15) = USIOffice.Phrases.LookUp(1014) & " 4"
			lblTA4.Text = CType(alstAnalysisCodeLabels(15), String) & ":"

			If CType(alstAnalysisCodeLabels(16), String) = String.Empty Then alstAnalysisCodeLabels(16) = USIOffice.Phrases.LookUp(1014) & " 5"
			lblTA5.Text = CType(alstAnalysisCodeLabels(16), String) & ":"

			If CType(alstAnalysisCodeLabels(17), String) = String.Empty Then alstAnalysisCodeLabels(17) = USIOffice.Phrases.LookUp(1014) & " 6"
			lblTA6.Text = CType(alstAnalysisCodeLabels(17), String) & ":"
		End If

		' The map is rebuilt on every call. Hashtable.Add throws on a repeated key, so each
		' EV741_SOURCE value in mtblSources must be unique and non-null. The description is stored
		' as an empty string when it is null.
		mobjSourceMap = New Hashtable

		For Each rowTax In mtblSources.Rows
			mobjSourceMap.Add(CType(rowTax("EV741_SOURCE"), String), DenullString(rowTax("EV741_DESC")))
		Next

		'Hide the rows of analysis codes that are not in use.
		If blnAcctAnalysis1 = False Then
			' Hiding a whole row shrinks the group box by one 23-pixel row and moves every row
			' below up by 23 pixels. If rows 1 and 2 are both hidden, the box loses 46 pixels and
			' the 7 to 9 row moves up twice.
			lblAnalysis1.Visible = False
			mltAnalysis1.Visible = False
			lblAnalysis2.Visible = False
			mltAnalysis2.Visible = False
			lblAnalysis3.Visible = False
			mltAnalysis3.Visible = False
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
			ShiftAnalysisControls(1)
		End If
		If blnAcctAnalysis2 = False Then
			lblAnalysis4.Visible = False
			mltAnalysis4.Visible = False
			lblAnalysis5.Visible = False
			mltAnalysis5.Visible = False
			lblAnalysis6.Visible = False
			mltAnalysis6.Visible = False
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
			ShiftAnalysisControls(2)
		End If

		If blnAcctAnalysis3 = False Then
			lblAnalysis7.Visible = False
			mltAnalysis7.Visible = False
			lblAnalysis8.Visible = False
			mltAnalysis8.Visible = False
			lblAnalysis9.Visible = False
			mltAnalysis9.Visible = False
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
			ShiftAnalysisControls(3)
		End If

		If blnAcctAnalysis4 = False Then
			lblAnalysis10.Visible = False
			mltAnalysis10.Visible = False
			lblAnalysis11.Visible = False
			mltAnalysis11.Visible = False
			lblAnalysis12.Visible = False
			mltAnalysis12.Visible = False
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
			ShiftAnalysisControls(4)
		End If

		If blnAcctTranAnalysis1 = False Then
			lblTA1.Visible = False
			mltTA1.Visible = False
			lblTA2.Visible = False
			mltTA2.Visible = False
			lblTA3.Visible = False
			mltTA3.Visible = False
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
			ShiftAnalysisControls(5)
		End If

		If blnAcctTranAnalysis2 = False Then
			lblTA4.Visible = False
			mltTA4.Visible = False
			lblTA5.Visible = False
			mltTA5.Visible = False
			lblTA6.Visible = False
			mltTA6.Visible = False
			' The last transaction row has nothing below it, so only the group box shrinks and no
			' shift call is made.
			grpAnalysis.Size = New System.Drawing.Size(grpAnalysis.Width, grpAnalysis.Height - 23)
		End If

	End Sub

	''' <summary>
	''' The checks cascade, so passing n moves every row after row n up by 23 pixels. For example, 4
	''' moves only the TA1 to TA3 and TA4 to TA6 rows, 5 moves only the TA4 to TA6 row, and any
	''' value of 1 or less moves all five rows below the first.
	''' </summary>
	Private Sub ShiftAnalysisControls(ByVal aintControlRow As Integer)
		'****************************************************
		'Purpose: Shifts row of controls 23 pixels from
		'top start position.
		'Inputs: aintControlRow
		'Returns: Nothing
		'****************************************************

		If aintControlRow <= 1 Then
			lblAnalysis4.Top = lblAnalysis4.Top - 23
			' The other five controls copy the first label's new Top instead of subtracting 23
			' from their own values, so the whole row is snapped to one line.
			mltAnalysis4.Top = lblAnalysis4.Top
			lblAnalysis5.Top = lblAnalysis4.Top
			mltAnalysis5.Top = lblAnalysis4.Top
			lblAnalysis6.Top = lblAnalysis4.Top
			mltAnalysis6.Top = lblAnalysis4.Top
		End If

		If aintControlRow <= 2 Then
			lblAnalysis7.Top = lblAnalysis7.Top - 23
			mltAnalysis7.Top = lblAnalysis7.Top
			lblAnalysis8.Top = lblAnalysis7.Top
			mltAnalysis8.Top = lblAnalysis7.Top
			lblAnalysis9.Top = lblAnalysis7.Top
			mltAnalysis9.Top = lblAnalysis7.Top
		End If

		If aintControlRow <= 3 Then
			lblAnalysis10.Top = lblAnalysis10.Top - 23
			mltAnalysis10.Top = lblAnalysis10.Top
			lblAnalysis11.Top = lblAnalysis10.Top
			mltAnalysis11.Top = lblAnalysis10.Top
			lblAnalysis12.Top = lblAnalysis10.Top
			mltAnalysis12.Top = lblAnalysis10.Top
		End If

		If aintControlRow <= 4 Then
			lblTA1.Top = lblTA1.Top - 23
			mltTA1.Top = lblTA1.Top
			lblTA2.Top = lblTA1.Top
			mltTA2.Top = lblTA1.Top
			lblTA3.Top = lblTA1.Top
			mltTA3.Top = lblTA1.Top
		End If

		If aintControlRow <= 5 Then
			lblTA4.Top = lblTA4.Top - 23
			mltTA4.Top = lblTA4.Top
			lblTA5.Top = lblTA4.Top
			mltTA5.Top = lblTA4.Top
			lblTA6.Top = lblTA4.Top
			mltTA6.Top = lblTA4.Top
		End If

	End Sub

	''' <summary>
	''' Returns False only when ValidateRetrieval or AcceptChanges returns False. ClearControls runs
	''' only after both succeed.
	''' </summary>
	Private Function AcceptRowChanges() As Boolean
		'******************************************************************************
		'Purpose:	Checks all data integrity before acceptor operation
		'Inputs:	None
		'Returns:	False if validation or saving fails, True otherwise.
		'******************************************************************************

		Try
			' mblnLoaded is cleared before validation and set back to True only after
			' AcceptChanges succeeds.
			mblnLoaded = False
			If ValidateRetrieval() = False Then Return False
			If AcceptChanges() = False Then Return False
			mblnLoaded = True

			ClearControls()
		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		Finally
			' Finally runs on every exit, including the early Return False paths, so mobjRow is
			' always Nothing once this method ends.
			mobjRow = Nothing
		End Try
		Return True

	End Function
	''' <summary>
	''' Chooses the target row first, because SaveDates and the other Save methods write straight
	''' into mobjRow and depend on it being set.
	''' </summary>
	Private Function AcceptChanges() As Boolean
		'******************************************************************************
		'Purpose:	Accepts the current changes.
		'Inputs:	None
		'Returns:	True, or False when an error stops it
		'******************************************************************************

		'Select the row to update/insert.
		Try

			' With no grid row selected, a new row is created at the active range's row. In Cell
			' mode the active column and a False flag are also passed.
			If RetrievalRowIsSelected() = False Then

				Select Case mstrMode
					Case wdTaxRetrievals.Mode.Row
						mobjRow = USIWorkbook2.GetNewRow(ThisWorkbook, mobjUSIWorkbook, mtblRetrievals, mrngActive.Row, Nothing)
					Case wdTaxRetrievals.Mode.Cell
						mobjRow = USIWorkbook2.GetNewCell(ThisWorkbook, mobjUSIWorkbook, mtblRetrievals, mrngActive.Row, mrngActive.Column, CStr(False), Nothing)
				End Select

			Else   'Update an existing row.

				'Edit a row (update or delete)?
				Select Case mstrMode
					Case wdTaxRetrievals.Mode.Row
						' An existing selection is edited in place whatever the mode.
						mobjRow = GetSelectedRetrievalRow()
					Case Else
						mobjRow = GetSelectedRetrievalRow()
				End Select
			End If

			'*********************************************************************************************************
			With mobjRow
				.Item("UserCode") = CType(cboUserCode.SelectedValue, String)
				' A disabled source combo stores an empty source instead of a stale selection.
				If cboSource.Enabled Then
					.Item("Source") = CType(cboSource.SelectedValue, String)
				Else
					.Item("Source") = ""
				End If

				' Each Save call fills its own group of columns in mobjRow.
				SaveDates()
				SaveAnalysisCodes()
				SaveGLAccounts()
				SaveTaxCodeInfo()

				' Reversal is stored as a sign: -1 when chkReverse is checked and 1 otherwise.
				If chkReverse.Checked = True Then
					.Item("Multiplier") = -1
				Else
					.Item("Multiplier") = 1
				End If
				' SaveChanges is set last, so an exception in any earlier step leaves it unset.
				.Item("SaveChanges") = "Y"
			End With


		Catch ex As Exception
			' Any failure is logged and turned into False, which makes AcceptRowChanges return
			' False.
			ErrorHandler.LogException(ex, True)

			Return False
		End Try

		Return True

	End Function

	''' <summary>
	''' Depends only on GetSelectedRetrievalDataGridRow: a constructed grid row counts as a
	''' selection.
	''' </summary>
	Private Function RetrievalRowIsSelected() As Boolean
		'******************************************************************************
		'Purpose:	Tests if a row is selected in the retrievals datagrid.
		'Returns:	True if a record is selected, false otherwise.
		'******************************************************************************

		Dim objRow As DataGridViewRow

		'Test whether any records exist for this retrieval set.
		objRow = GetSelectedRetrievalDataGridRow()
		If IsConstructed(objRow) Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Checks run in a fixed order and stop at the first failure. Each failure shows a message, and
	''' the date failures also move focus to the offending picker.
	''' </summary>
	Private Function ValidateEndDateRange() As Boolean
		'******************************************************************************
		'Purpose:	Validates that the date from entry is before the date to entry.
		'Inputs:	None
		'Returns:	True if X is less than Y, false otherwise.
		'******************************************************************************
		Dim strSource As String

		If mblnDisableDates Then Return True   'If disabled on startup, we won't use these date pickers, so no edits are necessary.

		'The end dates are typically disabled based on the specific tax.
		If objDateFrom.Enabled = False Then Return True

		' The pickers are checked only when at least one has a value. In that case both must pass
		' IsValidDate.
		If objDateFrom.IsNull = False OrElse objDateTo.IsNull = False Then
			If objDateFrom.IsValidDate() = False Then
				Utils.MsgBox(USIOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
				objDateFrom.Focus()

				Return False
			End If

			If objDateTo.IsValidDate() = False Then
				Utils.MsgBox(USIOffice.Phrases.LookUp(1077), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
				objDateTo.Focus()

				Return False
			End If

			If objDateFrom.IsValidDate() AndAlso objDateTo.IsValidDate() Then
				' Dates are compared as integers and only From later than To fails, so a
				' single-day range such as From equal to To passes.
				If objDateFrom.GetDateAsInteger > objDateTo.GetDateAsInteger Then
					Utils.MsgBox(USIOffice.Phrases.LookUp(1075), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
					objDateFrom.Focus()

					Return False
				End If
			End If
		End If

		'Verify source entered.
		If cboSource.Enabled Then
			' A combo with nothing selected gives an empty string here and fails the check.
			strSource = DenullString(cboSource.SelectedValue)
			If strSource = String.Empty Then
				Utils.MsgBox("Please select a valid source.", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1137))
				Return False
			End If
		End If

		Return True

	End Function

	''' <summary>
	''' Fills BegDate, EndDate and the display text DateRange. When dates are disabled, both date
	''' columns become DBNull and the range text comes from mdatBegDate and mdatEndDate instead.
	''' </summary>
	Private Sub SaveDates()
		'******************************************************************************
		'Purpose:	Save dates to the database
		'Inputs:	None
		'Returns:	Nothing
		'******************************************************************************
		Dim dateFrom As DateTime
		Dim dateTo As DateTime
		Dim strDateRange As String

		With mobjRow
			If mblnDisableDates Then
				.Item("BegDate") = DBNull.Value
				.Item("EndDate") = DBNull.Value
				strDateRange = mdatBegDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat)
				' Equal begin and end dates produce a single date. Different dates produce "begin
				' - end" in the configured date format.
				If mdatBegDate <> mdatEndDate Then strDateRange &= " - " & mdatEndDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat)

				.Item("DateRange") = strDateRange
			Else
				strDateRange = ""
				If objDateFrom.IsValidDate() Then
					dateFrom = objDateFrom.GetDate
					.Item("BegDate") = dateFrom
					strDateRange = dateFrom.ToString(USIOffice.EBMSInitializationModel.strDateFormat)
				Else
					.Item("BegDate") = DBNull.Value
				End If

				If objDateTo.IsValidDate() Then
					dateTo = objDateTo.GetDate
					.Item("EndDate") = dateTo
					' When From is not valid, dateFrom keeps its default value and strDateRange
					' stays empty, so the range is just the To date with no separator. Equal valid
					' dates store only the From date.
					If dateFrom <> dateTo Then
						If strDateRange <> String.Empty Then strDateRange &= " - "
						strDateRange &= dateTo.ToString(USIOffice.EBMSInitializationModel.strDateFormat)
					End If
				Else
					.Item("EndDate") = DBNull.Value
				End If

				.Item("DateRange") = strDateRange
			End If
		End With

	End Sub

	''' <summary>
	''' Stores the selection of every analysis control, including ones hidden individually, but only
	''' when the group is enabled and visible. Otherwise all eighteen columns are blanked.
	''' </summary>
	Private Sub SaveAnalysisCodes()
		'******************************************************************************
		'Purpose:	Save analysis codes to the database
		'Inputs:	None
		'Returns:	Nothing
		'******************************************************************************
		With mobjRow
			If grpAnalysis.Enabled AndAlso grpAnalysis.Visible Then
				.Item("GLAcctAnalysis1") = mltAnalysis1.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis2") = mltAnalysis2.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis3") = mltAnalysis3.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis4") = mltAnalysis4.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis5") = mltAnalysis5.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis6") = mltAnalysis6.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis7") = mltAnalysis7.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis8") = mltAnalysis8.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis9") = mltAnalysis9.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis10") = mltAnalysis10.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis11") = mltAnalysis11.GetSelectedValues(True, False, Nothing)
				.Item("GLAcctAnalysis12") = mltAnalysis12.GetSelectedValues(True, False, Nothing)

				.Item("TransAnalysis1") = mltTA1.GetSelectedValues(True, False, Nothing)
				.Item("TransAnalysis2") = mltTA2.GetSelectedValues(True, False, Nothing)
				.Item("TransAnalysis3") = mltTA3.GetSelectedValues(True, False, Nothing)
				.Item("TransAnalysis4") = mltTA4.GetSelectedValues(True, False, Nothing)
				.Item("TransAnalysis5") = mltTA5.GetSelectedValues(True, False, Nothing)
				.Item("TransAnalysis6") = mltTA6.GetSelectedValues(True, False, Nothing)
			Else
				.Item("GLAcctAnalysis1") = ""
				.Item("GLAcctAnalysis2") = ""
				.Item("GLAcctAnalysis3") = ""
				.Item("GLAcctAnalysis4") = ""
				.Item("GLAcctAnalysis5") = ""
				.Item("GLAcctAnalysis6") = ""
				.Item("GLAcctAnalysis7") = ""
				.Item("GLAcctAnalysis8") = ""
				.Item("GLAcctAnalysis9") = ""
				.Item("GLAcctAnalysis10") = ""
				.Item("GLAcctAnalysis11") = ""
				.Item("GLAcctAnalysis12") = ""

				.Item("TransAnalysis1") = ""
				.Item("TransAnalysis2") = ""
				.Item("TransAnalysis3") = ""
				.Item("TransAnalysis4") = ""
				.Item("TransAnalysis5") = ""
				.Item("TransAnalysis6") = ""

			End If
		End With
	End Sub

	''' <summary>
	''' Has three outcomes. If the group is disabled or hidden, nothing is written. If the account
	''' box is enabled, the account columns are written. Otherwise they are all blanked.
	''' </summary>
	Private Sub SaveGLAccounts()
		'******************************************************************************
		'Purpose:	Save GL accounts to the database
		'Inputs:	None
		'Returns:	Nothing
		'******************************************************************************
		Dim objRow As DataRow

		With mobjRow
			If grpGLAccounts.Enabled AndAlso grpGLAccounts.Visible Then

				If txtAccountFrom.Enabled Then
					.Item("BegAcct") = txtAccountFrom.Text   'contains masked account num
					.Item("EndAcct") = txtAccountTo.Text
					.Item("Summary") = CType(Utils.IIf(chkSummary.Checked, "Y", "N"), String)

					.Item("BegSubAcct") = txtSubAccountFrom.Text
					.Item("EndSubAcct") = txtSubAccountTo.Text
					' The description and masked account come from the GL account lookup. An
					' account that is not found keeps the typed text as its masked value with a
					' blank description. An empty box leaves both columns as they were.
					If txtAccountFrom.Text <> String.Empty Then
						objRow = GetGLAccountRow(mstrOrgCode, DenullString(.Item("BegAcct")), " ")
						If objRow IsNot Nothing Then
							.Item("BegAcctDesc") = DenullString(objRow("GL001_DESC"))
							.Item("BegAcctMasked") = DenullString(objRow("GL001_ACCOUNT_MASKED"))
						Else
							.Item("BegAcctMasked") = txtAccountFrom.Text
							.Item("BegAcctDesc") = ""
						End If
					End If
					If txtAccountTo.Text <> String.Empty Then
						objRow = GetGLAccountRow(mstrOrgCode, DenullString(.Item("EndAcct")), " ")
						If objRow IsNot Nothing Then
							.Item("EndAcctDesc") = DenullString(objRow("GL001_DESC"))
							.Item("EndAcctMasked") = DenullString(objRow("GL001_ACCOUNT_MASKED"))
						Else
							.Item("EndAcctMasked") = txtAccountTo.Text
							.Item("EndAcctDesc") = ""
						End If
					End If
					' The account type is read only in this branch, so it is blanked whenever the
					' account boxes are disabled.
					.Item("GLAcctType") = mltAccountType.GetSelectedValues(True, False, Nothing)
				Else
					.Item("BegAcct") = ""
					.Item("EndAcct") = ""
					.Item("Summary") = ""
					.Item("BegAcctDesc") = ""
					.Item("BegAcctMasked") = ""
					.Item("EndAcctDesc") = ""
					.Item("EndAcctMasked") = ""
					.Item("BegSubAcct") = ""
					.Item("EndSubAcct") = ""
					.Item("GLAcctType") = ""
				End If
			End If
		End With
	End Sub

End Class
