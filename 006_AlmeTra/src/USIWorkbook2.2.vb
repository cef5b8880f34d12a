' Event handlers for the workbook route Excel and ribbon actions to this workbook's dialogs,
' copy/paste logic and run/update execution. A selection change either starts login when the
' workbook is neither locked nor initialized, or rebuilds DisplayItemList from the row, cell and
' update definitions named at the active cell. Row copy and worksheet copy store their source in
' mobjCopy, a fresh SortedList, and turn on exactly one paste flag. Row and column paste read the
' "Dataview" entry from mobjCopy, so a copy that fills that key must come first. Most other
' handlers only forward to OpenSpecifications, OpenDefaults, Execute or a form opener.
Imports AddIns.AddInManager
Imports AddIns.ReportingFunctions
Imports AddIns.ExcelObjectModel
Imports AddIns.Constants
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports AddIns.BratelinExtensions
Imports MicrosoftIntergrationDTOs
Imports System.ComponentModel
Imports System.Linq
Imports AddIns.ExcelObjectModel.ExcelUtilities
Imports AlmeTra.Constants
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Web.Script.Serialization


Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged

#Region "Events Methods"
    'Update UI When Active cell is changed.
    Public Sub HandleSheetSelectionChange(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook, Sh As Microsoft.Office.Interop.Excel.Worksheet, Target As Microsoft.Office.Interop.Excel.Range)
        ' The same intItemNo variable, starting at 1, is handed to all three toolbar loaders in
        ' turn.
        Dim strRangeName As String, intItemNo As Integer = 1
        ' An unlocked workbook with no connection yet runs Startup, and this selection event does
        ' nothing more.
        If _mblnIsLocked = False AndAlso Initialized = False Then
            'Bratelin Connection does not exist throw up login form when active cell is changed.
            Startup(aobjWorkbook)
            Exit Sub
        End If

        Try
            ' The list is cleared before the active-workbook check, so an inactive workbook ends
            ' up with an empty list.
            DisplayItemList.Clear()

            'Is the workbook active in Excel?
            If Not ThisWorkbookIsActive(aobjWorkbook, False) Then
                Exit Sub
            End If

            ' Reading Name on a range that has no defined name throws, so each lookup sits in its
            ' own Try. An empty Catch just means that kind of definition is absent, and the next
            ' lookup still runs.
            Try
                'Is active cell in a row definition?
                strRangeName = CType(GetActiveCell.EntireRow.Name, Microsoft.Office.Interop.Excel.Name).Name
                LoadToolbar(aobjWorkbook, Rows, strRangeName, intItemNo, False)
            Catch ex As Exception
            End Try
            Try
                'Is active cell in a cell defiinition?
                strRangeName = CType(GetActiveCell.Name, Microsoft.Office.Interop.Excel.Name).Name
                LoadToolbar(aobjWorkbook, Cells, strRangeName, intItemNo, True)
            Catch ex As Exception
            End Try
            ' The same cell name is checked again against Updates, so one cell can add both
            ' cell-definition items and update items.
            Try
                'Is active cell part of Update?
                strRangeName = CType(GetActiveCell.Name, Microsoft.Office.Interop.Excel.Name).Name
                LoadToolbarUpdates(aobjWorkbook, Updates, strRangeName, intItemNo)
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try

    End Sub

    Public Sub HandleWorksheetDefinitions(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        ' Opens the defaults dialog at worksheet scope. HandleWorkbookDefinitions below uses
        ' workbook scope.
        OpenDefaults(aobjWorkbook, Defaults.Worksheet)
    End Sub

    Public Sub HandleWorkbookDefinitions(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        OpenDefaults(aobjWorkbook, Defaults.Workbook)
    End Sub

    Public Sub HandleRowDefinitions(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        OpenRetrievals(aobjWorkbook, False)
    End Sub

    Public Sub HandleColumnRetrievals(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        ' The scope literal picks which specifications are shown. Row retrievals pass "ROW" and
        ' HandleRetrievals passes "ALL".
        OpenSpecifications(aobjWorkbook, "COLUMN")
    End Sub

    'Set up for Row Copy.
    Public Sub HandleRowCopy(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim objActiveCell As Microsoft.Office.Interop.Excel.Range, strRange As String, objData As DataView, chrChar As Char
        ' The pattern is tested one character at a time against the A1 address, so any capital
        ' letter fails the check. Whole-row addresses pass: "$3:$5" has only "$", digits and ":".
        ' A cell address such as "$A$3" fails on "A".
        Dim objRegex As Regex = New Regex("^[A-Z@\\]+$")
        objActiveCell = GetActiveCell()
        ' Selecting the whole row makes GetSelection the full row, so its Name is the row
        ' definition name.
        objActiveCell.EntireRow.Select()
        'See if the user selected a row to cut.
        Try
            ' A row with no defined name throws a COMException here, which is reported as a row
            ' without retrievals.
            strRange = GetSelection.Name.Name
            ' Takes the Rows entries whose ID equals the row's name, ordered by Sequence. ToTable
            ' copies them into a new table, so later edits to Rows do not change the snapshot.
            objData = New DataView(Rows, "ID = '" & strRange & "'", "Sequence", DataViewRowState.CurrentRows).ToTable().DefaultView
        Catch excCom As COMException
            MessageBox.Show(Phrases.MsgNoRetrievalsInRow, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
            Exit Sub
        End Try

        Try
            For Each chrChar In GetSelection.Address(ReferenceStyle:=Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
                If objRegex.IsMatch(chrChar) Then
                    'Target cell is not a row.
                    MessageBox.Show(Phrases.MsgCopyRangeContainsColumnsOrCells, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
                    Exit Sub
                End If
            Next

            ' A new SortedList replaces any earlier copy state. BaseRow and BaseCol record the
            ' active cell, and Worksheet stores the sheet's code name rather than its tab name.
            mobjCopy = New SortedList
            mobjCopy.Add("BaseRow", GetActiveCell.Row)
            mobjCopy.Add("BaseCol", GetActiveCell.Column)
            mobjCopy.Add("Worksheet", GetCodeName(aobjWorkbook.ActiveSheet))
            mobjCopy.Add("RangeName", strRange)
            mobjCopy.Add("Dataview", objData)

            ' Only row paste is enabled, matching the kind of copy just stored.
            IsCellPasteEnabled = False
            IsColumnPasteEnabled = False
            IsRowPasteEnabled = True
            IsWorksheetPasteEnabled = False

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Public Sub HandleColumnPaste(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        ' For column paste, any digit in the address means rows or cells were selected.
        ' Whole-column addresses such as "$C:$E" contain no digits.
        Dim strRange As String, strRow As String, objColumn As String, chrChar As Char, strToken() As String, objData As DataView, intRow As Integer, intCol As Integer, strRegExp As String, objRow As DataRow, objRowView As DataRowView, strName As String, intResult As Integer, blnCancelOperation As Boolean, objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, strError As String, objRegex As Regex = New Regex("^[0-9@\\]+$")
        Call SyncAddresses(aobjWorkbook)
        Try
            ' The third argument asks for an A1-style address. A multi-area selection comes back
            ' comma-separated, for example "$C:$D,$F:$F", and the split yields one token per area.
            strRange = GetSelection.Address(, , 1, , )
            strToken = Strings.Split(strRange, ",")
            ' Reads the snapshot stored by the earlier copy. If no copy filled this key, the
            ' failure is caught and logged below.
            objData = mobjCopy.Item("Dataview")
            objWorkSheet = aobjWorkbook.ActiveSheet
            For Each chrChar In strRange
                If objRegex.IsMatch(chrChar) Then
                    'Target cell is not a column.
                    MessageBox.Show(Phrases.MsgPasteRangeContainsRowsOrCells, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
                    Exit Sub
                End If
            Next

            For Each strRow In strToken
                With objWorkSheet.Range(strRow)
                    intCol = .Column

                    ' intCol + intMatch is the absolute column index. For "$C:$D", intCol is 3 and
                    ' the loop visits columns 3 and 4.
                    For intMatch = 0 To .Columns.Count - 1

                        blnCancelOperation = False
                        Try
                            ' A named column already has definitions, so the user is asked before
                            ' they are replaced. An unnamed column throws a COMException instead,
                            ' and the paste goes ahead without a prompt.
                            strName = objWorkSheet.Cells(1, intCol + intMatch).EntireColumn.Name.Name
                            intResult = MessageBox.Show(Phrases.MsgFollowingColumnContainsDefinitions & ": " & GetColumnName(aobjWorkbook.Application, intCol + intMatch) & ". " & Phrases.MsgPastingDefinitionsDeleteExisting & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo)
                            If intResult = DialogResult.Yes Then
                                For Each objRow In Columns.Select("ID = '" & strName & "'")
                                    ' The state check keeps Delete from being called on a row
                                    ' already marked deleted, which would throw.
                                    If Not (objRow.RowState = DataRowState.Deleted) Then
                                        objRow.Delete()
                                    End If
                                Next
                            Else
                                ' Answering No skips only this column; the remaining columns and
                                ' areas are still processed.
                                blnCancelOperation = True
                            End If
                        Catch excCom As Runtime.InteropServices.COMException
                            strName = ""
                        End Try
                        If Not blnCancelOperation Then
                            ' Each copied definition row is passed to GetNewColumn as the template
                            ' for a new entry at the target column.
                            For Each objRowView In objData
                                GetNewColumn(aobjWorkbook, Me, Columns, intCol + intMatch, objRowView.Row)
                            Next
                        End If
                    Next
                End With
            Next
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Public Sub HandleRowPaste(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        ' Uses the same per-character letter test as row copy, so only whole-row selections are
        ' accepted.
        Dim strRange As String, strRow As String, objRow As String, chrChar As Char, strToken() As String, objData As DataView, intRow As Integer, intCol As Integer, strRegExp As String, objTagRow As DataRow, objRowView As DataRowView, strName As String, intResult As Integer, blnCancelOperation As Boolean, objRegex As Regex = New Regex("^[A-Z@\\]+$"), objRange As Microsoft.Office.Interop.Excel.Range, objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, strError As String
        Call SyncAddresses(aobjWorkbook)
        Try
            strRange = GetSelection.Address(, , 1, , )
            strToken = Strings.Split(strRange, ",")
            objData = mobjCopy.Item("Dataview")
            objWorkSheet = aobjWorkbook.ActiveSheet
            For Each chrChar In strRange
                If objRegex.IsMatch(chrChar) Then
                    'Target cell is not a row.
                    MessageBox.Show(Phrases.MsgPasteRangeContainsColumnsOrCells, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
                    Exit Sub
                End If
            Next
            For Each strRow In strToken
                ' Each area is a row block. For "$5:$7", intRow is 5 and the inner loop targets
                ' rows 5, 6 and 7.
                With aobjWorkbook.ActiveSheet.Range(strRow)
                    intRow = .Row

                    For intMatch = 0 To .Rows.Count - 1

                        blnCancelOperation = False
                        Try
                            ' The column-1 cell gives the row's defined name and the address shown
                            ' in the overwrite prompt.
                            objRange = objWorkSheet.Cells(intRow + intMatch, 1)
                            strName = objRange.EntireRow.Name.Name
                            intResult = MessageBox.Show(Phrases.MsgFollowingRangeContainsRetrievals & ": " & objRange.Address() & ". " & Phrases.MsgPastingRetrievalsDeleteExisting & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo)
                            If intResult = DialogResult.Yes Then
                                ' Existing retrievals for this row are removed only after the user
                                ' confirms.
                                For Each objTagRow In Rows.Select("ID = '" & strName & "'")
                                    If Not (objTagRow.RowState = DataRowState.Deleted) Then
                                        objTagRow.Delete()
                                    End If
                                Next
                            Else
                                ' Declining keeps this row's existing retrievals and skips pasting
                                ' into it.
                                blnCancelOperation = True
                            End If
                        Catch excCom As Runtime.InteropServices.COMException
                            strName = ""
                        End Try
                        If Not blnCancelOperation Then
                            ' Each definition in the copied snapshot is added at the target row
                            ' through GetNewRow.
                            For Each objRowView In objData
                                GetNewRow(aobjWorkbook, Me, Rows, intRow + intMatch, objRowView.Row)
                            Next
                        End If
                    Next
                End With
            Next

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

    Public Sub HandleCopyWorksheet(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet

        objWorkSheet = aobjWorkbook.ActiveSheet

        ' The worksheet copy keeps only a reference to the active sheet; any earlier row copy
        ' state is dropped.
        mobjCopy = New SortedList
        mobjCopy.Add("Sheet", objWorkSheet)

        IsColumnPasteEnabled = False
        IsCellPasteEnabled = False
        IsRowPasteEnabled = False
        ' Only worksheet paste stays enabled, so row, column and cell paste are switched off until
        ' another copy.
        IsWorksheetPasteEnabled = True

    End Sub

    Public Sub HandleRun(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        ' Run and Update share Execute and differ only in the option passed.
        Execute(aobjWorkbook, ExecuteOptions.Run)
    End Sub

    Public Sub HandleUpdate(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Execute(aobjWorkbook, ExecuteOptions.Update)
    End Sub

    Public Sub HandleExport(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        ExportRetrievals(aobjWorkbook)

    End Sub

    Public Sub HandleImport(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        ImportRetrievals(aobjWorkbook)

    End Sub

    'Handle Row Retrievals specifications.
    Public Sub HandleRowRetrievals(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        OpenSpecifications(aobjWorkbook, "ROW")

    End Sub

    Public Sub HandleUpdateCell(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        OpenUpdates(aobjWorkbook)

    End Sub

    Public Sub HandleTableDefinitions(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        OpenTableDefinitions(aobjWorkbook)

    End Sub

    Public Sub OpenTableDefinitions(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim objWizard As USIExcelBaseForm, blnExists As Boolean, collSettings As New SortedList

        Try
            ' An uninitialized workbook returns quietly without opening anything.
            If Not Initialized Then Exit Sub

            If Not ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub
            SyncAddresses(aobjWorkbook)
            ' The table retrieval form receives its data, context and this workbook object through
            ' these keyed settings.
            collSettings.Add("TableData", TableDefinitions)
            collSettings.Add("OrgCode", AddIns.AddInManager.OrgCode)
            collSettings.Add("Application", aobjWorkbook.Application)
            collSettings.Add("Workbook", aobjWorkbook)
            collSettings.Add("USIWorkbook", Me)
            collSettings.Add("Type", Type)
            collSettings.Add("DocInfo", DocInfo)
            ' blnExists comes back from the call. The window is opened only when the form was
            ' newly created, so no second window appears for an existing one.
            objWizard = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdTableRetrievals), collSettings, blnExists, True, Nothing)

            If Not objWizard Is Nothing Then
                If Not blnExists Then
                    WindowManager.Ref.OpenWindow(objWizard, True)
                End If
            End If
        Catch ex As Exception
            ' Errors here are shown to the user as full exception text, not sent to ErrorHandler
            ' as in the paste handlers.
            Call MsgBox(ex.ToString)
        End Try
    End Sub

    'Open update window for cell updates.
    Public Sub OpenUpdates(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim objWizard As USIExcelBaseForm, blnExists As Boolean, collSettings As New SortedList

        Try
            If Not Initialized Then Exit Sub

            If Not ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub
            SyncAddresses(aobjWorkbook)
            collSettings.Add("Updates", Updates)
            collSettings.Add("OrgCode", AddIns.AddInManager.OrgCode)
            collSettings.Add("Application", aobjWorkbook.Application)
            collSettings.Add("Workbook", aobjWorkbook)
            collSettings.Add("USIWorkbook", Me)
            collSettings.Add("Type", Type)
            collSettings.Add("DocInfo", DocInfo)
            ' Besides what the table form gets, the update form also receives UpdateSources.
            collSettings.Add("UpdateSources", UpdateSources)
            objWizard = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdCellUpdate), collSettings, blnExists, True, Nothing)

            If Not objWizard Is Nothing Then
                If Not blnExists Then
                    WindowManager.Ref.OpenWindow(objWizard, True)
                End If
            End If
        Catch ex As Exception
            Call MsgBox(ex.ToString)
        End Try

    End Sub

    Public Sub HandleNewWorkSheet(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook, aobjSheet As Microsoft.Office.Interop.Excel.Worksheet)
        TraceLogger.TraceVerbose("Initialized", Initialized)
        ' Only an initialized workbook gives a new sheet the next code name. Row copy records
        ' sheets by code name.
        If Initialized Then SetCodeName(aobjSheet, GetNextCodeName())
    End Sub

    Public Sub HandlePasteWorksheet(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        PasteWorksheet(aobjWorkbook)
    End Sub

    Public Sub HandleRetrievals(aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        OpenSpecifications(aobjWorkbook, "ALL")
    End Sub

#End Region


End Class
