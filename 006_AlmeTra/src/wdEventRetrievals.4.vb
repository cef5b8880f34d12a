' Builds the two grids and fills the selection controls of the event retrievals form from
' in-memory tables, depending on whether it was opened for a worksheet row or a single cell
' (mstrMode). Default settings flow from mtblDefaults into mtblDefaultsGrid, and retrieval rows
' flow from mtblRows or mtblCells, filtered to the active row (and column) of the sheet
' mstrCodeName, through CustomizeData and mtblRetrievals into mtblRetrievalsGrid.
' SetReferenceVariables resolves the fiscal period range by walking workbook, worksheet and then
' column settings, and LoadEvent and LoadUseUtilization pick the most specific of the column,
' worksheet or workbook levels that holds a setting. Which extra controls are loaded and enabled
' depends on mobjType.
Imports Excel = Microsoft.Office.Interop.Excel
Imports USIOffice

Partial Public Class wdEventRetrievals

#Region "Variables"

    Inherits GARSAZAExcelBaseForm

#End Region


#Region "Constants"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rebuilds mtblDefaultsGrid from scratch on each call, so earlier grid rows never carry over;
    ''' only Type and Description end up visible after CustomizeDefaultsDisplayColumns.
    ''' </summary>
    Private Sub LoadDefaultsDataGridView()

        mtblDefaultsGrid = New DataTable
        mtblDefaultsGrid.Columns.Add("Code", GetType(String))
        mtblDefaultsGrid.Columns.Add("TypeCode", GetType(String))
        mtblDefaultsGrid.Columns.Add("SheetCode", GetType(String))
        mtblDefaultsGrid.Columns.Add("ColumnCode", GetType(Integer))
        mtblDefaultsGrid.Columns.Add("Type", GetType(String))
        mtblDefaultsGrid.Columns.Add("Sheet", GetType(String))
        mtblDefaultsGrid.Columns.Add("Column", GetType(String))
        mtblDefaultsGrid.Columns.Add("Description", GetType(String))

        grdDefaults.AllowUserToAddRows = False
        grdDefaults.AllowUserToDeleteRows = False
        grdDefaults.AllowUserToResizeColumns = True
        grdDefaults.AllowUserToResizeRows = False
        grdDefaults.MultiSelect = False
        grdDefaults.BackgroundColor = SystemColors.Window
        grdDefaults.EditMode = DataGridViewEditMode.EditProgrammatically
        grdDefaults.CellBorderStyle = DataGridViewCellBorderStyle.None

        Dim row As Object
        Dim dt As DataRow
        ' Only types W, C and S fill Type and Description; a row of any other type is still added,
        ' with those two cells left null. SheetCode, ColumnCode, Sheet and Column are never filled
        ' here.
        For Each row In mtblDefaults.Rows
            dt = mtblDefaultsGrid.NewRow
            dt("Code") = DenullString(row.Item("Code"))
            dt("TypeCode") = DenullString(row.Item("Type"))

            Dim strSource As String = String.Empty
            Select Case DenullString(row.Item("Type"))
                Case "W"
                    dt("Description") = DenullString(row.Item("Name")) & " " & DenullString(row.Item("Description"))
                    dt("Type") = Phrases.LookUp(1004)
                Case "C"
                    dt("Type") = Phrases.LookUp(1006)
                    strSource = DenullString(row.Item("Source"))
                    ' For a C row with Name "Rev", Description "Total" and a non-empty Source, the
                    ' text becomes "Rev Total Source: " followed by whatever GetSourceDescription
                    ' returns for that source through mobjSourceMap.
                    If strSource <> String.Empty Then
                        dt("Description") = DenullString(row.Item("Name")) & " " & DenullString(row.Item("Description")) & " " & "Source: " & SpreadSheetFunctions.GetSourceDescription(strSource, mobjSourceMap)
                    Else
                        dt("Description") = DenullString(row.Item("Name")) & " " & DenullString(row.Item("Description"))
                    End If
                Case "S"
                    dt("Description") = DenullString(row.Item("Name")) & " " & DenullString(row.Item("Description"))
                    dt("Type") = Phrases.LookUp(1062)
            End Select

            mtblDefaultsGrid.Rows.Add(dt)
        Next

        grdDefaults.DataSource = mtblDefaultsGrid

        ' Selection and sort are applied only when the grid has rows; sorting on the hidden
        ' TypeCode column orders C rows before S rows before W rows.
        If grdDefaults.Rows.Count > 0 Then
            grdDefaults.Rows(0).Selected = True
            grdDefaults.Sort(grdDefaults.Columns("TypeCode"), System.ComponentModel.ListSortDirection.Ascending)
        End If

        CustomizeDefaultsDisplayColumns()

    End Sub

    ''' <summary>
    ''' mblnLoaded is False while the grid is rebuilt and becomes True only after columns are
    ''' customized and the selection cleared.
    ''' </summary>
    Private Sub LoadRetrievalsDataGridView()

        Dim tblView As New DataView
        mtblRetrievalsGrid = New DataTable

        mtblRetrievalsGrid.Columns.Add("ID", GetType(String))
        mtblRetrievalsGrid.Columns.Add("RetrievalCode", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Sequence", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Description", GetType(String))
        mblnLoaded = False

        Dim rnewRow As DataRow
        Dim rview As DataRowView

        Dim tblView1 As DataTable
        ' mstrMode must be Row or Cell here, because tblView1 is assigned only in those two
        ' branches and is dereferenced right after the Select.
        Select Case mstrMode
            Case Mode.Row
                ' Copy gives a separate table, so setting RowFilter and Sort on its DefaultView
                ' leaves mtblRows' own view untouched.
                tblView1 = mtblRows.Copy
                tblView1.DefaultView.RowFilter = "Row = '" & mrngActive.Row & "' AND Sheet = '" & (mstrCodeName) & "' "
                tblView1.DefaultView.Sort = "Sequence"
            Case Mode.Cell
                tblView1 = mtblCells.Copy
                ' The values are compared as quoted text; for active cell C5 on sheet code X the
                ' filter is "Row = '5' AND Sheet = 'X' AND Column = '3'".
                tblView1.DefaultView.RowFilter = "Row = '" & mrngActive.Row & "' AND Sheet = '" & (mstrCodeName) & "' AND Column = '" & mrngActive.Column & "'"
                tblView1.DefaultView.Sort = "Sequence"
        End Select

        CustomizeData(tblView1.DefaultView)

        mtblRetrievals.AcceptChanges()

        grdRetrievals.AllowUserToAddRows = False
        grdRetrievals.AllowUserToDeleteRows = True
        grdRetrievals.AllowUserToResizeColumns = True
        grdRetrievals.AllowUserToResizeRows = False
        grdRetrievals.MultiSelect = False
        grdRetrievals.BackgroundColor = SystemColors.Window
        grdRetrievals.EditMode = DataGridViewEditMode.EditProgrammatically
        grdRetrievals.CellBorderStyle = DataGridViewCellBorderStyle.None

        ' Rows come from mtblRetrievals' DefaultView, so any filter or sort on that view decides
        ' which retrievals appear and in what order before the grid sort below.
        For Each rview In mtblRetrievals.DefaultView

            rnewRow = mtblRetrievalsGrid.NewRow
            rnewRow("ID") = DenullString(rview("ID"))
            ' Sequence is a String column, so the integer from DenullInteger is stored as its text
            ' form.
            rnewRow("Sequence") = DenullInteger(rview("Sequence"))
            rnewRow("Description") = SpreadSheetFunctions.BuildRetrievalDescription("GL", rview.Row, mobjSourceMap)
            mtblRetrievalsGrid.Rows.Add(rnewRow)

        Next

        grdRetrievals.DataSource = mtblRetrievalsGrid

        If grdRetrievals.Rows.Count > 0 Then
            grdRetrievals.Rows(0).Selected = True
            ' ID is a String column, so this sort is textual: an ID of "10" sorts ahead of "2".
            grdRetrievals.Sort(grdRetrievals.Columns("ID"), System.ComponentModel.ListSortDirection.Ascending)
        End If

        CustomizeRetrievalDisplayColumns()
        grdRetrievals.ClearSelection()
        mblnLoaded = True

    End Sub

    ''' <summary>
    ''' Shows only Type and Description; every other column, including any not named here, is hidden
    ''' through Case Else.
    ''' </summary>
    Private Sub CustomizeDefaultsDisplayColumns()

        For Each col As DataGridViewColumn In grdDefaults.Columns
            Select Case col.Name
                Case "Code"
                    col.HeaderText = "Code"
                    col.MinimumWidth = 75
                    col.Width = 75
                    col.Visible = False
                Case "TypeCode"
                    col.HeaderText = "TypeCode"
                    col.MinimumWidth = 75
                    col.Width = 75
                    col.Visible = False
                Case "SheetCode"
                    col.HeaderText = "SheetCode"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = MsgAcceptChanges
                    col.Visible = False
                Case "ColumnCode"
                    col.HeaderText = "ColumnCode"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = MsgAcceptChanges
                    col.Visible = False
                Case "Type"
                    col.HeaderText = "Type"
                    col.MinimumWidth = 75
                    col.Width = 75
                Case "Sheet"
                    col.HeaderText = "Sheet"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = MsgAcceptChanges
                    col.Visible = False
                Case "Column"
                    col.HeaderText = "Column"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = MsgAcceptChanges
                    col.Visible = False
                Case "Description"
                    col.HeaderText = "Description"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = 800
                Case Else
                    col.Visible = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Shows only Sequence and Description; ID stays in the grid's data but is hidden, as is any
    ''' unexpected column.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()

        For Each col As DataGridViewColumn In grdRetrievals.Columns
            Select Case col.Name
                Case "ID"
                    col.HeaderText = "ID"
                    col.MinimumWidth = 75
                    col.Width = 75
                    col.Visible = False
                Case "Sequence"
                    col.HeaderText = "Sequence"
                    col.MinimumWidth = 20
                    col.Width = 75
                Case "Description"
                    col.HeaderText = "Description"
                    col.MinimumWidth = MsgAcceptChanges
                    col.Width = 400
                Case Else
                    col.Visible = False
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Sets mstrBegFYP and mstrEndFYP from the first level, in the order workbook, worksheet,
    ''' column, whose BegFYP is non-empty, and sets mblnDisableFYP once one is found. Each later
    ''' level that has a row then shifts the range through GetRelativePeriod by its own
    ''' FiscalYrDifference and FiscalPeriodDifference, so a workbook range is shifted by the
    ''' worksheet and then again by the column.
    ''' </summary>
    Private Sub SetReferenceVariables()

        Dim selWorkbook As DataRow
        Dim selWorksheet As DataRow
        Dim selColActiveWorksheet As DataRow

        Dim objWS As SpreadSheetFunctions = Nothing
        Dim intNumPeriods As Integer
        Dim intNumYears As Integer

        Dim strFYP As String

        selWorkbook = Nothing
        ' An empty mtblWorkbook makes Rows(0) throw; the exception is logged and selWorkbook stays
        ' Nothing, so the workbook level is skipped.
        Try
            selWorkbook = mtblWorkbook.Rows(0)
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

        ' Both bounds start empty on every call, so an empty result means no level supplied a
        ' BegFYP; mblnDisableFYP is only set here, never cleared.
        mstrBegFYP = String.Empty
        mstrEndFYP = String.Empty

        If Not selWorkbook Is Nothing Then
            If mblnGLEnabled Then
                strFYP = DenullString(selWorkbook("BegFYP"))
                If strFYP <> String.Empty Then
                    mblnDisableFYP = True
                    mstrBegFYP = strFYP
                    mstrEndFYP = DenullString(selWorkbook("EndFYP"))
                End If
            End If
        End If

        'Now look up the worksheet code.
        selWorksheet = mtblWorkSheets.Rows.Find(mstrCodeName)

        ' Rows.Find needs a primary key on mtblWorkSheets, keyed by sheet code; a row marked
        ' Deleted is ignored like a missing one.
        If Not selWorksheet Is Nothing Then
            If selWorksheet.RowState <> DataRowState.Deleted Then
                If mblnGLEnabled Then
                    'If this is the first time using this spreadsheet to run the screen, FYP might not be filled from the worksheet
                    'tab but would be flagged as FYP only if it is filled in the workbook tab.
                    If Not mblnDisableFYP Then
                        strFYP = DenullString(selWorksheet("BegFYP"))
                        If strFYP <> String.Empty Then
                            mblnDisableFYP = True
                            mstrBegFYP = strFYP
                            mstrEndFYP = DenullString(selWorksheet("EndFYP"))
                        End If
                    Else
                        ' Shifting is skipped when the range is empty or its beginning is "P"; the
                        ' end bound is shifted by the same year and period counts as the
                        ' beginning.
                        If mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
                            If objWS Is Nothing Then objWS = New SpreadSheetFunctions()
                            intNumYears = DenullInteger(selWorksheet("FiscalYrDifference"))
                            intNumPeriods = DenullInteger(selWorksheet("FiscalPeriodDifference"))
                            mstrBegFYP = objWS.GetRelativePeriod(mstrBegFYP, intNumYears, intNumPeriods, mintMaxPeriod)
                            mstrEndFYP = objWS.GetRelativePeriod(mstrEndFYP, intNumYears, intNumPeriods, mintMaxPeriod)
                        End If
                    End If
                End If
            End If
        End If

        'Now look up the column code.
        If mstrMode = Mode.Cell Then
            Try
                ' The column row is found by the Excel name defined on the active cell's whole
                ' column, so mtblColumns must be keyed by that name.
                selColActiveWorksheet = mtblColumns.Rows.Find(CType(mrngActive.EntireColumn.Name, Excel.Name).Name)
            Catch ex1 As System.Runtime.InteropServices.COMException
                ' A COMException while reading the column's name is treated as no matching column
                ' row, leaving the range from the sheet and workbook levels.
                selColActiveWorksheet = Nothing
            End Try
            If Not selColActiveWorksheet Is Nothing Then
                If mblnGLEnabled Then
                    'If this is the first time using this spreadsheet to run the screen, FYP might not be filled from the worksheet
                    'tab but would be flagged as FYP only if it is filled in the workbook tab.
                    If Not mblnDisableFYP Then
                        strFYP = DenullString(selColActiveWorksheet("BegFYP"))
                        If strFYP <> String.Empty Then
                            mblnDisableFYP = True
                            mstrBegFYP = strFYP
                            mstrEndFYP = DenullString(selColActiveWorksheet("EndFYP"))
                        End If
                    Else
                        ' Same shift as the worksheet level, now applied on top of whatever the
                        ' worksheet step produced.
                        If mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
                            If objWS Is Nothing Then objWS = New SpreadSheetFunctions()
                            intNumYears = DenullInteger(selColActiveWorksheet("FiscalYrDifference"))
                            intNumPeriods = DenullInteger(selColActiveWorksheet("FiscalPeriodDifference"))
                            mstrBegFYP = objWS.GetRelativePeriod(mstrBegFYP, intNumYears, intNumPeriods, mintMaxPeriod)
                            mstrEndFYP = objWS.GetRelativePeriod(mstrEndFYP, intNumYears, intNumPeriods, mintMaxPeriod)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enables controls by group; the utilization group is touched only for the event activity line
    ''' item and activity attendance workbook types, matching the controls LoadControls fills only
    ''' for those types.
    ''' </summary>
    Private Sub EnableDisableControls()
        EnableSource()
        EnableAddEditControls()
        EnableFYP()
        EnableEventInfo()
        If mobjType = AddIns.Constants.WorkbookType.wtEventActivityLineItems Or mobjType = AddIns.Constants.WorkbookType.wtActivityAttendance Then
            EnableUtilizationInfo()
        End If
    End Sub

    ''' <summary>
    ''' Fills every combo on the form; LoadUseUtilization and LoadSpaceInfo run only for the event
    ''' activity line item and activity attendance workbook types.
    ''' </summary>
    Private Sub LoadControls()

        LoadFiscalPeriod()
        LoadAnalysisCodes()
        LoadEvent()
        LoadStatusEV130()
        If mobjType = AddIns.Constants.WorkbookType.wtEventActivityLineItems Or mobjType = AddIns.Constants.WorkbookType.wtActivityAttendance Then
            LoadUseUtilization()
            LoadSpaceInfo()
        End If
        LoadEventCatClassType()
        LoadCustomerType()
        LoadBillable()
        LoadResources(String.Empty)
        LoadItemStatus()
        LoadDepartments()
        LoadResourcesComboBox()
        LoadFunctionClass()
        LoadFunctionType()
        LoadMRC()
        LoadTransactionTSM()
        LoadIssueMaster()
        LoadIssueMasterDetail()
        LoadUseSource()
        LoadGroups()
        LoadSources()

    End Sub

    ''' <summary>
    ''' Builds the choice list for where transaction info is taken from: blank, D (only for the two
    ''' activity workbook types), W, S, C, then R in Row mode or L in Cell mode, each shown through
    ''' a Phrases entry.
    ''' </summary>
    Private Sub LoadEvent()
        Dim tblRows As DataTable
        Dim rowRows As DataRow
        Dim objRow As DataRow = Nothing

        tblRows = New DataTable
        tblRows.Columns.Add("CODE")
        tblRows.Columns.Add("DISPLAY")

        rowRows = tblRows.NewRow
        rowRows("CODE") = String.Empty
        rowRows("DISPLAY") = Phrases.LookUp(1009)
        tblRows.Rows.Add(rowRows)

        If mobjType = AddIns.Constants.WorkbookType.wtEventActivityLineItems Or mobjType = AddIns.Constants.WorkbookType.wtActivityAttendance Then
            rowRows = tblRows.NewRow
            rowRows("CODE") = "D"
            rowRows("DISPLAY") = Phrases.LookUp(1084)
            tblRows.Rows.Add(rowRows)
        End If

        rowRows = tblRows.NewRow
        rowRows("CODE") = "W"
        rowRows("DISPLAY") = Phrases.LookUp(1004)
        tblRows.Rows.Add(rowRows)
        cboUseEvent.LoadComboBox(tblRows, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

        rowRows = tblRows.NewRow
        rowRows("CODE") = "S"
        rowRows("DISPLAY") = Phrases.LookUp(1005)
        tblRows.Rows.Add(rowRows)

        rowRows = tblRows.NewRow
        rowRows("CODE") = "C"
        rowRows("DISPLAY") = Phrases.LookUp(1006)
        tblRows.Rows.Add(rowRows)

        If mstrMode = Mode.Row Then
            rowRows = tblRows.NewRow
            rowRows("CODE") = "R"
            rowRows("DISPLAY") = Phrases.LookUp(1007)
            tblRows.Rows.Add(rowRows)
        ElseIf mstrMode = Mode.Cell Then
            rowRows = tblRows.NewRow
            rowRows("CODE") = "L"
            rowRows("DISPLAY") = Phrases.LookUp(1008)
            tblRows.Rows.Add(rowRows)
        End If

        ' In Cell mode the column row must match both the active column number and the sheet code;
        ' Select then returns at most the first match used here.
        Dim selColumns() As DataRow
        If mstrMode = Mode.Cell Then
            selColumns = mtblColumns.Select("Column = " & mrngActive.Column & " AND " & _
                                             "Sheet = '" & (mstrCodeName) & "'")
            If selColumns.Length > 0 Then
                objRow = selColumns(0)
            End If
        Else
            selColumns = mtblColumns.Select("Sheet = '" & (mstrCodeName) & "'")
            ' If no column row has UseTransInfo set, the loop ends with objRow on the last row
            ' checked, whose value is empty, so the test below still falls through to the
            ' worksheet.
            For Each objRow In selColumns
                If DenullString(objRow("UseTransInfo")) <> String.Empty Then
                    Exit For
                End If
            Next
        End If

        ' The selection goes to the most specific level with a value: C for a column, S for the
        ' worksheet, W for the workbook, and blank when none has one.
        If objRow Is Nothing OrElse DenullString(objRow.Item("UseTransInfo")) = String.Empty Then
            objRow = mtblWorkSheets.Rows.Find(Me.mstrCodeName)
            If objRow Is Nothing OrElse DenullString(objRow.Item("UseTransInfo")) = String.Empty Then
                ' An empty workbook table leaves objRow as Nothing, so the blank choice is selected.
                If mtblWorkbook.Rows.Count > 0 Then objRow = mtblWorkbook.Rows(0) Else objRow = Nothing
                If objRow Is Nothing OrElse DenullString(objRow.Item("UseTransInfo")) = String.Empty Then
                    cboUseEvent.SetSelectedValue("")
                Else
                    cboUseEvent.SetSelectedValue("W")
                End If
            Else
                cboUseEvent.SetSelectedValue("S")
            End If
        Else
            cboUseEvent.SetSelectedValue("C")
        End If


    End Sub

    ''' <summary>
    ''' Same list and lookup as LoadEvent but for the UseUtilization setting and cboUseUtilization,
    ''' and without the D choice.
    ''' </summary>
    Private Sub LoadUseUtilization()
        Dim tblRows As DataTable
        Dim rowRows As DataRow
        Dim objRow As DataRow = Nothing

        tblRows = New DataTable
        tblRows.Columns.Add("CODE")
        tblRows.Columns.Add("DISPLAY")

        rowRows = tblRows.NewRow
        rowRows("CODE") = String.Empty
        rowRows("DISPLAY") = Phrases.LookUp(1009)
        tblRows.Rows.Add(rowRows)

        rowRows = tblRows.NewRow
        rowRows("CODE") = "W"
        rowRows("DISPLAY") = Phrases.LookUp(1004)
        tblRows.Rows.Add(rowRows)
        cboUseUtilization.LoadComboBox(tblRows, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)

        rowRows = tblRows.NewRow
        rowRows("CODE") = "S"
        rowRows("DISPLAY") = Phrases.LookUp(1005)
        tblRows.Rows.Add(rowRows)

        rowRows = tblRows.NewRow
        rowRows("CODE") = "C"
        rowRows("DISPLAY") = Phrases.LookUp(1006)
        tblRows.Rows.Add(rowRows)

        If mstrMode = Mode.Row Then
            rowRows = tblRows.NewRow
            rowRows("CODE") = "R"
            rowRows("DISPLAY") = Phrases.LookUp(1007)
            tblRows.Rows.Add(rowRows)
        ElseIf mstrMode = Mode.Cell Then
            rowRows = tblRows.NewRow
            rowRows("CODE") = "L"
            rowRows("DISPLAY") = Phrases.LookUp(1008)
            tblRows.Rows.Add(rowRows)
        End If

        Dim selColumns() As DataRow
        If mstrMode = Mode.Cell Then
            selColumns = mtblColumns.Select("Column = " & Me.mrngActive.Column & " AND " & _
                                             "Sheet = '" & (mstrCodeName) & "'")
            If selColumns.Length > 0 Then
                objRow = selColumns(0)
            End If
        Else
            ' In Row mode the first column row of the sheet with UseUtilization set wins; with
            ' none set, objRow ends on the last row and fails the check below.
            selColumns = mtblColumns.Select("Sheet = '" & (mstrCodeName) & "'")
            For Each objRow In selColumns
                If DenullString(objRow("UseUtilization")) <> String.Empty Then
                    Exit For
                End If
            Next
        End If

        ' Falls back column, worksheet, workbook, selecting C, S or W for the first level holding
        ' a value and blank otherwise; the worksheet lookup again needs a primary key on
        ' mtblWorkSheets.
        If objRow Is Nothing OrElse DenullString(objRow.Item("UseUtilization")) = String.Empty Then
            objRow = mtblWorkSheets.Rows.Find(Me.mstrCodeName)
            If objRow Is Nothing OrElse DenullString(objRow.Item("UseUtilization")) = String.Empty Then
                If mtblWorkbook.Rows.Count > 0 Then objRow = mtblWorkbook.Rows(0) Else objRow = Nothing
                If objRow Is Nothing OrElse DenullString(objRow.Item("UseUtilization")) = String.Empty Then
                    cboUseUtilization.SetSelectedValue("")
                Else
                    cboUseUtilization.SetSelectedValue("W")
                End If
            Else
                cboUseUtilization.SetSelectedValue("S")
            End If
        Else
            cboUseUtilization.SetSelectedValue("C")
        End If

    End Sub

    ''' <summary>
    ''' Loads the organisation's fiscal periods into mtblPeriods and fills both period combos, keyed
    ''' on MM012_FYP and shown through COMP_DISPLAY.
    ''' </summary>
    Private Sub LoadFiscalPeriod()

        mtblPeriods = SpreadSheetFunctions.GetFiscalPeriodsTable(Me.mstrOrgCode)

        ' When no table or no rows come back, both combos are left as they were.
        If mtblPeriods IsNot Nothing AndAlso mtblPeriods.Rows.Count > 0 Then

            ' Each combo receives its own Copy, so the beginning and ending combos never share one
            ' DataTable.
            cboBegFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
            cboEndFYP.LoadComboBox(mtblPeriods.Copy, String.Empty, True, False, False, False, "MM012_FYP", "COMP_DISPLAY", True)
        End If

    End Sub

#End Region

End Class
