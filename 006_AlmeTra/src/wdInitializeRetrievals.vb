' Turns a workbook's retrieval definitions (workbook, sheet, column, row, cell and table records)
' into one flat table of retrieval rows, then passes that table and its inputs to the run window.
' Load picks the tax layout or the standard layout. The standard path walks the levels in order,
' resolving criteria into shared member fields, saving each level as a temporary row that lower
' levels inherit from, then clearing the fields. Prompted values come from a modal prompt form or
' from answers saved in the workbook. Fiscal ranges can be split into one row per period and
' remapped between organizations with different calendars.
Imports AddInManager
Imports System.Xml
Imports System.Text.RegularExpressions
Imports AddIns.Util
Imports AddIns.DTO

''' <summary>
''' The form does its work inside Load and never stays on screen: it reads what SetFormData stored,
''' builds the retrieval rows, opens the run window and then schedules its own close.
''' </summary>
Public Class wdInitializeRetrievals

#Region " Member Variables "

    ''' <summary>
    ''' Excel objects handed in by the caller; Load enumerates this application's worksheets, and
    ''' the same references are passed on to the prompt and run forms.
    ''' </summary>
    Private ThisApplication As Microsoft.Office.Interop.Excel.Application
    Private ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    ''' <summary>
    ''' Workbook helper object received from the caller and passed unchanged to the prompt and run
    ''' forms; its shared methods also read and write the saved prompt string.
    ''' </summary>
    Private mobjGARSAZAWorkbook As GARSAZAWorkbook2
    ''' <summary>
    ''' Document information list; its EventID entry supplies the event whenever a level's
    ''' UseTransInfo is D, and UpdateDocumentDescription writes the end period into it under the FYP
    ''' key.
    ''' </summary>
    Private mobjDocInfo As SortedList
    ''' <summary>
    ''' Workbook type; it decides whether the tax builder runs, which columns the temporary and
    ''' retrieval tables get, and which per-level fields (organization, book, utilization) are read
    ''' at all.
    ''' </summary>
    Private mobjType As AddIns.Constants.WorkbookType
    ''' <summary>
    ''' Run always opens the prompt for prompted levels; Update and ListRetrievals reuse answers
    ''' saved in the workbook prompt string when a matching key exists, and prompt only otherwise.
    ''' </summary>
    Private mstrMode As Mode
    ''' <summary>
    ''' Maps each worksheet's code name to its display name, filled once in Load from the
    ''' application's worksheets.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    Private mobjOptions As XmlNode
    Private mstrNameSpace As String
    ''' <summary>
    ''' Cache of the local currency per organization code, created on first use by GetLocalCurrency
    ''' so each organization is looked up once per load.
    ''' </summary>
    Private mobjCurrencies As SortedList
    Private mintTimer As Integer
    ''' <summary>
    ''' Supplied by the caller; BuildDrillDownTable adds its columns on the tax path only, and it is
    ''' forwarded to the run window either way.
    ''' </summary>
    Private mtblTaxDrillDown As DataTable
    ''' <summary>
    ''' Output of this form: the caller passes the table in, one of the Build methods adds its
    ''' columns, and AddDataRow, AddTaxDataRow and CreateSingleSummaryRows append its rows.
    ''' </summary>
    Private mtblRetrievals As DataTable
    Private mtblErrors As DataTable
    ''' <summary>
    ''' Fiscal period rows for every organization, keyed on organization code plus FYP; loaded on
    ''' first need by the MapMultiOrgFYP sub and searched by the mapping function.
    ''' </summary>
    Private mtblFiscalPeriods As DataTable
    Private mtblWorkbook As DataTable
    ''' <summary>
    ''' Definition records of each level as received: sheets, columns, rows (each tied to a sheet)
    ''' and single cells. Every loop over them skips rows whose RowState is Deleted.
    ''' </summary>
    Private mtblWorkSheets As DataTable
    Private mtblColumns As DataTable
    Private mtblRows As DataTable
    Private mtblCells As DataTable
    Private mtblTables As DataTable
    ''' <summary>
    ''' Per-table parameter rows keyed on the table ID, rebuilt by whichever builder runs and
    ''' forwarded to the run window; a duplicate table ID would make Rows.Add throw.
    ''' </summary>
    Private mtblTableParms As DataTable
    Private mtblSources As DataTable
    ''' <summary>
    ''' Organizations of the current user; AddDataRow copies a financial retrieval once per row here
    ''' when its organization is **.
    ''' </summary>
    Private mtblUserOrgs As DataTable
    Private mtblUpdateSources As DataTable
    Private mobjGLSecurity As SortedList
    ''' <summary>
    ''' Number of periods in a fiscal year for the base organization; GetRelativeFYP and the period
    ''' loop in AddDataRow roll over to the next year after this period.
    ''' </summary>
    Private mintMaxPeriods As Integer
    Private mintJECount As Integer
    Private mintLogHeight As Integer
    ''' <summary>
    ''' Answers from the last prompt, stored by SetPromptValues when the prompt form raises
    ''' PromptEntered; the prompt-based SetFYP and SetEventValues read from it.
    ''' </summary>
    Private mobjPrompt As SortedList
    Private mobjTableResults As SortedList
    ''' <summary>
    ''' Cache of mapped periods keyed as organization, pipe, FYP, so each organization and period
    ''' pair is resolved only once per load.
    ''' </summary>
    Private mobjFYPMap As SortedList
    Private mstrDesc As String
    Private mdatTrans As Date
    ''' <summary>
    ''' Current begin and end fiscal year periods as six characters, a four-digit year then a
    ''' two-digit period, e.g. 202305. They carry state from the level code into AddDataRow and are
    ''' cleared by the callers, not by InitializeCriteria.
    ''' </summary>
    Private mstrBegFYP As String
    Private mstrEndFYP As String
    ''' <summary>
    ''' Organization resolved for the current level; in the financial path ** stands for every
    ''' organization of the user and is expanded by AddDataRow.
    ''' </summary>
    Private mstrOrg As String
    ''' <summary>
    ''' Source and currency of the column being processed; AddNewTempRow stores them on the column
    ''' temp row, and rows whose UseSource is C take them as their own.
    ''' </summary>
    Private mstrColSource As String
    Private mstrColCurrency As String
    Private mstrCategory As String
    Private mstrClass As String
    Private mstrType As String
    Private mstrStatusTo As String
    Private mstrStatusFrom As String
    ''' <summary>
    ''' Event criteria of the current level: cleared by InitializeCriteria, filled by SetEventValues
    ''' or SetEventPromptValues, and copied out by AddNewTempRow and AddDataRow.
    ''' </summary>
    Private mintEventID As Integer
    Private mintContract As Integer
    Private mdatEndTo As Date
    Private mdatEndFrom As Date
    ''' <summary>
    ''' Raised when a level needs the prompt form; InitializeCriteria clears both after every saved
    ''' temp row, so each level decides afresh whether to prompt.
    ''' </summary>
    Private mblnFYPPrompt As Boolean
    Private mblnEventPrompt As Boolean
    ''' <summary>
    ''' When True, retrieval rows get no event values, and in the financial path with a period
    ''' range, sources of the catch-all group starting with JE, BT or EV are dropped.
    ''' </summary>
    Private mblnHideEvent As Boolean
    ''' <summary>
    ''' Set True by Load for utilization transaction, financial and tax workbooks; GetFYPOrgDefaults
    ''' can change it per level. When False, the GL fields of each standard retrieval are blanked
    ''' and, outside financial workbooks, JE and BT sources are dropped.
    ''' </summary>
    Private mblnEnableGL As Boolean
    ''' <summary>
    ''' Turned on only by a financial workbook row whose AdjustFYP is Y; it lets MapMultiOrgFYP
    ''' remap periods of rows for other organizations.
    ''' </summary>
    Private mblnAdjustFYP As Boolean
    Private mblnShowDetails As Boolean
    ''' <summary>
    ''' Utilization criteria of the current level, filled by SetUtilizationValues and copied to temp
    ''' rows and retrieval rows on the two utilization workbook types.
    ''' </summary>
    Private mstrBookSpace As String
    Private mstrRelSpace As String
    Private mstrBookType As String
    Private mstrSpaceType As String
    Private mstrCapacity As String
    Private mstrUsage As String
    Private mstrBookStatusFrom As String
    Private mstrBookStatusTo As String
    Private mdatBookFrom As Date
    Private mdatBookTo As Date
    ''' <summary>
    ''' Date range the tax path uses in place of fiscal periods; NullDate marks an unset date.
    ''' </summary>
    Private mdatBegDate As Date
    Private mdatEndDate As Date
    Private mstrBook As String
    ''' <summary>
    ''' Separates the scope (WORKBOOK, a sheet ID or a column ID) from the field name in prompt
    ''' keys, e.g. WORKBOOK|^|BegFYP. Whole entries in the saved prompt string are separated by !#^,
    ''' and key from value by =.
    ''' </summary>
    Private Const mstrDelimiter As String = "|^|"
    Private mtblUpdates As DataTable
    Private mintFirstRow As Integer
    Private mintLastRow As Integer
    ''' <summary>
    ''' Message texts looked up by key for the boxes shown when a reference cannot be resolved.
    ''' </summary>
    Private mobjPhrases As SortedList
    ''' <summary>
    ''' Cache of the last period of each fiscal year, filled from the server by AddDataRow for one
    ''' group of GL sources so each year is asked once.
    ''' </summary>
    Private mobjYears As New SortedList

    ''' <summary>
    ''' The caller's Mode value is stored as this enum, so it must be 1, 2 or 3 to match the cases
    ''' tested below.
    ''' </summary>
    Private Enum Mode
        Run = 1
        Update = 2
        ListRetrievals = 3
    End Enum

    ''' <summary>
    ''' Running counter giving each AddDataRow and AddTaxDataRow call a new Key; rows copied from
    ''' one call (period or organization copies, summary copies) keep that same Key and differ by
    ''' SubSequence.
    ''' </summary>
    Private mintKey As Integer

#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mstrNameSpace = Me.GetType.Namespace & "."

    End Sub

    ''' <summary>
    ''' Unpacks the caller's list by fixed keys. Load uses many of these fields, so this must run
    ''' before the form loads; a missing key simply leaves its field Nothing, and OpenRunWindow
    ''' forwards most of the same keys.
    ''' </summary>
    Public Overloads Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)

        mtblWorkbook = aobjData("Workbook")
        mtblWorkSheets = aobjData("Sheets")
        mtblColumns = aobjData("Columns")
        mtblRows = aobjData("Rows")
        mtblCells = aobjData("Cells")
        mtblTables = aobjData("Tables")
        mobjTableResults = aobjData("TableResults")
        mtblRetrievals = aobjData("Retrievals")
        mtblTaxDrillDown = aobjData("TaxDrillDown")
        mtblSources = aobjData("Source")
        mtblUpdateSources = aobjData("UpdateSources")
        mtblUpdates = aobjData("Updates")
        mobjDocInfo = aobjData("DocInfo")
        ' ToString throws when OrgCode is absent, unlike the other keys, which just yield Nothing.
        mstrOrgCode = aobjData("OrgCode").ToString
        mobjGLSecurity = aobjData("GLSecurityCodes")
        mobjType = aobjData("Type")
        ThisApplication = aobjData("Application")
        ThisWorkbook = aobjData("ThisWorkbook")
        mobjGARSAZAWorkbook = aobjData("USIWorkbook")
        ' Stored as the private enum; Load and the builders compare it against Run, Update and
        ' ListRetrievals.
        mstrMode = aobjData("Mode")
        mobjPhrases = aobjData("Phrases")

    End Sub

    ''' <summary>
    ''' Runs the whole job in a fixed order: GL flag, sheet-name map, period count, user
    ''' organizations, retrieval table, summary copies and run window. Any exception is logged, and
    ''' the Finally block still closes the form.
    ''' </summary>
    Private Sub wdInitializeRetrievals_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Determine whether GL Account Analysis codes are available in this workbook.
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.Financial Then
                mblnEnableGL = True
            ElseIf mobjType = AddIns.Constants.WorkbookType.Tax Then
                mblnEnableGL = True
            End If

            'Get a listing of available sheets and their code names.
            mobjSheetNames = New Hashtable
            ' Keys are code names, so two sheets sharing a code name would make Hashtable.Add
            ' throw, ending the load through the catch.
            For Each objSheet As Microsoft.Office.Interop.Excel.Worksheet In ThisApplication.Worksheets
                mobjSheetNames.Add(GARSAZAWorkbook2.GetCodeName(objSheet), objSheet.Name)
            Next

            'Get the number of fiscal year periods.
            mintMaxPeriods = SpreadSheetFunctions.GetGLTotalPeriods(mstrOrgCode)

            ' The user's organizations are needed only when a financial retrieval uses ** as its
            ' organization.
            If mstrMode = Mode.Run OrElse mstrMode = Mode.ListRetrievals OrElse mstrMode = Mode.Update Then
                ' Get the user's organizations.
                mtblUserOrgs = SpreadSheetFunctions.GetUserOrgsTable()
            End If

            'Create the RunTable holding the Run Information and the retrievals table.
            If mobjType = AddIns.Constants.WorkbookType.Tax Then
                ' A False result stops the load before the summary copies and the run window; the
                ' Finally block still closes this form.
                If CreateTaxRetrievalTable() = False Then
                    Exit Sub
                End If
            Else
                If Me.CreateRetrievalTable() = False Then
                    Exit Sub
                End If
            End If

            ' Runs after all retrieval rows exist, so it sees every summary row added by either
            ' builder.
            CreateSingleSummaryRows()

            ' Opened after the table is complete; the run window receives the finished retrievals,
            ' and this form closes once Show returns.
            OpenRunWindow()

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        Finally
            ' Closed once Show has returned: a form closed inside its own Load cannot finish showing.
            BeginInvoke(New MethodInvoker(AddressOf Close))

        End Try

    End Sub

    ''' <summary>
    ''' Appends, for each retrieval marked Summary = Y, a copy with Summary N whose end account and
    ''' end subaccount equal its begin values, so the single begin account is retrieved beside the
    ''' summary. Copies are numbered after the highest summary SubSequence in descending order: if
    ''' summary rows carry 1 and 3, the copy of 3 gets 4 and the copy of 1 gets 5.
    ''' </summary>
    Private Sub CreateSingleSummaryRows()

        Dim objView As DataView
        Dim objRow As DataRow
        Dim objRowView As DataRowView
        Dim intSubSequence As Integer

        If mtblRetrievals.Columns.Contains("Summary") Then

            objView = New DataView(mtblRetrievals, "Summary = 'Y'", "SubSequence DESC", DataViewRowState.CurrentRows)
            If objView.Count > 0 Then
                ' The descending sort puts the highest SubSequence first, so numbering of the
                ' copies continues from it.
                intSubSequence = DenullInteger(objView(0).Item("SubSequence"))
            End If

            For Each objRowView In objView
                objRow = mtblRetrievals.NewRow
                ' ItemArray copies every value, so the copy keeps the source's ID, Key and
                ' criteria except for the fields changed below.
                objRow.ItemArray = objRowView.Row.ItemArray
                intSubSequence += 1
                objRow("SubSequence") = intSubSequence
                objRow("Summary") = "N"
                objRow("EndAcct") = objRowView("BegAcct")
                objRow("EndSubAcct") = objRowView("BegSubAcct")
                mtblRetrievals.Rows.Add(objRow)
                ' The copy is remapped to its organization's calendar just like rows added by
                ' AddDataRow.
                MapMultiOrgFYP(mstrOrgCode, objRow)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Rewrites a retrieval row's BegFYP and EndFYP from the base organization's calendar to the
    ''' row's own organization. It acts only when AdjustFYP is on, on financial workbooks, on rows
    ''' with an Org column, and for organizations other than the base and **. The fiscal period
    ''' table and the cache are created on first use and kept for the rest of the load. Both periods
    ''' are written only after both mappings return; an exception is shown in a message box.
    ''' </summary>
    Private Sub MapMultiOrgFYP(ByVal astrBaseOrg As String, ByVal aobjRetrievalRow As DataRow)

        ' Off unless the financial workbook row set AdjustFYP to Y in CreateRetrievalTable.
        If mblnAdjustFYP = False Then Exit Sub

        Dim strRetrievalOrg As String
        Dim strBegFYP As String
        Dim strEndFYP As String

        Select Case mobjType

            Case AddIns.Constants.WorkbookType.Financial

                If aobjRetrievalRow.Table.Columns.Contains("Org") Then
                    Try
                        strRetrievalOrg = DenullString(aobjRetrievalRow("Org"))
                        ' The base organization already uses the base calendar, and ** is not one
                        ' organization with a calendar of its own.
                        If strRetrievalOrg = astrBaseOrg OrElse strRetrievalOrg = "**" Then Exit Sub

                        'Get the fiscal period table.
                        If mtblFiscalPeriods Is Nothing Then
                            ' Loaded once per form; the composite key on organization code and FYP
                            ' lets the mapping function use Rows.Find with both values.
                            Dim dto As New EBMSSpreadsheetDataModel
                            dto.strMethodName = "FiscalPeriodMM012_MODULEIS90"
                            Try
                                dto = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(dto)

                                If dto.tblReturnDataTable IsNot Nothing Then mtblFiscalPeriods = dto.tblReturnDataTable
                                mtblFiscalPeriods.PrimaryKey = New DataColumn() {mtblFiscalPeriods.Columns("MM012_ORG_CODE"), mtblFiscalPeriods.Columns("MM012_FYP")}
                            Catch ex As Exception
                                ' If loading or keying the table throws, the repair method is
                                ' called and, when it reports success, the load is tried once
                                ' more. When it reports failure the table stays Nothing and the
                                ' mapping function returns every period unchanged.
                                dto.strMethodName = "FixFiscalPeriods"
                                Dim blnReturnVal As Boolean = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(dto).blnReturnBool
                                If blnReturnVal Then
                                    dto.strMethodName = "FiscalPeriodMM012_MODULEIS90"
                                    dto = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(dto)

                                    If dto.tblReturnDataTable IsNot Nothing Then mtblFiscalPeriods = dto.tblReturnDataTable
                                    mtblFiscalPeriods.PrimaryKey = New DataColumn() {mtblFiscalPeriods.Columns("MM012_ORG_CODE"), mtblFiscalPeriods.Columns("MM012_FYP")}
                                End If
                            End Try
                        End If

                        'Initialize the collection of mapped values.
                        If mobjFYPMap Is Nothing Then mobjFYPMap = New SortedList

                        'Map the begin and end FYP to the base organization
                        strBegFYP = MapMultiOrgFYP(astrBaseOrg, strRetrievalOrg, DenullString(aobjRetrievalRow("BegFYP")))
                        ' Each end is mapped separately and through the same cache, so a begin and
                        ' end in one range may move by different amounts.
                        strEndFYP = MapMultiOrgFYP(astrBaseOrg, strRetrievalOrg, DenullString(aobjRetrievalRow("EndFYP")))
                        aobjRetrievalRow("BegFYP") = strBegFYP
                        aobjRetrievalRow("EndFYP") = strEndFYP

                    Catch ex As Exception
                        Utils.MsgBox(ex.ToString)
                    End Try
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Maps one FYP of the retrieval organization to the period whose dates match that FYP in the
    ''' base organization. When both organizations' rows for the FYP share start and end dates, the
    ''' FYP is kept; when they differ, the retrieval organization's periods ending on the base
    ''' period's end date are searched in FYP order. Example: base 202305 ends on the date the other
    ''' organization's 202306 ends, so 202305 maps to 202306.
    ''' </summary>
    Private Function MapMultiOrgFYP(ByVal astrBaseOrg As String, _
                                    ByVal astrRetrievalOrg As String, ByVal astrRetrievalFYP As String) As String

        Dim strMapped As String
        Dim strLookup As String
        Dim rowBasePer As DataRow
        Dim rowRetrievalPer As DataRow
        Dim rowPers() As DataRow
        Dim rowPer As DataRow
        Dim blnStartDateMatches As Boolean

        ' Starts as the input, so every early return and every failed lookup yields the FYP
        ' unchanged.
        strMapped = astrRetrievalFYP

        ' Empty and all-zero periods are returned as given without any lookup.
        If astrRetrievalFYP Is Nothing _
        OrElse astrRetrievalFYP = String.Empty OrElse astrRetrievalFYP = "000000" Then

            Return strMapped

        ElseIf mtblFiscalPeriods Is Nothing Then

            Return strMapped

        ElseIf mobjFYPMap Is Nothing Then

            Return strMapped

        Else

            ' Every call in this form passes mstrOrgCode as the base, so the key holds only the
            ' retrieval organization and FYP, e.g. B|202305.
            strLookup = astrRetrievalOrg & "|" & astrRetrievalFYP
            If mobjFYPMap.Contains(strLookup) Then
                strMapped = CStr(mobjFYPMap(strLookup))
            Else
                'Get the FYP row for the base organization.
                rowBasePer = mtblFiscalPeriods.Rows.Find(New Object() {astrBaseOrg, astrRetrievalFYP})

                ' Without a base row for this FYP, or without the retrieval organization's row
                ' below, the FYP is kept and that result is cached.
                If rowBasePer IsNot Nothing Then

                    'Allow FYP mapping only if the FYP row for the retrieval is found and the begin and end dates equal those on the base organization's FYP row.
                    rowRetrievalPer = mtblFiscalPeriods.Rows.Find(New Object() {astrRetrievalOrg, astrRetrievalFYP})
                    If rowRetrievalPer IsNot Nothing Then
                        If DenullDateTime(rowRetrievalPer("MM012_PERIOD_ENDATE")) <> DenullDateTime(rowBasePer("MM012_PERIOD_ENDATE")) _
                        OrElse DenullDateTime(rowRetrievalPer("MM012_PERIOD_STDATE")) <> DenullDateTime(rowBasePer("MM012_PERIOD_STDATE")) Then
                            'Get all of the FYP's for the retrieval organization with an end date that matches the mapped fiscal period.
                            rowPers = mtblFiscalPeriods.Select("MM012_ORG_CODE = '" & Replace(astrRetrievalOrg, "'", "''") & "' AND MM012_PERIOD_ENDATE = #" & DenullDateTime(rowBasePer("MM012_PERIOD_ENDATE")).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#", "MM012_FYP")
                            If rowPers.Length > 0 Then
                                'Find the FYP with the same start and end date.
                                rowPer = rowPers(0)
                                ' With several candidates, the one starting on the base start date
                                ' is used; with no such match, or with only one candidate, the
                                ' first in FYP order is used.
                                If rowPers.Length > 1 Then
                                    For Each rowPer In rowPers
                                        If DenullDateTime(rowPer("MM012_PERIOD_STDATE")) = DenullDateTime(rowBasePer("MM012_PERIOD_STDATE")) Then
                                            blnStartDateMatches = True
                                            Exit For
                                        End If
                                        If blnStartDateMatches = False Then rowPer = rowPers(0) 'Not found, use the first period
                                    Next
                                End If
                                strMapped = DenullString(rowPer("MM012_FYP"))
                            End If
                        End If
                    End If
                End If

                ' Cached even when unchanged, so later calls for the same pair skip both lookups.
                mobjFYPMap.Add(strLookup, strMapped)

            End If

            Return strMapped

        End If

    End Function

    ''' <summary>
    ''' Passes the built tables and the caller's objects to the run form under the keys SetFormData
    ''' reads, plus TableParms, and opens it. The result of the window is not used here.
    ''' </summary>
    Private Sub OpenRunWindow()

        Dim objColl As SortedList
        Dim objForm As GARSAZAExcelBaseForm
        Dim blnLoaded As Boolean

        objColl = New SortedList
        objColl.Add("Source", mtblSources)
        objColl.Add("Retrievals", mtblRetrievals)
        objColl.Add("TaxDrillDown", mtblTaxDrillDown)
        objColl.Add("Updates", mtblUpdates)
        objColl.Add("TableResults", mobjTableResults)
        objColl.Add("Tables", mtblTables)
        objColl.Add("TableParms", mtblTableParms)
        objColl.Add("OrgCode", mstrOrgCode)
        objColl.Add("ThisWorkbook", ThisWorkbook)
        objColl.Add("Application", ThisApplication)
        objColl.Add("USIWorkbook", mobjGARSAZAWorkbook)
        objColl.Add("GLSecurityCodes", mobjGLSecurity)
        objColl.Add("DocInfo", mobjDocInfo)
        objColl.Add("Type", mobjType)
        objColl.Add("Mode", mstrMode)
        objColl.Add("UpdateSources", mtblUpdateSources)

        objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventRun), objColl, blnLoaded, True, Nothing)

        WindowManager.Ref.OpenWindow(objForm, True)

    End Sub

    ''' <summary>
    ''' Clears event, utilization and prompt state between levels, including mblnHideEvent and both
    ''' prompt flags. Organization, book and FYP are left alone; the loops in CreateRetrievalTable
    ''' clear those themselves at the start of each pass.
    ''' </summary>
    Private Sub InitializeCriteria()

        mintEventID = 0
        mintContract = 0
        mstrCategory = ""
        mstrClass = ""
        mstrType = ""
        mstrStatusFrom = ""
        mstrStatusTo = ""
        ' NullDate is the marker every later comparison uses for an unset date, so these fields
        ' must use it rather than DateTime.MinValue or Nothing.
        mdatEndFrom = AddIns.Constants.GARSAZAConstants.NullDate
        mdatEndTo = AddIns.Constants.GARSAZAConstants.NullDate
        mstrBookSpace = ""
        mstrRelSpace = ""
        mstrBookType = ""
        mstrSpaceType = ""
        mstrUsage = ""
        mstrCapacity = ""
        mstrBookStatusFrom = ""
        mstrBookStatusTo = ""
        mdatBookFrom = AddIns.Constants.GARSAZAConstants.NullDate
        mdatBookTo = AddIns.Constants.GARSAZAConstants.NullDate
        mdatBegDate = AddIns.Constants.GARSAZAConstants.NullDate
        mdatEndDate = AddIns.Constants.GARSAZAConstants.NullDate
        mstrBook = String.Empty
        mblnFYPPrompt = False
        mblnEventPrompt = False
        mobjPrompt = Nothing

        mblnHideEvent = False

    End Sub

    ''' <summary>
    ''' Tax counterpart: resets the organization to the base organization and clears only the
    ''' end-date range fields; begin and end dates and the book keep their values.
    ''' </summary>
    Private Sub InitializeTaxCriteria()

        mstrOrg = mstrOrgCode
        mdatEndFrom = AddIns.Constants.GARSAZAConstants.NullDate
        mdatEndTo = AddIns.Constants.GARSAZAConstants.NullDate

    End Sub

    ''' <summary>
    ''' Deletes column definitions that repeat an earlier definition's sheet and column, keeping the
    ''' first in sheet-then-column order.
    ''' </summary>
    Private Sub ValidateRetrievals()

        Dim rowFound As DataRow
        ' The sorted view runs over a copy, so deleting rows from mtblColumns does not disturb the
        ' enumeration.
        Dim tbl As DataTable = mtblColumns.Copy
        Dim objView As DataView = New DataView(tbl, "", "Sheet, Column", DataViewRowState.CurrentRows)
        ' Sentinel values so the first row has nothing to be compared against.
        Dim strOldSheet As String = "XXX"
        Dim intColumn As Integer
        Dim intOldColumn As Integer = -1

        For Each objRowView As DataRowView In objView
            Dim strSheet As String = CStr(objRowView.Item("Sheet"))
            intColumn = CInt(objRowView.Item("Column"))
            ' Duplicates are adjacent after the sort; e.g. three definitions for column 5 of one
            ' sheet leave only the first of them.
            If strSheet = strOldSheet AndAlso intOldColumn = intColumn Then
                ' Find with the ID needs mtblColumns to carry a single-column primary key holding
                ' that ID.
                rowFound = mtblColumns.Rows.Find(CStr(objRowView.Item("ID")))
                If rowFound IsNot Nothing Then
                    rowFound.Delete()
                End If
            End If
            strOldSheet = strSheet
            intOldColumn = intColumn
        Next

    End Sub

#Region " Retrieval Table Methods "

    ''' <summary>
    ''' Standard builder. It walks the workbook row, each sheet, each column together with the rows
    ''' of its sheet, then cells and tables, resolving criteria into member fields and saving the
    ''' workbook, sheet and column results as temp rows for inheritance. Returns False when a prompt
    ''' is cancelled or a W, S or C reference has no parent temp row; otherwise writes the rebuilt
    ''' prompt string back and returns True.
    ''' </summary>
    Private Function CreateRetrievalTable() As Boolean

        Dim blnHideEvent As Boolean
        Dim rowBook As DataRow
        Dim rowSheet As DataRow
        Dim rowBookTemp As DataRow
        Dim rowParent As DataRow
        Dim rowCol As DataRow
        Dim rowCell As DataRow
        Dim rowTable As DataRow
        Dim rowRowView As DataRowView
        Dim strSheet As String
        Dim strID As String
        Dim intColumn As Integer
        Dim intRow As Integer
        Dim strColAddress As String
        Dim strColSource As String
        Dim strColCurrency As String
        Dim strSource As String
        Dim strCurrency As String
        Dim sbPrompts As New Text.StringBuilder
        Dim tblBookTemp As DataTable
        Dim tblSheetsTemp As DataTable
        Dim tblColumnsTemp As DataTable
        Dim objFYPPrompts As New Hashtable 'Contains local FYP prompt values if defined
        Dim strPrompt As String
        Dim strPromptValues As String
        Dim arrPrompts As String()
        Dim arrValues As String()
        ' Matches the literal !#^ that separates entries in the saved prompt string.
        Dim strDelimiter As New System.Text.RegularExpressions.Regex("\!\#\^")

        tblBookTemp = Nothing
        tblSheetsTemp = Nothing
        tblColumnsTemp = Nothing
        strColSource = Nothing
        strColCurrency = Nothing
        strSource = Nothing
        strCurrency = Nothing

        ' Starts off; only the financial workbook row below can turn it on.
        mblnAdjustFYP = False
        Try

            ' The temp tables hold each level's resolved criteria so lower levels can inherit them
            ' by W, S or C.
            BuildTemporaryTables(tblBookTemp, tblSheetsTemp, tblColumnsTemp)

            ' Adds the retrieval columns to the caller's table; Columns.Add throws if an unguarded
            ' column already exists there.
            BuildRetrievalTable()

            ' Keyed on ID so AddTableParmsRow rejects a second row for the same table.
            mtblTableParms = New DataTable
            mtblTableParms.Columns.Add("ID", GetType(String))
            mtblTableParms.Columns.Add("BegFYP", GetType(String))
            mtblTableParms.Columns.Add("EndFYP", GetType(String))
            mtblTableParms.Columns.Add("Org", GetType(String))
            mtblTableParms.Columns.Add("EventID", GetType(Integer))
            mtblTableParms.Columns.Add("BegDate", GetType(DateTime))
            mtblTableParms.Columns.Add("EndDate", GetType(DateTime))
            mtblTableParms.PrimaryKey = New DataColumn() {mtblTableParms.Columns("ID")}

            ' Clears the criteria fields before the workbook level reads into them.
            InitializeCriteria()
            ' Loads answers saved in the workbook: each !#^ entry has the form
            ' scope|^|field=value, e.g. Sheet1|^|BegFYP=202301, stored in objFYPPrompts under the
            ' text before =. Entries with nothing before = are skipped; a repeated key would make
            ' Hashtable.Add throw.
            strPromptValues = GARSAZAWorkbook2.GetPromptStringNew(ThisWorkbook) 'New prompt string builder.
            arrPrompts = strDelimiter.Split(strPromptValues)
            For Each strPrompt In arrPrompts
                arrValues = strPrompt.Split("="c)
                If arrValues(0) = String.Empty Then Continue For
                objFYPPrompts.Add(arrValues(0), arrValues(1))
            Next

            'Get the workbook criteria
            If mtblWorkbook.Rows.Count > 0 Then

                ' Only the first workbook row is read; the book temp row built from it is the
                ' single parent every W reference uses.
                rowBook = mtblWorkbook.Rows(0)

                ' A deleted workbook row is skipped here, but a book temp row is still added below
                ' from the cleared criteria.
                If Not rowBook.RowState = DataRowState.Deleted Then

                    If mobjType = AddIns.Constants.WorkbookType.Financial Then
                        'Obtain the organization, the book, FYP's, and Event Defaults from the workbook level.
                        mstrOrg = DenullString(rowBook.Item("Org"))
                        ' Older workbook tables may lack this column, so its absence means no
                        ' remapping.
                        If rowBook.Table.Columns.Contains("AdjustFYP") Then
                            If DenullString(rowBook.Item("AdjustFYP")) = "Y" Then mblnAdjustFYP = True
                        End If
                        mstrBook = DenullString(rowBook.Item("Book"))
                    End If

                    If mblnEnableGL Then

                        ' A begin FYP of P means prompt: in Run mode, or when WORKBOOK has no
                        ' saved FYP answer, the prompt flag is raised; otherwise the saved answer
                        ' is used. Any other non-empty value is taken as an absolute range.
                        If DenullString(rowBook("BegFYP")) <> String.Empty Then
                            If DenullString(rowBook("BegFYP")) = "P" Then
                                'Mode = Run or prompt not defined in PromptString (orphan).
                                If mstrMode = Mode.Run OrElse Not FYPPromptExists(objFYPPrompts, "WORKBOOK") Then
                                    mblnFYPPrompt = True
                                Else
                                    SetFYPPromptValues(objFYPPrompts, "WORKBOOK")
                                End If
                            Else
                                SetFYP(rowBook, False)
                            End If
                        End If

                    End If

                    'Get the event defaults
                    Select Case DenullString(rowBook("UseTransInfo"))
                        ' N takes the workbook row's own event criteria, Y prompts or reuses saved
                        ' answers, D takes the event from the document information, and X hides
                        ' events; on financial workbooks X is also stored as EnableEvent N on the
                        ' book temp row.
                        Case "N"
                            SetEventValues(mtblWorkbook.Rows(0), False)
                        Case "Y"
                            If mstrMode = Mode.Run OrElse Not EventPromptExists(objFYPPrompts, "WORKBOOK") Then
                                mblnEventPrompt = True
                            Else
                                SetEventPromptValues(objFYPPrompts, "WORKBOOK")
                            End If
                        Case "D"
                            ' The document entry is optional at this level; without it the event
                            ' stays 0.
                            If mobjDocInfo IsNot Nothing AndAlso mobjDocInfo("EventID") IsNot Nothing Then
                                mintEventID = DenullInteger(mobjDocInfo("EventID"))
                            End If
                        Case "X"
                            mblnHideEvent = True
                    End Select

                    'Get the utilization default criteria
                    If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                        ' Only N is handled at the workbook level: the workbook row's own
                        ' utilization criteria.
                        Select Case DenullString(rowBook("UseUtilization"))
                            Case "N"
                                SetUtilizationValues(mtblWorkbook.Rows(0), False)
                        End Select
                    End If

                End If

                ' One prompt for the workbook with whichever parts are needed; its answers
                ' overwrite the fields and are appended to sbPrompts under WORKBOOK. A cancel ends
                ' the build with False.
                If mblnFYPPrompt OrElse mblnEventPrompt Then
                    mobjPrompt = OpenPrompt(1, mblnFYPPrompt, mblnEventPrompt, rowBook, objFYPPrompts)
                    If mobjPrompt IsNot Nothing Then
                        If mblnFYPPrompt Then SetFYP("WORKBOOK", sbPrompts)
                        If mblnEventPrompt Then SetEventValues("WORKBOOK", sbPrompts)
                    Else
                        Return False
                    End If
                End If

                ' Only a prompted range with an end period is written into the document
                ' information.
                If mblnFYPPrompt AndAlso mstrEndFYP <> String.Empty Then
                    If mobjType = AddIns.Constants.WorkbookType.Financial Then UpdateDocumentDescription() 'Temporarily updates the doc description to indicate FYP prompt.
                End If

                ' AddNewTempRow clears mblnHideEvent through InitializeCriteria, so the workbook's
                ' choice is kept here for the sheet loop.
                blnHideEvent = mblnHideEvent
                ' Saves the resolved workbook criteria as the one book temp row and clears the
                ' fields; the sheet and column arguments are ignored since the book table has no
                ' such columns.
                AddNewTempRow("", 0, tblBookTemp)

            End If

            'Loop through all sheets and get the event defaults
            For Each rowSheet In mtblWorkSheets.Rows()

                ' Each live sheet resolves its own criteria starting from the book temp row,
                ' prompts if needed, and is saved as a sheet temp row.
                If rowSheet.RowState <> DataRowState.Deleted Then

                    strID = rowSheet("ID")

                    mstrOrg = String.Empty
                    mstrBook = String.Empty
                    mstrBegFYP = String.Empty
                    mstrEndFYP = String.Empty
                    ' At most one book temp row exists, so this is the workbook's resolved
                    ' criteria or Nothing when the workbook table was empty.
                    If tblBookTemp.Rows.Count > 0 Then rowBookTemp = tblBookTemp.Rows(0) Else rowBookTemp = Nothing

                    If rowBookTemp IsNot Nothing Then
                        ' Only financial temp tables hold Org and Book columns.
                        If mobjType = AddIns.Constants.WorkbookType.Financial Then
                            'The organization and book can not exist on the Tax and Utilization workbooks.
                            mstrOrg = DenullString(rowBookTemp.Item("Org"))
                            mstrBook = DenullString(rowBookTemp.Item("Book"))
                        End If
                        mstrBegFYP = DenullString(rowBookTemp.Item("BegFYP"))
                        mstrEndFYP = DenullString(rowBookTemp.Item("EndFYP"))
                    End If

                    'Organization and book can not exist in workbooks other than Financial.
                    If mobjType = AddIns.Constants.WorkbookType.Financial Then
                        ' A set workbook organization wins over the sheet's; an empty or ** one
                        ' lets the sheet's organization apply.
                        If mstrOrg = String.Empty OrElse mstrOrg = "**" Then
                            'Use the sheet's org
                            mstrOrg = DenullString(rowSheet("Org"))
                        End If
                        If mstrBook = String.Empty Then
                            'Use the sheet's book
                            mstrBook = DenullString(rowSheet("Book"))
                        End If
                    End If

                    If mblnEnableGL Then
                        ' With no workbook begin period, the sheet's own setting applies (P to
                        ' prompt, else absolute). With one, the sheet's year and period
                        ' differences shift the inherited range: 202311 shifted by 0 years and 3
                        ' periods becomes 202402 when a year has 12 periods.
                        If mstrBegFYP = String.Empty Then
                            'Get the FYP from the sheet
                            If DenullString(rowSheet("BegFYP")) = "P" Then
                                If mstrMode = Mode.Run OrElse Not FYPPromptExists(objFYPPrompts, strID) Then mblnFYPPrompt = True Else SetFYPPromptValues(objFYPPrompts, strID)
                            Else
                                SetFYP(rowSheet, False)
                            End If
                        Else
                            'The FYP from the workbook super ceded and becomes relative to any other FYP retrieval.
                            SetFYP(rowSheet, True)
                        End If
                    End If

                    ' When the workbook hid events, sheets resolve no event criteria at all.
                    If blnHideEvent = False Then
                        'Get the event defaults
                        Select Case DenullString(rowSheet("UseTransInfo"))
                            ' W merges the book temp row with the sheet's own values filling its
                            ' gaps, and needs exactly one book temp row or the build stops. Y
                            ' prompts or reuses saved answers, D uses the document event, N takes
                            ' the sheet's values, and X hides events for this sheet.
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetEventValues(rowParent, True, rowSheet)
                                Else
                                    Utils.MsgBox(strID & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "Y"
                                If mstrMode = Mode.Run OrElse Not EventPromptExists(objFYPPrompts, strID) Then
                                    mblnEventPrompt = True
                                Else
                                    SetEventPromptValues(objFYPPrompts, strID)
                                End If
                            Case "D"
                                mintEventID = DenullInteger(mobjDocInfo("EventID"))
                            Case "N"
                                SetEventValues(rowSheet, False)
                            Case "X"
                                mblnHideEvent = True
                        End Select
                    End If

                    'Get the utilization default criteria
                    If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                        Select Case DenullString(rowSheet("UseUtilization"))
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetUtilizationValues(rowParent, True, rowSheet)
                                Else
                                    Utils.MsgBox(strID & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "N"
                                SetUtilizationValues(rowSheet, False)
                        End Select
                    End If

                    ' Prompt for this sheet only, in mode 2; answers are saved under the sheet ID,
                    ' and a cancel ends the build.
                    If mblnFYPPrompt OrElse mblnEventPrompt Then
                        mobjPrompt = OpenPrompt(2, mblnFYPPrompt, mblnEventPrompt, rowSheet, objFYPPrompts)
                        If mobjPrompt IsNot Nothing Then
                            If mblnFYPPrompt Then SetFYP(strID, sbPrompts)
                            If mblnEventPrompt Then SetEventValues(strID, sbPrompts)
                        Else
                            Return False
                        End If
                    End If
                    ' The sheet ID becomes the temp row's key, and column, row and cell
                    ' definitions find their sheet through Find on their Sheet value.
                    AddNewTempRow(strID, 0, tblSheetsTemp)

                End If

                ' Cleared so a parent row found for one sheet is never reused by the next.
                rowParent = Nothing

            Next

            'Get the column defaults
            If tblBookTemp.Rows.Count > 0 Then rowBook = tblBookTemp.Rows(0) Else rowBook = Nothing
            ' From here rowBook is the book temp row, so GetFYPOrgDefaults reads resolved workbook
            ' values rather than the raw definition.
            For Each rowCol In mtblColumns.Rows()

                If rowCol.RowState <> DataRowState.Deleted Then

                    strSheet = rowCol("Sheet")
                    intColumn = rowCol("Column")
                    strColAddress = rowCol("ID")
                    ' Held in fields so AddNewTempRow stores them on the column temp row and rows
                    ' of this column with UseSource C reuse them.
                    mstrColSource = DenullString(rowCol("Source"))
                    mstrColCurrency = DenullString(rowCol("Currency"))

                    mstrOrg = String.Empty
                    mstrBook = String.Empty
                    mstrBegFYP = String.Empty
                    mstrEndFYP = String.Empty

                    ' Nothing when the sheet was deleted or not defined; defaults then come from
                    ' the book temp row only.
                    rowSheet = tblSheetsTemp.Rows.Find(strSheet)
                    ' Type C reads the book temp row and then the sheet temp row over it; on
                    ' financial workbooks it also sets mblnHideEvent and mblnEnableGL from those
                    ' rows.
                    GetFYPOrgDefaults(rowBook, rowSheet, rowCol, "C")

                    If mobjType = AddIns.Constants.WorkbookType.Financial Then
                        If mstrOrg = String.Empty OrElse mstrOrg = "**" Then
                            'Use the columns's org
                            mstrOrg = DenullString(rowCol("Org"))
                        End If
                        If mstrBook = String.Empty Then
                            'Use the columns's book
                            mstrBook = DenullString(rowCol("Book"))
                        End If
                    End If

                    ' Same rule as sheets: the column's own range or prompt when nothing is
                    ' inherited, otherwise its differences shift the inherited range. The prompt
                    ' scope is the column ID.
                    If mblnEnableGL Then
                        If mstrBegFYP = String.Empty Then
                            'Get the FYP from the Column
                            If DenullString(rowCol("BegFYP")) = "P" Then
                                If mstrMode = Mode.Run OrElse Not FYPPromptExists(objFYPPrompts, strColAddress) Then mblnFYPPrompt = True Else SetFYPPromptValues(objFYPPrompts, strColAddress)
                            Else
                                SetFYP(rowCol, False)
                            End If
                        Else
                            'The FYP from the workbook super ceded and becomes relative to any other FYP retrieval.
                            SetFYP(rowCol, True)
                        End If
                    End If

                    If mblnHideEvent = False Then
                        'Get the event defaults
                        Select Case DenullString(rowCol("UseTransInfo"))
                            ' Columns add S, which merges the sheet temp row with the column's own
                            ' values; W merges the book temp row. Either stops the build with a
                            ' message when its parent row is absent.
                            Case "Y"
                                If mstrMode = Mode.Run OrElse Not EventPromptExists(objFYPPrompts, strColAddress) Then
                                    mblnEventPrompt = True
                                Else
                                    SetEventPromptValues(objFYPPrompts, strColAddress)
                                End If
                            Case "D"
                                mintEventID = DenullInteger(mobjDocInfo("EventID"))
                            Case "N"
                                SetEventValues(rowCol, False)
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetEventValues(rowParent, True, rowCol)
                                Else
                                    Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "S"
                                rowParent = tblSheetsTemp.Rows.Find(strSheet)
                                If rowParent IsNot Nothing Then
                                    SetEventValues(rowParent, True, rowCol)
                                Else
                                    Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                        End Select
                    End If

                    'Get the utilization default criteria
                    If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                        Select Case DenullString(rowCol("UseUtilization"))
                            Case "N"
                                SetUtilizationValues(rowCol, False)
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetUtilizationValues(rowParent, True, rowCol)
                                Else
                                    Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "S"
                                rowParent = tblSheetsTemp.Rows.Find(strSheet)
                                If rowParent IsNot Nothing Then
                                    SetUtilizationValues(rowParent, True, rowCol)
                                Else
                                    Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                        End Select
                    End If

                    ' Prompt for this column in mode 3; answers are saved under the column ID, and
                    ' a cancel ends the build.
                    If mblnFYPPrompt OrElse mblnEventPrompt Then
                        mobjPrompt = OpenPrompt(3, mblnFYPPrompt, mblnEventPrompt, rowCol, objFYPPrompts)
                        If mobjPrompt IsNot Nothing Then
                            If mblnFYPPrompt Then SetFYP(CStr(rowCol("ID")), sbPrompts)
                            If mblnEventPrompt Then SetEventValues(CStr(rowCol("ID")), sbPrompts)
                        Else
                            Return False
                        End If
                    End If

                    ' The column temp row must be saved before its rows are processed, since each
                    ' row reads it as the column-level parent.
                    AddNewTempRow(strSheet, intColumn, tblColumnsTemp)

                    'Add the rows.
                    mtblRows.DefaultView.RowFilter = "Sheet = '" & Replace(strSheet, "'", "''") & "'"
                    ' The filter set just above limits the row definitions to this column's sheet;
                    ' the Finally block clears it again.
                    For Each rowRowView In mtblRows.DefaultView
                        If rowRowView.Row.RowState <> DataRowState.Deleted Then

                            mstrOrg = String.Empty
                            mstrBook = String.Empty
                            ' A row yields a retrieval in this column when it has no source of its
                            ' own or the column does not hold row descriptions; a row with a
                            ' source in a description column is passed over.
                            If DenullString(rowRowView.Item("Source")) = String.Empty _
                            OrElse CBool(rowCol("ContainsRowDesc")) = False Then
                                intRow = rowRowView("Row")
                                ' The column temp row just saved is the column parent; type R lets
                                ' it override the sheet and book values.
                                rowCell = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                                GetFYPOrgDefaults(rowBook, rowSheet, rowCell, "R")

                                If mobjType = AddIns.Constants.WorkbookType.Financial Then
                                    If mstrOrg = String.Empty OrElse mstrOrg = "**" Then
                                        'Use the row org
                                        mstrOrg = DenullString(rowRowView.Item("Org"))
                                    End If
                                    If mstrBook = String.Empty Then
                                        'Use the row book
                                        mstrBook = DenullString(rowRowView.Item("Book"))
                                    End If
                                End If

                                ' Rows check neither P nor mblnEnableGL: with no inherited begin
                                ' period the row's own range is used, otherwise the row's
                                ' differences shift the inherited range.
                                If mstrBegFYP = String.Empty Then
                                    SetFYP(rowRowView.Row, False)
                                Else
                                    SetFYP(rowRowView.Row, True)
                                End If

                                If mblnHideEvent = False Then
                                    'Get the event defaults.
                                    Select Case DenullString(rowRowView.Item("UseTransInfo"))
                                        ' W here tests rowBook instead of the temp row count; S
                                        ' uses the sheet temp row, C the column temp row, and R
                                        ' the row's own values.
                                        Case "W"
                                            rowParent = rowBook
                                            If rowBook IsNot Nothing Then
                                                rowParent = tblBookTemp.Rows(0)
                                                SetEventValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(strSheet & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "D"
                                            mintEventID = DenullInteger(mobjDocInfo("EventID"))
                                        Case "S"
                                            rowParent = rowSheet
                                            If rowParent IsNot Nothing Then
                                                SetEventValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "C"
                                            rowParent = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                                            If rowParent IsNot Nothing Then
                                                SetEventValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "R"
                                            SetEventValues(rowRowView.Row, False)
                                    End Select
                                End If

                                'Get the utilization default criteria
                                If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                                    Select Case DenullString(rowRowView.Item("UseUtilization"))
                                        Case "W"
                                            rowParent = rowBook
                                            If rowBook IsNot Nothing Then
                                                rowParent = tblBookTemp.Rows(0)
                                                SetUtilizationValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(strSheet & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "S"
                                            rowParent = rowSheet
                                            If rowParent IsNot Nothing Then
                                                SetUtilizationValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "C"
                                            rowParent = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                                            If rowParent IsNot Nothing Then
                                                SetUtilizationValues(rowParent, True, rowRowView.Row)
                                            Else
                                                Utils.MsgBox(CStr(mobjPhrases("Column")) & " " & GARSAZAWorkbook2.GetColumnName(ThisApplication, CInt(rowCol("Column"))) & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                                Return False
                                            End If
                                        Case "R"
                                            SetUtilizationValues(rowRowView.Row, False)
                                    End Select
                                End If

                                ' C takes the column's source and currency, R the row's own;
                                ' anything else leaves an empty source, which AddDataRow ignores.
                                Select Case DenullString(rowRowView("UseSource"))
                                    Case "C"
                                        strSource = mstrColSource
                                        strCurrency = mstrColCurrency
                                    Case "R"
                                        strSource = rowRowView("Source")
                                        strCurrency = DenullString(rowRowView("Currency"))
                                    Case Else
                                        strSource = String.Empty
                                        strCurrency = String.Empty
                                End Select
                                ' Type R marks a retrieval produced by a row and column crossing.
                                AddDataRow(strSource, strCurrency, strSheet, intRow, intColumn, "R", rowRowView.Row)

                            End If

                        End If
                    Next

                End If

            Next

            'Add the cell criteria for any remaining retrievals.
            For Each rowCell In mtblCells.Rows

                ' Cells are single retrievals; each clears organization, book and range first so
                ' nothing carries over from the previous cell.
                mstrOrg = String.Empty
                mstrBook = String.Empty
                mstrBegFYP = String.Empty
                mstrEndFYP = String.Empty

                If rowCell.RowState <> DataRowState.Deleted Then

                    intRow = rowCell("Row")
                    intColumn = rowCell("Column")
                    strColAddress = rowCell("Address")
                    strSheet = rowCell("Sheet")
                    rowSheet = tblSheetsTemp.Rows.Find(strSheet)
                    rowCol = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                    ' Type L reads the book, sheet and column temp rows in turn, each present row
                    ' overriding the previous one.
                    GetFYPOrgDefaults(rowBook, rowSheet, rowCol, "L")

                    If mobjType = AddIns.Constants.WorkbookType.Financial Then
                        If mstrOrg = String.Empty OrElse mstrOrg = "**" Then
                            'Use the cell's org
                            mstrOrg = DenullString(rowCell("Org"))
                        End If
                        If mstrBook = String.Empty Then
                            'Use the cell's book
                            mstrBook = DenullString(rowCell("Book"))
                        End If
                    End If

                    ' As for rows: the cell's own range unless one was inherited, in which case
                    ' the cell's differences shift it.
                    If mstrBegFYP = String.Empty Then
                        SetFYP(rowCell, False)
                    Else
                        SetFYP(rowCell, True)
                    End If

                    If mblnHideEvent = False Then
                        'Get the event defaults.
                        Select Case DenullString(rowCell("UseTransInfo"))
                            ' Cell references: D uses the document event, W the book temp row, S
                            ' the sheet temp row, C the column temp row, and L the cell's own
                            ' values; a reference without its parent row stops the build.
                            Case "D"
                                mintEventID = DenullInteger(mobjDocInfo("EventID"))
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetEventValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "S"
                                rowParent = tblSheetsTemp.Rows.Find(strSheet)
                                If rowParent IsNot Nothing Then
                                    SetEventValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "C"
                                rowParent = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                                If rowParent IsNot Nothing Then
                                    SetEventValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MsgMissingColRefrences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "L"
                                SetEventValues(rowCell, False)
                        End Select
                    End If

                    'Get the utilization default criteria
                    If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                        Select Case DenullString(rowCell("UseUtilization"))
                            Case "W"
                                If tblBookTemp.Rows.Count = 1 Then
                                    rowParent = tblBookTemp.Rows(0)
                                    SetUtilizationValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MissingBookReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "S"
                                rowParent = tblSheetsTemp.Rows.Find(strSheet)
                                If rowParent IsNot Nothing Then
                                    SetUtilizationValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MissingSheetReferences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "C"
                                rowParent = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                                If rowParent IsNot Nothing Then
                                    SetUtilizationValues(rowParent, True, rowCell)
                                Else
                                    Utils.MsgBox(strColAddress & " " & CStr(mobjPhrases("MsgMissingColRefrences")), MessageBoxButtons.OK, CStr(mobjPhrases("MissingReferences")))
                                    Return False
                                End If
                            Case "L"
                                SetUtilizationValues(rowCell, False)
                        End Select
                    End If

                    ' Reset per cell so a source from an earlier cell cannot leak in.
                    strColSource = String.Empty
                    strColCurrency = String.Empty
                    'See if a single source is defined on the column and if the provides defaults for the retrieval.
                    Select Case DenullString(rowCell("UseSource"))
                        Case "C"
                            rowParent = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                            If rowParent IsNot Nothing Then
                                strColSource = DenullString(rowParent("Source"))
                                strColCurrency = DenullString(rowParent("Currency"))
                            End If
                        Case "L"
                            strColSource = rowCell("Source")
                            strColCurrency = DenullString(rowCell("Currency"))
                    End Select
                    ' Type C marks a retrieval produced by a single cell definition.
                    AddDataRow(strColSource, strColCurrency, strSheet, intRow, intColumn, "C", rowCell)

                End If

            Next

            ' Tables produce parameter rows, not retrievals; their defaults come from the same
            ' temp rows as cells.
            For Each rowTable In mtblTables.Rows

                mstrOrg = String.Empty
                mstrBook = String.Empty
                mstrBegFYP = String.Empty
                mstrEndFYP = String.Empty

                If rowTable.RowState <> DataRowState.Deleted Then

                    intRow = rowTable("Row")
                    intColumn = rowTable("Column")
                    strColAddress = rowTable("Address")
                    strSheet = rowTable("Sheet")
                    rowSheet = tblSheetsTemp.Rows.Find(strSheet)
                    rowCol = tblColumnsTemp.Rows.Find(New Object() {strSheet, intColumn})
                    GetFYPOrgDefaults(rowBook, rowSheet, rowCol, "L")

                    ' An empty or ** organization falls back to the base organization for tables.
                    If mobjType = AddIns.Constants.WorkbookType.Financial Then
                        If mstrOrg = String.Empty OrElse mstrOrg = "**" Then
                            'Use the workbook's org
                            mstrOrg = mstrOrgCode
                        End If
                    End If

                    ' rowBook is the book temp row here, so the table's event can come from the
                    ' workbook's resolved event.
                    AddTableParmsRow(rowTable, rowBook, rowSheet)

                End If

            Next

            ' Only levels that actually opened the prompt in this build appended to sbPrompts, so
            ' the saved string holds exactly those answers.
            GARSAZAWorkbook2.SetPromptString(ThisWorkbook, sbPrompts.ToString)

        Finally
            ' Runs on every exit, including a False return, so the caller always gets mtblRows
            ' unfiltered.
            mtblRows.DefaultView.RowFilter = ""
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Tax builder: instead of fiscal periods it resolves a date range, book and organization for
    ''' the workbook, sheets, cells and tables, with no prompts and no column or row levels; cells
    ''' use their own source. Returns True unless an exception escapes to Load.
    ''' </summary>
    Private Function CreateTaxRetrievalTable() As Boolean

        'Update according FYPs to Drill Down Dates and Book

        Dim rowBook As DataRow
        Dim rowSheet As DataRow
        Dim rowBookTemp As DataRow
        Dim rowCell As DataRow
        Dim strSheet As String
        Dim strID As String
        Dim intColumn As Integer
        Dim intRow As Integer
        Dim strColAddress As String
        Dim strSource As String
        Dim strCurrency As String
        Dim tblBookTemp As DataTable = Nothing
        Dim tblSheetsTemp As DataTable = Nothing

        Try

            ' Tax temp tables hold only organization, book and the date range.
            BuildTaxTemporaryTables(tblBookTemp, tblSheetsTemp)

            BuildTaxRetrievalTable()

            ' Same layout as in the standard builder, since the run window receives this table in
            ' both cases.
            mtblTableParms = New DataTable
            mtblTableParms.Columns.Add("ID", GetType(String))
            mtblTableParms.Columns.Add("BegFYP", GetType(String))
            mtblTableParms.Columns.Add("EndFYP", GetType(String))
            mtblTableParms.Columns.Add("Org", GetType(String))
            mtblTableParms.Columns.Add("EventID", GetType(Integer))
            mtblTableParms.Columns.Add("BegDate", GetType(DateTime))
            mtblTableParms.Columns.Add("EndDate", GetType(DateTime))
            mtblTableParms.PrimaryKey = New DataColumn() {mtblTableParms.Columns("ID")}

            'BuildDrillDownTable
            BuildDrillDownTable()

            ' Starts the organization at the base organization and clears the end-date range.
            InitializeTaxCriteria()

            'Get the workbook criteria
            If mtblWorkbook.Rows.Count > 0 Then

                rowBook = mtblWorkbook.Rows(0)

                ' Dates and book are read only from a live workbook row; the book temp row is
                ' added either way.
                If Not rowBook.RowState = DataRowState.Deleted Then
                    rowBook = mtblWorkbook.Rows(0)
                    SetDates(rowBook)
                    SetBook(rowBook)
                End If

                ' AddNewTaxTempRow fills in the base organization when none is set.
                AddNewTaxTempRow("", 0, tblBookTemp)

            End If

            'Loop through all sheets and get the event defaults
            If tblBookTemp.Rows.Count > 0 Then rowBookTemp = tblBookTemp.Rows(0) Else rowBookTemp = Nothing

            ' Each live sheet copies the workbook's dates and book, falls back to its own, and is
            ' saved as a sheet temp row.
            For Each rowSheet In mtblWorkSheets.Rows()

                If rowSheet.RowState <> DataRowState.Deleted Then

                    strID = rowSheet("ID")

                    ' Sheet temp rows are added only when a book temp row exists; without a
                    ' workbook row, no cell or table finds its sheet.
                    If rowBookTemp IsNot Nothing Then
                        'Get Defaults form Book Table
                        rowBookTemp = tblBookTemp.Rows(0)
                        ' The workbook's dates and book are the starting point; the sheet's own
                        ' are used only when those are empty.
                        SetDates(rowBookTemp)
                        SetBook(rowBookTemp)

                        ' Only the begin date is tested, so when it is null both dates come from
                        ' the sheet.
                        If mdatBegDate = AddIns.Constants.GARSAZAConstants.NullDate Then SetDates(rowSheet) 'If date still null, retrieve from sheet!
                        If IsNullOrEmpty(mstrBook) Then SetBook(rowSheet) 'If book is not initialized for sheet, retrieve from sheet level

                        'Org is annulled initially
                        mstrOrg = DenullString(rowSheet("Org"))

                        ' Keyed by sheet ID for the cell and table lookups below.
                        AddNewTaxTempRow(strID, 0, tblSheetsTemp)

                    End If

                End If

            Next

            'Get the cells
            For Each rowCell In mtblCells.Rows

                If rowCell.RowState <> DataRowState.Deleted Then

                    intRow = rowCell("Row")
                    intColumn = rowCell("Column")
                    strColAddress = rowCell("Address")
                    strSheet = rowCell("Sheet")
                    ' Nothing when the cell's sheet has no temp row; dates, book and organization
                    ' then stay as the book row or earlier steps left them.
                    rowSheet = tblSheetsTemp.Rows.Find(strSheet)

                    'Get two dates
                    GetTaxDateDefaults(rowBookTemp, rowSheet, "L")
                    'Get Book
                    GetTaxBookDefaults(rowBookTemp, rowSheet, "L")

                    ' Organization comes from the sheet temp row when IsConstructed accepts it;
                    ' otherwise mstrOrg holds the base organization that InitializeTaxCriteria
                    ' restored after the previous cell.
                    If IsConstructed(rowSheet) Then
                        mstrOrg = DenullString(rowSheet("Org"))
                    End If

                    ' The cell's own dates are used only when neither book nor sheet supplied a
                    ' begin date.
                    If mdatBegDate = AddIns.Constants.GARSAZAConstants.NullDate Then SetDates(rowCell) 'If date still null, retrieve from cell level

                    ' No UseSource choice here: the cell's own source and currency are always
                    ' used.
                    strSource = rowCell("Source")
                    strCurrency = DenullString(rowCell("Currency"))
                    AddTaxDataRow(strSource, strCurrency, strSheet, intRow, intColumn, "C", rowCell)

                End If

            Next

            'Tables could not present in TAX workbook.
            For Each rowTable As Object In mtblTables.Rows

                ' Tables on tax workbooks become parameter rows with the resolved organization,
                ' dates and book.
                mstrOrg = String.Empty
                mstrBegFYP = String.Empty
                mstrEndFYP = String.Empty

                If Not rowTable.RowState = DataRowState.Deleted Then

                    intRow = rowTable.Item("Row")
                    intColumn = rowTable.Item("Column")
                    strColAddress = rowTable.Item("Address")
                    strSheet = rowTable.Item("Sheet")
                    rowSheet = tblSheetsTemp.Rows.Find(strSheet)

                    If IsConstructed(rowSheet) Then
                        mstrOrg = DenullString(rowSheet("Org"))
                    End If

                    'Get two dates
                    GetTaxDateDefaults(rowBookTemp, rowSheet, "L")
                    'Get Book
                    GetTaxBookDefaults(rowBookTemp, rowSheet, "L")

                    ' Tax temp tables have no Event column, so AddTableParmsRow stores event 0 for
                    ' these tables.
                    AddTableParmsRow(rowTable, rowBookTemp, rowSheet)

                End If

            Next

        Finally
            ' Mirrors the standard builder; the tax path does not filter mtblRows.
            mtblRows.DefaultView.RowFilter = ""

        End Try

        Return True

    End Function

    ''' <summary>
    ''' True when any of the nine event fields has a saved answer for the scope, e.g. the key
    ''' Sheet1|^|Class.
    ''' </summary>
    Private Function EventPromptExists(ByVal aobjPromptValues As Hashtable, ByVal astrType As String) As Boolean

        If aobjPromptValues(astrType & mstrDelimiter & "Event") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "Category") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "Class") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "EventType") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "StatusFrom") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "StatusTo") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "EndDateFrom") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "EndDateTo") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "Contract") IsNot Nothing Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Only fields with a saved answer are overwritten; the others keep the values
    ''' InitializeCriteria or earlier steps left.
    ''' </summary>
    Private Sub SetEventPromptValues(ByVal aobjPromptValues As Hashtable, ByVal astrType As String)

        If aobjPromptValues(astrType & mstrDelimiter & "Event") IsNot Nothing Then
            mintEventID = DenullInteger(aobjPromptValues(astrType & mstrDelimiter & "Event"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "Category") IsNot Nothing Then
            mstrCategory = DenullString(aobjPromptValues(astrType & mstrDelimiter & "Category"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "Class") IsNot Nothing Then
            mstrClass = DenullString(aobjPromptValues(astrType & mstrDelimiter & "Class"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "EventType") IsNot Nothing Then
            mstrType = DenullString(aobjPromptValues(astrType & mstrDelimiter & "EventType"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "StatusFrom") IsNot Nothing Then
            mstrStatusFrom = DenullString(aobjPromptValues(astrType & mstrDelimiter & "StatusFrom"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "StatusTo") IsNot Nothing Then
            mstrStatusTo = DenullString(aobjPromptValues(astrType & mstrDelimiter & "StatusTo"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "EndDateFrom") IsNot Nothing Then
            mdatEndFrom = DenullDateTime(aobjPromptValues(astrType & mstrDelimiter & "EndDateFrom"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "EndDateTo") IsNot Nothing Then
            mdatEndTo = DenullDateTime(aobjPromptValues(astrType & mstrDelimiter & "EndDateTo"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "Contract") IsNot Nothing Then
            mintContract = DenullInteger(aobjPromptValues(astrType & mstrDelimiter & "Contract"))
        End If

    End Sub

    ''' <summary>
    ''' Scopes are WORKBOOK, a sheet ID or a column ID, the same scopes the prompt-based SetFYP
    ''' writes.
    ''' </summary>
    Private Function FYPPromptExists(ByVal aobjPromptValues As Hashtable, ByVal astrType As String) As Boolean
        'Returns true if any of the fiscal year deltas are defined.
        If aobjPromptValues(astrType & mstrDelimiter & "BegFYP") IsNot Nothing _
        OrElse aobjPromptValues(astrType & mstrDelimiter & "EndFYP") IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only present keys overwrite, so a saved begin without an end leaves the end period as it
    ''' was.
    ''' </summary>
    Private Sub SetFYPPromptValues(ByVal aobjPromptValues As Hashtable, ByVal astrType As String)
        If aobjPromptValues(astrType & mstrDelimiter & "BegFYP") IsNot Nothing Then
            mstrBegFYP = DenullString(aobjPromptValues(astrType & mstrDelimiter & "BegFYP"))
        End If
        If aobjPromptValues(astrType & mstrDelimiter & "EndFYP") IsNot Nothing Then
            mstrEndFYP = DenullString(aobjPromptValues(astrType & mstrDelimiter & "EndFYP"))
        End If
    End Sub

    ''' <summary>
    ''' Adds or replaces the FYP entry, so the document information keeps a single value.
    ''' </summary>
    Private Sub UpdateDocumentDescription() 'Temporarily updates the doc description to indicate FYP prompt.
        If mobjDocInfo.Contains("FYP") = False Then
            mobjDocInfo.Add("FYP", mstrEndFYP)
        Else
            mobjDocInfo("FYP") = mstrEndFYP
        End If
    End Sub

    ''' <summary>
    ''' Creates the book, sheet and column temp tables holding each level's resolved criteria.
    ''' Columns follow the workbook type, matching what AddNewTempRow writes: organization and book
    ''' on financial workbooks, utilization fields on the two utilization types. Sheets are keyed on
    ''' Sheet and columns on Sheet plus Column, so a second definition for the same key makes
    ''' Rows.Add throw.
    ''' </summary>
    Private Sub BuildTemporaryTables(ByRef atblBookTemp As DataTable, ByRef atblSheetsTemp As DataTable, ByRef atblColumnsTemp As DataTable)

        atblBookTemp = New DataTable
        With atblBookTemp
            .Columns.Add("Event")
            .Columns.Add("EventType")
            .Columns.Add("Category")
            .Columns.Add("Class")
            .Columns.Add("EndDateFrom", GetType(DateTime))
            .Columns.Add("EndDateTo", GetType(DateTime))
            .Columns.Add("StatusFrom")
            .Columns.Add("StatusTo")
            .Columns.Add("Contract")
            .Columns.Add("BegFYP")
            .Columns.Add("EndFYP")
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                .Columns.Add("Org")
                .Columns.Add("Book")
                .Columns.Add("EnableEvent")
            End If
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                .Columns.Add("BookSpace")
                .Columns.Add("RelatedSpace")
                .Columns.Add("Capacity")
                .Columns.Add("SpaceType")
                .Columns.Add("Usage")
                .Columns.Add("BookType")
                .Columns.Add("BookStatusFrom")
                .Columns.Add("BookStatusTo")
                .Columns.Add("BookDateFrom", GetType(DateTime))
                .Columns.Add("BookDateTo", GetType(DateTime))
            End If
        End With

        ' The sheet table also carries EnableEvent on financial workbooks, which GetFYPOrgDefaults
        ' reads to hide events below a sheet.
        atblSheetsTemp = New DataTable
        With atblSheetsTemp
            .Columns.Add("Sheet")
            .Columns.Add("Event")
            .Columns.Add("EventType")
            .Columns.Add("Category")
            .Columns.Add("Class")
            .Columns.Add("EndDateFrom", GetType(DateTime))
            .Columns.Add("EndDateTo", GetType(DateTime))
            .Columns.Add("StatusFrom")
            .Columns.Add("StatusTo")
            .Columns.Add("Contract")
            .Columns.Add("BegFYP")
            .Columns.Add("EndFYP")
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                .Columns.Add("Org")
                .Columns.Add("Book")
                .Columns.Add("EnableEvent")
            End If
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                .Columns.Add("BookSpace")
                .Columns.Add("RelatedSpace")
                .Columns.Add("Capacity")
                .Columns.Add("SpaceType")
                .Columns.Add("Usage")
                .Columns.Add("BookType")
                .Columns.Add("BookStatusFrom")
                .Columns.Add("BookStatusTo")
                .Columns.Add("BookDateFrom", GetType(DateTime))
                .Columns.Add("BookDateTo", GetType(DateTime))
            End If
            .PrimaryKey = New DataColumn() {.Columns("Sheet")}
        End With

        ' Only the column table stores Source and Currency, for rows and cells that use the
        ' column's source.
        atblColumnsTemp = New DataTable
        With atblColumnsTemp
            .Columns.Add("Sheet")
            .Columns.Add("Column")
            .Columns.Add("Event")
            .Columns.Add("EventType")
            .Columns.Add("Category")
            .Columns.Add("Class")
            .Columns.Add("EndDateFrom", GetType(DateTime))
            .Columns.Add("EndDateTo", GetType(DateTime))
            .Columns.Add("StatusFrom")
            .Columns.Add("StatusTo")
            .Columns.Add("Contract")
            .Columns.Add("BegFYP")
            .Columns.Add("EndFYP")
            .Columns.Add("Source")
            .Columns.Add("Currency")
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                .Columns.Add("Org")
                .Columns.Add("Book")
            End If
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                .Columns.Add("BookSpace")
                .Columns.Add("RelatedSpace")
                .Columns.Add("Capacity")
                .Columns.Add("SpaceType")
                .Columns.Add("Usage")
                .Columns.Add("BookType")
                .Columns.Add("BookStatusFrom")
                .Columns.Add("BookStatusTo")
                .Columns.Add("BookDateFrom", GetType(DateTime))
                .Columns.Add("BookDateTo", GetType(DateTime))
            End If
            .PrimaryKey = New DataColumn() {.Columns("Sheet"), .Columns("Column")}
        End With

    End Sub

    ''' <summary>
    ''' The tax temp tables carry organization, book and date range; the sheet table is keyed on
    ''' Sheet for Find.
    ''' </summary>
    Private Sub BuildTaxTemporaryTables(ByRef atblBookTemp As DataTable, ByRef atblSheetsTemp As DataTable)

        'FYP/POs columns are removed from the table structure.
        'Org, BegDate, EndDate, Book
        'Page Nbr of tax table is not required in retrieval tables.

        atblBookTemp = New DataTable
        With atblBookTemp
            .Columns.Add("Org")
            .Columns.Add("Book", GetType(String))
            .Columns.Add("BegDate", GetType(DateTime))
            .Columns.Add("EndDate", GetType(DateTime))

        End With

        atblSheetsTemp = New DataTable
        With atblSheetsTemp
            .Columns.Add("Org")
            .Columns.Add("Sheet")
            .Columns.Add("Book", GetType(String))
            .Columns.Add("BegDate", GetType(DateTime))
            .Columns.Add("EndDate", GetType(DateTime))
            .PrimaryKey = New DataColumn() {.Columns("Sheet")}
        End With


    End Sub

    ''' <summary>
    ''' Adds the standard retrieval columns to the caller's table. A core set serves every type;
    ''' organization and book are added for financial workbooks, order and transaction fields for
    ''' utilization, sales order and AR invoice types, and booking fields for the two utilization
    ''' types. Every column AddDataRow writes for a type must be created here for that type.
    ''' </summary>
    Private Sub BuildRetrievalTable()

        With mtblRetrievals
            .Columns.Add(New DataColumn("Type", GetType(String)))
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("SubSequence", GetType(Integer)))
            .Columns.Add(New DataColumn("Key", GetType(Integer)))
            .Columns.Add("Primary", GetType(String))
            ' Computed from ID and Sequence, e.g. ID A5 and Sequence 2 give A5,2.
            .Columns("Primary").Expression = "ID + ',' + Sequence"
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                .Columns.Add("Org")
                .Columns.Add("Book", GetType(String))
                ' OrgName exists only when listing retrievals on financial workbooks.
                If mstrMode = Mode.ListRetrievals Then .Columns.Add("OrgName")
            End If
            .Columns.Add("Source")
            .Columns.Add("Currency")
            .Columns.Add("BegFYP")
            .Columns.Add("EndFYP")
            .Columns.Add("UseTransInfo")
            .Columns.Add("Event")
            .Columns.Add("EventType")
            .Columns.Add("Category")
            .Columns.Add("Class")
            .Columns.Add("EndDateFrom", GetType(DateTime))
            .Columns.Add("EndDateTo", GetType(DateTime))
            .Columns.Add("StatusFrom")
            .Columns.Add("StatusTo")
            .Columns.Add("Function")
            .Columns.Add("Contract")
            .Columns.Add("BegAcct")
            .Columns.Add("EndAcct")
            .Columns.Add("Summary")
            .Columns.Add("BegSubAcct")
            .Columns.Add("EndSubAcct")
            .Columns.Add("GLAcctType")
            ' Added only when absent, so a caller's table that already has them is accepted; on
            ' financial workbooks Book already exists from above.
            If .Columns.Contains("MainAccount") = False Then .Columns.Add(New DataColumn("MainAccount", GetType(String)))
            If .Columns.Contains("GLRptGroup") = False Then .Columns.Add(New DataColumn("GLRptGroup", GetType(String)))
            If .Columns.Contains("GLRptCategory") = False Then .Columns.Add(New DataColumn("GLRptCategory", GetType(String)))
            If .Columns.Contains("Dimension01") = False Then .Columns.Add(New DataColumn("Dimension01", GetType(String)))
            If .Columns.Contains("Dimension02") = False Then .Columns.Add(New DataColumn("Dimension02", GetType(String)))
            If .Columns.Contains("Book") = False Then .Columns.Add(New DataColumn("Book", GetType(String)))
            .Columns.Add("GLAcctAnalysis1")
            .Columns.Add("GLAcctAnalysis2")
            .Columns.Add("GLAcctAnalysis3")
            .Columns.Add("GLAcctAnalysis4")
            .Columns.Add("GLAcctAnalysis5")
            .Columns.Add("GLAcctAnalysis6")
            .Columns.Add("GLAcctAnalysis7")
            .Columns.Add("GLAcctAnalysis8")
            .Columns.Add("GLAcctAnalysis9")
            .Columns.Add("GLAcctAnalysis10")
            .Columns.Add("GLAcctAnalysis11")
            .Columns.Add("GLAcctAnalysis12")
            .Columns.Add("TransAnalysis1")
            .Columns.Add("TransAnalysis2")
            .Columns.Add("TransAnalysis3")
            .Columns.Add("TransAnalysis4")
            .Columns.Add("TransAnalysis5")
            .Columns.Add("TransAnalysis6")
            .Columns.Add(New DataColumn("Value", GetType(Object)))
            .Columns.Add("Multiplier", GetType(Integer))
            .Columns.Add("OrdDept")
            .Columns.Add("OrdHdrDept")
            .Columns.Add("FuncType")
            .Columns.Add("MRC") 'MRC is not affected by mobjType. It is added for all workbook types.
            ' These columns exist only for these four types, which are the same types AddDataRow
            ' writes them for.
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions _
            OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization _
            OrElse mobjType = AddIns.Constants.WorkbookType.ArInvoices _
            OrElse mobjType = AddIns.Constants.WorkbookType.SalesOrder Then
                .Columns.Add("OrdCustType")
                .Columns.Add("OrdCust")
                .Columns.Add("ItemStatus")
                .Columns.Add("Billable")
                .Columns.Add("FuncClass")
                .Columns.Add("ResCode")
                .Columns.Add("ResType")
                .Columns.Add("ResSeq")
                .Columns.Add("ARCust")
                .Columns.Add("TransType")
                .Columns.Add("TransSource")
                .Columns.Add("TransMethod")
                .Columns.Add("TransDateFrom", GetType(DateTime))
                .Columns.Add("TransDateTo", GetType(DateTime))
                .Columns.Add("IssueClass")
                .Columns.Add("IssueType")
                .Columns.Add("IssueSeq")
                .Columns.Add("IssueField")
                If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                    .Columns.Add("UseUtilization")
                    .Columns.Add("BookSpace")
                    .Columns.Add("RelatedSpace")
                    .Columns.Add("Capacity")
                    .Columns.Add("SpaceType")
                    .Columns.Add("Usage")
                    .Columns.Add("BookType")
                    .Columns.Add("BookStatusFrom")
                    .Columns.Add("BookStatusTo")
                    .Columns.Add("BookDateFrom", GetType(DateTime))
                    .Columns.Add("BookDateTo", GetType(DateTime))
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same key columns as the standard layout, but with Book and a date range in place of FYPs and
    ''' events, plus the tax reference fields.
    ''' </summary>
    Private Sub BuildTaxRetrievalTable()

        With mtblRetrievals
            .Columns.Add(New DataColumn("Type", GetType(String)))
            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("SubSequence", GetType(Integer)))
            .Columns.Add(New DataColumn("Key", GetType(Integer)))
            .Columns.Add("Primary", GetType(String))
            .Columns("Primary").Expression = "ID + ',' + Sequence"

            .Columns.Add("Org")
            .Columns.Add("Source")
            .Columns.Add("Currency")

            .Columns.Add("Book", GetType(String))
            .Columns.Add("BegDate", GetType(DateTime))
            .Columns.Add("EndDate", GetType(DateTime))

            .Columns.Add("BegAcct")
            .Columns.Add("EndAcct")
            .Columns.Add("Summary")
            .Columns.Add("BegSubAcct")
            .Columns.Add("EndSubAcct")
            .Columns.Add("GLAcctType")
            If .Columns.Contains("MainAccount") = False Then .Columns.Add(New DataColumn("MainAccount", GetType(String)))
            If .Columns.Contains("GLRptGroup") = False Then .Columns.Add(New DataColumn("GLRptGroup", GetType(String)))
            If .Columns.Contains("GLRptCategory") = False Then .Columns.Add(New DataColumn("GLRptCategory", GetType(String)))
            If .Columns.Contains("Dimension01") = False Then .Columns.Add(New DataColumn("Dimension01", GetType(String)))
            If .Columns.Contains("Dimension02") = False Then .Columns.Add(New DataColumn("Dimension02", GetType(String)))
            If .Columns.Contains("Book") = False Then .Columns.Add(New DataColumn("Book", GetType(String)))
            .Columns.Add("GLAcctAnalysis1")
            .Columns.Add("GLAcctAnalysis2")
            .Columns.Add("GLAcctAnalysis3")
            .Columns.Add("GLAcctAnalysis4")
            .Columns.Add("GLAcctAnalysis5")
            .Columns.Add("GLAcctAnalysis6")
            .Columns.Add("GLAcctAnalysis7")
            .Columns.Add("GLAcctAnalysis8")
            .Columns.Add("GLAcctAnalysis9")
            .Columns.Add("GLAcctAnalysis10")
            .Columns.Add("GLAcctAnalysis11")
            .Columns.Add("GLAcctAnalysis12")
            .Columns.Add("TransAnalysis1")
            .Columns.Add("TransAnalysis2")
            .Columns.Add("TransAnalysis3")
            .Columns.Add("TransAnalysis4")
            .Columns.Add("TransAnalysis5")
            .Columns.Add("TransAnalysis6")
            .Columns.Add(New DataColumn("Value", GetType(Object)))
            .Columns.Add("Multiplier", GetType(Integer))

            'Tax Fileds
            .Columns.Add("ResCode")
            .Columns.Add("ResType")
            .Columns.Add("ResSeq")
            .Columns.Add("IncludeNoTax")

        End With

    End Sub

    ''' <summary>
    ''' Columns for the tax drill-down table, whose rows are not written in this form.
    ''' </summary>
    Private Sub BuildDrillDownTable()

        With mtblTaxDrillDown

            .Columns.Add(New DataColumn("ID", GetType(String)))
            .Columns.Add(New DataColumn("Sheet", GetType(String)))
            .Columns.Add(New DataColumn("Row", GetType(Integer)))
            .Columns.Add(New DataColumn("Column", GetType(Integer)))
            .Columns.Add(New DataColumn("Sequence", GetType(Integer)))
            .Columns.Add(New DataColumn("SubSequence", GetType(Integer)))

            .Columns.Add("Org", GetType(String))

            .Columns.Add("TransSource", GetType(String))
            .Columns.Add("TaxType", GetType(String))

            .Columns.Add("TaxCode", GetType(String))
            .Columns.Add("ResDesc", GetType(String))
            .Columns.Add("TransSeq", GetType(Integer))

            .Columns.Add("TaxableAmount", GetType(Decimal))

            .Columns.Add("TaxAmount", GetType(Decimal))
            .Columns.Add("TaxIncAmount", GetType(Decimal))

            .Columns.Add("JENbr", GetType(String))
            .Columns.Add("JESource", GetType(String))
            .Columns.Add("JEFYP", GetType(String))

        End With

    End Sub

    ''' <summary>
    ''' Absolute mode copies the row's BegFYP and EndFYP; relative mode shifts the current range by
    ''' the row's year and period differences through GetRelativeFYP. A Nothing row leaves both
    ''' fields unchanged.
    ''' </summary>
    Private Sub SetFYP(ByVal aobjRow As DataRow, ByVal ablnRelative As Boolean)

        Dim intYearDiff As Integer
        Dim intPeriodDiff As Integer

        If aobjRow IsNot Nothing Then

            If ablnRelative = False Then

                'Set the FYP values used.
                mstrBegFYP = DenullString(aobjRow("BegFYP"))
                mstrEndFYP = DenullString(aobjRow("EndFYP"))

            Else

                ' Both ends move by the same offsets, so 202301 to 202303 shifted by one year and
                ' zero periods becomes 202401 to 202403.
                intYearDiff = DenullInteger(aobjRow("FiscalYrDifference"))
                intPeriodDiff = DenullInteger(aobjRow("FiscalPeriodDifference"))

                'Set the FYP values base on the relative input.
                mstrBegFYP = GetRelativeFYP(mstrBegFYP, intYearDiff, intPeriodDiff)
                mstrEndFYP = GetRelativeFYP(mstrEndFYP, intYearDiff, intPeriodDiff)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Takes the prompted range from mobjPrompt and appends it under the scope, the end only when
    ''' set; WORKBOOK with 202301 and 202303 adds
    ''' WORKBOOK|^|BegFYP=202301!#^WORKBOOK|^|EndFYP=202303.
    ''' </summary>
    Private Sub SetFYP(ByVal astrPromptType As String, ByRef aobjPrompts As Text.StringBuilder)

        If mobjPrompt IsNot Nothing Then

            With mobjPrompt
                mstrBegFYP = DenullString(.Item("BegFYP"))
                mstrEndFYP = DenullString(.Item("EndFYP"))
            End With

            ' The separator goes before every entry except the first in the string.
            If aobjPrompts.Length > 0 Then aobjPrompts.Append("!#^")
            aobjPrompts.Append(astrPromptType & mstrDelimiter & "BegFYP=" & mstrBegFYP)
            If mstrEndFYP <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "EndFYP=" & mstrEndFYP)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Splits the FYP into a four-digit year and a two-digit period, adds the year offset, then
    ''' steps the period one at a time, rolling over at mintMaxPeriods. With 12 periods, 202311 plus
    ''' 3 periods steps to 12, then to 1 of 2024, then 2, giving 202402; 202302 minus 3 gives
    ''' 202211. A value that cannot be converted returns an empty string.
    ''' </summary>
    Private Function GetRelativeFYP(ByVal astrFYP As String, ByVal aintYearDiff As Integer, ByVal aintPeriodDiff As Integer) As String

        Dim intStep As Integer
        Dim intYear As Integer
        Dim intPeriod As Integer

        Try
            ' An empty FYP makes CInt throw InvalidCastException, which the catch turns into an
            ' empty result.
            intYear = CInt(Utils.Mid(astrFYP, 1, 4))
            intPeriod = CInt(Utils.Mid(astrFYP, 5, 2))

            ' A year of 0 is not shifted by the year offset, though period roll-over below can
            ' still change it.
            If intYear > 0 Then intYear += aintYearDiff

            If aintPeriodDiff <> 0 Then

                If aintPeriodDiff > 0 Then
                    intStep = 1
                End If
                If aintPeriodDiff < 0 Then
                    intStep = -1
                End If

                ' Stepping one period at a time lets a difference larger than a year roll over
                ' several times.
                For intPeriodCount As Integer = 1 To Math.Abs(aintPeriodDiff)
                    intPeriod += intStep

                    If intPeriod <= 0 Then
                        intPeriod = mintMaxPeriods
                        intYear -= 1
                    ElseIf intPeriod > mintMaxPeriods Then
                        intPeriod = 1
                        intYear += 1
                    End If
                Next

            End If

        Catch ex As InvalidCastException
            Return String.Empty

        End Try

        ' Zero-padded back to the six-character form, e.g. year 2024 and period 2 give 202402.
        Return intYear.ToString("0000") & intPeriod.ToString("00")


    End Function

    ''' <summary>
    ''' Loads the nine event fields from aobjRow; with ablnReference True, each field still empty,
    ''' except the event ID, is filled from aobjDefaultRow. Callers pass the parent temp row first
    ''' and the level's own row as the default, so parent values win and the level fills gaps:
    ''' parent Category A with no Class plus own Class K gives A and K.
    ''' </summary>
    Private Sub SetEventValues(ByVal aobjRow As DataRow, ByVal ablnReference As Boolean, Optional ByVal aobjDefaultRow As DataRow = Nothing)

        If aobjRow IsNot Nothing Then
            mintEventID = DenullInteger(aobjRow("Event"))
            mstrCategory = DenullString(aobjRow("Category"))
            mstrClass = DenullString(aobjRow("Class"))
            mstrType = DenullString(aobjRow("EventType"))
            mstrStatusFrom = DenullString(aobjRow("StatusFrom"))
            mstrStatusTo = DenullString(aobjRow("StatusTo"))
            mdatEndFrom = DenullDateTime(aobjRow("EndDateFrom"))
            mdatEndTo = DenullDateTime(aobjRow("EndDateTo"))
            mintContract = DenullInteger(aobjRow("Contract"))
        End If

        If ablnReference Then
            ' aobjDefaultRow must be given whenever ablnReference is True; every call passing True
            ' here supplies it.
            If mstrCategory = String.Empty Then mstrCategory = DenullString(aobjDefaultRow("Category"))
            If mstrClass = String.Empty Then mstrClass = DenullString(aobjDefaultRow("Class"))
            If mstrType = String.Empty Then mstrType = DenullString(aobjDefaultRow("EventType"))
            If mstrStatusFrom = String.Empty Then mstrStatusFrom = DenullString(aobjDefaultRow("StatusFrom"))
            If mstrStatusTo = String.Empty Then mstrStatusTo = DenullString(aobjDefaultRow("StatusTo"))
            If mdatEndFrom = AddIns.Constants.GARSAZAConstants.NullDate Then mdatEndFrom = DenullDateTime(aobjDefaultRow("EndDateFrom"))
            If mdatEndTo = AddIns.Constants.GARSAZAConstants.NullDate Then mdatEndTo = DenullDateTime(aobjDefaultRow("EndDateTo"))
            If mintContract = 0 Then mintContract = DenullInteger(aobjDefaultRow("Contract"))
        End If

    End Sub

    ''' <summary>
    ''' Copies the prompted event fields into the members and appends them to the prompt string
    ''' under the scope; Event is always written, even as 0, and the other fields only when set.
    ''' </summary>
    Private Sub SetEventValues(ByVal astrPromptType As String, ByRef aobjPrompts As Text.StringBuilder)

        If mobjPrompt IsNot Nothing Then

            With mobjPrompt
                mintEventID = DenullInteger(.Item("Event"))
                mstrCategory = DenullString(.Item("Category"))
                mstrClass = DenullString(.Item("Class"))
                mstrType = DenullString(.Item("EventType"))
                mstrStatusFrom = DenullString(.Item("StatusFrom"))
                mstrStatusTo = DenullString(.Item("StatusTo"))
                mdatEndFrom = DenullDateTime(.Item("EndDateFrom"))
                mdatEndTo = DenullDateTime(.Item("EndDateTo"))
                mintContract = DenullInteger(.Item("Contract"))
            End With

            If aobjPrompts.Length > 0 Then aobjPrompts.Append("!#^")
            ' These keys are the ones EventPromptExists and SetEventPromptValues look for when
            ' answers are reused.
            aobjPrompts.Append(astrPromptType & mstrDelimiter & "Event=" & mintEventID)
            If mstrCategory <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "Category=" & mstrCategory)
            End If
            If mstrClass <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "Class=" & mstrClass)
            End If
            If mstrType <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "EventType=" & mstrType)
            End If
            If mstrStatusFrom <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "StatusFrom=" & mstrStatusFrom)
            End If
            If mstrStatusTo <> String.Empty Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "StatusTo=" & mstrStatusTo)
            End If
            ' Dates are appended with Visual Basic's default Date-to-String conversion.
            If mdatEndFrom <> AddIns.Constants.GARSAZAConstants.NullDate Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "EndDateFrom=" & mdatEndFrom)
            End If
            If mdatEndTo <> AddIns.Constants.GARSAZAConstants.NullDate Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "EndDateTo=" & mdatEndTo)
            End If
            If mintContract <> 0 Then
                aobjPrompts.Append("!#^")
                aobjPrompts.Append(astrPromptType & mstrDelimiter & "Contract=" & mintContract)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as SetEventValues for the ten utilization fields: values from aobjRow first,
    ''' then blanks filled from aobjDefaultRow when ablnReference is True.
    ''' </summary>
    Private Sub SetUtilizationValues(ByVal aobjRow As DataRow, ByVal ablnReference As Boolean, Optional ByVal aobjDefaultRow As DataRow = Nothing)

        If aobjRow IsNot Nothing Then
            mstrBookSpace = DenullString(aobjRow("BookSpace"))
            mstrRelSpace = DenullString(aobjRow("RelatedSpace"))
            mstrBookType = DenullString(aobjRow("BookType"))
            mstrSpaceType = DenullString(aobjRow("SpaceType"))
            mstrUsage = DenullString(aobjRow("Usage"))
            mstrCapacity = DenullString(aobjRow("Capacity"))
            mstrBookStatusFrom = DenullString(aobjRow("BookStatusFrom"))
            mstrBookStatusTo = DenullString(aobjRow("BookStatusTo"))
            mdatBookFrom = DenullDateTime(aobjRow("BookDateFrom"))
            mdatBookTo = DenullDateTime(aobjRow("BookDateTo"))
        End If

        ' aobjDefaultRow must be given whenever ablnReference is True; every call passing True
        ' supplies the level's own row.
        If ablnReference Then
            If mstrBookSpace = String.Empty Then mstrBookSpace = DenullString(aobjDefaultRow("BookSpace"))
            If mstrRelSpace = String.Empty Then mstrRelSpace = DenullString(aobjDefaultRow("RelatedSpace"))
            If mstrBookType = String.Empty Then mstrBookType = DenullString(aobjDefaultRow("BookType"))
            If mstrSpaceType = String.Empty Then mstrSpaceType = DenullString(aobjDefaultRow("SpaceType"))
            If mstrUsage = String.Empty Then mstrUsage = DenullString(aobjDefaultRow("Usage"))
            If mstrCapacity = String.Empty Then mstrCapacity = DenullString(aobjDefaultRow("Capacity"))
            If mstrBookStatusFrom = String.Empty Then mstrBookStatusFrom = DenullString(aobjDefaultRow("BookStatusFrom"))
            If mstrBookStatusTo = String.Empty Then mstrBookStatusTo = DenullString(aobjDefaultRow("BookStatusTo"))
            If mdatBookFrom = AddIns.Constants.GARSAZAConstants.NullDate Then mdatBookFrom = DenullDateTime(aobjDefaultRow("BookDateFrom"))
            If mdatBookTo = AddIns.Constants.GARSAZAConstants.NullDate Then mdatBookTo = DenullDateTime(aobjDefaultRow("BookDateTo"))
        End If

    End Sub

    ''' <summary>
    ''' A Nothing row leaves the dates as they were, so callers can pass a Find result that found
    ''' nothing.
    ''' </summary>
    Private Sub SetDates(ByVal aobjRow As DataRow)

        If aobjRow IsNot Nothing Then
            mdatBegDate = DenullDateTime(aobjRow("BegDate"))
            mdatEndDate = DenullDateTime(aobjRow("EndDate"))
        End If

    End Sub

    ''' <summary>
    ''' A Nothing row leaves the book as it was, for the same reason as SetDates.
    ''' </summary>
    Private Sub SetBook(ByVal aobjRow As DataRow)

        If aobjRow IsNot Nothing Then
            mstrBook = DenullString(aobjRow("Book"))
        End If

    End Sub

    ''' <summary>
    ''' Snapshots the current criteria into a new row of the given temp table, then clears event,
    ''' utilization and prompt state with InitializeCriteria, so a level must be fully resolved
    ''' before this call. Columns the table lacks (Source, Currency, Sheet, Column, EnableEvent) are
    ''' skipped.
    ''' </summary>
    Private Sub AddNewTempRow(ByVal astrSheet As String, ByVal aintColumn As Integer, ByVal atbl As DataTable)

        Dim rowNew As DataRow
        Dim datFrom As Date
        Dim datTo As Date

        rowNew = atbl.NewRow

        'FYP's cannot roll up from the workbook to the sheets.
        With rowNew
            ' Organization and book exist only on financial temp tables.
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                .Item("Org") = mstrOrg
                .Item("Book") = mstrBook
            End If
            ' With GL disabled the saved range is empty, so nothing below can inherit or shift it.
            If mblnEnableGL Then
                .Item("BegFYP") = mstrBegFYP
                .Item("EndFYP") = mstrEndFYP
            Else
                .Item("BegFYP") = String.Empty
                .Item("EndFYP") = String.Empty
            End If
            .Item("Event") = mintEventID
            .Item("Category") = mstrCategory
            .Item("Class") = mstrClass
            .Item("EventType") = mstrType
            .Item("StatusFrom") = mstrStatusFrom
            .Item("StatusTo") = mstrStatusTo
            .Item("EndDateFrom") = mdatEndFrom
            .Item("EndDateTo") = mdatEndTo
            .Item("Contract") = mintContract
            If atbl.Columns.Contains("Source") Then .Item("Source") = mstrColSource
            If atbl.Columns.Contains("Currency") Then .Item("Currency") = mstrColCurrency
            If atbl.Columns.Contains("Sheet") Then .Item("Sheet") = astrSheet
            If atbl.Columns.Contains("Column") Then .Item("Column") = aintColumn
            ' Only financial book and sheet tables have this column; GetFYPOrgDefaults reads it
            ' back to hide events for lower levels.
            If atbl.Columns.Contains("EnableEvent") Then
                If mblnHideEvent Then
                    .Item("EnableEvent") = "N"
                Else
                    .Item("EnableEvent") = "Y"
                End If
            End If

            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                .Item("BookType") = mstrBookType
                .Item("SpaceType") = mstrSpaceType
                .Item("BookSpace") = mstrBookSpace
                .Item("RelatedSpace") = mstrRelSpace
                .Item("Usage") = mstrUsage
                .Item("Capacity") = mstrCapacity
                .Item("BookStatusFrom") = mstrBookStatusFrom
                .Item("BookStatusTo") = mstrBookStatusTo
                datFrom = mdatBookFrom
                datTo = mdatBookTo
                ' The from date is written when either date is set, the to date only when set;
                ' otherwise both stay DBNull.
                If datFrom <> AddIns.Constants.GARSAZAConstants.NullDate OrElse datTo <> AddIns.Constants.GARSAZAConstants.NullDate Then
                    .Item("BookDateFrom") = datFrom
                    If datTo <> AddIns.Constants.GARSAZAConstants.NullDate Then .Item("BookDateTo") = datTo
                End If
            End If

        End With

        ' Rows.Add throws on a second row with the same key in the sheet or column temp table.
        atbl.Rows.Add(rowNew)

        ' Clearing here is what makes every level start from empty event and utilization criteria.
        InitializeCriteria()

    End Sub

    ''' <summary>
    ''' Tax version of AddNewTempRow: fills organization (the base organization when empty), book
    ''' and dates, then clears the organization and end-date fields with InitializeTaxCriteria.
    ''' </summary>
    Private Sub AddNewTaxTempRow(ByVal astrSheet As String, ByVal aintColumn As Integer, ByVal atbl As DataTable)

        Dim rowNew As DataRow

        If IsNullOrEmpty(mstrOrg) Then
            mstrOrg = mstrOrgCode
        End If

        rowNew = atbl.NewRow

        'FYP's cannot roll up from the workbook to the sheets.
        With rowNew
            .Item("Org") = mstrOrg
            .Item("Book") = mstrBook
            .Item("BegDate") = mdatBegDate
            .Item("EndDate") = mdatEndDate

            If atbl.Columns.Contains("Sheet") Then .Item("Sheet") = astrSheet
            If atbl.Columns.Contains("Column") Then .Item("Column") = aintColumn

        End With

        atbl.Rows.Add(rowNew)
        InitializeTaxCriteria()

    End Sub

    ''' <summary>
    ''' Returns the local currency for an organization, using the base organization for an empty or
    ''' ** code. Results are cached per code, and an empty currency from the lookup is stored and
    ''' returned as ***.
    ''' </summary>
    Private Function GetLocalCurrency(ByVal astrOrgCode As String) As String

        If astrOrgCode Is Nothing _
        OrElse astrOrgCode = String.Empty _
        OrElse astrOrgCode = "**" Then
            astrOrgCode = mstrOrgCode
        End If

        If mobjCurrencies Is Nothing Then mobjCurrencies = New SortedList

        ' A cached entry is returned directly, so each organization is looked up once per load.
        If mobjCurrencies.Contains(astrOrgCode) Then
            Return DenullString(mobjCurrencies(astrOrgCode))
        Else
            Dim cur As String = AddIns.Util.AddInUtil.GetCurrency(astrOrgCode)

            If cur Is Nothing OrElse cur = String.Empty Then
                cur = "***"
            End If

            'Add the currency
            mobjCurrencies.Add(astrOrgCode, cur)
            Return cur
        End If

    End Function

    ''' <summary>
    ''' Builds one retrieval from the current criteria fields and the definition row, then adds it
    ''' once, once per period, once per user organization, per both, or not at all. An empty source
    ''' exits before the Try, so the criteria are not cleared in that case. Otherwise the Finally
    ''' clears event and utilization criteria even on early exits, while organization, book and
    ''' range are left for the caller to reset.
    ''' </summary>
    Private Sub AddDataRow(ByVal astrSource As String, ByVal astrCurrency As String, ByVal astrSheet As String, _
            ByVal aintRow As Integer, ByVal aintCol As Integer, ByVal astrRetrievalType As String, ByVal aobjRow As DataRow)

        Dim intSubSequence As Integer = 1
        Dim rowNew As DataRow
        Dim rowUserOrg As DataRow
        Dim rowNewUserOrg As DataRow
        Dim rowRetrieval As DataRow
        Dim intYear As Integer
        Dim intEndPeriod As Integer
        Dim intStartYear As Integer
        Dim intStartPeriod As Integer
        Dim intEndYear As Integer

        'Ignore rows that do not have a source
        If astrSource = String.Empty Then Exit Sub

        Try
            If astrSource = String.Empty Then
                Exit Sub
            End If

            intSubSequence = 1
            rowNew = mtblRetrievals.NewRow
            rowNew("Type") = astrRetrievalType
            rowNew("Sheet") = astrSheet
            rowNew("ID") = aobjRow("ID")
            rowNew("Row") = aintRow
            rowNew("Column") = aintCol
            rowNew("Sequence") = aobjRow("Sequence")
            rowNew("SubSequence") = intSubSequence

            ' Every call takes the next Key; copies of rowNew made below keep it.
            mintKey += 1
            rowNew("Key") = mintKey

            ' Org and Book columns exist only on financial retrieval tables.
            If mobjType = AddIns.Constants.WorkbookType.Financial Then
                rowNew("Org") = mstrOrg
                rowNew("Book") = mstrBook
            End If
            ' With events hidden, no event columns are written and they stay DBNull.
            If mblnHideEvent = False Then
                rowNew("UseTransInfo") = aobjRow("UseTransInfo")
                rowNew("Event") = mintEventID
                ' A positive event ID stands on its own and the row carries only the event and
                ' contract; without one, the other criteria and contract 0 are written. The from
                ' date is written when either end date is set, the to date only when set.
                If mintEventID <= 0 Then
                    rowNew("Category") = mstrCategory
                    rowNew("Class") = mstrClass
                    rowNew("EventType") = mstrType
                    rowNew("StatusFrom") = mstrStatusFrom
                    rowNew("StatusTo") = mstrStatusTo
                    rowNew("Contract") = 0
                    If mdatEndFrom <> AddIns.Constants.GARSAZAConstants.NullDate OrElse mdatEndTo <> AddIns.Constants.GARSAZAConstants.NullDate Then
                        rowNew("EndDateFrom") = mdatEndFrom
                        If mdatEndTo <> AddIns.Constants.GARSAZAConstants.NullDate Then rowNew("EndDateTo") = mdatEndTo
                    End If
                Else
                    rowNew("Contract") = mintContract
                End If
            End If

            If mblnEnableGL Then
                ' For this source group the range becomes the last period of the end year. With no
                ' end FYP, year 0 and period 12 give 000012. Otherwise the year's period count is
                ' fetched once and cached in mobjYears, e.g. end 202305 with 13 periods gives
                ' 202313 as both begin and end.
                Select Case astrSource
                    Case "GL200", "GL205", "GL210", "GL215", "GL220", "GL225"
                        If mstrEndFYP = String.Empty Then
                            intYear = 0
                            intEndPeriod = 12
                        Else
                            intYear = CInt(Utils.Mid(mstrEndFYP, 1, 4))
                            If mobjYears.Contains(intYear) = False Then
                                Dim dto As New EBMSSpreadsheetDataModel
                                Dim objQueryParams As New Dictionary(Of String, String)
                                objQueryParams.Add("mstrOrgCode", mstrOrgCode)
                                objQueryParams.Add("intYear", intYear.ToString)
                                dto.objQueryParams = objQueryParams
                                dto.strMethodName = "GetMaxFiscalPeriodsForOrgAndYear"
                                intEndPeriod = GARSAZAOffice.InternalAccess.GetEBMSSpreadsheetData(dto).intReturnInteger
                                mobjYears.Add(intYear, intEndPeriod)
                            Else
                                intEndPeriod = CInt(mobjYears(intYear))
                            End If
                        End If
                        ' This changes the shared range fields as well, so later steps of this
                        ' call see the last-period range.
                        mstrEndFYP = intYear.ToString("0000") & intEndPeriod.ToString("00")
                        mstrBegFYP = mstrEndFYP
                End Select
                rowNew("BegFYP") = mstrBegFYP
                rowNew("EndFYP") = mstrEndFYP
                rowNew("GLAcctType") = DenullString(aobjRow("GLAcctType"))
                rowNew("MainAccount") = DenullString(aobjRow("MainAccount"))
                rowNew("GLRptGroup") = DenullString(aobjRow("GLRptGroup"))
                rowNew("GLRptCategory") = DenullString(aobjRow("GLRptCategory"))
                rowNew("Dimension01") = DenullString(aobjRow("Dimension01"))
                rowNew("Dimension02") = DenullString(aobjRow("Dimension02"))
                ' On financial workbooks the resolved book stays, and only a blank one is replaced
                ' by the definition row's book; other types always take the definition row's book.
                If mobjType = AddIns.Constants.WorkbookType.Financial Then
                    If IsNullOrWhiteSpace(mstrBook) Then rowNew("Book") = DenullString(aobjRow("Book"))
                Else
                    rowNew("Book") = DenullString(aobjRow("Book"))
                End If
                rowNew("GLAcctAnalysis1") = DenullString(aobjRow("GLAcctAnalysis1"))
                rowNew("GLAcctAnalysis2") = DenullString(aobjRow("GLAcctAnalysis2"))
                rowNew("GLAcctAnalysis3") = DenullString(aobjRow("GLAcctAnalysis3"))
                rowNew("GLAcctAnalysis4") = DenullString(aobjRow("GLAcctAnalysis4"))
                rowNew("GLAcctAnalysis5") = DenullString(aobjRow("GLAcctAnalysis5"))
                rowNew("GLAcctAnalysis6") = DenullString(aobjRow("GLAcctAnalysis6"))
                rowNew("GLAcctAnalysis7") = DenullString(aobjRow("GLAcctAnalysis7"))
                rowNew("GLAcctAnalysis8") = DenullString(aobjRow("GLAcctAnalysis8"))
                rowNew("GLAcctAnalysis9") = DenullString(aobjRow("GLAcctAnalysis9"))
                rowNew("GLAcctAnalysis10") = DenullString(aobjRow("GLAcctAnalysis10"))
                rowNew("GLAcctAnalysis11") = DenullString(aobjRow("GLAcctAnalysis11"))
                rowNew("GLAcctAnalysis12") = DenullString(aobjRow("GLAcctAnalysis12"))
                rowNew("TransAnalysis1") = DenullString(aobjRow("TransAnalysis1"))
                rowNew("TransAnalysis2") = DenullString(aobjRow("TransAnalysis2"))
                rowNew("TransAnalysis3") = DenullString(aobjRow("TransAnalysis3"))
                rowNew("TransAnalysis4") = DenullString(aobjRow("TransAnalysis4"))
                rowNew("TransAnalysis5") = DenullString(aobjRow("TransAnalysis5"))
                rowNew("TransAnalysis6") = DenullString(aobjRow("TransAnalysis6"))
                rowNew("BegAcct") = DenullString(aobjRow("BegAcct"))
                rowNew("EndAcct") = DenullString(aobjRow("EndAcct"))
                rowNew("Summary") = DenullString(aobjRow("Summary"))
                rowNew("BegSubAcct") = DenullString(aobjRow("BegSubAcct"))
                rowNew("EndSubAcct") = DenullString(aobjRow("EndSubAcct"))
            Else
                rowNew("BegFYP") = String.Empty
                rowNew("EndFYP") = String.Empty
                rowNew("GLAcctType") = String.Empty
                rowNew("MainAccount") = String.Empty
                rowNew("GLRptGroup") = String.Empty
                rowNew("GLRptCategory") = String.Empty
                rowNew("Dimension01") = String.Empty
                rowNew("Dimension02") = String.Empty
                If mobjType = AddIns.Constants.WorkbookType.Financial Then
                    If IsNullOrWhiteSpace(mstrBook) Then rowNew("Book") = String.Empty
                Else
                    rowNew("Book") = String.Empty
                End If
                rowNew("GLAcctAnalysis1") = String.Empty
                rowNew("GLAcctAnalysis2") = String.Empty
                rowNew("GLAcctAnalysis3") = String.Empty
                rowNew("GLAcctAnalysis4") = String.Empty
                rowNew("GLAcctAnalysis5") = String.Empty
                rowNew("GLAcctAnalysis6") = String.Empty
                rowNew("GLAcctAnalysis7") = String.Empty
                rowNew("GLAcctAnalysis8") = String.Empty
                rowNew("GLAcctAnalysis9") = String.Empty
                rowNew("GLAcctAnalysis10") = String.Empty
                rowNew("GLAcctAnalysis11") = String.Empty
                rowNew("GLAcctAnalysis12") = String.Empty
                rowNew("TransAnalysis1") = String.Empty
                rowNew("TransAnalysis2") = String.Empty
                rowNew("TransAnalysis3") = String.Empty
                rowNew("TransAnalysis4") = String.Empty
                rowNew("TransAnalysis5") = String.Empty
                rowNew("TransAnalysis6") = String.Empty

                rowNew("BegAcct") = String.Empty
                rowNew("EndAcct") = String.Empty
                rowNew("Summary") = String.Empty
                rowNew("BegSubAcct") = String.Empty
                rowNew("EndSubAcct") = String.Empty
            End If
            ' Function, source and currency are written for every type.
            rowNew("Function") = DenullInteger(aobjRow("Function"))
            rowNew("Source") = astrSource

            'Load the local currency if defined at the org level.
            If astrCurrency Is Nothing OrElse astrCurrency = String.Empty Then astrCurrency = GetLocalCurrency(mstrOrg)
            ' An empty currency is replaced by the local currency of the resolved organization.
            rowNew("Currency") = astrCurrency
            rowNew("Multiplier") = DenullInteger(aobjRow("Multiplier"))
            rowNew("MRC") = DenullString(aobjRow("MRC"))
            rowNew("OrdDept") = DenullString(aobjRow("OrdDept"))
            rowNew("OrdHdrDept") = DenullString(aobjRow("OrdHdrDept"))
            rowNew("FuncType") = DenullString(aobjRow("FuncType"))

            ' These fields exist only on the four types that BuildRetrievalTable gave the order
            ' and transaction columns.
            If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions _
            OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization _
            OrElse mobjType = AddIns.Constants.WorkbookType.SalesOrder _
            OrElse mobjType = AddIns.Constants.WorkbookType.ArInvoices Then
                rowNew("ItemStatus") = DenullString(aobjRow("ItemStatus"))
                rowNew("Billable") = DenullString(aobjRow("Billable"))
                rowNew("OrdCustType") = DenullString(aobjRow("OrdCustType"))
                rowNew("OrdCust") = DenullString(aobjRow("OrdCust"))
                rowNew("FuncClass") = DenullString(aobjRow("FuncClass"))
                rowNew("ResCode") = DenullString(aobjRow("ResCode"))
                rowNew("ResType") = DenullString(aobjRow("ResType"))
                rowNew("ResSeq") = DenullInteger(aobjRow("ResSeq"))
                rowNew("TransType") = DenullString(aobjRow("TransType"))
                rowNew("TransMethod") = DenullString(aobjRow("TransMethod"))
                rowNew("TransSource") = DenullString(aobjRow("TransSource"))
                rowNew("ARCust") = DenullString(aobjRow("ARCust"))
                Dim datBegTrans As Date = DenullDateTime(aobjRow("TransDateFrom"))
                Dim datEndTrans As Date = DenullDateTime(aobjRow("TransDateTo"))
                ' The from date is written when either date is set and the to date only when set,
                ' leaving DBNull otherwise.
                If datBegTrans <> AddIns.Constants.GARSAZAConstants.NullDate OrElse datEndTrans <> AddIns.Constants.GARSAZAConstants.NullDate Then
                    rowNew("TransDateFrom") = datBegTrans
                    If datEndTrans <> AddIns.Constants.GARSAZAConstants.NullDate Then rowNew("TransDateTo") = datEndTrans
                End If
                rowNew("IssueClass") = DenullString(aobjRow("IssueClass"))
                rowNew("IssueType") = DenullString(aobjRow("IssueType"))
                rowNew("IssueSeq") = DenullInteger(aobjRow("IssueSeq"))
                rowNew("IssueField") = DenullString(aobjRow("IssueField"))
                ' Booking fields exist only on the two utilization types.
                If mobjType = AddIns.Constants.WorkbookType.UtilizationTransactions OrElse mobjType = AddIns.Constants.WorkbookType.BookedUtilization Then
                    rowNew("UseUtilization") = aobjRow("UseUtilization")
                    rowNew("BookType") = mstrBookType
                    rowNew("SpaceType") = mstrSpaceType
                    rowNew("BookSpace") = mstrBookSpace
                    rowNew("RelatedSpace") = mstrRelSpace
                    rowNew("Usage") = mstrUsage
                    rowNew("Capacity") = mstrCapacity
                    rowNew("BookStatusFrom") = mstrBookStatusFrom
                    rowNew("BookStatusTo") = mstrBookStatusTo
                    Dim datFrom As Date = mdatBookFrom
                    Dim datTo As Date = mdatBookTo
                    If datFrom <> AddIns.Constants.GARSAZAConstants.NullDate OrElse datTo <> AddIns.Constants.GARSAZAConstants.NullDate Then
                        rowNew("BookDateFrom") = datFrom
                        If datTo <> AddIns.Constants.GARSAZAConstants.NullDate Then rowNew("BookDateTo") = datTo
                    End If

                End If
            End If

            ' Financial rows are expanded when the range spans more than one period or the
            ' organization is **; a single period for one organization is added as it is.
            If mobjType = AddIns.Constants.WorkbookType.Financial Then

                ' The range test runs first, so a ** row with a range is handled by the period
                ' loop, which also copies per organization.
                If mstrBegFYP <> mstrEndFYP OrElse mstrOrg = "**" Then

                    'If a fiscal FYP range is specified, add a new 
                    '   iteration of each row for each period in the range.

                    If mstrBegFYP <> mstrEndFYP Then

                        ' The first group is retrieved period by period over the range; the second
                        ' is collapsed to its begin period and the third to its end period before
                        ' the same loop runs once. Any other source is added once with the full
                        ' range and its organization as given, or dropped when events are hidden
                        ' and it starts with JE, BT or EV.
                        Select Case astrSource
                            Case "GL010", "GL030", "GL070", "GL110", "GL130", "GL170"

                                'Each period in the range is retrieved.

                            Case "GL050", "GL060", "GL090", "GL150", "GL160", "GL190"

                                'These balances always use the begin period to obtain the data.
                                mstrEndFYP = mstrBegFYP

                            Case "GL020", "GL040", "GL080", "GL120", "GL140", "GL180"

                                'Activity and Budgets always use the end period to obtain the data.
                                mstrBegFYP = mstrEndFYP

                            Case Else

                                'Check to see if the workbook should exclude transactional sources.
                                If mblnHideEvent Then

                                    If Utils.Mid(astrSource, 1, 2) = "JE" Then
                                        Exit Sub
                                    End If
                                    If Utils.Mid(astrSource, 1, 2) = "BT" Then
                                        Exit Sub
                                    End If
                                    If Utils.Mid(astrSource, 1, 2) = "EV" Then
                                        Exit Sub
                                    End If

                                    mtblRetrievals.Rows.Add(rowNew)
                                    MapMultiOrgFYP(mstrOrgCode, rowNew)

                                Else

                                    'Financial or Stat sources default to all periods between the FYP range.
                                    mtblRetrievals.Rows.Add(rowNew)
                                    MapMultiOrgFYP(mstrOrgCode, rowNew)
                                End If

                                Exit Sub

                        End Select

                        ' Walks from the begin period to the end period inclusive, rolling over
                        ' after mintMaxPeriods; with 12 periods, 202311 to 202402 adds 202311,
                        ' 202312, 202401 and 202402 with SubSequence 1 to 4. A begin after the end
                        ' adds no row.
                        intStartYear = CInt(Utils.Mid(mstrBegFYP, 1, 4))
                        intStartPeriod = CInt(Utils.Mid(mstrBegFYP, 5, 2))
                        intEndYear = CInt(Utils.Mid(mstrEndFYP, 1, 4))
                        intEndPeriod = CInt(Utils.Mid(mstrEndFYP, 5, 2))

                        Dim intYr As Integer = intStartYear
                        Dim intPer As Integer = intStartPeriod

                        Do While intYr <= intEndYear

                            If intYr = intEndYear AndAlso intPer > intEndPeriod Then
                                Exit Do
                            End If

                            rowRetrieval = mtblRetrievals.NewRow
                            rowRetrieval.ItemArray = rowNew.ItemArray
                            rowRetrieval("BegFYP") = intYr.ToString("0000") & intPer.ToString("00")
                            rowRetrieval("EndFYP") = intYr.ToString("0000") & intPer.ToString("00")
                            rowRetrieval("SubSequence") = intSubSequence

                            ' With ** each period is copied once per user organization, so three
                            ' organizations over four periods give SubSequence 1 to 12.
                            If mstrOrg = "**" Then

                                For Each rowUserOrg In mtblUserOrgs.Rows()
                                    rowNewUserOrg = mtblRetrievals.NewRow
                                    rowNewUserOrg.ItemArray = rowRetrieval.ItemArray
                                    rowNewUserOrg("Org") = CStr(rowUserOrg("CCFIL_ORG_CODE"))
                                    rowNewUserOrg("SubSequence") = intSubSequence

                                    mtblRetrievals.Rows.Add(rowNewUserOrg)
                                    MapMultiOrgFYP(mstrOrgCode, rowNewUserOrg)

                                    intSubSequence += 1
                                Next

                            Else

                                mtblRetrievals.Rows.Add(rowRetrieval)
                                MapMultiOrgFYP(mstrOrgCode, rowRetrieval)

                                intSubSequence += 1

                            End If

                            ' Roll-over to period 1 of the next year after the last period of the
                            ' year.
                            intPer += 1
                            If intPer > mintMaxPeriods Then
                                intYr += 1
                                intPer = 1
                            End If

                        Loop
                        ' The loop has added every copy, so rowNew itself is not added.
                        Exit Sub

                    End If

                    'Add a retrieval for each of the user's organizations.
                    If mstrOrg = "**" Then

                        ' ** with a single period adds one row per user organization, numbered
                        ' from 1, and no row for ** itself.
                        For Each rowUserOrg In mtblUserOrgs.Rows()
                            rowNewUserOrg = mtblRetrievals.NewRow
                            rowNewUserOrg.ItemArray = rowNew.ItemArray
                            rowNewUserOrg("Org") = CStr(rowUserOrg("CCFIL_ORG_CODE"))
                            rowNewUserOrg("SubSequence") = intSubSequence

                            mtblRetrievals.Rows.Add(rowNewUserOrg)
                            MapMultiOrgFYP(mstrOrgCode, rowNewUserOrg)

                            intSubSequence += 1
                        Next

                    End If

                    Exit Sub

                End If

                ' A single period for one organization: the row is added once and remapped if
                ' AdjustFYP is on.
                mtblRetrievals.Rows.Add(rowNew)
                MapMultiOrgFYP(mstrOrgCode, rowNew)

            ElseIf mblnEnableGL = False Then

                'Workbook types other the financial or tax do not use FYP's or JE sources.
                If Utils.Mid(astrSource, 1, 2) = "JE" Then
                    ' Outside financial workbooks with GL off, sources starting with JE or BT
                    ' produce no retrieval.
                    Exit Sub
                End If
                If Utils.Mid(astrSource, 1, 2) = "BT" Then
                    Exit Sub
                End If
                mtblRetrievals.Rows.Add(rowNew)
                MapMultiOrgFYP(mstrOrgCode, rowNew)
            Else
                ' Other types with GL on add the row once; MapMultiOrgFYP returns at once because
                ' it only acts on financial rows.
                mtblRetrievals.Rows.Add(rowNew)
                MapMultiOrgFYP(mstrOrgCode, rowNew)
            End If

        Finally
            ' Runs on every exit after the Try begins, so the next definition starts with empty
            ' event and utilization criteria.
            InitializeCriteria()
        End Try

    End Sub

    ''' <summary>
    ''' Tax counterpart of AddDataRow: one row per call carrying organization, book and date range
    ''' instead of periods, plus the tax reference fields. An empty source exits before the Try, so
    ''' InitializeTaxCriteria is not called in that case.
    ''' </summary>
    Private Sub AddTaxDataRow(ByVal astrSource As String, ByVal astrCurrency As String, ByVal astrSheet As String, _
       ByVal aintRow As Integer, ByVal aintCol As Integer, ByVal astrRetrievalType As String, ByVal aobjRow As DataRow)

        Dim intSubSequence As Integer = 1
        Dim rowNew As DataRow

        'Ignore rows that do not have a source
        If astrSource = String.Empty Then Exit Sub

        ' An empty organization becomes the base organization before the row is built.
        If IsNullOrEmpty(mstrOrg) Then
            mstrOrg = mstrOrgCode
        End If

        Try
            If astrSource = String.Empty Then
                Exit Sub
            End If

            intSubSequence = 1
            rowNew = mtblRetrievals.NewRow
            rowNew("Type") = astrRetrievalType
            rowNew("Sheet") = astrSheet
            rowNew("ID") = aobjRow("ID")
            rowNew("Row") = aintRow
            rowNew("Column") = aintCol
            rowNew("Sequence") = aobjRow("Sequence")
            rowNew("SubSequence") = intSubSequence

            ' Shares the Key counter with AddDataRow.
            mintKey += 1
            rowNew("Key") = mintKey

            'use Source STD's column "D"
            rowNew("Org") = mstrOrg

            ' Book and dates come from the fields resolved by CreateTaxRetrievalTable for this
            ' cell.
            rowNew("Book") = mstrBook
            rowNew("BegDate") = mdatBegDate
            rowNew("EndDate") = mdatEndDate

            ' Load sets mblnEnableGL for tax workbooks, so the GL branch is the one used on that
            ' path.
            If mblnEnableGL Then
                rowNew("GLAcctType") = DenullString(aobjRow("GLAcctType"))
                rowNew("GLAcctAnalysis1") = DenullString(aobjRow("GLAcctAnalysis1"))
                rowNew("GLAcctAnalysis2") = DenullString(aobjRow("GLAcctAnalysis2"))
                rowNew("GLAcctAnalysis3") = DenullString(aobjRow("GLAcctAnalysis3"))
                rowNew("GLAcctAnalysis4") = DenullString(aobjRow("GLAcctAnalysis4"))
                rowNew("GLAcctAnalysis5") = DenullString(aobjRow("GLAcctAnalysis5"))
                rowNew("GLAcctAnalysis6") = DenullString(aobjRow("GLAcctAnalysis6"))
                rowNew("GLAcctAnalysis7") = DenullString(aobjRow("GLAcctAnalysis7"))
                rowNew("GLAcctAnalysis8") = DenullString(aobjRow("GLAcctAnalysis8"))
                rowNew("GLAcctAnalysis9") = DenullString(aobjRow("GLAcctAnalysis9"))
                rowNew("GLAcctAnalysis10") = DenullString(aobjRow("GLAcctAnalysis10"))
                rowNew("GLAcctAnalysis11") = DenullString(aobjRow("GLAcctAnalysis11"))
                rowNew("GLAcctAnalysis12") = DenullString(aobjRow("GLAcctAnalysis12"))
                rowNew("TransAnalysis1") = DenullString(aobjRow("TransAnalysis1"))
                rowNew("TransAnalysis2") = DenullString(aobjRow("TransAnalysis2"))
                rowNew("TransAnalysis3") = DenullString(aobjRow("TransAnalysis3"))
                rowNew("TransAnalysis4") = DenullString(aobjRow("TransAnalysis4"))
                rowNew("TransAnalysis5") = DenullString(aobjRow("TransAnalysis5"))
                rowNew("TransAnalysis6") = DenullString(aobjRow("TransAnalysis6"))

                rowNew("BegAcct") = DenullString(aobjRow("BegAcct"))
                rowNew("EndAcct") = DenullString(aobjRow("EndAcct"))
                rowNew("Summary") = DenullString(aobjRow("Summary"))
                rowNew("BegSubAcct") = DenullString(aobjRow("BegSubAcct"))
                rowNew("EndSubAcct") = DenullString(aobjRow("EndSubAcct"))

            Else
                rowNew("GLAcctType") = String.Empty
                rowNew("GLAcctAnalysis1") = String.Empty
                rowNew("GLAcctAnalysis2") = String.Empty
                rowNew("GLAcctAnalysis3") = String.Empty
                rowNew("GLAcctAnalysis4") = String.Empty
                rowNew("GLAcctAnalysis5") = String.Empty
                rowNew("GLAcctAnalysis6") = String.Empty
                rowNew("GLAcctAnalysis7") = String.Empty
                rowNew("GLAcctAnalysis8") = String.Empty
                rowNew("GLAcctAnalysis9") = String.Empty
                rowNew("GLAcctAnalysis10") = String.Empty
                rowNew("GLAcctAnalysis11") = String.Empty
                rowNew("GLAcctAnalysis12") = String.Empty
                rowNew("TransAnalysis1") = String.Empty
                rowNew("TransAnalysis2") = String.Empty
                rowNew("TransAnalysis3") = String.Empty
                rowNew("TransAnalysis4") = String.Empty
                rowNew("TransAnalysis5") = String.Empty
                rowNew("TransAnalysis6") = String.Empty

                rowNew("BegAcct") = String.Empty
                rowNew("EndAcct") = String.Empty
                rowNew("Summary") = String.Empty
                rowNew("BegSubAcct") = String.Empty
                rowNew("EndSubAcct") = String.Empty

            End If

            rowNew("Source") = astrSource

            'Load the local currency if defined at the org level.
            If astrCurrency Is Nothing OrElse astrCurrency = String.Empty Then astrCurrency = GetLocalCurrency(mstrOrg)
            ' As in AddDataRow, an empty currency becomes the organization's local currency.
            rowNew("Currency") = astrCurrency
            rowNew("Multiplier") = DenullInteger(aobjRow("Multiplier"))

            'Referred Tax Fields
            rowNew("ResCode") = DenullString(aobjRow("ResCode"))
            ' Tax reference fields are copied from the definition row as given.
            rowNew("ResType") = DenullString(aobjRow("ResType"))
            rowNew("ResSeq") = DenullInteger(aobjRow("ResSeq"))
            rowNew("IncludeNoTax") = DenullString(aobjRow("IncludeNoTax"))

            ' A JE source is added only when GL is enabled.
            If mblnEnableGL OrElse Utils.Mid(astrSource, 1, 2) <> "JE" Then
                mtblRetrievals.Rows.Add(rowNew)
                MapMultiOrgFYP(mstrOrgCode, rowNew)
            End If

        Finally
            ' Restores the base organization and clears the end-date range for the next cell.
            InitializeTaxCriteria()
        End Try

    End Sub


    ''' <summary>
    ''' Records the current range, organization, date range and an event ID for one table
    ''' definition. An empty or ** organization becomes the base organization. The event comes from
    ''' the book temp row, and from the sheet temp row only when the book gives 0; tax temp tables
    ''' have no Event column, so tax tables get 0.
    ''' </summary>
    Private Sub AddTableParmsRow(ByVal aobjTableRow As DataRow, ByVal arowBookTemp As DataRow, ByVal arowSheetTemp As DataRow)

        Dim rowNew As DataRow

        rowNew = mtblTableParms.NewRow
        rowNew("ID") = CStr(aobjTableRow("ID"))
        rowNew("BegFYP") = mstrBegFYP
        rowNew("EndFYP") = mstrEndFYP
        ' Nothing, ** and empty all fall back to the base organization.
        If mstrOrg Is Nothing OrElse mstrOrg = "**" OrElse mstrOrg = String.Empty Then
            rowNew("Org") = mstrOrgCode
        Else
            rowNew("Org") = mstrOrg
        End If
        rowNew("BegDate") = mdatBegDate
        rowNew("EndDate") = mdatEndDate

        Dim intEventID As Integer
        ' Contains is checked because tax temp tables have no Event column.
        If arowBookTemp IsNot Nothing AndAlso arowBookTemp.Table.Columns.Contains("Event") Then intEventID = DenullInteger(arowBookTemp("Event"))
        If intEventID = 0 AndAlso arowSheetTemp IsNot Nothing AndAlso arowSheetTemp.Table.Columns.Contains("Event") Then intEventID = DenullInteger(arowSheetTemp("Event"))
        rowNew("EventID") = intEventID

        ' Rows.Add throws when two table definitions share an ID, since ID is the primary key.
        mtblTableParms.Rows.Add(rowNew)

    End Sub

    ''' <summary>
    ''' Loads inherited organization, book and range from the temp rows: the book row first, then
    ''' the sheet row over it, then the column row for types R and L, so the most specific row
    ''' present wins even when its values are empty. On financial workbooks it also sets
    ''' mblnHideEvent and mblnEnableGL. Callers then fall back to the definition's own values when
    ''' the result is empty.
    ''' </summary>
    Private Sub GetFYPOrgDefaults(ByVal aobjBookRow As DataRow, ByVal aobjSheetRow As DataRow, ByVal aobjColRow As DataRow, ByVal astrType As String)

        ' Every caller passes C, R or L, so the book row is always read when present.
        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjBookRow Is Nothing Then
                Select Case mobjType
                    Case AddIns.Constants.WorkbookType.Financial
                        mstrOrg = DenullString(aobjBookRow("Org"))
                        If mobjType = AddIns.Constants.WorkbookType.Financial Then
                            mstrBook = DenullString(aobjBookRow("Book"))
                        End If
                        ' The book row sets hiding outright: N hides events, anything else clears
                        ' hiding for this definition.
                        mblnHideEvent = (DenullString(aobjBookRow("EnableEvent")) = "N")
                        mblnEnableGL = True
                    Case AddIns.Constants.WorkbookType.UtilizationTransactions
                        mblnEnableGL = True

                    Case AddIns.Constants.WorkbookType.BookedUtilization
                        ' Booked utilization turns the GL fields off for this definition.
                        mblnEnableGL = False

                End Select
                mstrBegFYP = DenullString(aobjBookRow("BegFYP"))
                mstrEndFYP = DenullString(aobjBookRow("EndFYP"))
            End If
        End If

        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjSheetRow Is Nothing Then
                Select Case mobjType
                    Case AddIns.Constants.WorkbookType.Financial
                        ' The sheet can only turn hiding on, never clear a hide set by the book
                        ' row.
                        If mblnHideEvent = False Then mblnHideEvent = (DenullString(aobjSheetRow("EnableEvent")) = "N")
                        mstrOrg = DenullString(aobjSheetRow("Org"))
                        If mobjType = AddIns.Constants.WorkbookType.Financial Then
                            mstrBook = DenullString(aobjSheetRow("Book"))
                        End If
                        mblnEnableGL = True
                    ' These types take only the sheet's range.
                    Case AddIns.Constants.WorkbookType.UtilizationTransactions, AddIns.Constants.WorkbookType.SalesOrder, _
                         AddIns.Constants.WorkbookType.ArInvoices, AddIns.Constants.WorkbookType.BookedUtilization

                End Select
                mstrBegFYP = DenullString(aobjSheetRow("BegFYP"))
                mstrEndFYP = DenullString(aobjSheetRow("EndFYP"))
            End If
        End If

        ' Type C stops before this step, since a column does not inherit from itself.
        If astrType = "L" OrElse astrType = "R" Then
            If Not aobjColRow Is Nothing Then
                If mobjType = AddIns.Constants.WorkbookType.Financial Then
                    mstrOrg = DenullString(aobjColRow("Org"))
                End If
                If mobjType = AddIns.Constants.WorkbookType.Financial Then
                    mstrBook = DenullString(aobjColRow("Book"))
                End If
                mstrBegFYP = DenullString(aobjColRow("BegFYP"))
                mstrEndFYP = DenullString(aobjColRow("EndFYP"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sheet dates replace book dates whenever the sheet row exists, even when the sheet's dates
    ''' are null. Both callers pass L.
    ''' </summary>
    Private Sub GetTaxDateDefaults(ByVal aobjBookRow As DataRow, ByVal aobjSheetRow As DataRow, ByVal astrType As String)

        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjBookRow Is Nothing Then
                mdatBegDate = DenullDateTime(aobjBookRow("BegDate"))
                mdatEndDate = DenullDateTime(aobjBookRow("EndDate"))
            End If
        End If

        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjSheetRow Is Nothing Then
                mdatBegDate = DenullDateTime(aobjSheetRow("BegDate"))
                mdatEndDate = DenullDateTime(aobjSheetRow("EndDate"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same order as the dates: the sheet's book replaces the book row's whenever the sheet row
    ''' exists.
    ''' </summary>
    Private Sub GetTaxBookDefaults(ByVal aobjBookRow As DataRow, ByVal aobjSheetRow As DataRow, ByVal astrType As String)

        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjBookRow Is Nothing Then
                mstrBook = DenullString(aobjBookRow("Book"))
            End If
        End If

        If astrType = "C" OrElse astrType = "R" OrElse astrType = "L" Then
            If Not aobjSheetRow Is Nothing Then
                mstrBook = DenullString(aobjSheetRow("Book"))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the prompt form modally with the level (1 workbook, 2 sheet, 3 column), the parts to
    ''' ask, the definition row and the saved answers. Cancel returns Nothing, which callers treat
    ''' as a stop; any other result returns mobjPrompt as set by SetPromptValues.
    ''' </summary>
    Private Function OpenPrompt(ByVal aintMode As Integer, ByVal ablnPromptFYP As Boolean, ByVal ablnPromptEvent As Boolean, _
                                ByVal aobjRow As DataRow, ByVal aobjPromptValues As Hashtable) As SortedList

        Dim objColl As SortedList
        Dim objForm As GARSAZAExcelBaseForm
        Dim blnLoaded As Boolean

        objColl = New SortedList
        objColl.Add("Mode", aintMode)
        objColl.Add("OrgCode", mstrOrgCode)
        objColl.Add("PromptFYP", ablnPromptFYP)
        objColl.Add("PromptEvent", ablnPromptEvent)
        objColl.Add("Data", aobjRow)
        objColl.Add("Application", ThisApplication)
        objColl.Add("USIWorkbook", mobjGARSAZAWorkbook)
        objColl.Add("PromptValues", aobjPromptValues)

        ' Sheet prompts pass the sheet ID; column prompts pass the column's sheet and column
        ' number, and both pass the title.
        Select Case aintMode
            Case 2
                objColl.Add("Sheet", CStr(aobjRow("ID")))
                objColl.Add("Title", DenullString(aobjRow("Title")))
            Case 3
                objColl.Add("Sheet", CStr(aobjRow("Sheet")))
                objColl.Add("Column", CInt(aobjRow("Column")))
                objColl.Add("Title", DenullString(aobjRow("Title")))

        End Select

        objForm = WindowManager.Ref.CreateFormForExcelAddin(GetType(wdEventPrompt), objColl, blnLoaded, True, Nothing)
        ' Attached before the window opens, so answers reach mobjPrompt before OpenWindow returns.
        AddEventHandler(objForm, "PromptEntered", New USIEventHandler(AddressOf SetPromptValues))
        ' Only a Cancel result counts as cancelled; any other result returns the stored answers.
        If WindowManager.Ref.OpenWindow(objForm, True) = System.Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        Else
            Return mobjPrompt
        End If

    End Function

    ''' <summary>
    ''' Stores the prompt form's answers in mobjPrompt; a call without event data clears them.
    ''' </summary>
    Private Sub SetPromptValues(ByVal sender As Object, ByVal e As GARSAZAEventArgs)

        If e IsNot Nothing Then
            mobjPrompt = e.mobjData
        Else
            mobjPrompt = Nothing
        End If

    End Sub

#End Region

End Class
