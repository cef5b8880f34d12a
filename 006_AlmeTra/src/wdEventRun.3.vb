' Fetches spreadsheet data from the remote data service and writes it into the open Excel
' workbook. RetrieveSpreadsheetData sends a batch of requested cells, along with values from
' mobjDocInfo, and returns the filled table, or a copy of the request when no table comes back.
' UpdateExcel takes the list of returned tables and merges the entries that target the same sheet,
' row and column. It then makes protected sheets writable from code and writes each cell with
' calculation set to manual. Last it calls CreateTables for the ranged results in
' mobjTableResults, and a full recalculation runs at the end even if a write throws.
Imports AddIns.DocProperty.DocProperty
Imports AddIns.Constants

Partial Public Class wdEventRun
    Inherits USIExcelBaseForm

#Region " Windows Form Designer generated code "

#End Region

#Region "Retrievals"
    ''' <summary>
    ''' Returns True only for the exact source codes listed below; comparison is case-sensitive, so
    ''' "gl010" gives False.
    ''' </summary>
    Private Function IsGLSummarySource(ByVal astrSource As String) As Boolean
        Select Case astrSource
            Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090" _
           , "GL110", "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190" _
           , "GL200", "GL205", "GL210", "GL215", "GL220", "GL225" _
           , "BT010", "BT012", "BT014", "BT015", "BT020", "BT022", "BT024", "BT025", "BT030", "BT032", "BT034", "BT035", "BT040", "BT042", "BT044", "BT045" _
           , "JE010", "JE012", "JE014", "JE015", "JE020", "JE022", "JE024", "JE025"
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Sizes a batch from the total number of retrievals. Below 100 rows the batch is 25, from 100
    ''' to 999 it stays 50, from 1000 up it is a fiftieth of the count, and it is capped at 500. For
    ''' example, 1000 rows give 20, 12000 give 240, and 30000 give 600, which is capped to 500. An
    ''' empty view keeps 50.
    ''' </summary>
    Private Function GetMaxRetrievalsPerCall(ByVal dvRetrievals As DataView) As Integer
        Dim intMaxRetrievals As Integer = 50

        If dvRetrievals.Count > 0 Then
            If dvRetrievals.Count >= 1000 Then
                intMaxRetrievals = CInt(dvRetrievals.Count / 50)
            ElseIf dvRetrievals.Count < 100 Then
                intMaxRetrievals = 25
            End If
        End If

        If intMaxRetrievals > 500 Then
            intMaxRetrievals = 500
        End If

        Return intMaxRetrievals
    End Function

    ''' <summary>
    ''' Sends one batch of retrieval rows to the service and returns the answered table.
    ''' atblTaxDrillDown is overwritten only when a return table arrives; otherwise it keeps what
    ''' the caller passed in.
    ''' </summary>
    Private Function RetrieveSpreadsheetData(ByVal atblRetrievalTable As DataTable, ByVal aintValue As Integer, ByRef atblTaxDrillDown As DataTable) As DataTable
        Dim objSpreadsheetDataModel As AddIns.DTO.EBMSSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel()
        Dim objQueryParams As Dictionary(Of String, String) = New Dictionary(Of String, String)
        Dim tblReturnTable As DataTable

        objQueryParams = New Dictionary(Of String, String)
        If objSpreadsheetDataModel Is Nothing Then objSpreadsheetDataModel = New AddIns.DTO.EBMSSpreadsheetDataModel

        objSpreadsheetDataModel.strMethodName = "RetrieveSpreadsheetDataSet"
        objSpreadsheetDataModel.strOrgCode = mstrOrgCode
        objSpreadsheetDataModel.tblInputDataTable = atblRetrievalTable

        ' Query parameters are read from the document's info collection; null entries become empty
        ' strings or zero through the Denull helpers.
        objQueryParams.Add("WorkbookType", mobjType)
        objQueryParams.Add("DocSubject", DenullString(mobjDocInfo("DocSubject")))
        objQueryParams.Add("DocMeeting", DenullInteger(mobjDocInfo("Meeting")))
        objQueryParams.Add("DocEventID", DenullInteger(mobjDocInfo("EventID")))
        objQueryParams.Add("DocQuoteSeq", DenullInteger(mobjDocInfo("QuoteSeq")))
        objQueryParams.Add("DocDescription", DenullString(mobjDocInfo("Description")))
        objQueryParams.Add("DocIssue", DenullInteger(mobjDocInfo("Issue")))
        objQueryParams.Add("DocAccountCode", DenullString(mobjDocInfo("AccountCode")))
        objQueryParams.Add("DocFunctionID", DenullInteger(mobjDocInfo("FucntionID")))
        objSpreadsheetDataModel.objQueryParams = objQueryParams

        objSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objSpreadsheetDataModel)
        ' A return table with no columns counts as empty, and ReturnTableIsEmpty shows the
        ' service's error message in that case.
        If Not ReturnTableIsEmpty(objSpreadsheetDataModel) Then
            If objSpreadsheetDataModel.tblReturnDataTable IsNot Nothing Then
                tblReturnTable = objSpreadsheetDataModel.tblReturnDataTable
                atblTaxDrillDown = objSpreadsheetDataModel.tblTaxDrillDown
            End If
        End If

        ' If no table came back, the caller gets a copy of the request, so the caller never
        ' receives Nothing.
        If IsNotConstructed(tblReturnTable) Then
            tblReturnTable = atblRetrievalTable.Copy()
        End If

        Return tblReturnTable
    End Function
    ''' <summary>
    ''' True only when a return table exists but has no columns. A missing table gives False, so the
    ''' caller falls back to copying the request instead.
    ''' </summary>
    Public Shared Function ReturnTableIsEmpty(ByVal aobjSpreadsheetDataModel As AddIns.DTO.EBMSSpreadsheetDataModel) As Boolean
        If IsConstructed(aobjSpreadsheetDataModel.tblReturnDataTable) Then
            If aobjSpreadsheetDataModel.tblReturnDataTable.Columns.Count = 0 Then
                ValidateResponse(aobjSpreadsheetDataModel)
                Return True
            End If
        End If

        Return False
    End Function
    ''' <summary>
    ''' Shows the service's error text in a message box, and does nothing when the model or its
    ''' message is missing or empty.
    ''' </summary>
    Private Shared Sub ValidateResponse(ByVal aobjSpreadsheetDataModel As AddIns.DTO.EBMSSpreadsheetDataModel)
        If IsConstructed(aobjSpreadsheetDataModel) Then
            If IsNotNullOrEmpty(aobjSpreadsheetDataModel.strErrorMessage) Then
                Utils.MsgBox(aobjSpreadsheetDataModel.strErrorMessage, MessageBoxButtons.OK, "Communication Error")
            End If
        End If
    End Sub
#End Region
#Region "Fill in with new data"
    ''' <summary>
    ''' Merges all retrieval results into one table keyed by sheet code name, row and column. It
    ''' then writes them into the workbook and fills the named table ranges.
    ''' </summary>
    Private Sub UpdateExcel(ByVal aobjRetrievalResults As List(Of DataTable))
        Dim drvRow As DataRowView
        Dim dr As DataRow
        Dim strSheet As String
        Dim strValue As String
        Dim strSort As String
        Dim intCol As Integer
        Dim intRow As Integer
        Dim decSum As Decimal
        Dim colNames As Hashtable = New Hashtable()
        Dim intIdx As Integer
        Dim resultsTable As DataTable
        Dim colKey As DataColumn()

        lblProgress.Text = USIOffice.Phrases.LookUp(1324)
        System.Windows.Forms.Application.DoEvents()

        Dim wksht As Microsoft.Office.Interop.Excel.Worksheet
        Dim objCalculation As Microsoft.Office.Interop.Excel.XlCalculation
        Dim objSheets As Object
        ' Maps each worksheet's code name to its tab name, because results identify sheets by code
        ' name while SetValue needs the tab name.
        For intIdx = 1 To ThisApplication.Worksheets.Count Step +1
            colNames.Add(USIWorkbook2.GetCodeName(CType(ThisApplication.Worksheets(intIdx), Microsoft.Office.Interop.Excel.Worksheet)), CType(ThisApplication.Worksheets(intIdx), Microsoft.Office.Interop.Excel.Worksheet).Name)
        Next

        resultsTable = New DataTable()
        resultsTable.Columns.Add("Sheet")
        resultsTable.Columns.Add("Row")
        resultsTable.Columns.Add("Column")
        resultsTable.Columns.Add(New DataColumn("Value", GetType(Object)))
        colKey = {resultsTable.Columns("Sheet"), resultsTable.Columns("Row"), resultsTable.Columns("Column")}
        resultsTable.PrimaryKey = colKey

        For Each objData As DataTable In aobjRetrievalResults
            ' Sorting decides which entry arrives first for a cell: higher Type first, then by
            ' Sequence and SubSequence. The first value is kept as the base and later ones are
            ' combined onto it.
            strSort = "Type DESC, Sheet ASC, Row ASC, Column ASC, Sequence ASC"
            If objData.Columns.Contains("SubSequence") Then strSort += ", SubSequence ASC"
            objData.DefaultView.Sort = strSort
            For Each drvRow In objData.DefaultView
                strSheet = CStr(drvRow("Sheet"))
                intCol = CInt(drvRow("Column"))
                intRow = CInt(drvRow("Row"))
                dr = resultsTable.Rows.Find(New Object() {strSheet, intRow, intCol})
                If dr Is Nothing Then
                    dr = resultsTable.NewRow()
                    dr("Sheet") = strSheet
                    dr("Row") = intRow
                    dr("Column") = intCol
                    resultsTable.Rows.Add(dr)
                End If
                If dr.IsNull("Value") Then
                    dr("Value") = drvRow("Value")
                Else
                    ' Later non-null values are combined onto the existing one. Two numbers are
                    ' added, so 10 and 5.5 give 15.5. A number followed by text becomes the number
                    ' in N2 format plus a space and the text, so 10 and "abc" give "10.00 abc".
                    ' Every other pair is joined with a space.
                    If Not drvRow.Row.IsNull("Value") Then
                        If CBool(ValueIsDecimal(dr("Value"))) Then
                            If CBool(ValueIsDecimal(drvRow("Value"))) Then
                                decSum = DenullDecimal(dr("Value")) + DenullDecimal(drvRow("Value"))
                                dr("Value") = decSum
                            Else
                                strValue = CDec(dr("Value")).ToString("N2") & " " & DenullString(drvRow("Value"))
                                dr("Value") = strValue
                            End If
                        Else
                            If CBool(ValueIsDecimal(drvRow("Value"))) Then
                                strValue = CStr(dr("Value")) & " " & DenullString(drvRow("Value"))
                                dr("Value") = strValue
                            Else
                                strValue = CStr(dr("Value")) & " " & DenullString(drvRow("Value"))
                                dr("Value") = strValue
                            End If
                        End If
                    End If
                End If
            Next
        Next


        For Each objSheets In ThisApplication.Worksheets
            If TypeOf objSheets Is Microsoft.Office.Interop.Excel.Worksheet Then
                wksht = CType(objSheets, Microsoft.Office.Interop.Excel.Worksheet)

                ' Sheets that report protection are protected again with UserInterfaceOnly set, so
                ' code can write to them while users still cannot. If this fails, the method
                ' leaves before any cell is written.
                If USIWorkbook2.CheckWorksheetProtection(wksht) Then
                    Try
                        wksht.Protect(, , , , True, , , , , , , , , , , )
                    Catch eProtectException As Exception
                        Utils.MsgBox(USIOffice.Phrases.LookUp(1326), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1327))
                        Exit Sub
                    End Try
                End If
            End If
        Next

        ' The current calculation mode is saved and switched to manual, so the sheet does not
        ' recalculate after every cell write. The Finally block below restores it.
        Try
            objCalculation = ThisApplication.Calculation
            ThisApplication.Calculation = Microsoft.Office.Interop.Excel.XlCalculation.xlCalculationManual

        Catch ex As Exception
        End Try

        Try
        For Each dr In resultsTable.Rows
            intCol = CInt(dr("Column"))
            intRow = CInt(dr("Row"))
            strSheet = CStr(colNames(CStr(dr("Sheet"))))
            strValue = DenullString(dr("Value"))
            USIWorkbook2.SetValue(ThisApplication, strSheet, intRow, intCol, strValue)
        Next

        ' Table ranges are filled after the single cells, inside the same manual-calculation
        ' window.
        CreateTables(mobjTableResults)

        Finally
            Try
                ThisApplication.CalculateFull()
                ThisApplication.Calculation = objCalculation

            Catch ex As Exception
            End Try
        End Try

        ' Reports completion. It is not reached when the protection step exits early, and it is
        ' skipped if a write throws.
        lblProgress.Text = USIOffice.Phrases.LookUp(1325)
    End Sub
    ''' <summary>
    ''' Returns a boxed Boolean, so callers wrap it in CBool. Empty or null is False, a Decimal is
    ''' True, and any other value is True only when its text passes the numeric check.
    ''' </summary>
    Private Function ValueIsDecimal(ByVal aobjValue As Object) As Object
        If DenullString(aobjValue) = String.Empty Then
            Return False
        Else
            If TypeOf aobjValue Is Decimal Then
                Return True
            Else
                Dim strXXV As String = DenullString(aobjValue)

                If strXXV.Length > 0 AndAlso AddIns.Util.DataUtil.IsNumeric(strXXV) Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Walks the SortedList in key order, where each key is a range name or address. Each target
    ''' range is collapsed first. DataTable entries are then inserted as rows, and string entries
    ''' are written as a single value into the range.
    ''' </summary>
    Private Sub CreateTables(ByVal aobjTableResults As SortedList)
        Dim intIdx As Integer
        Dim astrID As String
        Dim atblData As DataTable

        For intIdx = 0 To aobjTableResults.Count - 1
            astrID = CStr(aobjTableResults.GetKey(intIdx))
            CollapseTable(astrID)
            If TypeOf aobjTableResults.GetByIndex(intIdx) Is DataTable Then
                atblData = CType(aobjTableResults.GetByIndex(intIdx), DataTable)
                InsertTableData(astrID, atblData)
            ElseIf TypeOf aobjTableResults.GetByIndex(intIdx) Is String Then
                Dim objRange As Microsoft.Office.Interop.Excel.Range = ThisApplication.Range(astrID)
                objRange.Value = CStr(aobjTableResults.GetByIndex(intIdx))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes a DataTable starting at the top-left cell of the named range, and then records the
    ''' table's end cell against that range name.
    ''' </summary>
    Private Sub InsertTableData(ByVal astrID As String, ByVal atblData As DataTable)
        Dim astrValue As Object
        Dim intCol As Integer
        Dim intRow As Integer
        Dim atblColumn As DataColumn
        Dim atblRow As DataRow
        Dim blnUsedArray As Boolean
        Dim objRange As Microsoft.Office.Interop.Excel.Range = ThisApplication.Range(astrID)
        Dim objBaseSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim intRowOffSet As Integer

        objBaseSheet = objRange.Worksheet
        intRowOffSet = 0

        ' For more than one row, that many sheet rows are inserted at the range's row so the data
        ' does not overwrite what lies below. A single row uses the existing row. An empty table
        ' returns without setting an end cell.
        If atblData.Rows.Count > 1 Then
            InsertNewRows(objBaseSheet, objRange.Row + intRowOffSet, atblData.Rows.Count)
        ElseIf atblData.Rows.Count = 0 Then
            Exit Sub
        End If

        ' The bulk array write is tried first. If it returns False or throws, the data is written
        ' cell by cell instead.
        Try
            If WriteUsingArray(atblData, objBaseSheet, objRange) Then blnUsedArray = True

        Catch exInvalidArgument As Exception
            blnUsedArray = False
        End Try

        If Not blnUsedArray Then
            For intRow = 0 To atblData.Rows.Count - 1
                atblRow = atblData.Rows(intRow)
                intCol = 0
                For Each atblColumn In atblData.Columns
                    astrValue = atblRow(atblColumn)
                    ' Cells holding the marker "XYZEmptyZYX" are skipped, so whatever is already
                    ' in that sheet cell stays.
                    If Not DenullString(astrValue) = "XYZEmptyZYX" Then
                        objRange.Offset(intRowOffSet, intCol).Value = astrValue
                    End If
                    intCol += 1
                Next
                intRowOffSet += 1

            Next
        Else
            ' After an array write, the row and column counts are set to match where the loop
            ' would have ended. A table with no columns is treated as one column wide.
            intRowOffSet = atblData.Rows.Count
            intCol = atblData.Columns.Count
            If intCol = 0 Then intCol = 1
        End If
        ' The end cell is the last written row and column relative to the start. For example, 3
        ' rows by 4 columns starting at B5 give offset (2,3), which is E7.
        SetTableEndCell(objRange.Offset(intRowOffSet - 1, intCol - 1), astrID)

    End Sub
#End Region

End Class
