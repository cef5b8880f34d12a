' Turns mapped worksheet rows into journal entry header, detail and tax tables and posts them
' through an internal service call. ExportJournalEntry filters the update map to one sheet and has
' InitializeJEData fill a template detail row. GetSkippedRows then lists the rows to leave out,
' and the main loop copies cell values, chosen by source code, into a fresh copy of the template
' for each remaining row. Headers are kept one per organization code in a SortedList, and
' GetNextJESequence numbers the lines within each header. After the loop the headers are totalled
' and handed to CallJournalEntryUpdate, which counts each successful post in mintJECount.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports AddIns
Imports AddIns.DTO
Partial Public Class wdEventRun
    Inherits GARSAZAExcelBaseForm

#Region " Journal Entry Uploads "
    ''' <summary>
    ''' Nothing is posted until the last step, so any Exit Sub in the loop abandons the whole
    ''' upload. Exit Sub inside the Try still runs the Finally block.
    ''' </summary>
    Private Sub ExportJournalEntry(ByVal astrSheet As String, ByVal advUpdates As DataView)
        '-- Purpose: Upload Journal Entry
        Dim ds As DataSet = Nothing
        ' dtblGL101 collects every detail line of the upload. GetNextJESequence,
        ' CheckForValidJournalEntry, AddGLDetailTax and TotalEntry all read this same table, so
        ' lines must be added to it in loop order.
        Dim dtblGL101 As GL101_ENTRY_DTLDataTable = New GL101_ENTRY_DTLDataTable
        ' drowGL101 is only a template and is never added to a table. InitializeJEData fills it,
        ' and each worksheet row starts from a copy of its values.
        Dim drowGL101 As GL101_ENTRY_DTLRow
        Dim drowGL101B As GL101_ENTRY_DTLRow
        ' dtblGL100 stays Nothing until a row passes every validation. It is the table that
        ' finally gets posted.
        Dim dtblGL100 As GL100_ENTRY_HDRDataTable = Nothing
        Dim drowGL100 As GL100_ENTRY_HDRRow
        Dim drowGL100BT As GL100_ENTRY_HDRRow
        ' dtblGL100BT receives each header as it is created, and its rows are copied into
        ' dtblGL100 after the loop.
        Dim dtblGL100BT As GL100_ENTRY_HDRDataTable = Nothing
        Dim dtblGL102 As GL102_ENTRY_DTL_TAXDataTable = New GL102_ENTRY_DTL_TAXDataTable

        Dim aobjTrans As IDbTransaction = Nothing
        Dim aobjCon As IDbConnection = Nothing

        ' aslOrgEntNbr maps an organization code to its header row, so all lines for one
        ' organization share one header and one entry number in an upload.
        Dim aslOrgEntNbr As SortedList = New SortedList
        Dim aintNextEntryNumber As Integer
        Dim dvSource As String
        Dim dobjValue As Object
        Dim lngItemCnt As Integer
        Dim lngMaxItemCnt As Integer
        Dim astrTaxSource_ST_California As String
        Dim astrTaxSource_CT_California As String
        Dim lngRow As Integer
        Dim lngColumn As Integer

        drowGL101 = dtblGL101.NewGL101_ENTRY_DTLRow

        Try
            ' This first filter passes every mapping for the sheet to InitializeJEData. Single
            ' quotes in the sheet name are doubled to fit DataView filter syntax.
            advUpdates.RowFilter = "Sheet = '" & Replace(astrSheet, "'", "''") & "'"
            If Not InitializeJEData(advUpdates, drowGL101, astrSheet) Then Return

            ' The view is narrowed to mappings with COMP_NBR_ROWS above 1 and sorted by Source, so
            ' each row's inner loop visits the same mappings in the same order. If nothing
            ' matches, the method returns without posting.
            advUpdates.RowFilter = "Sheet = '" & Replace(astrSheet, "'", "''") & "' AND COMP_NBR_ROWS > 1"
            advUpdates.Sort = "Source"
            If advUpdates.Count = 0 Then Return

            ' Only the first mapping's FirstRow and LastRow bound the loop. For example, FirstRow
            ' 5 and LastRow 9 visit rows 5 through 9.
            lngItemCnt = StdFuncs.DenullInteger(advUpdates.Item(0).Item("FirstRow"))
            lngMaxItemCnt = StdFuncs.DenullInteger(advUpdates.Item(0).Item("LastRow"))
            lngRow = lngItemCnt
            ' The skipped rows are worked out once, before any values are read. Contains matches
            ' boxed Integers by value.
            Dim arlSkippedRows As ArrayList = GetSkippedRows(astrSheet, advUpdates, lngItemCnt, lngMaxItemCnt)
            While lngRow <= lngMaxItemCnt
                If arlSkippedRows.Contains(lngRow) Then
                    lngRow += 1
                    Continue While
                End If

                ' The tax sources are cleared for each row so one row's values cannot carry into
                ' the next.
                astrTaxSource_ST_California = ""
                astrTaxSource_CT_California = ""
                ' Recall the step values into a new row
                drowGL101B = dtblGL101.NewGL101_ENTRY_DTLRow
                With drowGL101B
                    ' Copying the template's ItemArray gives each line the defaults from
                    ' InitializeJEData. Cell values below override them only when they are
                    ' present.
                    .ItemArray = drowGL101.ItemArray
                End With

                For Each drowSource As DataRowView In advUpdates
                    dvSource = CType(drowSource.Item("Source"), String)
                    lngColumn = CType(drowSource.Item("Column"), Integer)
                    dobjValue = Nothing

                    Select Case dvSource
                        Case "JE100"
                            ' JE100 is the only mapping whose missing value stops the whole upload
                            ' outright.
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, "JE100", 2, 1, True, False)
                            If dobjValue Is Nothing Then
                                Exit Sub
                            End If
                            drowGL101B.GL101_ORG_CODE = dobjValue
                        ' These source codes are accepted but not read per row, which has the same
                        ' effect as Case Else.
                        Case "JE101", "JE102", "JE103", "JE104", "JE109"

                        Case "JE105"
                            ' get the account code
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, "JE105", 30, 1, False, False)
                            If dobjValue IsNot Nothing Then
                                drowGL101B.GL101_ACCOUNT = dobjValue
                            End If

                        Case "JE106"
                            ' get the sub-account code
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, "JE106", 9, 0, False, False)

                            If dobjValue IsNot Nothing Then
                                ' A blank sub-account cell keeps the template's value instead of
                                ' overwriting it. A non-blank value is stored upper-cased.
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_SUB_ACCOUNT = CType(dobjValue, String).ToUpper
                                End If
                            End If

                        Case "JE107"
                            ' get the reference
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, "JE107", 30, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_REFERENCE = dobjValue
                                End If
                            End If

                        Case "JE108"
                            ' get the description
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, "JE108", 60, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_DESC = dobjValue
                                End If
                            End If

                        Case "JE010"
                            ' Get the amount
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "DEC", dobjValue, "JE010", 1000000000, -1000000000, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_AMT = RoundNormal(dobjValue, 2)
                                End If
                            End If

                        Case "JE020"
                            ' get the quantity.
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "DEC", dobjValue, "JE020", 1000000000, -1000000000, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_QTY = RoundNormal(dobjValue, 2)
                                End If
                            End If

                        Case "JE190"
                            ' get transaction date
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "DATE", dobjValue, "JE190", 1000000000, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                ' A date is taken only if it parses and differs from the NullDate
                                ' constant. Otherwise the template's transaction date stays.
                                If Utils.IsDate(dobjValue) AndAlso StdFuncs.DenullDateTime(dobjValue) <> AddIns.Constants.GARSAZAConstants.NullDate Then
                                    drowGL101B.GL101_TRANS_DATE = dobjValue
                                End If
                            End If

                        Case "JE200"
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "INT", dobjValue, "JE200", 1000000000, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_EVENT_ID = dobjValue
                                End If
                            End If

                        Case "JE202"
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "INT", dobjValue, "JE202", 1000000000, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    drowGL101B.GL101_FUNC_ID = dobjValue
                                End If
                            End If

                        ' The six analysis sources map one-to-one onto the analysis fields, JE210
                        ' to _01 through JE215 to _06.
                        Case "JE210", "JE211", "JE212", "JE213", "JE214", "JE215"
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, dvSource, 1000000000, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    If dvSource = "JE210" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_01 = dobjValue
                                    ElseIf dvSource = "JE211" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_02 = dobjValue
                                    ElseIf dvSource = "JE212" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_03 = dobjValue
                                    ElseIf dvSource = "JE213" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_04 = dobjValue
                                    ElseIf dvSource = "JE214" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_05 = dobjValue
                                    ElseIf dvSource = "JE215" Then
                                        drowGL101B.GL101_TRANS_ANALYSIS_06 = dobjValue
                                    End If
                                End If
                            End If

                        ' The tax state and county sources go into locals, not into the row. They
                        ' are used only after the row has been added to dtblGL101.
                        Case "JE250", "JE251"
                            GetUpdateRangeValue(astrSheet, lngRow, lngColumn, "STRING", dobjValue, dvSource, 1000000000, 0, False, False)
                            If dobjValue IsNot Nothing Then
                                'JE250 Tax state source
                                'JE251 Tax County source
                                If dvSource = "JE250" Then
                                    astrTaxSource_ST_California = StdFuncs.DenullString(dobjValue).Trim
                                ElseIf dvSource = "JE251" Then
                                    astrTaxSource_CT_California = StdFuncs.DenullString(dobjValue).Trim
                                End If
                            End If

                        Case Else
                            ' do nothing

                    End Select
                Next
                ' The row counter advances before the validations and the Continue While below, so
                ' skipping a zero line cannot repeat the same row.
                lngRow += 1
                ' Make sure we have the organization code and entry number.
                If Not (OrganizationExists(astrSheet, drowGL101B)) Then Exit Sub
                ' Make sure we have the fiscal year and period.
                If Not (FiscalPeriodExists(astrSheet, drowGL101B)) Then Exit Sub

                If Not (SourceExists(astrSheet, drowGL101B)) Then Exit Sub

                If Not (FillEventData(astrSheet, drowGL101B)) Then Exit Sub

                ' Will some journal entries have no detail, if so, ignore!
                If dtblGL100 Is Nothing Then
                    dtblGL100 = New GL100_ENTRY_HDRDataTable
                End If

                If dtblGL100BT Is Nothing Then
                    dtblGL100BT = New GL100_ENTRY_HDRDataTable
                End If

                ' Lines with both amount and quantity equal to zero are dropped here, before any
                ' header is made. An organization with only such lines therefore gets no header.
                If StdFuncs.DenullDecimal(drowGL101B.Item("GL101_AMT")) = 0 AndAlso StdFuncs.DenullDecimal(drowGL101B.Item("GL101_QTY")) = 0 Then Continue While

                ' If the entry header for this org does not exist, add it!
                If Not aslOrgEntNbr.ContainsKey(drowGL101B.GL101_ORG_CODE) Then
                    With drowGL101B
                        drowGL100BT = dtblGL100BT.NewGL100_ENTRY_HDRRow
                        drowGL100BT.GL100_ORG_CODE = .GL101_ORG_CODE

                        ' When the line's entry number is *AUTO, the header gets
                        ' aintNextEntryNumber appended. This method never assigns that variable,
                        ' so it holds 0 and the result is *AUTO0.
                        If drowGL101B.GL101_ENTRY_NBR = "*AUTO" Then
                            drowGL100BT.GL100_ENTRY_NBR = "*AUTO" & aintNextEntryNumber
                        Else
                            drowGL100BT.GL100_ENTRY_NBR = .GL101_ENTRY_NBR
                        End If

                        drowGL100BT.GL100_SOURCE = .GL101_SOURCE
                        drowGL100BT.GL100_FISCAL_PERIOD = .GL101_FISCAL_PERIOD
                        drowGL100BT.GL100_FISCAL_YR = .GL101_FISCAL_YR
                        drowGL100BT.GL100_FYP = .GL101_FYP
                        drowGL100BT.GL100_TRANS_DATE = mdatTrans
                        drowGL100BT.GL100_DESC = mstrDesc
                        drowGL100BT.GL100_ENT_STAMP = .GL101_ENT_STAMP
                        drowGL100BT.GL100_ENT_USER_ID = .GL101_ENT_USER_ID
                        drowGL100BT.GL100_UPD_STAMP = .GL101_UPD_STAMP
                        drowGL100BT.GL100_UPD_USER_ID = .GL101_UPD_USER_ID
                        drowGL100BT.GL100_BEG_BAL = "N"
                        drowGL100BT.GL100_REVERSAL_MADE = "N"
                        drowGL100BT.GL100_REVERSE_ENTRY = "N"
                        drowGL100BT.GL100_REVERSAL_PERIOD = 0
                        drowGL100BT.GL100_REVERSAL_YR = 0
                        drowGL100BT.GL100_ENTRY_DEBIT = 0
                        drowGL100BT.GL100_ENTRY_CREDIT = 0
                        ' The header starts with status X, and every header is set to N just
                        ' before totalling.
                        drowGL100BT.GL100_ENTRY_STS = "X"
                        drowGL100BT.GL100_EXPORTED = "N"
                        drowGL100BT.GL100_GEN = "N"
                        drowGL100BT.GL100_NBR_ENTRIES = 0
                        drowGL100BT.GL100_REVERSE_ENTRY = "N"
                        drowGL100BT.GL100_REVERSING_ENTRY = "N"
                        drowGL100BT.GL100_SPACE = " "
                        drowGL100BT.GL100_TOTAL_CREDIT = 0
                        drowGL100BT.GL100_TOTAL_DEBIT = 0
                        drowGL100BT.GL100_YEAR_END = "N"
                        dtblGL100BT.AddGL100_ENTRY_HDRRow(drowGL100BT)

                        ' add the organization code to the array list and its entry number, so that others who reference the list see what is there already.
                        aslOrgEntNbr.Add(.GL101_ORG_CODE, drowGL100BT)

                    End With
                    ' Make sure this entry header complete
                    With drowGL100BT
                        .GL100_TRANS_DATE = mdatTrans
                        .GL100_DESC = mstrDesc
                        .GL100_ENT_STAMP = drowGL101B.GL101_ENT_STAMP
                        .GL100_ENT_USER_ID = drowGL101B.GL101_ENT_USER_ID
                        .GL100_UPD_STAMP = drowGL101B.GL101_UPD_STAMP
                        .GL100_UPD_USER_ID = drowGL101B.GL101_UPD_USER_ID
                        .GL100_GEN = "N"
                        .GL100_NBR_ENTRIES = 0
                    End With
                End If

                ' This fetches the header for the line's organization, whether it was just created
                ' or already existed. The line then takes the header's entry number, so every line
                ' of one organization carries the same number.
                drowGL100BT = CType(aslOrgEntNbr.Item(drowGL101B.GL101_ORG_CODE), GL100_ENTRY_HDRRow)
                ' Set the entry number to the row not zero
                drowGL101B.GL101_ENTRY_NBR = drowGL100BT.GL100_ENTRY_NBR
                ' Make sure the entry has a valid sequence number.
                drowGL101B.GL101_SEQ = GetNextJESequence(dtblGL101, drowGL101B.GL101_ORG_CODE, drowGL101B.GL101_FYP, drowGL101B.GL101_ENTRY_NBR, drowGL101B.GL101_SOURCE)
                ' A blank account or sub-account is stored as a single space instead of an empty
                ' value.
                If StdFuncs.DenullString(drowGL101B.Item("GL101_ACCOUNT")) = String.Empty Then
                    drowGL101B.GL101_ACCOUNT = " "
                End If

                If StdFuncs.DenullString(drowGL101B.Item("GL101_SUB_ACCOUNT")) = String.Empty Then
                    drowGL101B.GL101_SUB_ACCOUNT = " "
                End If
                ' The line is added before validation and tax processing so that both work against
                ' a table that already contains it.
                dtblGL101.AddGL101_ENTRY_DTLRow(drowGL101B)
                ' Make sure the journal line is not a comment, blank, invalid account code, blank amount and blank quantity.
                CheckForValidJournalEntry(drowGL101B)

                If astrTaxSource_ST_California <> String.Empty Then
                    ' Tax detail is added only when a state tax source was read. The county source
                    ' may be blank, and the line's rounded amount is passed along.
                    If Not AddGLDetailTax(astrSheet, astrTaxSource_ST_California, astrTaxSource_CT_California, drowGL101B.GL101_AMT, drowGL101B, dtblGL101, dtblGL102) Then
                        Exit Sub
                    End If
                End If

            End While

            ' Each header is copied by ItemArray into dtblGL100 because a DataRow can belong to
            ' only one DataTable.
            If dtblGL100 IsNot Nothing Then
                For Each drowGL100 In dtblGL100BT
                    drowGL100BT = dtblGL100.NewGL100_ENTRY_HDRRow
                    drowGL100BT.ItemArray = drowGL100.ItemArray
                    dtblGL100.AddGL100_ENTRY_HDRRow(drowGL100BT)
                Next

                ' Every header is marked N and totalled from the detail lines before the three
                ' tables are posted together.
                For Each drowGL100 In dtblGL100
                    drowGL100.GL100_ENTRY_STS = "N"
                    TotalEntry(drowGL100, dtblGL101)
                Next

                ' The progress bar advances once per sheet upload, not once per line.
                objProgress.Increment(1)
                CallJournalEntryUpdate(dtblGL100, dtblGL101, dtblGL102)
            End If
        Catch ex As Exception
            ' The exception is logged. Since posting is the last step in the Try, an exception
            ' before it means nothing from this sheet is sent.
            ErrorHandler.LogException(ex, True)
            If aobjTrans IsNot Nothing Then
                aobjTrans.Rollback()
            End If
        Finally
            aobjTrans = Nothing

            If aobjCon IsNot Nothing AndAlso aobjCon.State = ConnectionState.Open Then
                aobjCon.Close()
            End If
            aobjCon = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The three tables are packed into one model and posted in a single call. An empty or Nothing
    ''' ErrorCode counts as success and increments mintJECount. Any other code is passed over
    ''' silently, while an exception is shown to the user in a message box.
    ''' </summary>
    Private Sub CallJournalEntryUpdate(ByVal atblGL100 As DataTable, ByVal atblGL101 As DataTable, ByVal atblGL102 As DataTable)

        Dim ws As New AddIns.DTO.EBMSSpreadsheetJournalEntryCreationModel
        Dim _errors As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        Try
            ws.tblGL100Table = atblGL100
            ws.tblGL101Table = atblGL101
            ws.tblGL102Table = atblGL102
            ws = GARSAZAOffice.InternalAccess.PostEBMSSpreadsheetJournalEntries(ws)
            Select Case ws.ErrorCode
                Case "", Nothing
                    mintJECount += 1
                Case Else 'Error message
            End Select

        Catch ex As Exception
            Utils.MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Economic impact and its note are set on the model only when their matching flag is True, so
    ''' a False flag sends the model's default for that field. The returned error code leads to no
    ''' action, and exceptions are shown in a message box.
    ''' </summary>
    Private Sub CallUpdateEconomicImpact(ByVal astrOrgCode As String,
                                         ByVal aintMeetingSeq As Integer,
                                         ByVal ablnUpdateEI As Boolean,
                                         ByVal adecEI As Decimal,
                                         ByVal ablnUpdateEINote As Boolean,
                                         ByVal astrEINote As String)

        Dim ws As New AddIns.DTO.EBMSSpreadsheetJournalEntryCreationModel
        Dim _errors As Dictionary(Of String, String) = New Dictionary(Of String, String)()

        Try
            ws.Organization = astrOrgCode
            ws.MeetingSequence = aintMeetingSeq
            If ablnUpdateEI Then
                ws.EconomicEmpact = adecEI
            End If

            If ablnUpdateEINote Then
                ws.EconomicImpactNote = astrEINote
            End If

            ws = GARSAZAOffice.InternalAccess.UpdateEconomicImpact(ws)
            Select Case ws.ErrorCode
                Case "", Nothing
                Case Else 'Error message
            End Select

        Catch ex As Exception
            Utils.MsgBox(ex.ToString)
        End Try

    End Sub

    Private Function GetNextJESequence(ByVal atblGL101 As GL101_ENTRY_DTLDataTable, ByVal astrOrgCode As String, ByVal astrFYP As String, ByVal astrEntryNbr As String, ByVal astrSource As String) As Integer
        ' Returns one more than the highest GL101_SEQ among lines with the same org, fiscal
        ' year-period, entry number and source. With no match, MAX yields DBNull, and the result
        ' rests on how DenullInteger converts it, giving 1 when that is 0.
        Return StdFuncs.DenullInteger(atblGL101.Compute("MAX(GL101_SEQ)", "GL101_ORG_CODE = '" & Replace(astrOrgCode, "'", "''") & "' AND GL101_FYP = '" & Replace(astrFYP, "'", "''") & "' AND GL101_ENTRY_NBR = '" & Replace(astrEntryNbr, "'", "''") & "' AND GL101_SOURCE = '" & Replace(astrSource, "'", "''") & "'")) + 1
    End Function

    ''' <summary>
    ''' Builds the list of rows between the given bounds that have no usable value. A row is kept if
    ''' it has a non-blank account code (JE105), or a numeric, non-zero amount or quantity (JE010 or
    ''' JE020). Otherwise it is listed for skipping.
    ''' </summary>
    Private Function GetSkippedRows(ByVal astrSheet As String, ByVal advUpdates As DataView, ByVal aintStartRow As Integer, ByVal aintEndRow As Integer) As ArrayList
        Dim arlReturn As New ArrayList
        Try

            Dim dvSource As String
            Dim aintCol As Integer
            Dim dobjValue As Object
            Dim lngRow As Integer
            Dim ablnFoundValue As Boolean

            ' A row with a blank account and an amount of 0 is skipped. A row with an account but
            ' no amount is kept here, but it is later dropped in ExportJournalEntry when its
            ' quantity is also zero.
            For lngRow = aintStartRow To aintEndRow
                ablnFoundValue = False
                For Each drowSource As DataRowView In advUpdates

                    dvSource = CType(drowSource.Item("Source"), String)
                    aintCol = CType(drowSource.Item("Column"), Integer)
                    dobjValue = Nothing

                    Select Case dvSource
                        Case "JE105"
                            'JE105 Account Code
                            GetUpdateRangeValue(astrSheet, lngRow, aintCol, "STRING", dobjValue, dvSource, 30, 1, False, True)
                            If dobjValue IsNot Nothing Then
                                If CType(dobjValue, String).Trim <> String.Empty Then
                                    ablnFoundValue = True
                                End If
                            End If
                        Case "JE010", "JE020"
                            'JE010 Amount
                            'JE020 Quantity
                            GetUpdateRangeValue(astrSheet, lngRow, aintCol, "DEC", dobjValue, dvSource, 1000000000, -1000000000, False, True)
                            If dobjValue IsNot Nothing Then
                                If StdFuncs.DenullString(dobjValue).Trim <> String.Empty Then
                                    ' Amount text that is not numeric does not count as a value,
                                    ' so such a row can still be skipped.
                                    If Util.DataUtil.IsNumeric(dobjValue) Then
                                        If CType(dobjValue, Decimal) <> 0 Then
                                            ablnFoundValue = True
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                Next
                If Not ablnFoundValue Then
                    arlReturn.Add(lngRow)
                End If
            Next

            If arlReturn.Count > 0 Then
                ' mblnWarned is a form member, so the warning appears only once while the form
                ' exists, not once per sheet.
                If Not mblnWarned Then
                    Utils.MsgBox("Blank or zero amount journal entry lines in the journal entry upload have been detected and will be suppressed.", MessageBoxButtons.OK, "Warning")
                    mblnWarned = True
                End If
            End If

        Catch ex As Exception
            ' On any exception an empty list is returned, so no rows are skipped and every row in
            ' the range goes through the main loop.
            arlReturn = New ArrayList
        End Try
        Return arlReturn
    End Function
#End Region
End Class
