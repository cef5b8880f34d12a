' Fills a new workbook-definition DataRow from a row of defaults, where each value is either the
' row's own or is inherited from a parent definition found in the same defaults table. Parent rows
' are found by a two-part key of level and sheet. An "S" row inherits from the workbook row {"W",
' "*"} and a "C" row from the row for its sheet. Organization and fiscal periods follow the
' definition's own level, while the event fields and the optional utilization fields each pick
' their source from the row's UseTransInfo and UseUtilization flags. The Use* columns record, per
' field, whether the value was inherited ("W") or the row's own ("N").
Imports AddIns.Constants
Imports AddIns.Util

Partial Public Class SpreadSheetFunctions

    ''' <summary>
    ''' Reads atblDefaults and aobjDefaultRow and writes into aobjNewRow. Its only other output is
    ''' ablnDisableEvent, which is set to True when UseTransInfo is "X" and, being ByRef, stays True
    ''' for the caller. atblDefaults needs a two-column primary key, because DataRowCollection.Find
    ''' is called with two-element keys and throws when the key does not match.
    ''' </summary>
    Private Sub FillDefaultsRow(atblDefaults As DataTable, _
                                astrType As String, _
                                ByRef aobjNewRow As DataRow, _
                                aobjDefaultRow As DataRow, _
                                aobjType As WorkbookType, _
                                ByRef ablnDisableEvent As Boolean)
        'This subroutine will move the various fields from the default datarow
        'to the new row in the workbook definition table that is being added

        Dim intDefEvent As Integer
        ' An Integer despite the prefix; zero means no event and is never written to the new row.
        Dim lngEvent As Integer
        Dim intDefContract As Integer
        Dim dtmBookDateTo As Date
        Dim dtmBookDateFrom As Date
        ' Reused for two lookups: first the parent definition for organization and fiscal periods,
        ' then the row named by UseTransInfo for the event data.
        Dim dtrDefaults As DataRow = Nothing
        Dim lclOrg As String = Nothing
        Dim lclPrd As String
        Dim lclEndPrd As String
        Dim lclPrtr As String = Nothing
        Dim strCOMP_FYP As String
        Dim strOrg As String = Nothing
        Dim strBegFYP As String
        Dim strEndFYP As String
        Dim intFYDiff As Integer
        Dim intFPDiff As Integer
        ' As with lngEvent, zero means no contract and is not written.
        Dim lngContract As Integer
        Dim lclEventYDN As String = Nothing
        Dim lclDefaultUseTransInfo As String = Nothing
        Dim lclStatusTo As String = Nothing
        Dim lclStatusFrom As String = Nothing
        Dim lclCategory As String = Nothing
        Dim lclClass As String = Nothing
        Dim lclEventType As String = Nothing
        Dim strStatusTo As String
        Dim strStatusFrom As String
        Dim strCategory As String
        Dim strClass As String
        Dim strEventType As String
        ' NullDate marks "no date"; dates still equal to it at the end are not written, so the new
        ' row keeps whatever those columns already held.
        Dim dtmDefEndDateTo As Date = USIConstants.NullDate
        Dim dtmDefEndDateFrom As Date = USIConstants.NullDate
        Dim dtmEndDateTo As Date
        Dim dtmEndDateFrom As Date
        Dim dtmDefBookDateTo As Date = USIConstants.NullDate
        Dim dtmDefBookDateFrom As Date = USIConstants.NullDate
        Dim dtrDefaultUtilRow As DataRow = Nothing
        ' Stays Nothing unless a utilization parent row is found, so a "W" or "S" UseUtilization
        ' with no matching row writes Nothing to UtilYDN.
        Dim strUtilYDN As String = Nothing
        Dim lclDefaultUseUtil As String = Nothing
        Dim lclBookStatusTo As String = Nothing
        Dim lclBookStatusFrom As String = Nothing
        Dim lclUsage As String = Nothing
        Dim lclBookType As String = Nothing
        Dim lclCapacity As String = Nothing
        Dim lclSpaceType As String = Nothing
        Dim lclRelatedSpace As String = Nothing
        Dim lclBookSpace As String = Nothing
        Dim strBookStatusTo As String = Nothing
        Dim strBookStatusFrom As String = Nothing
        Dim strUsage As String = Nothing
        Dim strBookType As String = Nothing
        Dim strCapacity As String = Nothing
        Dim strSpaceType As String = Nothing
        Dim strRelatedSpace As String = Nothing
        Dim strBookSpace As String = Nothing

        Try
            ' Picks the parent for the row's own level: "W" has none, "S" uses the workbook row
            ' keyed {"W", "*"}, and "C" uses the sheet row keyed {"S", sheet}. Any other type
            ' leaves dtrDefaults Nothing, as for "W".
            Select Case astrType

                Case "W" 'Workbook Level
                    dtrDefaults = Nothing
                Case "S"
                    dtrDefaults = atblDefaults.Rows.Find(New Object() {"W", "*"})
                Case "C"
                    dtrDefaults = atblDefaults.Rows.Find(New Object() {"S", DenullString(aobjDefaultRow("Sheet"))})
            End Select

            ' Org is read only for Report workbooks, and strOrg is used only in the Report branch
            ' below. A missing parent gives empty periods, which later selects the row's own
            ' fiscal periods.
            If Not (dtrDefaults Is Nothing) Then
                With dtrDefaults
                    If aobjType = WorkbookType.Report Then
                        strOrg = DenullString(.Item("Org"))
                    End If
                    strBegFYP = DenullString(.Item("BegFYP"))
                    strEndFYP = DenullString(.Item("EndFYP"))
                End With
            Else
                strOrg = String.Empty
                strBegFYP = String.Empty
                strEndFYP = String.Empty
            End If

            ' When events are already disabled, this lookup is skipped and dtrDefaults still holds
            ' the level parent chosen above, so the event values below are read from that row
            ' instead.
            If ablnDisableEvent = False Then
                lclDefaultUseTransInfo = DenullString(aobjDefaultRow.Item("UseTransInfo"))

                ' Only "W" and "S" name a parent row here. "D", "X", "Y", "N", empty and any other
                ' value clear dtrDefaults, so the event fields take the defaults in the Else
                ' branch.
                Select Case lclDefaultUseTransInfo
                    Case "W" 'Workbook Level
                        dtrDefaults = atblDefaults.Rows.Find(New Object() {"W", "*"})
                    Case "S" 'Sheet Level
                        dtrDefaults = atblDefaults.Rows.Find(New Object() {"S", DenullString(aobjDefaultRow.Item("Sheet"))})
                    Case Else
                        dtrDefaults = Nothing
                End Select
            End If

            If Not (dtrDefaults Is Nothing) Then
                With dtrDefaults
                    lclEventYDN = DenullString(.Item("EventYDN"))
                    lngEvent = DenullInteger(.Item("Event"))
                    strStatusFrom = DenullString(.Item("StatusFrom"))
                    strStatusTo = DenullString(.Item("StatusTo"))
                    strCategory = DenullString(.Item("Category"))
                    strClass = DenullString(.Item("Class"))
                    strEventType = DenullString(.Item("EventType"))
                    dtmEndDateFrom = DenullDateTime(.Item("EndDateFrom"))
                    dtmEndDateTo = DenullDateTime(.Item("EndDateTo"))
                    lngContract = DenullInteger(.Item("Contract"))
                End With
            Else
                ' lclDefaultUseTransInfo is still Nothing when events were disabled, so that case
                ' takes the zero event below.
                If lclDefaultUseTransInfo = "D" Then
                    'if using the transaction info from documents (used by Process Designer, 
                    '  then the event may be set in the doc info and should be defaulted in
                    If Not (mobjDocInfo Is Nothing) Then
                        ' mobjDocInfo is state shared with the rest of the class; when it is
                        ' Nothing, lngEvent keeps its initial zero.
                        lngEvent = DenullInteger(mobjDocInfo("EventID"))
                    End If
                Else
                    lngEvent = 0
                End If
                lngContract = 0
                strStatusFrom = String.Empty
                strStatusTo = String.Empty
                strCategory = String.Empty
                strClass = String.Empty
                strEventType = String.Empty
                dtmEndDateFrom = USIConstants.NullDate
                dtmEndDateTo = USIConstants.NullDate
            End If

            ' Utilization is handled only when the defaults table has a UseUtilization column.
            ' Without it, none of the utilization columns in the new row are touched.
            If atblDefaults.Columns.Contains("UseUtilization") Then
                lclDefaultUseUtil = DenullString(aobjDefaultRow.Item("UseUtilization"))
                ' Same "W"/"S" rule as for transaction info, but kept in its own row, so
                ' utilization and event data can come from different levels.
                Select Case lclDefaultUseUtil
                    Case "W" 'Workbook Level
                        dtrDefaultUtilRow = atblDefaults.Rows.Find(New Object() {"W", "*"})
                    Case "S" 'Sheet Level
                        dtrDefaultUtilRow = atblDefaults.Rows.Find(New Object() {"S", DenullString(aobjDefaultRow.Item("Sheet"))})
                    Case Else
                        dtrDefaultUtilRow = Nothing
                End Select

                If Not (dtrDefaultUtilRow Is Nothing) Then
                    With dtrDefaultUtilRow
                        strUtilYDN = DenullString(.Item("UtilYDN"))
                        strUsage = DenullString(.Item("Usage"))
                        strCapacity = DenullString(.Item("Capacity"))
                        strBookStatusFrom = DenullString(.Item("BookStatusFrom"))
                        strBookStatusTo = DenullString(.Item("BookStatusTo"))
                        strRelatedSpace = DenullString(.Item("RelatedSpace"))
                        strBookSpace = DenullString(.Item("BookSpace"))
                        strBookType = DenullString(.Item("BookType"))
                        strSpaceType = DenullString(.Item("SpaceType"))
                        dtmBookDateFrom = DenullDateTime(.Item("BookDateFrom"))
                        dtmBookDateTo = DenullDateTime(.Item("BookDateTo"))
                    End With
                Else
                    strUsage = String.Empty
                    strCapacity = String.Empty
                    strBookStatusFrom = String.Empty
                    strBookStatusTo = String.Empty
                    strRelatedSpace = String.Empty
                    strBookSpace = String.Empty
                    strBookType = String.Empty
                    strSpaceType = String.Empty
                    dtmBookDateFrom = USIConstants.NullDate
                    dtmBookDateTo = USIConstants.NullDate
                End If
            End If

            ' Example: a parent Org of "**" or empty keeps the row's own Org and writes COMP_ORG
            ' "N"; a parent Org of "100" replaces the row's Org with "100" and writes COMP_ORG
            ' "Y".
            If aobjType = WorkbookType.Report Then 'Report Workbook Types only
                Select Case strOrg
                    Case String.Empty, "**"
                        lclOrg = DenullString(aobjDefaultRow.Item("Org"))
                        lclPrtr = "N"
                    Case Else
                        lclOrg = strOrg
                        lclPrtr = "Y"
                End Select
            End If

            'Stores the FYP dates relative to the current date or the default
            Select Case strBegFYP
                ' No parent periods: the row keeps its own begin and end periods, both differences
                ' are zero (so those columns are not written), and COMP_FYP is "N".
                Case String.Empty
                    lclPrd = DenullString(aobjDefaultRow.Item("BegFYP"))
                    lclEndPrd = DenullString(aobjDefaultRow.Item("EndFYP"))
                    intFYDiff = 0
                    intFPDiff = 0
                    strCOMP_FYP = "N"
                ' With a parent period, the row's own FiscalYrDifference and
                ' FiscalPeriodDifference are applied to the parent's periods through
                ' GetRelativePeriod, together with mintMaxPeriods. Example: a parent BegFYP of "P"
                ' skips the shift, so "P" and the parent's EndFYP are copied as they stand and
                ' COMP_FYP is "Y". Only strBegFYP is tested for being numeric; strEndFYP is
                ' shifted whenever strBegFYP is.
                Case Else
                    intFYDiff = DenullInteger(aobjDefaultRow.Item("FiscalYrDifference"))
                    intFPDiff = DenullInteger(aobjDefaultRow.Item("FiscalPeriodDifference"))
                    If strBegFYP <> "P" Then
                        'Only compute relative period for actual FYP and not the special "P" prior period value
                        If DataUtil.IsNumeric(strBegFYP) Then
                            strBegFYP = GetRelativePeriod(strBegFYP, intFYDiff, intFPDiff, mintMaxPeriods)
                            strEndFYP = GetRelativePeriod(strEndFYP, intFYDiff, intFPDiff, mintMaxPeriods)
                        End If
                    End If
                    lclPrd = strBegFYP
                    lclEndPrd = strEndFYP
                    strCOMP_FYP = "Y"
            End Select

            ' UseTransInfo is read again because ablnDisableEvent may differ from the first check.
            ' For "D" no Use* event flag is set here. The event comes from the document info, and
            ' the contract and filter fields keep their initial zero, Nothing or NullDate values.
            If ablnDisableEvent = False Then
                ' Any UseTransInfo value outside the cases below sets no Use* flags or event
                ' fields and is written to EventYDN unchanged.
                lclDefaultUseTransInfo = DenullString(aobjDefaultRow.Item("UseTransInfo"))

                'Stores the Event/Contract details
                Select Case lclDefaultUseTransInfo
                    ' The row keeps its own transaction values, every Use* event flag is "N", and
                    ' EventYDN receives the UseTransInfo value itself, for example "Y".
                    Case "Y", "N", ""
                        lclDefaultUseTransInfo = DenullString(aobjDefaultRow.Item("UseTransInfo"))
                        intDefEvent = DenullInteger(aobjDefaultRow.Item("Event"))
                        intDefContract = DenullInteger(aobjDefaultRow.Item("Contract"))
                        lclCategory = DenullString(aobjDefaultRow.Item("Category"))
                        lclEventType = DenullString(aobjDefaultRow.Item("EventType"))
                        lclClass = DenullString(aobjDefaultRow.Item("Class"))
                        lclStatusFrom = DenullString(aobjDefaultRow.Item("StatusFrom"))
                        lclStatusTo = DenullString(aobjDefaultRow.Item("StatusTo"))
                        dtmDefEndDateFrom = DenullDateTime(aobjDefaultRow.Item("EndDateFrom"))
                        dtmDefEndDateTo = DenullDateTime(aobjDefaultRow.Item("EndDateTo"))
                        aobjNewRow("UseEvent") = "N"
                        aobjNewRow("UseContract") = "N"
                        aobjNewRow("UseCategory") = "N"
                        aobjNewRow("UseEventType") = "N"
                        aobjNewRow("UseClass") = "N"
                        aobjNewRow("UseStatus") = "N"
                        aobjNewRow("UseEndDate") = "N"
                    ' Each inherited value comes from the row chosen by UseTransInfo. If that
                    ' value is empty, zero or NullDate, the row's own value is used and the flag
                    ' is "N"; otherwise the flag is "W". EventYDN becomes the parent's EventYDN.
                    ' Example: a parent Event of 0 and a row Event of 42 give Event 42 with
                    ' UseEvent "N"; a parent Event of 7 gives Event 7 with UseEvent "W". When no
                    ' parent row was found, every field falls back the same way.
                    Case "W", "S" 'Workbook or Sheet Level
                        lclDefaultUseTransInfo = lclEventYDN
                        intDefEvent = lngEvent
                        intDefContract = lngContract
                        lclCategory = strCategory
                        lclEventType = strEventType
                        lclClass = strClass
                        lclStatusFrom = strStatusFrom
                        lclStatusTo = strStatusTo
                        dtmDefEndDateFrom = dtmEndDateFrom
                        dtmDefEndDateTo = dtmEndDateTo
                        If intDefEvent = 0 Then
                            intDefEvent = DenullInteger(aobjDefaultRow("Event"))
                            aobjNewRow("UseEvent") = "N"
                        Else
                            aobjNewRow("UseEvent") = "W"
                        End If
                        If intDefContract = 0 Then
                            intDefContract = DenullInteger(aobjDefaultRow("Contract"))
                            aobjNewRow("UseContract") = "N"
                        Else
                            aobjNewRow("UseContract") = "W"
                        End If
                        If lclCategory = String.Empty Then
                            lclCategory = DenullString(aobjDefaultRow("Category"))
                            aobjNewRow("UseCategory") = "N"
                        Else
                            aobjNewRow("UseCategory") = "W"
                        End If
                        If lclEventType = String.Empty Then
                            lclEventType = DenullString(aobjDefaultRow("EventType"))
                            aobjNewRow("UseEventType") = "N"
                        Else
                            aobjNewRow("UseEventType") = "W"
                        End If
                        If lclClass = String.Empty Then
                            lclClass = DenullString(aobjDefaultRow("Class"))
                            aobjNewRow("UseClass") = "N"
                        Else
                            aobjNewRow("UseClass") = "W"
                        End If
                        ' Status is inherited as a pair. Only when both parent bounds are empty
                        ' does the row use its own From and To. If either is set, both parent
                        ' values are kept, even an empty one.
                        If lclStatusFrom = String.Empty And lclStatusTo = String.Empty Then
                            lclStatusFrom = DenullString(aobjDefaultRow("StatusFrom"))
                            lclStatusTo = DenullString(aobjDefaultRow("StatusTo"))
                            aobjNewRow("UseStatus") = "N"
                        Else
                            aobjNewRow("UseStatus") = "W"
                        End If
                        ' Only the From date decides. When it is set, the parent's To date is
                        ' taken with it, even if that To is NullDate.
                        If dtmDefEndDateFrom = USIConstants.NullDate Then
                            dtmDefEndDateFrom = DenullDateTime(aobjDefaultRow("EndDateFrom"))
                            dtmDefEndDateTo = DenullDateTime(aobjDefaultRow("EndDateTo"))
                            aobjNewRow("UseEndDate") = "N"
                        Else
                            aobjNewRow("UseEndDate") = "W"
                        End If
                    ' In this block, "D" always cleared dtrDefaults above, so lngEvent holds the
                    ' document event or zero.
                    Case "D"
                        intDefEvent = lngEvent
                    ' Because the flag is ByRef, later calls that pass the same variable skip the
                    ' transaction lookup. Here the event and contract stay zero and EventYDN is
                    ' written as "X".
                    Case "X"
                        ablnDisableEvent = True
                End Select
            End If

            If atblDefaults.Columns.Contains("UseUtilization") Then
                lclDefaultUseUtil = DenullString(aobjDefaultRow.Item("UseUtilization"))
                Select Case lclDefaultUseUtil
                    ' As for events: the row keeps its own values, every Use* utilization flag is
                    ' "N", and UtilYDN receives the UseUtilization value itself.
                    Case "Y", "N", ""
                        With aobjDefaultRow
                            lclUsage = DenullString(.Item("Usage"))
                            lclCapacity = DenullString(.Item("Capacity"))
                            lclBookStatusFrom = DenullString(.Item("BookStatusFrom"))
                            lclBookStatusTo = DenullString(.Item("BookStatusTo"))
                            lclRelatedSpace = DenullString(.Item("RelatedSpace"))
                            lclBookSpace = DenullString(.Item("BookSpace"))
                            lclBookType = DenullString(.Item("BookType"))
                            lclSpaceType = DenullString(.Item("SpaceType"))
                            dtmDefBookDateFrom = DenullDateTime(.Item("BookDateFrom"))
                            dtmDefBookDateTo = DenullDateTime(.Item("BookDateTo"))
                            aobjNewRow("UseUsage") = "N"
                            aobjNewRow("UseCapacity") = "N"
                            aobjNewRow("UseRelatedSpace") = "N"
                            aobjNewRow("UseBookSpace") = "N"
                            aobjNewRow("UseBookType") = "N"
                            aobjNewRow("UseSpaceType") = "N"
                            aobjNewRow("UseBookStatus") = "N"
                            aobjNewRow("UseBookDate") = "N"
                        End With
                    ' Same inheritance rule as for events, applied to the utilization row; UtilYDN
                    ' becomes the parent's UtilYDN. Example: a parent Capacity that is empty and a
                    ' row Capacity of "20" give "20" with UseCapacity "N".
                    Case "W", "S"
                        lclDefaultUseUtil = strUtilYDN
                        lclUsage = strUsage
                        lclCapacity = strCapacity
                        lclBookStatusFrom = strBookStatusFrom
                        lclBookStatusTo = strBookStatusTo
                        lclRelatedSpace = strRelatedSpace
                        lclBookSpace = strBookSpace
                        lclBookType = strBookType
                        lclSpaceType = strSpaceType
                        dtmDefBookDateFrom = dtmBookDateFrom
                        dtmDefBookDateTo = dtmBookDateTo
                        If lclCapacity = String.Empty Then
                            lclCapacity = DenullString(aobjDefaultRow("Capacity"))
                            aobjNewRow("UseCapacity") = "N"
                        Else
                            aobjNewRow("UseCapacity") = "W"
                        End If
                        If lclUsage = String.Empty Then
                            lclUsage = DenullString(aobjDefaultRow("Usage"))
                            aobjNewRow("UseUsage") = "N"
                        Else
                            aobjNewRow("UseUsage") = "W"
                        End If
                        If lclRelatedSpace = String.Empty Then
                            lclRelatedSpace = DenullString(aobjDefaultRow("RelatedSpace"))
                            aobjNewRow("UseRelatedSpace") = "N"
                        Else
                            aobjNewRow("UseRelatedSpace") = "W"
                        End If
                        If lclBookSpace = String.Empty Then
                            lclBookSpace = DenullString(aobjDefaultRow("BookSpace"))
                            aobjNewRow("UseBookSpace") = "N"
                        Else
                            aobjNewRow("UseBookSpace") = "W"
                        End If
                        If lclBookType = String.Empty Then
                            lclBookType = DenullString(aobjDefaultRow("BookType"))
                            aobjNewRow("UseBookType") = "N"
                        Else
                            aobjNewRow("UseBookType") = "W"
                        End If
                        If lclSpaceType = String.Empty Then
                            lclSpaceType = DenullString(aobjDefaultRow("SpaceType"))
                            aobjNewRow("UseSpaceType") = "N"
                        Else
                            aobjNewRow("UseSpaceType") = "W"
                        End If
                        ' Book status is inherited as a pair, and the book dates follow the From
                        ' date, as with the event status and end dates above.
                        If lclBookStatusFrom = String.Empty And lclBookStatusTo = String.Empty Then
                            lclBookStatusFrom = DenullString(aobjDefaultRow("BookStatusFrom"))
                            lclBookStatusTo = DenullString(aobjDefaultRow("BookStatusTo"))
                            aobjNewRow("UseBookStatus") = "N"
                        Else
                            aobjNewRow("UseBookStatus") = "W"
                        End If
                        If dtmDefBookDateFrom = USIConstants.NullDate Then
                            dtmDefBookDateFrom = DenullDateTime(aobjDefaultRow("BookDateFrom"))
                            dtmDefBookDateTo = DenullDateTime(aobjDefaultRow("BookDateTo"))
                            aobjNewRow("UseBookDate") = "N"
                        Else
                            aobjNewRow("UseBookDate") = "W"
                        End If
                End Select
            End If


            ' Apart from the Use* flags set above, the new row is written only here, after every
            ' source has been resolved.
            With aobjNewRow
                If aobjType = WorkbookType.Report Then 'Report Workbook Types only
                    .Item("Org") = lclOrg
                    .Item("COMP_ORG") = lclPrtr
                End If
                .Item("Type") = astrType
                .Item("BegFYP") = lclPrd
                .Item("EndFYP") = lclEndPrd
                ' Zero differences, event or contract are skipped rather than written, leaving
                ' those columns as they already are in the new row.
                If intFYDiff <> 0 Then
                    .Item("FiscalYrDifference") = intFYDiff
                End If
                If intFPDiff <> 0 Then
                    .Item("FiscalPeriodDifference") = intFPDiff
                End If
                .Item("COMP_FYP") = strCOMP_FYP
                ' The raw flags are stored next to the resolved EventYDN and UtilYDN, so the row
                ' records both the source choice and the value it produced.
                .Item("UseTransInfo") = DenullString(aobjDefaultRow.Item("UseTransInfo"))
                .Item("EventYDN") = lclDefaultUseTransInfo
                If intDefEvent <> 0 Then
                    .Item("Event") = intDefEvent
                End If
                If intDefContract <> 0 Then
                    .Item("Contract") = intDefContract
                End If
                .Item("Class") = lclClass
                .Item("EventType") = lclEventType
                .Item("StatusFrom") = lclStatusFrom
                .Item("StatusTo") = lclStatusTo
                .Item("Category") = lclCategory
                If dtmDefEndDateFrom <> USIConstants.NullDate Then
                    .Item("EndDateFrom") = dtmDefEndDateFrom
                End If
                If dtmDefEndDateTo <> USIConstants.NullDate Then
                    .Item("EndDateTo") = dtmDefEndDateTo
                End If
                ' Checked against the defaults table again, matching the two earlier utilization
                ' blocks.
                If atblDefaults.Columns.Contains("UseUtilization") Then
                    .Item("UseUtilization") = DenullString(aobjDefaultRow.Item("UseUtilization"))
                    .Item("UtilYDN") = lclDefaultUseUtil
                    .Item("BookType") = lclBookType
                    .Item("SpaceType") = lclSpaceType
                    .Item("BookStatusFrom") = lclBookStatusFrom
                    .Item("BookStatusTo") = lclBookStatusTo
                    .Item("Usage") = lclUsage
                    .Item("Capacity") = lclCapacity
                    .Item("RelatedSpace") = lclRelatedSpace
                    .Item("BookSpace") = lclBookSpace
                    If dtmDefBookDateFrom <> USIConstants.NullDate Then
                        .Item("BookDateFrom") = dtmDefBookDateFrom
                    End If
                    If dtmDefBookDateTo <> USIConstants.NullDate Then
                        .Item("BookDateTo") = dtmDefBookDateTo
                    End If
                End If
            End With

        Catch ex As Exception
            ' Errors are logged, not rethrown, so the caller goes on with a row that may hold only
            ' the columns set before the failure.
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

End Class
