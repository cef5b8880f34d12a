' Builds the SQL pieces used to read general-ledger balances and to filter them by a spreadsheet
' criteria row. It also turns the same criteria rows into readable one-line descriptions, and
' fetches reference lookups (fiscal periods, total period count, posting currencies, user
' organizations) through the add-in's internal data access. GetBalancesSQL fills separate SELECT,
' FROM and WHERE builders. BuildBalancesWhere adds conditions to a WHERE builder and can add one
' more join to a FROM builder, so a caller that combines them must hand it the same FROM builder.
' Every description criterion goes through AppendDescription, which renders a value pair as exact,
' lower-bound, upper-bound or range text. Lookups read the add-in cache first and store a result
' only under ShouldAddTableToCache's limits or, for the period count, when the count is positive.
Imports System.Text
Imports System.Collections.Specialized
Imports System.Drawing
Imports System.Windows.Forms
Imports AddIns
Imports AddIns.Constants
Imports AddIns.DTO
Imports AddIns.Extensions
Imports AddIns.Util
Imports GARSAZAExport = AddIns.Util.ExportExtensions

Partial Public Class SpreadSheetFunctions
    ''' <summary>
    ''' Appends, without clearing, the select list, the FROM clause with its joins, and the WHERE
    ''' clause for one fiscal year, period and organization to the caller's builders. Both branches
    ''' produce the same column names in the same order, so code reading the result does not need to
    ''' know which branch ran.
    ''' </summary>
    Private Sub GetBalancesSQL(ByRef aobjSelectSQL As StringBuilder, ByRef aobjFromSQL As StringBuilder,
        ByRef aobjWhereSQL As StringBuilder, ByRef aobjParms As ListDictionary, astrOrg As String,
        aintYear As Integer, aintPeriod As Integer, astrCurrency As String)
        ' IsLocalCurrency decides between reading amounts straight from GL010 and taking them from
        ' the foreign-currency balance table.
        If IsLocalCurrency(astrCurrency, astrOrg) Then
            ' local currency
            With aobjSelectSQL
                .Append("SELECT GL010_ORG_CODE, GL001_DESC, GL010_ACCOUNT, GL010_ACCOUNT_SUB, ")
                .Append("GL010_PTD, GL010_YTD, GL010_BUD_PTD, GL010_BUD_YTD, ")
                .Append("GL010_REV_PTD, GL010_REV_YTD, GL010_PTD_QTY, GL010_YTD_QTY, ")
                .Append("GL010_BUD_PTD_QTY, GL010_BUD_YTD_QTY, GL010_REV_PTD_QTY, GL010_REV_YTD_QTY, ")
                .Append("GL010_BEG_BAL, GL010_BUD_BEG_BAL, GL010_REV_BEG_BAL, ")
                .Append("GL010_BEG_QTY, GL010_BUD_BEG_QTY, GL010_REV_BEG_QTY, GL010_FYP, ")
                .Append("GL001_ACCT_ANALYSIS_01, GL001_ACCT_ANALYSIS_02, GL001_ACCT_ANALYSIS_03, ")
                .Append("GL001_ACCT_ANALYSIS_04, GL001_ACCT_ANALYSIS_05, GL001_ACCT_ANALYSIS_06, ")
                .Append("GL001_ACCT_ANALYSIS_07, GL001_ACCT_ANALYSIS_08, GL001_ACCT_ANALYSIS_09, ")
                .Append("GL001_ACCT_ANALYSIS_10, GL001_ACCT_ANALYSIS_11, GL001_ACCT_ANALYSIS_12, ")
                .Append("GL001_SEC_CODE, GL001_SEC_CODE_2, GL001_SEC_CODE_3, GL001_ACCT_TYPE ")
            End With
            ' The left outer join keeps balance rows that have no account master row; for those
            ' rows the GL001 description, analysis, security and type columns come back null.
            With aobjFromSQL
                .Append("FROM GL010_BALANCES")
                .Append(" LEFT OUTER JOIN GL001_ACCOUNT_MASTER ON ")
                .Append("GL010_ORG_CODE = GL001_ORG_CODE AND ")
                .Append("GL010_ACCOUNT = GL001_ACCOUNT AND ")
                .Append("GL010_ACCOUNT_SUB = GL001_SUB_ACCOUNT ")
                .Append(" ")
            End With
            With aobjWhereSQL
                .Append("WHERE ")
                .Append("GL010_FISCAL_YR = " + aintYear.ToString())
                .Append("AND GL010_FISCAL_PERIOD = " + aintPeriod.ToString())
                ' Nothing becomes an empty literal, and single quotes are doubled so an org code
                ' such as O'K is emitted as 'O''K'.
                .Append("AND GL010_ORG_CODE = '" + If(astrOrg, "").Replace("'", "''") + "'")
            End With
        Else
            ' foreign currency
            With aobjSelectSQL
                .Append("SELECT GL010_ORG_CODE, GL001_DESC, GL010_ACCOUNT, GL010_ACCOUNT_SUB, ")
                ' Only PTD, YTD and beginning balance come from GL710 and are aliased to the GL010
                ' names; budget, revised and all quantity columns still come from GL010 in the
                ' foreign-currency case.
                .Append("GL710_PTD AS GL010_PTD, GL710_YTD AS GL010_YTD, GL010_BUD_PTD, GL010_BUD_YTD, ")
                .Append("GL010_REV_PTD, GL010_REV_YTD, GL010_PTD_QTY, GL010_YTD_QTY, ")
                .Append("GL010_BUD_PTD_QTY, GL010_BUD_YTD_QTY, GL010_REV_PTD_QTY, GL010_REV_YTD_QTY, ")
                .Append("GL710_BEG_BAL AS GL010_BEG_BAL, GL010_BUD_BEG_BAL, GL010_REV_BEG_BAL, ")
                .Append("GL010_BEG_QTY, GL010_BUD_BEG_QTY, GL010_REV_BEG_QTY, GL010_FYP, ")
                .Append("GL001_ACCT_ANALYSIS_01, GL001_ACCT_ANALYSIS_02, GL001_ACCT_ANALYSIS_03, ")
                .Append("GL001_ACCT_ANALYSIS_04, GL001_ACCT_ANALYSIS_05, GL001_ACCT_ANALYSIS_06, ")
                .Append("GL001_ACCT_ANALYSIS_07, GL001_ACCT_ANALYSIS_08, GL001_ACCT_ANALYSIS_09, ")
                .Append("GL001_ACCT_ANALYSIS_10, GL001_ACCT_ANALYSIS_11, GL001_ACCT_ANALYSIS_12, ")
                .Append("GL001_SEC_CODE, GL001_SEC_CODE_2, GL001_SEC_CODE_3, GL001_ACCT_TYPE ")
            End With
            With aobjFromSQL
                .Append("FROM GL010_BALANCES")
                .Append(" LEFT OUTER JOIN GL001_ACCOUNT_MASTER ON ")
                .Append("GL010_ORG_CODE = GL001_ORG_CODE AND ")
                .Append("GL010_ACCOUNT = GL001_ACCOUNT AND ")
                .Append("GL010_ACCOUNT_SUB = GL001_SUB_ACCOUNT ")
                ' The currency table is matched on organization, account, sub-account, year and
                ' period plus the requested currency code. Because the join is outer, a balance
                ' row with no row for that currency still appears, with null PTD, YTD and
                ' beginning balance.
                .Append("LEFT OUTER JOIN GL710_FC_BALANCES ON ")
                .Append("GL010_ORG_CODE = GL710_ORG_CODE AND ")
                .Append("GL010_ACCOUNT = GL710_ACCOUNT AND ")
                .Append("GL010_ACCOUNT_SUB = GL710_ACCOUNT_SUB AND ")
                .Append("GL010_FISCAL_YR = GL710_FISCAL_YR AND ")
                .Append("GL010_FISCAL_PERIOD = GL710_FISCAL_PERIOD AND ")
                ' The currency code is escaped the same way as the org code, and Nothing becomes
                ' an empty literal.
                .Append("GL710_FC_CODE = '" + If(astrCurrency, "").Replace("'", "''") + "' ")
                .Append(" ")
            End With
            With aobjWhereSQL
                .Append("WHERE ")
                .Append("GL010_FISCAL_YR = " + aintYear.ToString())
                .Append("AND GL010_FISCAL_PERIOD = " + aintPeriod.ToString())
                .Append("AND GL010_ORG_CODE = '" + If(astrOrg, "").Replace("'", "''") + "'")
            End With
        End If
    End Sub
    ''' <summary>
    ''' Translates one criteria row's filter columns into conditions appended to aobjWhere. Each
    ''' condition gets an AND prefix only when the builder already holds text, so the builder may
    ''' start empty or already hold earlier clauses; this method never writes the WHERE keyword
    ''' itself.
    ''' </summary>
    Private Sub BuildBalancesWhere(aobjRow As DataRow, ByRef aobjWhere As StringBuilder,
                ByRef aobjFromSQL As StringBuilder)
        Dim strText As String
        Dim intAnalysis As Integer
        Dim strAnalysis As String
        Dim blnNone As Boolean
        Dim blnSummary As Boolean
        Dim blnWildcards As Boolean
        ' Holds the quote-escaped beginning account when the row asks for a summary account, so
        ' the join added at the end uses the same value as the WHERE condition.
        Dim strSummaryAcct As String = Nothing
        With aobjWhere
            ' Columns GLAcctAnalysis1 through GLAcctAnalysis12 map to GL001_ACCT_ANALYSIS_01
            ' through _12; ToString("00") pads the index, so 7 becomes "07".
            For intAnalysis = 1 To 12
                strText = DenullString(aobjRow("GLAcctAnalysis" & intAnalysis))
                strAnalysis = intAnalysis.ToString("00")
                If strText <> String.Empty Then
                    If .Length > 0 Then
                        .Append("AND ")
                    End If
                    ' Three forms follow from ContainsNoneSelection's result and the blnNone flag
                    ' it sets. True with blnNone set matches only null or single-space codes. True
                    ' with blnNone cleared also matches the listed codes. False matches only the
                    ' listed codes through an IN list.
                    If ContainsNoneSelection(strText, blnNone) Then
                        If blnNone Then
                            .Append("(GL001_ACCT_ANALYSIS_" + strAnalysis + " IS NULL OR " +
                                    "GL001_ACCT_ANALYSIS_" + strAnalysis + " = ' ') ")
                        Else
                            .Append("(GL001_ACCT_ANALYSIS_" + strAnalysis + " IN (" +
                                    QuoteInList(strText) + ") OR " +
                                    "GL001_ACCT_ANALYSIS_" + strAnalysis + " IS NULL OR " +
                                    "GL001_ACCT_ANALYSIS_" + strAnalysis + " = ' ') ")
                        End If
                    Else
                        ' QuoteInList turns the user's comma-separated text into quoted SQL
                        ' literals for the IN list.
                        .Append("GL001_ACCT_ANALYSIS_" + strAnalysis + " IN (" +
                                QuoteInList(strText) + ") ")
                    End If
                End If
            Next
            ' The account type filter uses the same three none/list forms as the analysis codes.
            strText = DenullString(aobjRow("GLAcctType"))
            If strText <> String.Empty Then
                If .Length > 0 Then
                    .Append("AND ")
                End If
                If ContainsNoneSelection(strText, blnNone) Then
                    If blnNone Then
                        .Append("(GL001_ACCT_TYPE IS NULL OR " +
                                "GL001_ACCT_TYPE = ' ') ")
                    Else
                        .Append("(GL001_ACCT_TYPE IN (" + QuoteInList(strText) + ") OR " +
                                "GL001_ACCT_TYPE IS NULL OR " +
                                "GL001_ACCT_TYPE = ' ') ")
                    End If
                Else
                    .Append("GL001_ACCT_TYPE IN (" + QuoteInList(strText) + ") ")
                End If
            End If
            strText = DenullString(aobjRow("BegAcct"))
            If strText <> String.Empty Then
                If .Length > 0 Then
                    .Append("AND ")
                End If
                ' An asterisk turns the beginning account into a LIKE pattern in which each *
                ' becomes the single-character wildcard _. For example, 4*00 gives LIKE '4_00',
                ' which matches 4100 or 4900 but not 41000. The wildcard flag then stops the
                ' ending account from being applied.
                If strText.IndexOf("*") >= 0 Then
                    .Append("GL010_ACCOUNT LIKE '" + strText.Replace("*", "_").Replace("'", "''") + "' ")
                    blnWildcards = True
                Else
                    ' With Summary set to Y, the beginning account is treated as a summary account
                    ' code and matched against GL009_SUM_ACCT. That column exists only after the
                    ' GL009 join is appended at the end of this method. The wildcard flag is set
                    ' so EndAcct is ignored here as well.
                    If DenullString(aobjRow("Summary")) = "Y" Then
                        blnSummary = True
                        strSummaryAcct = strText.Replace("'", "''")
                        .Append("(GL009_SUM_ACCT = '" + strSummaryAcct + "') ")
                        blnWildcards = True
                        blnWildcards = True
                    Else
                        ' Otherwise BegAcct is an inclusive lower bound compared as a string, so
                        ' '200' sorts after '1999'.
                        .Append("GL010_ACCOUNT >= '" + strText.Replace("'", "''") + "' ")
                    End If
                End If
            End If
            ' The ending account bound only applies to a plain range, not to a LIKE pattern or a
            ' summary account.
            If Not blnWildcards Then
                strText = DenullString(aobjRow("EndAcct"))
                If strText <> String.Empty Then
                    If .Length > 0 Then
                        .Append("AND ")
                    End If
                    .Append("GL010_ACCOUNT <= '" + strText.Replace("'", "''") + "' ")
                End If
            End If
            ' Sub-account bounds are read with IsNull and CStr, and they are applied whether or
            ' not a wildcard or summary account was used.
            If aobjRow.IsNull("BegSubAcct") Then
                strText = ""
            Else
                strText = CStr(aobjRow("BegSubAcct"))
            End If
            If strText <> String.Empty Then
                If .Length > 0 Then
                    .Append("AND ")
                End If
                .Append("GL010_ACCOUNT_SUB >= '" + strText.Replace("'", "''") + "' ")
            End If
            If aobjRow.IsNull("EndSubAcct") Then
                strText = ""
            Else
                strText = CStr(aobjRow("EndSubAcct"))
            End If
            If strText <> String.Empty Then
                If .Length > 0 Then
                    .Append("AND ")
                End If
                .Append("GL010_ACCOUNT_SUB <= '" + strText.Replace("'", "''") + "' ")
            End If
            ' The summary join goes into the FROM builder, not the WHERE builder. Because the
            ' WHERE condition requires GL009_SUM_ACCT to equal the account, balance rows without a
            ' matching GL009 row, whose column is null, are filtered out.
            If blnSummary Then
                aobjFromSQL.Append(" LEFT OUTER JOIN GL009_SUM_ACCTS ON " +
                                   "GL010_ORG_CODE = GL009_ORG_CODE AND " +
                                   "GL010_ACCOUNT = GL009_ACCT AND " +
                                   "GL010_ACCOUNT_SUB = GL009_SUB_ACCT AND " +
                                   "GL009_SUM_ACCT = '" + strSummaryAcct + "' ")
            End If
        End With
    End Sub
    ''' <summary>
    ''' Parses a comma-separated list whose items may be wrapped in single quotes, and returns the
    ''' items as comma-joined SQL string literals. Outside quotes, whitespace is dropped and commas
    ''' split items. Inside quotes, every character is kept, including commas and spaces, and a
    ''' doubled quote stands for one quote. Example: a, 'b,c' , 'd''e' yields 'a','b,c','d''e'.
    ''' </summary>
    Private Shared Function QuoteInList(astrList As String) As String
        Dim objItems As New List(Of String)
        Dim objItem As New StringBuilder
        Dim blnQuoted As Boolean
        Dim intPos As Integer = 0
        Do While intPos < astrList.Length
            Dim chrCurrent As Char = astrList(intPos)
            If chrCurrent = "'"c Then
                ' Only inside a quoted item does a doubled quote mean a literal quote; the extra
                ' intPos step skips its second character. A lone quote, or any quote outside an
                ' item, toggles the quoted state.
                If blnQuoted AndAlso intPos + 1 < astrList.Length AndAlso astrList(intPos + 1) = "'"c Then
                    objItem.Append("'"c)
                    intPos += 1
                Else
                    blnQuoted = Not blnQuoted
                End If
            ElseIf chrCurrent = ","c AndAlso Not blnQuoted Then
                objItems.Add(objItem.ToString())
                objItem.Clear()
            ElseIf blnQuoted OrElse Not Char.IsWhiteSpace(chrCurrent) Then
                objItem.Append(chrCurrent)
            End If
            intPos += 1
        Loop
        ' The last item is added after the loop, so a list without a trailing comma keeps its
        ' final value. Empty input yields a single empty literal '', and a trailing comma adds one
        ' more ''.
        objItems.Add(objItem.ToString())
        Dim objResult As New StringBuilder
        For Each strItem As String In objItems
            If objResult.Length > 0 Then
                objResult.Append(",")
            End If
            ' Quotes kept from the parsed text are escaped again, so the item d'e is emitted as
            ' 'd''e'.
            objResult.Append("'" + strItem.Replace("'", "''") + "'")
        Next
        Return objResult.ToString()
    End Function
    ''' <summary>
    ''' Returns True only when the returned table exists and has no columns, and in that case shows
    ''' the model's error message. A missing table, or one with columns but no rows, gives False.
    ''' </summary>
    Public Shared Function ReturnTableIsEmpty(aobjSpreadsheetDataModel As EBMSSpreadsheetDataModel) As Boolean
        If IsConstructed(aobjSpreadsheetDataModel.tblReturnDataTable) AndAlso aobjSpreadsheetDataModel.tblReturnDataTable.Columns.Count = 0 Then
            ValidateResponse(aobjSpreadsheetDataModel)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A message box appears only when the model exists and carries a non-empty error message;
    ''' otherwise nothing happens.
    ''' </summary>
    Private Shared Sub ValidateResponse(aobjSpreadsheetDataModel As EBMSSpreadsheetDataModel)
        If IsConstructed(aobjSpreadsheetDataModel) AndAlso aobjSpreadsheetDataModel.strErrorMessage.IsNotNullOrEmpty() Then
            Utils.MsgBox(aobjSpreadsheetDataModel.strErrorMessage, MessageBoxButtons.OK, "Communication Error")
        End If
    End Sub

    ''' <summary>
    ''' The cache key does not include astrOrgCode, so once a periods table is cached it is returned
    ''' for any org code passed in.
    ''' </summary>
    Public Shared Function GetFiscalPeriodsTable(Optional astrOrgCode As String = "") As DataTable
        Dim tblPeriodsTable As DataTable = AddInManager.GetAddinCache(Of DataTable)("PeriodsTable")
        If TableIsDefined(tblPeriodsTable) Then
            Return tblPeriodsTable
        End If
        Dim objSpreadsheetModel As New EBMSSpreadsheetDataModel
        Dim objQueryParams As New Dictionary(Of String, String)()
        objQueryParams.Add("astrOrgCode", astrOrgCode)
        objQueryParams.Add("astrModule", "90")

        objSpreadsheetModel.objQueryParams = objQueryParams
        objSpreadsheetModel.strMethodName = "LoadPeriodsTableForComboBox"

        objSpreadsheetModel = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(objSpreadsheetModel)

        ' ValidateResponse runs exactly once per fetch: inside ReturnTableIsEmpty when the table
        ' has no columns, or here otherwise.
        Dim blnEmpty As Boolean = ReturnTableIsEmpty(objSpreadsheetModel)
        If Not blnEmpty Then
            ValidateResponse(objSpreadsheetModel)
        End If

        ' Nothing is returned when the response has no columns, no table or no rows.
        If Not blnEmpty AndAlso objSpreadsheetModel.tblReturnDataTable IsNot Nothing _
           AndAlso objSpreadsheetModel.tblReturnDataTable.Rows.Count > 0 Then
            tblPeriodsTable = objSpreadsheetModel.tblReturnDataTable

            ' Need to define a primary key
            Dim pkColumn(0) As DataColumn
            ' A single-column primary key on MM012_FYP lets callers look up a period row with
            ' Rows.Find.
            pkColumn(0) = tblPeriodsTable.Columns("MM012_FYP")
            tblPeriodsTable.PrimaryKey = pkColumn
            ' The table is cached only when ShouldAddTableToCache allows it, for example with
            ' fewer than 300 rows; otherwise every call queries again.
            If CBool(ShouldAddTableToCache(tblPeriodsTable, objSpreadsheetModel)) Then
                AddInManager.SetAddinCache("PeriodsTable", tblPeriodsTable)
            End If
            Return tblPeriodsTable
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates or initializes a new instance of IDataParameter
    ''' </summary>
    ''' <param name="astrParameterName">The name of the parameter to map.</param>
    ''' <param name="aobjDBType">One of the System.Data.DbType values.</param>
    ''' <param name="aintSize">The length of the parameter. </param>
    ''' <param name="astrSrcColumn">The source column for the parameter. </param>
    ''' <returns>An System.Data.IDataParameter object</returns>
    Public Function CreateParameter(ByVal astrParameterName As String,
                                    ByVal aobjDBType As DbType,
                                    ByVal aintSize As Integer,
                                    ByVal astrSrcColumn As String) As IDataParameter
        Dim objParameter As IDataParameter = Nothing

        ' DateTimeOffset and DateTime2 get an explicit SqlDbType. For other types, DbType is set after
        ' construction so that the parameter type follows the DbType value passed in.
        Select Case aobjDBType
            Case DbType.DateTimeOffset
                objParameter = New SqlClient.SqlParameter(astrParameterName, SqlDbType.DateTimeOffset, aintSize, astrSrcColumn)
            Case DbType.DateTime2
                objParameter = New SqlClient.SqlParameter(astrParameterName, SqlDbType.DateTime2, aintSize, astrSrcColumn)
            Case Else
                ' The CType converts DbType to SqlDbType by numeric enum value only; the DbType
                ' assignment on the next line is what sets the parameter's final type.
                objParameter = New SqlClient.SqlParameter(astrParameterName, CType(aobjDBType, SqlDbType), aintSize, astrSrcColumn)
                objParameter.DbType = aobjDBType
        End Select

        Return objParameter
    End Function
    ''' <summary>
    ''' Produces a comma-separated "Label: value" summary of a criteria row in a fixed order.
    ''' Columns the row lacks, and empty values, add nothing, because GetStringColumnValue returns
    ''' an empty string and AppendDescription skips empty pairs. For example, BegAcct 1000, EndAcct
    ''' 1999 and Event "0" give "GL Account: &gt;= 1000 &lt;= 1999".
    ''' </summary>
    Public Shared Function BuildRetrievalDescription(astrType As String, arow As DataRow,
            aobjSourceDataMap As Hashtable) As String
        Dim strDescrip As String = ""
        Dim strUseRptGroup As String
        Dim strSource As String
        Dim strBegFYP As String
        Dim strEndFYP As String
        Dim strBegAcct As String
        Dim strEndAcct As String
        Dim strMainAccount As String
        Dim strGLRptCategory As String
        Dim strGLRptGroup As String
        Dim strAnalysis01 As String
        Dim strAnalysis02 As String
        Dim strAnalysis03 As String
        Dim strAnalysis04 As String
        Dim strAnalysis05 As String
        Dim strAnalysis06 As String
        Dim strAnalysis07 As String
        Dim strAnalysis08 As String
        Dim strAnalysis09 As String
        Dim strAnalysis10 As String
        Dim strAnalysis11 As String
        Dim strAnalysis12 As String
        Dim strEvent As String
        Dim strEventType As String
        Dim strCategory As String
        Dim strClass As String
        Dim strMRC As String
        Dim strDimension01 As String
        Dim strDimension02 As String
        Dim strBook As String
        Dim strTransAnalysis01 As String
        Dim strTransAnalysis02 As String
        Dim strTransAnalysis03 As String
        Dim strTransAnalysis04 As String
        Dim strTransAnalysis05 As String
        Dim strTransAnalysis06 As String
        Dim strCurrency As String

        ' Source ID
        ' Will not have Source when pulling from OpenFile
        strUseRptGroup = GetStringColumnValue(arow, "UseSource")
        ' The source field is described only when UseSource is C, R, L, empty or missing.
        If strUseRptGroup = "C" OrElse strUseRptGroup = "R" OrElse strUseRptGroup = "L" OrElse strUseRptGroup = "" Then
            strSource = GetStringColumnValue(arow, "Source")
            AppendDescription(strDescrip, "Field", GetSourceDescription(strSource, aobjSourceDataMap))
        End If

        ' Beginning Fiscal Year
        strBegFYP = ""
        strEndFYP = ""
        ' The fiscal period is described only when the row has a BegFYP column. A value that is
        ' not exactly six characters is dropped, and a six-character value is split into a four-
        ' and a two-character part joined by a dash. When the end equals the begin, it is set to
        ' the formatted begin, so 202403 to 202403 prints "Fiscal Period: 2024-03", while 202401
        ' to 202403 prints ">= 2024-01 <= 2024-03".
        If arow.Table.Columns.Contains("BegFYP") Then
            strBegFYP = GetStringColumnValue(arow, "BegFYP")
            If arow.Table.Columns.Contains("EndFYP") Then
                strEndFYP = GetStringColumnValue(arow, "EndFYP")
            End If
            If strBegFYP.Length <> 6 Then
                strBegFYP = ""
            End If
            If strEndFYP.Length <> 6 Then
                strEndFYP = ""
            End If
            If strBegFYP <> String.Empty Then
                If strEndFYP <> String.Empty AndAlso strEndFYP <> strBegFYP Then
                    strBegFYP = Utils.Mid(strBegFYP, 1, 4) & "-" & Utils.Mid(strBegFYP, 5, 2)
                    strEndFYP = Utils.Mid(strEndFYP, 1, 4) & "-" & Utils.Mid(strEndFYP, 5, 2)
                Else
                    strBegFYP = Utils.Mid(strBegFYP, 1, 4) & "-" & Utils.Mid(strBegFYP, 5, 2)
                    If strEndFYP <> String.Empty Then
                        strEndFYP = strBegFYP
                    End If
                End If
            ElseIf strEndFYP <> String.Empty Then
                strEndFYP = Utils.Mid(strEndFYP, 1, 4) & "-" & Utils.Mid(strEndFYP, 5, 2)
            End If
            AppendDescription(strDescrip, "Fiscal Period", strBegFYP, strEndFYP)
        End If

        ' Beginning GL Account
        strBegAcct = GetStringColumnValue(arow, "BegAcct")

        ' Ending GL Account
        strEndAcct = GetStringColumnValue(arow, "EndAcct")
        AppendDescription(strDescrip, "GL Account", strBegAcct, strEndAcct)

        ' Main Account
        strMainAccount = GetStringColumnValue(arow, "MainAccount")
        AppendDescription(strDescrip, "Main Account", strMainAccount)

        ' GL RPT Category
        strGLRptCategory = GetStringColumnValue(arow, "GLRptCategory")
        AppendDescription(strDescrip, "GL Rpt Category", strGLRptCategory)

        ' GL RPT Group
        strGLRptGroup = GetStringColumnValue(arow, "GLRptGroup")
        AppendDescription(strDescrip, "GL Rpt Group", strGLRptGroup)

        ' Account Analysis
        strAnalysis01 = GetStringColumnValue(arow, "GLAcctAnalysis1")
        AppendDescription(strDescrip, "Analysis 1", strAnalysis01)
        strAnalysis02 = GetStringColumnValue(arow, "GLAcctAnalysis2")
        AppendDescription(strDescrip, "Analysis 2", strAnalysis02)
        strAnalysis03 = GetStringColumnValue(arow, "GLAcctAnalysis3")
        AppendDescription(strDescrip, "Analysis 3", strAnalysis03)
        strAnalysis04 = GetStringColumnValue(arow, "GLAcctAnalysis4")
        AppendDescription(strDescrip, "Analysis 4", strAnalysis04)
        strAnalysis05 = GetStringColumnValue(arow, "GLAcctAnalysis5")
        AppendDescription(strDescrip, "Analysis 5", strAnalysis05)
        strAnalysis06 = GetStringColumnValue(arow, "GLAcctAnalysis6")
        AppendDescription(strDescrip, "Analysis 6", strAnalysis06)
        strAnalysis07 = GetStringColumnValue(arow, "GLAcctAnalysis7")
        AppendDescription(strDescrip, "Analysis 7", strAnalysis07)
        strAnalysis08 = GetStringColumnValue(arow, "GLAcctAnalysis8")
        AppendDescription(strDescrip, "Analysis 8", strAnalysis08)
        strAnalysis09 = GetStringColumnValue(arow, "GLAcctAnalysis9")
        AppendDescription(strDescrip, "Analysis 9", strAnalysis09)
        strAnalysis10 = GetStringColumnValue(arow, "GLAcctAnalysis10")
        AppendDescription(strDescrip, "Analysis 10", strAnalysis10)
        strAnalysis11 = GetStringColumnValue(arow, "GLAcctAnalysis11")
        AppendDescription(strDescrip, "Analysis 11", strAnalysis11)
        strAnalysis12 = GetStringColumnValue(arow, "GLAcctAnalysis12")
        AppendDescription(strDescrip, "Analysis 12", strAnalysis12)
        ' Event
        strEvent = GetStringColumnValue(arow, "Event")

        ' An event of "0" counts as no event, so no Event entry is written.
        If strEvent = "0" Then
            strEvent = ""
        End If
        AppendDescription(strDescrip, "Event", strEvent)

        ' Event Type
        strEventType = GetStringColumnValue(arow, "EventType")
        AppendDescription(strDescrip, "Event Type", strEventType)

        ' Category
        strCategory = GetStringColumnValue(arow, "Category")
        AppendDescription(strDescrip, "Event Category", strCategory)

        ' Class
        strClass = GetStringColumnValue(arow, "Class")
        AppendDescription(strDescrip, "Event Class", strClass)

        ' MRC
        strMRC = GetStringColumnValue(arow, "MRC")
        AppendDescription(strDescrip, "MRC", strMRC)

        ' Dimension01
        strDimension01 = GetStringColumnValue(arow, "Dimension01")
        AppendDescription(strDescrip, "Dimension 1", strDimension01)

        ' Dimension02
        strDimension02 = GetStringColumnValue(arow, "Dimension02")
        AppendDescription(strDescrip, "Dimension 2", strDimension02)

        ' Book
        strBook = GetStringColumnValue(arow, "Book")
        AppendDescription(strDescrip, "Book", strBook)

        ' TransAnalysis
        strTransAnalysis01 = GetStringColumnValue(arow, "TransAnalysis1")
        AppendDescription(strDescrip, "Transaction Analysis 1", strTransAnalysis01)
        strTransAnalysis02 = GetStringColumnValue(arow, "TransAnalysis2")
        AppendDescription(strDescrip, "Transaction Analysis 2", strTransAnalysis02)
        strTransAnalysis03 = GetStringColumnValue(arow, "TransAnalysis3")
        AppendDescription(strDescrip, "Transaction Analysis 3", strTransAnalysis03)
        strTransAnalysis04 = GetStringColumnValue(arow, "TransAnalysis4")
        AppendDescription(strDescrip, "Transaction Analysis 4", strTransAnalysis04)
        strTransAnalysis05 = GetStringColumnValue(arow, "TransAnalysis5")
        AppendDescription(strDescrip, "Transaction Analysis 5", strTransAnalysis05)
        strTransAnalysis06 = GetStringColumnValue(arow, "TransAnalysis6")
        AppendDescription(strDescrip, "Transaction Analysis 6", strTransAnalysis06)

        ' GLAcctType and Multiplier are optional columns. When Multiplier exists, Reverse Sign is
        ' always written: Yes only for exactly "-1", and No for anything else, including empty.
        If arow.ContainsColumn("GLAcctType") Then
            Dim strGLAcctType As String = GetStringColumnValue(arow, "GLAcctType")
            AppendDescription(strDescrip, "GL Account Type", strGLAcctType)
        End If
        If arow.ContainsColumn("Multiplier") Then
            strCurrency = GetStringColumnValue(arow, "Multiplier")
            If strCurrency = "-1" Then
                AppendDescription(strDescrip, "Reverse Sign", "Yes")
            Else
                AppendDescription(strDescrip, "Reverse Sign", "No")
            End If
        End If

        Return strDescrip
    End Function

    ''' <summary>
    ''' Describes only the source field. The result is an empty string when Source is missing or
    ''' blank and the map has no entry for an empty key.
    ''' </summary>
    Public Shared Function BuildUpdateDescription(astrType As String, arow As DataRow,
             aobjSourceDataMap As Hashtable) As String
        Dim strDescrip As String = ""
        Dim strSource As String

        strSource = GetStringColumnValue(arow, "Source")
        AppendDescription(strDescrip, "Field", GetSourceDescription(strSource, aobjSourceDataMap))

        Return strDescrip
    End Function
    ''' <summary>
    ''' A missing column gives an empty string; a column that is present is passed through
    ''' DenullString.
    ''' </summary>
    Private Shared Function GetStringColumnValue(arow As DataRow,
                        astrColName As String) As String
        If arow.ContainsColumn(astrColName) Then
            Return DenullString(arow(astrColName))
        Else
            Return String.Empty
        End If
    End Function
    ''' <summary>
    ''' A missing column returns Nothing, which for Integer is 0, so a missing column and a stored
    ''' zero look the same.
    ''' </summary>
    Private Shared Function GetIntegerColumnValue(arow As DataRow,
                        astrColName As String) As Integer
        If arow.ContainsColumn(astrColName) Then
            Return DenullInteger(arow(astrColName))
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Strips parentheses and single quotes from both values, then appends the label in one of four
    ''' forms, or nothing when both values are empty. ("A","A") gives "Label: A", ("","9") gives
    ''' "Label: &lt;= 9", ("1","") gives "Label: &gt;= 1", and ("1","9") gives "Label: &gt;= 1 &lt;=
    ''' 9".
    ''' </summary>
    Private Shared Sub AppendDescription(ByRef astrDesc As String,
                           astrLabel As String,
                           astrValue1 As String, astrValue2 As String)
        Dim blnRange As Boolean
        Dim blnExact As Boolean
        Dim blnLessOrEqualOnly As Boolean
        Dim blnGreaterOrEqualOnly As Boolean
        Dim blnGreaterOrEqualLessOrEqual As Boolean
        If IsNullOrEmpty(astrValue1) Then
            astrValue1 = ""
        End If
        If IsNullOrEmpty(astrValue2) Then
            astrValue2 = ""
        End If
        ' Stripping runs before the equality test, so quoted list text such as ('X','Y') prints as
        ' X,Y, and "('A')" compared with "A" counts as an exact match.
        If astrValue1.Contains("(") Then
            astrValue1 = astrValue1.Replace("(", "")
        End If
        If astrValue1.Contains(")") Then
            astrValue1 = astrValue1.Replace(")", "")
        End If
        If astrValue1.Contains("'") Then
            astrValue1 = astrValue1.Replace("'", "")
        End If
        If astrValue2.Contains("(") Then
            astrValue2 = astrValue2.Replace("(", "")
        End If
        If astrValue2.Contains(")") Then
            astrValue2 = astrValue2.Replace(")", "")
        End If
        If astrValue2.Contains("'") Then
            astrValue2 = astrValue2.Replace("'", "")
        End If
        If IsNotNullOrEmpty(astrValue1) OrElse IsNotNullOrEmpty(astrValue2) Then
            blnRange = True
            If astrValue1 = astrValue2 Then
                ' If values are the same then display as only one argument
                blnExact = True
            ElseIf IsNullOrEmpty(astrValue1) AndAlso IsNotNullOrEmpty(astrValue2) Then
                blnLessOrEqualOnly = True
            ElseIf IsNullOrEmpty(astrValue2) AndAlso IsNotNullOrEmpty(astrValue1) Then
                blnGreaterOrEqualOnly = True
            Else
                blnGreaterOrEqualLessOrEqual = True
            End If
        End If
        ' The ", " separator is added only when the description already has text, so the first
        ' entry has no leading comma.
        If blnRange Then
            If IsNotNullOrEmpty(astrDesc) Then
                astrDesc += ", "
            End If
            astrDesc += astrLabel + ":"
            If blnExact Then
                astrDesc += " " + astrValue1
            ElseIf blnGreaterOrEqualOnly Then
                astrDesc += " >= " + astrValue1
            ElseIf blnLessOrEqualOnly Then
                astrDesc += " <= " + astrValue2
            ElseIf blnGreaterOrEqualLessOrEqual Then
                astrDesc += " >= " + astrValue1 + " <= " + astrValue2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the value as both ends of the range, so a single value always prints in the exact
    ''' form or not at all.
    ''' </summary>
    Private Shared Sub AppendDescription(ByRef astrDesc As String,
                           astrLabel As String,
                           astrValue1 As String)
        AppendDescription(astrDesc, astrLabel, astrValue1, astrValue1)
    End Sub

    ''' <summary>
    ''' Returns the mapped description when the map exists and has the key, with a null mapped value
    ''' becoming an empty string; otherwise the raw source code is returned unchanged.
    ''' </summary>
    Public Shared Function GetSourceDescription(astrSource As String,
            aobjSourceDataMap As Hashtable) As String
        If IsConstructed(aobjSourceDataMap) AndAlso aobjSourceDataMap.Contains(astrSource) Then
            Return DenullString(aobjSourceDataMap(astrSource))
        Else
            Return astrSource
        End If
    End Function
    ''' <summary>
    ''' Sets one 8-point Tahoma font for both cells and headers, with black cell text and blue
    ''' header text on gray; a new Font object is created on every call.
    ''' </summary>
    Public Shared Sub SetDefaultGridFormats(agrd As DataGridView)
        agrd.DefaultCellStyle.Font = New Font("Tahoma", 8)
        agrd.DefaultCellStyle.ForeColor = Color.Black
        agrd.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8)
        agrd.ColumnHeadersDefaultCellStyle.ForeColor = Color.Blue
        agrd.ColumnHeadersDefaultCellStyle.BackColor = Color.Gray
    End Sub
    ''' <summary>
    ''' The cache key has no org code, so a cached positive count is returned for any org. A zero or
    ''' negative result is not cached, so the next call queries again.
    ''' </summary>
    Public Shared Function GetGLTotalPeriods(ByVal astrOrgCode As String) As Integer
        Dim objSpreadsheetModel As New EBMSSpreadsheetDataModel
        Dim intTotalPeriods As Integer = AddInManager.GetAddinCache(Of Integer)("GLTotalPeriods")
        If intTotalPeriods > 0 Then
            Return intTotalPeriods
        End If
        objSpreadsheetModel.strOrgCode = astrOrgCode
        objSpreadsheetModel.strMethodName = "GetGLTotalPeriods"

        intTotalPeriods = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(objSpreadsheetModel).intReturnInteger
        If intTotalPeriods > 0 Then
            AddInManager.SetAddinCache("GLTotalPeriods", intTotalPeriods)
        End If
        Return intTotalPeriods
    End Function
    ''' <summary>
    ''' The first load is used only to check that the currency table exists and which reporting-flag
    ''' column it has. The table is then reloaded, filtered by the quote-escaped org code and that
    ''' flag equal to Y, and its MM022_CURRENCY_CODE values are returned. The organization's own
    ''' currency is appended when it is not already in the list, so the result contains it even when
    ''' the table cannot be loaded.
    ''' </summary>
    Public Shared Function GetPostingCurrencies(astrOrgCode As String) As ArrayList
        Dim tblCurr As DataTable = GARSAZAOffice.InternalAccess.GetTableDatamap(TableDatamaps.REP_CURRENCY, astrOrgCode)
        Dim arList As ArrayList
        If IsConstructed(tblCurr) Then
            ' Resilience to outdated databases.
            If tblCurr.Columns.Contains("COMP_MM022_REPORTING") Then
                ' Return ArrayList of accessible currencies
                arList = Bratelin.Office.StdFuncs.GetArrayList(GARSAZAOffice.InternalAccess.GetTableDatamap(TableDatamaps.REP_CURRENCY,
                    astrOrgCode,
                    String.Format("MM022_ORG_CODE = '{0}' AND COMP_MM022_REPORTING = 'Y'", If(astrOrgCode, "").Replace("'", "''"))
                    ), "MM022_CURRENCY_CODE")
            Else
                arList = Bratelin.Office.StdFuncs.GetArrayList(GARSAZAOffice.InternalAccess.GetTableDatamap(TableDatamaps.REP_CURRENCY,
                    astrOrgCode,
                    String.Format("MM022_ORG_CODE = '{0}' AND MM022_REPORTING = 'Y'", If(astrOrgCode, "").Replace("'", "''"))
                    ), "MM022_CURRENCY_CODE")
            End If
        Else
            arList = New ArrayList
        End If
        Dim strCurrency As String = AddInUtil.GetCurrency(astrOrgCode)
        If Not arList.Contains(strCurrency) Then
            arList.Add(strCurrency)
        End If
        Return arList
    End Function

    ''' <summary>
    ''' The cache key includes neither the user nor the org, so a cached table is returned as is.
    ''' Otherwise the security table for the current user and the add-in's current org is requested,
    ''' and CCFIL_ORG_CODE and CCFIL_ORG_NAME are added when absent so callers can always refer to
    ''' them. When the model comes back null, a new empty table is returned and is not cached.
    ''' </summary>
    Public Shared Function GetUserOrgsTable() As DataTable
        Dim objSpreadsheetModel As New EBMSSpreadsheetDataModel
        Dim tblUserOrgs As DataTable
        Dim objQueryParams As New Dictionary(Of String, String)()
        tblUserOrgs = AddInManager.GetAddinCache(Of DataTable)("UserOrgsTable")
        If TableIsDefined(tblUserOrgs) Then
            Return tblUserOrgs
        End If
        objQueryParams.Add("userID", GARSAZAOffice.UserID)
        objSpreadsheetModel.strOrgCode = AddInManager.OrgCode
        objSpreadsheetModel.objQueryParams = objQueryParams
        objSpreadsheetModel.strMethodName = "GetSecurityDataTable"

        objSpreadsheetModel = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(objSpreadsheetModel)

        If IsConstructed(objSpreadsheetModel) Then
            tblUserOrgs = objSpreadsheetModel.tblReturnDataTable
        Else
            tblUserOrgs = New DataTable
        End If
        If IsConstructed(tblUserOrgs) Then
            If Not tblUserOrgs.Columns.Contains("CCFIL_ORG_CODE") Then
                tblUserOrgs.Columns.Add("CCFIL_ORG_CODE", GetType(String))
            End If
            If Not tblUserOrgs.Columns.Contains("CCFIL_ORG_NAME") Then
                tblUserOrgs.Columns.Add("CCFIL_ORG_NAME", GetType(String))
            End If
        End If
        If CBool(ShouldAddTableToCache(tblUserOrgs, objSpreadsheetModel)) Then
            AddInManager.SetAddinCache("UserOrgsTable", tblUserOrgs)
        End If

        Return tblUserOrgs
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object and callers wrap it in CBool. Returns
    ''' True only when the model, its returned table and the given table all exist and the given
    ''' table has at least one column and fewer than 300 rows: 299 rows are cached, 300 are not.
    ''' </summary>
    Private Shared Function ShouldAddTableToCache(ByVal atblData As DataTable, ByVal aobjSpreadsheetModel As EBMSSpreadsheetDataModel)
        If IsConstructed(aobjSpreadsheetModel) AndAlso
            IsConstructed(aobjSpreadsheetModel.tblReturnDataTable) AndAlso
            IsConstructed(atblData) AndAlso atblData.Columns.Count > 0 AndAlso
            atblData.Rows.Count < 300 Then
            Return True
        End If

        Return False
    End Function

End Class
