' Handles pasting a whole worksheet onto another and builds the toolbar's list of descriptions for
' the definitions attached to the active range. PasteWorksheet is keyed by sheet codename. It
' first asks for confirmation if the destination sheet already has definitions. It then replaces
' the destination's rows in the worksheet, column, row, cell and update tables with rows cloned
' from the source codename, and finally pastes the Excel cells. LoadToolbar and LoadToolbarUpdates
' filter a table's DefaultView by range ID and compose one description per matching row from the
' string helpers below. They cap each description at 255 characters and add it to DisplayItemList
' under a running index that is passed ByRef, so consecutive calls keep numbering. Both clear the
' RowFilter in Finally, so the shared view is never left filtered.
Imports System.ComponentModel
Imports System.Text
Imports AddIns.AddInController
Imports AddInCore
Imports AddInCore.Shared
Imports AddInCore.SharedConstants
Imports AddIns
Imports AddIns.Constants
Imports AddIns.Saves
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged 'allows properties here to be used for binding; in this class for Smart Tags/Actions

#Region " Variables and Properties "

#Region " Main Storage containers "


#End Region

#End Region
#Region " Public Methods (Called by the Application) "

#Region " Plug-In Methods: Event Handlers "

    ''' <summary>
    ''' Relies on mobjCopy having been filled with the copied sheet under the "Sheet" key before the
    ''' paste. The active sheet is the destination, so objSheetCopy is the sheet written to and
    ''' objSheet is the one read from.
    ''' </summary>
    Private Sub PasteWorksheet(ByVal aobjWorkbook As Excel.Workbook)

        '######################################################################################################################
        '# Purpose:  Takes a worksheet currently on the clipboard and pastes it into the current worksheet replacing everything
        '#           on the current worksheet.  At the end, the assigned codename is changed to match the newly selected worksheet
        '#           and all of the data from the newly selected worksheet is stored in the current worksheet table, column table,
        '#           row table, cell table and update table.  This allows the user to simply paste from a new worksheet that they
        '#           have already started or even partially completed data for and not have to select every cell in order to paste
        '#           in all of the definitions.
        '# Usage:    Simply paste from one worksheet to another.  All formatting and definitions will follow.
        '######################################################################################################################
        Dim blnContinue As Boolean
        Dim objSheetCopy As Excel.Worksheet = DirectCast(aobjWorkbook.ActiveSheet, Excel.Worksheet)
        'Check in case the user hasn't copied anything
        If mobjCopy IsNot Nothing Then
            Dim objSheet As Excel.Worksheet = DirectCast(mobjCopy("Sheet"), Excel.Worksheet)
            ' Nothing happens unless ThisWorkbookIsActive returns True for this workbook.
            If ThisWorkbookIsActive(aobjWorkbook, True) Then
                Dim strNewCodeName As String = GetCodeName(objSheet)
                Dim strOldCodeName As String = GetCodeName(objSheetCopy)
                ' Equal codenames mean the sheet is being pasted onto itself, and the whole copy
                ' is skipped.
                If strNewCodeName <> strOldCodeName Then
                    Dim objNewRow As DataRow
                    Dim objRows() As DataRow
                    'Don't continue if the new worksheet has data loaded into the workbook
                    objRows = WorkSheetsTable.Select("ID = '" & strOldCodeName & "'")
                    If objRows.Length > 0 Then
                        If MessageBox.Show(Phrases.MsgWorksheetPasteWarning & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
                            Exit Sub
                        Else
                            blnContinue = True
                        End If
                    End If
                    If Not blnContinue Then
                        objRows = Columns.Select("Sheet = '" & strOldCodeName & "'")
                        If objRows.Length > 0 Then
                            If MessageBox.Show(Phrases.MsgWorksheetPasteWarning & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
                                Exit Sub
                            Else
                                blnContinue = True
                            End If
                        End If
                    End If
                    If Not blnContinue Then
                        objRows = Rows.Select("Sheet = '" & strOldCodeName & "'")
                        If objRows.Length > 0 Then
                            If MessageBox.Show(Phrases.MsgWorksheetPasteWarning & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
                                Exit Sub
                            Else
                                blnContinue = True
                            End If
                        End If
                    End If
                    If Not blnContinue Then
                        objRows = Cells.Select("Sheet = '" & strOldCodeName & "'")
                        If objRows.Length > 0 Then
                            If MessageBox.Show(Phrases.MsgWorksheetPasteWarning & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
                                Exit Sub
                            Else
                                blnContinue = True
                            End If
                        End If
                    End If
                    ' This is the last check, so blnContinue is not set here because nothing later
                    ' reads it.
                    If Not blnContinue Then
                        objRows = Updates.Select("Sheet = '" & strOldCodeName & "'")
                        If objRows.Length > 0 Then
                            If MessageBox.Show(Phrases.MsgWorksheetPasteWarning & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    End If
                    'Loop through all of the worksheet rows in the main workbook with the new sheet codename
                    Dim objView As DataView = New DataView(WorkSheetsTable, "ID = '" & strNewCodeName & "'", "", DataViewRowState.CurrentRows)
                    For Each objRowView As DataRowView In objView
                        'Delete any worksheet with the old codename
                        objRows = WorkSheetsTable.Select("ID = '" & strOldCodeName & "'")
                        If objRows.Length > 0 Then
                            'Loop through the rows and delete them
                            For Each objRow As DataRow In objRows
                                objRow.Delete()
                            Next
                        End If
                        'Create a new worksheet row
                        objNewRow = WorkSheetsTable.NewRow
                        ' ItemArray copies every field of the source row. Only the ID is then
                        ' replaced with the destination codename, and the old row was deleted
                        ' first so that the ID is free when the clone is added.
                        objNewRow.ItemArray = objRowView.Row.ItemArray
                        'Change the codename to our new sheet
                        objNewRow("ID") = GetCodeName(objSheetCopy)
                        WorkSheetsTable.Rows.Add(objNewRow)
                    Next
                    'Loop through all of the columns in the main workbook with the new sheet codename
                    objView = New DataView(Columns, "Sheet = '" & strNewCodeName & "'", "", DataViewRowState.CurrentRows)
                    'Delete any columns with the old codename
                    objRows = Columns.Select("Sheet = '" & strOldCodeName & "'")
                    If objRows.Length > 0 Then
                        'Loop through the rows and delete them
                        For Each objRow As DataRow In objRows
                            objRow.Delete()
                        Next
                    End If
                    For Each objRowView As DataRowView In objView
                        'Create the column here
                        GetNewColumn(aobjWorkbook, Me, Columns, CType(objRowView("Column"), Integer), objRowView.Row)
                    Next
                    'Loop through all of the rows in the main workbook with the new sheet codename
                    objView = New DataView(Rows, "Sheet = '" & strNewCodeName & "'", "", DataViewRowState.CurrentRows)
                    'Delete any rows with the old codename
                    objRows = Rows.Select("Sheet = '" & strOldCodeName & "'")
                    If objRows.Length > 0 Then
                        'Loop through the rows and delete them
                        For Each objRow As DataRow In objRows
                            objRow.Delete()
                        Next
                    End If
                    ' Rows follow the same clear-then-recreate pattern, keyed by row number and
                    ' built by GetNewRow.
                    For Each objRowView As DataRowView In objView
                        'Create the row here
                        objNewRow = GetNewRow(aobjWorkbook, Me, Rows, CType(objRowView("Row"), Integer), objRowView.Row)
                    Next
                    'Loop through all of the cell rows in the main workbook with the new sheet codename
                    objView = New DataView(Cells, "Sheet = '" & strNewCodeName & "'", "", DataViewRowState.CurrentRows)
                    'Delete any cells with the old codename
                    objRows = Cells.Select("Sheet = '" & strOldCodeName & "'")
                    If objRows.Length > 0 Then
                        'Loop through the rows and delete them
                        For Each objRow As DataRow In objRows
                            objRow.Delete()
                        Next
                    End If
                    For Each objRowView As DataRowView In objView
                        'Create the range here
                        objNewRow = GetNewCell(aobjWorkbook, Me, Cells, CType(objRowView("Row"), Integer), CType(objRowView("Column"), Integer), "CELL", objRowView.Row)
                    Next
                    'Loop through all of the update rows in the main workbook with the new sheet codename
                    objView = New DataView(Updates, "Sheet = '" & strNewCodeName & "'", "", DataViewRowState.CurrentRows)
                    'Delete any updates with the old codename
                    objRows = Updates.Select("Sheet = '" & strOldCodeName & "'")
                    If objRows.Length > 0 Then
                        'Loop through the rows and delete them
                        For Each objRow As DataRow In objRows
                            objRow.Delete()
                        Next
                    End If
                    For Each objRowView As DataRowView In objView
                        'Create the update here
                        objNewRow = GetNewCell(aobjWorkbook, Me, Updates, CType(objRowView("Row"), Integer), CType(objRowView("Column"), Integer), "UPDATE", objRowView.Row)
                    Next
                    ' The tables are already updated before this step. Copying all source cells,
                    ' selecting A1 on the destination and pasting brings over values and
                    ' formatting; a failure here is only logged, and the table changes stay in
                    ' place.
                    Try
                        objSheet.Cells.Copy()
                        DirectCast(objSheetCopy.Cells(1, 1), Excel.Range).Select()
                        objSheetCopy.Paste()
                    Catch ex As Exception
                        ErrorHandler.LogException(ex, True)
                    End Try
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Adds one display item for each row of atbl whose ID equals astrRange. ablnCell selects cell
    ''' handling (extra lookups in Updates and TableDefinitions and the "RC_" prefix) over range
    ''' handling (the "R_" prefix). aintIndex is shared with the caller and advanced per item added.
    ''' </summary>
    Private Sub LoadToolbar(ByVal aobjWorkbook As Excel.Workbook, ByVal atbl As DataTable, ByVal astrRange As String, ByRef aintIndex As Integer, ByVal ablnCell As Boolean)

        Dim objBaseRow As DataRow = Nothing
        Dim arowWorkSheet() As DataRow = Nothing
        Dim arowColumn() As DataRow = Nothing
        Dim objSourceRow As DataRow
        Dim objWorkSheetRow As DataRow = Nothing
        Dim objColumnRow As DataRow = Nothing
        ' A base row exists only when the Rows table holds exactly one row; otherwise Nothing is
        ' passed on to GetFiscalPeriodString.
        If Rows.Rows.Count = 1 Then
            objBaseRow = Rows.Rows(0)
        End If
        ' WorkSheetsTable is searched by the active sheet's codename, and the result is Nothing
        ' when that sheet has no entry.
        objWorkSheetRow = WorkSheetsTable.Rows.Find(GetCodeName(DirectCast(aobjWorkbook.ActiveSheet, Excel.Worksheet)))
        '############################################################################################
        'IT 31732
        'If the user has just deleted a column, it was failing on this line

        Dim strColumn As String
        Dim intI As Integer
        Dim blnFound As Boolean
        Try
            ' Reading the name of the active cell's column throws when the column carries no name.
            ' The Catch then clears both values, and later code falls back to the plain "SOURCE:
            ' Column, " text.
            strColumn = CType(GetActiveCell().EntireColumn.Name, Excel.Name).Name
            objColumnRow = Columns.Rows.Find(strColumn)
            If objColumnRow Is Nothing Then
                'Check if the Column is hidden and we just can't see it
                If strColumn.IndexOf("C_") = 0 Then
                    For intI = 1 To aobjWorkbook.Names.Count
                        If aobjWorkbook.Names.Item(intI).Name = strColumn Then
                            If aobjWorkbook.Names.Item(intI).Visible = False Then
                                blnFound = True
                                Exit For
                            End If
                        End If
                    Next
                    ' blnFound guarantees intI still points at the match. After a loop with no
                    ' Exit For, intI would be one past Names.Count.
                    If blnFound Then
                        aobjWorkbook.Names.Item(intI).Delete()
                    End If
                End If
            End If
        Catch
            strColumn = String.Empty
            objColumnRow = Nothing
        End Try

        '############################################################################################

        blnFound = False
        Try
            If HasRows(atbl) Then
                atbl.DefaultView.RowFilter = "ID = '" & PrepareStringForFilter(astrRange) & "'"
                ' An empty view means no definition exists for this range. For cells, Updates and
                ' TableDefinitions are consulted as well. Only when none of them knows the range
                ' is its hidden name removed.
                If atbl.DefaultView.Count = 0 Then
                    If ablnCell Then
                        arowColumn = Updates.Select("ID = '" & PrepareStringForFilter(astrRange) & "'")
                    End If
                    If ablnCell Then
                        arowWorkSheet = TableDefinitions.Select("ID = '" & PrepareStringForFilter(astrRange) & "'")
                    End If
                    If Not HasItems(arowColumn) AndAlso Not HasItems(arowWorkSheet) Then
                        ' IndexOf >= 0 matches the prefix anywhere in the name. For example, a
                        ' cell named "RC_5" qualifies, while a non-cell "RC_5" does not, because
                        ' "RC_" does not contain "R_".
                        If (ablnCell AndAlso astrRange.IndexOf("RC_") >= 0) OrElse (Not ablnCell AndAlso astrRange.IndexOf("R_") >= 0) Then

                            'IT X877 we should only enter here if this is supposed to be a range (with RC_ prefix, but it doesn't have those cells anymore)
                            'RC_ means it is a range with row and column boundaries

                            'Check if the Range is hidden and we just can't see it
                            For intI = 1 To aobjWorkbook.Names.Count
                                If aobjWorkbook.Names.Item(intI).Name = astrRange Then
                                    If aobjWorkbook.Names.Item(intI).Visible = False Then
                                        blnFound = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If blnFound Then
                                aobjWorkbook.Names.Item(intI).Delete()
                            End If
                        End If
                    End If
                End If

                ' When the check above found no rows, the view is empty and no items are added.
                For Each objRowView As DataRowView In atbl.DefaultView
                    Dim objText As New StringBuilder, objRowTable As DataRow = objRowView.Row
                    Const mcstrWORKSHEET As String = "SOURCE: "
                    Const mcstrCOLUMN As String = "SOURCE: Column, "
                    Dim strSource As String, strCode As String
                    With objRowTable
                        strSource = DenullString(.Item("Source"))
                        ' The first two characters select the source family; for example, "GL01"
                        ' gives "GL". A source shorter than two characters is used whole.
                        strCode = If(strSource.Length >= 2, strSource.Substring(0, 2), strSource)
                        If IsNotNullOrEmpty(strSource) Then
                            objSourceRow = Sources.Rows.Find(strSource)
                            If IsConstructed(objSourceRow) Then
                                ' In Pickup workbooks, IV, AP and CB sources get a code in
                                ' parentheses after the description, and IV is shown with the AR
                                ' code.
                                If Type = WorkbookType.Pickup Then
                                    Select Case strCode
                                        Case SourceConsts.IV
                                            objText.Append(mcstrWORKSHEET & CType(objSourceRow("EV741_DESC"), String) & " (" & SourceConsts.AR & "), ")
                                        Case SourceConsts.AP
                                            objText.Append(mcstrWORKSHEET & CType(objSourceRow("EV741_DESC"), String) & " (" & SourceConsts.AP & "), ")
                                        Case SourceConsts.CB
                                            objText.Append(mcstrWORKSHEET & CType(objSourceRow("EV741_DESC"), String) & " (" & SourceConsts.CB & "), ")
                                        Case Else
                                            objText.Append(mcstrWORKSHEET & CType(objSourceRow("EV741_DESC"), String) & ", ")
                                    End Select
                                Else
                                    objText.Append(mcstrWORKSHEET & CType(objSourceRow("EV741_DESC"), String) & ", ")
                                End If
                            End If
                        ElseIf IsConstructed(objColumnRow) Then
                            strSource = DenullString(objColumnRow("Source"))
                            If IsNotNullOrEmpty(strSource) Then
                                objSourceRow = Sources.Rows.Find(CType(objColumnRow("Source"), String))
                                If IsConstructed(objSourceRow) Then
                                    objText.Append(mcstrCOLUMN & CType(objSourceRow("EV741_DESC"), String) & ", ")
                                End If
                            End If
                        Else
                            ' With neither a row source nor a column row, only the bare prefix is
                            ' written. The trailing separator is stripped later, leaving "SOURCE:
                            ' Column".
                            objText.Append(mcstrCOLUMN)
                        End If
                        ' Recomputed because strSource may now hold the column's source instead of
                        ' the row's.
                        strCode = If(strSource.Length >= 2, strSource.Substring(0, 2), strSource)
                        ' Pickup AP, IV and CB rows show tax details in place of the per-family
                        ' details below.
                        If Type = WorkbookType.Pickup AndAlso (strCode = SourceConsts.AP OrElse strCode = SourceConsts.IV OrElse strCode = SourceConsts.CB) Then
                            objText.Append(GetTaxString(OrgCode, objRowTable))
                        Else
                            Select Case strCode
                                ' JE, BT and GL show the account range. Outside Pickup they also
                                ' show the fiscal period, and JE and BT add the event details
                                ' while GL does not.
                                Case SourceConsts.JE, SourceConsts.BT, SourceConsts.GL
                                    objText.Append(GetGLString(objRowTable))
                                    If Type <> WorkbookType.Pickup Then objText.Append(GetFiscalPeriodString(objRowTable, objBaseRow, objWorkSheetRow, objColumnRow))

                                    If Type <> WorkbookType.Pickup Then
                                        Select Case strCode
                                            Case SourceConsts.GL
                                            Case Else
                                                objText.Append(GetEventString(objRowTable))
                                        End Select
                                    End If
                                Case SourceConsts.EV, SourceConsts.AC
                                    objText.Append(GetEventString(objRowTable))
                                Case SourceConsts.UT
                                    objText.Append(GetUtilizationString(objRowTable))
                                    objText.Append(GetEventString(objRowTable))

                                Case SourceConsts.[IS]
                                    objText.Append("ISSUE FIELD: " & DenullString(objRowTable("IssueField")) & ", ")

                                Case SourceConsts.RC
                                    objText.Append(GetTransactionsString(objRowTable))
                                    objText.Append(GetEventString(objRowTable))

                                Case SourceConsts.OS
                                    objText.Append(GetOrderString(objRowTable))
                                    objText.Append(GetEventString(objRowTable))

                                ' The inner Select adds the fiscal period only when the full
                                ' source equals SS. For example, a source "SS01" has family SS but
                                ' adds nothing here.
                                Case SourceConsts.SS
                                    Select Case strSource
                                        Case SourceConsts.SS
                                            objText.Append(GetFiscalPeriodString(objRowTable, objBaseRow, objWorkSheetRow, objColumnRow))
                                    End Select

                            End Select
                        End If
                        ' Every fragment is appended with a trailing ", ". Removing the last two
                        ' characters drops the final separator; for example, "SOURCE: X, GL
                        ' ACCOUNT TYPE: A, " becomes "SOURCE: X, GL ACCOUNT TYPE: A".
                        If objText.Length > 0 Then objText.Remove(objText.Length - 2, 2)
                    End With

                    If objText.Length > 0 Then
                        ' Descriptions are capped at 255 characters. Longer text is cut at that
                        ' point even if the cut falls inside a fragment.
                        If objText.Length > 255 Then objText.Remove(255, objText.Length - 255)
                        ' The item takes the current index before it is advanced. The tooltip is
                        ' set only for index 1, so it carries the first description when the
                        ' caller starts counting at 1.
                        DisplayItemList.Add(New DisplayItem(objText.ToString, aintIndex))
                        'Create the default toolbar tooltip
                        If aintIndex = 1 Then DisplayItemToolTip = objText.ToString
                        aintIndex += 1
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Runs even after an exception, so the table's shared DefaultView is always left
            ' unfiltered for other readers.
            atbl.DefaultView.RowFilter = String.Empty
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as LoadToolbar for update definitions. The source label comes from UpdateSources,
    ''' and only JE sources add further detail.
    ''' </summary>
    Private Sub LoadToolbarUpdates(ByVal aobjWorkbook As Excel.Workbook, ByVal atbl As DataTable, ByVal astrRange As String, ByRef aintIndex As Integer)
        Dim objSourceRow As DataRow, objUpdateSourceRow As DataRow, objText As StringBuilder, strSource As String
        Try
            If HasRows(atbl) Then
                atbl.DefaultView.RowFilter = "ID = '" & PrepareStringForFilter(astrRange) & "'"
                For Each objRowView As DataRowView In atbl.DefaultView
                    objText = New StringBuilder
                    objSourceRow = objRowView.Row
                    strSource = DenullString(objSourceRow("Source"))

                    If IsNotNullOrEmpty(strSource) Then
                        objUpdateSourceRow = UpdateSources.Rows.Find(strSource)
                        If IsConstructed(objUpdateSourceRow) Then
                            objText.Append("SOURCE: " & CType(objUpdateSourceRow("EV741_DESC"), String) & ", ")
                        End If
                    End If
                    ' Two-character family code from the update source; for example, "JE02" gives
                    ' "JE", and an empty source stays empty and matches no case.
                    Dim strSourceCode As String = If(strSource.Length >= 2, strSource.Substring(0, 2), strSource)
                    Select Case strSourceCode
                        ' MT rows show at most the source label.
                        Case "MT"
                            'object rows table on which not to display anything
                        Case "JE"
                            objText.Append(GetRowString(objSourceRow))
                    End Select
                    ' Every fragment ends in ", ", so the final two characters are dropped before
                    ' the length checks.
                    If objText.Length > 0 Then objText.Remove(objText.Length - 2, 2)
                    If objText.Length > 0 Then
                        ' Same 255-character cap, indexing and first-item tooltip as in
                        ' LoadToolbar.
                        If objText.Length > 255 Then objText.Remove(255, objText.Length - 255)
                        DisplayItemList.Add(New DisplayItem(objText.ToString, aintIndex))
                        'Create the default toolbar tooltip
                        If aintIndex = 1 Then DisplayItemToolTip = objText.ToString
                        aintIndex += 1
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            atbl.DefaultView.RowFilter = String.Empty
        End Try
    End Sub
    ''' <summary>
    ''' Returns a row-range fragment only for tables that have a LastRow column; FirstRow is read on
    ''' the assumption that it exists alongside. A single-row span gives an empty string, while
    ''' FirstRow 3 and LastRow 7 give "Rows 3 - 7, ".
    ''' </summary>
    Private Function GetRowString(ByVal aobjRow As DataRow) As String
        Dim intFirstRow As Integer, intLastRow As Integer
        Dim objText As New StringBuilder
        With aobjRow
            If .ContainsColumn("LastRow") Then
                intFirstRow = DenullInteger(.Item("FirstRow"))
                intLastRow = DenullInteger(.Item("LastRow"))
                If intFirstRow <> intLastRow Then
                    objText.Append("Rows " & intFirstRow & " - " & intLastRow & ", ")
                End If
            End If
        End With
        Return objText.ToString
    End Function
    ''' <summary>
    ''' Builds the account-range fragment followed by the account type and any of the twelve
    ''' analysis values that are set. Each piece ends in ", " for the caller to trim.
    ''' </summary>
    Private Function GetGLString(ByVal aobjRow As DataRow) As String
        Dim strBegAcct As String, strBegSubAcct As String, strEndAcct As String, strEndSubAcct As String, blnSingle As Boolean
        Dim objText As New StringBuilder
        With aobjRow
            strBegAcct = DenullString(.Item("BegAcct"))
            strBegSubAcct = DenullString(.Item("BegSubAcct"))
            ' Account and sub-account are joined with a space and trimmed, so an account "1000"
            ' with no sub-account yields "1000, ".
            If strBegAcct <> String.Empty OrElse strBegSubAcct <> String.Empty Then
                blnSingle = True
                objText.Append(((strBegAcct & " " & strBegSubAcct).Trim) & ", ")
            End If
            strEndAcct = DenullString(.Item("EndAcct"))
            strEndSubAcct = DenullString(.Item("EndSubAcct"))
            ' The end of the range is shown only when it is present and differs from the
            ' beginning. For example, begin "1000" and end "1999" turn "1000, " into "1000 - 1999,
            ' ", while an end-only range stands alone.
            If (strEndAcct <> String.Empty OrElse strEndSubAcct <> String.Empty) AndAlso (strEndAcct <> strBegAcct OrElse strEndSubAcct <> strBegSubAcct) Then
                If blnSingle Then
                    ' This removes the ", " just appended for the beginning account so that the
                    ' dash joins the two ends.
                    objText.Remove(objText.Length - 2, 2)
                    objText.Append(" - ")
                End If
                objText.Append((strEndAcct & " " & strEndSubAcct).Trim & ", ")
            End If
            Dim strValue As String, strDesc As String
            'IT 35484     GLTypes now a classifer 47
            strValue = DenullString(.Item("GLAcctType"))
            If strValue <> String.Empty Then
                strDesc = "GL ACCOUNT TYPE"
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")
            End If
            ' Analysis values 1 to 12 each take their label from GetAALabel with the slot number.
            ' Empty slots add nothing.
            strValue = DenullString(.Item("GLAcctAnalysis1"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 1)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")

            End If
            strValue = DenullString(.Item("GLAcctAnalysis2"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 2)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")

            End If
            strValue = DenullString(.Item("GLAcctAnalysis3"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 3)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")


            End If
            ' Slot 4 follows the same pattern: label from GetAALabel, quotes removed, trailing
            ' separator.
            strValue = DenullString(.Item("GLAcctAnalysis4"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 4)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")


            End If
            strValue = DenullString(.Item("GLAcctAnalysis5"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 5)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")


            End If
            strValue = DenullString(.Item("GLAcctAnalysis6"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 6)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")


            End If
            ' Slot 7, handled the same way as the other analysis slots.
            strValue = DenullString(.Item("GLAcctAnalysis7"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 7)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")


            End If
            strValue = DenullString(.Item("GLAcctAnalysis8"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 8)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")

            End If
            strValue = DenullString(.Item("GLAcctAnalysis9"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 9)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")
            End If
            ' Slot 10, handled the same way.
            strValue = DenullString(.Item("GLAcctAnalysis10"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 10)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")
            End If
            strValue = DenullString(.Item("GLAcctAnalysis11"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 11)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")
            End If
            ' Slot 12 is the last analysis value read, and the text built so far is returned
            ' unchanged after it.
            strValue = DenullString(.Item("GLAcctAnalysis12"))
            If strValue <> String.Empty Then
                strDesc = GetAALabel("AA", 12)
                objText.Append(strDesc & ": " & strValue.Replace("'", "") & ", ")
            End If

        End With
        Return objText.ToString
    End Function
#End Region
End Class
