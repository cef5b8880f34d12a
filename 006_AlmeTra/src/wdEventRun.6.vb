' Builds general-ledger journal-entry rows from a sheet's defined update ranges, and adds the tax
' rows that go with one entry. InitializeJEData fills a single GL101 header-style row. It filters
' the sheet's update definitions one source code at a time, insists on exactly one definition per
' field, and blanks or defaults every remaining column. It stores the description in mstrDesc and
' the transaction date in mdatTrans. AddGLDetailTax starts from such a row: it validates the tax
' type and code, takes a rate from the per-organization cache mtblTaxRates, and resolves the tax
' account through FetchTaxGLAccount, which caches results per organization and distribution code
' in mobjTaxGLAccounts. It then writes two GL102 tax rows and one new GL101 detail row into the
' caller's tables.
Imports System.Text

Imports AddIns.Constants
Imports AddIns.DTO
Imports AddIns.Util
Imports Microsoft_OfficeApplications.ErrorLogging
Imports Microsoft_OfficeApplications.ExcelTools
Imports Microsoft_OfficeApplications.Phrases
Imports Microsoft_OfficeApplications.StdFuncs

Partial Public Class wdEventRun
    Inherits USIExcelBaseForm

    'Variables to boast performance (and still have code that's readable and more maintainable):
#Region "Private Sub InitializeJEData(dtLedgerGL1XX_Entry_DTLTable, mdvUpdates)"
    ' *********************************************************************************
    '  Private Function InitializeJEData()
    '
    '  Description:
    '    Initialize the journal entry data (organization, fiscal period, source,
    '    entry number, dates, description, reference, event and function) for further
    '    Entries processing
    '
    ' Parameters:
    '     In: advUpdates - the defined updates of the sheet
    '         arowGL101 - GL101 row to be populated with information
    '         astrSheet - the sheet being processed
    ' *********************************************************************************
    Private Function InitializeJEData(ByVal advUpdates As DataView, ByVal arowGL101 As GL101_ENTRY_DTLRow, ByVal astrSheet As String) As Boolean
        ' These flags mark a field whose update covers more than one row (FirstRow < LastRow). No
        ' single value is read for such a field, and the matching column is not set from the sheet
        ' here. They are declared outside the Try so they keep their values across every field
        ' block below.
        Dim bolEventFound As Boolean
        Dim bolDescFound As Boolean
        Dim bolFunctionFound As Boolean
        Try
            Dim strFieldName As String
            Dim objValue As Object = Nothing
            Dim blnRange As Boolean = False


            ' Either JE100 or JE112 may define the organization code, but exactly one definition
            ' must match. Every mandatory field below uses the same rule: no match shows a message
            ' and returns False, and more than one match asks the user to remove the extras and
            ' returns False.
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND (Source = 'JE100' OR Source = 'JE112')" 'Process either the Journal entry form or the income/expense form

            strFieldName = USIOffice.Phrases.LookUp(1341)
            If advUpdates.Count < 1 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1337) & ": " & CStr(mobjSheetNames(astrSheet)) & ", " & strFieldName & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                Return False
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                ' A multi-row range leaves objValue as Nothing and sets blnRange instead. The
                ' organization column is then left unset here rather than treated as missing.
                If CInt(advUpdates(0)("FirstRow")) < CInt(advUpdates(0)("LastRow")) Then
                    blnRange = True
                Else
                    Me.GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, CStr(advUpdates(0)("Source")), 2, 1, True)
                End If
            End If
            ' Fails only when a single-cell read produced no value. The range case is allowed
            ' through.
            If objValue Is Nothing AndAlso Not blnRange Then Return False
            If objValue IsNot Nothing Then arowGL101.GL101_ORG_CODE = CStr(objValue)

            ' objValue is passed to GetUpdateRangeValue to be filled. Clearing it first stops the
            ' previous field's value from being taken as this field's result.
            objValue = Nothing
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE111'"
            strFieldName = USIOffice.Phrases.LookUp(1342)
            If advUpdates.Count < 1 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1337) & ": " & CStr(mobjSheetNames(astrSheet)) & ", " & strFieldName & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                Return False
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE111", 7, 6, True)
            End If
            ' The fiscal year and period must be present. The parsing below assumes at least seven
            ' characters.
            If objValue Is Nothing Then Return False
            ' Fiscal Year and Fiscal Period come as one value. FY is the first 4 digits
            ' and FP is last 2.
            If DataUtil.IsNumeric(CStr(objValue).Substring(0, 4)) = True Then
                ' The year is read from characters 0-3 and the period from characters 5-6, so the
                ' character at index 4 is skipped. For example, "2023-07" gives year 2023 and
                ' period 7.
                arowGL101.GL101_FISCAL_YR = CInt(CStr(objValue).Substring(0, 4))
                If DataUtil.IsNumeric(CStr(objValue).Substring(5, 2)) = True Then
                    arowGL101.GL101_FISCAL_PERIOD = CInt(CStr(objValue).Substring(5, 2))
                Else
                    ' A non-numeric period only shows a message. The function carries on and the
                    ' period column keeps its prior value.
                    Utils.MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1363) & ": " & USIOffice.Phrases.LookUp(1172) & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                End If
            Else
                ' A non-numeric year shows the same message. Neither year nor period is set, and
                ' processing continues.
                Utils.MsgBox(CStr(mobjSheetNames(astrSheet)) & ": " & USIOffice.Phrases.LookUp(1363) & ": " & USIOffice.Phrases.LookUp(1172) & ". ", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            End If

            objValue = Nothing
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE103'"
            strFieldName = USIOffice.Phrases.LookUp(1343)
            If advUpdates.Count < 1 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1337) & ": " & CStr(mobjSheetNames(astrSheet)) & ", " & strFieldName & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                Return False
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                ' The source code is mandatory; a missing value returns False below.
                GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE103", 2, 2, True)
            End If
            If objValue Is Nothing Then Return False
            arowGL101.GL101_SOURCE = CStr(objValue)

            objValue = Nothing
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE104'"
            strFieldName = USIOffice.Phrases.LookUp(1344)
            If advUpdates.Count < 1 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1337) & ": " & CStr(mobjSheetNames(astrSheet)) & ", " & strFieldName & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                Return False
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                ' The entry number is read only when the definition spans one row. Otherwise the
                ' column is left untouched here and no failure is raised.
                If CInt(advUpdates(0)("COMP_NBR_ROWS")) = 1 Then
                    GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE104", 7, 1, True)
                    If objValue Is Nothing Then Return False
                    arowGL101.GL101_ENTRY_NBR = CStr(objValue)
                End If
            End If

            objValue = Nothing
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE109'"
            strFieldName = USIOffice.Phrases.LookUp(1345)
            If advUpdates.Count < 1 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1337) & ": " & CStr(mobjSheetNames(astrSheet)) & ", " & strFieldName & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1336))
                Return False
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & USIOffice.Phrases.LookUp(1345) & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                ' A missing date value fails the whole call. A value that is present but is not a
                ' real date, or is the null date, is skipped, and the date is filled with today's
                ' date further down.
                GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "DATE", objValue, "JE109", 1000000000, 0, False)
            End If
            If objValue Is Nothing Then Return False
            If Utils.IsDate(objValue) AndAlso DenullDateTime(objValue) <> USIConstants.NullDate Then arowGL101.GL101_TRANS_DATE = CDate(objValue)


            objValue = Nothing
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE110'"
            ' Unlike the fields above, a missing JE110 description does not fail. It falls back to
            ' a phrase-table text.
            If advUpdates.Count < 1 Then
                objValue = USIOffice.Phrases.LookUp(1346)
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: Description. Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE110", 60, 0, False)

            End If
            If objValue Is Nothing Then Return False
            'Copy the description to a module-level variable
            'It is used if more than one accouning entry is getting generated.
            'This is done to avoid descriptions of like JE-XX for all entries in the data at building time
            mstrDesc = CStr(objValue)

            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE108'"
            If advUpdates.Count < 1 Then
                objValue = mstrDesc
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: Description. Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                If CInt(advUpdates(0)("FirstRow")) < CInt(advUpdates(0)("LastRow")) Then
                    bolDescFound = True
                Else
                    GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE108", 60, 0, False)

                End If
            End If
            ' Fails only if a single-cell read returned nothing. The range case, or a value
            ' carried over from JE110, passes.
            If objValue Is Nothing AndAlso Not bolDescFound Then Return False
            If objValue IsNot Nothing Then arowGL101.GL101_DESC = CStr(objValue)

            ' With no JE107 definition the reference becomes "SS ENTRY". A definition spanning
            ' several rows gives a single space, and only a one-row definition is read from the
            ' sheet.
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE107'"
            If advUpdates.Count < 1 Then
                objValue = "SS ENTRY"
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: Reference. Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                If CInt(advUpdates(0)("COMP_NBR_ROWS")) = 1 Then

                    GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "STRING", objValue, "JE107", 30, 0, False)
                Else
                    objValue = " "
                End If
            End If
            If objValue Is Nothing Then Return False
            'Copy the object to the reference column
            arowGL101.GL101_REFERENCE = CStr(objValue)

            ' The event ID is optional and defaults to 0 when no definition exists. A multi-row
            ' definition sets bolEventFound so the column is left for later handling.
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE200'"
            strFieldName = "Event ID"
            If advUpdates.Count < 1 Then
                objValue = CInt(0)
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                If CInt(advUpdates(0)("FirstRow")) < CInt(advUpdates(0)("LastRow")) Then
                    bolEventFound = True
                Else
                    GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "INT", objValue, "JE200", 1000000000, 0, False)

                End If
            End If
            ' Skipped when the ID spans rows or the read returned nothing. A null event ID is set
            ' to 0 further down.
            If objValue IsNot Nothing AndAlso Not bolEventFound Then
                arowGL101.GL101_EVENT_ID = CInt(objValue)

            End If
            'Get Function ID (if input)
            advUpdates.RowFilter = "Sheet = '" & astrSheet & "' AND Source = 'JE202'"
            ' Follows the same pattern as the event ID. The function ID, however, gets no null
            ' default in the block below.
            strFieldName = "Function ID"
            If advUpdates.Count < 1 Then
                objValue = CInt(0)
            ElseIf advUpdates.Count > 1 Then
                Utils.MsgBox("Multiple update values were found for the following field: " & strFieldName & ". Please remove all but one of the defined updates for this field and try your request again.")
                Return False
            Else
                If CInt(advUpdates(0)("FirstRow")) < CInt(advUpdates(0)("LastRow")) Then
                    bolFunctionFound = True
                Else
                    GetUpdateRangeValue(CStr(advUpdates(0)("ID")), "INT", objValue, "JE202", 1000000000, 0, False)

                End If
            End If
            If objValue IsNot Nothing AndAlso Not bolFunctionFound Then
                arowGL101.GL101_FUNC_ID = CInt(objValue)
            End If
            'Eval Team: null columns
            With arowGL101

                ' Unused columns get a single space, 0, or "N" instead of null, so the row can be
                ' stored without null values. The same single-space rule is applied to description
                ' and reference below.
                .GL101_EVT_CATEGORY = " "
                .GL101_EVT_CLASS = " "
                ' Set only when still null, so an event ID read from the sheet above is kept.
                If .IsGL101_EVENT_IDNull Then
                    .GL101_EVENT_ID = 0
                End If
                .GL101_EVT_TYPE = " "
                .GL101_JOB = " "
                .GL101_SPACE_CODE = " "
                .GL101_TRANS_ANALYSIS_01 = " "
                .GL101_TRANS_ANALYSIS_02 = " "
                .GL101_TRANS_ANALYSIS_03 = " "
                .GL101_TRANS_ANALYSIS_04 = " "
                .GL101_TRANS_ANALYSIS_05 = " "
                .GL101_TRANS_ANALYSIS_06 = " "
                .GL101_ORDER_NBR = 0
                .GL101_ORDER_LINE = 0
                .GL101_ACCT_CODE = " "
                .GL101_ARTRANS_SEQ = 0
                .GL101_ORG_CODE_ACCT = " "
                .GL101_MESSAGE = " "
                .GL101_SUB_TYPE = "N"
                .GL101_SUB_STS = "N"
                .GL101_FUNC_TYPE = " "
                .GL101_VOUCHER = 0
                .GL101_PAY_SEQ = 0
                .GL101_PO_NBR = 0
                .GL101_PO_SEQ = 0
                .GL101_RECONCILED = "N"
                .GL101_RES_CATEGORY = " "
                .GL101_MGMT_RPT_CODE = " "
                .GL101_AMT = 0
                .GL101_QTY = 0
                .GL101_ENTRY_STS = "N"
                .GL101_SUB_ACCOUNT = " "
                .GL101_SUSPENSE = "N"
                ' The entering and updating user, and both timestamps, are taken from the current
                ' session and clock when the row is built.
                .GL101_ENT_USER_ID = USIOffice.UserID
                .GL101_UPD_USER_ID = USIOffice.UserID
                .GL101_ENT_STAMP = Date.Now()
                .GL101_UPD_STAMP = Date.Now()
                .GL101_GEN = "N"
                ' The period key is formed from a four-digit year and a two-digit period. For
                ' example, year 2023 and period 7 give "202307".
                .GL101_FYP = arowGL101.GL101_FISCAL_YR.ToString("0000") & arowGL101.GL101_FISCAL_PERIOD.ToString("00")
                .GL101_NEW_SUB = "N"
                .GL101_RECONCILED = "N"



                ' An empty description, for example from an empty cell, becomes a single space.
                If DenullString(.Item("GL101_DESC")) = String.Empty Then
                    .GL101_DESC = " "

                End If
                If DenullString(.Item("GL101_REFERENCE")) = String.Empty Then
                    .GL101_REFERENCE = " "

                End If

                ' A date that was never set falls back to today. Only a date supplied on the sheet
                ' is copied to mdatTrans for the tax entry.
                If DenullDateTime(.Item("GL101_TRANS_DATE")) = USIConstants.NullDate Then
                    .GL101_TRANS_DATE = Date.Today
                Else
                    'Keep the transaction date at module level to create the tax 
                    ' entry with this date
                    mdatTrans = .GL101_TRANS_DATE
                End If


            End With

            ' True only after every mandatory field was resolved.
            Return True
        Catch ex As Exception
            ' Any exception is logged and the function falls through to return False. arowGL101
            ' may then be partly filled.
            ErrorHandler.LogException(ex, True)
        End Try
        Return False
    End Function
#End Region
#Region "Private Sub AddGLDetailTax"

    ' *********************************************************************************
    '
    '  Private Sub AddGLDetailTax(astrSheet, astrTaxType, astrTaxCode, adecAmt, arowGL101, atblEntryDtl, atblEntryTax)
    '
    ' Parameters:
    '     In:  Sheet that generated event, Res Tax information, Recalculated Tax Amt
    '    Out: arowEntry_DTL.GL1XX_ENTRY_STS = Entry Status is set to "E" for Error if problem
    '         Updated atblEntryDtl - populated w/ new entry_dtl rows by AddEntry_DTL
    '         Updated atblEntryTax - populated w/ new rows by AddEntry_DTL_TAX
    '
    ' *********************************************************************************
    Private Function AddGLDetailTax(ByVal astrSheet As String, ByVal astrTaxType As String, ByVal astrTaxCode As String, ByVal adecAmt As Decimal, ByRef arowGL101 As GL101_ENTRY_DTLRow, ByRef atblEntryDtl As GL101_ENTRY_DTLDataTable, ByRef atblEntryTax As GL102_ENTRY_DTL_TAXDataTable) As Boolean

        ' Splits one journal line into tax pieces. It adds a liability tax row and an offset tax
        ' row to atblEntryTax, rewrites arowGL101's amount, quantity and suspense flag, and adds
        ' one new tax detail row to atblEntryDtl. Any False return happens before anything is
        ' added. There is no Try here, so exceptions go to the caller.
        Dim rowTAX As DataRow
        Dim decTaxRate As Decimal
        Dim decTaxableAmt As Decimal
        Dim decTaxedAmt As Decimal
        Dim decUnits As Decimal
        Dim strRounding As String
        Dim strTaxabilityInd As String
        Dim strGLDistrCode As String
        Dim strTaxGLAccount As String = Nothing
        Dim strTaxGLSubAccount As String = Nothing

        Dim rowGL102_DTL_Tax_Suspense As GL102_ENTRY_DTL_TAXRow
        Dim rowGL102_DTL_Tax_ExpOffset As GL102_ENTRY_DTL_TAXRow

        Dim rowGL102_DTL_Tax As GL101_ENTRY_DTLRow
        ' An empty tax code is replaced by a single space. Validation and the rate filter then use
        ' " " as the code, and the messages at 336 and 349 trim it away so no code is shown.
        If astrTaxCode = String.Empty Then     'Tax Code is not filled in the enter data sheet
            astrTaxCode = " "
        End If
        ' The tax type and code are checked against the row's organization as of today. The
        ' returned row supplies the units, rounding and distribution code used below.
        rowTAX = ValidateGLDetailTaxInfo(arowGL101.GL101_ORG_CODE, astrTaxType, astrTaxCode, Date.Today)


        If rowTAX Is Nothing Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1365) & " " & astrTaxType & CStr(Utils.IIf(astrTaxCode.Trim() = String.Empty, "", " " & astrTaxCode)) & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Return False
        End If

        ' The rate table is reloaded only on first use or when the organization changes.
        ' Consecutive calls for the same organization reuse mtblTaxRates.
        If mtblTaxRates Is Nothing OrElse mstrTaxOrg <> arowGL101.GL101_ORG_CODE Then
            mtblTaxRates = GetTaxRates(arowGL101.GL101_ORG_CODE)
            mstrTaxOrg = arowGL101.GL101_ORG_CODE
        End If

        ' Takes the rate with the latest effective date on or before today. If no rate row
        ' matches, a message is shown and no rows are created.
        Dim vecRateRows() As DataRow = mtblTaxRates.Select("EV373_TAX_RES_TYPE = '" & astrTaxType & "' AND EV373_TAX_RES_CODE = '" & astrTaxCode & "' AND EV373_EFF_DATE <= '" & CStr(Convert.ToDateTime(Date.Today.Date)) & "'", "EV373_EFF_DATE DESC")
        If vecRateRows.Length = 0 Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1365) & " " & astrTaxType & CStr(Utils.IIf(astrTaxCode.Trim() = String.Empty, "", " " & astrTaxCode)) & ".", MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Return False
        End If
        ' Row 0 is the most recent effective rate because of the descending sort. A null rate
        ' becomes 0 through DenullDecimal.
        decTaxRate = DenullDecimal(vecRateRows(0).Item("EV373_RATE"))

        decUnits = DenullDecimal(rowTAX.Item("EV370_PER_NBR_UNITS"))
        strRounding = DenullString(CObj(rowTAX.Item("EV370_ROUND_CHRG")))
        ' The taxability indicator is always "I". As a result, CalculateTaxes below is always
        ' passed True.
        strTaxabilityInd = "I"
        strGLDistrCode = DenullString(rowTAX.Item("EV370_GL_DISTR_CODE"))


        ' Fills strTaxGLAccount and strTaxGLSubAccount through ByRef, from the cache or a data
        ' lookup. An empty account is handled at 467.
        FetchTaxGLAccount(arowGL101.GL101_ORG_CODE, strGLDistrCode, strTaxGLAccount, strTaxGLSubAccount)


        ' Produces decTaxableAmt and decTaxedAmt from the rate, units, rounding and the line
        ' amount. Both are used by all three rows built below.
        CalculateTaxes(decTaxRate, decUnits, strRounding, adecAmt, CBool(Utils.IIf(strTaxabilityInd = "I", "True", "False")), decTaxableAmt, decTaxedAmt)


        '' create tax record representing the liability


        rowGL102_DTL_Tax_Suspense = atblEntryTax.NewGL102_ENTRY_DTL_TAXRow()
        ' This liability row carries the computed taxable and taxed amounts. It shares the entry's
        ' organization, year, period, source and entry number.
        rowGL102_DTL_Tax_Suspense.GL102_ORG_CODE = arowGL101.GL101_ORG_CODE
        rowGL102_DTL_Tax_Suspense.GL102_FISCAL_YR = arowGL101.GL101_FISCAL_YR
        rowGL102_DTL_Tax_Suspense.GL102_FISCAL_PERIOD = arowGL101.GL101_FISCAL_PERIOD
        rowGL102_DTL_Tax_Suspense.GL102_SOURCE = arowGL101.GL101_SOURCE
        rowGL102_DTL_Tax_Suspense.GL102_ENTRY_NBR = arowGL101.GL101_ENTRY_NBR

        'The sequences are not unique, use the actual DB sequence to look up TAX records

        rowGL102_DTL_Tax_Suspense.GL102_SEQ = -1
        ' The header sequence links this tax row to the original line. GL102_SEQ stays -1 until
        ' the new detail row gets its sequence at 479.
        rowGL102_DTL_Tax_Suspense.GL102_HDR_SEQ = arowGL101.GL101_SEQ

        rowGL102_DTL_Tax_Suspense.GL102_TAX_TYPE = astrTaxType
        rowGL102_DTL_Tax_Suspense.GL102_TAX_CODE = astrTaxCode
        rowGL102_DTL_Tax_Suspense.GL102_TAX_RATE = decTaxRate
        rowGL102_DTL_Tax_Suspense.GL102_RES_PER_UNIT = DenullDecimal(rowTAX.Item("EV370_PER_NBR_UNITS"))
        rowGL102_DTL_Tax_Suspense.GL102_ROUND = DenullString(CObj(rowTAX.Item("EV370_ROUND_CHRG")))
        rowGL102_DTL_Tax_Suspense.GL102_TAX_EI = strTaxabilityInd
        rowGL102_DTL_Tax_Suspense.GL102_TAXABLE_AMT = decTaxableAmt
        rowGL102_DTL_Tax_Suspense.GL102_AMT = decTaxedAmt

        ' The FC amount columns receive the same values as the base amounts.
        rowGL102_DTL_Tax_Suspense.GL102_FC_TAXABLE_AMT = decTaxableAmt
        rowGL102_DTL_Tax_Suspense.GL102_FC_AMT = decTaxedAmt
        ' Built from CStr of the year plus a two-digit period. This gives the same key as
        ' GL101_FYP for four-digit years.
        rowGL102_DTL_Tax_Suspense.GL102_FYP = CStr(arowGL101.GL101_FISCAL_YR) & arowGL101.GL101_FISCAL_PERIOD.ToString("00")


        atblEntryTax.AddGL102_ENTRY_DTL_TAXRow(rowGL102_DTL_Tax_Suspense)


        '' create offsetting tax record to be added to suspense
        rowGL102_DTL_Tax_ExpOffset = atblEntryTax.NewGL102_ENTRY_DTL_TAXRow()
        ' The offset row keeps the original line's sequence as both its own and its header
        ' sequence. It records only the taxable amount, with zero rate, units and taxable base.
        rowGL102_DTL_Tax_ExpOffset.GL102_ORG_CODE = arowGL101.GL101_ORG_CODE
        rowGL102_DTL_Tax_ExpOffset.GL102_FISCAL_YR = arowGL101.GL101_FISCAL_YR
        rowGL102_DTL_Tax_ExpOffset.GL102_FISCAL_PERIOD = arowGL101.GL101_FISCAL_PERIOD
        rowGL102_DTL_Tax_ExpOffset.GL102_SOURCE = arowGL101.GL101_SOURCE
        rowGL102_DTL_Tax_ExpOffset.GL102_ENTRY_NBR = arowGL101.GL101_ENTRY_NBR
        rowGL102_DTL_Tax_ExpOffset.GL102_SEQ = arowGL101.GL101_SEQ
        rowGL102_DTL_Tax_ExpOffset.GL102_HDR_SEQ = arowGL101.GL101_SEQ


        rowGL102_DTL_Tax_ExpOffset.GL102_TAX_TYPE = astrTaxType
        rowGL102_DTL_Tax_ExpOffset.GL102_TAX_CODE = astrTaxCode
        rowGL102_DTL_Tax_ExpOffset.GL102_TAX_RATE = 0D
        rowGL102_DTL_Tax_ExpOffset.GL102_RES_PER_UNIT = 0D
        rowGL102_DTL_Tax_ExpOffset.GL102_ROUND = strRounding
        rowGL102_DTL_Tax_ExpOffset.GL102_TAX_EI = strTaxabilityInd
        rowGL102_DTL_Tax_ExpOffset.GL102_TAXABLE_AMT = 0D
        ' Worked example: if CalculateTaxes returns a taxable amount of 100 and a tax of 6, this
        ' row holds 100 with a taxable base of 0.
        rowGL102_DTL_Tax_ExpOffset.GL102_AMT = decTaxableAmt
        rowGL102_DTL_Tax_ExpOffset.GL102_FC_TAXABLE_AMT = 0D
        rowGL102_DTL_Tax_ExpOffset.GL102_FC_AMT = decTaxableAmt
        rowGL102_DTL_Tax_ExpOffset.GL102_FYP = CStr(arowGL101.GL101_FISCAL_YR) & arowGL101.GL101_FISCAL_PERIOD.ToString("00")

        atblEntryTax.AddGL102_ENTRY_DTL_TAXRow(rowGL102_DTL_Tax_ExpOffset)


        ' The original line now carries the offset row's values. Continuing the example, its
        ' amount becomes 100 and its quantity becomes 0, and it is flagged "T" as a suspense
        ' entry.
        arowGL101("GL101_AMT") = DenullDecimal(rowGL102_DTL_Tax_ExpOffset("GL102_AMT"))
        arowGL101("GL101_QTY") = DenullDecimal(rowGL102_DTL_Tax_ExpOffset("GL102_TAXABLE_AMT"))
        arowGL101("GL101_SUSPENSE") = "T"

        ' A new detail row holds the tax itself. It is created from atblEntryDtl so it has that
        ' table's schema.
        rowGL102_DTL_Tax = atblEntryDtl.NewGL101_ENTRY_DTLRow
        With rowGL102_DTL_Tax

            ' Copying the whole ItemArray brings over every column of the updated original row.
            ' The assignments that follow then override the fields that must differ.
            .ItemArray = arowGL101.ItemArray

            .GL101_ORG_CODE = arowGL101.GL101_ORG_CODE
            .GL101_FISCAL_YR = arowGL101.GL101_FISCAL_YR
            .GL101_FISCAL_PERIOD = arowGL101.GL101_FISCAL_PERIOD
            .GL101_SOURCE = arowGL101.GL101_SOURCE
            .GL101_ENTRY_NBR = arowGL101.GL101_ENTRY_NBR
            ' The next sequence is worked out from the rows already in atblEntryDtl for this
            ' organization, period key, entry number and source. It therefore has to be taken
            ' before this row is added at 478.
            .GL101_SEQ = GetNextJESequence(atblEntryDtl, arowGL101.GL101_ORG_CODE,
                                      arowGL101.GL101_FYP, arowGL101.GL101_ENTRY_NBR,
                                      arowGL101.GL101_SOURCE)
            .GL101_ENTRY_STS = DenullString(arowGL101("GL101_ENTRY_STS"))
            .GL101_TRANS_DATE = DenullDateTime(arowGL101("GL101_TRANS_DATE"))
            .GL101_DESC = DenullString(arowGL101("GL101_DESC"))

            'NetOps 705383 - This is done to properly open the suspended entries
            If astrTaxType = "8APWH" Then
                ' Type 8APWH posts the tax with its sign reversed; every other type posts it as
                ' computed. In the example, the row gets -6 for 8APWH and 6 otherwise, with a
                ' quantity of 100.
                .GL101_AMT = decTaxedAmt * -1
            Else
                .GL101_AMT = decTaxedAmt
            End If
            'NetOps 705535 - This is done to properly open the suspended entries
            'Also see function APEntry.AddDetail to see the same change
            .GL101_QTY = decTaxableAmt

            .GL101_ACCOUNT = strTaxGLAccount
            ' ToUpper is called directly on the ByRef output, so it needs FetchTaxGLAccount to
            ' have set a string.
            .GL101_SUB_ACCOUNT = strTaxGLSubAccount.ToUpper
            'NetOps 702929 - The subaccount value did not populate because the 
            ' system did not conisder the sub account when creating the accounting
            ' entry. Copied the logic from the Financial portion of the learner form similar function.
            .GL101_REFERENCE = DenullString(arowGL101("GL101_REFERENCE"))
            .GL101_SUSPENSE = "T"
            'clean up any NULL
            If DenullString(rowGL102_DTL_Tax.Item("GL101_SUB_ACCOUNT")) = String.Empty Then
                rowGL102_DTL_Tax.GL101_SUB_ACCOUNT = " "
            End If

            ' When no account was found, a visible placeholder is written and the row is marked
            ' "E". The validity check is only run for rows that have an account.
            If DenullString(rowGL102_DTL_Tax.Item("GL101_ACCOUNT")) = String.Empty Then
                rowGL102_DTL_Tax.GL101_ACCOUNT = "INVALIDACCT"
                rowGL102_DTL_Tax.GL101_ACCOUNT_MASKED = "INVALIDACCT"
                rowGL102_DTL_Tax.GL101_ENTRY_STS = "E"
            Else
                CheckForValidJournalEntry(rowGL102_DTL_Tax)
            End If

            'also need to recalc tool lookup cols based on product rules (ref code needed for reconciliation)
            FillEventData(astrSheet, rowGL102_DTL_Tax)

            ' The row is added after FillEventData has updated it.
            atblEntryDtl.AddGL101_ENTRY_DTLRow(rowGL102_DTL_Tax)
            ' The liability tax row now points at the new detail row's real sequence, replacing
            ' the -1 placeholder.
            rowGL102_DTL_Tax_Suspense.GL102_SEQ = rowGL102_DTL_Tax.GL101_SEQ
        End With

        Return True

    End Function
#End Region
#Region "FetchTaxGLAccount"

    ''' <summary>
    ''' Fetches the tax GL Account based on edited code. 
    ''' </summary>
    ''' <param name="astrOrgCode"></param>
    ''' <param name="astrGLDistrCode"></param>
    ''' <param name="astrGLAccount"></param>
    ''' <param name="astrGLSubAccount"></param>
    ''' <remarks>
    ''' NetOps 826326 - As the same tax combination always return the same account
    ''' with this function, we are caching the results in a hash table and
    ''' remembering the results in case it is needed again.
    ''' NetOps 826115 - This function would always use the last retrieved
    ''' default tax accounting information. So the default account variables were 
    ''' eliminated and values would always be pulled from the default 
    ''' tax distribution code.
    ''' </remarks>
    Private Sub FetchTaxGLAccount(ByVal astrOrgCode As String, ByVal astrGLDistrCode As String,
                                  ByRef astrGLAccount As String, ByRef astrGLSubAccount As String)
        Dim robjSelectColumns As New Text.StringBuilder 'Used to select the columns needed
        Dim hashObjCriteria As New Collections.Specialized.ListDictionary 'Used as select criteria
        Dim robjRowTax As DataRow = Nothing
        Dim objEBMSSpreadsheetDataModel As New EBMSSpreadsheetDataModel
        Dim hshParameters As New Dictionary(Of String, String)

        Try
            ' The cache key joins organization and distribution code, for example "ORG1|D1". A hit
            ' returns without querying.
            Dim strKey As String = astrOrgCode & "|" & astrGLDistrCode
            ConstructIfNeeded(mobjTaxGLAccounts)
            Dim strGLAcct As String
            If mobjTaxGLAccounts.ContainsKey(strKey) Then
                strGLAcct = mobjTaxGLAccounts(strKey)
                'Check if it is concatenated value
                If strGLAcct.Contains("|") Then
                    'Parse it and return as output parameters
                    Dim vecGLAccts() As String = strGLAcct.Split("|"c)
                    ' Cached values are stored as account|sub. Splitting "A100|S2" gives account
                    ' "A100" and sub-account "S2".
                    astrGLAccount = vecGLAccts(0)
                    astrGLSubAccount = vecGLAccts(1)
                    ' An empty cached sub-account is returned as a single space. A cached "|" from
                    ' a failed lookup therefore comes back as account "" and sub-account " ".
                    If IsNullOrEmpty(astrGLSubAccount) Then astrGLSubAccount = " "
                Else
                    'Accounting code is less than the max length of the account
                    astrGLAccount = strGLAcct.Trim
                    ' A cached value without a separator is treated as an account only. It is
                    ' trimmed and paired with a blank sub-account.
                    astrGLSubAccount = " "
                End If
                Return
            End If

            ' The lookup is sent through the data model by method name, with the distribution code
            ' and organization as named parameters.
            hshParameters.Add("astrGLDistrCode", astrGLDistrCode)
            hshParameters.Add("astrOrgCode", astrOrgCode)

            objEBMSSpreadsheetDataModel.strMethodName = "FetchTaxGLAccount"
            objEBMSSpreadsheetDataModel.objQueryParams = hshParameters

            objEBMSSpreadsheetDataModel = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objEBMSSpreadsheetDataModel)

            ' Only the first returned row is used. An empty or missing result table counts as not
            ' found.
            If objEBMSSpreadsheetDataModel.tblReturnDataTable IsNot Nothing AndAlso
                objEBMSSpreadsheetDataModel.tblReturnDataTable.Rows.Count > 0 Then
                robjRowTax = objEBMSSpreadsheetDataModel.tblReturnDataTable.Rows(0)
            End If
            If robjRowTax Is Nothing Then
                astrGLAccount = String.Empty
                astrGLSubAccount = String.Empty
            Else
                astrGLAccount = DenullString(robjRowTax.Item("CC770_GL_ACCOUNT"))
                astrGLSubAccount = DenullString(robjRowTax.Item("CC770_GL_SUB"))
            End If

            ' The result is cached even when empty, so a missing account for the same key is not
            ' queried again.
            strGLAcct = astrGLAccount & "|" & astrGLSubAccount

            ' Add runs only after a cache miss, so the key cannot already be present when this
            ' line is reached in this method.
            mobjTaxGLAccounts.Add(strKey, strGLAcct)

        Catch ex As Exception
            ' On an exception nothing is cached, and the ByRef outputs are set to empty strings.
            ' The next call for the same key queries again.
            astrGLAccount = String.Empty
            astrGLSubAccount = String.Empty
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub
#End Region
End Class
