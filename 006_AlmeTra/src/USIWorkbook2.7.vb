' Maintains an Excel workbook that is tagged through custom document properties and per-sheet
' "USICodeName" custom properties, and keeps DataTable records (ID, Sheet, Address, Row, Column,
' Sequence) tied to workbook defined names. GetCodeName supplies the value stored in each record's
' Sheet column, so it links worksheets to records everywhere below. CheckForDuplicateCodeNames
' finds sheets that share a code name, keeps it on the sheet where a matching record's ID resolves
' as a range, and gives the rest new codes through ClearCodeName. GetNewCell, GetNewColumn and
' GetNewRow work on the active sheet: they reuse an existing record or name where found, otherwise
' take an ID from the instance's NextCell, NextColumn or NextRow counter and register it in
' Workbook.Names, then append a new table row.
Imports System.CodeDom
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel

Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Counts custom document properties whose names contain "_USI", ignoring case, and returns
    ''' True only when at least two match. Any exception is logged and leaves the result False.
    ''' </summary>
    Public Shared Function IsUSIWorkbook(aobjWorkbook As Workbook) As Boolean

        Dim lintCount As Integer
        Dim lblnResult As Boolean
        Dim lobjDocProps As DocumentProperties = Nothing

        Try

            TraceLogger.TraceVerbose(ClassModule.IfNullUse(aobjWorkbook, $"{NameOf(aobjWorkbook)} Is Nothing", String.Empty))
            ' If the workbook is Nothing, this line throws, and the Catch turns that into a False
            ' result.
            lobjDocProps = aobjWorkbook.CustomDocumentProperties

            If lobjDocProps.Count > 0 Then

                ' DocumentProperties is a 1-based COM collection, so the loop runs from 1 to Count
                ' inclusive.
                For lintItem = 1 To lobjDocProps.Count
                    If lobjDocProps(lintItem).Name.IndexOf("_USI", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        lintCount = lintCount + 1
                    End If
                Next

            End If

            ' Example: properties "A_USI" and "x_usi_b" give a count of 2 and True; one matching
            ' property gives False.
            lblnResult = lintCount > 1

            TraceLogger.TraceVerbose(NameOf(IsUSIWorkbook), lblnResult)
        Catch exception As Exception
            ErrorHandler.LogException(exception, False)
        Finally
            ' The collection is released in Finally, so the COM reference is dropped whether or
            ' not the loop threw.
            If lobjDocProps IsNot Nothing Then
                If Marshal.IsComObject(lobjDocProps) Then Marshal.ReleaseComObject(lobjDocProps)
            End If
        End Try

        Return lblnResult
    End Function

    Public Shared Function CheckWorksheetProtection(aobjSheet As Worksheet) As Boolean
        Return aobjSheet.ProtectContents
    End Function

    Public Shared Function GetActiveCell() As Range
        Return Globals.ThisAddIn.Application.ActiveCell
    End Function

    Public Shared Function GetRange(cell1 As Object, Optional cell2 As Object = Nothing) As Range
        ' Excel's Range needs Type.Missing, not Nothing, for an omitted second corner. So
        ' GetRange("A1") resolves one cell and GetRange("A1", "C3") resolves the block.
        Return Globals.ThisAddIn.Application.Range(cell1, If(cell2, System.Type.Missing))
    End Function

    Public Shared Function GetSelection() As Range
        ' Selection can be a non-range object such as a shape; TryCast then returns Nothing
        ' instead of throwing.
        Return TryCast(Globals.ThisAddIn.Application.Selection, Range)
    End Function

    Public Shared Function GetApplicationReferenceStyle(aobjApp As Microsoft.Office.Interop.Excel.Application) As Microsoft.Office.Interop.Excel.XlReferenceStyle
        Return aobjApp.ReferenceStyle
    End Function

    ''' <summary>
    ''' Returns the value of the sheet custom property named exactly "USICodeName" (a case-sensitive
    ''' comparison), or String.Empty when the sheet has no such property.
    ''' </summary>
    Public Shared Function GetCodeName(aobjSheet As Worksheet) As String

        Dim lstrCodeName As String = String.Empty
        Dim lintCount As Integer
        lintCount = aobjSheet.CustomProperties.Count

        ' CustomProperties is 1-based; the first property with the matching name wins.
        For lintItem = 1 To lintCount
            If aobjSheet.CustomProperties.Item(lintItem).Name = "USICodeName" Then
                lstrCodeName = aobjSheet.CustomProperties.Item(lintItem).Value.ToString
                Exit For
            End If
        Next

        Return lstrCodeName

    End Function


    ''' <summary>
    ''' Works in three passes. The first pass collects code names seen more than once. The second
    ''' lists every sheet carrying any duplicated code. The third decides, per duplicated code,
    ''' which sheet keeps it. Any exception ends the work silently, leaving whatever codes were
    ''' already reassigned.
    ''' </summary>
    Private Sub CheckForDuplicateCodeNames(aobjWorkbook As Excel.Workbook)

        Try
            Dim lobjSheet As Excel.Worksheet
            Dim lstrCodeName As String
            Dim lstrSheetName As String
            Dim llstDuplicateCodeName As List(Of String)
            Dim lhashCodeNames As Hashtable
            Dim lstrDuplicateSheetName As String
            Dim lstrSheetWithCodeName As String
            Dim larr As DataRow()
            Dim lrngFound As Excel.Range
            Dim lstrBookmark As String

            lhashCodeNames = New Hashtable
            llstDuplicateCodeName = New List(Of String)
            Dim lobjDupeSheets As New List(Of String)


            For Each lobjSheet In aobjWorkbook.Worksheets
                lstrCodeName = GetCodeName(lobjSheet)

                ' Sheets without a code name are skipped, so they never count as duplicates.
                If Not lstrCodeName = vbNullString AndAlso lstrCodeName.IsNotNullOrEmpty Then
                    lstrSheetName = lobjSheet.Name
                    ' The Hashtable maps each code to the first sheet seen with it. A code on
                    ' three sheets is added to the duplicate list twice, once for each extra
                    ' sheet.
                    If lhashCodeNames.ContainsKey(lstrCodeName) Then
                        llstDuplicateCodeName.Add(lstrCodeName)
                    Else
                        'Add to hash list
                        lhashCodeNames.Add(lstrCodeName, lstrSheetName)
                    End If
                End If
            Next

            ' With no duplicates, no sheet is touched.
            If llstDuplicateCodeName.Count > 0 Then

                For Each lobjSheet In aobjWorkbook.Worksheets

                    lstrCodeName = GetCodeName(lobjSheet)

                    If Not lstrCodeName = vbNullString AndAlso lstrCodeName.IsNotNullOrEmpty() Then

                        lstrSheetName = lobjSheet.Name
                        If llstDuplicateCodeName.Contains(lstrCodeName) Then
                            lobjDupeSheets.Add(lstrSheetName)
                        End If
                    End If
                Next

                ' For each duplicated code, looks for a record referencing it in Columns, Cells,
                ' Rows, Updates and then TableDefinitions. It stops at the first table that
                ' returns rows, and only tables that IsConstructed accepts are queried.
                For Each lstrDuplicateCodeName In llstDuplicateCodeName

                    larr = Nothing

                    If IsConstructed(Me.Columns) Then larr = Me.Columns.Select("Sheet = '" & lstrDuplicateCodeName & "'")

                    If Not IsConstructed(larr) OrElse larr.Length = 0 Then
                        If IsConstructed(Me.Cells) Then larr = Me.Cells.Select("Sheet = '" & lstrDuplicateCodeName & "'")

                        If Not IsConstructed(larr) OrElse larr.Length = 0 Then
                            If IsConstructed(Me.Rows) Then larr = Rows.Select("Sheet = '" & lstrDuplicateCodeName & "'")

                            If Not IsConstructed(larr) OrElse larr.Length = 0 Then
                                If IsConstructed(Me.Updates) Then larr = Updates.Select("Sheet = '" & lstrDuplicateCodeName & "'")

                                If Not IsConstructed(larr) OrElse larr.Length = 0 Then
                                    If IsConstructed(Me.TableDefinitions) Then larr = TableDefinitions.Select("Sheet = '" & lstrDuplicateCodeName & "'")
                                End If
                            End If
                        End If
                    End If

                    If IsConstructed(larr) AndAlso larr.Length > 0 Then
                        ' The first record's ID is treated as a defined name, and the duplicate
                        ' sheets are tried in order to find the one where that name resolves.
                        lstrBookmark = DenullString(larr(0).Item("ID"))
                        lrngFound = Nothing

                        For Each lstrDupeSheet In lobjDupeSheets
                            'Try and find address USI workbbok.
                            Try
                                ' Range on a worksheet throws when the name does not resolve
                                ' there; the exception is ignored, lrngFound stays Nothing, and
                                ' the next duplicate sheet is tried.
                                lrngFound = aobjWorkbook.Sheets.Item(lstrDupeSheet).Range(lstrBookmark, System.Type.Missing)
                            Catch ex As Exception
                                'Do Nothing
                            End Try
                            If IsConstructed(lrngFound) Then Exit For
                        Next
                        ' If the ID resolves on none of the duplicate sheets, no code names change
                        ' for this duplicate.
                        If IsConstructed(lrngFound) Then
                            lstrSheetWithCodeName = lrngFound.Worksheet.Name
                            If lstrSheetWithCodeName.IsNotNullOrWhitespace Then
                                For Each lobjSheet In aobjWorkbook.Worksheets
                                    lstrSheetName = lobjSheet.Name
                                    ' The sheet owning the resolved range keeps the code; every
                                    ' other duplicate sheet still carrying this code gets a fresh
                                    ' one.
                                    If lstrSheetName <> lstrSheetWithCodeName Then
                                        If lobjDupeSheets.Contains(lstrSheetName) AndAlso GetCodeName(lobjSheet) = lstrDuplicateCodeName Then
                                            ClearCodeName(lobjSheet)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Else
                        ' No record references this code, so every sheet carrying it, including
                        ' the first one seen, receives a new code.
                        For Each lobjSheet In aobjWorkbook.Worksheets
                            lstrSheetName = lobjSheet.Name
                            If lobjDupeSheets.Contains(lstrSheetName) AndAlso GetCodeName(lobjSheet) = lstrDuplicateCodeName Then ClearCodeName(lobjSheet)
                        Next
                    End If
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Overwrites the sheet's "USICodeName" value with GetNextCodeName(); a sheet lacking that
    ''' property is left unchanged.
    ''' </summary>
    Private Function ClearCodeName(aobjSheet As Worksheet) As String

        Dim lstrCodeName As String = String.Empty
        Dim lintCount As Integer
        lintCount = aobjSheet.CustomProperties.Count

        For lintItem = 1 To lintCount
            If aobjSheet.CustomProperties.Item(lintItem).Name = "USICodeName" Then
                aobjSheet.CustomProperties.Item(lintItem).Value = GetNextCodeName()
                Exit For
            End If
        Next

        Return lstrCodeName

    End Function


    ''' <summary>
    ''' Address of a whole column in relative A1 style is "C:C" for column 3 or "AB:AB" for column
    ''' 28, and the split keeps the part before the colon ("C", "AB").
    ''' </summary>
    Public Shared Function GetColumnName(ThisApplication As Microsoft.Office.Interop.Excel.Application, aintColumnIndex As Integer) As String
        Dim strColumnName As String
        strColumnName = ThisApplication.Columns(aintColumnIndex).Address(False, False, Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1)
        strColumnName = strColumnName.Split(":".ToCharArray())(0)
        Return strColumnName
    End Function


    ''' <summary>
    ''' Returns a new record for the active sheet's cell, reusing an existing record's identity or
    ''' cell name where one exists, and appends it to atbl.
    ''' </summary>
    Public Shared Function GetNewCell(aobjWorkbook As Excel.Workbook, aobjUSIWorkbook As USIWorkbook2, atbl As DataTable, aintRowIndex As Integer, aintColumnIndex As Integer, astrType As String, Optional aobjCopyRow As DataRow = Nothing) As DataRow
        Dim larrRows As DataRow()
        Dim lrowNew As DataRow
        Dim lobjSheet As Excel.Worksheet
        lobjSheet = aobjWorkbook.Application.ActiveSheet
        Dim lstrAddress As String
        Dim lstrBookmark As String
        Dim lstrSheetName As String
        Dim lstrCodeName As String
        Dim lobjSQLString As New System.Text.StringBuilder
        Dim lstrSort As String = String.Empty
        Dim lintSequence As Integer
        Dim lstrName As String
        Dim lstrID As String
        lstrID = Nothing
        lstrSheetName = Nothing
        Dim lstrTemp As String = ""

        Try
            lobjSheet = lobjSheet ' only for testing

            ' Example: row 4, column 2 on a sheet with code "S1" gives the filter "Column = 2 AND
            ' Row = 4 AND Sheet = 'S1'".
            lobjSQLString.Append($"Column = {aintColumnIndex} AND Row = {aintRowIndex}")
            lstrCodeName = GetCodeName(lobjSheet)
            lobjSQLString.Append($" AND Sheet = '{lstrCodeName}'")

            ' Normalises the type: "FALSE" becomes CELL and "TRUE" becomes UPDATE. TABLE, CELL,
            ' UPDATE and UPDATES are kept, and any other text falls back to CELL.
            astrType = astrType.ToUpper()
            Select Case astrType
                Case "FALSE"
                    astrType = "CELL"
                Case "TRUE"
                    astrType = "UPDATE"
                Case "TABLE", "CELL", "UPDATE", "UPDATES"
                    'Do nothing
                Case Else
                    astrType = "CELL"
            End Select

            ' Only CELL sorts by descending Sequence, so larrRows(0) then carries the highest
            ' Sequence; other types take the table's default order.
            If astrType = "CELL" Then lstrSort = "Sequence DESC"

            larrRows = atbl.Select(lobjSQLString.ToString, lstrSort)

            Try
                ' Range.Name throws when the cell has no defined name, and the Catch treats that
                ' as no name. A sheet-scoped name comes back sheet-qualified, for example
                ' "Sheet1!RC_5".
                lstrName = lobjSheet.Cells(aintRowIndex, aintColumnIndex).Name.Name
                ' Only datvae cells with a RC name - Test and General cells should have their own row in the table
                If Not Mid(lstrName, 1, 3) = "RC_" Then
                    ' A name without a leading "RC_" is kept in lstrTemp so the branches below can
                    ' check it for a sheet-qualified "!RC_".
                    lstrTemp = lstrName
                    lstrName = ""
                End If
            Catch ex As Exception
                lstrName = ""
            End Try

            lstrAddress = lobjSheet.Cells(aintRowIndex, aintColumnIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
            lstrBookmark = "='" & lobjSheet.Name & "'!" & lstrAddress

            ' The four branches cover every combination of existing record versus RC_ name. When a
            ' record exists, its ID, Sheet and Address are reused and Sequence becomes its
            ' Sequence plus one (3 gives 4). TABLE leaves Sequence unset.
            If larrRows.Length > 0 AndAlso lstrName = String.Empty Then
                lstrID = larrRows(0).Item("ID")
                lstrSheetName = larrRows(0).Item("Sheet")
                lstrAddress = larrRows(0).Item("Address")
                If Not astrType = "TABLE" Then lintSequence = larrRows(0).Item("Sequence") + 1
                If IsConstructed(lstrTemp) AndAlso lstrTemp.Contains("!RC_") Then
                    ' A sheet-qualified name containing "!RC_" is handed to
                    ' CleanupCopiedSheetNames while the existing record's ID is reused.
                    USIWorkbook2.CleanupCopiedSheetNames(aobjWorkbook, lstrTemp)
                End If
            ElseIf larrRows.Length > 0 AndAlso Not lstrName = String.Empty Then
                lstrID = larrRows(0).Item("ID")
                lstrSheetName = larrRows(0).Item("Sheet")
                lstrAddress = larrRows(0).Item("Address")
                If Not astrType = "TABLE" Then lintSequence = larrRows(0).Item("Sequence") + 1
            ElseIf larrRows.Length = 0 AndAlso lstrName = String.Empty Then
                lstrAddress = lobjSheet.Cells(aintRowIndex, aintColumnIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
                lstrBookmark = "='" & lobjSheet.Name.Replace("'", "''") & "'!" & lstrAddress
                lstrID = "RC_" & aobjUSIWorkbook.NextCell
                aobjUSIWorkbook.NextCell += 1
                aobjWorkbook.Names.Add(lstrID, lstrBookmark, False)
                lstrSheetName = lstrCodeName
                lintSequence = 1
            ElseIf larrRows.Length = 0 AndAlso Not lstrName = String.Empty Then
                ' The cell already carries an RC_ name with no record on this sheet, so that name
                ' becomes the ID and no new name is added.
                lstrID = lstrName
                lstrAddress = lobjSheet.Cells(aintRowIndex, aintColumnIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
                lstrSheetName = lstrCodeName
                lintSequence = 1
            End If

            lrowNew = atbl.NewRow
            ' Copying the template row first and then overwriting the identity columns keeps the
            ' template's other column values.
            If aobjCopyRow IsNot Nothing Then lrowNew.ItemArray = aobjCopyRow.ItemArray
            lrowNew.Item("ID") = lstrID
            lrowNew.Item("Sheet") = lstrSheetName
            lrowNew.Item("Address") = lstrAddress
            lrowNew.Item("Row") = aintRowIndex
            lrowNew.Item("Column") = aintColumnIndex
            If Not astrType = "TABLE" Then lrowNew.Item("Sequence") = lintSequence
            atbl.Rows.Add(lrowNew)

            GetNewCell = lrowNew

        Catch ex As Exception
            ' On any error the full exception is shown in a message box and Nothing is returned,
            ' so callers must handle a Nothing result.
            MsgBox(ex.ToString)
            GetNewCell = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Unlike GetNewCell, this never searches atbl. It reuses the column's "C_" name or allocates a
    ''' new one, and sets no Row or Sequence value.
    ''' </summary>
    Public Shared Function GetNewColumn(aobjWorkbook As Excel.Workbook, aobjUSIWorkbook As USIWorkbook2, atbl As DataTable, aintColIndex As Integer, Optional aobjCopyRow As DataRow = Nothing) As DataRow
        GetNewColumn = Nothing

        Dim lobjSheet As Excel.Worksheet
        lobjSheet = aobjWorkbook.Application.ActiveSheet
        Dim lstrAddress As String = Nothing
        Dim lstrBookmark As String
        Dim lstrID As String
        Dim lrowNew As DataRow
        Dim lstrTemp As String
        Try
            ' Range.Name throws for an unnamed column, which is caught below and treated as no
            ' name.
            lstrID = CType(lobjSheet.Columns(aintColIndex), Excel.Range).Name.Name
            If Not Mid(lstrID, 1, 2) = "C_" Then
                lstrTemp = lstrID
                lstrID = ""
                ' A non-"C_" name containing "!C_" is passed to CleanupCopiedSheetNames, and a new
                ' ID is then allocated because lstrID is now empty.
                If lstrTemp.Contains("!C_") Then
                    USIWorkbook2.CleanupCopiedSheetNames(aobjWorkbook, lstrTemp)
                End If
            End If
        Catch ex As Exception
            lstrID = ""
        End Try
        ' For column 3 this address is "$C:$C", which is used both in the record and in the name's
        ' formula.
        lstrAddress = lobjSheet.Columns(aintColIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
        lstrBookmark = "='" & lobjSheet.Name.Replace("'", "''") & "'!" & lstrAddress

        If lstrID = String.Empty Then
            ' Example: NextColumn 9 gives "C_9", and the counter becomes 10 before the hidden name
            ' is added.
            lstrID = "C_" & aobjUSIWorkbook.NextColumn
            aobjUSIWorkbook.NextColumn += 1
            aobjWorkbook.Names.Add(lstrID, lstrBookmark, False)
        End If

        lrowNew = atbl.NewRow
        If aobjCopyRow IsNot Nothing Then lrowNew.ItemArray = aobjCopyRow.ItemArray
        lrowNew.Item("ID") = lstrID
        lrowNew.Item("Sheet") = GetCodeName(lobjSheet)
        lrowNew.Item("Address") = lstrAddress
        lrowNew.Item("Column") = aintColIndex
        atbl.Rows.Add(lrowNew)
        Return lrowNew

    End Function

    ''' <summary>
    ''' Mirrors GetNewCell for whole rows, filtering only on Row and the sheet code. Unlike
    ''' GetNewCell, only the name lookup is guarded, so other errors reach the caller.
    ''' </summary>
    Public Shared Function GetNewRow(aobjWorkbook As Excel.Workbook, aobjUSIWorkbook As USIWorkbook2, atbl As DataTable, aintRowIndex As Integer, Optional aobjCopyRow As DataRow = Nothing) As DataRow
        GetNewRow = Nothing

        Dim lobjSheet As Excel.Worksheet
        lobjSheet = aobjWorkbook.Application.ActiveSheet
        Dim lstrSheetName As String = Nothing
        Dim lstrAddress As String = Nothing
        Dim lstrID As String
        Dim lintSequence As Integer
        Dim larrRows As DataRow()
        Dim lrowNew As DataRow
        Dim lstrName As String
        Dim lstrTemp As String = ""
        Dim lstrRange As String

        Try
            lstrName = CType(lobjSheet.Rows(aintRowIndex), Excel.Range).Name.Name
            If Not Mid(lstrName, 1, 2) = "R_" Then
                lstrTemp = lstrName
                lstrName = ""
            End If
        Catch ex As Exception
            lstrName = ""
        End Try

        ' Example: row 7 on sheet code "S1" gives "Row = 7 AND Sheet = 'S1'", sorted so
        ' larrRows(0) holds the highest Sequence.
        larrRows = atbl.Select("Row = " & aintRowIndex & " AND Sheet = '" & GetCodeName(lobjSheet) & "'", "Sequence DESC")
        If larrRows.Length = 0 AndAlso lstrName = String.Empty Then
            ' No record and no R_ name: for example, NextRow 4 gives "R_4", the counter moves to
            ' 5, and a hidden name for the row address (such as "$7:$7") is added.
            lstrName = "R_" & aobjUSIWorkbook.NextRow

            aobjUSIWorkbook.NextRow += 1
            lstrAddress = lobjSheet.Rows(aintRowIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
            lstrRange = "='" & lobjSheet.Name.Replace("'", "''") & "'!" & lstrAddress
            aobjWorkbook.Names.Add(lstrName, lstrRange, False)

            lintSequence = 1
            lstrSheetName = GetCodeName(lobjSheet)
            lstrID = lstrName
        ElseIf larrRows.Length > 0 AndAlso Not lstrName = String.Empty Then
            ' A record and an R_ name both exist, so the record's identity is reused with Sequence
            ' one higher.
            lstrID = larrRows(0).Item("ID")
            lintSequence = larrRows(0).Item("Sequence") + 1
            lstrSheetName = larrRows(0).Item("Sheet")
            lstrAddress = larrRows(0).Item("Address")
        ElseIf larrRows.Length = 0 AndAlso Not lstrName = String.Empty Then
            ' The row already carries an R_ name with no record on this sheet, so that name
            ' becomes the ID and Sequence starts at 1.
            lstrAddress = lobjSheet.Rows(aintRowIndex).Address(Missing.Value, Missing.Value, Excel.XlReferenceStyle.xlA1)
            lintSequence = 1
            lstrSheetName = GetCodeName(lobjSheet)
            lstrID = lstrName
        ElseIf larrRows.Length > 0 AndAlso lstrName = String.Empty Then
            lstrID = larrRows(0).Item("ID")
            lintSequence = larrRows(0).Item("Sequence") + 1
            lstrSheetName = larrRows(0).Item("Sheet")
            lstrAddress = larrRows(0).Item("Address")
            ' The record is reused; a sheet-qualified non-R_ name containing "!R_" is also handed
            ' to CleanupCopiedSheetNames.
            If IsConstructed(lstrTemp) AndAlso lstrTemp.Contains("!R_") Then
                USIWorkbook2.CleanupCopiedSheetNames(aobjWorkbook, lstrTemp)
            End If
        End If

        lrowNew = atbl.NewRow
        If aobjCopyRow IsNot Nothing Then lrowNew.ItemArray = aobjCopyRow.ItemArray
        lrowNew.Item("ID") = lstrID
        ' Sequence is written for every row record, unlike GetNewCell's TABLE case.
        lrowNew.Item("Sequence") = lintSequence
        lrowNew.Item("Sheet") = lstrSheetName
        lrowNew.Item("Address") = lstrAddress
        lrowNew.Item("Row") = aintRowIndex
        atbl.Rows.Add(lrowNew)
        Return lrowNew
    End Function

End Class
