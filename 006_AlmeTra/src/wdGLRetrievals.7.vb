' Manages retrieval rows for the GL retrieval form: preparing captions, control visibility and
' lookup maps for the current org, validating the "use" choices, and writing the form's values
' into a retrieval row. AcceptRowChanges runs the validators in order and then AcceptChanges,
' which picks the selected row or creates a new one and fills it. Row versus Cell mode (mstrMode)
' decides how rows are created and which checks apply. State is shared through fields such as
' mobjRow, mrngActive, mtblDefaults and the lookup maps. mobjRow is set in AcceptChanges, and
' AcceptRowChanges clears it after a successful accept.
Imports System.Text
Imports System.Runtime.InteropServices
Imports USIOffice

Partial Public Class wdGLRetrievals
	Inherits USIExcelBaseForm

	''' <summary>
	''' Copies each listed column by name from the view row into the data row, so every listed
	''' column must exist in both, or the indexer throws. Columns not listed here, such as OrgName
	''' and SaveChanges, are not copied.
	''' </summary>
	Private Sub UpdateMasterTable(aobjRow As DataRow, advRow As DataRowView)
		aobjRow.Item("Org") = advRow("Org")
		aobjRow.Item("UseSource") = advRow("UseSource")
		aobjRow.Item("Source") = advRow("Source")
		aobjRow.Item("BegFYP") = advRow("BegFYP")
		aobjRow.Item("EndFYP") = advRow("EndFYP")
		aobjRow.Item("FiscalYrDifference") = advRow("FiscalYrDifference")
		aobjRow.Item("FiscalPeriodDifference") = advRow("FiscalPeriodDifference")
		aobjRow.Item("UseTransInfo") = advRow("UseTransInfo")
		aobjRow.Item("Event") = advRow("Event")
		aobjRow.Item("EventType") = advRow("EventType")
		aobjRow.Item("Category") = advRow("Category")
		aobjRow.Item("Class") = advRow("Class")
		aobjRow.Item("StatusFrom") = advRow("StatusFrom")
		aobjRow.Item("StatusTo") = advRow("StatusTo")
		aobjRow.Item("EndDateFrom") = advRow("EndDateFrom")
		aobjRow.Item("EndDateTo") = advRow("EndDateTo")
		aobjRow.Item("Function") = advRow("Function")
		aobjRow.Item("BegAcct") = advRow("BegAcct")
		aobjRow.Item("EndAcct") = advRow("EndAcct")
		aobjRow.Item("Summary") = advRow("Summary")
		aobjRow.Item("BegSubAcct") = advRow("BegSubAcct")
		aobjRow.Item("EndSubAcct") = advRow("EndSubAcct")
		aobjRow.Item("GLAcctType") = advRow("GLAcctType")
		aobjRow.Item("MainAccount") = advRow("MainAccount")
		aobjRow.Item("GLRptGroup") = advRow("GLRptGroup")
		aobjRow.Item("GLRptCategory") = advRow("GLRptCategory")
		aobjRow.Item("GLAcctAnalysis1") = advRow("GLAcctAnalysis1")
		aobjRow.Item("GLAcctAnalysis2") = advRow("GLAcctAnalysis2")
		aobjRow.Item("GLAcctAnalysis3") = advRow("GLAcctAnalysis3")
		aobjRow.Item("GLAcctAnalysis4") = advRow("GLAcctAnalysis4")
		aobjRow.Item("GLAcctAnalysis5") = advRow("GLAcctAnalysis5")
		aobjRow.Item("GLAcctAnalysis6") = advRow("GLAcctAnalysis6")
		aobjRow.Item("GLAcctAnalysis7") = advRow("GLAcctAnalysis7")
		aobjRow.Item("GLAcctAnalysis8") = advRow("GLAcctAnalysis8")
		aobjRow.Item("GLAcctAnalysis9") = advRow("GLAcctAnalysis9")
		aobjRow.Item("GLAcctAnalysis10") = advRow("GLAcctAnalysis10")
		aobjRow.Item("GLAcctAnalysis11") = advRow("GLAcctAnalysis11")
		aobjRow.Item("GLAcctAnalysis12") = advRow("GLAcctAnalysis12")
		aobjRow.Item("OrdHdrDept") = advRow("OrdHdrDept")
		aobjRow.Item("FuncType") = advRow("FuncType")
		aobjRow.Item("MRC") = advRow("MRC")
		aobjRow.Item("Book") = advRow("Book")
		aobjRow.Item("Dimension01") = advRow("Dimension01")
		aobjRow.Item("Dimension02") = advRow("Dimension02")
		aobjRow.Item("TransAnalysis1") = advRow("TransAnalysis1")
		aobjRow.Item("TransAnalysis2") = advRow("TransAnalysis2")
		aobjRow.Item("TransAnalysis3") = advRow("TransAnalysis3")
		aobjRow.Item("TransAnalysis4") = advRow("TransAnalysis4")
		aobjRow.Item("TransAnalysis5") = advRow("TransAnalysis5")
		aobjRow.Item("TransAnalysis6") = advRow("TransAnalysis6")
		aobjRow.Item("Multiplier") = advRow("Multiplier")
	End Sub
	''' <summary>
	''' Builds captions and visibility for the twelve GL account analysis fields and six transaction
	''' analysis fields, then rebuilds the lookup maps for transaction info, sources, event statuses
	''' and orgs.
	''' </summary>
	Private Sub LoadRetrievalDatamaps()
		Dim alstGLAcctAnalyCodeCaption As New ArrayList
		Dim intAnalysisCount As Integer
		Dim intCount As Integer
		Dim objRow As DataRow
		Dim blnGLAcctAnalyCodeCaption As Boolean
		Dim tblTotalTransAnalysisTransactionCodesOrg As DataTable
		Dim strPrefix As String
		Dim strSuffix As String
		Dim objGLAcctAnalyCodeCaption As DataRow
		Dim tblGLAccountOrgCounts As DataTable
		Dim drCounts() As DataRow
		Dim tblEv130_status As DataTable
		Dim tblOrg As DataTable

		' Label row items 0 to 11 caption the GL account analysis fields and items 12 to 17
		' caption the transaction analysis fields.
		objGLAcctAnalyCodeCaption = SpreadSheetFunctions.GetGLAnalysisLabelRow(mstrOrgCode)

		blnGLAcctAnalyCodeCaption = True
		' Produces exactly 18 list entries. A Nothing item becomes an empty string, and a DBNull
		' item also yields an empty string through ToString, so both get a default caption later.
		For intCount = 0 To 17
			If objGLAcctAnalyCodeCaption.Item(intCount) Is Nothing Then
				alstGLAcctAnalyCodeCaption.Add(String.Empty)
			Else
				alstGLAcctAnalyCodeCaption.Add(objGLAcctAnalyCodeCaption.Item(intCount).ToString)
			End If
		Next intCount

		tblGLAccountOrgCounts = SpreadSheetFunctions.GetTotalGLAccountAnalysisOrgCountTable(mstrOrgCode)
		' If the count table is not constructed, the twelve analysis controls keep whatever
		' visibility they already had.
		If IsConstructed(tblGLAccountOrgCounts) Then
			For intCount = 1 To 12
				' For intCount = 3 this gives strPrefix "GL133" and strSuffix "03", so the filter
				' is "strPrefix = 'GL133' AND strSuffix = '03'". Only the first matching row's
				' objValue is used.
				strPrefix = "GL" & (130 + intCount).ToString
				strSuffix = intCount.ToString("00")
				drCounts = tblGLAccountOrgCounts.Select("strPrefix = '" & strPrefix & "' AND strSuffix = '" & strSuffix & "'")
				If drCounts.Length = 0 Then
					intAnalysisCount = 0
				Else
					intAnalysisCount = DenullInteger(drCounts(0).Item("objValue"))
				End If
				' A count of zero, including no matching row, hides both the label and the input
				' control for that analysis number. A non-zero count leaves visibility unchanged
				' rather than forcing it on.
				If intAnalysisCount = 0 Then

					Select Case intCount
						Case 1
							Me.lblAnalysis1.Visible = False
							Me.mltAnalysis1.Visible = False
						Case 2
							Me.lblAnalysis2.Visible = False
							Me.mltAnalysis2.Visible = False
						Case 3
							Me.lblAnalysis3.Visible = False
							Me.mltAnalysis3.Visible = False
						Case 4
							Me.lblAnalysis4.Visible = False
							Me.mltAnalysis4.Visible = False
						Case 5
							Me.lblAnalysis5.Visible = False
							Me.mltAnalysis5.Visible = False
						Case 6
							Me.lblAnalysis6.Visible = False
							Me.mltAnalysis6.Visible = False
						Case 7
							Me.lblAnalysis7.Visible = False
							Me.mltAnalysis7.Visible = False
						Case 8
							Me.lblAnalysis8.Visible = False
							Me.mltAnalysis8.Visible = False
						Case 9
							Me.lblAnalysis9.Visible = False
							Me.mltAnalysis9.Visible = False
						Case 10
							Me.lblAnalysis10.Visible = False
							Me.mltAnalysis10.Visible = False
						Case 11
							Me.lblAnalysis11.Visible = False
							Me.mltAnalysis11.Visible = False
						Case 12
							Me.lblAnalysis12.Visible = False
							Me.mltAnalysis12.Visible = False

					End Select
				End If
			Next intCount
		End If

		' The flag is set True above and never cleared, so this block always runs. Captions are
		' set even for controls that were just hidden.
		If blnGLAcctAnalyCodeCaption = True Then
			' An empty caption falls back to phrase 1014 plus the field number. For example, an
			' empty item 4 becomes that phrase followed by " 5". A colon is then appended for the
			' label.
			If CStr(alstGLAcctAnalyCodeCaption.Item(0)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(0) = Phrases.LookUp(1014) + " 1"
			End If
			Me.lblAnalysis1.Text = CStr(alstGLAcctAnalyCodeCaption.Item(0)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(1)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(1) = Phrases.LookUp(1014) + " 2"
			End If
			Me.lblAnalysis2.Text = CStr(alstGLAcctAnalyCodeCaption.Item(1)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(2)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(2) = Phrases.LookUp(1014) + " 3"
			End If
			Me.lblAnalysis3.Text = CStr(alstGLAcctAnalyCodeCaption.Item(2)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(3)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(3) = Phrases.LookUp(1014) + " 4"
			End If
			Me.lblAnalysis4.Text = CStr(alstGLAcctAnalyCodeCaption.Item(3)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(4)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(4) = Phrases.LookUp(1014) + " 5"
			End If
			Me.lblAnalysis5.Text = CStr(alstGLAcctAnalyCodeCaption.Item(4)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(5)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(5) = Phrases.LookUp(1014) + " 6"
			End If
			Me.lblAnalysis6.Text = CStr(alstGLAcctAnalyCodeCaption.Item(5)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(6)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(6) = Phrases.LookUp(1014) + " 7"
			End If
			Me.lblAnalysis7.Text = CStr(alstGLAcctAnalyCodeCaption.Item(6)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(7)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(7) = Phrases.LookUp(1014) + " 8"
			End If
			Me.lblAnalysis8.Text = CStr(alstGLAcctAnalyCodeCaption.Item(7)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(8)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(8) = Phrases.LookUp(1014) + " 9"
			End If
			Me.lblAnalysis9.Text = CStr(alstGLAcctAnalyCodeCaption.Item(8)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(9)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(9) = Phrases.LookUp(1014) + " 10"
			End If
			Me.lblAnalysis10.Text = CStr(alstGLAcctAnalyCodeCaption.Item(9)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(10)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(10) = Phrases.LookUp(1014) + " 11"
			End If
			Me.lblAnalysis11.Text = CStr(alstGLAcctAnalyCodeCaption.Item(10)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(11)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(11) = Phrases.LookUp(1014) + " 12"
			End If
			Me.lblAnalysis12.Text = CStr(alstGLAcctAnalyCodeCaption.Item(11)) & ":"

		End If
		'total
		tblTotalTransAnalysisTransactionCodesOrg = SpreadSheetFunctions.GetTotalGL15AccountTransAnalysisOrgCountTable(mstrOrgCode)
		' Rows are matched on the Index column. For example, Index = 4 drives lblTA4 and mltTA4,
		' and a zero count or no row hides that pair.
		For intCount = 1 To 6
			drCounts = tblTotalTransAnalysisTransactionCodesOrg.Select("Index = " & intCount)
			If drCounts.Length = 0 Then
				intAnalysisCount = 0
			Else
				intAnalysisCount = DenullInteger(drCounts(0).Item("Count"))
			End If

			If intAnalysisCount = 0 Then
				Select Case intCount
					Case 1
						Me.lblTA1.Visible = False
						Me.mltTA1.Visible = False
					Case 2
						Me.lblTA2.Visible = False
						Me.mltTA2.Visible = False
					Case 3
						Me.lblTA3.Visible = False
						Me.mltTA3.Visible = False
					Case 4
						Me.lblTA4.Visible = False
						Me.mltTA4.Visible = False
					Case 5
						Me.lblTA5.Visible = False
						Me.mltTA5.Visible = False
					Case 6
						Me.lblTA6.Visible = False
						Me.mltTA6.Visible = False

				End Select
			End If
		Next intCount

		If blnGLAcctAnalyCodeCaption = True Then
			' List items 12 to 17 feed the transaction analysis labels, but the default numbering
			' restarts at 1, so an empty item 12 becomes phrase 1014 plus " 1".
			If CStr(alstGLAcctAnalyCodeCaption.Item(12)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(12) = Phrases.LookUp(1014) + " 1"
			End If
			Me.lblTA1.Text = CStr(alstGLAcctAnalyCodeCaption.Item(12)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(13)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(13) = Phrases.LookUp(1014) + " 2"
			End If
			Me.lblTA2.Text = CStr(alstGLAcctAnalyCodeCaption.Item(13)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(14)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(14) = Phrases.LookUp(1014) + " 3"
			End If
			Me.lblTA3.Text = CStr(alstGLAcctAnalyCodeCaption.Item(14)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(15)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(15) = Phrases.LookUp(1014) + " 4"
			End If
			Me.lblTA4.Text = CStr(alstGLAcctAnalyCodeCaption.Item(15)) & ":"

			If CStr(alstGLAcctAnalyCodeCaption.Item(16)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(16) = Phrases.LookUp(1014) + " 5"
			End If
			Me.lblTA5.Text = CStr(alstGLAcctAnalyCodeCaption.Item(16)) & ":"
			If CStr(alstGLAcctAnalyCodeCaption.Item(17)) = String.Empty Then
				alstGLAcctAnalyCodeCaption.Item(17) = Phrases.LookUp(1014) + " 6"
			End If
			Me.lblTA6.Text = CStr(alstGLAcctAnalyCodeCaption.Item(17)) & ":"

		End If


		' Each map is created anew on every call, because Hashtable.Add throws on a duplicate key
		' and re-adding into an existing map would fail.
		mobjTransInfoMap = New Hashtable
		mobjTransInfoMap.Add("C", Phrases.LookUp(1006))
		mobjTransInfoMap.Add("W", Phrases.LookUp(1004))
		mobjTransInfoMap.Add("R", Phrases.LookUp(1007))
		mobjTransInfoMap.Add("L", Phrases.LookUp(1008))
		mobjTransInfoMap.Add("S", Phrases.LookUp(1005))
		mobjTransInfoMap.Add("P", Phrases.LookUp(1029))

		mobjSourceMap = New Hashtable
		' Keys are the EV741_SOURCE codes. Two rows with the same code in mtblSources would make
		' Add throw.
		For Each objRow In mtblSources.Rows
			With objRow
				mobjSourceMap.Add(CStr(.Item("EV741_SOURCE")), DenullString(.Item("EV741_DESC")))
			End With
		Next objRow

		tblEv130_status = InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.Event, mstrOrgCode)
		mobjEvtStatusMap = New Hashtable
		For Each objRow In tblEv130_status.Rows
			' The display text has the form "description (code)". An empty description therefore
			' shows as " (code)".
			mobjEvtStatusMap.Add(CStr(objRow.Item("EV130_STATUS_CODE")), DenullString(objRow.Item("EV130_STATUS_DESC")) & " (" & CStr(objRow.Item("EV130_STATUS_CODE")) & ")")
		Next objRow


		mobjOrgMap = New Hashtable
		tblOrg = InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ClientFiles, OrgCode)
		For Each objRow In tblOrg.Rows
			' CStr on a DBNull org name or code throws InvalidCastException, which this method
			' does not catch.
			mobjOrgMap.Add(CStr(objRow.Item("CCFIL_ORG_CODE")), CStr(objRow.Item("CCFIL_ORG_NAME")) & " (" & CStr(objRow.Item("CCFIL_ORG_CODE")) & ")")
		Next objRow
		' The "**" entry is added after the loop, so an org row whose code is already "**" would
		' make this Add throw.
		mobjOrgMap.Add("**", Phrases.LookUp(1009))

	End Sub
	''' <summary>
	''' Returns False after showing a message when the chosen event or source option has no defaults
	''' or column row to draw from. Otherwise returns True.
	''' </summary>
	Private Function ValidateUseFields() As Boolean
		Dim drTransInfoMap As DataRow = Nothing
		Dim drCodes() As DataRow
		Dim drColumn As DataRow = Nothing
		Dim drLabelCodeMap As DataRow = Nothing

		' In Cell mode the first default row of type C is a fallback column row. It survives only
		' if a Find below throws before the column lookup runs. Otherwise the column lookup
		' replaces it, with Nothing when no column row matches.
		If mstrMode = Mode.Cell Then
			drCodes = mtblDefaults.Select("Type = 'C'")
			If drCodes.Length > 0 Then
				drColumn = drCodes(0)
			End If
		End If

		Try
			' Rows.Find with a two-value key needs a two-column primary key on mtblDefaults. The
			' "S" lookup uses the current code name, and the "W" lookup uses the "*" key. A
			' failure is logged and leaves these rows Nothing, so validation fails below.
			drLabelCodeMap = mtblDefaults.Rows.Find(New Object() {"S", mstrCodeName})
			drTransInfoMap = mtblDefaults.Rows.Find(New Object() {"W", "*"})
			If mstrMode = Mode.Cell Then
				Try
					' The active column's defined Name is used as the key into mtblColumns. A COM
					' error while reading that name is treated as no column row.
					drColumn = mtblColumns.Rows.Find(CType(mrngActive.EntireColumn.Name, Microsoft.Office.Interop.Excel.Name).Name)
				Catch ex As COMException
					drColumn = Nothing
				End Try
			End If
		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try

		' Checked only while the event combo is enabled. The "C" choice is enforced only in Cell
		' mode, and all three failures show the same message phrases.
		If Me.cboUseEvent.Enabled Then
			Select Case DenullString(Me.cboUseEvent.SelectedValue)
				Case "W"
					If drTransInfoMap Is Nothing Then
						Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))
						Return False
					End If
				Case "S"
					If drLabelCodeMap Is Nothing Then
						Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))
						Return False
					End If
				Case "C"
					If mstrMode = Mode.Cell Then
						If drColumn Is Nothing Then
							Utils.MsgBox(Phrases.LookUp(1037), MessageBoxButtons.OK, Phrases.LookUp(1040))
							Return False
						End If
					End If
			End Select
		End If

		' Choosing source "C" in Cell mode requires a column row that has a non-empty Source
		' value.
		If mstrMode = Mode.Cell Then
			Select Case DenullString(Me.cboUseSource.SelectedValue)
				Case "C"
					If drColumn Is Nothing OrElse DenullString(drColumn.Item("Source")) = String.Empty Then
						Utils.MsgBox(Phrases.LookUp(1035), MessageBoxButtons.OK, Phrases.LookUp(1040))
						Return False
					End If
			End Select
		End If


		Return True
	End Function
	''' <summary>
	''' Runs ValidateUseFields, ValidateRetrieval, CheckSource and AcceptChanges in that order and
	''' stops at the first failure. mblnLoaded is held False throughout and set back to True only
	''' when all four succeed, so any failure or exception leaves it False.
	''' </summary>
	Private Function AcceptRowChanges() As Boolean
		Try
			mblnLoaded = False
			If Not ValidateUseFields() Then Return False
			If Not ValidateRetrieval() Then Return False
			If Not CheckSource() Then Return False
			If Not AcceptChanges() Then Return False
			mblnLoaded = True

			' Controls are cleared and mobjRow is released only after a successful save, so the
			' next accept must select or create a row again.
			Me.ClearControls()

			mobjRow = Nothing
			Return True
		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try

		Return False
	End Function
	''' <summary>
	''' Writes the form's current values into the selected retrieval row, or into a new row placed
	''' at the active range. Returns False if any step throws.
	''' </summary>
	Private Function AcceptChanges() As Boolean
		Dim strGLGroup As New StringBuilder
		Dim strGLCategory As New StringBuilder

		Try
			'create new row if not selected
			If Not RetrievalRowIsSelected() Then
				' A new row is created at the active sheet row in Row mode, or at the active row
				' and column in Cell mode.
				Select Case mstrMode
					Case Mode.Row
						mobjRow = USIWorkbook2.GetNewRow(ThisWorkbook, mobjUSIWorkbook, mtblRetrievals, mrngActive.Row, Nothing)
					Case Mode.Cell
						mobjRow = USIWorkbook2.GetNewCell(ThisWorkbook, mobjUSIWorkbook, mtblRetrievals, mrngActive.Row, mrngActive.Column, CStr(False), Nothing)
				End Select
			Else
				' Both modes take the row currently selected in the grid.
				If mstrMode = Mode.Row Then
					mobjRow = GetSelectedRetrievalRow()
				Else
					mobjRow = GetSelectedRetrievalRow()
				End If
			End If

			'now update with current values
			With mobjRow

				' When org entry is disabled, Org is stored empty and OrgName takes the label
				' text. When the combo is merely disabled, both fields keep their existing values.
				If mblnDisableOrg Then
					.Item("Org") = ""
					.Item("OrgName") = Me.lblOrgVal.Text
				Else
					If cboOrg.Enabled Then
						.Item("Org") = CStr(cboOrg.SelectedValue)
						.Item("OrgName") = cboOrg.Text
					End If

				End If



				' UseSource is always written. Source is cleared whenever its combo is disabled,
				' so a stale source is never kept.
				.Item("UseSource") = CStr(cboUseSource.SelectedValue)
				If cboSource.Enabled Then
					.Item("Source") = CStr(cboSource.SelectedValue)
				Else
					.Item("Source") = ""
				End If
				' These helpers run after mobjRow has been chosen above and in this fixed order.
				SaveFiscalPeriod()
				SaveEventInfo()
				SaveAnalysisCodes()
				SaveGLAccounts()

				' Reverse stores -1 and otherwise 1. When the checkbox is disabled, the existing
				' Multiplier is left as it was.
				If chkReverse.Enabled Then
					If chkReverse.Checked Then
						.Item("Multiplier") = -1
					Else
						.Item("Multiplier") = 1
					End If
				End If


			End With

			' The "Y" flag is set only after every write above succeeded, because an exception
			' jumps to the handler before this point.
			mobjRow("SaveChanges") = "Y"
			Return True
		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try

		Return False
	End Function
	''' <summary>
	''' True only when the grid reports a selected retrieval row. AcceptChanges uses this to choose
	''' between updating that row and creating a new one.
	''' </summary>
	Private Function RetrievalRowIsSelected() As Boolean
		If IsConstructed(GetSelectedRetrievalDataGridRow()) Then
			Return True
		End If
		Return False
	End Function
End Class
