Imports System.Collections.Generic
Imports System.Data
Imports System.Windows.Forms

''' <summary>
''' Shows the tax detail lines behind one worksheet cell and exports them to a new worksheet.
''' SetFormData must run before Load, since the grid is built from the table and cell it receives.
''' </summary>
Public Class wdTaxDetail
    Inherits USIExcelBaseForm

    ''' <summary>
    ''' The full detail table passed in by the caller; mtblGrid is the per-cell copy bound to the
    ''' grid.
    ''' </summary>
    Private mtblDetail As DataTable
    Private mtblGrid As DataTable

    Private mstrSheet As String
    Private mintRow As Integer
    Private mintCol As Integer
    Private mblnLoaded As Boolean
    Private mstrActiveWindowKey As String

    ' define global objects for this workbook and application...
    Dim ThisApplication As Microsoft.Office.Interop.Excel.Application
    ''' <summary>
    ''' Both come from SetFormData and are the target of every export.
    ''' </summary>
    Dim ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook


#Region " Phrase definitions "
    'START MSGOFF
    ' base 300 constants...
    Const MsgMnuFile As Integer = 301
    Const MsgMnuFileFavorite As Integer = 302
    Const MsgMnuFileSaveSettings As Integer = 303
    Const MsgMnuFileEditDictionary As Integer = 304
    Const MsgMnuFileClose As Integer = 305
    Const MsgMnuFileSendSettings As Integer = 306
    Const MsgMnuHelp As Integer = 307
    Const MsgMnuWindow As Integer = 308
    Const MsgMnuRecent As Integer = 309
    Const MsgMnuRecentAccount As Integer = 310
    Const MsgMnuRecentEvent As Integer = 311
    Const MsgMnuRecentOrder As Integer = 312
    Const MsgMnuPopUpHide As Integer = 325
    Const MsgMnuPopUpShow As Integer = 326
    Const MsgMnuPopUpWrapText As Integer = 327
    Const MsgMnuPopUpWrapHeading As Integer = 328
    Const MsgMnuPopUpSort As Integer = 329
    Const MsgMnuPopUpCollapse As Integer = 330
    Const MsgMnuPopUpExpand As Integer = 331
    Const MsgC1TblMore As Integer = 340
    Const MsgC1TblCustomizeToolbarOptions As Integer = 341
    Const MsgC1TblCustomizeAddRemoveItems As Integer = 342
    Const MsgC1TblCustomizeReset As Integer = 343
    Const MsgC1TblCustomizeCustomize As Integer = 344
    Const MsgC1TblMoreMdiChildren As Integer = 345

    ' base 360 constants...
    Const MsgMnuBaseOptions As Integer = 360
    Const MsgMnuOptionsTasks As Integer = 361

    ' Base 380 constants
    Const MsgTlbHelp As Integer = 381
    Const MsgTlbTasks As Integer = 382

    ' Window level constants...
    Const MsgDummyTitle As Integer = 401
    Const MsgSelectDesiredTask As Integer = 402
    Const MsgEBMSEZPrint As Integer = 403
    Const MsgEBMSEZExport As Integer = 404
    Const MsgSelectTask As Integer = 405
    'END MSGOFF
#End Region

#Region " Base form overrides "

#Region " Data passing overrides "

    ''' <summary>
    ''' Overridden to pass multiple parameters to this form.  Sheet, Row, Column are expected, but values can be blank...
    ''' </summary>
    ''' <param name="aobjData"></param>
    ''' <remarks></remarks>
    Public Overrides Sub SetFormData(ByVal aobjData As SortedList)

        ' OrgCode is required: SortedList returns Nothing for a missing key, and ToString then
        ' throws.
        mstrOrgCode = aobjData("OrgCode").ToString

        mtblDetail = aobjData("TaxDetail")

        ' Sheet, Row and Column select the detail rows shown, and they are matched literally in
        ' the filter built in BuildRetrievalGridTable.
        mstrSheet = DenullString(aobjData("Sheet"))
        mintRow = DenullInteger(aobjData("Row"))
        mintCol = DenullInteger(aobjData("Column"))

        ThisApplication = aobjData("Application")
        ThisWorkbook = aobjData("Workbook")

        ' MenuLineCode is read only when MenuCode is present, and it must then be present too,
        ' since ToString on a missing entry throws.
        If aobjData("MenuCode") Is Nothing Then
            mstrMenuCode = "*NA"
            mstrMenuLineCode = "0000"
        Else
            mstrMenuCode = aobjData("MenuCode").ToString
            mstrMenuLineCode = aobjData("MenuLineCode").ToString

        End If

        ' Window ID.  Since this may be called from multiple tasks, set the Window_ID here.

        mstrWindowID = "GL7882"

    End Sub

#End Region

#Region " Phrase Mapping "

    ''' <summary>
    ''' Allows the mapping of message ID's to user-defined phrases.  Users can then select the display phrase
    '''   for whatever entry point their organization prefers....  (AKA:  'Class' vs 'Program' vs 'Course')
    ''' The ID's are assigned by these development pattern, assuming you leave the ID Base constants 
    '''   at 100 intervals:
    '''  0 - 99   Used only for form-base constants
    ''' 100 - 199  Base form controls
    ''' 201 - 299  User-defined controls (not really phrased in the Base controls area)
    ''' 301 - 399  Base Menu items / tool bar (base window)
    ''' 401 -      Everything else
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub BuildPhraseMap()
        ' Window level constants...
        ' Assign the primary window phrase...
        WindowMessageID = MsgDummyTitle
        Select Case mstrWindowID

            ' Only this window ID maps a title; SetFormData always sets it.
            Case "GL7882" : MapMessage(MsgDummyTitle, "Tax Statement Detail")
        End Select

        MapMessage(MsgEBMSEZPrint, "EBMS EZPrint")              ' Override the default of 'Advanced Print'
        MapMessage(MsgEBMSEZExport, "EBMS EZExport")            ' was 'Advanced Export'....
        MapMessage(MsgSelectTask, "Select Task")
        MapMessage(MsgSelectDesiredTask, "Please select the desired task.")

    End Sub

#End Region

#Region " Security "


    Public Overrides Function CheckSecurity() As Boolean
        ' default is TRUE.  Check security is not over-ridden in this window.

        Return MyBase.CheckSecurity

    End Function

#End Region

#End Region

#Region " User-defined "

    ''' <summary>
    ''' Resets the menu codes to the same defaults used when none are passed, so values given in
    ''' SetFormData do not survive the load.
    ''' </summary>
    Private Sub wdTaxDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"

        LoadRetrievalsDataGridView()
        ' This is the form's own repaint, not the Refresh button, whose handler calls LoadGrid.
        Refresh()

        panFilter.Visible = False

        mblnLoaded = True

    End Sub

    Private Sub LoadGrid()

    End Sub

    ''' <summary>
    ''' Load the tax detail data into a data view to be bound to the grid.  
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadRetrievalsDataGridView()
        Const THIS_PROC As String = "LoadRetrievalsDataGridView"

        Dim aDataView As DataView = New DataView
        Dim ptblGridData As DataTable

        ' mtblGrid is not built yet on the first load. DoEvents lets pending window messages run
        ' before the table is built.
        If IsNotConstructed(mtblGrid) Then
            ptblGridData = mtblDetail

            ' some user implemented function here to show some info to the user
            Application.DoEvents()

        End If
        ' mtblGrid is replaced on every call, so each load starts again from the full mtblDetail.
        BuildRetrievalGridTable(mtblDetail)

        ' we have the data table filled in, so turn the blnLoad flag to false, so we don't 
        '   write the row again...
        mblnLoaded = False

        ' Set all the other typical grid preferences
        grdTaxDetail.AllowUserToAddRows = False
        ' Deleting a row removes it from mtblGrid only. The grid rows hold copied values, so
        ' mtblDetail is unchanged. A deleted row is also left out of exports.
        grdTaxDetail.AllowUserToDeleteRows = True

        grdTaxDetail.AllowUserToResizeColumns = True
        grdTaxDetail.AllowUserToResizeRows = False
        grdTaxDetail.MultiSelect = False
        grdTaxDetail.BackgroundColor = Drawing.SystemColors.Window

        ' Users cannot edit cells; only code can start an edit.
        grdTaxDetail.EditMode = DataGridViewEditMode.EditProgrammatically

        ' Change the Advance Style to remove all gridlines!
        grdTaxDetail.CellBorderStyle = DataGridViewCellBorderStyle.None

        ' Set the default grid formats on all grids.
        SetDefaultGridFormats(grdTaxDetail)

        ' Bind the grid to the dataview...
        grdTaxDetail.DataSource = mtblGrid.DefaultView

        ' Select the first row
        If grdTaxDetail.Rows.Count > 0 Then
            grdTaxDetail.Rows(0).Selected = True
        End If

        ' Make certain headers are properly set
        CustomizeRetrievalDisplayColumns()

        ' Set the column order so the Columns have uniform presentation
        SetColumnOrder()

        ' set the default selected (since this grid is multi-select = false), we don't 
        '   need to show the row as selected, as to the user it looks like they are changing things.
        grdTaxDetail.ClearSelection()

        ' allow changes...
        mblnLoaded = True

    End Sub

    ''' <summary>
    ''' Copies only the detail rows whose Sheet, Row and Column match the cell passed to SetFormData
    ''' into a new mtblGrid. The source must have every column read below, or the copy throws. If
    ''' the source is not constructed or has no columns, the grid table keeps its columns but no
    ''' rows.
    ''' </summary>
    Private Sub BuildRetrievalGridTable(ByVal atblDrillDown As DataTable)
        Const THIS_PROC As String = "BuildRetrievalGridTable"

        Dim aColumn As DataColumn

        Dim aGridRow As DataRow
        Dim aDetailRow As DataRow
        Dim aDetailView As DataView

        Dim strPeriod As String

        mtblGrid = New System.Data.DataTable

        aColumn = New DataColumn("ID", GetType(String))
        mtblGrid.Columns.Add(aColumn)
        aColumn = New DataColumn("Sheet", GetType(String))
        mtblGrid.Columns.Add(aColumn)
        aColumn = New DataColumn("Row", GetType(Integer))
        mtblGrid.Columns.Add(aColumn)
        aColumn = New DataColumn("Column", GetType(Integer))
        mtblGrid.Columns.Add(aColumn)
        aColumn = New DataColumn("Sequence", GetType(Integer))
        mtblGrid.Columns.Add(aColumn)
        aColumn = New DataColumn("SubSequence", GetType(Integer))
        mtblGrid.Columns.Add(aColumn)

        mtblGrid.Columns.Add("Org", GetType(String))
        mtblGrid.Columns.Add("TransSource", GetType(String))
        mtblGrid.Columns.Add("TaxType", GetType(String))
        mtblGrid.Columns.Add("TaxCode", GetType(String))
        mtblGrid.Columns.Add("ResDesc", GetType(String))
        mtblGrid.Columns.Add("TransSeq", GetType(Integer))
        mtblGrid.Columns.Add("TaxableAmount", GetType(Decimal))
        mtblGrid.Columns.Add("TaxAmount", GetType(Decimal))
        mtblGrid.Columns.Add("TaxIncAmount", GetType(Decimal))
        mtblGrid.Columns.Add("JENbr", GetType(String))
        mtblGrid.Columns.Add("JESource", GetType(String))
        mtblGrid.Columns.Add("JEFYP", GetType(String))
        mtblGrid.Columns.Add("FYPString", GetType(String))

        ' Load the data.
        If IsConstructed(atblDrillDown) Then
            If atblDrillDown.Columns.Count > 0 Then
                ' Subset based on the criteria.
                aDetailView = New DataView(atblDrillDown, "Sheet = '" & mstrSheet.Replace("'", "''") & "' AND Row = " & mintRow & " AND Column = " & mintCol, "", DataViewRowState.CurrentRows)

                For Each aDetailRowView As DataRowView In aDetailView
                    aDetailRow = aDetailRowView.Row
                    aGridRow = mtblGrid.NewRow

                    aGridRow("ID") = aDetailRow("ID")
                    aGridRow("Sheet") = aDetailRow("Sheet")
                    aGridRow("Row") = aDetailRow("Row")
                    aGridRow("Column") = aDetailRow("Column")
                    aGridRow("Sequence") = aDetailRow("Sequence")
                    aGridRow("SubSequence") = aDetailRow("SubSequence")

                    aGridRow("Org") = aDetailRow("Org")
                    aGridRow("TransSource") = aDetailRow("TransSource")
                    aGridRow("TaxType") = aDetailRow("TaxType")
                    aGridRow("TaxCode") = aDetailRow("TaxCode")
                    aGridRow("ResDesc") = aDetailRow("ResDesc")
                    aGridRow("TransSeq") = aDetailRow("TransSeq")
                    aGridRow("TaxableAmount") = aDetailRow("TaxableAmount")
                    aGridRow("TaxAmount") = aDetailRow("TaxAmount")
                    aGridRow("TaxIncAmount") = aDetailRow("TaxIncAmount")
                    aGridRow("JENbr") = aDetailRow("JENbr")
                    aGridRow("JEFYP") = aDetailRow("JEFYP")
                    aGridRow("JESource") = aDetailRow("JESource")

                    ' Make the Period String.
                    strPeriod = DenullString(aGridRow("JEFYP"))
                    If strPeriod.Length = 6 Then
                        aGridRow("FYPString") = Mid(strPeriod, 1, 4) & "-" & Mid(strPeriod, 5, 2)
                    End If
                    mtblGrid.Rows.Add(aGridRow)
                Next aDetailRowView
            End If
        End If

    End Sub

    Private Sub SetFilter()

    End Sub

    ''' <summary>
    ''' Reads only the first character and knows only upper-case A to Z: "C" gives 3, "AB" gives 1,
    ''' and lower-case or other input gives 0.
    ''' </summary>
    Private Function ConvertLetterToCol(ByVal astrCol As String) As Integer
        Select Case Mid(astrCol, 1, 1)
            Case "A" : Return 1
            Case "B" : Return 2
            Case "C" : Return 3
            Case "D" : Return 4
            Case "E" : Return 5
            Case "F" : Return 6
            Case "G" : Return 7
            Case "H" : Return 8
            Case "I" : Return 9
            Case "J" : Return 10
            Case "K" : Return 11
            Case "L" : Return 12
            Case "M" : Return 13
            Case "N" : Return 14
            Case "O" : Return 15
            Case "P" : Return 16
            Case "Q" : Return 17
            Case "R" : Return 18
            Case "S" : Return 19
            Case "T" : Return 20
            Case "U" : Return 21
            Case "V" : Return 22
            Case "W" : Return 23
            Case "X" : Return 24
            Case "Y" : Return 25
            Case "Z" : Return 26
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Rename columns and set visibility and width
    ''' </summary>
    ''' <remarks>Columns not listed here are hidden.
    ''' 
    ''' </remarks>
    Private Sub CustomizeRetrievalDisplayColumns()
        ' Names here are mtblGrid column names. Any column not matched, such as ID, Sheet, Org,
        ' TaxCode and JEFYP, is hidden.
        For Each aColumn As DataGridViewColumn In grdTaxDetail.Columns
            With aColumn
                Select Case .Name
                    Case "TransSource"
                        .HeaderText = "Source"
                        .Width = 70
                    Case "TaxType"
                        .HeaderText = "Tax Type"
                        .Width = 70
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case "ResDesc"
                        .HeaderText = "Description"
                        .Width = 200
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case "TransSeq"
                        .HeaderText = "Transaction"
                        .Width = 70
                    Case "TaxableAmount"
                        .HeaderText = "Taxable Amt"
                        .Width = 90
                        ' N2 shows two decimals with the current culture's group separators, e.g.
                        ' 1234.5 as 1,234.50. The stored Decimal keeps full precision.
                        .DefaultCellStyle.Format = "N2"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case "TaxAmount"
                        .HeaderText = "Tax Amt"
                        .Width = 90
                        .DefaultCellStyle.Format = "N2"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case "TaxIncAmount"
                        .HeaderText = "Tax Inc Amt"
                        .Width = 90
                        .DefaultCellStyle.Format = "N2"
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case "JENbr"
                        .HeaderText = "Entry"
                        .Width = 200
                    Case "JESource"
                        .HeaderText = "JE Source"
                        .Width = 200
                    Case "FYPString"
                        .HeaderText = "Fiscal Period"
                        .Width = 70
                    Case Else
                        .Visible = False
                End Select
            End With
        Next

    End Sub

    ''' <summary>
    ''' Set Order for Column and also set visibility
    ''' </summary>
    ''' <remarks>We define in what order we want the columns to show up in a list
    ''' 
    ''' </remarks>
    Private Sub SetColumnOrder()
        Dim i As Integer
        Dim columns As List(Of String) = New List(Of String)
        columns.Add("TransSource")
        columns.Add("TaxType")
        columns.Add("ResDesc")
        columns.Add("TransSeq")
        columns.Add("TaxableAmount")
        columns.Add("TaxIncAmount")
        columns.Add("TaxAmount")
        ' TaxIncAmount is listed twice, and its later entry decides its place, so it shows after
        ' TaxAmount.
        columns.Add("TaxIncAmount")
        columns.Add("JENbr")
        columns.Add("FYPString")

        With Me.grdTaxDetail.Columns
            For Each column As String In columns
                If .Contains(column) Then
                    Dim col As DataGridViewColumn = .Item(column)
                    col.DisplayIndex = i
                    i = i + 1
                End If
            Next

            ' Hidden columns are pushed to display index 0; because they are invisible, they do
            ' not disturb the visible order.
            For Each col As DataGridViewColumn In Me.grdTaxDetail.Columns
                ' Every column not in this list is hidden here, including JESource, which
                ' CustomizeRetrievalDisplayColumns gives a header. A column has to be listed in
                ' both methods to show.
                If Not columns.Contains(col.Name) Then
                    col.DisplayIndex = 0
                    i = i + 1
                    col.Visible = False
                End If
            Next
        End With
    End Sub

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Load the data into the grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        LoadGrid()

    End Sub

    Private Sub grdTaxDetail_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdTaxDetail.DoubleClick
        OpenDetail()
    End Sub

    ''' <summary>
    ''' Get the selected row of the grid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedRetrievalsDataGridRow() As DataGridViewRow
        Dim dgrArea As DataGridViewRow

        ' Return the single selected row of the grid, or Nothing.
        If IsConstructed(grdTaxDetail.SelectedRows) AndAlso grdTaxDetail.SelectedRows.Count = 1 Then
            dgrArea = grdTaxDetail.SelectedRows(0)
        Else
            dgrArea = Nothing
        End If

        Return dgrArea

    End Function

    ''' <summary>
    ''' Open some type of detail form, based on the selected row in the corresponding DataGridView.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenDetail()

        If IsConstructed(GetSelectedRetrievalsDataGridRow) Then

        End If

    End Sub

    ''' <summary>
    ''' Open on selection we want to jump to current selected row's Detail Information
    ''' </summary>
    ''' <param name="aintRow">Row to Open the detail information</param>
    ''' <remarks></remarks>
    Private Sub OpenViewJeDetail(ByVal aintRow As Integer)

    End Sub

    ''' <summary>
    ''' Open on selection we want to jump to current selected row's Detail Information
    ''' </summary>
    ''' <param name="aintVoucher">Row to Open the detail information</param>
    ''' <remarks></remarks>
    Private Sub OpenDisplayVoucher(ByVal aintVoucher As Integer)
    End Sub

    Private Sub OpenInvoice(ByVal astrSource As String, ByVal aintInvoice As Integer)
    End Sub

    Private Sub ExportGrid_Click()
        Dim aPreviousStatus As String = Nothing

        Call ExportToSheet(ThisApplication, ThisWorkbook, grdTaxDetail, aPreviousStatus)
        If IsNotNullOrEmpty(aPreviousStatus) Then MsgBox("Exported to " & aPreviousStatus)

    End Sub

    Private Sub OpenCBTrans(ByVal aintSequence As Integer)
    End Sub

#End Region

    Private Sub dataGridView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdTaxDetail.MouseClick
        If e.Button = System.Windows.Forms.MouseButtons.Right Then 'only capture right click
            ' Only a right click on a data row opens the menu. The header row and the empty area
            ' give a row index below 0.
            If grdTaxDetail.HitTest(e.X, e.Y).RowIndex >= 0 Then
                mnuPopupExport.Visible = True
                Me.UsiPopup1.Show(grdTaxDetail, New Point(e.X, e.Y))
            End If
        End If
    End Sub

    Private Sub mnuPopupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPopupExport.Click
        ' ExportGridArray returns False after any failure, including errors it has already shown
        ' in a message box. The cell-by-cell ExportGrid then runs and creates its own sheet.
        If Not ExportGridArray() Then
            ExportGrid()
        End If

    End Sub

    Private Sub ExportGrid()
        Dim newRow As DataRow
        Dim tblExport As DataTable = New DataTable
        Dim row As Integer
        Dim column As Integer
        Dim sSheetName As String
        Dim SaveCalculation As Microsoft.Office.Interop.Excel.XlCalculation
        Dim ThisSheet As Microsoft.Office.Interop.Excel.Worksheet

        ' creates a sheet in workbook with timestamp
        Try
            ' ToFileTime gives an 18-digit count of 100-nanosecond ticks, so the name is about 28
            ' characters, under Excel's 31-character limit. A duplicate or refused name throws,
            ' and the method then shows the error and leaves.
            sSheetName = "TaxExport_" & Date.Now.ToFileTime
            ' Worksheets.Add with no arguments inserts the sheet before the active sheet and makes
            ' it active.
            ThisSheet = ThisWorkbook.Worksheets.Add()
            ThisSheet.Name = sSheetName
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ' Export Data to Sheet
        row = 1
        column = 1

        Dim DetailRows() As Array
        ReDim DetailRows(grdTaxDetail.Rows.Count + 1)

        Try
            ' Turn off screen updates and calculations
            SaveCalculation = ThisApplication.Calculation
            ThisApplication.ScreenUpdating = False
            Cursor = Cursors.WaitCursor
            ' Post headers
            For Each col As DataGridViewColumn In grdTaxDetail.Columns
                If col.Visible Then
                    ' Excel cell indexes are 1-based; the headers take row 1 and the data starts
                    ' on row 2.
                    ThisSheet.Cells(row, column) = col.HeaderText
                    column = column + 1
                End If
            Next
            column = 1

            row = row + 1

            For RowCounter As Integer = 0 To grdTaxDetail.Rows.Count - 1

                For Each col As DataGridViewColumn In grdTaxDetail.Columns
                    If col.Visible Then
                        ' Each value goes through ToString, so a DBNull cell is written as an
                        ' empty string. This makes one COM call per cell, against a single Range
                        ' write in ExportGridArray.
                        ThisSheet.Cells(row, column) = grdTaxDetail.Rows(RowCounter).Cells(col.Index).Value.ToString
                        column = column + 1
                    End If
                Next
                column = 1
                row = row + 1
            Next
            ThisApplication.ScreenUpdating = True
            ThisApplication.Calculation = SaveCalculation
            MsgBox("Details have been exported to worksheet " & sSheetName, , "Export Complete")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ThisApplication.ScreenUpdating = True
            ThisApplication.Calculation = SaveCalculation
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Function ExportGridArray() As Boolean
        Dim tblExport As DataTable = New DataTable
        Dim nColumnCounter As Integer
        Dim nRowCounter As Integer
        Dim sColumnEndLetter As String
        Dim nRowEnd As Integer
        Dim sSheetName As String
        Dim SaveCalculation As Microsoft.Office.Interop.Excel.XlCalculation
        Dim NumCells(,) As Object


        ' Export Data to Sheet
        Try
            SaveCalculation = ThisApplication.Calculation
            Cursor = Cursors.WaitCursor
            Dim column As DataGridViewColumn
            ' Column Info
            '1-Set up Index for Column 
            Dim ExportColumns As DataTable = New DataTable
            For Each column In grdTaxDetail.Columns
                If column.Visible Then
                    ' Add Columns
                    nColumnCounter = nColumnCounter + 1
                    ' Visible header texts become DataTable column names, so two visible columns
                    ' with the same header throw here and end in the outer Catch.
                    ExportColumns.Columns.Add(column.HeaderText)
                End If
            Next
            ExportColumns.NewRow()

            ' Create Data Table for Export
            '1-Get Total Columns and Set upper bound
            Dim DataExportRow(grdTaxDetail.Rows.Count, nColumnCounter - 1) As Object
            Dim RowCount As Integer
            Dim CellColumn As Integer

            ' 2- Add Headers
            RowCount = 0
            CellColumn = 0
            For Each column In grdTaxDetail.Columns
                If column.Visible Then
                    DataExportRow(0, CellColumn) = column.HeaderText
                    CellColumn = CellColumn + 1
                End If
            Next
            ' 3 -> Total rows being moved
            RowCount = 0
            CellColumn = 0
            For RowCounter As Integer = 0 To grdTaxDetail.Rows.Count - 1
                ExportColumns.NewRow()
                RowCount = RowCount + 1
                CellColumn = 0
                For Each column In grdTaxDetail.Columns
                    If column.Visible Then
                        DataExportRow(RowCount, CellColumn) = grdTaxDetail.Rows(RowCounter).Cells(column.Index).Value.ToString
                        CellColumn = CellColumn + 1
                    End If
                Next
            Next

            ' The data rows end on sheet row RowCount + 1 because the header takes row 1.
            nRowEnd = RowCount + 1
            ' Only 5 to 11 visible columns get an end cell; for any other count sColumnEndLetter
            ' stays Nothing. With the nine columns SetColumnOrder leaves visible and 3 grid rows,
            ' the range is A1 to I4.
            Select Case nColumnCounter
                Case 5
                    sColumnEndLetter = "E" & nRowEnd
                Case 6
                    sColumnEndLetter = "F" & nRowEnd
                Case 7
                    sColumnEndLetter = "G" & nRowEnd
                Case 8
                    sColumnEndLetter = "H" & nRowEnd
                Case 9
                    sColumnEndLetter = "I" & nRowEnd
                Case 10
                    sColumnEndLetter = "J" & nRowEnd
                Case 11
                    sColumnEndLetter = "K" & nRowEnd
            End Select

            Try
                sSheetName = "TaxExport_" & Date.Now.ToFileTime
                Dim ThisSheet As Microsoft.Office.Interop.Excel.Worksheet
                ThisSheet = ThisWorkbook.Worksheets.Add()
                ThisSheet.Name = sSheetName
                ' The range must be exactly the size of the array: Excel fills extra cells with
                ' #N/A and drops values that do not fit.
                ThisSheet.Range("A1", sColumnEndLetter).Value = DataExportRow
            Catch ex As Exception
                Return (False)
            End Try
            MsgBox("Details have been exported to worksheet " & sSheetName, , "Export Complete")
            Return (True)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ThisApplication.ScreenUpdating = True
            ThisApplication.Calculation = SaveCalculation
            Cursor = Cursors.Default
        End Try
        Return (False)
    End Function

End Class
