' Fills this form's lookup controls and combo boxes from general-ledger tables, decorates
' retrieval rows with display columns, and writes edited retrievals back to the workbook's row or
' cell tables. LoadGroups fills cboGroup. LoadSources then keeps only the mtblSources rows whose
' EV741_GROUP matches the selected group. EnableSource decides, from the use-source choice,
' whether the group and source combos are editable or are forced to the column source.
' CustomizeData copies the decorated rows into mtblRetrievals and accepts them as a clean
' baseline, so Save sees only rows the user later adds or edits. mstrMode decides throughout
' whether mtblRows or mtblCells is the target.
Imports System.Collections.Specialized
Imports AddIns.Util
Imports AddIns.Constants
Imports System.Text
Imports USIOffice
Imports AddIns
Imports AddIns.USIExcel
Imports AddIns.Util.DataUtil

Partial Public Class wdGLRetrievals
    Inherits USIExcelBaseForm

#Region "Private dataviews"

    ''' <summary>
    ''' Binds each multi-select lookup to the DefaultView of its table. For books, main accounts,
    ''' report groups, report categories and both dimensions, an empty table disables the control
    ''' but still binds it. The analysis and transaction-analysis controls are bound only when rows
    ''' come back; otherwise they are left as they were, neither bound nor disabled here.
    ''' </summary>
    Private Sub LoadAnalysisCodes()
        Dim htCodeHeaders As New ListDictionary
        Dim sbAnalysisCodeColumns As New StringBuilder
        Dim tblEvent As DataTable
        Dim tblGLBase As DataTable
        Dim strTempOrg As String

        ' Account types are loaded without an org argument, unlike the other GL lists below, which
        ' all take mstrOrgCode.
        tblGLBase = SpreadSheetFunctions.GetGLAccountTypes
        mltAccountType.BindControl(tblGLBase.DefaultView, "GL004_DESC", "GL004_ACCT_TYPE", Phrases.LookUp(1009),
                                   True, True, Phrases.LookUp(1010), False)

        tblGLBase = SpreadSheetFunctions.GetGLBooks(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltBook.Enabled = False
        End If
        mltBook.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, True, False, "", False)

        tblGLBase = SpreadSheetFunctions.GetGLMainAccounts(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltMainAccount.Enabled = False
        End If
        mltMainAccount.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, True, False,
                                   Phrases.LookUp(1010), False)

        tblGLBase = SpreadSheetFunctions.GetGLRptGroups(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltRptGroup.Enabled = False
        End If
        mltRptGroup.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, False, False,
                                Phrases.LookUp(1010), False)

        tblGLBase = SpreadSheetFunctions.GetGLRptCategories(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltRptCategory.Enabled = False
        End If
        mltRptCategory.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, False, False,
                                   Phrases.LookUp(1010), False)

        ' strTempOrg starts as the form's org. If after the multi-book check it is Nothing, empty
        ' or "**", it falls back to mstrOrgCode, so the analysis lookups below always receive a
        ' concrete org code.
        strTempOrg = mstrOrgCode
        mblnMultiOrgBook = CBool(SpreadSheetFunctions.CheckMultiBookConfiguration(mtblWorkbook, mtblWorkSheets, mstrCodeName, strTempOrg))
        If strTempOrg Is Nothing OrElse strTempOrg = "" OrElse strTempOrg = "**" Then
            strTempOrg = mstrOrgCode
        End If

        ' The twelve analysis slots differ only in the code string, which runs "131" to "142", and
        ' in the slot number, which runs 1 to 12. All twelve share strTempOrg and
        ' mblnMultiOrgBook, so changing the org rule above affects every slot.
        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "131", 1)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis1.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "132", 2)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis2.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "133", 3)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis3.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "134", 4)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis4.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "135", 5)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis5.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "136", 6)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis6.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "137", 7)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis7.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "138", 8)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis8.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "139", 9)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis9.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "140", 10)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis10.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "141", 11)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis11.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "142", 12)
        If tblEvent.Rows.Count > 0 Then
            mltAnalysis12.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        ' Transaction-analysis slots follow the same pattern with codes "151" to "156" for slots 1
        ' to 6, using a separate lookup function.
        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "151", 1)
        If tblEvent.Rows.Count > 0 Then
            mltTA1.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "152", 2)
        If tblEvent.Rows.Count > 0 Then
            mltTA2.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "153", 3)
        If tblEvent.Rows.Count > 0 Then
            mltTA3.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "154", 4)
        If tblEvent.Rows.Count > 0 Then
            mltTA4.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "155", 5)
        If tblEvent.Rows.Count > 0 Then
            mltTA5.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        tblEvent = SpreadSheetFunctions.GetTransAnalysisCodeMultiOrgTable(strTempOrg, mblnMultiOrgBook, "156", 6)
        If tblEvent.Rows.Count > 0 Then
            mltTA6.BindControl(tblEvent.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009),
                                     True, True, Phrases.LookUp(1010), True)
        End If

        ' Only order-header rows where both status columns equal 'A' are kept. Each column name
        ' goes through DataUtil.GetCompColumn before it is placed in the filter text.
        tblGLBase = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.GLOrdersHeader, mstrOrgCode,
                            String.Format("({0} = 'A' AND {1} = 'A')",
                                DataUtil.GetCompColumn("EV065_STATUS"),
                                DataUtil.GetCompColumn("EV065_ORD_DPT_STS")))
        ' The view is sorted on the description before binding, so the department list shows in
        ' description order rather than in table order.
        tblGLBase.DefaultView.Sort = "EV065_DEPT_DESC"
        mltGLOrdHdrDept.BindControl(tblGLBase.DefaultView, "EV065_DEPT_DESC", "EV065_DEPT_CODE",
                                       "", True, True, True, "*NONE", False)

        Dim tblGLFunctionTypes As DataTable
        ' Function types are sorted ascending by description; unlike the GL lists above, an empty
        ' table here does not disable the control.
        tblGLFunctionTypes = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.GLFunctionAccountDefaults, mstrOrgCode)
        tblGLFunctionTypes.DefaultView.Sort = "EV585_FUNC_TYPE_DESC ASC"
        mltFuncType.BindControl(tblGLFunctionTypes.DefaultView, "EV585_FUNC_TYPE_DESC", "EV585_FUNC_TYPE",
                                       "", True, True, False, "*NONE", False)

        Dim tblMRC As DataTable
        ' The management report classification lookup is bound whatever its row count, with no
        ' sort set on the view.
        tblMRC = USIOffice.InternalAccess.GetTableDatamap(TableDatamaps.MgmtRptClassification, mstrOrgCode)
        mltMRC.BindControl(tblMRC.DefaultView, "EV060_MRC_DESC", "EV060_MGMT_RPT_CODE", Phrases.LookUp(1009),
                                   True, True, "*NONE", False)

        tblGLBase = SpreadSheetFunctions.GetGLDimension01Values(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltDimension01.Enabled = False
        End If
        mltDimension01.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, True, False, "", False)

        tblGLBase = SpreadSheetFunctions.GetGLDimension02Values(mstrOrgCode)
        If tblGLBase.Rows.Count = 0 Then
            mltDimension02.Enabled = False
        End If
        mltDimension02.BindControl(tblGLBase.DefaultView, "DISPLAY", "CODE", Phrases.LookUp(1009), True, True, False, "", False)

    End Sub

#End Region

    ''' <summary>
    ''' Builds an in-memory CODE/DISPLAY table for the group combo. GLBAL0 and GLSS00 are always
    ''' present, and the three rows in between are added only when mblnHideEvent is False, so the
    ''' list holds either two or five groups.
    ''' </summary>
    Private Sub LoadGroups()
        Dim tblGrps As New DataTable
        Dim r As DataRow

        tblGrps.Columns.Add("CODE")
        tblGrps.Columns.Add("DISPLAY")

        r = tblGrps.NewRow
        r("CODE") = "GLBAL0"
        r("DISPLAY") = Phrases.LookUp(1016)
        tblGrps.Rows.Add(r)

        If Not mblnHideEvent Then
            r = tblGrps.NewRow
            r("CODE") = "GLBJE0"
            r("DISPLAY") = Phrases.LookUp(1019)
            tblGrps.Rows.Add(r)

            r = tblGrps.NewRow
            r("CODE") = "GLBUD0"
            r("DISPLAY") = Phrases.LookUp(1018)
            tblGrps.Rows.Add(r)

            r = tblGrps.NewRow
            r("CODE") = "GLEVT0"
            r("DISPLAY") = Phrases.LookUp(1015)
            tblGrps.Rows.Add(r)
        End If

        r = tblGrps.NewRow
        r("CODE") = "GLSS00"
        r("DISPLAY") = Phrases.LookUp(1017)
        tblGrps.Rows.Add(r)

        ' The CODE values loaded here are the strings that LoadSources compares with EV741_GROUP,
        ' so each group code must match the group stored on the source rows.
        cboGroup.LoadComboBox(tblGrps, String.Empty, True, False, False, False, "", "", True)

    End Sub

    ''' <summary>
    ''' "C" is always offered. "R" is added only in Row mode and "L" only in Cell mode, so either of
    ''' those modes ends with two entries.
    ''' </summary>
    Private Sub LoadUseSource()
        Dim tblUseSource As New DataTable
        Dim r As DataRow

        tblUseSource.Columns.Add("CODE")
        tblUseSource.Columns.Add("DISPLAY")

        r = tblUseSource.NewRow
        r("CODE") = "C"
        r("DISPLAY") = Phrases.LookUp(1006)
        tblUseSource.Rows.Add(r)

        If mstrMode = Mode.Row Then
            r = tblUseSource.NewRow
            r("CODE") = "R"
            r("DISPLAY") = Phrases.LookUp(1007)
            tblUseSource.Rows.Add(r)
        End If

        If mstrMode = Mode.Cell Then
            r = tblUseSource.NewRow
            r("CODE") = "L"
            r("DISPLAY") = Phrases.LookUp(1008)
            tblUseSource.Rows.Add(r)
        End If

        ' The default choice is "C" when a column source exists. Otherwise it follows the mode:
        ' for example, Cell mode with an empty mstrColSource lists C and L and preselects L.
        If mstrColSource <> String.Empty Then
            cboUseSource.LoadComboBox(tblUseSource, "C", False, False, False, False, "CODE", "DISPLAY", True)
        Else
            If mstrMode = Mode.Cell Then
                cboUseSource.LoadComboBox(tblUseSource, "L", False, False, False, False, "CODE", "DISPLAY", True)
            Else
                cboUseSource.LoadComboBox(tblUseSource, "R", False, False, False, False, "CODE", "DISPLAY", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the source combo for the currently selected group. Clone copies only the schema, so
    ''' tblSources starts empty and receives just the matching rows.
    ''' </summary>
    Private Sub LoadSources()
        Dim r As DataRow
        Dim tblSources As DataTable
        Dim tblSourcesRows() As DataRow

        tblSources = mtblSources.Clone
        ' The group value is placed straight into the Select filter, and DenullString turns a
        ' missing selection into an empty string. Rows come back ordered by group and then by
        ' EV741_DISP_SEQ, so the display sequence sets the combo order.
        tblSourcesRows = mtblSources.Select("EV741_GROUP = '" & StdFuncs.DenullString(cboGroup.SelectedValue) & "'", "EV741_GROUP ASC, EV741_DISP_SEQ ASC")
        For Each liRow As DataRow In tblSourcesRows
            r = tblSources.NewRow
            ' Copying ItemArray into a row of the cloned table gives a separate row. Adding the
            ' original DataRow would fail, because a row cannot belong to two tables.
            r.ItemArray = liRow.ItemArray
            tblSources.Rows.Add(r)
        Next

        cboSource.LoadComboBox(tblSources, String.Empty, True, False, False, False, "EV741_SOURCE", "EV741_DESC", True)

        ' The add/edit controls are re-evaluated after every reload, since the available sources
        ' may have changed.
        EnableAddEditControls()

    End Sub

    ''' <summary>
    ''' Adds the helper and display columns that the grid and Save rely on, fills them for each row
    ''' of dv, and snapshots the result into mtblRetrievals. Each column is added only if missing,
    ''' because DataColumnCollection.Add throws on a duplicate name, which lets this run again on
    ''' the same table.
    ''' </summary>
    Private Sub CustomizeData(ByVal dv As DataView)
        Dim drv As DataRowView
        Dim drClone As DataRow
        Dim strBegPostDate As String
        Dim strValue As String
        Dim strEndPostDate As String
        Dim strPostDate As String

        Dim col As DataColumn

        Dim drLiability As DataRow

        Dim strOrg As String

        Try

            With dv.Table

                If Not .Columns.Contains("SaveChanges") Then
                    .Columns.Add(New DataColumn("SaveChanges", GetType(String)))
                End If

                If Not .Columns.Contains("Added") Then
                    .Columns.Add(New DataColumn("Added", GetType(String)))
                End If


                If Not .Columns.Contains("EndDateRange") Then
                    .Columns.Add(New DataColumn("EndDateRange", GetType(String)))
                End If
                If Not .Columns.Contains("FYPRange") Then
                    .Columns.Add(New DataColumn("FYPRange", GetType(String)))
                End If

                If Not .Columns.Contains("BegAcctDesc") Then
                    .Columns.Add(New DataColumn("BegAcctDesc", GetType(String)))
                End If
                If Not .Columns.Contains("EndAcctDesc") Then
                    .Columns.Add(New DataColumn("EndAcctDesc", GetType(String)))
                End If

                If Not .Columns.Contains("BegAcctMasked") Then
                    .Columns.Add(New DataColumn("BegAcctMasked", GetType(String)))
                End If
                If Not .Columns.Contains("EndAcctMasked") Then
                    .Columns.Add(New DataColumn("EndAcctMasked", GetType(String)))
                End If

                If Not .Columns.Contains("EventDesc") Then
                    .Columns.Add(New DataColumn("EventDesc", GetType(String)))
                End If

                If Not .Columns.Contains("OrgName") Then
                    .Columns.Add(New DataColumn("OrgName", GetType(String)))
                End If

                If Not .Columns.Contains("COMP_ORG") Then
                    .Columns.Add(New DataColumn("COMP_ORG", GetType(String)))
                End If

                If Not .Columns.Contains("COMP_FYP") Then
                    .Columns.Add(New DataColumn("COMP_FYP", GetType(String)))
                End If

                If Not .Columns.Contains("DEL") Then
                    ' DEL defaults to False so that CBool(drv("DEL")) in Save works for rows that
                    ' never had the flag set.
                    col = New DataColumn("DEL", GetType(System.Boolean))
                    col.DefaultValue = False
                    .Columns.Add(col)
                End If

            End With

            ' The clone is taken after the columns are added, so mtblRetrievals carries the full
            ' schema including the helper columns.
            mtblRetrievals = dv.Table.Clone


            For Each drv In dv

                With drv

                    If StdFuncs.DenullInteger(drv("Event")) > 0 Then
                        ' The description comes from the row's own Event value.
                        drv("EventDesc") = SpreadSheetFunctions.GetEventDescription(mstrOrgCode, StdFuncs.DenullInteger(drv("Event")))
                    End If
                    ' The org resolved for the row is used for both account lookups below.
                    strOrg = GetOrg(drv.Row)

                    ' When the account is found, both its description and its masked form are
                    ' shown. When it is not found, the masked column falls back to the raw account
                    ' and the description stays blank.
                    If StdFuncs.DenullString(drv("BegAcct")) <> String.Empty Then
                        drLiability = SpreadSheetFunctions.GetGLAccountRow(strOrg, StdFuncs.DenullString(drv("BegAcct")), " ")
                        If drLiability IsNot Nothing Then
                            drv("BegAcctDesc") = StdFuncs.DenullString(drLiability("GL001_DESC"))
                            drv("BegAcctMasked") = StdFuncs.DenullString(drLiability("GL001_ACCOUNT_MASKED"))
                        Else
                            drv("BegAcctMasked") = StdFuncs.DenullString(drv("BegAcct"))
                        End If
                    End If

                    If StdFuncs.DenullString(drv("EndAcct")) <> String.Empty Then
                        drLiability = SpreadSheetFunctions.GetGLAccountRow(strOrg, StdFuncs.DenullString(drv("EndAcct")), " ")
                        If drLiability IsNot Nothing Then
                            drv("EndAcctDesc") = StdFuncs.DenullString(drLiability("GL001_DESC"))
                            drv("EndAcctMasked") = StdFuncs.DenullString(drLiability("GL001_ACCOUNT_MASKED"))
                        Else
                            drv("EndAcctMasked") = StdFuncs.DenullString(drv("EndAcct"))
                        End If
                    End If

                    ' With no form-level period, each row's own BegFYP/EndFYP are shown. Mid takes
                    ' characters 1–4 and 5–6: "123405" and "123407" give "1234-05 - 1234-07",
                    ' while equal begin and end values give just "1234-05".
                    If mstrBegFYP = String.Empty Then
                        strValue = StdFuncs.DenullString(drv("BegFYP"))
                        If strValue <> String.Empty Then
                            strEndPostDate = StdFuncs.DenullString(drv("EndFYP"))

                            strPostDate = Mid(strValue, 1, 4) & "-" & Mid(strValue, 5, 2)
                            If strEndPostDate <> strValue Then
                                strPostDate = strPostDate & " - " & Mid(strEndPostDate, 1, 4) & "-" & Mid(strEndPostDate, 5, 2)
                            End If

                            drv("FYPRange") = strPostDate
                        End If
                    Else
                        ' A form-level period overrides every row and is always shown as a
                        ' two-part range, even when begin and end are equal. COMP_FYP "Y" marks
                        ' the row as using that form-level period.
                        strValue = mstrBegFYP
                        If strValue <> String.Empty Then
                            strEndPostDate = mstrEndFYP

                            strPostDate = Mid(strValue, 1, 4) & "-" & Mid(strValue, 5, 2)
                            strPostDate = strPostDate & " - " & Mid(strEndPostDate, 1, 4) & "-" & Mid(strEndPostDate, 5, 2)

                            drv("FYPRange") = strPostDate
                        End If
                        drv("COMP_FYP") = "Y"
                    End If

                    strValue = StdFuncs.DenullString(drv("UseTransInfo"))
                    ' The end-date range is shown only for use-source "R" or "L" rows whose
                    ' EndDateFrom is not USIConstants.NullDate. Both ends are formatted with the
                    ' application's date format.
                    If strValue = "R" OrElse strValue = "L" Then
                        If StdFuncs.DenullDateTime(drv("EndDateFrom")) <> USIConstants.NullDate Then
                            strBegPostDate = StdFuncs.DenullDateTime(drv("EndDateFrom")).ToString(EBMSInitializationModel.strDateFormat)
                            strEndPostDate = StdFuncs.DenullDateTime(drv("EndDateto")).ToString(EBMSInitializationModel.strDateFormat)
                            drv("EndDateRange") = strBegPostDate & " - " & strEndPostDate
                        End If
                    End If

                    ' An inherited org other than empty or "**" overrides the row's Org and marks
                    ' COMP_ORG "Y". Otherwise the row's Org is used, falling back to the org
                    ' combo's selection when the row has none.
                    If mstrInheritedOrg = String.Empty OrElse mstrInheritedOrg = "**" Then
                        strValue = StdFuncs.DenullString(drv("Org"))
                        If strValue = String.Empty Then
                            strValue = cboOrg.SelectedValue
                        End If
                    Else
                        strValue = mstrInheritedOrg
                        drv("COMP_ORG") = "Y"
                    End If
                    If strValue <> String.Empty Then
                        If strValue <> "**" Then
                            ' The text becomes "Name (CODE)". If the name lookup throws, the
                            ' exception is swallowed and strValue keeps the bare code, so OrgName
                            ' still gets a value.
                            Try
                                strValue = String.Format("{0} (", AddInUtil.GetOrganizationName(strValue)) & strValue & ")"
                            Catch ex As Exception

                            End Try
                            drv("OrgName") = strValue
                        Else
                            ' "**" is shown as a looked-up phrase rather than as an organization
                            ' name.
                            drv("OrgName") = Phrases.LookUp(1009)
                        End If
                    End If

                End With


                ' Each decorated row is copied into mtblRetrievals in the view's order, so the
                ' snapshot reflects the view's sort and filter, not the whole table.
                drClone = mtblRetrievals.NewRow
                drClone.ItemArray = drv.Row.ItemArray
                mtblRetrievals.Rows.Add(drClone)

            Next

            ' Accepting changes marks every copied row Unchanged. Save writes only Added or
            ' Modified rows, so without this every loaded row would be written back as new.
            mtblRetrievals.AcceptChanges()

        Catch ex As Exception
            ' An error part-way through leaves mtblRetrievals holding only the rows copied so far.
            MsgBox("Error: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Selection changes fired while the form is still loading are ignored, so filling the combos
    ''' does not run the enable logic early.
    ''' </summary>
    Private Sub cboUseSource_SelectedChangeComitted(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboUseSource.USISelectionChanged
        If Not mblnLoaded Then Exit Sub

        EnableDisableControls()

    End Sub

    ''' <summary>
    ''' Sets the group and source combos from the use-source choice. The order matters because
    ''' LoadSources filters on cboGroup's current value and replaces cboSource's list.
    ''' </summary>
    Private Sub EnableSource()
        Dim drCol As DataRow
        Dim strUseSource As String

        strUseSource = StdFuncs.DenullString(cboUseSource.SelectedValue)

        Try
            Select Case strUseSource
                ' With no use-source, both combos are locked, the group is cleared and the source
                ' list is rebuilt for the cleared group.
                Case String.Empty
                    cboSource.Enabled = False
                    cboGroup.Enabled = False
                    cboGroup.SetSelectedValue(String.Empty)
                    LoadSources()
                Case "L", "R"
                    cboSource.Enabled = True
                    cboGroup.Enabled = True
                Case "C"
                    If mstrColSource <> String.Empty Then
                        cboSource.Enabled = False
                        cboGroup.Enabled = False
                        cboGroup.SetSelectedValue(String.Empty)
                        If mstrMode = Mode.Cell Then
                            ' Rows.Find looks up mtblSources by its primary key. If the column
                            ' source is found, its group is selected first, then the sources are
                            ' reloaded, and only then is the source selected, because a source can
                            ' be selected only from the reloaded list. If it is not found, the
                            ' group stays cleared and no reload happens.
                            drCol = mtblSources.Rows.Find(mstrColSource)
                            If drCol IsNot Nothing Then
                                cboGroup.SetSelectedValue(StdFuncs.DenullString(drCol("EV741_GROUP")))
                                LoadSources()
                                cboSource.SetSelectedValue(mstrColSource)
                            End If
                        Else
                            ' In Row mode the sources are reloaded for the cleared group, and no
                            ' particular source is selected.
                            LoadSources()
                        End If
                    Else
                        ' Choosing "C" with no column source shows a message and resets the choice
                        ' to the mode's own option, "L" for Cell and "R" otherwise.
                        MsgBox(Phrases.LookUp(1026), MessageBoxButtons.OK, Phrases.LookUp(1027))
                        If mstrMode = Mode.Cell Then
                            cboUseSource.SetSelectedValue("L")
                        Else
                            cboUseSource.SetSelectedValue("R")
                        End If
                    End If

            End Select
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            Return
        End Try


    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The form closes only if Save reports success; a failed save keeps it open with the edits
        ' intact.
        If Save(False) Then Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Apply reloads the grid after a successful save, so mtblRetrievals is rebuilt from the
        ' updated tables.
        If Save(False) Then
            LoadRetrievalsDataGridView()
        End If
    End Sub

    ''' <summary>
    ''' Writes grid changes back to the workbook's row or cell settings. Only rows in the Added or
    ''' Modified state are written; Unchanged rows are skipped. A failed AcceptRowChanges returns
    ''' False and nothing is written. An exception is logged, and the function returns False.
    ''' </summary>
    Private Function Save(ByVal ablnFromDelete As Object) As Boolean
        Dim drv As DataRowView
        Dim dr As DataRow

        Try
            ' When Apply is disabled and the call is not from a delete, nothing is written and the
            ' function still returns True.
            If btnApply.Enabled OrElse ablnFromDelete Then

                ' Pending edits are committed into the grid rows through AcceptRowChanges before
                ' the row states are read. Calls from a delete skip this step.
                If mblnDataChanged AndAlso Not ablnFromDelete Then
                    If Not AcceptRowChanges() Then
                        Return False
                    End If
                End If

                For Each drv In mtblRetrievals.DefaultView

                    If mstrMode = Mode.Row Then
                        ' Row and cell entries are both matched on the composite key (ID,
                        ' Sequence); dr is Nothing when no entry has that key yet.
                        dr = mtblRows.Rows.Find(New Object() {drv("ID"), drv("Sequence")})
                    Else
                        dr = mtblCells.Rows.Find(New Object() {drv("ID"), drv("Sequence")})
                    End If

                    If drv.Row.RowState = DataRowState.Added Then
                        ' An added row that is already flagged DEL is never written, so adding and
                        ' then deleting a retrieval before saving leaves the tables untouched.
                        If Not CBool(drv("DEL")) Then
                            Select Case mstrMode
                                ' The new entry copies the key and location fields from the grid
                                ' row. Only the Cell branch copies Column, and the remaining
                                ' settings are filled by UpdateMasterTable.
                                Case Mode.Row
                                    dr = mtblRows.NewRow
                                    dr("Sequence") = drv("Sequence")
                                    dr("Sheet") = drv("Sheet")
                                    dr("ID") = drv("ID")
                                    dr("Row") = drv("Row")
                                    dr("Address") = drv("Address")
                                    mtblRows.Rows.Add(dr)
                                Case Mode.Cell
                                    dr = mtblCells.NewRow
                                    dr("Sequence") = drv("Sequence")
                                    dr("ID") = drv("ID")
                                    dr("Sheet") = drv("Sheet")
                                    dr("Address") = drv("Address")
                                    dr("Column") = drv("Column")
                                    dr("Row") = drv("Row")
                                    mtblCells.Rows.Add(dr)
                            End Select

                            UpdateMasterTable(dr, drv)

                        End If

                    ElseIf drv.Row.RowState = DataRowState.Modified Then

                        ' A modified row flagged DEL removes its matching entry when one exists.
                        ' Otherwise the existing entry is updated from the grid row.
                        If CBool(drv("DEL")) Then
                            If dr IsNot Nothing Then dr.Delete()
                        Else
                            UpdateMasterTable(dr, drv)
                        End If

                    End If

                Next

                ' Disabling Apply after a save means a second Save with no further edits skips the
                ' write loop.
                ClearControls()
                btnApply.Enabled = False

            End If

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            Return False
        End Try

        Return True

    End Function

End Class
