' Builds the general-ledger security filters for the spreadsheet add-in, assembles the defaults
' tables shown for a workbook, and keeps an optional text log. The security builders turn the
' level flags, lists and strings in the security settings into filter clauses: a parenthesized OR
' of allowed codes for union mode, an AND of IN lists otherwise, and an OR of "null or not
' allowed" tests for finding excluded rows. CheckExcludedAccounts applies that last filter with
' DataTable.Select and writes one error row per excluded account. LoadDefaults and LoadTaxDefaults
' build a keyed table with the workbook row first, then worksheet rows, then (general defaults
' only) column rows, and clear the shared view filters when done. The logging helpers share
' mblnLogging, mobjFS and mobjSW, so CreateFile must run before WriteToFile, and
' DisposeStreamwriter comes last.
Imports System.Text
Imports System.IO
Imports System.IO.File
Imports AddIns
Imports AddIns.DTO
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports showerror = GARSAZAOffice.ErrorHandler
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Excel
Imports Excel = Microsoft.Office.Interop.Excel
Imports MicrosoftIntergrationDTOs
Imports GARSAZAOffice.APIProxy

Partial Public Class SpreadSheetFunctions

    ''' <summary>
    ''' Union mode: returns the enabled levels' allowed-code clauses joined with OR inside one pair
    ''' of parentheses, or an empty string when no filter should apply. Each security string is
    ''' appended verbatim after IN, so it must already be a complete list the query accepts.
    ''' Example: levels 1 and 3 on with strings S1 and S3 gives "(GL001_SEC_CODE IN S1 OR
    ''' GL001_SEC_CODE_3 IN S3)".
    ''' </summary>
    Public Shared Function BuildWhereSQLForUnion(ByVal astrOrgCode As String, ByVal aobjGLSecuritySettings As AddIns.DTO.GLSecuritySettings) As String
        Dim strWhere As String
        Dim sb As New System.Text.StringBuilder
        Dim blnGLSecurityOn As Boolean
        Dim blnGLSecurityOn2 As Boolean
        Dim blnGLSecurityOn3 As Boolean
        Dim strGLSecurityString As String
        Dim strGLSecurityString2 As String
        Dim strGLSecurityString3 As String
        strWhere = ""
        ' This code builds a standard group security test for usage in resusable functions
        blnGLSecurityOn = aobjGLSecuritySettings.GLSecurityOn
        blnGLSecurityOn2 = aobjGLSecuritySettings.GLSecurityOn2
        blnGLSecurityOn3 = aobjGLSecuritySettings.GLSecurityOn3
        strGLSecurityString = aobjGLSecuritySettings.GLSecurityString
        strGLSecurityString2 = aobjGLSecuritySettings.GLSecurityString2
        strGLSecurityString3 = aobjGLSecuritySettings.GLSecurityString3
        ' With every level off, the builder stays empty and the empty string is returned.
        If blnGLSecurityOn OrElse blnGLSecurityOn2 OrElse blnGLSecurityOn3 Then
            ' If any enabled level has no security string, the whole result is empty rather than a
            ' partial OR of the other levels.
            If blnGLSecurityOn AndAlso strGLSecurityString = String.Empty Then
                Return strWhere
            End If
            If blnGLSecurityOn2 AndAlso strGLSecurityString2 = String.Empty Then
                Return strWhere
            End If
            If blnGLSecurityOn3 AndAlso strGLSecurityString3 = String.Empty Then
                Return strWhere
            End If
            If blnGLSecurityOn AndAlso strGLSecurityString <> String.Empty Then
                ' The separator is added only once a clause exists, so the first clause never
                ' starts with " OR ".
                If sb.Length > 0 Then
                    sb.Append(" OR ")
                End If
                sb.Append("GL001_SEC_CODE IN " & strGLSecurityString)
            End If
            If blnGLSecurityOn2 AndAlso strGLSecurityString2 <> String.Empty Then
                If sb.Length > 0 Then
                    sb.Append(" OR ")
                End If
                sb.Append("GL001_SEC_CODE_2 IN " & strGLSecurityString2)
            End If
            If blnGLSecurityOn3 AndAlso strGLSecurityString3 <> String.Empty Then
                If sb.Length > 0 Then
                    sb.Append(" OR ")
                End If
                sb.Append("GL001_SEC_CODE_3 IN " & strGLSecurityString3)
            End If
            ' At this point every enabled level has a non-empty string, so with any level on the
            ' builder always holds at least one clause.
            If sb.Length > 0 Then
                strWhere = "("
                strWhere = strWhere & sb.ToString
                strWhere = strWhere & ")"
            End If
        End If
        Return strWhere
    End Function

    ''' <summary>
    ''' Sends the row as a one-row table to the "GetVoidedInvoiceDataForRetrieveData" method, with
    ''' the org code as a query parameter. It then collects each distinct positive AR020_INVOICE
    ''' number from the reply. A reply with no return table yields an empty list, never Nothing.
    ''' </summary>
    Private Function GetVoidedInvoices(astrOrgCode As String, aobjRow As DataRow) As System.Collections.ArrayList
        Dim objArray As System.Collections.ArrayList
        Dim intInvoiceNo As Integer
        Dim objData As New EBMSSpreadsheetDataModel
        Dim objParams As New Dictionary(Of String, String)
        objParams.Add("astrOrgCode", astrOrgCode)
        objData.strMethodName = "GetVoidedInvoiceDataForRetrieveData"
        objData.tblInputDataTable = GetSingleRowTable(aobjRow)
        objData.objQueryParams = objParams
        objData = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(objData)
        ' Response validation happens before the return table is read, so a failed call is handled
        ' there rather than by the loop below.
        ValidateResponse(objData)
        If objData.tblReturnDataTable IsNot Nothing Then
            Dim tblInvoiceSource As DataTable = objData.tblReturnDataTable
            objArray = New System.Collections.ArrayList
            For Each RoMain As DataRow In tblInvoiceSource.Rows
                ' Null invoice values pass through DenullInteger and are then dropped by the "> 0"
                ' test, as are zero and negative numbers.
                intInvoiceNo = DenullInteger(RoMain("AR020_INVOICE"))
                If intInvoiceNo > 0 Then
                    ' Contains is a linear scan of the ArrayList, so the dedup costs grow with the
                    ' square of the row count; boxed Integers compare by value, so repeats are
                    ' skipped.
                    If objArray.Contains(intInvoiceNo) = False Then
                        objArray.Add(intInvoiceNo)
                    End If
                End If
            Next
        Else
            objArray = New System.Collections.ArrayList
        End If
        Return objArray
    End Function
    ''' <summary>
    ''' Non-union mode: ANDs together an IN list of allowed codes for each enabled level, and wraps
    ''' the result in parentheses. Union mode defers to BuildWhereSQLForUnion. Returns an empty
    ''' string when the settings are not constructed or security is disabled.
    ''' </summary>
    Private Function GetGLSecurityWhere(astrOrgCode As String) As String
        Dim strAnd As String
        Dim strWhere As String

        strWhere = ""
        strAnd = " AND "

        ' This code builds a standard group security test for usage in resusable functions
        strWhere = ""
        If IsNotConstructed(Me.GLSecuritySettings) Then
            Return strWhere
        End If
        If GLSecuritySettings.GLSecurityEnabled = True Then
            If GLSecuritySettings.IsUnion = True Then
                strWhere = BuildWhereSQLForUnion(astrOrgCode, GLSecuritySettings)
            Else
                If GLSecuritySettings.GLSecurityOn Then
                    ' An enabled level with no allowed codes adds a test for the literal '*NONE'
                    ' code and returns at once. Later levels are then not added, and this early
                    ' return also skips the parenthesis wrapping at the end.
                    If GLSecuritySettings.GLSecurityArray Is Nothing OrElse GLSecuritySettings.GLSecurityArray.Count = 0 Then
                        If strWhere.Length > 0 Then
                            strWhere &= strAnd
                        End If
                        strWhere &= "GL001_SEC_CODE = '*NONE'"
                        Return strWhere
                    End If
                    If strWhere.Length > 0 Then
                        strWhere &= strAnd
                    End If
                    ' Example: levels 1 and 2 enabled with codes gives "(GL001_SEC_CODE IN <list1>
                    ' AND GL001_SEC_CODE_2 IN <list2>)", where each list comes from CreateInList.
                    strWhere &= "GL001_SEC_CODE IN " & CreateInList(GLSecuritySettings.GLSecurityArray, True, True)
                End If
                If GLSecuritySettings.GLSecurityOn2 Then
                    If GLSecuritySettings.GLSecurityArray2 Is Nothing OrElse GLSecuritySettings.GLSecurityArray2.Count = 0 Then
                        If strWhere.Length > 0 Then
                            strWhere &= strAnd
                        End If
                        strWhere &= "GL001_SEC_CODE_2 = '*NONE'"
                        Return strWhere
                    End If
                    If strWhere.Length > 0 Then
                        strWhere &= strAnd
                    End If
                    strWhere &= "GL001_SEC_CODE_2 IN " & CreateInList(GLSecuritySettings.GLSecurityArray2, True, True)
                End If
                If GLSecuritySettings.GLSecurityOn3 Then
                    If GLSecuritySettings.GLSecurityArray3 Is Nothing OrElse GLSecuritySettings.GLSecurityArray3.Count = 0 Then
                        If strWhere.Length > 0 Then
                            strWhere &= strAnd
                        End If
                        strWhere &= "GL001_SEC_CODE_3 = '*NONE'"
                        Return strWhere
                    End If
                    If strWhere.Length > 0 Then
                        strWhere &= strAnd
                    End If
                    strWhere &= "GL001_SEC_CODE_3 IN " & CreateInList(GLSecuritySettings.GLSecurityArray3, True, True)
                End If
            End If
        End If
        If strWhere <> String.Empty Then
            strWhere = "(" & strWhere & ")"
        End If
        Return strWhere
    End Function

    ''' <summary>
    ''' Builds the inverse of the allowed-code filter, used to find rows that fall outside security.
    ''' For each enabled level with a non-empty code list, it adds "code IS NULL OR code NOT IN
    ''' list", and joins the levels with OR (strAnd holds " OR "). Levels with no codes add nothing,
    ''' and if no level contributes, the result is an empty string. Unlike GetGLSecurityWhere, there
    ''' is no check here that the settings object exists.
    ''' </summary>
    Private Function GetInvalidGLSecurityFilter() As String
        Dim strAnd As String
        Dim strWhere As String

        strWhere = ""
        strAnd = " OR "

        strWhere = ""
        If GLSecuritySettings.GLSecurityEnabled = True Then
            ' The opening parenthesis is added first, so "Length > 1" rather than "> 0" is the
            ' test for whether any clause has been added yet.
            strWhere = "("
            If GLSecuritySettings.GLSecurityOn Then
                If GLSecuritySettings.GLSecurityArray IsNot Nothing AndAlso GLSecuritySettings.GLSecurityArray.Count <> 0 Then
                    If strWhere.Length > 1 Then
                        strWhere &= strAnd
                    End If
                    strWhere &= "GL001_SEC_CODE IS NULL OR GL001_SEC_CODE NOT IN " & CreateInList(GLSecuritySettings.GLSecurityArray, True, True)
                End If
            End If
            If GLSecuritySettings.GLSecurityOn2 Then
                If GLSecuritySettings.GLSecurityArray2 IsNot Nothing AndAlso GLSecuritySettings.GLSecurityArray2.Count <> 0 Then
                    If strWhere.Length > 1 Then
                        strWhere &= strAnd
                    End If
                    strWhere &= "GL001_SEC_CODE_2 IS NULL OR GL001_SEC_CODE_2 NOT IN " & CreateInList(GLSecuritySettings.GLSecurityArray2, True, True)
                End If
            End If
            If GLSecuritySettings.GLSecurityOn3 Then
                If GLSecuritySettings.GLSecurityArray3 IsNot Nothing AndAlso GLSecuritySettings.GLSecurityArray3.Count <> 0 Then
                    If strWhere.Length > 1 Then
                        strWhere &= strAnd
                    End If
                    strWhere &= "GL001_SEC_CODE_3 IS NULL OR GL001_SEC_CODE_3 NOT IN " & CreateInList(GLSecuritySettings.GLSecurityArray3, True, True)
                End If
            End If
            ' A lone "(" means no level contributed, and it is dropped so that callers see an
            ' empty filter rather than an unbalanced one.
            If strWhere = "(" Then
                strWhere = ""
            Else
                strWhere &= ")"
            End If
        End If
        Return strWhere
    End Function
    Private Function BuildWhereSQLForExcludedAccounts(ByVal astrOrgCode As String, ByVal astrAccountSecurity1 As String, ByVal astrAccountSecurity2 As String, ByVal astrAccountSecurity3 As String) As String
        Dim sb As New System.Text.StringBuilder
        MessageBox.Show("need to use UPI" & GetCallStack)
        Exit Function
    End Function

    ''' <summary>
    ''' The parameters are ByRef, so the caller's five variables are replaced with new empty
    ''' builders; any other reference to the old builders keeps the old text.
    ''' </summary>
    Private Sub ResetStringbuilders(ByRef aobjSelectSQL As System.Text.StringBuilder, ByRef aobjFromSQL As System.Text.StringBuilder, ByRef aobjWhereSQL As System.Text.StringBuilder, ByRef aobjJoinSQL As System.Text.StringBuilder, ByRef aobjGroupBy As System.Text.StringBuilder)
        aobjSelectSQL = New System.Text.StringBuilder()
        aobjFromSQL = New System.Text.StringBuilder
        aobjWhereSQL = New System.Text.StringBuilder()
        aobjJoinSQL = New System.Text.StringBuilder
        aobjGroupBy = New System.Text.StringBuilder
    End Sub
    ''' <summary>
    ''' Opens the log file for writing only when logging is on: it appends to an existing file or
    ''' creates a new one, and records the mode used in mobjFileMode. Any failure switches
    ''' mblnLogging off, which turns WriteToFile and DisposeStreamwriter into no-ops for the rest of
    ''' the run.
    ''' </summary>
    Private Sub CreateFile()
        Dim strFileName As String
        strFileName = "C:\USLP900\EBMSSSLog.txt"
        Try
            If mblnLogging Then
                mobjFileMode = IO.FileMode.Append
                If File.Exists(strFileName) Then
                    Me.mobjFS = New FileStream(strFileName, mobjFileMode, FileAccess.Write)
                Else
                    Me.mobjFS = New FileStream(strFileName, FileMode.Create, FileAccess.Write)
                    mobjFileMode = IO.FileMode.Create
                End If
                ' The writer uses the system's default ANSI code page, so text that code page
                ' cannot represent is replaced when written.
                mobjSW = New StreamWriter(mobjFS, System.Text.Encoding.Default)
            End If
        Catch ex As Exception
            mblnLogging = False
        End Try
    End Sub
    ''' <summary>
    ''' Each line is flushed right away, so the file stays current even if the stream is never
    ''' closed. Write errors are swallowed and leave logging on.
    ''' </summary>
    Private Sub WriteToFile(astrText As String)
        Try
            If mblnLogging Then
                mobjSW.WriteLine(astrText)
                mobjSW.Flush()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Closes the writer before the underlying stream. Both were set by CreateFile, which must have
    ''' run with logging on; the flag itself is not cleared here.
    ''' </summary>
    Private Sub DisposeStreamwriter()
        If mblnLogging Then
            mobjSW.Close()
            mobjFS.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the defaults table for the active workbook, with one keyed row per level: the
    ''' workbook row (Code "*"), then worksheet rows (Type "S"), then column rows (Type "C").
    ''' FillDefaultsRow fills each row from its source record, and CustomizeDefaults adjusts the
    ''' finished table. Any exception is logged and Nothing is returned, and the shared view filters
    ''' are always cleared on the way out.
    ''' </summary>
    Public Function LoadDefaults(ByVal ThisApplication As Microsoft.Office.Interop.Excel.Application, ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook, ByVal atblWorkbook As DataTable, ByVal atblWorksheet As DataTable, ByVal atblColumns As DataTable, ByVal astrOrgCode As String, ByVal aobjSheetNames As System.Collections.Hashtable, ByVal ablnAll As Boolean, ByVal aobjType As AddIns.Constants.WorkbookType, Optional ByVal astrMode As String = "") As DataTable
        Dim objRange As Microsoft.Office.Interop.Excel.Range
        Dim tblOutput As DataTable
        Dim RoSheet As DataRow = Nothing
        Dim objRow As DataRow
        Dim strSheetName As String
        Dim strSheet As String
        Dim strWorkbook As String
        Dim blnNone As Boolean

        ' Mode "C" selects the active cell, "R" its row and "L" its column. Only the cell and
        ' column modes later read objRange.Column, so other modes can safely leave it Nothing.
        Select Case astrMode
            Case "C"
                objRange = ThisApplication.ActiveCell
            Case "R"
                objRange = ThisApplication.ActiveCell.EntireRow
            Case "L"
                objRange = ThisApplication.ActiveCell.EntireColumn
            Case Else
                objRange = Nothing
        End Select
        strSheet = GARSAZAWorkbook2.GetCodeName(ThisApplication.ActiveSheet)
        strWorkbook = aobjWorkbook.Name.ToString

        ' Add columns same as workbook.
        tblOutput = New DataTable
        Try
            ' Custom-data workbooks get org columns, and space and rate-structure workbooks get
            ' the booking columns, so the column set varies by workbook type.
            If aobjType = AddIns.Constants.WorkbookType.CustomData Then
                tblOutput.Columns.Add("Org")
                tblOutput.Columns.Add("COMP_ORG")
                tblOutput.Columns("COMP_ORG").DefaultValue = "N"
            End If
            tblOutput.Columns.Add("Source")
            tblOutput.Columns.Add("BegFYP")
            tblOutput.Columns.Add("EndFYP")
            tblOutput.Columns.Add("FiscalYrDifference")
            tblOutput.Columns.Add("FiscalPeriodDifference")
            tblOutput.Columns.Add("COMP_FYP")
            tblOutput.Columns("COMP_FYP").DefaultValue = "N"
            tblOutput.Columns.Add("UseTransInfo")
            tblOutput.Columns.Add("EventYDN")
            tblOutput.Columns.Add("Event")
            tblOutput.Columns.Add("UseEvent")
            tblOutput.Columns.Add("Contract")
            tblOutput.Columns.Add("UseContract")
            tblOutput.Columns.Add("UseEventType")
            tblOutput.Columns.Add("EventType")
            tblOutput.Columns.Add("UseCategory")
            tblOutput.Columns.Add("Category")
            tblOutput.Columns.Add("UseClass")
            tblOutput.Columns.Add("Class")
            tblOutput.Columns.Add("UseStatus")
            tblOutput.Columns.Add("StatusFrom")
            tblOutput.Columns.Add("StatusTo")
            tblOutput.Columns.Add("UseEndDate")
            tblOutput.Columns.Add("EndDateFrom")
            tblOutput.Columns.Add("EndDateTo")
            If aobjType = AddIns.Constants.WorkbookType.Spaces OrElse aobjType = AddIns.Constants.WorkbookType.RateStructure Then
                tblOutput.Columns.Add("UseUtilization")
                tblOutput.Columns.Add("UtilYDN")
                tblOutput.Columns.Add("UseBookSpace")
                tblOutput.Columns.Add("BookSpace")
                tblOutput.Columns.Add("UseRelatedSpace")
                tblOutput.Columns.Add("RelatedSpace")
                tblOutput.Columns.Add("UseSpaceType")
                tblOutput.Columns.Add("SpaceType")
                tblOutput.Columns.Add("UseBookType")
                tblOutput.Columns.Add("BookType")
                tblOutput.Columns.Add("UseUsage")
                tblOutput.Columns.Add("Usage")
                tblOutput.Columns.Add("UseCapacity")
                tblOutput.Columns.Add("Capacity")
                tblOutput.Columns.Add("UseBookStatus")
                tblOutput.Columns.Add("BookStatusFrom")
                tblOutput.Columns.Add("BookStatusTo")
                tblOutput.Columns.Add("UseBookDate")
                tblOutput.Columns.Add("BookDateFrom")
                tblOutput.Columns.Add("BookDateTo")
            End If
            tblOutput.Columns.Add("Description")
            tblOutput.Columns.Add("Type")
            tblOutput.Columns.Add("Name")
            tblOutput.Columns.Add("Code")
            Dim dcs(1) As DataColumn
            dcs(0) = tblOutput.Columns("Type")
            dcs(1) = tblOutput.Columns("Code")
            ' Type plus Code is the key, so adding a second row with the same pair throws; the
            ' outer Catch then logs it and the method returns Nothing. Key columns also refuse
            ' nulls.
            tblOutput.PrimaryKey = dcs
            ' Add the rows.
            ' Use sheet data rows as master
            ' Workbook row first.
            Try
                ' An empty workbook table makes Item(0) throw; that is logged, RoSheet stays
                ' Nothing, and the table simply has no workbook row.
                RoSheet = atblWorkbook.Rows.Item(0)
            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            End Try
            If RoSheet Is Nothing OrElse RoSheet.RowState = DataRowState.Deleted Then
            Else
                objRow = tblOutput.NewRow
                ' Type is not set here; FillDefaultsRow is passed "W", and because the key column
                ' rejects nulls, Rows.Add succeeds only once Type has a value.
                objRow("Code") = "*"
                objRow("Name") = strWorkbook
                FillDefaultsRow(tblOutput, "W", objRow, RoSheet, aobjType, blnNone)
                tblOutput.Rows.Add(objRow)
            End If

            ' Worksheet rows second.
            If ablnAll Then
                ' The worksheet table's DefaultView is shared state, so this filter also affects
                ' other readers until the Finally block clears it.
                atblWorksheet.DefaultView.RowFilter = ""
            Else
                ' Limits the list to the active sheet, matched by its code name from GetCodeName.
                atblWorksheet.DefaultView.RowFilter = "ID = '" & strSheet & "'"
            End If
            For Each RoView As DataRowView In atblWorksheet.DefaultView
                RoSheet = RoView.Row
                If RoSheet.RowState = DataRowState.Deleted Then
                Else
                    objRow = tblOutput.NewRow
                    ' Type S is Worksheet.
                    objRow("Type") = "S"
                    ' The display name is looked up in the sheet-name hashtable by sheet ID; an ID
                    ' missing from the hashtable leaves Name null.
                    objRow("Name") = aobjSheetNames.Item(DenullString(RoSheet("ID")))
                    objRow("Code") = CStr(RoSheet("ID"))
                    objRow("Description") = DenullString(RoSheet("Title"))
                    FillDefaultsRow(tblOutput, "S", objRow, RoSheet, aobjType, blnNone)
                    tblOutput.Rows.Add(objRow)
                End If
            Next

            ' Columns third.
            If ablnAll Then
                atblColumns.DefaultView.RowFilter = ""
            ElseIf astrMode = "C" Then
                ' Cell and column modes both narrow to the active sheet and the range's column
                ' number; row mode takes every column record of the sheet.
                atblColumns.DefaultView.RowFilter = "Sheet = '" & strSheet & "' AND Column = " & CStr(objRange.Column)
            ElseIf astrMode = "R" Then
                atblColumns.DefaultView.RowFilter = "Sheet = '" & strSheet & "'"
            ElseIf astrMode = "L" Then
                atblColumns.DefaultView.RowFilter = "Sheet = '" & strSheet & "' AND Column = " & CStr(objRange.Column)
            ElseIf astrMode = "W" OrElse astrMode = "S" Then
                ' Workbook and sheet modes filter on the fixed sheet value 'XX', so only column
                ' records stored under that sheet are listed. Any other mode leaves the view's
                ' current filter unchanged.
                atblColumns.DefaultView.RowFilter = "Sheet = 'XX'"
            End If
            For Each RoView As DataRowView In atblColumns.DefaultView
                ' The new row is created before the deletion check; for a deleted record it is
                ' simply never added.
                objRow = tblOutput.NewRow
                RoSheet = RoView.Row
                If RoSheet.RowState = DataRowState.Deleted Then
                    ' Not deleting.
                Else
                    strSheetName = DenullString(aobjSheetNames.Item(RoSheet("Sheet")))
                    ' Type C is Column.
                    objRow("Type") = "C"
                    objRow("Code") = RoSheet("ID")
                    objRow("Description") = DenullString(RoSheet("Title"))
                    If ablnAll Then
                        ' Name takes the form "<sheet name>, <column letter>", for example
                        ' "Budget, D" for column 4 of a sheet named Budget.
                        objRow("Name") = strSheetName & ", " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(RoSheet("Column")))
                    Else
                        objRow("Name") = strSheetName & ", " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(RoSheet("Column")))
                    End If
                    objRow("Source") = DenullString(RoSheet("Source"))
                    FillDefaultsRow(tblOutput, "C", objRow, RoSheet, aobjType, blnNone)
                    tblOutput.Rows.Add(objRow)
                End If
            Next

            CustomizeDefaults(tblOutput, astrOrgCode, aobjType, astrMode)
            Return tblOutput
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' These run on success, failure and return alike, so the caller's tables are left
            ' unfiltered.
            atblColumns.DefaultView.RowFilter = ""
            atblWorksheet.DefaultView.RowFilter = ""
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Tax version of LoadDefaults: it uses tax columns (book and date range), includes only the
    ''' workbook row and worksheet rows, and fills them with FillTaxDefaultsRow before calling
    ''' CustomizeTaxDefaults. It shares the same key, error handling and view-filter reset.
    ''' </summary>
    Function LoadTaxDefaults(ByVal ThisApplication As Microsoft.Office.Interop.Excel.Application, ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook, ByVal atblWorkbook As DataTable, ByVal atblWorksheet As DataTable, ByVal atblColumns As DataTable, ByVal astrOrgCode As String, ByVal aobjSheetNames As System.Collections.Hashtable, ByVal ablnAll As Boolean, ByVal aobjType As AddIns.Constants.WorkbookType, Optional ByVal astrMode As String = "") As DataTable
        Dim tblOutput As DataTable
        Dim RoSheet As DataRow = Nothing
        Dim objRow As DataRow
        Dim strSheet As String
        Dim strWorkbook As String
        Dim blnNone As Boolean

        strSheet = GARSAZAWorkbook2.GetCodeName(ThisApplication.ActiveSheet)
        strWorkbook = aobjWorkbook.Name

        ' Add columns same as workbook.
        tblOutput = New DataTable
        Try
            tblOutput.Columns.Add("Book")
            tblOutput.Columns.Add("UseDate")
            tblOutput.Columns.Add("BegDate")
            tblOutput.Columns.Add("EndDate")
            tblOutput.Columns.Add("Description")
            tblOutput.Columns.Add("Type")
            tblOutput.Columns.Add("Name")
            tblOutput.Columns.Add("Code")
            Dim dcs(1) As DataColumn
            dcs(0) = tblOutput.Columns("Type")
            dcs(1) = tblOutput.Columns("Code")
            tblOutput.PrimaryKey = dcs
            ' Add the rows.
            ' Use sheet data rows as master
            ' Workbook row first.
            Try
                RoSheet = atblWorkbook.Rows.Item(0)
            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            End Try
            If RoSheet Is Nothing OrElse RoSheet.RowState = DataRowState.Deleted Then
            Else
                objRow = tblOutput.NewRow
                objRow("Code") = "*"
                objRow("Name") = strWorkbook
                FillTaxDefaultsRow(tblOutput, "W", objRow, RoSheet, aobjType, blnNone)
                tblOutput.Rows.Add(objRow)
            End If

            ' Worksheet rows second.
            If ablnAll Then
                atblWorksheet.DefaultView.RowFilter = ""
            Else
                atblWorksheet.DefaultView.RowFilter = "ID = '" & strSheet & "'"
            End If
            For Each RoView As DataRowView In atblWorksheet.DefaultView
                RoSheet = RoView.Row
                If RoSheet.RowState = DataRowState.Deleted Then
                Else
                    objRow = tblOutput.NewRow
                    ' Type S is Worksheet.
                    objRow("Type") = "S"
                    objRow("Name") = aobjSheetNames.Item(DenullString(RoSheet("ID")))
                    objRow("Code") = CStr(RoSheet("ID"))
                    objRow("Description") = DenullString(RoSheet("Title"))
                    FillTaxDefaultsRow(tblOutput, "S", objRow, RoSheet, aobjType, blnNone)
                    tblOutput.Rows.Add(objRow)
                End If
            Next

            CustomizeTaxDefaults(tblOutput, astrOrgCode, aobjType)
            Return tblOutput
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            atblColumns.DefaultView.RowFilter = ""
            atblWorksheet.DefaultView.RowFilter = ""
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True when the list text contains "*NONE" anywhere. It sets ablnNoneOnly to True when
    ''' the text has no comma (taken as a single entry) and to False otherwise. Example: "'*NONE'"
    ''' gives True/True, while "'A','*NONE'" gives True/False. When the text has no "*NONE",
    ''' ablnNoneOnly is left as the caller passed it.
    ''' </summary>
    Public Shared Function ContainsNoneSelection(ByVal astrValues As String, ByRef ablnNoneOnly As Boolean) As Boolean
        If astrValues.IndexOf("*NONE") < 0 Then
            Return False
        Else
            If astrValues.IndexOf(","c) < 0 Then
                ablnNoneOnly = True
            Else
                ablnNoneOnly = False
            End If
            Return True
        End If
    End Function
    ''' <summary>
    ''' Adds one error row for each data row whose account falls outside GL security, optionally
    ''' narrowed by the caller's extra filter. Matching rows are found with DataTable.Select, so the
    ''' combined filter must be valid DataColumn expression syntax, and the results are sorted by
    ''' the table's account column.
    ''' </summary>
    Private Sub CheckExcludedAccounts(ByVal astrOrgCode As String, ByVal atblErrors As DataTable, ByVal ThisApplication As Microsoft.Office.Interop.Excel.Application, ByVal aobjRow As DataRow, ByVal atblData As DataTable, ByVal astrTable As String, Optional ByVal astrWhere As String = "")
        ' Look for accounts that are excluded based on account security.
        If atblData Is Nothing OrElse Not mobjGLSecuritySettings.GLSecurityEnabled Then Exit Sub
        Dim strWhere As String
        Dim strAccount As String = Nothing
        Dim strSubAccount As String = Nothing
        Dim RoData As DataRow
        Dim roError As DataRow

        ' In union mode an empty filter ends the check with no errors added. In non-union mode an
        ' empty filter from GetInvalidGLSecurityFilter is kept, and the caller's clause alone then
        ' decides which rows are reported.
        If mobjGLSecuritySettings.IsUnion Then
            strWhere = BuildWhereSQLForExcludedAccounts(astrOrgCode, mobjGLSecuritySettings.GLSecurityString, mobjGLSecuritySettings.GLSecurityString2, mobjGLSecuritySettings.GLSecurityString3)
            If strWhere = String.Empty Then
                Exit Sub
            End If
        Else
            ' Get where clause for not in list.
            strWhere = GetInvalidGLSecurityFilter()
        End If

        If astrWhere <> String.Empty Then
            If strWhere = String.Empty Then
                ' Replace removes every case-sensitive occurrence of "WHERE", not just a leading
                ' keyword, so a lowercase "where" would stay in the expression.
                strWhere = astrWhere.Replace("WHERE", String.Empty)
            Else
                strWhere &= " AND " & astrWhere.Replace("WHERE", String.Empty)
            End If
        End If
        ' Picks the account and sub-account columns for the source table; note GL010 names its
        ' sub-account column GL010_ACCOUNT_SUB.
        Select Case astrTable
            Case "GL101"
                strAccount = "GL101_ACCOUNT"
                strSubAccount = "GL101_SUB_ACCOUNT"
            Case "GL111"
                strAccount = "GL111_ACCOUNT"
                strSubAccount = "GL111_SUB_ACCOUNT"
            Case "GL010"
                strAccount = "GL010_ACCOUNT"
                strSubAccount = "GL010_ACCOUNT_SUB"
        End Select
        For Each RoData In atblData.Select(strWhere, strAccount)
            roError = atblErrors.NewRow
            roError("SHEET") = DenullString(mobjSheetNames(aobjRow("Sheet")))
            roError("ROW") = aobjRow("Row")
            roError("COLUMN") = aobjRow("Column")
            ' CELL joins the column letter and row number, so column 3 of row 12 becomes "C12".
            roError("CELL") = GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(aobjRow("Column"))) & CStr(aobjRow("Row"))
            roError("ERROR") = "GL ACCOUNT EXCLUDED BY GL SECURITY"
            ' The account and sub-account are joined with a space and trimmed, so an empty
            ' sub-account gives "Cash (1000)" rather than "Cash (1000 )".
            roError("DESC") = CStr(RoData("GL001_DESC")) & " (" & (CStr(RoData(strAccount)) & " " & CStr(RoData(strSubAccount))).Trim & ")"
            atblErrors.Rows.Add(roError)
        Next

    End Sub
End Class
