' Loads and saves the event, fiscal-period and utilization defaults that this form edits for a
' whole workbook, one worksheet or one column. LoadSpaceInfo fills the space, status,
' booking-type, usage and capacity lists whose values LoadData later selects. LoadData finds the
' stored defaults row for the current mode into mobjRow, or shows which level's settings are
' inherited when there is none, and calls EnableFYP to choose between absolute fiscal-period
' combos and relative year and period offsets. Save validates the form, then creates or blanks the
' row and writes it through SaveGL, SaveEventInfo and SaveUtilization inside one
' BeginEdit/EndEdit, undoing the edit if anything throws. mobjRow, mstrMode and the GL flags are
' shared state read by all of these methods.
Imports AddInManager
Imports Bratelin.Application.AddIn
Imports Bratelin.Application.AddIn.Util
Imports Bratelin.Application.AddIn.Util.Compression
Imports Bratelin.Application.AddIn.Util.Table
Imports SharedRoutines

Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports OTDI = Bratelin.Application.AddIn.DataInterface
Imports VSTD = Microsoft.VisualStudio.Tools.Applications.Runtime
Imports VSTC = Microsoft.VisualStudio.Tools.Applications.Runtime.Controls
Imports VSTE = Microsoft.VisualStudio.Tools.Applications.Runtime.Excel
Imports OMSG = Bratelin.API.OutputMessages

Partial Public Class wdEventDefaults
	Inherits USIExcelBaseForm

#Region "Load Code"
	''' <summary>
	''' Binds each booking filter control to its lookup table; every list is given phrase 1009 and
	''' "*NONE" as extra arguments to BindControl.
	''' </summary>
	Private Sub LoadSpaceInfo()
		'Load ListBoxes
		Dim tblSpaces As System.Data.DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV_Spaces, mstrOrgCode)
		' Both space lists are bound to this one view, so they share its sort by description.
		Dim oview As New DataView(tblSpaces)
		oview.RowFilter = ""
		oview.Sort = "EV800_SPACE_DESC ASC"
		oview.RowStateFilter = DataViewRowState.CurrentRows
		mltBookSpace.BindControl(oview, "EV800_SPACE_DESC", "EV800_SPACE_CODE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)
		mltRelSpace.BindControl(oview, "EV800_SPACE_DESC", "EV800_SPACE_CODE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)

		Dim tblSpaceTypes As System.Data.DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV_Space_Types, mstrOrgCode)
		mltSpaceType.BindControl(tblSpaceTypes.DefaultView, "EV050_SPACE_TYPE_DESC", "EV050_SPACE_TYPE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)

		Dim tblStatus As System.Data.DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV_Status_Table, mstrOrgCode)
		'Load ComboBox
		Dim oviewStatus As New DataView(tblStatus, String.Format("EV130_STATUS_CODE >= '80' OR ({0} <> 'B' AND {1} <> 'E')", AddIns.Util.DataUtil.GetCompColumn("EV130_EVT_FUNC_EFB"), AddIns.Util.DataUtil.GetCompColumn("EV130_EVT_FUNC_EFB")), "EV130_STATUS_CODE ASC", DataViewRowState.CurrentRows)
		' The view selects the rows to drop: status code at or above '80' as a string compare, or
		' a function column that is neither 'B' nor 'E'. Deleting item 0 repeatedly works because
		' a deleted row leaves a CurrentRows view, so Count falls on each pass.
		While oviewStatus.Count > 0
			'Remove excluded rows
			oviewStatus.Item(0).Delete()
		End While
		' Commits the deletions so the rows are gone from tblStatus, leaving only codes below '80'
		' with function 'B' or 'E' for both status combos.
		tblStatus.AcceptChanges()
		tblStatus.DefaultView.Sort = "EV130_STATUS_CODE ASC"
		cboBookStatusFrom.LoadColorCombo(tblStatus, "", True)
		cboBookStatusTo.LoadColorCombo(tblStatus, "", True)

		'Load BookType Combo
		Dim tblBookTypes As New System.Data.DataTable()
		tblBookTypes.Columns.Add("CODE")
		tblBookTypes.Columns.Add("DISPLAY")

		Dim olr As System.Data.DataRow = tblBookTypes.NewRow
		olr.Item("CODE") = "D"
		olr.Item("DISPLAY") = USIOffice.Phrases.LookUp(1099)
		tblBookTypes.Rows.Add(olr)

		olr = tblBookTypes.NewRow
		olr.Item("CODE") = "I"
		olr.Item("DISPLAY") = USIOffice.Phrases.LookUp(1100)
		tblBookTypes.Rows.Add(olr)

		olr = tblBookTypes.NewRow
		olr.Item("CODE") = "R"
		olr.Item("DISPLAY") = USIOffice.Phrases.LookUp(1101)
		tblBookTypes.Rows.Add(olr)
		mltBookType.BindControl(tblBookTypes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

		Dim tblUsage As System.Data.DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV_Utilization_Functional_Area)
		' Usage entries are ordered by their sequence number first, with the description only
		' breaking ties.
		tblUsage.DefaultView.Sort = "EV585_SEQUENCE ASC, EV585_FUNC_TYPE_DESC ASC"
		mltUsage.BindControl(tblUsage.DefaultView, "EV585_FUNC_TYPE_DESC", "EV585_FUNC_TYPE", USIOffice.Phrases.LookUp(1009), True, False, "*NONE", False)

		'Load capacity combo
		Dim tblCapacity As System.Data.DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EV_Capacity_Setup)
		' The capacity combo is left unloaded when the setup table has no rows.
		If tblCapacity.Rows.Count > 0 Then
			cboCapacity.LoadComboBox(tblCapacity, "", True, True, False, False, "EV375_SETUP_ID", "EV375_SETUP_DESC", True)
		End If
	End Sub

	''' <summary>
	''' Puts the stored defaults for the current level onto the form, or shows the inherited level
	''' when nothing is stored.
	''' </summary>
	Private Sub LoadData()
		Dim strTmp As String
		Dim iTmp As Integer
		Dim oRow As System.Data.DataRow
		Dim dateTmp As Date
		Dim strGroup As String

		Dim aRows As System.Data.DataRow()
		' Finds the stored row for the current level: workbook mode takes the first row, sheet
		' mode looks up the primary key by sheet code name, and column mode selects by sheet and
		' column number.
		If mtblDefaults.Rows.Count > 0 Then
			Select Case mstrMode
				Case Mode.WorkBook
					mobjRow = mtblDefaults.Rows(0)
				Case Mode.Sheet
					mobjRow = mtblDefaults.Rows.Find(mstrCodeName)
				Case Mode.Column
					' If the filter expression cannot be evaluated the exception is swallowed and
					' mobjRow stays Nothing, which falls through to the inherited display below.
					Try
						aRows = mtblDefaults.Select("Sheet = '" & mstrCodeName & "' AND Column = '" & mrngRange.Column & "'")
						If aRows.Length > 0 Then
							mobjRow = aRows(0)
						End If
					Catch ex As Exception
						mobjRow = Nothing
					End Try
			End Select
		End If

		' With no stored row, the use-event combo shows where settings would come from: "S" when
		' the worksheet row has UseTransInfo, "W" when only the workbook row has it, and ""
		' otherwise. Workbook mode has no level above it, so nothing is set.
		If mobjRow Is Nothing Then
			'No defaults stored for Workbook, Sheet, Column.  Load from Worksheets, Workbook defaults
			Select Case mstrMode
				Case Mode.WorkBook

				Case Mode.Sheet
					oRow = mtblWorkbook.Rows(0)
					If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseTransInfo")) = String.Empty Then
						cboUseEvent.SetSelectedValue("")
					Else
						cboUseEvent.SetSelectedValue("W")
					End If

					' The utilization source is shown only for Utilization and CMIC_PO workbooks,
					' using the same rules as the use-event combo.
					If mobjType = AddIns.Constants.WorkbookType.Utilization Or mobjType = AddIns.Constants.WorkbookType.CMIC_PO Then
						If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseUtilization")) = String.Empty Then
							cboUseUtilization.SetSelectedValue("")
						Else
							cboUseUtilization.SetSelectedValue("W")
						End If
					End If

				Case Mode.Column
					oRow = mtblWorksheets.Rows.Find(mstrCodeName)
					'If no sheet level transaction info then try workbook level
					If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseTransInfo")) = String.Empty Then
						oRow = mtblWorkbook.Rows(0)
						If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseTransInfo")) = String.Empty Then
							cboUseEvent.SetSelectedValue("")
						Else
							cboUseEvent.SetSelectedValue("W")
						End If
					Else
						cboUseEvent.SetSelectedValue("S")
					End If

					If mobjType = AddIns.Constants.WorkbookType.Utilization Or mobjType = AddIns.Constants.WorkbookType.CMIC_PO Then
						' The sheet row is looked up again here because oRow may now hold the
						' workbook row from the use-event fallback above.
						oRow = mtblWorksheets.Rows.Find(mstrCodeName)
						'If no sheet level utilization info then try workbook level
						If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseUtilization")) = String.Empty Then
							oRow = mtblWorkbook.Rows(0)
							If oRow Is Nothing OrElse StdFuncs.DenullString(oRow("UseUtilization")) = String.Empty Then
								cboUseUtilization.SetSelectedValue("")
							Else
								cboUseUtilization.SetSelectedValue("W")
							End If
						Else
							cboUseUtilization.SetSelectedValue("S")
						End If
					End If

			End Select
		End If

		If Not mobjRow Is Nothing Then
			' A BegFYP of "P" means prompt for the period. Any other non-empty value is a period
			' key for the begin combo, and an empty EndFYP makes the range a single period. For
			' example, BegFYP "202403" with EndFYP "" selects 202403 in both combos.
			If mblnEnableGL Then
				If mblnDisableFYP = False Then
					strTmp = StdFuncs.DenullString(mobjRow.Item("BegFYP"))
					If strTmp <> String.Empty Then
						If strTmp = "P" Then
							chkPromptFYP.Checked = True

						Else
							cboBegFYP.SetSelectedValue(strTmp)
							strTmp = StdFuncs.DenullString(mobjRow.Item("EndFYP"))
							'If value was stored use it otherwise set it to be the single selected value
							If strTmp <> String.Empty Then
								cboEndFYP.SetSelectedValue(strTmp)
							Else
								cboEndFYP.SetSelectedValue(cboBegFYP.SelectedValue)
							End If
						End If
					End If
				Else
					' When absolute periods are disabled, only the relative fiscal-year and
					' fiscal-period offsets are loaded.
					iTmp = StdFuncs.DenullInteger(mobjRow("FiscalYrDifference"))
					nmkRelYear.SetValue(iTmp)
					iTmp = StdFuncs.DenullInteger(mobjRow("FiscalPeriodDifference"))
					nmkRelPeriod.SetValue(iTmp)
				End If
			End If
			' EnableFYP runs after the stored values are placed, so a checked prompt box already
			' disables and clears the period combos.
			Call EnableFYP()
			strTmp = StdFuncs.DenullString(mobjRow.Item("UseTransInfo"))
			cboUseEvent.SetSelectedValue(strTmp)

			With mobjRow
				If mobjType = AddIns.Constants.WorkbookType.Utilization Or mobjType = AddIns.Constants.WorkbookType.CMIC_PO Then
					strTmp = StdFuncs.DenullString(mobjRow.Item("UseUtilization"))
					Me.cboUseUtilization.SetSelectedValue(strTmp)
					' Of the utilization choices, only "N" loads the booking filters below; for
					' any other stored value these controls are not set here.
					If strTmp <> "W" AndAlso strTmp <> "S" AndAlso strTmp = "N" Then
						strTmp = StdFuncs.DenullString(.Item("BookType"))
						mltBookType.SetSelectedValues(strTmp, ","c, False, True)

						strTmp = StdFuncs.DenullString(.Item("SpaceType"))
						mltSpaceType.SetSelectedValues(strTmp, ","c, False, True)

						strTmp = StdFuncs.DenullString(.Item("Usage"))
						mltUsage.SetSelectedValues(strTmp, ","c, False, True)

						strTmp = StdFuncs.DenullString(.Item("BookSpace"))
						mltBookSpace.SetSelectedValues(strTmp, ","c, False, True)

						strTmp = StdFuncs.DenullString(.Item("RelatedSpace"))
						mltRelSpace.SetSelectedValues(strTmp, ","c, False, True)

						strTmp = StdFuncs.DenullString(.Item("BookStatusFrom"))
						cboBookStatusFrom.SetSelectedValue(strTmp)

						strTmp = StdFuncs.DenullString(.Item("BookStatusTo"))
						cboBookStatusTo.SetSelectedValue(strTmp)

						strTmp = StdFuncs.DenullString(.Item("Capacity"))
						cboCapacity.SetSelectedValue(strTmp)

						' Start date/end date
						dateTmp = StdFuncs.DenullDateTime(.Item("BookDateFrom"))
						' The end booking date is loaded only when a start date is stored;
						' NullDate marks an unset start.
						If dateTmp <> AddIns.Constants.USIConstants.NullDate Then
							Me.objBookDateFrom.SetDate(dateTmp, False)
							dateTmp = StdFuncs.DenullDateTime(.Item("BookDateTo"))
							Me.objBookDateTo.SetDate(dateTmp, False)
						End If
					End If
				End If
			End With

			If mstrMode = Mode.Column OrElse mstrMode = Mode.Sheet Then
				strTmp = StdFuncs.DenullString(mobjRow("Title"))
				txtDesc.Text = strTmp
				If mstrMode = Mode.Column Then
					strTmp = StdFuncs.DenullString(mobjRow("Source"))
					' The source's group is selected and LoadSource is called before cboSource is
					' set, so the source is chosen after LoadSource has run for that group. A
					' source missing from mtblSources leaves the group unchanged but is still
					' passed to cboSource.
					oRow = mtblSources.Rows.Find(strTmp)
					If Not oRow Is Nothing Then
						strGroup = StdFuncs.DenullString(oRow("EV741_GROUP"))
						cboGroup.SetSelectedValue(strGroup)
						Call LoadSource()
					End If
					cboSource.SetSelectedValue(strTmp)

					' A null ContainsRowDesc reads as unchecked; otherwise the stored value is
					' converted to Boolean.
					If mobjRow.IsNull("ContainsRowDesc") Then
						Me.chkContainsRowDesc.Checked = False
					ElseIf CType(mobjRow("ContainsRowDesc"), Boolean) Then
						Me.chkContainsRowDesc.Checked = True
					Else
						Me.chkContainsRowDesc.Checked = False
					End If
				End If
			End If
			' Sheet and workbook defaults have no source, so the source combo is cleared for them.
			If mstrMode <> Mode.Column Then
				Call cboSource.SetSelectedValue(String.Empty)
			End If
		End If
	End Sub

	''' <summary>
	''' Switches the fiscal-period controls between three layouts from mblnEnableGL and
	''' mblnDisableFYP: absolute begin and end combos with a prompt box, relative year and period
	''' offsets, or the whole GL group disabled.
	''' </summary>
	Private Sub EnableFYP()
		If mblnEnableGL Then
			If mblnDisableFYP = False Then
				Me.nmkRelYear.Visible = False
				Me.nmkRelPeriod.Visible = False
				Me.lblRelPeriod.Visible = False
				Me.lblFYPVal.Visible = False
				chkPromptFYP.Enabled = mblnEnableGL
				cboBegFYP.Enabled = mblnEnableGL
				cboEndFYP.Enabled = mblnEnableGL
				If mblnEnableGL Then
					' Checking the prompt box disables and empties both period combos, so a
					' prompted default never also carries a fixed range.
					If chkPromptFYP.Checked = False Then
						cboBegFYP.Enabled = True
						cboEndFYP.Enabled = True
					ElseIf chkPromptFYP.Checked Then
						cboBegFYP.Enabled = False
						cboEndFYP.Enabled = False
						cboBegFYP.SetSelectedValue(String.Empty)
						cboEndFYP.SetSelectedValue(String.Empty)
					End If
				Else
					chkPromptFYP.Checked = False
					cboBegFYP.SetSelectedValue(String.Empty)
					cboEndFYP.SetSelectedValue(String.Empty)
				End If
			Else
				Me.nmkRelYear.Enabled = mblnEnableGL
				Me.nmkRelPeriod.Enabled = mblnEnableGL
				If mblnEnableGL Then
					Me.lblFYPVal.Visible = True
				Else
					Me.lblFYPVal.Visible = False
				End If
				' The relative layout is built only while mblnLoaded is False; later calls just
				' enable the offsets and toggle the label. The label shows phrase 1023 when
				' mstrBegFYP is "P", and otherwise the mstrBegFYP to mstrEndFYP range.
				If mblnLoaded = False Then
					Me.cboBegFYP.Visible = False
					Me.cboEndFYP.Visible = False
					Me.lblSep.Visible = False
					Me.chkPromptFYP.Visible = False
					Me.nmkRelYear.Visible = True
					Me.nmkRelPeriod.Visible = True

					Me.nmkRelYear.Enabled = True
					Me.nmkRelPeriod.Enabled = True
					Me.lblRelPeriod.Visible = True

					If mstrBegFYP = "P" Then
						Me.lblFYPVal.Text = USIOffice.Phrases.LookUp(1023)
					Else
						Me.chkPromptFYP.Checked = False
						Me.cboBegFYP.SetSelectedValue(mstrBegFYP)
						Me.cboEndFYP.SetSelectedValue(mstrEndFYP)
						Call SetFiscalPeriodLabel(mstrBegFYP, mstrEndFYP)
					End If
				End If
			End If
		Else
			' Without GL the whole group is disabled and the relative controls are hidden.
			Me.grpGL.Enabled = False
			Me.lblRelPeriod.Visible = False
			Me.nmkRelPeriod.Visible = False
			Me.nmkRelYear.Visible = False
		End If
	End Sub

	''' <summary>
	''' Builds lblFYPVal from period keys whose first four characters are the fiscal year and whose
	''' next two are the period. Each key found in mtblPeriods is followed by the month of its
	''' period end date and a status phrase.
	''' </summary>
	Private Sub SetFiscalPeriodLabel(ByVal astrBegFYP As String, ByVal astrEndFYP As String)
		Dim strTmp, strStart, strEnd As String
		Dim strFYP As String
		Dim lngBegFY, lngEndFY, lngEndFP, lngBegFP As Integer

		If mblnEnableGL = False Then
			lblFYPVal.Text = String.Empty
			Exit Sub
		End If

		' For example, "202403" parses to year 2024 and period 3 and shows as "2024-03"; a found
		' row ending in March with status "C" adds " (Mar) (" plus phrase 1051 ")" in an English
		' culture. Status codes other than C, A or O are shown as stored. A key that does not
		' start with a numeric year and period makes CInt throw.
		If astrBegFYP <> String.Empty Then
			lngBegFY = CInt(Mid(astrBegFYP, 1, 4))
			lngBegFP = CInt(Mid(astrBegFYP, 5, 2))
			strFYP = lngBegFY.ToString("0000") & "-" & lngBegFP.ToString("00")
			Dim oRow As System.Data.DataRow = mtblPeriods.Rows.Find(astrBegFYP)
			lblFYPVal.Text = strFYP
			If Not oRow Is Nothing Then
				strStart = StdFuncs.DenullDateTime(oRow("MM012_PERIOD_ENDATE")).ToString("MMM")
				strTmp = StdFuncs.DenullString(oRow("MM012_PERIOD_STS"))
				If strTmp = "C" Then
					strTmp = USIOffice.Phrases.LookUp(1051)
				ElseIf strTmp = "A" Then
					strTmp = USIOffice.Phrases.LookUp(1052)
				ElseIf strTmp = "O" Then
					strTmp = USIOffice.Phrases.LookUp(1053)
				End If
				lblFYPVal.Text &= " (" & strStart & ") (" & strTmp & ")"
			End If
		End If
		' The end key is appended only when it differs from the begin key, so "202401" to "202403"
		' gives "2024-01 (…) - 2024-03 (…)" while equal keys show one period.
		If (astrEndFYP <> String.Empty) AndAlso (astrEndFYP <> astrBegFYP) Then
			lngEndFY = CInt(Mid(astrEndFYP, 1, 4))
			lngEndFP = CInt(Mid(astrEndFYP, 5, 2))
			strEnd = lngEndFY.ToString("0000") & "-" & lngEndFP.ToString("00")
			lblFYPVal.Text &= " - " & strEnd
			Dim oRow As System.Data.DataRow = mtblPeriods.Rows.Find(astrEndFYP)
			If Not oRow Is Nothing Then
				strStart = StdFuncs.DenullDateTime(oRow("MM012_PERIOD_ENDATE")).ToString("MMM")
				strTmp = StdFuncs.DenullString(oRow("MM012_PERIOD_STS"))
				If strTmp = "C" Then
					strTmp = USIOffice.Phrases.LookUp(1051)
				ElseIf strTmp = "A" Then
					strTmp = USIOffice.Phrases.LookUp(1052)
				ElseIf strTmp = "O" Then
					strTmp = USIOffice.Phrases.LookUp(1053)
				End If
				lblFYPVal.Text &= " (" & strStart & ") (" & strTmp & ")"
			End If
		End If
	End Sub
#End Region

#Region "Save Code"
	''' <summary>
	''' Returns False when a validation fails or an exception is thrown; returns True after a delete
	''' or save, once ReloadDefaults has been raised.
	''' </summary>
	Private Function Save() As Boolean
		Dim blnNewRow As Boolean
		Try
			' A sheet or column row is deleted outright. The workbook row is blanked field by
			' field instead, so the table keeps the first row that LoadData reads for workbook
			' mode.
			If (chkDelete.Checked) Then
				If Not mobjRow Is Nothing Then
					If mstrMode <> Mode.WorkBook Then
						mobjRow.Delete()
					Else
						mobjRow.BeginEdit()
						mobjRow.Item("BegFYP") = ""
						mobjRow.Item("EndFYP") = ""
						mobjRow.Item("FiscalYrDifference") = DBNull.Value
						mobjRow.Item("FiscalPeriodDifference") = DBNull.Value
						mobjRow.Item("UseTransInfo") = ""
						mobjRow.Item("Event") = DBNull.Value
						mobjRow.Item("EventType") = ""
						mobjRow.Item("Class") = ""
						mobjRow.Item("Category") = ""
						mobjRow.Item("StatusFrom") = ""
						mobjRow.Item("StatusTo") = ""
						mobjRow.Item("EndDateTo") = DBNull.Value
						mobjRow.Item("EndDateFrom") = DBNull.Value
						mobjRow.Item("Contract") = 0
						mobjRow.Item("BookSpace") = ""
						mobjRow.Item("RelatedSpace") = ""
						mobjRow.Item("SpaceType") = ""
						mobjRow.Item("Capacity") = ""
						mobjRow.Item("Usage") = ""
						mobjRow.Item("BookType") = ""
						mobjRow.Item("BookStatusFrom") = ""
						mobjRow.Item("BookStatusTo") = ""
						mobjRow.Item("BookDateTo") = DBNull.Value
						mobjRow.Item("BookDateFrom") = DBNull.Value
						mobjRow.EndEdit()
					End If

					'Clear values
					Me.txtDesc.Text = ""
					cboSource.SetSelectedValue(String.Empty)

					chkDelete.Checked = False
				End If

			Else
				' The checks run in order, and each returns False before this method touches
				' mobjRow.
				If Not CheckSource() Then
					Return False
				End If

				If Not ValidateReferences() Then
					Return False
				End If
				If Not ValidateStatusRange(Me.cboStatusFrom, Me.cboStatusTo, Me.cboStatusFrom) Then
					Return False
				End If
				If mblnEnableGL Then
					' The fiscal range is validated only when an absolute range is used, not when
					' the prompt box is checked.
					If chkPromptFYP.Checked = False AndAlso mblnEnableGL Then
						If Not ValidateFiscalPeriodRange() Then
							Return False
						End If
					End If
				End If

				If Not ValidateDateRange(objEndDateFrom, objEndDateTo) Then
					Return False
				End If
				If mobjType = AddIns.Constants.WorkbookType.Utilization OrElse mobjType = AddIns.Constants.WorkbookType.CMIC_PO Then
					If Not ValidateDateRange(Me.objBookDateFrom, Me.objBookDateTo) Then
						Return False
					End If

					If Not ValidateStatusRange(Me.cboBookStatusFrom, Me.cboBookStatusTo, Me.cboBookStatusFrom) Then
						Return False
					End If
				End If

				' An event ID above zero while the description label still shows phrase 1041 is
				' rejected with message 1082, and focus returns to the event picker.
				If (Me.cboEvents.EventID > 0) AndAlso (lblEventDesc.Text = USIOffice.Phrases.LookUp(1041)) Then
					MsgBox(USIOffice.Phrases.LookUp(1082), MsgBoxStyle.OkOnly, USIOffice.Phrases.LookUp(1041))
					cboEvents.Focus()
					Return False
				End If

				' A missing row is created by USIWorkbook2.GetNewColumn in column mode, or as a
				' new worksheet row keyed by the code name in sheet mode; workbook mode creates
				' none. blnNewRow records the creation so the catch block can remove the row
				' again.
				If mobjRow Is Nothing Then
					Select Case mstrMode
						Case Mode.WorkBook

						Case Mode.Column
							mobjRow = USIWorkbook2.GetNewColumn(ThisWorkbook, mobjUSIWorkbook, mtblDefaults, mrngRange.Column, Nothing)

						Case Mode.Sheet
							mobjRow = mtblWorksheets.NewRow
							mobjRow("ID") = mstrCodeName
							mtblWorksheets.Rows.Add(mobjRow)
					End Select
					blnNewRow = Not mobjRow Is Nothing
				End If
				' All writes from SaveGL, SaveEventInfo, SaveUtilization and the supplemental
				' fields happen inside this edit, so CancelEdit in the catch block can undo any of
				' them.
				mobjRow.BeginEdit()

				SaveGL()

				SaveEventInfo()

				If mobjType = AddIns.Constants.WorkbookType.Utilization OrElse mobjType = AddIns.Constants.WorkbookType.CMIC_PO Then
					SaveUtilization()
				End If

				' Set supplemental information
				With mobjRow
					' Column rows also record their sheet and column number, which LoadData uses
					' to find them again.
					Select Case mstrMode
						Case Mode.Column
							.Item("Sheet") = mstrCodeName
							.Item("Column") = mrngRange.Column
							.Item("Title") = txtDesc.Text
							.Item("Source") = CStr(cboSource.SelectedValue)
							.Item("ContainsRowDesc") = chkContainsRowDesc.Checked
						Case Mode.Sheet
							.Item("Title") = txtDesc.Text
						Case Mode.WorkBook
					End Select
				End With
				mobjRow.EndEdit()
			End If

			' Raised after both a delete and a save, so listeners reload the defaults either way.
			RaiseEvent ReloadDefaults(Me, Nothing)
		Catch ex As Exception
			Call ErrorHandler.LogException(ex, True)
			' Reverts the partial edits made to the row by this attempt, and drops a row it added.
			If Not mobjRow Is Nothing Then
				mobjRow.CancelEdit()
				If blnNewRow Then
					mobjRow.RejectChanges()
					mobjRow = Nothing
				End If
			End If
			Return False
		End Try

		Return True
	End Function

	''' <summary>
	''' Writes the fiscal settings in one of three forms, each of which nulls the relative offsets:
	''' "P" in both keys for prompt, an absolute begin and end key pair, or empty keys. When
	''' absolute periods are disabled, only the offsets are written and BegFYP and EndFYP keep their
	''' values.
	''' </summary>
	Private Sub SaveGL()
		Dim strBegFYP As String
		Dim strEndFYP As String
		With mobjRow
			If mblnEnableGL Then
				If mblnDisableFYP = False Then
					If chkPromptFYP.Checked = True Then
						.Item("BegFYP") = "P"
						.Item("EndFYP") = "P"
						.Item("FiscalYrDifference") = DBNull.Value
						.Item("FiscalPeriodDifference") = DBNull.Value
					ElseIf StdFuncs.DenullString(cboBegFYP.SelectedValue) <> String.Empty Then
						strBegFYP = StdFuncs.DenullString(cboBegFYP.SelectedValue)
						strEndFYP = StdFuncs.DenullString(cboEndFYP.SelectedValue)
						.Item("BegFYP") = strBegFYP
						.Item("EndFYP") = strEndFYP
						.Item("FiscalYrDifference") = DBNull.Value
						.Item("FiscalPeriodDifference") = DBNull.Value
					Else
						.Item("BegFYP") = ""
						.Item("EndFYP") = ""
						.Item("FiscalYrDifference") = DBNull.Value
						.Item("FiscalPeriodDifference") = DBNull.Value
					End If
				Else
					.Item("FiscalYrDifference") = nmkRelYear.GetValueAsInteger
					.Item("FiscalPeriodDifference") = Me.nmkRelPeriod.GetValueAsInteger
				End If
			Else
				' With GL disabled, all four fiscal fields are cleared.
				.Item("BegFYP") = ""
				.Item("EndFYP") = ""
				.Item("FiscalYrDifference") = DBNull.Value
				.Item("FiscalPeriodDifference") = DBNull.Value
			End If
		End With

	End Sub

	''' <summary>
	''' Each event filter is stored only while its control is enabled. A disabled control writes an
	''' empty string, or DBNull for the event, contract and dates, so hidden choices are not kept.
	''' </summary>
	Private Sub SaveEventInfo()
		With mobjRow
			.Item("UseTransInfo") = StdFuncs.DenullString(cboUseEvent.SelectedValue)

			If cboEvents.Enabled AndAlso StdFuncs.DenullInteger(cboEvents.EventID) > 0 Then
				.Item("Event") = StdFuncs.DenullInteger(cboEvents.EventID)
			Else
				.Item("Event") = DBNull.Value
			End If

			If mltCategory.Enabled Then
				.Item("Category") = mltCategory.GetSelectedValues(True, False, Nothing)
			Else
				.Item("Category") = ""
			End If

			If mltClass.Enabled Then
				.Item("Class") = mltClass.GetSelectedValues(True, False, Nothing)
			Else
				.Item("Class") = ""
			End If
			If mltType.Enabled Then
				.Item("EventType") = mltType.GetSelectedValues(True, False, Nothing)
			Else
				.Item("EventType") = ""
			End If
			If cboStatusFrom.Enabled Then
				.Item("StatusFrom") = StdFuncs.DenullString(cboStatusFrom.SelectedValue)
				.Item("StatusTo") = StdFuncs.DenullString(cboStatusTo.SelectedValue)
			Else
				.Item("StatusFrom") = ""
				.Item("StatusTo") = ""
			End If

			' Contract is reset to DBNull first and overwritten only for a non-empty selection
			' whose integer value is positive.
			.Item("Contract") = DBNull.Value
			If cboContract.Enabled AndAlso StdFuncs.DenullString(cboContract.SelectedValue) <> String.Empty AndAlso StdFuncs.DenullInteger(cboContract.SelectedValue) > 0 Then
				.Item("Contract") = StdFuncs.DenullInteger(cboContract.SelectedValue)
			End If
			' Both end dates are written when the from-date is enabled and valid, with the to-date
			' taken as it is; Save has already checked the range with ValidateDateRange.
			If objEndDateFrom.Enabled AndAlso objEndDateFrom.IsValidDate Then
				.Item("EndDateFrom") = objEndDateFrom.GetDate
				.Item("EndDateTo") = objEndDateTo.GetDate
			Else
				.Item("EndDateFrom") = DBNull.Value
				.Item("EndDateTo") = DBNull.Value
			End If
		End With
	End Sub


#End Region


End Class
