' Builds readable, comma-separated summaries of the filter criteria held in DataRow objects,
' covering fiscal periods, bookings, events, transactions, orders and tax resource types, and
' resolves display labels for analysis and transaction codes. Each summary function reads named
' columns from one row and appends a "LABEL: value, " piece for each non-empty column. The result
' is empty when nothing applies and otherwise ends with ", ". Fiscal period text walks up to four
' rows in book, sheet, column, row order, and SetFiscalPeriod carries ByRef state between the
' calls. Code letters are translated through Hashtables that are rebuilt on every call.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports MicrosoftIntergrationDTOs
Imports System.ComponentModel
Imports System.Text

Imports GARSAZAOffice.ApplicationException
Imports GARSAZAOffice.EBMSInitializationModel

Imports AddIns.Constants

Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Returns the label stored under the key made by joining astrType and aintCode, so "AA" with 3
    ''' reads key "AA3" and "TA" with 2 reads "TA2". It first fills mobjLabels with 18 entries from
    ''' the organization's label row and then looks up that key.
    ''' </summary>
    Private Function GetAALabel(ByVal astrType As String, ByVal aintCode As Integer) As String
        Dim alstAccountCodes As New ArrayList
        Dim dr As DataRow
        Dim blnUseGLAnalysisLabels As Boolean

        ' The row's first 18 columns are read by position, so their order matters: columns 0 to 11
        ' hold the analysis labels and columns 12 to 17 hold the transaction-code labels.
        dr = SpreadSheetFunctions.GetGLAnalysisLabelRow(OrgCode)
        blnUseGLAnalysisLabels = True

        ' A blank column gets a numbered default label, so a blank column 4 yields "ANALYSIS 5"
        ' and a blank column 14 yields "TRANS CODE 3" (14 - 12 + 1).
        For i As Integer = 0 To 17
            If dr.Item(i) Is Nothing OrElse DenullString(dr.Item(i)) = String.Empty Then
                If i < 12 Then
                    alstAccountCodes.Add("ANALYSIS " & i + 1)
                Else
                    alstAccountCodes.Add("TRANS CODE " & i - 12 + 1)
                End If
            Else
                ' A column with text is used as the label as it stands.
                alstAccountCodes.Add(dr.Item(i).ToString)
            End If
        Next

        ' List positions map straight to keys: positions 0 to 11 become AA1 to AA12, and positions
        ' 12 to 17 become TA1 to TA6.
        If blnUseGLAnalysisLabels Then
            mobjLabels.Add("AA1", alstAccountCodes.Item(0))
            mobjLabels.Add("AA2", alstAccountCodes.Item(1))
            mobjLabels.Add("AA3", alstAccountCodes.Item(2))
            mobjLabels.Add("AA4", alstAccountCodes.Item(3))
            mobjLabels.Add("AA5", alstAccountCodes.Item(4))
            mobjLabels.Add("AA6", alstAccountCodes.Item(5))
            mobjLabels.Add("AA7", alstAccountCodes.Item(6))
            mobjLabels.Add("AA8", alstAccountCodes.Item(7))
            mobjLabels.Add("AA9", alstAccountCodes.Item(8))
            mobjLabels.Add("AA10", alstAccountCodes.Item(9))
            mobjLabels.Add("AA11", alstAccountCodes.Item(10))
            mobjLabels.Add("AA12", alstAccountCodes.Item(11))
            mobjLabels.Add("TA1", alstAccountCodes.Item(12))
            mobjLabels.Add("TA2", alstAccountCodes.Item(13))
            mobjLabels.Add("TA3", alstAccountCodes.Item(14))
            mobjLabels.Add("TA4", alstAccountCodes.Item(15))
            mobjLabels.Add("TA5", alstAccountCodes.Item(16))
            mobjLabels.Add("TA6", alstAccountCodes.Item(17))
        Else

            ' These fixed labels are the same defaults the loop gives to blank columns.
            mobjLabels.Add("AA1", "ANALYSIS 1")
            mobjLabels.Add("AA2", "ANALYSIS 2")
            mobjLabels.Add("AA3", "ANALYSIS 3")
            mobjLabels.Add("AA4", "ANALYSIS 4")
            mobjLabels.Add("AA5", "ANALYSIS 5")
            mobjLabels.Add("AA6", "ANALYSIS 6")
            mobjLabels.Add("AA7", "ANALYSIS 7")
            mobjLabels.Add("AA8", "ANALYSIS 8")
            mobjLabels.Add("AA9", "ANALYSIS 9")
            mobjLabels.Add("AA10", "ANALYSIS 10")
            mobjLabels.Add("AA11", "ANALYSIS 11")
            mobjLabels.Add("AA12", "ANALYSIS 12")
            mobjLabels.Add("TA1", "TRANS CODE 1")
            mobjLabels.Add("TA2", "TRANS CODE 2")
            mobjLabels.Add("TA3", "TRANS CODE 3")
            mobjLabels.Add("TA4", "TRANS CODE 4")
            mobjLabels.Add("TA5", "TRANS CODE 5")
            mobjLabels.Add("TA6", "TRANS CODE 6")
        End If

        ' CStr turns the stored object back into the label string.
        Return CStr(Me.mobjLabels.Item(astrType & aintCode))
    End Function

    ''' <summary>
    ''' Combines the fiscal period criteria of a workbook, sheet, column and row. The first of these
    ''' rows, in that order, that holds a BegFYP or EndFYP value supplies the period. Each row after
    ''' it adds its year and period differences to the relative offsets. For example, if the book
    ''' row is blank, the sheet row has BegFYP "202401", the column row has FiscalYrDifference 1 and
    ''' the row has FiscalPeriodDifference -2, the offsets become 1 and -2.
    ''' </summary>
    Private Function GetFiscalPeriodString(ByVal aobjRow As DataRow,
                                           ByVal aobjBookRow As DataRow,
                                           ByVal aobjSheetRow As DataRow,
                                           ByVal aobjColRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strBegFYP, strEndFYP As String
        Dim intRelYear, intRelPeriod As Integer
        Dim blnFoundFYP As Boolean

        ' Visual Basic compares a Nothing string as equal to String.Empty, so if no row supplies a
        ' period, the test further down fails and an empty string is returned.
        strBegFYP = Nothing
        strEndFYP = Nothing

        ' The order of these four calls decides which level's period wins, so swapping them
        ' changes the output.
        If aobjBookRow IsNot Nothing Then
            Call SetFiscalPeriod(aobjBookRow, strBegFYP, strEndFYP, intRelYear, intRelPeriod, blnFoundFYP)
        End If

        If aobjSheetRow IsNot Nothing Then
            Call SetFiscalPeriod(aobjSheetRow, strBegFYP, strEndFYP, intRelYear, intRelPeriod, blnFoundFYP)
        End If

        If aobjColRow IsNot Nothing Then
            Call SetFiscalPeriod(aobjColRow, strBegFYP, strEndFYP, intRelYear, intRelPeriod, blnFoundFYP)
        End If

        If aobjRow IsNot Nothing Then
            Call SetFiscalPeriod(aobjRow, strBegFYP, strEndFYP, intRelYear, intRelPeriod, blnFoundFYP)
        End If

        If strBegFYP <> String.Empty Then
            ' "P" marks a prompted period: no year or period digits are printed, but the relative
            ' offsets still follow.
            If strBegFYP = "P" Then
                strText.Append("FYP: Prompt, ")
                strText.Append("RELATIVE FY,FP: " & intRelYear & " , " & intRelPeriod & ", ")
            Else
                ' BegFYP must hold at least six characters, year then period. "202403" prints as
                ' "2024-03". EndFYP, when set, is cut the same way when it differs.
                strText.Append("FYP: " & strBegFYP.Substring(0, 4) & "-" & strBegFYP.Substring(4, 2))
                ' With BegFYP "202401" and EndFYP "202406", the output is "FYP: 2024-01 - 2024-06,
                ' RELATIVE FY,FP: 0 , 0, ". If EndFYP equals BegFYP or is blank, only the start is
                ' shown.
                If strBegFYP <> strEndFYP AndAlso strEndFYP <> String.Empty Then
                    strText.Append(" - " & strEndFYP.Substring(0, 4) & "-" & strEndFYP.Substring(4, 2) & ", ")
                Else
                    strText.Append(", ")
                End If
                strText.Append("RELATIVE FY,FP: " & intRelYear & " , " & intRelPeriod & ", ")
            End If
        End If

        Return strText.ToString

    End Function

    ''' <summary>
    ''' ablnFoundFYP is the switch shared across the caller's calls. Until it is set, each row
    ''' overwrites the period strings. Once it is set, each later row only adds to the offsets. The
    ''' row that sets the flag adds none of its own differences. If that row fills only EndFYP, the
    ''' flag is set while BegFYP stays blank, so the caller prints no period text.
    ''' </summary>
    Private Sub SetFiscalPeriod(ByVal aobjRow As DataRow,
                                ByRef astrBegFYP As String,
                                ByRef astrEndFYP As String,
                                ByRef aintRelYear As Integer,
                                ByRef aintRelPeriod As Integer,
                                ByRef ablnFoundFYP As Boolean)
        If Not ablnFoundFYP Then
            ' Both values are overwritten even when blank, so a blank earlier row leaves nothing
            ' behind for a later row.
            astrBegFYP = DenullString(aobjRow.Item("BegFYP"))
            astrEndFYP = DenullString(aobjRow.Item("EndFYP"))
            If astrBegFYP <> String.Empty OrElse astrEndFYP <> String.Empty Then
                ablnFoundFYP = True
            End If
        Else
            ' The offsets are summed across levels with +=, starting from the caller's
            ' zero-initialized integers.
            aintRelYear += DenullInteger(aobjRow.Item("FiscalYrDifference"))
            aintRelPeriod += DenullInteger(aobjRow.Item("FiscalPeriodDifference"))
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Summarizes the booking and utilization criteria of one row into "LABEL: value, " pieces, in
    ''' a fixed column order.
    ''' </summary>
    Private Function GetUtilizationString(ByVal aobjRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strValue, strToValue As String
        Dim htUseUtil As New Hashtable
        Dim htBookType As New Hashtable
        Dim arrValues() As String
        Dim datFromDate, datToDate As Date

        ' Maps the UseUtilization code to its source level. Only C, D, W and S pass the test
        ' below, so "Y" adds no BOOKINGS text.
        htUseUtil.Add("D", "Selected Event")
        htUseUtil.Add("W", "Workbook")
        htUseUtil.Add("S", "Worksheet")
        htUseUtil.Add("C", "Column")
        htUseUtil.Add("Y", "Prompt")

        htBookType.Add("D", "Direct")
        htBookType.Add("I", "Indirect")
        htBookType.Add("R", "Released")

        With aobjRow
            strValue = DenullString(.Item("UseUtilization"))
            If strValue = "C" OrElse
               strValue = "D" OrElse
               strValue = "W" OrElse
               strValue = "S" Then
                strText.Append("BOOKINGS: " & DenullString(htUseUtil.Item(strValue)) & ", ")
            End If

            strValue = DenullString(.Item("BookSpace"))
            If strValue <> String.Empty Then
                ' Single quotes are removed before printing, so a stored value of 'A','B' prints
                ' as A,B.
                strText.Append("BOOKED SPACE: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("RelatedSpace"))
            If strValue <> String.Empty Then
                strText.Append("RELATED SPACE: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("SpaceType"))
            If strValue <> String.Empty Then
                strText.Append("SPACE TYPE: " & strValue.Replace("'", "") & ", ")
            End If

            ' BookType holds a comma-separated list of quoted codes. A blank value splits into one
            ' empty element and is skipped. A value of 'D','R' prints "BOOKING TYPE: Direct,
            ' Released, ".
            arrValues = DenullString(.Item("BookType")).Split(CChar(","))
            If arrValues.Length > 1 OrElse arrValues(0).ToString <> String.Empty Then
                strText.Append("BOOKING TYPE: ")
                For Each strValue In arrValues
                    If strValue <> String.Empty Then
                        strText.Append(DenullString(htBookType.Item(strValue.Replace("'", ""))) & ", ")
                    End If
                Next
            End If

            strValue = DenullString(.Item("Usage"))
            If strValue <> String.Empty Then
                strText.Append("USAGE: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("Capacity"))
            If strValue <> String.Empty Then
                strText.Append("CAPACITY: " & strValue.Replace("'", "") & ", ")
            End If

            ' A date appears only when the start date is not NullDate, so an end date without a
            ' start is ignored. Equal dates print once; otherwise they print as a start - end
            ' range.
            datFromDate = DenullDateTime(.Item("BookDateFrom"))
            datToDate = DenullDateTime(.Item("BookDateTo"))
            If datFromDate <> GARSAZAConstants.NullDate Then
                If datFromDate = datToDate Then
                    strText.Append("BOOKED DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                Else
                    strText.Append("BOOKED DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & " - " & datToDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                End If
            End If

            strValue = DenullString(.Item("BookStatusFrom"))
            strToValue = DenullString(.Item("BookStatusTo"))
            ' If only one side of the status range is set, that side prints alone. If both are
            ' set, they print as "from - to".
            If strValue <> String.Empty OrElse strToValue <> String.Empty Then
                If strValue = String.Empty And strToValue <> String.Empty Then
                    strText.Append("BOOKING STATUS: " & strToValue & ", ")
                ElseIf strValue <> String.Empty And strToValue = String.Empty Then
                    strText.Append("BOOKING STATUS: " & strValue & ", ")
                Else
                    strText.Append("BOOKING STATUS: " & strValue & " - " & strToValue & ", ")
                End If
            End If
        End With

        Return strText.ToString

    End Function

    ''' <summary>
    ''' Summarizes the event criteria of one row in the same "LABEL: value, " form, with
    ''' UseTransInfo choosing the source level.
    ''' </summary>
    Private Function GetEventString(ByVal aobjRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strValue, strToValue As String
        Dim htUseTrans As New Hashtable
        Dim datFromDate, datToDate As Date

        htUseTrans.Add("D", "Selected Event")
        htUseTrans.Add("W", "Workbook")
        htUseTrans.Add("S", "Worksheet")
        htUseTrans.Add("C", "Column")
        htUseTrans.Add("Y", "Prompt")

        With aobjRow
            strValue = DenullString(.Item("UseTransInfo"))
            If strValue = "C" OrElse
               strValue = "D" OrElse
               strValue = "W" OrElse
               strValue = "S" Then
                ' As with bookings, only C, D, W and S print here. The second EVENT entry below
                ' comes from the Event column itself.
                strText.Append("EVENT: " & DenullString(htUseTrans.Item(strValue)) & ", ")
            End If

            ' Function is printed only inside this branch, so a Function value without an Event is
            ' not shown.
            strValue = DenullString(.Item("Event"))
            If strValue <> String.Empty Then
                strText.Append("EVENT: " & strValue & ", ")
                strValue = DenullString(.Item("Function"))
                If strValue <> String.Empty Then
                    strText.Append("FUNCTION: " & strValue & ", ")
                End If
            End If

            strValue = DenullString(.Item("Category"))
            If strValue <> String.Empty Then
                strText.Append("CATEGORY: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("Class"))
            If strValue <> String.Empty Then
                strText.Append("CLASS: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("EventType"))
            If strValue <> String.Empty Then
                strText.Append("TYPE: " & DenullString(strValue.Replace("'", "")) & ", ")
            End If

            ' The EndDateFrom and EndDateTo columns are shown as MOVE OUT DATE, with the same
            ' single-date or range rule as bookings.
            datFromDate = DenullDateTime(.Item("EndDateFrom"))
            datToDate = DenullDateTime(.Item("EndDateTo"))
            If datFromDate <> GARSAZAConstants.NullDate Then
                If datFromDate = datToDate Then
                    strText.Append("MOVE OUT DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                Else
                    strText.Append("MOVE OUT DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & " - " & datToDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                End If
            End If

            ' The StatusFrom and StatusTo columns follow the same one-sided or range rule as
            ' booking status.
            strValue = DenullString(.Item("StatusFrom"))
            strToValue = DenullString(.Item("StatusTo"))
            If strValue <> String.Empty OrElse strToValue <> String.Empty Then
                If strValue = String.Empty And strToValue <> String.Empty Then
                    strText.Append("STATUS: " & strToValue & ", ")
                ElseIf strValue <> String.Empty And strToValue = String.Empty Then
                    strText.Append("STATUS: " & strValue & ", ")
                Else
                    strText.Append("STATUS: " & strValue & " - " & strToValue & ", ")
                End If
            End If
        End With

        Return strText.ToString

    End Function

    ''' <summary>
    ''' Summarizes the transaction criteria of one row. A single code table serves both TransType
    ''' and TransSource.
    ''' </summary>
    Private Function GetTransactionsString(ByVal aobjRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strValue As String
        Dim htTrans As New Hashtable
        Dim datFromDate, datToDate As Date
        Dim arrValues() As String

        htTrans.Add("ADJ", "Adjustment")
        htTrans.Add("CHD", "Charge Deposit")
        htTrans.Add("CHG", "Charge")
        htTrans.Add("CRE", "Credit Memo")
        htTrans.Add("DEP", "Deposit")
        htTrans.Add("PAY", "Payment")
        htTrans.Add("CHI", "Invoiced Charge")
        htTrans.Add("INV", "Invoice")
        htTrans.Add("FCB", "FCA - Batch")
        htTrans.Add("FCA", "FCA - Order")
        htTrans.Add("REF", "Refund")
        htTrans.Add("XAP", "Application")
        htTrans.Add("SFC", "Finance Charge")
        htTrans.Add("SDC", "Dunning Fee")
        htTrans.Add("AR", "Accounts Receivable")
        htTrans.Add("FF", "Fulfillments")
        htTrans.Add("EV", "Events")
        htTrans.Add("MB", "Membership")
        htTrans.Add("PP", "Payment Plans")

        With aobjRow
            ' A blank TransType splits into one empty element and prints nothing. A value of
            ' 'CHG','PAY' prints "TYPE: Charge, Payment, ".
            arrValues = DenullString(.Item("TransType")).Split(CChar(","))
            If arrValues.Length > 1 OrElse arrValues(0).ToString <> String.Empty Then
                strText.Append("TYPE: ")
                For Each strValue In arrValues
                    If strValue <> String.Empty Then
                        ' Hashtable returns Nothing for an unknown code, and CStr turns that into
                        ' an empty string, so an unknown code adds only ", ".
                        strText.Append(CStr(htTrans.Item(strValue.Replace("'", ""))) & ", ")
                    End If
                Next
            End If

            ' TransSource follows the same split and lookup, so 'AR','EV' prints "SOURCE: Accounts
            ' Receivable, Events, ".
            arrValues = DenullString(.Item("TransSource")).Split(CChar(","))
            If arrValues.Length > 1 OrElse arrValues(0).ToString <> String.Empty Then
                strText.Append("SOURCE: ")
                For Each strValue In arrValues
                    If strValue <> String.Empty Then
                        strText.Append(CStr(htTrans.Item(strValue.Replace("'", ""))) & ", ")
                    End If
                Next
            End If

            strValue = DenullString(.Item("TransMethod"))
            If strValue <> String.Empty Then
                strText.Append("METHOD: " & strValue.Replace("'", "") & ", ")
            End If

            ' The customer value is printed without removing quotes, unlike TransMethod above.
            strValue = DenullString(.Item("ARCust"))
            If strValue <> String.Empty Then
                strText.Append("CUSTOMER: " & strValue & ", ")
            End If

            ' The transaction dates follow the same rule: a start date is required, and they print
            ' as one date or as a range.
            datFromDate = DenullDateTime(.Item("TransDateFrom"))
            datToDate = DenullDateTime(.Item("TransDateTo"))
            If datFromDate <> GARSAZAConstants.NullDate Then
                If datFromDate = datToDate Then
                    strText.Append("DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                Else
                    strText.Append("DATE: " & datFromDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & " - " & datToDate.ToString(USIOffice.EBMSInitializationModel.strDateFormat) & ", ")
                End If
            End If
        End With

        Return strText.ToString

    End Function

    ''' <summary>
    ''' Summarizes the order criteria of one row. Only OrdCust has its single quotes removed; the
    ''' other columns print as stored.
    ''' </summary>
    Private Function GetOrderString(ByVal aobjRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strValue As String

        With aobjRow
            strValue = DenullString(.Item("OrdCust"))
            If strValue <> String.Empty Then
                strText.Append("CUSTOMER: " & strValue.Replace("'", "") & ", ")
            End If

            strValue = DenullString(.Item("OrdDept"))
            If strValue <> String.Empty Then
                strText.Append("DEPARTMENT: " & strValue & ", ")
            End If

            strValue = DenullString(.Item("OrdHdrDept"))
            If strValue <> String.Empty Then
                strText.Append("ORDER DEPARTMENT: " & strValue & ", ")
            End If

            strValue = DenullString(.Item("FuncType"))
            If strValue <> String.Empty Then
                strText.Append("FUNCTION USAGE: " & strValue & ", ")
            End If

            strValue = DenullString(.Item("FuncClass"))
            If strValue <> String.Empty Then
                strText.Append("FUNCTION CLASS: " & strValue & ", ")
            End If

            strValue = DenullString(.Item("ResType"))
            If strValue <> String.Empty Then
                ' ResCode is added in parentheses whenever ResType is set, so ResType "EQ" with
                ' ResCode "PRJ" prints "RESOURCE TYPE/CODE: EQ(PRJ), ".
                strText.Append("RESOURCE TYPE/CODE: " & strValue & "(" & DenullString(.Item("ResCode")) & "), ")
            End If

            strValue = DenullString(.Item("Billable"))
            If strValue <> String.Empty Then
                strText.Append("BILLABLE: " & strValue & ", ")
            End If

            strValue = DenullString(.Item("ItemStatus"))
            If strValue <> String.Empty Then
                strText.Append("ITEM STATUS: " & strValue & ", ")
            End If
        End With


        Return strText.ToString

    End Function

    ''' <summary>
    ''' Summarizes only the ResType column of the row. The *ALL and *NONE values are matched
    ''' explicitly, and every non-empty value, including those two, prints as "RESOURCE TYPE: "
    ''' followed by the value and ", ".
    ''' </summary>
    Private Function GetTaxString(ByVal astrOrgCode As String, ByVal aobjRow As DataRow) As String
        Dim strText As New StringBuilder
        Dim strValue As String


        strValue = DenullString(aobjRow.Item("ResType"))
        If strValue <> String.Empty Then
            If strValue = "*ALL" Then
                strText.Append("RESOURCE TYPE: *ALL, ")
            ElseIf strValue = "*NONE" Then
                strText.Append("RESOURCE TYPE: *NONE, ")
            Else
                strText.Append("RESOURCE TYPE: " & strValue & ", ")
            End If
        End If

        Return strText.ToString

    End Function

End Class
