' Prepares workbook default tables for display and checks retrieval rows before use.
' CustomizeDefaults adds five display columns and fills them for each row. It turns event and
' contract numbers into descriptions fetched through
' USIOffice.InternalAccess.GetEBMSSpreadsheetData, caching them in per-call hashtables, and
' formats period and date pairs as a single value or a range. FillTaxDefaultsRow builds one tax
' defaults row, taking book and dates from a parent row found by primary key when there is one,
' and CustomizeTaxDefaults then adds a formatted date range column. ValidateRetrieval throws when
' a non-cell row lacks the field its source needs, and IsLocalCurrency compares a currency with
' the organization's.
Imports AddIns.DTO
Imports AddIns.Util
Imports AddIns.Util.Const
Imports MicrosoftIntegrationDTOs.DTO

Partial Public Class SpreadSheetFunctions

#Region " Methods "

    ''' <summary>
    ''' The table must not already contain any of the five added columns, because Columns.Add throws
    ''' on a duplicate name. Once an event or contract description has been fetched, later rows with
    ''' the same number reuse the cached text instead of calling the service again.
    ''' </summary>
    Private Sub CustomizeDefaults( _
        ByVal atblDefaults As DataTable, _
        ByVal astrOrgCode As String, _
        ByVal aobjType As AddIns.Constants.WorkbookType, _
        ByVal astrMode As String)

        Dim objWorkbookDefault As DataRow

        Dim strWorksheetName As String
        Dim intEvent As Integer

        Dim intContract As Integer

        Dim strBegFYP As String
        Dim strEndFYP As String

        ' Caches keyed by the integer event or contract number; they exist only for this call, so
        ' each call starts with empty caches.
        Dim objEvents As New Collections.Hashtable
        Dim objContracts As New Collections.Hashtable

        Dim strDesc As String
        ' Counts distinct events fetched so far and grows only when a fetch happens. Once it
        ' passes 10, rows in modes other than W, S and L stop fetching event descriptions.
        Dim intEventCount As Integer

        Dim objRow As DataRow

        ' Reused for event lookups: org code, parameters and method name are set before each call,
        ' and the variable is then replaced by the returned model.
        Dim objInput As New EBMSSpreadsheetDataModel
        Dim objParams As New Generic.Dictionary(Of String, String)

        Dim blnDescReq As Boolean

        atblDefaults.Columns.Add("FYPRange")
        atblDefaults.Columns.Add("EndDateRange")
        atblDefaults.Columns.Add("EventDesc")
        atblDefaults.Columns.Add("ContractDesc")
        atblDefaults.Columns.Add("BookDateRange")

        For Each objWorkbookDefault In atblDefaults.Rows

            intEvent = StdFuncs.DenullInteger(objWorkbookDefault("Event"))

            strWorksheetName = StdFuncs.DenullString(objWorkbookDefault("Type"))

            ' Modes W and S never fetch descriptions, and mode L skips them only for rows of type
            ' L. When a fetch is skipped the raw number is shown, e.g. in mode L a type L row with
            ' Event 42 shows "42" while a type C row gets the fetched text.
            blnDescReq = True
            If astrMode = "W" OrElse astrMode = "S" Then
                blnDescReq = False
            ElseIf astrMode = "L" Then
                If strWorksheetName = "L" Then
                    blnDescReq = False
                Else
                    blnDescReq = True
                End If
            ElseIf intEventCount > 10 Then
                'Performance Issue: For Workbooks with many Events
                'Let's not populate Event Descriptions
                blnDescReq = False
            End If

            'Get Event Description
            If intEvent > 0 Then
                If blnDescReq Then
                    objParams = New Generic.Dictionary(Of String, String)
                    ' First sight of an event: call the service and cache the result even when it
                    ' is empty, so the same event is not queried again.
                    If Not objEvents.Contains(intEvent) Then
                        objInput.strOrgCode = astrOrgCode
                        objParams.Add("EV200_EVT_ID", CType(intEvent, String))
                        objInput.objQueryParams = objParams
                        objInput.strMethodName = "GetEV200_EVENT_MASTERDescriptionString"
                        objInput = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objInput)
                        ValidateResponse(objInput)
                        If objInput IsNot Nothing Then
                            strDesc = objInput.strReturnString
                        End If
                        intEventCount += 1
                        objEvents.Add(intEvent, strDesc)
                    Else
                        strDesc = CType(objEvents(intEvent), String)
                    End If
                Else
                    'Not Required
                    strDesc = CType(intEvent, String)
                End If
            Else
                strDesc = ""
            End If
            objWorkbookDefault("EventDesc") = strDesc

            'Get Contract Description

            intContract = StdFuncs.DenullInteger(objWorkbookDefault("Contract"))
            If intContract > 0 Then
                If blnDescReq Then
                    ' Contract lookups build a fresh model and pass the organization as a query
                    ' parameter rather than in strOrgCode; only the first returned row is used.
                    If Not objContracts.Contains(intContract) Then
                        objInput = New EBMSSpreadsheetDataModel
                        objParams = New Generic.Dictionary(Of String, String)
                        objParams.Add("strOrg", astrOrgCode)
                        objParams.Add("intValue", intContract.ToString)
                        objInput.strMethodName = "GetContractDataByOrgAndSeq"
                        objInput.objQueryParams = objParams
                        objInput = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objInput)
                        ValidateResponse(objInput)
                        objRow = Nothing
                        If objInput.tblReturnDataTable IsNot Nothing AndAlso
                            objInput.tblReturnDataTable.Rows.Count > 0 Then
                            objRow = objInput.tblReturnDataTable.Rows(0)
                        End If
                        If objRow IsNot Nothing Then
                            ' Shows CA200_DESC followed by the contract id, extension and revision
                            ' formatted together in parentheses; when no row comes back an empty
                            ' description is cached.
                            strDesc =
                                StdFuncs.DenullString(objRow.Item("CA200_DESC")) & " (" &
                                StdFuncs.FormatContractIDAddendumRevision(
                                StdFuncs.DenullString(objRow.Item("CA200_CONTRACT_ID")),
                                StdFuncs.DenullString(objRow.Item("CA200_EXTENSION")),
                                StdFuncs.DenullInteger(objRow.Item("CA200_REVISION"))) & ")"
                        Else
                            strDesc = ""
                        End If
                        objContracts.Add(intContract, strDesc)
                    Else
                        strDesc = CType(objContracts(intContract), String)
                    End If
                Else
                    'Not Required
                    strDesc = CType(intContract, String)
                End If
            Else
                strDesc = ""
            End If
            objWorkbookDefault("ContractDesc") = strDesc

            'FYP Range

            strBegFYP = StdFuncs.DenullString(objWorkbookDefault("BegFYP"))
            ' An empty BegFYP leaves FYPRange unset, and "P" is copied as it is. Otherwise
            ' characters 1-4 and 5-6 are joined with a hyphen, e.g. 123405 and 123411 give
            ' "1234-05 - 1234-11", while equal values give just "1234-05".
            If strBegFYP <> String.Empty Then
                If strBegFYP = "P" Then
                    'use whatever came through
                    objWorkbookDefault("FYPRange") = strBegFYP
                Else
                    strEndFYP = StdFuncs.DenullString(objWorkbookDefault("EndFYP"))
                    If strBegFYP <> strEndFYP Then
                        objWorkbookDefault("FYPRange") = _
                            Mid(strBegFYP, 1, 4) & "-" & Mid(strBegFYP, 5, 2) & " - " & _
                            Mid(strEndFYP, 1, 4) & "-" & Mid(strEndFYP, 5, 2)
                    Else
                        objWorkbookDefault("FYPRange") = _
                            Mid(strBegFYP, 1, 4) & "-" & Mid(strBegFYP, 5, 2)
                    End If
                End If
            End If

            'End Date Range

            If StdFuncs.DenullDateTime(objWorkbookDefault("EndDateFrom")) <> AddIns.Constants.USIConstants.NullDate Then
                ' The comparison is on formatted text, so dates that differ only in parts the
                ' format leaves out are shown as one value rather than a range.
                strBegFYP = StdFuncs.DenullDateTime(objWorkbookDefault("EndDateFrom")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                strEndFYP = StdFuncs.DenullDateTime(objWorkbookDefault("EndDateTo")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                If strBegFYP = strEndFYP Then
                    objWorkbookDefault("EndDateRange") = strBegFYP
                Else
                    objWorkbookDefault("EndDateRange") = strBegFYP & " - " & strEndFYP
                End If
            End If

            'Officially a Bookings Workbook Type
            If aobjType = 2 OrElse aobjType = AddIns.Constants.WorkbookType.Document Then
                'Book Date Range
                If StdFuncs.DenullDateTime(objWorkbookDefault("BookDateFrom")) <> AddIns.Constants.USIConstants.NullDate Then
                    strBegFYP = StdFuncs.DenullDateTime(objWorkbookDefault("BookDateFrom")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                    strEndFYP = StdFuncs.DenullDateTime(objWorkbookDefault("BookDateTo")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                    If strBegFYP = strEndFYP Then
                        objWorkbookDefault("BookDateRange") = strBegFYP
                    Else
                        objWorkbookDefault("BookDateRange") = strBegFYP & " - " & strEndFYP
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills Type, UseDate, Book, BegDate and EndDate on aobjNewRow. S rows look up the W row keyed
    ''' "*", C rows look up the S row for their Sheet, and W rows have no parent; Find needs a
    ''' two-column primary key on atblDefaults. Parent dates set UseDate to W, the row's own dates
    ''' set it to N. Any exception is logged, and the row may be left partly filled.
    ''' </summary>
    Private Sub FillTaxDefaultsRow(ByVal atblDefaults As DataTable, ByVal astrType As String,
                                    ByRef aobjNewRow As DataRow, ByVal aobjDefaultRow As DataRow,
                                    aobjType As AddIns.Constants.WorkbookType, ByRef ablnDisableEvent As Boolean)

        Dim dtBeg As DateTime = AddIns.Constants.USIConstants.NullDate
        Dim dtEnd As DateTime = AddIns.Constants.USIConstants.NullDate
        Dim objFilterRow As DataRow = Nothing
        Dim strDateType As String = Nothing
        Dim strBook As String = String.Empty

        Try
            Select Case astrType
                Case "W"
                    objFilterRow = Nothing
                Case "S"
                    objFilterRow = atblDefaults.Rows.Find(New Object() {"W", "*"})
                Case "C"
                    'Use  Worksheet rows filtered by the Sheet
                    objFilterRow = atblDefaults.Rows.Find(New Object() {"S", StdFuncs.DenullString(aobjDefaultRow("Sheet"))})
            End Select

            If objFilterRow IsNot Nothing Then
                With objFilterRow
                    strBook = StdFuncs.DenullString(.Item("Book"))
                    dtBeg = StdFuncs.DenullDateTime(.Item("BegDate"))
                    dtEnd = StdFuncs.DenullDateTime(.Item("EndDate"))
                    strDateType = "W"
                End With
            End If

            ' Reached when there is no parent or the parent's BegDate is null: the row's own dates
            ' are used, and the parent's EndDate is ignored as well.
            If dtBeg = AddIns.Constants.USIConstants.NullDate Then
                dtBeg = StdFuncs.DenullDateTime(aobjDefaultRow("BegDate"))
                dtEnd = StdFuncs.DenullDateTime(aobjDefaultRow("EndDate"))
                strDateType = "N"
            End If

            ' A non-empty parent book wins, e.g. a C row whose S row has Book B but no BegDate
            ' gets its own dates, UseDate N and Book B.
            If strBook.IsNullOrEmpty() Then strBook = StdFuncs.DenullString(aobjDefaultRow("Book"))

            With aobjNewRow
                .Item("Type") = CType(astrType, String)
                .Item("UseDate") = strDateType
                .Item("Book") = strBook
                .Item("BegDate") = dtBeg
                .Item("EndDate") = dtEnd
            End With

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Adds DateRange and fills it only for rows with a BegDate, joining the formatted begin and
    ''' end dates with " - " or showing one date when both format the same. The table must not
    ''' already have a DateRange column.
    ''' </summary>
    Private Sub CustomizeTaxDefaults(ByVal atblDefaults As DataTable, ByVal astrOrgCode As String, _
        aobjType As AddIns.Constants.WorkbookType)

        Dim objWorkbookDefault As DataRow
        Dim strBegFYP As String
        Dim strEndFYP As String

        atblDefaults.Columns.Add("DateRange")

        For Each objWorkbookDefault In atblDefaults.Rows

            'Date Range
            If StdFuncs.DenullDateTime(objWorkbookDefault("BegDate")) <> AddIns.Constants.USIConstants.NullDate Then
                strBegFYP = CDate(objWorkbookDefault("BegDate")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                strEndFYP = StdFuncs.DenullDateTime(objWorkbookDefault("EndDate")).ToString(USIOffice.EBMSInitializationModel.strDateFormat)
                If strBegFYP = strEndFYP Then
                    objWorkbookDefault("DateRange") = strBegFYP
                Else
                    objWorkbookDefault("DateRange") = strBegFYP & " - " & strEndFYP
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Throws an exception whose message names the missing value when a row lacks what its Source
    ''' needs. Cell rows and unlisted sources pass. Some sources need an Event that is not 0, some
    ''' need EndFYP, some need BegFYP, GL002 needs Org, and GL991, GL992 and GL001 need both
    ''' periods.
    ''' </summary>
    Private Sub ValidateRetrieval(ByVal aobjRow As DataRow)

        Select Case CType(aobjRow("Type"), String)
            Case "Cell"
                Exit Sub
            Case Else
                Select Case StdFuncs.DenullString(aobjRow("Source"))
                    Case "BT010", "BT020", "JE010", "JE020"
                        'Done
                    Case "BT015", "BT025", "JE015", "JE025", "BT035", "BT045"
                        If StdFuncs.DenullInteger(aobjRow("Event")) = 0 Then Throw New Exception("Invalid Event ID")
                    Case "JE012", "JE022", "BT012", "BT022", "BT032", "BT042", "BT014", "BT024", "BT034", "BT044", "JE014", "JE024"
                        If StdFuncs.DenullString(aobjRow("EndFYP")) = String.Empty Then Throw New Exception("Invalid Fiscal Period")
                    Case "GL010", "GL020", "GL030", "GL040", "GL050", "GL060", "GL070", "GL080", "GL090",
                         "GL110", "GL120", "GL130", "GL140", "GL150", "GL160", "GL170", "GL180", "GL190", "GL300"
                        If StdFuncs.DenullString(aobjRow("BegFYP")) = String.Empty Then Throw New Exception("Invalid Fiscal Period")
                    Case "GL002"
                        If StdFuncs.DenullString(aobjRow("Org")) = String.Empty Then Throw New Exception("Invalid Organization")
                    Case "GL991", "GL992", "GL001"
                        If StdFuncs.DenullString(aobjRow("BegFYP")) = String.Empty OrElse StdFuncs.DenullString(aobjRow("EndFYP")) = String.Empty Then
                            Throw New Exception("Invalid Fiscal Period")
                        End If
                    Case Else
                        'Done
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' True when the currency equals the organization's currency, is empty, or is "***". Because
    ''' OrElse evaluates left to right, GetCurrency is called first on every call.
    ''' </summary>
    Private Function IsLocalCurrency(ByVal astrCurrency As String, ByVal astrOrgCode As String) As Boolean

        If AddInUtil.GetCurrency(astrOrgCode) = astrCurrency OrElse
            astrCurrency = String.Empty OrElse astrCurrency = "***" Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

End Class
