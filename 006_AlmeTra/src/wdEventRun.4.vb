' Writes data tables into Excel sheets and manages the table blocks that hold them, then applies
' pending updates. Each table block is located by a workbook name equal to its ID, and its last
' row by a second name with "_END" appended. SetTableEndCell creates or moves that end name, and
' CollapseTable later uses both names to shrink the block back to one row. InsertNewRows grows a
' block by copying its first row downward. UpdateData reads the pending updates in mtblUpdates and
' sends them to the journal entry or meeting routines, depending on the workbook type.
#Region "IMPORTS"
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports AddIns.Constants
Imports AddIns.Tags
Imports USIOffice
#End Region

Partial Public Class wdEventRun
    Inherits USIExcelBaseForm

#Region " Public Declarations "

#End Region

#Region " Private Declarations "

#End Region

#Region " Methods "
    ''' <summary>
    ''' Builds one single-column array per table column and writes each array as one block, which
    ''' avoids a call for every cell. Cells whose text equals the marker "XYZEmptyZYX" are left as
    ''' Nothing in their array. A column made up only of marker cells gets no array, so its sheet
    ''' cells are left untouched. Returns True for an empty table and False if any step throws.
    ''' </summary>
    Private Function WriteUsingArray(atblData As DataTable, ashSheet As Excel.Worksheet, arngStart As Excel.Range) As Boolean

        ' Despite its name, this counts rows: it matches lngRowIndex on each pass and is the row
        ' slot used in each column array.
        Dim lngColIndex As Integer = 0
        Dim lngCol As Integer
        Dim lngRow As Integer
        Dim objColumn As DataColumn
        Dim objRow As DataRow
        Dim objLevelValue As Object
        Dim objLevels As Dictionary(Of Integer, Object(,))
        Dim lobjArray As Object(,)
        Dim lngColumnIndex As Integer
        Dim lngRowIndex As Integer

        If atblData.Rows.Count = 0 Then
            Return True
        End If

        Try
            objLevels = New Dictionary(Of Integer, Object(,))

            For lngRowIndex = 0 To atblData.Rows.Count - 1
                objRow = atblData.Rows(lngRowIndex)
                lngCol = 0
                lngColumnIndex = 0

                For Each objColumn In atblData.Columns
                    ' Column keys start at 1, so key k is written at arngStart.Offset(0, k - 1).
                    lngColumnIndex = lngColumnIndex + 1
                    objLevelValue = objRow.Item(objColumn)
                    If DenullString(objLevelValue) <> "XYZEmptyZYX" Then

                        If objLevels.ContainsKey(lngColumnIndex) Then
                            lobjArray = objLevels(lngColumnIndex)
                        Else
                            ' An array is created only the first time a column has a non-marker
                            ' value, sized to the full row count.
                            lobjArray = New Object(atblData.Rows.Count - 1, 0) {}
                            objLevels.Add(lngColumnIndex, lobjArray)
                        End If
                        lobjArray(lngColIndex, 0) = objLevelValue

                    End If
                    lngCol = lngCol + 1

                Next
                lngColIndex = lngColIndex + 1
            Next

            ' Example: with 3 rows and 2 columns, where column 2 holds only markers, only column 1
            ' is written, to the cells from arngStart down to arngStart.Offset(2, 0).
            For lngColumnIndex = 1 To atblData.Columns.Count

                If objLevels.ContainsKey(lngColumnIndex) Then
                    lobjArray = objLevels(lngColumnIndex)

                    If Not lobjArray Is Nothing AndAlso lobjArray.Length > 0 Then
                        ashSheet.Range( _
                        arngStart.Offset(0, lngColumnIndex - 1), arngStart.Offset(atblData.Rows.Count - 1, lngColumnIndex - 1)) _
                        .Value = lobjArray
                    End If
                End If

            Next

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Points the "&lt;ID&gt;_END" workbook name at the top-left cell of arngRange, replacing the
    ''' name if it already exists. CollapseTable reads this name to find where the block ends.
    ''' </summary>
    Private Sub SetTableEndCell(arngRange As Excel.Range, astrID As String)
        Dim lstrAddress As String
        Dim lstrReference As String
        Dim lstrEndCellName As String
        Dim lobjNames As Excel.Names
        Dim lngCount As Integer
        Dim lintCounter As Integer
        Dim lobjName As Excel.Name = Nothing
        Dim lblnExists As Boolean

        lstrEndCellName = CStr(GetEndCellName(astrID))

        lobjNames = mobjWorkbook.Names
        lngCount = lobjNames.Count
        ' Searches the Names collection by its 1-based index. lobjName keeps the matching name so
        ' it can be deleted below.
        For lintCounter = 1 To lngCount

            lobjName = lobjNames.Item(lintCounter)

            If lobjName.Name = lstrEndCellName Then
                lblnExists = True
                Exit For
            End If
        Next
        ' The name points at the top-left cell of arngRange as an absolute address. For example, a
        ' range starting at B10 on sheet Data gives ='Data'!$B$10.
        lstrAddress = arngRange.Range("A1").Address(True, True)

        ' Any quote in the sheet name is doubled, so a sheet called O'Hara becomes 'O''Hara' in
        ' the reference.
        lstrReference = "='" & arngRange.Worksheet.Name.Replace("'", "''") & "'" & "!" & lstrAddress

        If lblnExists = False Then
            mobjWorkbook.Names.Add(lstrEndCellName, lstrReference)
        Else
            lobjName.Delete()
            mobjWorkbook.Names.Add(lstrEndCellName, lstrReference)
        End If

    End Sub
    ''' <summary>
    ''' Has no declared return type, so the result is an Object, and callers wrap it in CStr.
    ''' </summary>
    Private Function GetEndCellName(astrID As String)
        Return astrID & "_END"
    End Function

    ''' <summary>
    ''' Shrinks the block named astrID to its start row. It deletes every row after the start row,
    ''' down to the row of the end name, and then clears constants from the start row.
    ''' </summary>
    Private Sub CollapseTable(astrID As String)
        Dim lngStartRow As Integer
        Dim lngEndRow As Integer
        Dim lngStartCol As Integer
        Dim lngEndCol As Integer
        Dim lrngStart As Excel.Range
        Dim lrngEnd As Excel.Range
        Dim lshSheet As Excel.Worksheet
        Dim lintDiff As Integer
        Dim lstrEnd As String = vbNullString

        Try
            lrngStart = ThisApplication.Range(astrID)
            lstrEnd = CStr(GetEndCellName(astrID))
            lrngEnd = ThisApplication.Range(lstrEnd)
            lshSheet = lrngStart.Worksheet

            lngStartRow = lrngStart.Row
            lngEndRow = lrngEnd.Row

            lngStartCol = lrngStart.Column
            lngEndCol = lrngEnd.Column

            If lngStartRow < lngEndRow Then
                ' Example: start row 5 and end row 9 give lintDiff 3, so rows 6:9 are deleted.
                ' When the end row is not below the start row, no rows are deleted.
                lintDiff = lngEndRow - (lngStartRow + 1)
                lshSheet.Rows(lngStartRow + 1 & ":" & lngStartRow + 1 + lintDiff).EntireRow.Delete()
            End If

            'adds a fix where if there lingering values in the range that are not being
            'overwritten, then we need to clear the contents here
            DeleteValuesFromRange(lshSheet, lngStartRow, lngStartCol, lngEndCol)
        Catch ex As Exception
            ' If either name cannot be resolved, the code tries to remove the end name, and any
            ' error from that attempt is ignored.
            Try
                lrngEnd = ThisApplication.Range(lstrEnd)
                ThisApplication.Names(lstrEnd).Delete()
            Catch
            End Try
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Clears cells in one row from aintStartCol through aintEndCol but keeps formula cells, so a
    ''' template's formulas survive a collapse. An error on one cell is ignored and the loop moves
    ''' on to the next.
    ''' </summary>
    Private Sub DeleteValuesFromRange(ashSheet As Excel.Worksheet, aintStartRow As Integer, aintStartCol As Integer, aintEndCol As Integer)
        Dim lintCounter As Integer
        Dim lrngCell As Excel.Range

        For lintCounter = aintStartCol To aintEndCol
            lrngCell = ashSheet.Cells(aintStartRow, lintCounter)

            If IsRangeFormula(lrngCell) = False Then
                Try
                    lrngCell.ClearContents()
                Catch ex As Exception

                End Try
            End If
        Next


    End Sub
    ''' <summary>
    ''' A cell counts as a formula only when its Formula text begins with "=". Empty cells and plain
    ''' constants return False.
    ''' </summary>
    Private Function IsRangeFormula(arnnRange As Excel.Range) As Boolean
        Dim lstrFormula As String


        lstrFormula = DenullString(arnnRange.Formula)

        If lstrFormula = String.Empty Then
            Return False
        ElseIf lstrFormula.Substring(0, 1) = "=" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Inserts aintRows - 1 rows below aintRowStart, then auto-fills the start row down through the
    ''' new block so that its formats and formulas carry over. Example: start 10 and rows 4 insert
    ''' rows 11:13 and fill 10:13.
    ''' </summary>
    Private Sub InsertNewRows(ashSheet As Excel.Worksheet, aintRowStart As Integer, aintRows As Integer)


        ashSheet.Rows(aintRowStart + 1 & ":" & aintRowStart + aintRows - 1).Insert(Excel.XlInsertShiftDirection.xlShiftDown)

        Dim lrngSubRange As Excel.Range
        Dim lrngRange As Excel.Range

        lrngSubRange = ashSheet.Rows(aintRowStart)
        lrngRange = ashSheet.Rows(aintRowStart & ":" & aintRowStart + aintRows - 1)

        lrngSubRange.AutoFill(lrngRange, Excel.XlAutoFillType.xlFillDefault)

    End Sub
    ''' <summary>
    ''' Sends pending updates to the right routine by workbook type and source prefix. Budget, cost
    ''' forecast and financial workbooks handle JE sources, while meeting and event workbooks handle
    ''' MT sources. It returns True on every path, including when access is denied.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Dim lintCount As Integer
        Dim lstrMessage As String
        If mtblUpdates.Rows.Count = 0 Then
            Return True
        End If

        lintCount = mtblUpdates.Rows.Count

        objProgress.Maximum = lintCount
        lblProgress.Text = USIOffice.Phrases.LookUp(1323)
        System.Windows.Forms.Application.DoEvents()

        Select Case mobjType

            Case WorkbookType.Budget, WorkbookType.CostForecast, WorkbookType.Financial
                If mtblUpdates.Select("Source LIKE 'JE%'").Length > 0 Then
                    ' Journal entries are posted only when the user has access 4000 for
                    ' mstrOrgCode. Otherwise the message names the user and the text stored under
                    ' key 4000.
                    If SecurityManager.HasAccess(mstrOrgCode, 4000, True) = USIOffice.AccessIDs.HasAccess Then

                        UpdateJournalEntry()

                    Else

                        lstrMessage = EBMSInitializationModel.objSecurityStringReference.Where(Function(x) x.Key = 4000).SingleOrDefault.Value

                        Utils.MsgBox(USIOffice.Phrases.LookUp(1011) & " " & USIOffice.UserID & " " & USIOffice.Phrases.LookUp(1318) & " " & lstrMessage & "." _
                        , MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1012))

                    End If
                End If

            Case WorkbookType.Meeting, WorkbookType.Event
                If mtblUpdates.Select("Source LIKE 'MT%'").Length > 0 Then
                    UpdateMeetings()
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' After a Yes answer, checks that all multi-row updates on one sheet share the same FirstRow
    ''' and LastRow. It then exports each distinct sheet once and reports mintJECount. A mismatch
    ''' shows a message naming the sheet and stops before anything is exported.
    ''' </summary>
    Private Sub UpdateJournalEntry()


        Dim lstrLastSheet As String
        Dim lintLastStartRow As Integer
        Dim lintLastEndRow As Integer
        Dim lintCounter As Integer
        Dim lcolSheetUpdate As ArrayList = New ArrayList
        Dim lviewSheet As DataView
        Dim lrowView As DataRowView
        Dim lrowUpdate As DataRow

        ' The work is done on a copy so that the added COMP_NBR_ROWS column never reaches
        ' mtblUpdates.
        Dim ltblUpdate As DataTable = mtblUpdates.Copy
        lstrLastSheet = Nothing

        If Utils.MsgBox(USIOffice.Phrases.LookUp(1362), MessageBoxButtons.YesNo, USIOffice.Phrases.LookUp(1361)) = DialogResult.Yes Then
            ltblUpdate.Columns.Add("COMP_NBR_ROWS")
            For Each lrowUpdate In ltblUpdate.Rows
                If lrowUpdate.RowState <> DataRowState.Deleted Then
                    ' Row span counted inclusively: FirstRow 5 and LastRow 8 give 4.
                    lrowUpdate.Item("COMP_NBR_ROWS") = CInt(lrowUpdate.Item("LastRow")) - CInt(lrowUpdate.Item("FirstRow")) + 1
                End If
            Next
            ' Sorting by Sheet groups each sheet's rows, so the bounds are reset only when the
            ' sheet changes.
            lviewSheet = New DataView(ltblUpdate, "", "Sheet", DataViewRowState.CurrentRows)

            For Each lrowView In lviewSheet

                If lcolSheetUpdate.Contains(CStr(lrowView("Sheet"))) = False Then
                    lcolSheetUpdate.Add(CStr(lrowView("Sheet")))
                End If

                ' The reference bounds are taken from the first multi-row entry on each sheet.
                ' Single-row entries never set the bounds and are never compared against them.
                If lstrLastSheet <> CStr(lrowView("Sheet")) OrElse _
                    lintLastStartRow = 0 Then
                    If CInt(lrowView("COMP_NBR_ROWS")) > 1 Then
                        lstrLastSheet = CStr(lrowView("Sheet"))
                        lintLastStartRow = CInt(lrowView("FirstRow"))
                        lintLastEndRow = CInt(lrowView("LastRow"))
                    End If
                End If
                If CInt(lrowView("COMP_NBR_ROWS")) > 1 Then
                    ' Example: on one sheet, spans 5-8 and 5-8 pass, but 5-8 followed by 10-12 is
                    ' rejected.
                    If lintLastStartRow <> CInt(lrowView("FirstRow")) OrElse _
                        lintLastEndRow <> CInt(lrowView("LastRow")) Then
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1338) & ": " & CStr(mobjSheetNames(lstrLastSheet)) & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                        Exit Sub
                    End If
                End If
            Next

            objProgress.Maximum = lcolSheetUpdate.Count - 1

            For lintCounter = 0 To lcolSheetUpdate.Count - 1
                lstrLastSheet = CStr(lcolSheetUpdate(lintCounter))
                ExportJournalEntry(lstrLastSheet, lviewSheet)

            Next

            ' Steps the bar up to its maximum so it ends full whatever the exports advanced.
            Do While Not objProgress.Value = objProgress.Maximum
                objProgress.Increment(1)
            Loop

            Utils.MsgBox(mintJECount & " " & USIOffice.Phrases.LookUp(1359), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1360))
        End If
    End Sub

#End Region

End Class
