' Fills the lookup pickers and dropdowns of the event retrieval form, each from an
' organization-scoped datamap, a SpreadSheetFunctions lookup or a small fixed CODE/DISPLAY table.
' Each Load method gets its table, may filter, sort or copy it, and then hands it to the control
' through BindControl or LoadComboBox. The form's shared fields decide what appears: mstrOrgCode
' scopes most lookups, and mobjType, mstrMode, mstrColSource and the GL flags decide which fixed
' rows are added. Two methods read another combo's current selection: LoadSources reads cboGroup
' and LoadIssueMasterDetail reads cboIssueMaster. Those combos must therefore be filled before
' these methods run, or the dependent lists come out empty. LoadIssueMasterDetail also caches the
' full issue-detail table in mtblIssueDetail so later calls can reuse it.
Option Explicit On

Imports System.Threading.Thread
Imports System.Resources

Imports WinForms = System.Windows.Forms
Imports AddIns.Util
Imports AddIns.DTO

Partial Public Class wdEventRetrievals
    Inherits USIExcelBaseForm

    'Constants to hold Datamap numbers

    Private Sub LoadAnalysisCodes()
        ' Binds the GL account type, main account, report group and report category pickers, then
        ' twelve analysis-code pickers and six transaction-analysis-code pickers. The GL lists are
        ' always bound, even when empty. Each analysis picker is bound only when its table has
        ' rows, so an empty table leaves that control as it was.
        Dim tblAnalysisCodes As DataTable
        Dim tblGLAccountTypes As DataTable
        Dim tblGLMainAccts As DataTable
        Dim tblGLRptGroups As DataTable
        Dim tblGLRptCategories As DataTable
        Dim strOrgCode As String

        strOrgCode = mstrOrgCode
        ' The multi-book result is kept in mblnMultiOrgBook and passed to every analysis and
        ' transaction-analysis lookup below, so those tables depend on the workbook's book
        ' configuration.
        mblnMultiOrgBook = CBool(SpreadSheetFunctions.CheckMultiBookConfiguration(mtblWorkbook, mtblWorkSheets, mstrCodeName, strOrgCode))
        If strOrgCode Is Nothing OrElse strOrgCode = "" OrElse strOrgCode = "**" Then
            strOrgCode = mstrOrgCode
        End If

        'BP-509 We have to load the GL Account Type code dropdown
        tblGLAccountTypes = SpreadSheetFunctions.GetGLAccountTypes()
        ' The account type list has no row-count check, so unlike the three GL lists after it, it
        ' is never disabled.
        mltAccountType.BindControl(tblGLAccountTypes.DefaultView, "GL004_DESC", "GL004_ACCT_TYPE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), False)

        tblGLMainAccts = SpreadSheetFunctions.GetGLMainAccounts(mstrOrgCode)
        ' An empty main account table disables the picker, but the picker is still bound so it
        ' shows an empty list. The report group and category lists below follow the same pattern.
        If tblGLMainAccts.Rows.Count = 0 Then mltMainAccount.Enabled = False
        mltMainAccount.BindControl(tblGLMainAccts.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, USIOffice.Phrases.LookUp(1010), False)
        tblGLRptGroups = SpreadSheetFunctions.GetGLRptGroups(mstrOrgCode)
        If tblGLRptGroups.Rows.Count = 0 Then mltRptGroup.Enabled = False
        mltRptGroup.BindControl(tblGLRptGroups.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, False, False, USIOffice.Phrases.LookUp(1010), False)
        tblGLRptCategories = SpreadSheetFunctions.GetGLRptCategories(mstrOrgCode)
        If tblGLRptCategories.Rows.Count = 0 Then mltRptCategory.Enabled = False
        mltRptCategory.BindControl(tblGLRptCategories.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, False, False, USIOffice.Phrases.LookUp(1010), False)

        ' Each analysis level pairs a string identifier with a level number, and the two advance
        ' together: "131" goes with level 1 and "142" with level 12. Adding a level means
        ' extending both in step and binding the matching mltAnalysis control.
        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "131", 1)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis1.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "132", 2)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis2.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "133", 3)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis3.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "134", 4)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis4.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "135", 5)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis5.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)
        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "136", 6)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis6.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "137", 7)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis7.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "138", 8)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis8.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "139", 9)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis9.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "140", 10)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis10.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "141", 11)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis11.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "142", 12)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltAnalysis12.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)


        ' Transaction analysis codes use a separate lookup. Here identifiers "151" to "156" go
        ' with levels 1 to 6 and fill mltTA1 to mltTA6.
        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "151", 1)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA1.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "152", 2)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA2.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "153", 3)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA3.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "154", 4)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA4.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "155", 5)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA5.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

        tblAnalysisCodes = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(mstrOrgCode, mblnMultiOrgBook, "156", 6)
        If tblAnalysisCodes.Rows.Count > 0 Then _
            mltTA6.BindControl(tblAnalysisCodes.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, USIOffice.Phrases.LookUp(1010), True)

    End Sub

    Private Sub LoadIssueMaster()
        Dim tblIssueMaster As DataTable

        ' When IsNotConstructed rejects the fetched table, an empty table with only CODE and
        ' DISPLAY columns replaces it. The issue combo then still gets the columns it binds to,
        ' and simply shows no issues.
        tblIssueMaster = SpreadSheetFunctions.GetIssueMasterTable(mstrOrgCode)
        If IsNotConstructed(tblIssueMaster) Then
            tblIssueMaster = New DataTable

            tblIssueMaster.Columns.Add("CODE", GetType(String))
            tblIssueMaster.Columns.Add("DISPLAY", GetType(String))

        End If
        cboIssueMaster.LoadComboBox(tblIssueMaster, String.Empty, True, False, True, False, "CODE", "DISPLAY", True)
    End Sub

    ''' <summary>
    ''' Fills the issue detail combo with only the detail rows that belong to the issue selected in
    ''' cboIssueMaster. If no issue is selected, the combo receives an empty table that has the full
    ''' column layout.
    ''' </summary>
    Private Sub LoadIssueMasterDetail()
        Dim tblIssueMasterDetail As DataTable
        Dim tblLoadedIssueMasterDetails As DataTable
        Dim drOriginal As DataRow
        Dim drNew As DataRow
        Dim strIssue As String
        Dim strIM_Type As String
        Dim strIM_Class As String

        Dim strLoadedIssue As String

        Dim bIssueMasterDetailMode As Boolean

        strIssue = DenullString(cboIssueMaster.SelectedValue)
        ' The source table is chosen in order. A cached mtblIssueDetail is used first. Otherwise
        ' the table is fetched with the mode flag left False when an issue is selected, or with
        ' the flag True when none is selected.
        If IsConstructed(mtblIssueDetail) Then
            tblLoadedIssueMasterDetails = mtblIssueDetail
        ElseIf IsNotNullOrEmpty(strIssue) Then
            tblLoadedIssueMasterDetails = SpreadSheetFunctions.GetIssueMasterDetailsTable(mstrOrgCode, bIssueMasterDetailMode)
        Else
            bIssueMasterDetailMode = True
            tblLoadedIssueMasterDetails = SpreadSheetFunctions.GetIssueMasterDetailsTable(mstrOrgCode, bIssueMasterDetailMode)
        End If

        strLoadedIssue = DenullString(cboIssueMaster.SelectedValue)
        ' Clone copies only the schema, so the combo starts with no rows and receives only the
        ' matches added below.
        tblIssueMasterDetail = tblLoadedIssueMasterDetails.Clone

        If strLoadedIssue <> String.Empty Then
            ' The selected issue code is split by position with the 1-based Mid. For a code such
            ' as "A12", the class is "A" (first character) and the type is "12" (characters two
            ' and three).
            strIM_Class = Mid(strLoadedIssue, 1, 1)
            strIM_Type = Mid(strLoadedIssue, 2, 2)
            ' Only rows whose class and type columns both equal the two split parts are copied.
            For Each drOriginal In tblLoadedIssueMasterDetails.Select("CR159_ISSUE_CLASS = '" & strIM_Class & "' AND CR159_ISSUE_TYPE = '" & strIM_Type & "'")
                drNew = tblIssueMasterDetail.NewRow
                ' A DataRow belongs to one table, so each match is copied into a new row through
                ' ItemArray instead of being added directly.
                drNew.ItemArray = drOriginal.ItemArray
                tblIssueMasterDetail.Rows.Add(drNew)
            Next
        End If
        ' The full table is cached only when the mode flag stayed False. A table fetched with no
        ' issue selected is not kept, so the next call with a selection fetches again.
        If Not bIssueMasterDetailMode Then
            mtblIssueDetail = tblLoadedIssueMasterDetails
        End If
        cboIssueDetail.LoadComboBox(tblIssueMasterDetail, String.Empty, False, False, False, False, "CODE", "DISPLAY", True)
    End Sub
    ''' <summary>
    ''' Builds the fixed group list, and the order rows are added is the order the combo shows.
    ''' EV0100, ER0100, AR0000, IS0000 and DF0000 are always present. AC0100 and MT0100 appear for
    ''' the two maintenance plan workbook types. JE0101 and BT0111 appear only when both GL flags
    ''' are True. UT0000 appears for the two utilization types. For example, a maintenance plan
    ''' workbook with GL on gets nine rows, and a plain workbook with GL off gets five.
    ''' </summary>
    Private Sub LoadGroups()
        Dim tblGroups As New DataTable
        Dim drGroup As DataRow

        tblGroups.Columns.Add("CODE")
        tblGroups.Columns.Add("DISPLAY")

        If mobjType = AddIns.Constants.WorkbookType.MaintPlan OrElse mobjType = AddIns.Constants.WorkbookType.MaintPlanMasterTasks Then
            drGroup = tblGroups.NewRow
            drGroup("CODE") = "AC0100"
            drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1092)
            tblGroups.Rows.Add(drGroup)
        End If

        drGroup = tblGroups.NewRow
        drGroup("CODE") = "EV0100"
        drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1015)
        tblGroups.Rows.Add(drGroup)

        If mblnAllowGLRetrieval = True AndAlso mblnGLEnabled = True Then
            drGroup = tblGroups.NewRow
            drGroup("CODE") = "JE0101"
            drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1019)
            tblGroups.Rows.Add(drGroup)

            drGroup = tblGroups.NewRow
            drGroup("CODE") = "BT0111"
            drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1018)
            tblGroups.Rows.Add(drGroup)
        End If

        If mobjType = AddIns.Constants.WorkbookType.Utilization OrElse mobjType = AddIns.Constants.WorkbookType.UtilizationAllItems Then
            drGroup = tblGroups.NewRow
            drGroup("CODE") = "UT0000"
            drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1095)
            tblGroups.Rows.Add(drGroup)
        End If

        drGroup = tblGroups.NewRow
        drGroup("CODE") = "ER0100"
        drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1094)
        tblGroups.Rows.Add(drGroup)

        drGroup = tblGroups.NewRow
        drGroup("CODE") = "AR0000"
        drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1093)
        tblGroups.Rows.Add(drGroup)

        drGroup = tblGroups.NewRow
        drGroup("CODE") = "IS0000"
        drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1091)
        tblGroups.Rows.Add(drGroup)
        If mobjType = AddIns.Constants.WorkbookType.MaintPlanMasterTasks OrElse mobjType = AddIns.Constants.WorkbookType.MaintPlan Then
            drGroup = tblGroups.NewRow
            drGroup("CODE") = "MT0100"
            drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1089)
            tblGroups.Rows.Add(drGroup)
        End If

        drGroup = tblGroups.NewRow
        drGroup("CODE") = "DF0000"
        drGroup("DISPLAY") = USIOffice.Phrases.LookUp(1017)
        tblGroups.Rows.Add(drGroup)

        ' Empty strings are passed as the code and display member names here, while the other
        ' LoadComboBox calls in this class name CODE and DISPLAY explicitly.
        cboGroup.LoadComboBox(tblGroups, String.Empty, True, False, False, False, "", "", True)
    End Sub

    ''' <summary>
    ''' Builds the use-source choices. C is always offered, R only in row mode, and L only in cell
    ''' mode.
    ''' </summary>
    Private Sub LoadUseSource()
        Dim drSource As DataRow
        Dim tblSource As New DataTable
        tblSource.Columns.Add("CODE")
        tblSource.Columns.Add("DISPLAY")

        drSource = tblSource.NewRow
        drSource("CODE") = "C"
        drSource("DISPLAY") = USIOffice.Phrases.LookUp(1006)
        tblSource.Rows.Add(drSource)

        If mstrMode = Mode.Row Then
            drSource = tblSource.NewRow
            drSource("CODE") = "R"
            drSource("DISPLAY") = USIOffice.Phrases.LookUp(1007)
            tblSource.Rows.Add(drSource)
        End If

        If mstrMode = Mode.Cell Then
            drSource = tblSource.NewRow
            drSource("CODE") = "L"
            drSource("DISPLAY") = USIOffice.Phrases.LookUp(1008)
            tblSource.Rows.Add(drSource)
        End If

        ' A non-empty mstrColSource means a column is being edited, so C is preselected. When
        ' adding, row mode preselects R and any other mode preselects L.
        If mstrColSource <> String.Empty Then
            'Editing Column
            cboUseSource.LoadComboBox(tblSource, "C", False, False, False, False, "CODE", "DISPLAY", True)
        Else
            If mstrMode = Mode.Row Then
                'Adding Row
                cboUseSource.LoadComboBox(tblSource, "R", False, False, False, False, "CODE", "DISPLAY", True)
            Else
                'Adding Cells
                cboUseSource.LoadComboBox(tblSource, "L", False, False, False, False, "CODE", "DISPLAY", True)
            End If
        End If

    End Sub

    Private Sub LoadSources()
        Dim drSource As DataRow
        Dim drNew As DataRow
        Dim tblSource As DataTable
        Dim aryrowSource() As DataRow

        ' Copies only the sources of the selected group into a table with the mtblSources schema.
        ' Because the filter fixes the group, the sort effectively orders rows by EV741_DISP_SEQ.
        tblSource = mtblSources.Clone
        ' An empty group selection filters on an empty string, which normally matches no rows and
        ' leaves the source combo empty.
        aryrowSource = mtblSources.Select("EV741_GROUP = '" & DenullString(cboGroup.SelectedValue) & "'", "EV741_GROUP ASC, EV741_DISP_SEQ ASC")
        For Each drSource In aryrowSource
            drNew = tblSource.NewRow
            drNew.ItemArray = drSource.ItemArray
            tblSource.Rows.Add(drNew)
        Next

        cboSource.LoadComboBox(tblSource, String.Empty, False, False, False, False, "EV741_SOURCE", "EV741_DESC", True)
        ' EnableAddEditControls runs after the source combo is refilled, so control states reflect
        ' the new source list.
        EnableAddEditControls()
    End Sub
    Private Sub LoadSpaceInfo()
        Dim tblCaps As DataTable
        Dim tblBook As DataTable
        Dim tblRelBook As DataTable
        Dim tblSpaces As DataTable
        Dim tblBookStatuses As DataTable

        ' The space datamap is chosen by converting MsgUser to a TableDatamaps value.
        Dim tblDataMap1 As DataTable = USIOffice.InternalAccess.GetTableDatamap(CType(MsgUser, AddIns.Constants.TableDatamaps), mstrOrgCode)
        ' BP-240. set sort order based on column selected (only if the column only contains descs)
        Dim dvSpaces1 As New DataView(tblDataMap1, "", "EV800_SPACE_DESC ASC", DataViewRowState.CurrentRows)
        ' Both space pickers bind the same DataView, so they share its description sort. Any later
        ' change to that view's filter or sort affects both.
        mltBookSpace.BindControl(dvSpaces1, "EV800_SPACE_DESC", "EV800_SPACE_CODE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)
        mltRelSpace.BindControl(dvSpaces1, "EV800_SPACE_DESC", "EV800_SPACE_CODE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)

        tblSpaces = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.SpaceType, mstrOrgCode)
        mltSpaceType.BindControl(tblSpaces.DefaultView, "EV050_SPACE_TYPE_DESC", "EV050_SPACE_TYPE", USIOffice.Phrases.LookUp(1009), True, True, True, "*NONE", False)

        tblBook = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.EventStatus, mstrOrgCode)
        ' The view selects the statuses to discard: a code at or above '80', or a function column
        ' that is neither 'B' nor 'E'. The kept statuses are those below '80' whose function value
        ' is 'B' or 'E'.
        Dim dvStatuses1 As New DataView(tblBook, String.Format("EV130_STATUS_CODE >= '80' OR ({0} <> 'B' AND {1} <> 'E')", DataUtil.GetCompColumn("EV130_EVT_FUNC_EFB"), DataUtil.GetCompColumn("EV130_EVT_FUNC_EFB")), "EV130_STATUS_CODE ASC", DataViewRowState.CurrentRows)
        ' Deleting a row removes it from a CurrentRows view, so deleting Item(0) repeatedly
        ' shrinks the view until every matching status is gone.
        Do While dvStatuses1.Count > 0
            dvStatuses1.Item(0).Delete()
        Loop
        ' AcceptChanges turns the deletions into real removals before the table is sorted. The
        ' From and To status combos then receive the same reduced table.
        tblBook.AcceptChanges()
        tblBook.DefaultView.Sort = "EV130_STATUS_CODE ASC"
        cboBookStatusFrom.LoadColorCombo(tblBook, "", True)
        cboBookStatusTo.LoadColorCombo(tblBook, "", True)

        'Build the table that goes into the Booking Type dropdown
        tblBookStatuses = New DataTable
        ' The booking type choices are a fixed D, I, R list with localized captions.
        tblBookStatuses.Columns.Add("CODE")
        tblBookStatuses.Columns.Add("DISPLAY")
        Dim drBookingTypeCode As DataRow = tblBookStatuses.NewRow
        drBookingTypeCode("CODE") = "D"
        drBookingTypeCode("DISPLAY") = USIOffice.Phrases.LookUp(1099)
        tblBookStatuses.Rows.Add(drBookingTypeCode)
        drBookingTypeCode = tblBookStatuses.NewRow
        drBookingTypeCode("CODE") = "I"
        drBookingTypeCode("DISPLAY") = USIOffice.Phrases.LookUp(1100)
        tblBookStatuses.Rows.Add(drBookingTypeCode)
        drBookingTypeCode = tblBookStatuses.NewRow
        drBookingTypeCode("CODE") = "R"
        drBookingTypeCode("DISPLAY") = USIOffice.Phrases.LookUp(1101)
        tblBookStatuses.Rows.Add(drBookingTypeCode)

        mltBookType.BindControl(tblBookStatuses.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

        tblRelBook = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.FunctionType, mstrOrgCode)
        ' Usage entries are ordered by their sequence first and description second, so entries
        ' with the same sequence appear alphabetically.
        tblRelBook.DefaultView.Sort = "EV585_SEQUENCE ASC, EV585_FUNC_TYPE_DESC ASC"
        mltUsage.BindControl(tblRelBook.DefaultView, "EV585_FUNC_TYPE_DESC", "EV585_FUNC_TYPE", USIOffice.Phrases.LookUp(1009), True, False, "*NONE", False)

        ' The capacity setup datamap is requested without an organization code. The combo is
        ' loaded only when it has rows, so an empty result leaves the combo as it was.
        tblCaps = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.ContBookLimitSetupTable)
        If tblCaps.Rows.Count > 0 Then
            cboCapacity.LoadComboBox(tblCaps, "", True, True, False, False, "EV375_SETUP_ID", "EV375_SETUP_DESC", True)
        End If
    End Sub

    Private Sub LoadTransactionTSM()
        Dim tblTransType As DataTable

        ' The three lookups reuse one variable. Each control receives its own table's DefaultView
        ' before the variable is reassigned, so each keeps its own list.
        tblTransType = SpreadSheetFunctions.LoadTransactionTSMTransType(mstrOrgCode)
        mltTransType.BindControl(tblTransType.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, False, False, "*NONE", False)

        tblTransType = SpreadSheetFunctions.LoadTransactionTSMTransSource(mstrOrgCode)
        mltTransSource.BindControl(tblTransType.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, False, False, "*NONE", False)

        tblTransType = SpreadSheetFunctions.LoadTransactionTSMTransMethod(mstrOrgCode)
        mltTransMethod.BindControl(tblTransType.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, False, False, "*NONE", False)

    End Sub

    Private Sub LoadDepartments()
        Dim tblDepartment As DataTable
        ' Both department lists require EV065_STATUS to be 'A'. This one also requires the
        ' EV065_RES_DPT_STS column to be 'A' and feeds mltOrdDepartment. The second query uses
        ' EV065_ORD_DPT_STS instead and feeds mltOrdHdrDepartment.
        tblDepartment = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.SpaceDepartmentInfo, mstrOrgCode,
                String.Format("({0} = 'A' AND {1} = 'A')", DataUtil.GetCompColumn("EV065_STATUS"),
                DataUtil.GetCompColumn("EV065_RES_DPT_STS")))
        tblDepartment.DefaultView.Sort = "EV065_DEPT_DESC"
        ' An empty string is passed where other pickers pass a phrase lookup.
        mltOrdDepartment.BindControl(tblDepartment.DefaultView, "EV065_DEPT_DESC", "EV065_DEPT_CODE", "", True, True, True, "*NONE", False)

        tblDepartment = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.SpaceDepartmentInfo, mstrOrgCode,
                String.Format("({0} = 'A' AND {1} = 'A')", DataUtil.GetCompColumn("EV065_STATUS"),
                DataUtil.GetCompColumn("EV065_ORD_DPT_STS")))
        tblDepartment.DefaultView.Sort = "EV065_DEPT_DESC"
        mltOrdHdrDepartment.BindControl(tblDepartment.DefaultView, "EV065_DEPT_DESC", "EV065_DEPT_CODE", "", True, True, True, "*NONE", False)

    End Sub
    Private Sub LoadFunctionType()
        Dim tblFunctionTypes As DataTable

        tblFunctionTypes = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.FunctionType, mstrOrgCode)
        ' Function types are sorted by description alone here, while the usage picker sorts the
        ' same datamap by sequence first.
        tblFunctionTypes.DefaultView.Sort = "EV585_FUNC_TYPE_DESC ASC"
        mltFuncType.BindControl(tblFunctionTypes.DefaultView, "EV585_FUNC_TYPE_DESC", "EV585_FUNC_TYPE", "", True, True, False, "*NONE", False)

    End Sub

    ''' <summary>
    ''' Builds the fixed function class list. The first row has an empty code with the phrase 1009
    ''' caption, followed by P, X, R, C, I, A and D in that order.
    ''' </summary>
    Private Sub LoadFunctionClass()
        Dim tblFunctionClass As New DataTable
        Dim drFunctionClass As DataRow

        tblFunctionClass.Columns.Add("CODE")
        tblFunctionClass.Columns.Add("DISPLAY")

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = ""
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1009)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "P"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1109)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "X"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1110)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "R"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1111)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "C"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1112)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "I"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1113)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "A"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1114)
        tblFunctionClass.Rows.Add(drFunctionClass)

        drFunctionClass = tblFunctionClass.NewRow
        drFunctionClass.Item("CODE") = "D"
        drFunctionClass.Item("DISPLAY") = USIOffice.Phrases.LookUp(1115)
        tblFunctionClass.Rows.Add(drFunctionClass)


        ' This is the only picker in this class bound with all three leading flags False.
        mltFuncClass.BindControl(tblFunctionClass.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), False, False, False, "*NONE", False)
    End Sub
    Private Sub LoadMRC()
        Dim tblMRCs As DataTable

        ' Binds the management report code picker, then the GL book and two GL dimension pickers.
        ' Each GL picker is disabled when its table is empty, but is still bound.
        tblMRCs = USIOffice.InternalAccess.GetTableDatamap(AddIns.Constants.TableDatamaps.MgmtReportCodeSetupMaint, mstrOrgCode)
        mltMRC.BindControl(tblMRCs.DefaultView, "EV060_MRC_DESC", "EV060_MGMT_RPT_CODE", USIOffice.Phrases.LookUp(1009), True, True, "*NONE", False)

        Dim tblBooks As DataTable
        tblBooks = SpreadSheetFunctions.GetGLBooks(mstrOrgCode)
        If tblBooks.Rows.Count = 0 Then mltBook.Enabled = False
        mltBook.BindControl(tblBooks.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

        Dim tblDimension1s As DataTable
        tblDimension1s = SpreadSheetFunctions.GetGLDimension01Values(mstrOrgCode)
        If tblDimension1s.Rows.Count = 0 Then mltDimension01.Enabled = False
        mltDimension01.BindControl(tblDimension1s.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)

        Dim tblDimension2s As DataTable
        tblDimension2s = SpreadSheetFunctions.GetGLDimension02Values(mstrOrgCode)
        If tblDimension2s.Rows.Count = 0 Then mltDimension02.Enabled = False
        mltDimension02.BindControl(tblDimension2s.DefaultView, "DISPLAY", "CODE", USIOffice.Phrases.LookUp(1009), True, True, False, "", False)
    End Sub
    ''' <summary>
    ''' Builds a two-row billable list, Y then N, with localized captions.
    ''' </summary>
    Private Sub LoadBillable()
        Dim tblBillable As New DataTable
        Dim drBillable As DataRow
        tblBillable.Columns.Add("CODE")
        tblBillable.Columns.Add("DISPLAY")

        drBillable = tblBillable.NewRow
        drBillable.Item("CODE") = "Y"
        drBillable.Item("DISPLAY") = USIOffice.Phrases.LookUp(1107)
        tblBillable.Rows.Add(drBillable)

        drBillable = tblBillable.NewRow
        drBillable.Item("CODE") = "N"
        drBillable.Item("DISPLAY") = USIOffice.Phrases.LookUp(1108)
        tblBillable.Rows.Add(drBillable)

        cboBillable.LoadComboBox(tblBillable, "", True, False, False, False, "CODE", "DISPLAY", True)
    End Sub
    ''' <summary>
    ''' Loads customer accounts into whichever combo strControlName names. Any other name builds the
    ''' table but loads no control.
    ''' </summary>
    Private Sub LoadCustomers(strControlName As String)
        Dim drNewRow As DataRow
        Dim tblCustomers As DataTable

        Dim objData As New EBMSSpreadsheetDataModel
        ' This request takes its organization code from AddInManager.OrgCode rather than
        ' mstrOrgCode.
        objData.strOrgCode = AddIns.AddInManager.OrgCode
        objData.strMethodName = "GetEV870AccountDataForDropDown"
        objData = USIOffice.InternalAccess.GetEBMSSpreadsheetData(objData)

        ' A missing response or a missing return table skips everything, so both customer combos
        ' keep their current contents.
        If objData IsNot Nothing AndAlso objData.tblReturnDataTable IsNot Nothing Then
            Dim drActualRow As DataRow

            tblCustomers = New DataTable
            tblCustomers.Columns.Add("CODE")
            tblCustomers.Columns.Add("DISPLAY")

            ' Each account row is reduced to CODE from EV870_ACCT_CODE and DISPLAY from
            ' EV870_NAME, both passed through DenullString. The row order of the returned table is
            ' kept.
            For Each drActualRow In objData.tblReturnDataTable.Rows
                drNewRow = tblCustomers.NewRow
                drNewRow("CODE") = DenullString(drActualRow.Item("EV870_ACCT_CODE"))
                drNewRow("DISPLAY") = DenullString(drActualRow.Item("EV870_NAME"))
                tblCustomers.Rows.Add(drNewRow)
            Next

            Select Case strControlName
                Case "cboCustomers"
                    cboCustomers.LoadComboBox(tblCustomers, "", True, False, False, False, "CODE", "DISPLAY", True)
                Case "cboCustomers2"
                    cboCustomers2.LoadComboBox(tblCustomers, "", True, False, False, False, "CODE", "DISPLAY", True)
            End Select

        End If
    End Sub
End Class
