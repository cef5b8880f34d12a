' Saves the workbook's retrieval definitions to the database, opens the defaults window, keeps the
' financial-period text in the stored description current, strips add-in custom properties and
' matches in-memory retrieval tables to the workbook's named ranges. Save runs
' DeleteCustomProperties and then SyncAddresses, so every table reflects the live C_, R_ and RC_
' names. It then runs the XML builds and either inserts a spec row or updates the one in
' mtblSpecs. SaveSpreadsheetInformation and UpdateDocumentDescription follow, and AcceptChanges on
' every table comes last. OpenDefaults also calls SyncAddresses first, so its form gets current
' addresses. The instance fields mtblSpecs, mobjRetrievalXML and mblnPrompted carry state between
' these calls.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml
Imports Excel = Microsoft.Office.Interop.Excel
Imports AddIns
Imports AddIns.DTO
Imports AddIns.Util
Imports Bratelin.Business.ReportsAndCommunication
Imports Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations

Partial Public Class USIWorkbook2
	Implements INotifyPropertyChanged

#Region "DEPRECATED SUSPICIOUS"
#Region "IN USE"
#Region "Real At Firm Defaults "

	''' <summary>
	''' Opens a defaults window for this workbook, choosing the form by workbook type; any exception
	''' is logged rather than raised.
	''' </summary>
	Private Sub OpenDefaults(ByVal aobjWorkbook As Excel.Workbook, ByVal aobjDefaults As AddIns.Constants.Defaults)
		Dim lobjForm As USIExcelBaseForm
		Dim lblnShown As Boolean
		Dim larrParams As SortedList
		Try
			If Not (Me.Initialized) Then Exit Sub

			If Not Me.ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub

			' Runs before the tables are handed to the form, so the form sees addresses that match
			' the current named ranges.
			SyncAddresses(aobjWorkbook)

			' The form reads its inputs from this list by key; each key is added once, because a
			' SortedList throws on a duplicate key.
			larrParams = New SortedList
			larrParams.Add("Source", Me.Sources)
			larrParams.Add("Application", aobjWorkbook.Application)
			larrParams.Add("Workbook", aobjWorkbook)
			larrParams.Add("USIWorkbook", Me)
			larrParams.Add("OrgCode", Me.OrgCode)
			larrParams.Add("Mode", aobjDefaults)
			larrParams.Add("WorkbookDefaults", Me.WorkbookTable)
			larrParams.Add("SheetDefaults", Me.WorkSheetsTable)
			larrParams.Add("ColumnDefaults", Me.Columns)
			larrParams.Add("RowRetrievals", Me.Rows)
			larrParams.Add("CellRetrievals", Me.Cells)
			larrParams.Add("DocInfo", Me.DocInfo)
			larrParams.Add("Type", Me.Type)

			' Several workbook types share one form; for example, wkbTickets and wkbDT both open
			' the event defaults form. Any type not listed leaves lobjForm Nothing, so the
			' IsConstructed check below opens nothing.
			Select Case Me.Type
				Case AddIns.Constants.WorkbookType.wkbGL, AddIns.Constants.WorkbookType.Financial
					lobjForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdGLDefaults), larrParams, lblnShown, True, Nothing)
				Case AddIns.Constants.WorkbookType.wkbInvoice, AddIns.Constants.WorkbookType.wkbDT, AddIns.Constants.WorkbookType.wkbTrialBal, AddIns.Constants.WorkbookType.wkbTickets, AddIns.Constants.WorkbookType.Event
					lobjForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdEventDefaults), larrParams, lblnShown, True, Nothing)
				Case AddIns.Constants.WorkbookType.wkbTax, AddIns.Constants.WorkbookType.Tax
					lobjForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdTaxDefaults), larrParams, lblnShown, True, Nothing)
				Case Else
					lobjForm = Nothing
			End Select

			If ClassModule.IsConstructed(lobjForm) Then
				WindowManager.Ref().OpenWindow(lobjForm, True)
			End If

		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try
	End Sub


	''' <summary>
	''' Persists retrieval settings for a workbook that is version-controlled to the current user,
	''' otherwise warns once; errors from any step are logged by the outer handler.
	''' </summary>
	Public Sub Save(ByVal aobjWorkbook As Excel.Workbook)
		Dim lblnWks As Boolean
		Dim lobjSpreadsheet As EBMSSpreadsheetDataModel
		Dim lobjParams As Dictionary(Of String, String)
		Dim lintSpecKey As Integer = -1
		Dim lblnNewSpread As Boolean = False

		If Me.Initialized = False Then Exit Sub

		Try

			Dim lobjUSIDocument As USIDocumentModel = USIOffice.InternalAccess.GetUSIDocumentModel(aobjWorkbook.Name, True)

			' Custom properties are removed before the loading check, so they are stripped even on
			' saves made while loading.
			DeleteCustomProperties(aobjWorkbook)
			If mblnLoading Then Exit Sub

			' When the workbook is disabled or its data has not loaded, nothing is written and the
			' once-only warning below is shown instead.
			If Me.IsEnabled AndAlso Me.mblnDataLoaded Then

				If Me.ThisWorkbookIsActive(aobjWorkbook, True) Then

					Me.SyncAddresses(aobjWorkbook)

					' All five XML builds run before any database call, because
					' mobjRetrievalXML.OuterXml is sent in both the insert and the update below.
					BuildWorkbookXML()
					BuildWorksheetXML()
					BuildColumnsXML()
					BuildRowsXML()
					BuildCellsXML()

					If lobjUSIDocument.IsVersonControlledToUser() Then

						' With no specs table yet, a new spec row is inserted. A positive return
						' integer becomes the key and mtblSpecs is reloaded, so the next save
						' takes the update path. A zero or negative return leaves lintSpecKey at
						' -1, which skips the block below.
						If mtblSpecs Is Nothing Then
							lobjSpreadsheet = New EBMSSpreadsheetDataModel
							lobjSpreadsheet.strOrgCode = lobjUSIDocument.OrganizationCode
							lobjSpreadsheet.strMethodName = "AddEV740_SHEET_SPECSRow"
							lobjParams = New Dictionary(Of String, String)()
							lobjParams.Add("EV740_SETTINGS", mobjRetrievalXML.OuterXml)
							lobjParams.Add("EV740_SPEC_DESC", lobjUSIDocument.Sequence.ToString())
							lobjParams.Add("EV740_SPEC_TYPE", lobjUSIDocument.Subject)
							lobjParams.Add("EV740_USER_ID", USIOffice.UserID)
							lobjSpreadsheet.objQueryParams = lobjParams
							lobjSpreadsheet = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSpreadsheet)

							If lobjSpreadsheet.intReturnInteger > 0 Then
								lintSpecKey = lobjSpreadsheet.intReturnInteger
								lblnNewSpread = True
								Me.LoadSpreadsheetSpecsTable(lobjUSIDocument, lintSpecKey)
							End If
							lblnWks = True
						Else
							' Only the first row of the specs table supplies the key.
							lintSpecKey = StdFuncs.DenullInteger(mtblSpecs.Rows(0)("EV740_SPEC_KEY"))
						End If

						If lintSpecKey > 0 Then


							' Skipped right after an insert, because that insert already stored
							' the same settings XML.
							If lblnNewSpread = False Then
								lobjSpreadsheet = New EBMSSpreadsheetDataModel
								lobjParams = New Dictionary(Of String, String)()
								lobjParams.Add("OrgCode", lobjUSIDocument.OrganizationCode)
								lobjParams.Add("UserID", USIOffice.UserID)
								lobjParams.Add("EV740_SETTINGS", Me.mobjRetrievalXML.OuterXml)
								lobjParams.Add("SPEC_KEY", mtblSpecs.Rows(0)("EV740_SPEC_KEY").ToString)
								lobjSpreadsheet.strMethodName = "UpdateEV740_SHEET_SPECSDataTable"
								lobjSpreadsheet.objQueryParams = lobjParams
								lobjSpreadsheet = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSpreadsheet)
								Me.mblnNewSpreadsheet = False
								lblnWks = True
							End If

							' lblnWks is set on both the insert and the update path, so once a key
							' exists SaveSpreadsheetInformation follows either one.
							If lblnWks Then


								' The rethrow sends a failure to the outer handler, which skips
								' UpdateDocumentDescription and the AcceptChanges calls.
								Try
									lobjSpreadsheet = New EBMSSpreadsheetDataModel
									lobjParams = New Dictionary(Of String, String)
									lobjParams.Add("mblnVersionControl", lobjUSIDocument.IsVersionControl.ToString())
									lobjParams.Add("EV740_SPEC_KEY", lintSpecKey.ToString())
									lobjParams.Add("mintDocSeq", lobjUSIDocument.Sequence.ToString())
									lobjParams.Add("mstrDocClass", lobjUSIDocument.Class)
									lobjParams.Add("mintVersionSeq", lobjUSIDocument.VersionSequence.ToString())
									lobjSpreadsheet.objQueryParams = lobjParams
									lobjSpreadsheet.strMethodName = "SaveSpreadsheetInformation"
									USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSpreadsheet)
								Catch ex As Exception
									Throw
								End Try

							End If

						End If

						UpdateDocumentDescription()

					Else
						' mblnPrompted is shared with the other warning and nothing here resets
						' it, so at most one of the two messages is shown for this instance.
						If Me.mblnPrompted = False Then
							Me.mblnPrompted = True
							MessageBox.Show(Phrases.MsgChangesNotSavedToDatabase2, Phrases.MsgWarning, MessageBoxButtons.OK)
						End If

					End If

					' Runs whether or not anything was written to the database. It marks every row
					' unchanged and removes rows that SyncAddresses flagged as Deleted.
					Me.WorkbookTable.AcceptChanges()
					Me.WorkSheetsTable.AcceptChanges()
					Me.Columns.AcceptChanges()
					Me.Rows.AcceptChanges()
					Me.Cells.AcceptChanges()
					Me.TableDefinitions.AcceptChanges()
					Me.TableFields.AcceptChanges()
					Me.Updates.AcceptChanges()

				End If

			Else

				If Me.mblnPrompted = False Then
					Me.mblnPrompted = True
					MessageBox.Show(Phrases.MsgChangesNotSavedToDatabase, Phrases.MsgWarning, MessageBoxButtons.OK)
				End If

			End If

		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try

	End Sub


	''' <summary>
	''' Replaces mtblSpecs with the spec rows for the given key; Save checks whether mtblSpecs is
	''' Nothing to choose between insert and update.
	''' </summary>
	Private Sub LoadSpreadsheetSpecsTable(ByVal aobjUSIDocument As USIDocumentModel, ByVal aintSpecKey As Integer)
		Dim lobjSpreadsheet As New EBMSSpreadsheetDataModel
		Dim lobjParams As New Dictionary(Of String, String)
		lobjSpreadsheet = New EBMSSpreadsheetDataModel
		lobjParams = New Dictionary(Of String, String)
		lobjParams.Add("orgCode", aobjUSIDocument.OrganizationCode)
		lobjParams.Add("specKey", aintSpecKey.ToString())
		lobjSpreadsheet.strMethodName = "GetEV740_SHEET_SPECSDataTable"
		lobjSpreadsheet.objQueryParams = lobjParams
		Me.mtblSpecs = USIOffice.InternalAccess.GetEV740_SHEET_SPECSDataTable(lobjSpreadsheet)
	End Sub


	''' <summary>
	''' Finds YYYY-MM texts in DocInfo("Description") and sets them to the period in DocInfo("FYP"),
	''' which is read as YYYYMM. If none are found, ":  YYYY-MM" is appended. For example, with FYP
	''' "202403", "Budget 2023-12 vs 2023-12" becomes "Budget 2024-03 vs 2024-03", and "Budget"
	''' becomes "Budget:  2024-03".
	''' </summary>
	Private Sub UpdateDocumentDescription()
		Dim lobjSB As New StringBuilder()
		Dim lstrDesc As String
		Dim lstrNewDateText As String
		Dim lstrCurrentFYP As String
		Dim lstrOldDateText As String
		Dim lchrCharacter As Char
		Dim lblnIsADate As Boolean
		Dim lintDateStartPos As Integer
		Dim larrStartDateLocations As ArrayList = New ArrayList
		Dim lintNumberOfDates As Integer
		Dim lintStartPos As Integer
		Dim lobjSpreadsheet As New EBMSSpreadsheetDataModel
		Dim larrParams As New Dictionary(Of String, String)
		Dim larrExistingFYP As String
		Dim lintYear As Integer
		Dim lintMonth As Integer
		Dim lintNewYear As Integer
		Dim lintNewMonth As Integer
		Dim lintLoop As Integer

		'Locate the YYYY-MM texts that identify the financial year period.
		If Not (Me.DocInfo Is Nothing) AndAlso Me.DocInfo.Contains("FYP") Then

			lstrCurrentFYP = CStr(Me.DocInfo("FYP"))
			lstrDesc = StdFuncs.DenullString(Me.DocInfo("Description"))

			' A digit starts a candidate that must have digits at offsets 1 to 3 and 5 to 6 and a
			' dash at offset 4. Because the loop variable is advanced inside the loop, a full
			' match at position p resumes scanning at p+8, and a mismatch at offset k resumes at
			' p+k+1.
			For lintStartPos = 0 To lstrDesc.Length - 1
				lchrCharacter = lstrDesc(lintStartPos)
				If DataUtil.IsNumeric(lchrCharacter) Then

					lblnIsADate = True
					For lintDateStartPos = 1 To 6
						'Make sure we don't go past the end of lstrDesc
						If lintStartPos + lintDateStartPos >= lstrDesc.Length Then
							lblnIsADate = False
							Exit For
						End If
						lchrCharacter = lstrDesc(lintStartPos + lintDateStartPos)
						If lintDateStartPos = 4 Then
							If Not lchrCharacter = "-" Then lblnIsADate = False
						Else
							If Not DataUtil.IsNumeric(lchrCharacter) Then lblnIsADate = False

						End If

						If Not lblnIsADate Then Exit For

					Next

					If lblnIsADate Then
						larrStartDateLocations.Add(lintStartPos)

					End If
					lintStartPos = lintStartPos + lintDateStartPos
				End If
			Next

			' Both texts are the current FYP in YYYY-MM form, so FYP must have at least six
			' characters or Substring throws. Only the appended form carries the colon and two
			' spaces.
			lstrNewDateText = ":  " & lstrCurrentFYP.Substring(0, 4) & "-" & lstrCurrentFYP.Substring(4, 2)
			lstrOldDateText = lstrCurrentFYP.Substring(0, 4) & "-" & lstrCurrentFYP.Substring(4, 2)

			lintNumberOfDates = larrStartDateLocations.Count
			If lintNumberOfDates = 0 Then

				'No dates found,
				lstrDesc = lstrDesc & lstrNewDateText
			Else
				' Only the first date found is compared; if it already equals the current period,
				' the method returns without a database call.
				larrExistingFYP = lstrDesc.Substring(CInt(larrStartDateLocations(0)), 7)
				lintYear = CInt(larrExistingFYP.Substring(0, 4))
				lintMonth = CInt(larrExistingFYP.Substring(5, 2))
				lintNewYear = CInt(lstrCurrentFYP.Substring(0, 4))
				lintNewMonth = CInt(lstrCurrentFYP.Substring(4, 2))
				If lintYear = lintNewYear And lintMonth = lintNewMonth Then
					Exit Sub
				End If

				' Each replacement swaps seven characters for seven, so the stored start positions
				' stay valid for every later replacement.
				For lintLoop = 0 To larrStartDateLocations.Count - 1
					lstrDesc = lstrDesc.Remove(CInt(larrStartDateLocations(lintLoop)), 7)
					lstrDesc = lstrDesc.Insert(CInt(larrStartDateLocations(lintLoop)), lstrOldDateText)
				Next
			End If

			' DocInfo("Description") is updated only after the database call returns, so a logged
			' failure leaves the cached description unchanged.
			Try
				larrParams.Add("strDescription", lstrDesc)
				larrParams.Add("OrgCode", OrgCode)
				larrParams.Add("DocSeq", DocInfo("DocSeq").ToString)
				lobjSpreadsheet.objQueryParams = larrParams
				lobjSpreadsheet.strMethodName = "UpdateSpreadsheetDescription"
				lobjSpreadsheet = USIOffice.InternalAccess.GetEBMSSpreadsheetData(lobjSpreadsheet)
				Me.DocInfo("Description") = lstrDesc

			Catch ex As Exception
				ErrorHandler.LogException(ex, True)
			End Try

		End If

	End Sub


	''' <summary>
	''' Deletes the listed add-in custom properties from the workbook and marks it unsaved if any
	''' were removed.
	''' </summary>
	Private Sub DeleteCustomProperties(ByVal aobjWorkbook As Excel.Workbook)
		Dim lobjProps As Microsoft.Office.Core.DocumentProperties
		Dim lintCount As Integer
		Dim lblnSave As Boolean

		lobjProps = CType(aobjWorkbook.CustomDocumentProperties, Microsoft.Office.Core.DocumentProperties)

		' The collection is 1-based and shrinks on delete. Decrementing the index makes the next
		' pass read the item that shifted into the deleted slot. The For bound is fixed at the
		' starting count, so the Count check stops the loop before it indexes past the shrunken
		' collection. An empty collection never enters the loop.
		For lintCount = 1 To lobjProps.Count
			If lobjProps.Item(lintCount).Name = "_AssemblyLocation" OrElse
			 lobjProps.Item(lintCount).Name = "_AssemblyName" OrElse
			 lobjProps.Item(lintCount).Name = "_AssemblyLocation0" OrElse
			 lobjProps.Item(lintCount).Name = "_AssemblyName0" OrElse
			 lobjProps.Item(lintCount).Name = "_USIConnString" OrElse
			 lobjProps.Item(lintCount).Name = "_USIAppStartupPath" OrElse
			 lobjProps.Item(lintCount).Name = "_USIOrgCode" OrElse
			 lobjProps.Item(lintCount).Name = "_USIDocumentSubject" OrElse
			 lobjProps.Item(lintCount).Name = "_USIDocumentSeq" OrElse
			 lobjProps.Item(lintCount).Name = "_USIDocumentVersionSeq" Then
				lobjProps.Item(lintCount).Delete()
				lintCount = lintCount - 1
				lblnSave = True
			ElseIf lobjProps.Item(lintCount).Name = "_USISaveChanges" Then
				lobjProps.Item(lintCount).Delete()
				lintCount = lintCount - 1
				lblnSave = True
			End If
			If lobjProps.Count = 0 OrElse lintCount >= lobjProps.Count Then
				Exit For
			End If
		Next

		lobjProps = Nothing

		If lblnSave Then
			' Clearing Saved makes Excel treat the workbook as changed, so the removed properties
			' are written on its next save.
			aobjWorkbook.Saved = False
		End If

	End Sub

	''' <summary>
	''' Deletes at most one hidden name equal to astrCheckID that is a sheet-scoped retrieval name
	''' containing "!R_", "!C_" or "!RC_". Names are walked from last to first, and any error is
	''' swallowed.
	''' </summary>
	Private Shared Sub CleanupCopiedSheetNames(ByVal aobjWorkbook As Excel.Workbook, ByVal astrCheckID As String)

		Try
			Dim lobjNames As Excel.Names
			Dim lintLoop As Integer = 1
			lobjNames = aobjWorkbook.Names

			lintLoop = lobjNames.Count

			For lintLoop = lintLoop To 1 Step -1
				Dim lobjName As Excel.Name = lobjNames.Item(lintLoop)
				Dim lstrName As String = lobjName.Name
				If lstrName = astrCheckID AndAlso lobjName.Visible = False Then
					If lstrName.Contains("!R_") OrElse lstrName.Contains("!C_") OrElse lstrName.Contains("!RC_") Then

						lobjName.Delete()
						Exit For
					End If
				End If
			Next
		Catch ex As Exception

		End Try


	End Sub
#End Region


	''' <summary>
	''' Reads every workbook-level retrieval name into a summary keyed by name. It deletes names
	''' whose ranges cannot be resolved, along with their table rows. Then it copies current
	''' addresses into Columns, Rows, Cells, Updates and TableDefinitions, and deletes rows whose
	''' name no longer exists.
	''' </summary>
	Private Sub SyncAddresses(ByVal aobjWorkbook As Excel.Workbook)
		Dim lobjSummary As DataTable
		Dim lobjCopy As DataTable
		Dim lobjActualRowRanges As Excel.Range
		Dim lblnDelete As Boolean
		Dim lobjName As Excel.Name
		Dim lobjDupWorksheets As DataTable
		Dim lintCount As Integer
		Dim lintCol As Integer
		Dim lintRow As Integer

		Dim lobjRow As DataRow
		Dim lobjNewRow As DataRow
		Dim lstrIDPrefix As String
		Dim larrRows As DataRow()
		Dim larrUpdatesToDelete As DataRow()
		Dim larrDefsToDelete As DataRow()
		Dim lintRowCount As Integer
		Dim lstrErrorCodeScreenshot As String = Nothing
		Dim lstrRange As String
		Dim lobjNames As Excel.Names

		If Me.ThisWorkbookIsActive(aobjWorkbook, False) AndAlso Me.Initialized Then
			lobjSummary = New DataTable
			lobjDupWorksheets = New DataTable
			lobjDupWorksheets.Columns.Add("COMP_TYPE", GetType(String))
			lobjDupWorksheets.Columns.Add("COMP_ID", GetType(String))
			lobjDupWorksheets.Columns.Add("COMP_NAME_INDEX", GetType(Integer))

			CheckForDuplicateCodeNames(aobjWorkbook)

			SetCodeNames(aobjWorkbook)

			lobjSummary = New DataTable
			lobjSummary.Columns.Add("ID", GetType(String))
			lobjSummary.Columns.Add("Address", GetType(String))
			lobjSummary.Columns.Add("Column", GetType(Integer))
			lobjSummary.Columns.Add("Row", GetType(Integer))
			' The summary is keyed by name so the reconciliation loops below can look each table
			' row up with Find.
			lobjSummary.PrimaryKey = New DataColumn() {lobjSummary.Columns("ID")}
			lstrIDPrefix = Nothing
			lobjNames = aobjWorkbook.Names
			lintCount = 1

			Do
				lblnDelete = False

				Dim lblnGetObject As Boolean = False
				Dim blnIsColumn As Boolean = False
				Dim blnIsRow As Boolean = False
				Dim blnIsLabel As Boolean = False

				Try
					lobjName = lobjNames.Item(lintCount)
					lstrIDPrefix = lobjName.Name

					' Only names that begin with a prefix are collected, so sheet-scoped names
					' such as Sheet1!R_x fall through, as do names of two or fewer characters.
					If lstrIDPrefix.Length > 2 Then


						Select Case lstrIDPrefix.Substring(0, 2)
							Case "C_"
								blnIsColumn = True
								lblnGetObject = True
							Case "R_"
								blnIsRow = True
								lblnGetObject = True
							Case "RC"
								blnIsLabel = True
								If lstrIDPrefix.StartsWith("RC_") Then
									lblnGetObject = True
								End If
						End Select
						If lblnGetObject Then
							' RefersToRange raises a COMException when a name no longer points at
							' a range, for example after its sheet is deleted. The catch below
							' records that name for removal.
							lobjActualRowRanges = lobjName.RefersToRange
							lobjNewRow = lobjSummary.NewRow
							lobjNewRow("ID") = lstrIDPrefix
							lintCol = lobjActualRowRanges.Column
							lintRow = lobjActualRowRanges.Row
							' The address is stored in absolute A1 form; for example, a column
							' name over C5:C20 gives "$C$5:$C$20", Column 3 and Row 5.
							lstrRange = lobjActualRowRanges.Address(, , Excel.XlReferenceStyle.xlA1)
							lobjNewRow("Address") = lstrRange
							lobjNewRow("Column") = lintCol
							lobjNewRow("Row") = lintRow
							lobjSummary.Rows.Add(lobjNewRow)
						End If
					End If
				Catch ex As COMException
					' Only the first failure's text is kept, for the message below.
					If lobjDupWorksheets.Rows.Count = 0 Then
						lstrErrorCodeScreenshot = ex.ToString

					End If
					If blnIsColumn Then
						lobjDupWorksheets.Rows.Add("C", lstrIDPrefix, lintCount)
					ElseIf blnIsRow Then
						lobjDupWorksheets.Rows.Add("R", lstrIDPrefix, lintCount)
					ElseIf blnIsLabel Then
						lobjDupWorksheets.Rows.Add("L", lstrIDPrefix, lintCount)
					End If

				End Try
				If lblnDelete Then

					lobjName = lobjNames.Item(lintCount)
					lobjName.Delete()

				Else
					lintCount = lintCount + 1

				End If
			Loop While (lintCount <= lobjNames.Count)

			Try
				' More than five unresolvable names shows a warning before the names and their
				' rows are removed, and only when logging is enabled for this workbook.
				If lobjDupWorksheets.Rows.Count > 5 AndAlso Me.EnableLogging(aobjWorkbook) Then
					Dim lstrScreenShot As String
					If StringModule.IsNullOrEmpty(lstrErrorCodeScreenshot) Then
						lstrScreenShot = String.Empty
					Else
						lstrScreenShot = "Please contact Contoso Support with screenshots of this error code: " & Utils.vbCrLf & Utils.vbCrLf & lstrErrorCodeScreenshot
					End If
					MessageBox.Show("An internal error is causing retrievals to be deleted in mass. Note that saving the file may lead to the unwanted removal of " &
					 lobjDupWorksheets.Rows.Count & " retrievals from the document.  " & lstrScreenShot)
				End If
				' Deletes run from the highest name index down, so removing one name never shifts
				' the index of a name still waiting to be deleted; indices 7 and 3 are handled in
				' that order.
				Dim lobjView As DataView = New DataView(lobjDupWorksheets)
				lobjView.RowFilter = ""
				lobjView.Sort = "COMP_NAME_INDEX DESC"
				lobjView.RowStateFilter = DataViewRowState.CurrentRows
				For Each lrowData As DataRowView In lobjView
					lintCount = StdFuncs.DenullInteger(lrowData.Item("COMP_NAME_INDEX"))
					lstrIDPrefix = StdFuncs.DenullString(lrowData.Item("COMP_ID"))
					Select Case StdFuncs.DenullString(lrowData.Item("COMP_TYPE"))
						Case "C"
							' Columns are keyed by ID alone, while Rows and Cells are matched with
							' Select because their key also includes Sequence.
							lobjRow = Me.Columns.Rows.Find(lstrIDPrefix)
							If lobjRow IsNot Nothing Then
								lobjRow.Delete()
							End If
							lblnDelete = True

						Case "R"
							larrRows = Me.Rows.Select("ID = '" & lstrIDPrefix & "'")
							For Each lobjRow In larrRows
								lobjRow.Delete()
							Next
							lblnDelete = True

						Case "L"
							Dim larrCells As DataRow()
							larrCells = Me.Cells.Select("ID = '" & lstrIDPrefix & "'")
							For Each lobjRow In larrCells
								lobjRow.Delete()
							Next
							larrUpdatesToDelete = Me.Updates.Select("ID = '" & lstrIDPrefix & "'")
							For Each lobjRow In larrUpdatesToDelete
								lobjRow.Delete()
							Next

							larrDefsToDelete = Me.TableDefinitions.Select("ID = '" & lstrIDPrefix & "'")

							For Each lobjRow In larrDefsToDelete
								lobjRow.Delete()
							Next
							lblnDelete = True
					End Select
					lobjNames.Item(lintCount).Delete()
				Next
			Catch ex As Exception
				ErrorHandler.LogException(ex, True)
			End Try

			' Each table is walked through a copy, so deleting rows in the live table does not
			' disturb the enumeration. A row whose name still exists gets its address and position
			' refreshed when the address changed or its position is null; otherwise the row is
			' deleted. For example, a column moved from $C$1 to $D$1 gets Address $D$1 and Column
			' 4.
			lobjCopy = Me.Columns.Copy
			For Each lobjOldRow As DataRow In lobjCopy.Rows
				If Not lobjOldRow.RowState = DataRowState.Deleted Then
					lobjRow = lobjSummary.Rows.Find(lobjOldRow("ID"))
					If lobjRow IsNot Nothing Then
						If Not lobjOldRow("Address").ToString = lobjRow("Address").ToString OrElse lobjOldRow.IsNull("Column") Then
							lobjNewRow = Me.Columns.Rows.Find(lobjOldRow("ID"))
							lobjNewRow("Address") = lobjRow("Address")
							lobjNewRow("Column") = lobjRow("Column")
						End If
					Else
						Me.Columns.Rows.Find(lobjOldRow("ID")).Delete()
					End If
				End If
			Next

			lobjCopy = Me.Rows.Copy
			For Each lobjOldRow As DataRow In lobjCopy.Rows
				If Not lobjOldRow.RowState = DataRowState.Deleted Then
					lobjRow = lobjSummary.Rows.Find(lobjOldRow("ID"))
					If lobjRow IsNot Nothing Then
						If Not lobjOldRow("Address").ToString = lobjRow("Address").ToString OrElse lobjOldRow.IsNull("Row") Then
							' Rows are keyed by ID and Sequence, so every sequence sharing one
							' name receives the same address.
							lobjNewRow = Me.Rows.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")})
							lobjNewRow("Address") = lobjRow("Address")
							lobjNewRow("Row") = lobjRow("Row")
						End If
					Else
						Me.Rows.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")}).Delete()
					End If
				End If
			Next


			lobjCopy = Me.Cells.Copy
			For Each lobjOldRow As DataRow In lobjCopy.Rows
				If Not lobjOldRow.RowState = DataRowState.Deleted Then
					lobjRow = lobjSummary.Rows.Find(lobjOldRow("ID"))
					If lobjRow IsNot Nothing Then
						If Not lobjOldRow("Address").ToString = lobjRow("Address").ToString OrElse lobjOldRow.IsNull("Row") OrElse lobjOldRow.IsNull("Column") Then
							lobjNewRow = Me.Cells.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")})
							lobjNewRow("Address") = lobjRow("Address")
							lobjNewRow("Column") = lobjRow("Column")
							lobjNewRow("Row") = lobjRow("Row")
						End If
					Else
						Me.Cells.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")}).Delete()
					End If
				End If
			Next

			lobjCopy = Me.Updates.Copy
			For Each lobjOldRow As DataRow In lobjCopy.Rows
				If Not lobjOldRow.RowState = DataRowState.Deleted Then
					lobjRow = lobjSummary.Rows.Find(lobjOldRow("ID"))
					If lobjRow IsNot Nothing Then
						If Not lobjOldRow("Address").ToString = lobjRow("Address").ToString OrElse lobjOldRow.IsNull("Row") OrElse lobjOldRow.IsNull("Column") Then
							lobjNewRow = Me.Updates.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")})
							lobjNewRow("Address") = lobjRow("Address")
							lobjNewRow("Column") = lobjRow("Column")
							lobjNewRow("Row") = lobjRow("Row")
							' Moves the FirstRow to LastRow span with the name while keeping its
							' length; for example, FirstRow 5 and LastRow 9 span five rows, and a
							' new Row of 12 gives FirstRow 12 and LastRow 16.
							If Me.Updates.Columns.Contains("FirstRow") Then
								'update the firstrow/lastrow
								'First get the number of rows that should be updated, if there is a range:
								lintRowCount = CInt(lobjNewRow("LastRow")) - CInt(lobjNewRow("FirstRow")) + 1
								lobjNewRow("FirstRow") = lobjNewRow("Row")
								lobjNewRow("LastRow") = CInt(lobjNewRow("Row")) + lintRowCount - 1
							End If
						End If
					Else
						Me.Updates.Rows.Find(New Object() {lobjOldRow("ID"), lobjOldRow("Sequence")}).Delete()
					End If
				End If
			Next

			lobjCopy = Me.TableDefinitions.Copy
			For Each lobjOldRow As DataRow In lobjCopy.Rows
				If Not lobjOldRow.RowState = DataRowState.Deleted Then
					lobjRow = lobjSummary.Rows.Find(lobjOldRow("ID"))
					If lobjRow IsNot Nothing Then
						If Not lobjOldRow("Address").ToString = lobjRow("Address").ToString OrElse lobjOldRow.IsNull("Row") OrElse lobjOldRow.IsNull("Column") Then
							lobjNewRow = Me.TableDefinitions.Rows.Find(New Object() {lobjOldRow("ID")})
							lobjNewRow("Address") = lobjRow("Address")
							lobjNewRow("Column") = lobjRow("Column")
							lobjNewRow("Row") = lobjRow("Row")
						End If
					Else
						Me.TableDefinitions.Rows.Find(New Object() {lobjOldRow("ID")}).Delete()
					End If
				End If
			Next


			' Worksheet syncing runs last, after the named-range tables are settled.
			SyncWorksheets(aobjWorkbook)
		End If
	End Sub


#End Region
#End Region

End Class
