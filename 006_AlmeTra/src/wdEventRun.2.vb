' Runs the workbook's retrievals and table queries and lists any errors in a grid on this form.
' Load reads the saved options, sizes the detail panel, maps sheet code names to sheet names and
' builds an empty error table. It then posts ExecuteSpreadsheet so the work starts after loading
' ends. In Run or ListRetrievals mode, RetrieveNew splits mtblRetrievals into batches,
' non-GL-summary rows before GL-summary rows, and UpdateExcel then writes the results. The
' ShowDetails option is kept in the options XML between the load and BeforeSaveSettings.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Xml
Imports System.Web.Services.Protocols
Imports Bratelin.Reports.Excel.AddIns.Classes


Partial Public Class wdEventRun
	Inherits USIExcelBaseForm

	''' <summary>
	''' Used as the width of the wider grid columns and as the smallest log height that
	''' btnDetails_Click keeps.
	''' </summary>
	Const MsgOrganization As Integer = 200


	Private Sub wdEventRun_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		Try

			mstrMenuCode = "*NA"
			mstrMenuLineCode = "0000"

			LoadSettings(mstrWindowID)

			mstrVersion = AddIns.Util.AddInUtil.GetVersion

			If IsNotNullOrWhitespace(mstrVersion) OrElse _
			   mstrVersion.Contains(".97A") OrElse _
			   mstrVersion.Contains(".97B") OrElse _
			   mstrVersion.Contains(".97C") OrElse _
			   mstrVersion.Contains(".98A") OrElse _
			   mstrVersion.Contains(".96") OrElse _
			   mstrVersion.Contains(".95") Then

				mblnShouldValidateGL = True

			End If

			' The element returned here holds ShowDetails. BeforeSaveSettings writes back into
			' this same element.
			mobjOptions = OtherSettings("")

			If mobjType <> AddIns.Constants.WorkbookType.Input AndAlso _
			   mobjType <> AddIns.Constants.WorkbookType.Data AndAlso _
			   mobjType <> AddIns.Constants.WorkbookType.GL AndAlso _
			   mobjType <> AddIns.Constants.WorkbookType.Offset AndAlso _
			   mobjType <> AddIns.Constants.WorkbookType.BudgetAlloc Then

			End If

			Application.DoEvents()

			' Indexing an XmlElement by name gives Nothing when the child element is missing.
			' Reading InnerText then throws NullReferenceException, and the handler creates the
			' element with "False" so later reads and writes find it.
			Try
				Dim xmlNode As XmlElement = mobjOptions("ShowDetails")
				mblnShowDetails = CType(xmlNode.InnerText, Boolean)
				mblnShowDetails = False
			Catch ex As NullReferenceException
				Dim xmlNode As XmlElement = mobjOptions.OwnerDocument.CreateElement("ShowDetails")
				mblnShowDetails = False
				xmlNode.InnerText = Boolean.FalseString
				mobjOptions.AppendChild(xmlNode)
			End Try

			' The OK button takes the details button's place. ExecuteSpreadsheet later shifts it
			' left by 80 when errors remain.
			btnOk.Left = btnDetailsDown.Left

			btnDetailsUp.Visible = mblnShowDetails
			btnDetailsDown.Visible = Not mblnShowDetails

			' The form starts at full height with the log visible. When details are hidden, the
			' form shrinks by the panel's height, so the panel's height is stored first.
			mintLogHeight = panLog.Height
			panLog.Visible = mblnShowDetails
			If Not mblnShowDetails Then Me.Size = New System.Drawing.Size(Me.Width, Me.Height - mintLogHeight)

			mobjSheetNames = New Hashtable
			For Each objSheet As Excel.Worksheet In ThisApplication.Worksheets
				' Keys are sheet code names. A duplicate non-empty one makes Hashtable.Add throw, and
				' the outer handler then skips the rest of the load, including the retrieval run.
				Dim strCodeName As String = USIWorkbook2.GetCodeName(objSheet)
				If strCodeName <> String.Empty OrElse Not mobjSheetNames.ContainsKey(strCodeName) Then mobjSheetNames.Add(strCodeName, objSheet.Name)
			Next

			' Each row of this table is one error shown in grdErrors. ExecuteSpreadsheet closes
			' the form when the table is empty after the run.
			mtblErrors = New DataTable
			mtblErrors.Columns.Add(New DataColumn("SHEET", GetType(String)))
			mtblErrors.Columns.Add(New DataColumn("CELL", GetType(String)))
			mtblErrors.Columns.Add(New DataColumn("ROW", GetType(Integer)))
			mtblErrors.Columns.Add(New DataColumn("COLUMN", GetType(String)))
			mtblErrors.Columns.Add(New DataColumn("ERROR", GetType(String)))
			mtblErrors.Columns.Add(New DataColumn("DESC", GetType(String)))

			mtblErrors.DefaultView.Sort = "SHEET, COLUMN, ROW"

			LoadGrid()

			' BeginInvoke queues ExecuteSpreadsheet on the form's message loop. It therefore runs
			' after Load returns, so the form and its progress bar can show during the retrieval.
			BeginInvoke(New MethodInvoker(AddressOf ExecuteSpreadsheet))


		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try
	End Sub

	''' <summary>
	''' Binds mtblErrors to the grid. When rows exist it selects the first one and sorts ascending
	''' by sheet. Any error is shown in a message box rather than logged.
	''' </summary>
	Private Sub LoadGrid()

		Try

			BuildDisplayColumns(mtblErrors)

			grdErrors.DataSource = mtblErrors

			If grdErrors.Rows.Count > 0 Then
				grdErrors.Rows(0).Selected = True
				grdErrors.Sort(grdErrors.Columns("SHEET"), System.ComponentModel.ListSortDirection.Ascending)
			End If

			CustomizeDisplayColumns()

		Catch ex As Exception
			Utils.MsgBox(ex.ToString)
		End Try

	End Sub

	''' <summary>
	''' Gives headers and widths to the six known columns: 75 for Sheet and Cell, MsgOrganization
	''' (200) for the rest. Every other column the grid generates is hidden.
	''' </summary>
	Private Sub CustomizeDisplayColumns()

		For Each columnDef As DataGridViewColumn In grdErrors.Columns

			With columnDef

				Select Case .Name

					Case "SHEET"

						.HeaderText = "Sheet"
						.MinimumWidth = 75
						.Width = 75

					Case "CELL"

						.HeaderText = "Cell"
						.MinimumWidth = 75
						.Width = 75

					Case "ROW"

						.HeaderText = "Row"
						.MinimumWidth = MsgOrganization
						.Width = MsgOrganization

					Case "COLUMN"

						.HeaderText = "Column"
						.MinimumWidth = MsgOrganization
						.Width = MsgOrganization

					Case "ERROR"

						.HeaderText = "Error"
						.MinimumWidth = MsgOrganization
						.Width = MsgOrganization

					Case "DESC"

						.HeaderText = "Description"
						.MinimumWidth = MsgOrganization
						.Width = MsgOrganization

					Case Else

						.Visible = False

				End Select

			End With

		Next

	End Sub

	''' <summary>
	''' Moves whichever of the five listed columns exist in mtblErrors to ordinals 0 to 4 in the
	''' order listed. A missing column is skipped, and the later ones still get their fixed ordinal.
	''' </summary>
	Private Sub BuildDisplayColumns(atblErrors As DataTable)


		With mtblErrors

			If .Columns.Contains("AR030_INVOICE") Then .Columns("AR030_INVOICE").SetOrdinal(0)
			If .Columns.Contains("AR030_INVOICE_DATE") Then .Columns("AR030_INVOICE_DATE").SetOrdinal(1)
			If .Columns.Contains("EV870_NAME") Then .Columns("EV870_NAME").SetOrdinal(2)
			If .Columns.Contains("EV200_EVT_DESC") Then .Columns("EV200_EVT_DESC").SetOrdinal(3)
			If .Columns.Contains("AR030_AMT") Then .Columns("AR030_AMT").SetOrdinal(4)

		End With

	End Sub

	''' <summary>
	''' Called through BeginInvoke from Load. Run and ListRetrievals fetch the data and write it to
	''' Excel. Every other mode calls UpdateData.
	''' </summary>
	Private Sub ExecuteSpreadsheet()

		Dim lstrRetrievedTables As List(Of DataTable) = Nothing

		Try
			If mstrMode = Mode.Run OrElse mstrMode = Mode.ListRetrievals Then

				Application.DoEvents()

				RetrieveNew(lstrRetrievedTables)

				UpdateExcel(lstrRetrievedTables)

			Else

				UpdateData()

			End If


		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		Finally
			' Update mode always closes with OK. Any other mode closes with OK only when no errors
			' were recorded. Otherwise it opens the error list by toggling the details panel,
			' which expands it when it is hidden.
			If mstrMode = Mode.Update Then
				DialogResult = System.Windows.Forms.DialogResult.OK
				Me.Close()
			ElseIf mtblErrors Is Nothing OrElse mtblErrors.Rows.Count = 0 Then
				DialogResult = System.Windows.Forms.DialogResult.OK
				Me.Close()
			Else
				btnOk.Left = btnOk.Left - 80
				btnDetails_Click(Nothing, Nothing)

			End If
		End Try


	End Sub

	Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
		Me.Close()
		Return
	End Sub

	''' <summary>
	''' Both arrow buttons share this toggle. When the panel is hidden, its height is recorded with
	''' a floor of MsgOrganization and the form shrinks by that amount. For example, a 150-pixel
	''' panel records 200, so the form loses 200. When the panel is shown, the form grows by the
	''' last recorded height before the height is measured again.
	''' </summary>
	Private Sub btnDetails_Click(sender As System.Object, e As System.EventArgs) Handles btnDetailsUp.Click, btnDetailsDown.Click

		mblnShowDetails = Not mblnShowDetails

		btnDetailsUp.Visible = mblnShowDetails
		btnDetailsDown.Visible = Not mblnShowDetails

		panLog.Visible = mblnShowDetails

		If Not mblnShowDetails Then

			mintLogHeight = panLog.Height
			If mintLogHeight < MsgOrganization Then mintLogHeight = MsgOrganization
			Me.Size = New System.Drawing.Size(Me.Width, Me.Height - mintLogHeight)

		Else
			Me.Size = New System.Drawing.Size(Me.Width, Me.Height + mintLogHeight)

			mintLogHeight = panLog.Height
			If mintLogHeight < MsgOrganization Then mintLogHeight = MsgOrganization

		End If

	End Sub

	Private Sub wdEventRun_BeforeSaveSettings(sender As Object, e As USIEventArgs) Handles Me.BeforeSaveSettings

		' Relies on Load having made sure the ShowDetails element exists.
		mobjOptions("ShowDetails").InnerText = mblnShowDetails.ToString

	End Sub

	''' <summary>
	''' Builds the batches from mtblRetrievals before clearing it. Each batch is sent to
	''' RetrieveSpreadsheetData, and the returned rows refill mtblRetrievals. Each row of mtblTables
	''' is then retrieved in ID order into mobjTableResults. The caller receives one result table
	''' per batch.
	''' </summary>
	Private Sub RetrieveNew( _
		ByRef aobjRetrievalTables As List(Of DataTable))

		Dim objSpreadSheetFunctions As New SpreadSheetFunctions("", "", "")
		Dim objSheetData As New DataView

		objSpreadSheetFunctions.DocumentInfo = mobjDocInfo
		Dim objGLSecurity As AddIns.DTO.GLSecuritySettings = mobjGLSecurity(mstrOrgCode)
		objSpreadSheetFunctions.GLSecuritySettings = objGLSecurity

		objSpreadSheetFunctions.SheetNames = mobjSheetNames

		' The batches are copies made with Clone and ItemArray. Because of this, the Clear at
		' mtblRetrievals below does not empty them. Non-GL-summary batches are listed first, so
		' they are retrieved first.
		Dim objRetrievalTableList As New List(Of DataTable)
		AddOtherRetrievalsSorted(objRetrievalTableList)
		AddGLBalanceRetrievalsSorted(objRetrievalTableList)

		Dim tblRetrievalData As DataTable
		Dim objTaxDrillDownData As DataTable = Nothing
		Dim rowRetrieval As DataRow
		Dim rowRetrievalCopy As DataRow
		Dim rowtaxDrillDown As DataRow
		Dim rowtaxDrillDownCopy As DataRow
		Dim columnCheck As DataColumn

		Try
			' One progress step per batch plus one per table. For example, 3 batches and 2 table
			' rows give a maximum of 5.
			Dim intTotalActions As Integer = objRetrievalTableList.Count + mtblTables.Rows.Count

			objProgress.Maximum = intTotalActions

			aobjRetrievalTables = New List(Of DataTable)
			mtblRetrievals.Clear()

			If IsConstructed(Of DataTable)(mtblTaxDrillDown) Then mtblTaxDrillDown.Clear()

			For Each tblRetrievals As DataTable In objRetrievalTableList

				objProgress.Increment(1)
				objProgress.Refresh()
				Application.DoEvents()

				' Only the batch's first row has its date columns passed through DenullDateTime,
				' and only for the columns the table has.
				If tblRetrievals.Rows.Count > 0 Then
					rowRetrieval = tblRetrievals.Rows(0)

					If tblRetrievals.Columns.Contains("BegDate") Then
						rowRetrieval("BegDate") = DenullDateTime(rowRetrieval("BegDate"))
					End If
					If tblRetrievals.Columns.Contains("EndDate") Then
						rowRetrieval("EndDate") = DenullDateTime(rowRetrieval("EndDate"))
					End If
					If tblRetrievals.Columns.Contains("BookDateFrom") Then
						rowRetrieval("BookDateFrom") = DenullDateTime(rowRetrieval("BookDateFrom"))
					End If
					If tblRetrievals.Columns.Contains("BookDateTo") Then
						rowRetrieval("BookDateTo") = DenullDateTime(rowRetrieval("BookDateTo"))
					End If
					If tblRetrievals.Columns.Contains("TransDateFrom") Then
						rowRetrieval("TransDateFrom") = DenullDateTime(rowRetrieval("TransDateFrom"))
					End If
					If tblRetrievals.Columns.Contains("TransDateTo") Then
						rowRetrieval("TransDateTo") = DenullDateTime(rowRetrieval("TransDateTo"))
					End If
					If tblRetrievals.Columns.Contains("EndDateFrom") Then
						rowRetrieval("EndDateFrom") = DenullDateTime(rowRetrieval("EndDateFrom"))
					End If
					If tblRetrievals.Columns.Contains("EndDateTo") Then
						rowRetrieval("EndDateTo") = DenullDateTime(rowRetrieval("EndDateTo"))
					End If

				End If

				tblRetrievalData = RetrieveSpreadsheetData( _
					tblRetrievals, _
					objProgress.Value, _
					objTaxDrillDownData)

				aobjRetrievalTables.Add(tblRetrievalData)

				' ItemArray copies values by position, so the returned table's columns must line
				' up with mtblRetrievals.
				For Each rowRetrievalCopy In tblRetrievalData.Rows
					rowRetrieval = mtblRetrievals.NewRow
					rowRetrieval.ItemArray = rowRetrievalCopy.ItemArray
					mtblRetrievals.Rows.Add(rowRetrieval)
				Next

				' Drill-down rows are copied column by column by name. Only columns that exist in
				' both tables are filled. Any exception ends the copy for this batch, and rows
				' already added stay.
				If IsConstructed(Of DataTable)(objTaxDrillDownData) AndAlso objTaxDrillDownData.Columns.Count > 0 Then
					Try
						For Each rowtaxDrillDownCopy In objTaxDrillDownData.Rows
							rowtaxDrillDown = mtblTaxDrillDown.NewRow
							For Each columnCheck In mtblTaxDrillDown.Columns
								If objTaxDrillDownData.Columns.Contains(columnCheck.ColumnName) Then
									rowtaxDrillDown.Item(columnCheck.ColumnName) = rowtaxDrillDownCopy(columnCheck.ColumnName)
								End If
							Next
							mtblTaxDrillDown.Rows.Add(rowtaxDrillDown)
						Next
					Catch exTaxDrillDown As Exception
					End Try
				End If

			Next

			' Tables are processed in ID order. A successful result is stored under its ID as a
			' DataTable. A failure is stored under the same ID as the exception text.
			Dim objViewTables As New DataView(mtblTables, "", "ID", DataViewRowState.CurrentRows)
			For Each rowView As DataRowView In objViewTables
				objProgress.Increment(1)
				objProgress.Refresh()
				Application.DoEvents()

				Try
					Dim tblTableData As DataTable = objSpreadSheetFunctions.RetrieveTable(ThisApplication, rowView.Row, mstrOrgCode, mobjDocInfo, mtblTableParms)
					If IsConstructed(Of DataTable)(tblTableData) Then
						mobjTableResults.Add(CStr(rowView.Item("ID")), tblTableData)
					End If
				Catch ex As Exception
					mobjTableResults.Add(CStr(rowView.Item("ID")), ex.ToString)
				End Try
			Next

		Catch ex As Exception
			ErrorHandler.LogException(ex, True)
		End Try

	End Sub

	''' <summary>
	''' Appends batches made of the GL-summary retrievals, in the GL sort order, to the list.
	''' AddRetrievalRow carries the open batch between calls. Once the loop ends, the partly filled
	''' last batch is added here.
	''' </summary>
	Private Sub AddGLBalanceRetrievalsSorted( _
		ByRef aobjRetrievalTables As List(Of DataTable))

		Dim objSpreadSheetFunctions As New SpreadSheetFunctions("", "", "")
		Dim rowRetrievalView As DataRowView
		Dim objRetievalView As New DataView
		Dim tblRetrievalsCopy As DataTable = Nothing
		Dim intTableCount As Integer
		Dim intSplitCount As Integer = 0
		Dim intMaxRetrievalsPerCall As Integer
		Dim strSource As String

		Dim strSort As String = GetRetrievalSort("GL")
		objRetievalView = New DataView(mtblRetrievals, "", strSort, DataViewRowState.CurrentRows)
		intMaxRetrievalsPerCall = GetMaxRetrievalsPerCall(objRetievalView)

		For Each rowRetrievalView In objRetievalView
			strSource = DenullString(rowRetrievalView("Source"))
			If IsGLSummarySource(strSource) Then
				AddRetrievalRow(rowRetrievalView.Row, intTableCount, intSplitCount, intMaxRetrievalsPerCall, aobjRetrievalTables, tblRetrievalsCopy)
			End If
		Next
		If objRetievalView.Count > 0 AndAlso IsConstructed(Of DataTable)(tblRetrievalsCopy) AndAlso tblRetrievalsCopy.Rows.Count > 0 Then
			aobjRetrievalTables.Add(tblRetrievalsCopy)
		End If


	End Sub

	''' <summary>
	''' Same as the GL routine, but it takes the rows that are not GL-summary and uses the shorter
	''' OTHER sort.
	''' </summary>
	Private Sub AddOtherRetrievalsSorted( _
		ByRef aobjRetrievalTables As List(Of DataTable))

		Dim objSpreadSheetFunctions As New SpreadSheetFunctions("", "", "")
		Dim rowRetrievalView As DataRowView
		Dim objRetievalView As New DataView
		Dim tblRetrievalsCopy As DataTable = Nothing
		Dim intTableCount As Integer
		Dim intSplitCount As Integer = 0
		Dim intMaxRetrievalsPerCall As Integer
		Dim strSource As String

		Dim strSort As String = GetRetrievalSort("OTHER")
		objRetievalView = New DataView(mtblRetrievals, "", strSort, DataViewRowState.CurrentRows)
		intMaxRetrievalsPerCall = GetMaxRetrievalsPerCall(objRetievalView)

		For Each rowRetrievalView In objRetievalView
			strSource = DenullString(rowRetrievalView("Source"))
			If Not IsGLSummarySource(strSource) Then
				AddRetrievalRow(rowRetrievalView.Row, intTableCount, intSplitCount, intMaxRetrievalsPerCall, aobjRetrievalTables, tblRetrievalsCopy)
			End If
		Next
		If objRetievalView.Count > 0 AndAlso IsConstructed(Of DataTable)(tblRetrievalsCopy) AndAlso tblRetrievalsCopy.Rows.Count > 0 Then
			aobjRetrievalTables.Add(tblRetrievalsCopy)
		End If

	End Sub


	''' <summary>
	''' Add a retrieval to the current table.
	''' </summary>
	Private Sub AddRetrievalRow( _
		rowToAdd As DataRow,
		ByRef intTableCount As Integer,
		ByRef intSplitCount As Integer,
		intRetrievalsPerCall As Integer,
		ByRef aobjRetrievalTables As List(Of DataTable),
		ByRef tblRetrievalsCopy As DataTable)

		Dim rowTemp As DataRow

		' intSplitCount is one more than the rows in the open batch. A new batch starts on the
		' first call or once a batch holds intRetrievalsPerCall rows. With 3 per call, rows 1 to 3
		' push the count to 4, and row 4 then adds the full table to the list and starts a new
		' clone. A batch size of 0 gives one row per batch. The caller adds the last batch.
		If intSplitCount = 0 OrElse intSplitCount > intRetrievalsPerCall Then
			If intSplitCount > 1 Then
				aobjRetrievalTables.Add(tblRetrievalsCopy)
			End If
			tblRetrievalsCopy = mtblRetrievals.Clone
			intTableCount += 1
			intSplitCount = 1
		End If

		'Copy the data to the cloned retrieval table.
		rowTemp = tblRetrievalsCopy.NewRow
		rowTemp.ItemArray = rowToAdd.ItemArray
		tblRetrievalsCopy.Rows.Add(rowTemp)
		intSplitCount = intSplitCount + 1

	End Sub


	''' <summary>
	''' Builds a DataView sort list from the columns mtblRetrievals actually has. GL sorts by Org,
	''' EndFYP, BegFYP and Source. Other sorts by Org and Source. Both then sort by Sheet, Column
	''' and Row.
	''' </summary>
	Private Function GetRetrievalSort(astrType As String) As String

		GetRetrievalSort = "BASESORT"

		If astrType = "GL" Then

			If mtblRetrievals.Columns.Contains("Org") Then GetRetrievalSort = GetRetrievalSort & ", Org"
			If mtblRetrievals.Columns.Contains("EndFYP") Then GetRetrievalSort = GetRetrievalSort & ", EndFYP"
			If mtblRetrievals.Columns.Contains("BegFYP") Then GetRetrievalSort = GetRetrievalSort & ", BegFYP"
			If mtblRetrievals.Columns.Contains("Source") Then GetRetrievalSort = GetRetrievalSort & ", Source"

		Else

			If mtblRetrievals.Columns.Contains("Org") Then GetRetrievalSort = GetRetrievalSort & ", Org"
			If mtblRetrievals.Columns.Contains("Source") Then GetRetrievalSort = GetRetrievalSort & ", Source"

		End If

		If mtblRetrievals.Columns.Contains("Sheet") Then GetRetrievalSort = GetRetrievalSort & ", Sheet"
		If mtblRetrievals.Columns.Contains("Column") Then GetRetrievalSort = GetRetrievalSort & ", Column"
		If mtblRetrievals.Columns.Contains("Row") Then GetRetrievalSort = GetRetrievalSort & ", Row"

		' BASESORT is a placeholder so each column can be added with a leading comma. Removing the
		' placeholder turns "BASESORT, Org, Sheet" into " Org, Sheet". When no column matched, the
		' result is an empty string, and the view is then left unsorted.
		GetRetrievalSort = GetRetrievalSort.Replace("BASESORT,", "")
		GetRetrievalSort = GetRetrievalSort.Replace("BASESORT", "")

		Return GetRetrievalSort

	End Function

End Class
