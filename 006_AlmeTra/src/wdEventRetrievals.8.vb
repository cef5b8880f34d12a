' Holds two parts of the event retrieval form. One copies a retrieval's filter settings from an
' edited grid row into the stored master row. The other sets up the general ledger (GL) and
' transaction analysis filter controls and the code-to-description lookup tables when the form
' loads. LoadRetrievalDatamaps reads the analysis labels and value counts for the organization in
' mstrOrgCode. It hides any analysis control that has no values, and when a whole row of three is
' empty it shrinks grpAnalysis and calls ShiftAnalysisControls to close the gap. It also fills
' mobjTransInfoMap, mobjSourceMap and mobjEvtStatusMap, and it needs mtblSources to be filled
' before it runs. UpdateMasterTable reads mobjType to decide whether the space-booking columns are
' copied.
Imports System.ComponentModel
Imports USIExcelAddIn.AddIns
Imports System.Web.Services.Protocols
Imports System.Windows.Forms
Imports System.Web

Imports USI.DTOs
Imports Programs.DTOs
Imports Formats.DTOs
Imports Generics.DTOs
Imports Client.DTOs
Imports Calendars.DTOs
Imports Sessions.DTOs
Imports DB.Search
Imports OutputSchedules.DTOs
Imports ProgramSchedules.DTOs
Imports People.DTOs
Imports Translations.DTOs
Imports CurrencyExchangeRates.DTOs
Imports Objects.SearchCriteriaDTOs

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm
#Region " Private Methods"
#Region " Update Master Table"
    ''' <summary>
    ''' Copies each filter column by name from the grid's DataRowView into the matching column of
    ''' aobjRow. Both rows must have every column named here, because DataRow and DataRowView
    ''' indexers throw ArgumentException when a column name is unknown. Values are assigned as they
    ''' are, so DBNull in the view becomes DBNull in the master row.
    ''' </summary>
    Private Sub UpdateMasterTable(aobjRow As DataRow, advRow As DataRowView)
        With aobjRow
            .Item("UseSource") = advRow("UseSource")
            .Item("Source") = advRow("Source")
            .Item("BegFYP") = advRow("BegFYP")
            .Item("EndFYP") = advRow("EndFYP")
            .Item("FiscalYrDifference") = advRow("FiscalYrDifference")
            .Item("FiscalPeriodDifference") = advRow("FiscalPeriodDifference")
            .Item("UseTransInfo") = advRow("UseTransInfo")

            .Item("Event") = advRow("Event")
            .Item("EventType") = advRow("EventType")
            .Item("Category") = advRow("Category")
            .Item("Class") = advRow("Class")
            .Item("StatusFrom") = advRow("StatusFrom")
            .Item("StatusTo") = advRow("StatusTo")
            .Item("EndDateFrom") = advRow("EndDateFrom")
            .Item("EndDateTo") = advRow("EndDateTo")
            .Item("Function") = advRow("Function")
            .Item("Contract") = advRow("Contract")
            .Item("BegAcct") = advRow("BegAcct")
            .Item("EndAcct") = advRow("EndAcct")
            .Item("Summary") = advRow("Summary")

            .Item("BegSubAcct") = advRow("BegSubAcct")
            .Item("EndSubAcct") = advRow("EndSubAcct")
            .Item("GLAcctType") = advRow("GLAcctType")
            .Item("MainAccount") = advRow("MainAccount")
            .Item("GLRptGroup") = advRow("GLRptGroup")
            .Item("GLRptCategory") = advRow("GLRptCategory")

            .Item("GLAcctAnalysis1") = advRow("GLAcctAnalysis1")
            .Item("GLAcctAnalysis2") = advRow("GLAcctAnalysis2")
            .Item("GLAcctAnalysis3") = advRow("GLAcctAnalysis3")
            .Item("GLAcctAnalysis4") = advRow("GLAcctAnalysis4")
            .Item("GLAcctAnalysis5") = advRow("GLAcctAnalysis5")
            .Item("GLAcctAnalysis6") = advRow("GLAcctAnalysis6")
            .Item("GLAcctAnalysis7") = advRow("GLAcctAnalysis7")
            .Item("GLAcctAnalysis8") = advRow("GLAcctAnalysis8")
            .Item("GLAcctAnalysis9") = advRow("GLAcctAnalysis9")
            .Item("GLAcctAnalysis10") = advRow("GLAcctAnalysis10")
            .Item("GLAcctAnalysis11") = advRow("GLAcctAnalysis11")
            .Item("GLAcctAnalysis12") = advRow("GLAcctAnalysis12")

            .Item("TransAnalysis1") = advRow("TransAnalysis1")
            .Item("TransAnalysis2") = advRow("TransAnalysis2")
            .Item("TransAnalysis3") = advRow("TransAnalysis3")
            .Item("TransAnalysis4") = advRow("TransAnalysis4")
            .Item("TransAnalysis5") = advRow("TransAnalysis5")
            .Item("TransAnalysis6") = advRow("TransAnalysis6")

            .Item("Multiplier") = advRow("Multiplier")
            .Item("FuncType") = advRow("FuncType")
            .Item("FuncClass") = advRow("FuncClass")
            .Item("OrdCust") = advRow("OrdCust")
            .Item("ItemStatus") = advRow("ItemStatus")
            .Item("Billable") = advRow("Billable")
            .Item("ResSeq") = advRow("ResSeq")
            .Item("ResType") = advRow("ResType")
            .Item("ResCode") = advRow("ResCode")

            .Item("OrdDept") = advRow("OrdDept")
            .Item("OrdHdrDept") = advRow("OrdHdrDept")
            .Item("OrdCustType") = advRow("OrdCustType")
            .Item("MRC") = advRow("MRC")
            .Item("Book") = advRow("Book")

            .Item("Dimension01") = advRow("Dimension01")
            .Item("Dimension02") = advRow("Dimension02")

            .Item("TransMethod") = advRow("TransMethod")
            .Item("TransSource") = advRow("TransSource")
            .Item("TransType") = advRow("TransType")
            .Item("ARCust") = advRow("ARCust")
            .Item("TransDateFrom") = advRow("TransDateFrom")
            .Item("TransDateTo") = advRow("TransDateTo")

            ' The utilization and space booking columns are copied only for the event spaces
            ' report and the spaces grid workbook types. For any other type these columns in
            ' aobjRow keep whatever values they already had.
            If mobjType = AddIns.Constants.WorkbookType.rptEventSpaces OrElse
               mobjType = AddIns.Constants.WorkbookType.rptSpacesGrid Then

                .Item("UseUtilization") = advRow("UseUtilization")

                .Item("BookSpace") = advRow("BookSpace")
                .Item("RelatedSpace") = advRow("RelatedSpace")
                .Item("Capacity") = advRow("Capacity")
                .Item("SpaceType") = advRow("SpaceType")
                .Item("Usage") = advRow("Usage")
                .Item("BookType") = advRow("BookType")
                .Item("BookStatusFrom") = advRow("BookStatusFrom")
                .Item("BookStatusTo") = advRow("BookStatusTo")
                .Item("BookDateFrom") = advRow("BookDateFrom")
                .Item("BookDateTo") = advRow("BookDateTo")

            End If

            '' Issue Parameters
            .Item("IssueClass") = advRow("IssueClass")
            ' The issue columns sit outside the workbook type test, so they are copied for every
            ' workbook type.
            .Item("IssueType") = advRow("IssueType")
            .Item("IssueSeq") = advRow("IssueSeq")
            .Item("IssueField") = advRow("IssueField")

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Sets up the analysis part of the filter panel for the current organization. It works in four
    ''' steps. First it loads 18 label names. Then it hides each GL analysis and transaction
    ''' analysis control whose value count is zero, and gives default captions to unnamed labels.
    ''' Next it fills the three lookup hashtables. Finally it collapses each row of three controls
    ''' that has no values left. The hashtables are created anew on each call, so calling this again
    ''' replaces the earlier maps instead of adding to them.
    ''' </summary>
    Private Sub LoadRetrievalDatamaps()
        Dim aintCount As Integer
        Dim astrField As String
        Dim astrAnalysisNames As New ArrayList

        Dim blnUseAnalysis1 As Boolean
        Dim blnUseAnalysis2 As Boolean
        Dim blnUseAnalysis3 As Boolean
        Dim blnUseAnalysis4 As Boolean
        Dim blnUseTransAnalysis1 As Boolean
        Dim blnUseTransAnalysis2 As Boolean

        Dim blnLoadLabelRow As Boolean
        Dim objAnalysisRow As DataRow
        Dim i As Integer
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim strPrefix As String
        Dim strSuffix As String

        ' Positions 0 to 11 of the label row hold the twelve GL analysis captions. Positions 12 to
        ' 17 hold the six transaction analysis captions, as the two label blocks below read them.
        objAnalysisRow = SpreadSheetFunctions.GetGLAnalysisLabelRow(mstrOrgCode)

        ' This flag is never cleared in this method, so both label blocks below always run.
        blnLoadLabelRow = True

        ' Load the Analysis name arraylist.
        For i = 0 To 17
            ' Only Nothing is caught here. A DBNull value also ends up empty, because
            ' DBNull.ToString returns an empty string.
            If objAnalysisRow(i) Is Nothing Then
                astrAnalysisNames.Add(String.Empty)
            Else
                astrAnalysisNames.Add(objAnalysisRow(i).ToString)
            End If
        Next

        ' Update the Analysis2 label.
        objTable = SpreadSheetFunctions.GetTotalGLAccountAnalysisOrgCountTable(mstrOrgCode)

        ' When the count table is not built, this loop is skipped. All four GL row flags then stay
        ' False, so all twelve GL analysis controls are hidden and the panel is collapsed further
        ' down.
        If IsConstructed(objTable) Then
            For i = 1 To 12
                ' Load the count for the associated Prefix and Suffix

                strPrefix = "GL" & (130 + i).ToString
                strSuffix = i.ToString("00")

                ' Only the objValue of the first matching row is used. Any further rows with the
                ' same prefix and suffix are ignored.
                aintCount = StdFuncs.DenullInteger(objTable.Select("strPrefix = '" & strPrefix & "' AND strSuffix = '" & strSuffix & "'").FirstOrDefault()("objValue"))

                ' A zero count hides just this one label and its multi-select. The row's space
                ' stays reserved unless all three columns in the row turn out to be empty.
                If aintCount = 0 Then

                    Select Case i
                        Case 1
                            Me.lblAnalysis1.Visible = False
                            Me.mltAnalysis1.Visible = False
                        Case 2
                            Me.lblAnalysis2.Visible = False
                            Me.mltAnalysis2.Visible = False
                        Case 3
                            Me.lblAnalysis3.Visible = False
                            Me.mltAnalysis3.Visible = False
                        Case 4
                            Me.lblAnalysis4.Visible = False
                            Me.mltAnalysis4.Visible = False
                        Case 5
                            Me.lblAnalysis5.Visible = False
                            Me.mltAnalysis5.Visible = False
                        Case 6
                            Me.lblAnalysis6.Visible = False
                            Me.mltAnalysis6.Visible = False
                        Case 7
                            Me.lblAnalysis7.Visible = False
                            Me.mltAnalysis7.Visible = False
                        Case 8
                            Me.lblAnalysis8.Visible = False
                            Me.mltAnalysis8.Visible = False
                        Case 9
                            Me.lblAnalysis9.Visible = False
                            Me.mltAnalysis9.Visible = False
                        Case 10
                            Me.lblAnalysis10.Visible = False
                            Me.mltAnalysis10.Visible = False
                        Case 11
                            Me.lblAnalysis11.Visible = False
                            Me.mltAnalysis11.Visible = False
                        Case 12
                            Me.lblAnalysis12.Visible = False
                            Me.mltAnalysis12.Visible = False
                    End Select
                Else
                    ' Columns are grouped in rows of three (1–3, 4–6, 7–9, 10–12). One non-zero
                    ' count in a row is enough to keep that row's layout space.
                    Select Case i
                        Case 1, 2, 3
                            blnUseAnalysis1 = True
                        Case 4, 5, 6
                            blnUseAnalysis2 = True
                        Case 7, 8, 9
                            blnUseAnalysis3 = True
                        Case 10, 11, 12
                            blnUseAnalysis4 = True
                    End Select
                End If
            Next
        End If


        ' A blank caption becomes phrase 1014 followed by its position number. For example, an
        ' empty name at position 0 gives the phrase text plus " 1". A colon is added to every
        ' caption.
        If blnLoadLabelRow = True Then
            ' Update the labels
            If CStr(astrAnalysisNames.Item(0)) = String.Empty Then astrAnalysisNames.Item(0) = USIOffice.Phrases.LookUp(1014) & " 1"
            Me.lblAnalysis1.Text = CStr(astrAnalysisNames.Item(0)) & ":"
            If CStr(astrAnalysisNames.Item(1)) = String.Empty Then astrAnalysisNames.Item(1) = USIOffice.Phrases.LookUp(1014) & " 2"
            Me.lblAnalysis2.Text = CStr(astrAnalysisNames.Item(1)) & ":"
            If CStr(astrAnalysisNames.Item(2)) = String.Empty Then astrAnalysisNames.Item(2) = USIOffice.Phrases.LookUp(1014) & " 3"
            Me.lblAnalysis3.Text = CStr(astrAnalysisNames.Item(2)) & ":"
            If CStr(astrAnalysisNames.Item(3)) = String.Empty Then astrAnalysisNames.Item(3) = USIOffice.Phrases.LookUp(1014) & " 4"
            Me.lblAnalysis4.Text = CStr(astrAnalysisNames.Item(3)) & ":"
            If CStr(astrAnalysisNames.Item(4)) = String.Empty Then astrAnalysisNames.Item(4) = USIOffice.Phrases.LookUp(1014) & " 5"
            Me.lblAnalysis5.Text = CStr(astrAnalysisNames.Item(4)) & ":"
            If CStr(astrAnalysisNames.Item(5)) = String.Empty Then astrAnalysisNames.Item(5) = USIOffice.Phrases.LookUp(1014) & " 6"
            Me.lblAnalysis6.Text = CStr(astrAnalysisNames.Item(5)) & ":"
            If CStr(astrAnalysisNames.Item(6)) = String.Empty Then astrAnalysisNames.Item(6) = USIOffice.Phrases.LookUp(1014) & " 7"
            Me.lblAnalysis7.Text = CStr(astrAnalysisNames.Item(6)) & ":"
            If CStr(astrAnalysisNames.Item(7)) = String.Empty Then astrAnalysisNames.Item(7) = USIOffice.Phrases.LookUp(1014) & " 8"
            Me.lblAnalysis8.Text = CStr(astrAnalysisNames.Item(7)) & ":"
            If CStr(astrAnalysisNames.Item(8)) = String.Empty Then astrAnalysisNames.Item(8) = USIOffice.Phrases.LookUp(1014) & " 9"
            Me.lblAnalysis9.Text = CStr(astrAnalysisNames.Item(8)) & ":"
            If CStr(astrAnalysisNames.Item(9)) = String.Empty Then astrAnalysisNames.Item(9) = USIOffice.Phrases.LookUp(1014) & " 10"
            Me.lblAnalysis10.Text = CStr(astrAnalysisNames.Item(9)) & ":"
            If CStr(astrAnalysisNames.Item(10)) = String.Empty Then astrAnalysisNames.Item(10) = USIOffice.Phrases.LookUp(1014) & " 11"
            Me.lblAnalysis11.Text = CStr(astrAnalysisNames.Item(10)) & ":"
            If CStr(astrAnalysisNames.Item(11)) = String.Empty Then astrAnalysisNames.Item(11) = USIOffice.Phrases.LookUp(1014) & " 12"
            Me.lblAnalysis12.Text = CStr(astrAnalysisNames.Item(11)) & ":"
        End If

        ' Load the Total GL Account Transactional analysis counts for the selected organization level.
        Dim aobjGLTransTable = SpreadSheetFunctions.GetTotalGL15AccountTransAnalysisOrgCountTable(mstrOrgCode)
        ' The transaction analysis counts are looked up by their Index column, from 1 to 6, not by
        ' a prefix and suffix.
        Dim drArray() As DataRow

        For i = 1 To 6
            drArray = aobjGLTransTable.Select("Index = " & i)
            ' A missing Index row is treated the same as a zero count, so the matching control
            ' pair is hidden.
            If drArray.Length = 0 Then
                ' No values found - hide the control
                aintCount = 0
            Else
                aintCount = StdFuncs.DenullInteger(drArray(0)("Count"))
            End If

            If aintCount = 0 Then
                astrField = "TransAnalysis" & i

                Select Case i
                    Case 1
                        Me.lblTA1.Visible = False : Me.mltTA1.Visible = False
                    Case 2
                        Me.lblTA2.Visible = False : Me.mltTA2.Visible = False
                    Case 3
                        Me.lblTA3.Visible = False : Me.mltTA3.Visible = False
                    Case 4
                        Me.lblTA4.Visible = False : Me.mltTA4.Visible = False
                    Case 5
                        Me.lblTA5.Visible = False : Me.mltTA5.Visible = False
                    Case 6
                        Me.lblTA6.Visible = False : Me.mltTA6.Visible = False
                End Select
            Else
                ' As with the GL columns, the six transaction columns form two rows of three. One
                ' non-zero count in a row keeps that row visible.
                Select Case i
                    Case 1, 2, 3
                        blnUseTransAnalysis1 = True
                    Case 4, 5, 6
                        blnUseTransAnalysis2 = True
                End Select
            End If
        Next

        If blnLoadLabelRow = True Then
            ' Update the labels
            If CStr(astrAnalysisNames.Item(12)) = String.Empty Then astrAnalysisNames.Item(12) = USIOffice.Phrases.LookUp(1014) & " 1"
            If CStr(astrAnalysisNames.Item(13)) = String.Empty Then astrAnalysisNames.Item(13) = USIOffice.Phrases.LookUp(1014) & " 2"
            If CStr(astrAnalysisNames.Item(14)) = String.Empty Then astrAnalysisNames.Item(14) = USIOffice.Phrases.LookUp(1014) & " 3"
            If CStr(astrAnalysisNames.Item(15)) = String.Empty Then astrAnalysisNames.Item(15) = USIOffice.Phrases.LookUp(1014) & " 4"
            If CStr(astrAnalysisNames.Item(16)) = String.Empty Then astrAnalysisNames.Item(16) = USIOffice.Phrases.LookUp(1014) & " 5"
            If CStr(astrAnalysisNames.Item(17)) = String.Empty Then astrAnalysisNames.Item(17) = USIOffice.Phrases.LookUp(1014) & " 6"

            ' Update the labels
            Me.lblTA1.Text = CStr(astrAnalysisNames.Item(12)) & ":"
            Me.lblTA2.Text = CStr(astrAnalysisNames.Item(13)) & ":"
            Me.lblTA3.Text = CStr(astrAnalysisNames.Item(14)) & ":"
            Me.lblTA4.Text = CStr(astrAnalysisNames.Item(15)) & ":"
            Me.lblTA5.Text = CStr(astrAnalysisNames.Item(16)) & ":"
            Me.lblTA6.Text = CStr(astrAnalysisNames.Item(17)) & ":"
        End If

        ' Load transaction information
        mobjTransInfoMap = New Hashtable

        ' local-specific string lookups are as follows:
        ' C - Open
        ' W - Waitlist
        ' R - Reserve
        ' L - Space Wait List
        ' S - Special Event
        ' P - Event Template

        mobjTransInfoMap.Add("C", USIOffice.Phrases.LookUp(1006))
        ' The transaction info map is keyed by single-letter codes. Hashtable string keys are
        ' case-sensitive, so a lowercase code finds no description.
        mobjTransInfoMap.Add("W", USIOffice.Phrases.LookUp(1004))
        mobjTransInfoMap.Add("R", USIOffice.Phrases.LookUp(1007))
        mobjTransInfoMap.Add("L", USIOffice.Phrases.LookUp(1008))
        mobjTransInfoMap.Add("S", USIOffice.Phrases.LookUp(1005))
        mobjTransInfoMap.Add("P", USIOffice.Phrases.LookUp(1029))

        ' Load sources
        mobjSourceMap = New Hashtable

        ' The source map is built from the rows already loaded in mtblSources. Hashtable.Add
        ' throws ArgumentException if two rows share the same EV741_SOURCE value, and CStr throws
        ' if that column holds DBNull.
        For Each objRow In mtblSources.Rows
            With objRow
                mobjSourceMap.Add(CStr(.Item("EV741_SOURCE")), StdFuncs.DenullString(.Item("EV741_DESC")))
            End With
        Next

        ' Status (datamap table 35, EV130_STATUS_CODE)
        Dim aobjTable As DataTable = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.Datamap_Event_Status_Reason_Codes)
        ' The status map is rebuilt from the event status datamap each time this method runs.
        mobjEvtStatusMap = New Hashtable

        For Each objRow In aobjTable.Rows
            ' Each status description has its own code added in brackets. For example, code "A"
            ' with description "Active" is stored as "Active (A)". A null description becomes
            ' whatever DenullString returns, followed by the bracketed code.
            mobjEvtStatusMap.Add(CStr(objRow.Item("EV130_STATUS_CODE")), StdFuncs.DenullString(objRow.Item("EV130_STATUS_DESC")) & " (" & CStr(objRow.Item("EV130_STATUS_CODE")) & ")")
        Next
        ' The collapse steps run in order, from the top row of the panel to the bottom. Each
        ' hidden row takes 23 pixels off the group's height and moves every row below it up by 23.
        ' The moves add up: if rows 1 and 2 are both hidden, analysis 7–9 moves up 46 pixels, once
        ' in each ShiftAnalysisControls call.
        If blnUseAnalysis1 = False Then
            ' Hide the analysis 1 group
            Me.lblAnalysis1.Visible = False : Me.mltAnalysis1.Visible = False
            Me.lblAnalysis2.Visible = False : Me.mltAnalysis2.Visible = False
            Me.lblAnalysis3.Visible = False : Me.mltAnalysis3.Visible = False
            ' The 23-pixel reduction matches the distance ShiftAnalysisControls moves each row.
            ' Because of this, the group box still fits the controls after the rows below are
            ' moved up.
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
            ' Passing 1 moves every row below it, from analysis 4–6 down to transaction analysis
            ' 4–6.
            ShiftAnalysisControls(1)
        End If

        If blnUseAnalysis2 = False Then
            ' Hide the analysis 2 group
            Me.lblAnalysis4.Visible = False : Me.mltAnalysis4.Visible = False
            Me.lblAnalysis5.Visible = False : Me.mltAnalysis5.Visible = False
            Me.lblAnalysis6.Visible = False : Me.mltAnalysis6.Visible = False
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
            ShiftAnalysisControls(2)
        End If
        If blnUseAnalysis3 = False Then
            ' Hide the analysis 3 group
            Me.lblAnalysis7.Visible = False : Me.mltAnalysis7.Visible = False
            Me.lblAnalysis8.Visible = False : Me.mltAnalysis8.Visible = False
            Me.lblAnalysis9.Visible = False : Me.mltAnalysis9.Visible = False
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
            ShiftAnalysisControls(3)
        End If
        If blnUseAnalysis4 = False Then
            ' Hide the analysis 4 group
            Me.lblAnalysis10.Visible = False : Me.mltAnalysis10.Visible = False
            Me.lblAnalysis11.Visible = False : Me.mltAnalysis11.Visible = False
            Me.lblAnalysis12.Visible = False : Me.mltAnalysis12.Visible = False
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
            ShiftAnalysisControls(4)
        End If

        ' The first transaction analysis row is the fifth row of the panel. Passing 5 moves only
        ' transaction analysis 4–6, the one row below it.
        If blnUseTransAnalysis1 = False Then
            ' Hide the analysis 5 group
            Me.lblTA1.Visible = False : Me.mltTA1.Visible = False
            Me.lblTA2.Visible = False : Me.mltTA2.Visible = False
            Me.lblTA3.Visible = False : Me.mltTA3.Visible = False
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
            ShiftAnalysisControls(5)
        End If

        ' The last row has no rows below it, so it only shrinks the group box and does not call
        ' ShiftAnalysisControls.
        If blnUseTransAnalysis2 = False Then
            ' Hide the analysis 6 group
            Me.lblTA4.Visible = False : Me.mltTA4.Visible = False
            Me.lblTA5.Visible = False : Me.mltTA5.Visible = False
            Me.lblTA6.Visible = False : Me.mltTA6.Visible = False
            ' When all six rows are hidden, the group box loses 6 × 23 = 138 pixels in height.
            Me.grpAnalysis.Size = New Size(Me.grpAnalysis.Width, Me.grpAnalysis.Height - 23)
        End If
    End Sub

    ''' <summary>
    ''' Moves every control row below the given row up by 23 pixels. Each test uses "&lt;=", so a
    ''' row number n moves all rows numbered n + 1 through 6. Row 1 (analysis 1–3) is never moved. A
    ''' value of 6 or more moves nothing, and a value of 0 or less moves the same rows as 1.
    ''' </summary>
    Private Sub ShiftAnalysisControls(ByVal aintControlRow As Integer)
        ' Shift the controls up 23 pixels.
        If aintControlRow <= 1 Then
            ' Only the first label of each row is moved relative to its current position. The
            ' other five controls in that row are then given that label's new Top, so any earlier
            ' height differences within the row are lost.
            Me.lblAnalysis4.Top = Me.lblAnalysis4.Top - 23
            Me.mltAnalysis4.Top = Me.lblAnalysis4.Top
            Me.lblAnalysis5.Top = Me.lblAnalysis4.Top
            Me.mltAnalysis5.Top = Me.lblAnalysis4.Top
            Me.lblAnalysis6.Top = Me.lblAnalysis4.Top
            Me.mltAnalysis6.Top = Me.lblAnalysis4.Top
        End If
        If aintControlRow <= 2 Then
            ' Rows 3 and below move on every call with a value of 2 or less. This is why two
            ' hidden rows above them move them up twice.
            Me.lblAnalysis7.Top = Me.lblAnalysis7.Top - 23
            Me.mltAnalysis7.Top = Me.lblAnalysis7.Top
            Me.lblAnalysis8.Top = Me.lblAnalysis7.Top
            Me.mltAnalysis8.Top = Me.lblAnalysis7.Top
            Me.lblAnalysis9.Top = Me.lblAnalysis7.Top
            Me.mltAnalysis9.Top = Me.lblAnalysis7.Top
        End If
        If aintControlRow <= 3 Then
            Me.lblAnalysis10.Top = Me.lblAnalysis10.Top - 23
            Me.mltAnalysis10.Top = Me.lblAnalysis10.Top
            Me.lblAnalysis11.Top = Me.lblAnalysis10.Top
            Me.mltAnalysis11.Top = Me.lblAnalysis10.Top
            Me.lblAnalysis12.Top = Me.lblAnalysis10.Top
            Me.mltAnalysis12.Top = Me.lblAnalysis10.Top

        End If
        ' Transaction analysis 1–3 is row 5. It moves whenever any row from 1 to 4 is collapsed.
        If aintControlRow <= 4 Then

            Me.lblTA1.Top = Me.lblTA1.Top - 23
            Me.mltTA1.Top = Me.lblTA1.Top
            Me.lblTA2.Top = Me.lblTA1.Top
            Me.mltTA2.Top = Me.lblTA1.Top
            Me.lblTA3.Top = Me.lblTA1.Top
            Me.mltTA3.Top = Me.lblTA1.Top

        End If
        ' Transaction analysis 4–6 is the last row. It moves whenever any earlier row, from 1 to
        ' 5, is collapsed.
        If aintControlRow <= 5 Then

            Me.lblTA4.Top = Me.lblTA4.Top - 23
            Me.mltTA4.Top = Me.lblTA4.Top
            Me.lblTA5.Top = Me.lblTA4.Top
            Me.mltTA5.Top = Me.lblTA4.Top
            Me.lblTA6.Top = Me.lblTA4.Top
            Me.mltTA6.Top = Me.lblTA4.Top

        End If
    End Sub

#End Region

End Class
