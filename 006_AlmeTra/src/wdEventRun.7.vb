' Computes tax amounts, reads and checks worksheet cell values, and validates general ledger entry
' detail rows for the worksheet form. Lookups go through
' USIOffice.InternalAccess.GetEBMSSpreadsheetData, which takes a method name and a parameter
' dictionary and returns a model with a result table. Results are kept in dictionary fields keyed
' by the lookup values, so later rows with the same key reuse the earlier answer instead of
' querying again. Failed checks show a MsgBox built from USIOffice.Phrases text, then either
' return False or leave the output value Nothing. CalculateTaxes relies on RoundNormal for its
' two-decimal rounding.
Imports System.Text
Imports System.Collections.Specialized
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports AddIns.Util
Imports AddIns.Constants
Partial Public Class wdEventRun
  Inherits USIExcelBaseForm

  ''' <summary>
  ''' Only the taxable and tax amounts go back through the ByRef parameters. The rate is taken per
  ''' adecTaxPerUnit units, so rate 10 per 100 means 10 percent. When the amount is tax inclusive it
  ''' is split into a taxable part and a tax part that together equal the amount. When it is not
  ''' inclusive, tax is added on top of the amount.
  ''' </summary>
  Private Sub CalculateTaxes(ByVal adecTaxRate As Decimal, ByVal adecTaxPerUnit As Decimal, ByVal astrRound As String, ByVal adecAmt As Decimal, ByVal ablnTaxInclusive As Boolean, ByRef adecTaxableAmt As Decimal, ByRef adecTaxAmt As Decimal)
    Dim decTaxAmt As Decimal ' Holds the value of Tax Amount calculated.
    Dim decTaxableAmt As Decimal ' Holds the value of Taxable Amount calculated.
    Dim decTotalAmt As Decimal ' Holds the value of Total Amount, including any tax amount.
    Dim decTransactionAmount As Decimal

    ' Calculate tax amounts, including gross up any tax inclusive amounts.
    If ablnTaxInclusive = True Then
      decTransactionAmount = DenullDecimal(adecAmt)
      If adecTaxRate <> 0 Then
        ' Recovers tax from a gross amount: gross / (1 + perUnit / rate). Example: rate 10, per
        ' unit 100, amount 110 gives 110 / (1 + 10) = 10 tax, so the taxable amount is 100.
        decTaxAmt = RoundNormal(decTransactionAmount / (1 + (adecTaxPerUnit / adecTaxRate)), 2)
      Else
        ' A zero rate would divide by zero in the formula above, so the whole amount counts as
        ' taxable with no tax.
        decTaxAmt = 0
      End If
      decTaxableAmt = decTransactionAmount - decTaxAmt
      decTotalAmt = decTransactionAmount
    Else
      decTaxableAmt = DenullDecimal(adecAmt)
      decTransactionAmount = decTaxableAmt
      If decTaxableAmt <> 0 Then
        ' Example: taxable 100, rate 10, per unit 100 gives 100 * 0.1 = 10.00 tax. When the
        ' taxable amount is zero this step is skipped and the tax keeps its default of 0.
        decTaxAmt = RoundNormal(decTaxableAmt * (adecTaxRate / adecTaxPerUnit), 2)
      End If
      decTotalAmt = decTaxableAmt + decTaxAmt
    End If

    ' Round code "T" drops the fractional part, so 10.75 becomes 10. Only positive values are
    ' truncated; zero and negative amounts keep their two-decimal values.
    If decTaxableAmt > 0 AndAlso astrRound = "T" Then decTaxableAmt = Decimal.Truncate(decTaxableAmt)
    If decTaxAmt > 0 AndAlso astrRound = "T" Then decTaxAmt = Decimal.Truncate(decTaxAmt)
    If decTotalAmt > 0 AndAlso astrRound = "T" Then decTotalAmt = Decimal.Truncate(decTotalAmt)

    adecTaxableAmt = decTaxableAmt
    adecTaxAmt = decTaxAmt

  End Sub

  ''' <summary>
  ''' Rounds half away from zero. The absolute value is scaled by 10^decimals through a Double and
  ''' truncated, one is added when the remainder is at least 0.5, the sign is restored, and the
  ''' result is scaled back. Example: -1.125 at 2 decimals scales to 112.5, truncates to 112, rounds
  ''' up to 113, and returns -1.13.
  ''' </summary>
  Private Function RoundNormal(ByVal adecValue As Decimal, ByVal adecDecimals As Decimal) As Decimal

    Dim dblI As Double
    Dim decI As Decimal

    dblI = Math.Abs(adecValue) * Math.Pow(10, adecDecimals)
    decI = Decimal.Truncate(dblI)
    If Decimal.Subtract(CDec(dblI), decI) >= 0.5 Then
      decI = Decimal.Add(decI, 1)
    End If
    ' The rounding above works on the magnitude only, so negative inputs are mirrored back here.
    If adecValue < 0 Then
      decI = Decimal.Multiply(decI, -1)
    End If
    Return Decimal.Divide(decI, Math.Pow(10, adecDecimals))

  End Function

  ''' <summary>
  ''' Asks the data service for the tax rate rows of one organization. It always returns a table,
  ''' never Nothing.
  ''' </summary>
  Private Function GetTaxRates(ByVal astrOrgCode As String) As DataTable

    Dim tblReturn As DataTable
    Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
    Dim objParamDict As New Dictionary(Of String, String)

    ' Get a list of all available Tax Rates.
    objParamDict.Add("astrOrgCode", astrOrgCode)
    objModel.objQueryParams = objParamDict
    objModel.strMethodName = "GetTaxRates"
    objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
    ' tblReturn is assigned only when rows came back. Otherwise it stays unassigned, and the check
    ' below replaces it.
    If Not objModel.tblReturnDataTable Is Nothing AndAlso objModel.tblReturnDataTable.Rows.Count > 0 Then
      tblReturn = objModel.tblReturnDataTable
    End If
    If IsNotConstructed(tblReturn) OrElse ReturnTableIsEmpty(objModel) Then
      ' An empty table with the expected four columns lets callers read columns and loop over rows
      ' without testing for Nothing.
      tblReturn = New DataTable
      With tblReturn
        .Columns.Add("EV373_TAX_RES_TYPE", GetType(String))
        .Columns.Add("EV373_TAX_RES_CODE", GetType(String))
        .Columns.Add("EV373_EFF_DATE", GetType(Date))
        .Columns.Add("EV373_RATE", GetType(Decimal))
      End With
    End If

    Return tblReturn

  End Function

  ''' <summary>
  ''' Returns the first matching tax resource row for the organization, tax type, tax code and
  ''' effective date, or Nothing when there is none. Results are cached in mobjTaxResources for the
  ''' life of that field.
  ''' </summary>
  Private Function ValidateGLDetailTaxInfo(ByVal astrOrgCode As String, ByVal astrTaxType As String, ByVal astrTaxCode As String, ByVal aobjEffDate As Date) As DataRow

    Dim rowReturn As DataRow
    Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
    Dim objParamDict As New Dictionary(Of String, String)
    Dim tblReturn As DataTable
    Dim strKey As String

    ' The cache is created on first use, so it lasts across calls until the field is reset.
    If IsNotConstructed(mobjTaxResources) Then mobjTaxResources = New Dictionary(Of String, DataRow)

    ' The effective date is part of the key, so each date with the same org, type and code gets
    ' its own row. A miss is cached as Nothing,
    ' so it is not asked for again.
    strKey = astrOrgCode & "|" & astrTaxType & "|" & astrTaxCode & "|" & aobjEffDate.Ticks.ToString
    If mobjTaxResources.ContainsKey(strKey) Then
      rowReturn = mobjTaxResources(strKey)
    Else
      objParamDict.Add("astrOrgCode", astrOrgCode)
      objParamDict.Add("astrTaxType", astrTaxType)
      objParamDict.Add("astrTaxCode", astrTaxCode)
      ' The date is sent as text using ToString, so its format follows the current culture
      ' settings.
      objParamDict.Add("aobjEffDate", aobjEffDate.ToString)
      objModel.objQueryParams = objParamDict
      objModel.strMethodName = "ValidateGLDetailTaxInfo"
      objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
      If Not objModel.tblReturnDataTable Is Nothing AndAlso objModel.tblReturnDataTable.Rows.Count > 0 Then
        tblReturn = objModel.tblReturnDataTable
      End If
      ' A missing or empty result becomes an empty table with the expected columns, so the row
      ' count test below picks Nothing.
      If IsNotConstructed(tblReturn) OrElse ReturnTableIsEmpty(objModel) Then
        tblReturn = New DataTable
        With tblReturn
          .Columns.Add("EV370_NEW_RES_TYPE", GetType(String))
          .Columns.Add("EV370_RES_CODE", GetType(String))
          .Columns.Add("EV370_CODE_DESC", GetType(String))
          .Columns.Add("EV370_PER_NBR_UNITS", GetType(Decimal))
          .Columns.Add("EV370_ROUND_CHRG", GetType(String))
          .Columns.Add("EV370_GL_DISTR_CODE", GetType(String))
        End With
      End If

      If tblReturn.Rows.Count > 0 Then
        rowReturn = tblReturn.Rows(0)
      Else
        rowReturn = Nothing
      End If
      mobjTaxResources.Add(strKey, rowReturn)
    End If
    Return rowReturn

  End Function

  ''' <summary>
  ''' Finds the worksheet through the mobjSheetNames entry for astrSheet, takes the cell at the
  ''' given row and column, and hands it to the Range overload.
  ''' </summary>
  Private Sub GetUpdateRangeValue(ByVal astrSheet As String, ByVal aintRow As Integer, ByVal aintColumn As Integer, ByVal astrDataType As String, ByRef aobjValue As Object, ByVal astrSource As String,
                                  Optional ByVal aintMaxLength As Integer = 1000000000, Optional ByVal aintMinLength As Integer = 0, Optional ByVal ablnRequired As Boolean = False, Optional ablnSuppressPrompt As Boolean = False)

    Dim rngValue As Excel.Range = CType(CType(ThisApplication.Worksheets(CStr(mobjSheetNames(astrSheet))), Excel.Worksheet).Cells(aintRow, aintColumn), Excel.Range)

    GetUpdateRangeValue(rngValue, astrDataType, aobjValue, astrSource, aintMaxLength, aintMinLength, ablnRequired, ablnSuppressPrompt)

  End Sub

  ''' <summary>
  ''' Takes a workbook range name. This overload has no suppress option and always allows prompts.
  ''' </summary>
  Private Sub GetUpdateRangeValue(ByVal astrRangeName As String, ByVal astrDataType As String, ByRef aobjValue As Object, ByVal astrSource As String, Optional ByVal aintMaxLength As Integer = 1000000000, Optional ByVal aintMinLength As Integer = 0, Optional ByVal ablnRequired As Boolean = False)

    Dim rngValue As Excel.Range = CType(ThisApplication.Range(astrRangeName), Excel.Range)

    GetUpdateRangeValue(rngValue, astrDataType, aobjValue, astrSource, aintMaxLength, aintMinLength, ablnRequired, False)

  End Sub

  ''' <summary>
  ''' Reads a cell and checks it against the data type. aobjValue is set only when the value passes;
  ''' every failure leaves it Nothing. For STRING the limits are character lengths. For DEC and INT
  ''' the same limits are numeric bounds. Example: DEC with max 100 and a cell value of 150 shows
  ''' the too-large message and returns Nothing.
  ''' </summary>
  Private Sub GetUpdateRangeValue(ByVal aobjRange As Excel.Range, ByVal astrDataType As String, ByRef aobjValue As Object, ByVal astrSource As String, Optional ByVal aintMaxLength As Integer = 1000000000, Optional ByVal aintMinLength As Integer = 0, Optional ByVal ablnRequired As Boolean = False,
                                  Optional ByVal ablnSuppressPrompt As Boolean = False)

    Try
      Dim strResults As String
      Dim varTemp As Object
      Dim decTemp As Decimal
      Dim datTemp As Date
      Dim rowSource As DataRow
      Dim strSource As String = Nothing

      varTemp = aobjRange.Value
      ' Cleared before any check so that a failed check, an early Exit Sub, an unknown data type
      ' or an exception all leave the caller with Nothing.
      aobjValue = Nothing
      If astrSource <> String.Empty Then
        ' Rows.Find searches by the table's primary key. The source description is used in
        ' messages when it is found; otherwise the raw source code is shown.
        rowSource = mtblUpdateSources.Rows.Find(astrSource)
        If Not rowSource Is Nothing Then
          strSource = DenullString(rowSource("EV741_DESC"))
        Else
          strSource = astrSource
        End If
      End If

      Select Case astrDataType
        Case "STRING"
          strResults = DenullString(varTemp)
          If strResults.Length > aintMaxLength Then
            ' With prompts suppressed, a failed check exits quietly, and the caller can tell only
            ' from aobjValue being Nothing.
            If ablnSuppressPrompt Then Exit Sub
            MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1353) & ": " & strSource & ". " & USIOffice.Phrases.LookUp(1347) & ": " & aintMaxLength.ToString("N0") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
          ElseIf strResults.Length < aintMinLength OrElse (strResults.Length = 0 AndAlso ablnRequired = True) Then
            If ablnSuppressPrompt Then Exit Sub
            MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1350) & ": " & strSource & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
          Else
            aobjValue = strResults
          End If
        Case "DEC"
          ' Text that is not numeric is not converted. It stays Nothing and shows a message only
          ' when the field is required and the cell is not blank.
          If TypeOf varTemp Is Decimal OrElse DataUtil.IsNumeric(varTemp) Then
            decTemp = CDec(varTemp)
            If decTemp > aintMaxLength Then
              If ablnSuppressPrompt Then Exit Sub
              MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1351) & ": " & strSource & ". " & USIOffice.Phrases.LookUp(1348) & ": " & aintMaxLength.ToString("N0") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            ElseIf decTemp < aintMinLength Then
              If ablnSuppressPrompt Then Exit Sub
              MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1352) & ": " & strSource & ". " & USIOffice.Phrases.LookUp(1349) & ": " & aintMinLength.ToString("N0") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Else
              aobjValue = decTemp
            End If
          Else
            If DenullString(varTemp) <> String.Empty AndAlso ablnRequired = True Then
              If Not ablnSuppressPrompt Then MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1363) & ": " & strSource & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
              varTemp = Nothing
            End If
          End If
        Case "INT"
          ' Only whole numbers qualify. 3.5 fails because CDec gives 3.5 while CLng rounds it to
          ' 4, so it falls into the not-numeric branch.
          If TypeOf varTemp Is Decimal OrElse (DataUtil.IsNumeric(varTemp) AndAlso CDec(varTemp) = CLng(varTemp)) Then
            decTemp = DenullInteger(varTemp)
            If decTemp > aintMaxLength Then
              If ablnSuppressPrompt Then Exit Sub
              MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1351) & ": " & strSource & ". " & USIOffice.Phrases.LookUp(1348) & ": " & aintMaxLength.ToString("N0") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            ElseIf decTemp < aintMinLength Then
              If ablnSuppressPrompt Then Exit Sub
              MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1352) & ": " & strSource & ". " & USIOffice.Phrases.LookUp(1349) & ": " & aintMinLength.ToString("N0") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            ElseIf decTemp = 0 AndAlso ablnRequired = True Then
              If ablnSuppressPrompt Then Exit Sub
              MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1350) & ": " & strSource & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Else
              aobjValue = CInt(decTemp)
            End If
          Else
            If DenullString(varTemp) <> String.Empty AndAlso ablnRequired = True Then
              If Not ablnSuppressPrompt Then MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1363) & ": " & strSource & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
              varTemp = Nothing
            End If
          End If
        Case "DATE"
          If TypeOf varTemp Is Date OrElse IsDate(varTemp) Then
            datTemp = DenullDateTime(varTemp)
            ' The date branch has no range check. It rejects only the null date when the field is
            ' required.
            If datTemp = USIConstants.NullDate AndAlso ablnRequired = True Then
              If Not ablnSuppressPrompt Then MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1350) & ": " & strSource & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Else
              aobjValue = datTemp
            End If
          Else
            If DenullString(varTemp) <> String.Empty AndAlso ablnRequired = True Then
              If Not ablnSuppressPrompt Then MsgBox(aobjRange.Worksheet.Name & ": " & USIOffice.Phrases.LookUp(1363) & ": " & strSource & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
              varTemp = Nothing
            End If
          End If
        ' Any other data type string does nothing, so aobjValue stays Nothing.
        Case Else
      End Select
    Catch objException As Exception
      ' Exceptions are logged rather than raised, so the caller continues with aobjValue left
      ' Nothing.
      LogException(objException, True)
    End Try

  End Sub

  ''' <summary>
  ''' Copies event category, class and type, and the function type, onto the entry row from the
  ''' event and function lookups. Returns False, after a message, when the event or function cannot
  ''' be found.
  ''' </summary>
  Private Function FillEventData(ByVal astrSheet As String, ByVal arowGL101 As GL101_ENTRY_DTLRow) As Boolean

    Dim rowEvent As DataRow
    Dim strMessage As New StringBuilder
    Dim hshInput As New ListDictionary
    Dim rowFunc As DataRow

    ' A missing or zero event ID is valid. The event fields are set to a single space rather than
    ' an empty string, and the function ID is cleared.
    If arowGL101.IsGL101_EVENT_IDNull OrElse arowGL101.GL101_EVENT_ID = 0 Then
      arowGL101.GL101_EVT_CATEGORY = " "
      arowGL101.GL101_EVT_CLASS = " "
      arowGL101.GL101_EVT_TYPE = " "
      arowGL101.GL101_FUNC_ID = 0
      Return True
    Else
      rowEvent = GetEventRow(arowGL101.GL101_ORG_CODE, arowGL101.GL101_EVENT_ID)

      If Not rowEvent Is Nothing Then
        arowGL101.GL101_EVT_CATEGORY = DenullString(rowEvent("EV200_EVT_CATEGORY"), " ")
        arowGL101.GL101_EVT_CLASS = DenullString(rowEvent("EV200_EVT_CLASS"), " ")
        arowGL101.GL101_EVT_TYPE = DenullString(rowEvent("EV200_EVT_TYPE"), " ")
        ' The function is checked only when a nonzero function ID was given. It is looked up under
        ' the same organization and event.
        If arowGL101.IsGL101_FUNC_IDNull = False AndAlso arowGL101.GL101_FUNC_ID <> 0 Then
          rowFunc = GetFunctionRow(arowGL101.GL101_ORG_CODE, DenullInteger(arowGL101!GL101_EVENT_ID), DenullInteger(arowGL101!GL101_FUNC_ID))
          If rowFunc Is Nothing Then
            MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1354) & ": " & CStr(arowGL101.GL101_EVENT_ID) & " - " & CStr(arowGL101.GL101_FUNC_ID) & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Return False
          End If
          arowGL101.GL101_FUNC_TYPE = DenullString(rowFunc("EV700_FUNC_TYPE"))
        End If
      Else
        ' An unknown event also clears the function ID before failing.
        arowGL101.GL101_FUNC_ID = 0
        MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1082) & ": " & CStr(arowGL101.GL101_EVENT_ID) & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
        Return False
      End If
    End If

    Return True

  End Function

  ''' <summary>
  ''' Sets the entry status to "E" with a message text when the account is invalid, is a non-posting
  ''' account, or needs an event that is missing. Otherwise the status is "N".
  ''' </summary>
  Private Sub CheckForValidJournalEntry(ByVal arowGL101 As GL101_ENTRY_DTLRow)

    Dim rowAccount As DataRow

    ' Starts from a valid state. When mblnShouldValidateGL is False, nothing else changes.
    arowGL101.GL101_MESSAGE = " "
    arowGL101.GL101_ENTRY_STS = "N"
    If mblnShouldValidateGL Then
      rowAccount = GetGLAccountRow(arowGL101.GL101_ORG_CODE, arowGL101.GL101_ACCOUNT, arowGL101.GL101_SUB_ACCOUNT)
      If Not rowAccount Is Nothing Then
        arowGL101.GL101_ACCOUNT_MASKED = DenullString(rowAccount("GL001_ACCOUNT_MASKED"))
        arowGL101.GL101_SUB_TYPE = DenullString(rowAccount("GL001_SUB_TYPE"))
        arowGL101.GL101_SUB_STS = DenullString(rowAccount("GL001_SUB_STS"))
        ' A nonzero account level marks a non-posting account. The event check below can still
        ' replace this message.
        If CInt(rowAccount("GL001_LEVEL")) <> 0 Then
          arowGL101.GL101_MESSAGE = "Non Posting Account"
          arowGL101.GL101_ENTRY_STS = "E"
        Else
          arowGL101.GL101_MESSAGE = " "
          arowGL101.GL101_ENTRY_STS = "N"
        End If
        If DenullString(rowAccount("GL001_EVT_RQD")) = "Y" AndAlso (arowGL101.IsGL101_EVENT_IDNull OrElse arowGL101.GL101_EVENT_ID = 0) Then
          arowGL101.GL101_MESSAGE = "Event ID Required"
          arowGL101.GL101_ENTRY_STS = "E"
          Exit Sub
        End If
      Else
        ' For an unknown account, the unmasked account is copied into the masked field and the sub
        ' type and sub status default to "N", so the row still has values in these fields.
        arowGL101.GL101_ACCOUNT_MASKED = arowGL101.GL101_ACCOUNT
        arowGL101.GL101_SUB_TYPE = "N"
        arowGL101.GL101_SUB_STS = "N"
        arowGL101.GL101_MESSAGE = "Invalid Account"
        arowGL101.GL101_ENTRY_STS = "E"
        Exit Sub
      End If
    End If

  End Sub

  ''' <summary>
  ''' Checks that the organization and GL source pair exists and is not one of the source codes this
  ''' sheet rejects.
  ''' </summary>
  Private Function SourceExists(ByVal astrSheet As String, ByVal arowGL101 As GL101_ENTRY_DTLRow) As Boolean

    Dim rowSource As DataRow
    Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
    Dim objParamDict As Dictionary(Of String, String)
    Dim strKey As String

    If IsConstructed(mobjSourceChecks) = False Then mobjSourceChecks = New Dictionary(Of String, Boolean)

    ' Only successful checks are stored in the cache. A missing or rejected source is queried
    ' again for each row and shows its message each time.
    strKey = arowGL101.GL101_ORG_CODE & "|" & arowGL101.GL101_SOURCE
    If Not mobjSourceChecks.ContainsKey(strKey) Then
      objParamDict = New Dictionary(Of String, String)
      objParamDict.Add("OrgCode", arowGL101.GL101_ORG_CODE)
      objParamDict.Add("GLSource", arowGL101.GL101_SOURCE)
      objModel.objQueryParams = objParamDict
      objModel.strMethodName = "SourceExists"
      objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
      If Not objModel.tblReturnDataTable Is Nothing AndAlso objModel.tblReturnDataTable.Rows.Count > 0 Then
        rowSource = objModel.tblReturnDataTable.Rows(0)
      End If

      If rowSource Is Nothing Then
        MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1357) & ": " & arowGL101.GL101_SOURCE & ". " & USIOffice.Phrases.LookUp(1358), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
        Return False
      End If

      ' These source codes exist but are refused here. The comments below record that these
      ' sources are not reversed.
      Select Case arowGL101.GL101_SOURCE
        Case "AR", "EM", "EA", "ER", "EP", "PA", "IN"
          'AR will not reverse existing transactions.
          'EM will not reverse existing Transactions.
          'EA will not be reversed.
          'ER will not be reversed.
          'EP will not be reversed.
          'PA will not be reversed.
          MsgBox(USIOffice.Phrases.LookUp(1364), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1343))
          Return False
      End Select

      mobjSourceChecks.Add(strKey, True)
    End If

    Return True

  End Function

  ''' <summary>
  ''' Checks whether the user has access to the organization. Both outcomes are cached, so the
  ''' message appears once per organization and later rows return the cached False without a prompt.
  ''' </summary>
  Private Function OrganizationExists(ByVal astrSheet As String, ByVal arowGL101 As GL101_ENTRY_DTLRow) As Boolean

    Dim strKey As String

    If IsConstructed(mobjOrgChecks) = False Then mobjOrgChecks = New Dictionary(Of String, Boolean)

    strKey = arowGL101.GL101_ORG_CODE
    If mobjOrgChecks.ContainsKey(strKey) = False Then
      If AddInUtil.UserHasAccessToOrganization(arowGL101.GL101_ORG_CODE) = False Then
        MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1339) & " " & arowGL101.GL101_ORG_CODE & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
        mobjOrgChecks.Add(strKey, False)
        Return False
      Else
        mobjOrgChecks.Add(strKey, True)
        Return True
      End If
    Else
      Return mobjOrgChecks(strKey)
    End If

  End Function

  ''' <summary>
  ''' Checks that the fiscal year and period exist for the organization. Both outcomes are cached
  ''' under the key organization|year|period, so a missing period is reported once.
  ''' </summary>
  Private Function FiscalPeriodExists(ByVal astrSheet As String, ByVal arowGL101 As GL101_ENTRY_DTLRow) As Boolean
    Dim objRow As DataRow
    Dim objModel As New AddIns.DTO.EBMSSpreadsheetDataModel
    Dim objParamDict As Dictionary(Of String, String)
    Dim strKey As String

    If IsConstructed(mobjFiscalPeriodChecks) = False Then mobjFiscalPeriodChecks = New Dictionary(Of String, Boolean)

    strKey = arowGL101.GL101_ORG_CODE & "|" & arowGL101.GL101_FISCAL_YR & "|" & arowGL101.GL101_FISCAL_PERIOD
    If mobjFiscalPeriodChecks.ContainsKey(strKey) = False Then
      objParamDict = New Dictionary(Of String, String)
      objParamDict.Add("OrgCode", arowGL101.GL101_ORG_CODE)
      objParamDict.Add("FiscalYear", arowGL101.GL101_FISCAL_YR.ToString)
      objParamDict.Add("FiscalPeriod", arowGL101.GL101_FISCAL_PERIOD.ToString)
      If IsConstructed(mobjFiscalPeriodChecks) = False Then mobjFiscalPeriodChecks = New Dictionary(Of String, Boolean)
      objModel.objQueryParams = objParamDict
      objModel.strMethodName = "FiscalPeriodExists"
      objModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objModel)
      If Not objModel.tblReturnDataTable Is Nothing AndAlso objModel.tblReturnDataTable.Rows.Count > 0 Then
        objRow = objModel.tblReturnDataTable.Rows(0)
      End If

      If objRow Is Nothing Then
        ' The message pads the year to four digits and the period to two, so period 3 shows as 03.
        MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1340) & " " & arowGL101.GL101_FISCAL_YR.ToString("0000") & "-" &
               arowGL101.GL101_FISCAL_PERIOD.ToString("00") & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
        mobjFiscalPeriodChecks.Add(strKey, False)
        Return False
      Else
        mobjFiscalPeriodChecks.Add(strKey, True)
        Return True
      End If
    Else
      Return mobjFiscalPeriodChecks(strKey)
    End If

  End Function

End Class
