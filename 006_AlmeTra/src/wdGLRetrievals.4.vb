' Builds the retrieval editor's two grids and decides which of its input groups are usable. A
' defaults grid is made from mtblDefaults, and a retrievals grid is made from mtblRetrievals after
' a filtered copy of row or cell retrievals is passed to CustomizeData. SetReferenceVariables
' resolves Org, fiscal period and event settings in the order workbook, then sheet, then (in cell
' mode) column, and stores them in mstrInheritedOrg, mstrBegFYP, mstrEndFYP and the
' mblnDisable/mblnHideEvent flags. EnableAddEditControls reads mblnHideEvent, so
' SetReferenceVariables must run first for event hiding to take effect. mblnLoaded stays False
' while the retrievals grid is rebuilt, which suppresses selection handling.
Imports System.ComponentModel
Imports System.Resources
Imports System.Runtime.InteropServices


Partial Public Class wdGLRetrievals
    Inherits GARSAZAExcelBaseForm


    ''' <summary>
    ''' Rebuilds mtblDefaultsGrid from mtblDefaults and binds it to grdDefaults. Each source row
    ''' becomes one grid row whose label and description depend on its Type code.
    ''' </summary>
    Private Sub LoadDefaultsDataGridView()

        'Build defaults grid table
        mtblDefaultsGrid = New DataTable
        ' Only Code, TypeCode, Type and Description are filled below; the other columns stay
        ' DBNull and are hidden later.
        mtblDefaultsGrid.Columns.Add("Code", GetType(String))
        mtblDefaultsGrid.Columns.Add("TypeCode", GetType(String))
        mtblDefaultsGrid.Columns.Add("SheetCode", GetType(String))
        mtblDefaultsGrid.Columns.Add("ColumnCode", GetType(Integer))
        mtblDefaultsGrid.Columns.Add("Type", GetType(String))
        mtblDefaultsGrid.Columns.Add("Sheet", GetType(String))
        mtblDefaultsGrid.Columns.Add("Column", GetType(String))
        mtblDefaultsGrid.Columns.Add("Description", GetType(String))

        'Set Grid options
        grdDefaults.AllowUserToAddRows = False
        grdDefaults.AllowUserToDeleteRows = False
        grdDefaults.AllowUserToResizeColumns = True
        grdDefaults.AllowUserToResizeRows = False
        grdDefaults.MultiSelect = False
        grdDefaults.BackgroundColor = Drawing.SystemColors.Window
        ' Cells can be changed only from code, so the grid works as a read-only picker.
        grdDefaults.EditMode = DataGridViewEditMode.EditProgrammatically
        grdDefaults.CellBorderStyle = DataGridViewCellBorderStyle.None

        'Load default rows
        For Each atblRow In mtblDefaults.Rows
            Dim adrNew As DataRow
            Dim strSource As String

            adrNew = mtblDefaultsGrid.NewRow

            'load drNew
            adrNew("Code") = DenullString(atblRow.item("Code"))
            adrNew("TypeCode") = DenullString(atblRow.item("Type"))
            strSource = String.Empty

            ' Only W, C and S are recognised. A row with any other type is still added, but its
            ' Type and Description stay DBNull.
            Select Case DenullString(atblRow.item("Type"))
                Case "W"
                    ' Example: Name "Cash" and Description "Total" give "Cash Total". DenullString
                    ' keeps a missing part from breaking the concatenation.
                    adrNew("Description") = DenullString(atblRow.item("Name")) & " " & DenullString(atblRow.item("Description"))
                    adrNew("Type") = Phrases.LookUp(1004)
                Case "C"
                    adrNew("Type") = Phrases.LookUp(1006)
                    strSource = DenullString(atblRow.item("Source"))
                    If strSource <> String.Empty Then
                        ' A C row with a non-empty Source gets " Source: " plus the text that
                        ' GetSourceDescription resolves through mobjSourceMap.
                        adrNew("Description") = DenullString(atblRow.item("Name")) & " " & DenullString(atblRow.item("Description")) & " Source: " & SpreadSheetFunctions.GetSourceDescription(strSource, mobjSourceMap)
                    Else
                        adrNew("Description") = DenullString(atblRow.item("Name")) & " " & DenullString(atblRow.item("Description"))
                    End If
                Case "S"
                    adrNew("Description") = DenullString(atblRow.item("Name")) & " " & DenullString(atblRow.item("Description"))
                    adrNew("Type") = Phrases.LookUp(1062)
            End Select

            mtblDefaultsGrid.Rows.Add(adrNew)
        Next


        'Set DataSource
        grdDefaults.DataSource = mtblDefaultsGrid

        'Select first line
        If grdDefaults.Rows.Count > 0 Then
            ' The first row is selected before the sort by TypeCode, so the selection follows that
            ' data row, which may no longer be at the top once sorted.
            grdDefaults.Rows(0).Selected = True
            grdDefaults.Sort(grdDefaults.Columns("TypeCode"), ComponentModel.ListSortDirection.Ascending)
        End If

        ' Must run after the DataSource is set, because the grid's columns are generated from
        ' mtblDefaultsGrid at binding.
        CustomizeDefaultsDisplayColumns()
    End Sub

    ''' <summary>
    ''' Rebuilds the retrievals grid for the active row or cell. The filtered copy goes to
    ''' CustomizeData, and the displayed rows are then read from mtblRetrievals.DefaultView.
    ''' </summary>
    Private Sub LoadRetrievalsDataGridView()
        'Set DataGridView Properties
        Dim adrGridNew As DataRow
        Dim adrDataView As DataRowView
        Dim adtTemp As DataView
        Dim adtNew As DataTable = Nothing

        adtTemp = New DataView
        ' RetrievalCode is never filled below, and the display setup hides it.
        mtblRetrievalsGrid = New DataTable
        mtblRetrievalsGrid.Columns.Add("ID", GetType(String))
        mtblRetrievalsGrid.Columns.Add("RetrievalCode", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Sequence", GetType(String))
        mtblRetrievalsGrid.Columns.Add("Description", GetType(String))


        'Disable SelectionChanged Event at least until it is completely loaded
        mblnLoaded = False


        'Select mrngActive retrievals and load dataview
        Select Case mstrMode
            Case Mode.Row
                ' Copy gives an independent table, so the RowFilter and Sort below do not touch
                ' mtblRows' own default view.
                adtNew = mtblRows.Copy
                ' Example: active row 5 on a sheet with code name "Sheet1" gives "Row = '5' AND
                ' Sheet = 'Sheet1' ". mstrMode must be Row or Cell, since adtNew is only assigned
                ' in those two cases.
                adtNew.DefaultView.RowFilter = "Row = '" & mrngActive.Row & "' AND Sheet = '" & mstrCodeName & "' "
                adtNew.DefaultView.Sort = "Sequence"
            Case Mode.Cell
                adtNew = mtblCells.Copy
                ' Cell mode also matches the column number, so only retrievals for that exact cell
                ' remain.
                adtNew.DefaultView.RowFilter = "Row = '" & mrngActive.Row & "' AND Sheet = '" & mstrCodeName & "' AND Column = '" & mrngActive.Column & "'"
                adtNew.DefaultView.Sort = "Sequence"
        End Select

        ' The view passed in is already filtered and ordered by Sequence.
        CustomizeData(adtNew.DefaultView)

        'Set DataGridView Grid  options
        grdRetrievals.AllowUserToAddRows = False
        grdRetrievals.AllowUserToDeleteRows = True
        grdRetrievals.AllowUserToResizeColumns = True
        grdRetrievals.AllowUserToResizeRows = False
        grdRetrievals.MultiSelect = False
        grdRetrievals.BackgroundColor = Drawing.SystemColors.Window
        grdRetrievals.EditMode = DataGridViewEditMode.EditProgrammatically
        grdRetrievals.CellBorderStyle = DataGridViewCellBorderStyle.None

        'Load RetrievalsGridData rows
        For Each adrDataView In mtblRetrievals.DefaultView
            adrGridNew = mtblRetrievalsGrid.NewRow
            'load drNew
            adrGridNew("ID") = DenullString(adrDataView("ID"))
            ' The Sequence column is typed String, so the integer from DenullInteger is stored as
            ' text.
            adrGridNew("Sequence") = DenullInteger(adrDataView("Sequence"))
            ' The description text is built by SpreadSheetFunctions from the whole underlying row
            ' with the "GL" prefix and the source map.
            adrGridNew("Description") = SpreadSheetFunctions.BuildRetrievalDescription("GL", adrDataView.Row, mobjSourceMap)
            mtblRetrievalsGrid.Rows.Add(adrGridNew)
        Next

        'Set DataSource
        grdRetrievals.DataSource = mtblRetrievalsGrid

        'Select first line
        If grdRetrievals.Rows.Count > 0 Then
            grdRetrievals.Rows(0).Selected = True
            ' ID is a String column, so this ascending sort compares the values as text.
            grdRetrievals.Sort(grdRetrievals.Columns("ID"), ComponentModel.ListSortDirection.Ascending)
        End If

        CustomizeRetrievalDisplayColumns()

        ' Clears the first-row selection so the grid opens with nothing selected. This still runs
        ' while mblnLoaded is False, so the change is not handled as a user selection.
        grdRetrievals.ClearSelection()

        'Enable SelectionChanged Event after fully loaded
        mblnLoaded = True

    End Sub

    ''' <summary>
    ''' Shows only the Type and Description columns of the defaults grid. Code, TypeCode and the
    ''' sheet/column fields stay hidden but can still be read from code.
    ''' </summary>
    Private Sub CustomizeDefaultsDisplayColumns()
        Dim objColumn As DataGridViewColumn


        'Customize display of columns
        For Each objColumn In grdDefaults.Columns
            Select Case objColumn.Name
                Case "Code"
                    objColumn.HeaderText = "Code"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                    objColumn.Visible = False
                Case "TypeCode"
                    objColumn.HeaderText = "TypeCode"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                    objColumn.Visible = False
                Case "SheetCode"
                    objColumn.HeaderText = "SheetCode"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 200
                    objColumn.Visible = False
                Case "ColumnCode"
                    objColumn.HeaderText = "ColumnCode"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 200
                    objColumn.Visible = False
                Case "Type"
                    objColumn.HeaderText = "Type"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                Case "Sheet"
                    objColumn.HeaderText = "Sheet"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 200
                    objColumn.Visible = False
                Case "Column"
                    objColumn.HeaderText = "Column"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 200
                    objColumn.Visible = False
                Case "Description"
                    objColumn.HeaderText = "Description"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 800
                Case Else
                    objColumn.Visible = False
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Shows Sequence and Description. ID stays hidden, and RetrievalCode is hidden through Case
    ''' Else.
    ''' </summary>
    Private Sub CustomizeRetrievalDisplayColumns()
        Dim objColumn As DataGridViewColumn

        'Customize display of columns
        For Each objColumn In grdRetrievals.Columns
            Select Case objColumn.Name
                Case "ID"
                    objColumn.HeaderText = "ID"
                    objColumn.MinimumWidth = 75
                    objColumn.Width = 75
                    objColumn.Visible = False
                Case "Sequence"
                    objColumn.HeaderText = "Sequence"
                    objColumn.MinimumWidth = 20
                    objColumn.Width = 75
                Case "Description"
                    objColumn.HeaderText = "Description"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 400
                Case Else
                    objColumn.Visible = False
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Resolves inherited Org and fiscal period settings for the active sheet and, in cell mode,
    ''' its column. At each level the first non-empty value wins, and "**" for Org means "not fixed
    ''' here", so a lower level is still consulted.
    ''' </summary>
    Private Sub SetReferenceVariables()
        Dim adrRow As DataRow
        Dim adrWorkbook As DataRow = Nothing
        Dim adrColumn As DataRow
        Dim cobjSpreadSheets As SpreadSheetFunctions = Nothing
        Dim intDifference As Integer
        Dim intFYDifference As Integer
        Dim strTemp As String

        'Set reference variables for org, fyp and event for use in loads
        Try
            ' If mtblWorkbook has no rows, Item(0) throws. The exception is logged, adrWorkbook
            ' stays Nothing, and the workbook level is skipped.
            adrWorkbook = mtblWorkbook.Rows.Item(0)
        Catch excep As Exception
            LogException(excep, True)
        End Try
        ' Only the strings are reset here; mblnDisableOrg and mblnDisableFYP keep whatever earlier
        ' code set, which is how a mode-level disable blocks inheritance below.
        mstrInheritedOrg = String.Empty
        mstrBegFYP = String.Empty
        mstrEndFYP = String.Empty

        'Get workbook level settings first
        If Not adrWorkbook Is Nothing Then
            'Org
            strTemp = DenullString(adrWorkbook("Org"))
            ' Example: workbook Org "**" leaves Org open, so a sheet Org such as "A1" can still
            ' fix it.
            If strTemp <> String.Empty AndAlso strTemp <> "**" Then
                mblnDisableOrg = True
                mstrInheritedOrg = strTemp
            End If


            'FiscalYearPeriod
            strTemp = DenullString(adrWorkbook("BegFYP"))
            ' EndFYP is taken from the same level as BegFYP, so the pair always comes from one
            ' source row.
            If strTemp <> String.Empty Then
                mblnDisableFYP = True
                mstrBegFYP = strTemp
                mstrEndFYP = DenullString(adrWorkbook("EndFYP"))
            End If


            'Event
            strTemp = DenullString(adrWorkbook("UseTransInfo"))
            If strTemp = "X" Then
                mblnHideEvent = True
            End If
        End If
        ' Rows.Find needs a primary key on mtblWorkSheets and looks up the sheet by mstrCodeName.
        ' Deleted rows are ignored.
        adrRow = mtblWorkSheets.Rows.Find(mstrCodeName)
        If Not adrRow Is Nothing AndAlso adrRow.RowState <> DataRowState.Deleted Then
            'Org
            If mstrInheritedOrg = String.Empty AndAlso mblnDisableOrg <> True Then
                'inherit org from sheet level only if not disabled by mode
                strTemp = DenullString(adrRow("Org"))
                If strTemp <> String.Empty Then
                    'Disable TraverseOrgCombo Loads if inherited org
                    'because org field always inherited.
                    'The sheet has Org which cannot be changed
                    If strTemp <> "**" Then
                        mblnDisableOrg = True
                        mstrInheritedOrg = strTemp
                    End If
                End If
            End If


            ' If BegFYP is still open, the sheet can fix it. Otherwise, a period inherited from
            ' the workbook is shifted by this sheet's year and period offsets.
            If mblnDisableFYP = False Then
                'FiscalYearPeriod
                strTemp = DenullString(adrRow("BegFYP"))
                'Disable FYPeriod Combo Loads if inherited begfyp
                'because begfyp field always inherited.
                'The sheet has BegFYP which cannot be changed
                If strTemp <> String.Empty Then
                    mblnDisableFYP = True
                    mstrBegFYP = strTemp
                    mstrEndFYP = DenullString(adrRow("EndFYP"))
                End If
            ElseIf mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
                'needs to adjust relative days
                If cobjSpreadSheets Is Nothing Then
                    ' The helper is created lazily, only when an offset actually has to be
                    ' applied, and is shared with the column level below.
                    cobjSpreadSheets = New SpreadSheetFunctions
                End If
                intFYDifference = DenullInteger(adrRow("FiscalYrDifference"))
                intDifference = DenullInteger(adrRow("FiscalPeriodDifference"))
                mstrBegFYP = cobjSpreadSheets.GetRelativePeriod(mstrBegFYP, intFYDifference, intDifference, mintMaxPeriod)
                mstrEndFYP = cobjSpreadSheets.GetRelativePeriod(mstrEndFYP, intFYDifference, intDifference, mintMaxPeriod)
            End If

            'Event
            strTemp = DenullString(adrRow("UseTransInfo"))
            ' A "X" at any level hides event input. The flag is never cleared in this method.
            If strTemp = "X" Then
                mblnHideEvent = True
            End If
        End If

        If mstrMode = Mode.Cell Then
            Try
                ' The column's defined name is read through Excel interop and used as the key into
                ' mtblColumns. A COM failure while reading it is treated as having no column
                ' settings.
                adrColumn = mtblColumns.Rows.Find(CType(mrngActive.EntireColumn.Name, Microsoft.Office.Interop.Excel.Name).Name)
            Catch excep As System.Runtime.InteropServices.COMException
                adrColumn = Nothing
            End Try
            If Not adrColumn Is Nothing Then
                'Org
                If mstrInheritedOrg = String.Empty AndAlso mblnDisableOrg <> True Then
                    'inherit org from column level only if not disabled by mode
                    strTemp = DenullString(adrColumn("Org"))
                    If strTemp <> String.Empty Then
                        'Disable TraverseOrgCombo Loads if inherited org
                        'because org field always inherited.
                        'The column has Org which cannot be changed
                        If strTemp <> "**" Then
                            mblnDisableOrg = True
                            mstrInheritedOrg = strTemp
                        End If
                    End If
                End If

                ' Same rule as the sheet level: the column fixes BegFYP only if no level above
                ' did; otherwise it applies its own offsets to the value already resolved.
                If mblnDisableFYP = False Then
                    'FiscalYearPeriod
                    strTemp = DenullString(adrColumn("BegFYP"))
                    'Disable FYPeriod Combo Loads if inherited begfyp
                    'because begfyp field always inherited.
                    'The Column has BegFYP which cannot be changed
                    If strTemp <> String.Empty Then
                        mblnDisableFYP = True
                        mstrBegFYP = strTemp
                        mstrEndFYP = DenullString(adrColumn("EndFYP"))
                    End If
                ElseIf mstrBegFYP <> String.Empty AndAlso mstrBegFYP <> "P" Then
                    'needs to adjust relative days
                    If cobjSpreadSheets Is Nothing Then
                        cobjSpreadSheets = New SpreadSheetFunctions
                    End If
                    intFYDifference = DenullInteger(adrColumn("FiscalYrDifference"))
                    intDifference = DenullInteger(adrColumn("FiscalPeriodDifference"))
                    mstrBegFYP = cobjSpreadSheets.GetRelativePeriod(mstrBegFYP, intFYDifference, intDifference, mintMaxPeriod)
                    mstrEndFYP = cobjSpreadSheets.GetRelativePeriod(mstrEndFYP, intFYDifference, intDifference, mintMaxPeriod)
                End If


            End If
        End If

        ' This only disables the event-related groups. EnableAddEditControls also passes Not
        ' mblnHideEvent, so later re-enabling respects the same flag.
        If mblnHideEvent = True Then
            grpTransaction.Enabled = False
            grpTransAnalysis.Enabled = False
            grpOther.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Refreshes every enable state in a fixed order: source, add/edit groups, Org, fiscal period,
    ''' then event info.
    ''' </summary>
    Private Sub EnableDisableControls()
        EnableSource()
        EnableAddEditControls()
        EnableOrg()
        EnableFYP()
        EnableEventInfo()
    End Sub
    ''' <summary>
    ''' Enables input groups according to the selected group code and selects the matching tab.
    ''' Transaction, analysis and other groups stay off whenever mblnHideEvent is set.
    ''' </summary>
    Private Sub EnableAddEditControls()

        Select Case DenullString(cboGroup.SelectedValue)
            Case "GLBAL0" 'Balance
                'Account Section
                EnableAddEditControl(grpAccount, True)
                'Transaction Section
                EnableAddEditControl(grpTransaction, False)
                'General section
                EnableAddEditControl(grpGeneral, True)
                'Analysis section
                EnableAddEditControl(grpTransAnalysis, False)
                EnableAddEditControl(grpOther, False)
                'Account Analysis
                EnableAddEditControl(grpAnalysis, True)
                tabGLAccounts.Select()
            Case "GLEVT0" 'Events
                'Account Section
                EnableAddEditControl(grpAccount, False)
                'Transaction Section
                EnableAddEditControl(grpTransaction, Not mblnHideEvent)
                'General section
                EnableAddEditControl(grpGeneral, False)
                'Analysis section
                EnableAddEditControl(grpTransAnalysis, False)
                EnableAddEditControl(grpOther, False)
                'Account Analysis
                EnableAddEditControl(grpAnalysis, False)
                tabEvent.Select()

            Case "GLBUD0", "GLBJE0" 'Budgets and JE
                'Account Section
                EnableAddEditControl(grpAccount, True)
                'Transaction Section
                EnableAddEditControl(grpTransaction, Not mblnHideEvent)
                'General section
                EnableAddEditControl(grpGeneral, True)
                'Analysis section
                EnableAddEditControl(grpTransAnalysis, Not mblnHideEvent)
                EnableAddEditControl(grpOther, Not mblnHideEvent)
                'Account Analysis
                EnableAddEditControl(grpAnalysis, True)
                tabGLAccounts.Select()

            Case "GLSS00" 'Spreadsheet

                'Account Section
                EnableAddEditControl(grpAccount, False)
                'Transaction Section
                EnableAddEditControl(grpTransaction, False)
                'Analysis section
                EnableAddEditControl(grpTransAnalysis, False)
                EnableAddEditControl(grpOther, False)
                'Account Analysis
                EnableAddEditControl(grpAnalysis, False)

                ' For the spreadsheet group, only the listed sources change grpGeneral. An empty
                ' or unlisted source leaves grpGeneral in its previous state.
                Select Case DenullString(cboSource.SelectedValue)
                    Case "GL005", "GL006"
                        'Hide general fields
                        EnableAddEditControl(grpGeneral, False)
                    Case "GL991", "GL992", "GL001", "GL002"
                        'Only show general fields
                        EnableAddEditControl(grpGeneral, True)
                    Case ""
                        'Do nothing
                End Select
                tabGeneral.Select()
            Case Else
                ' Unrecognised groups are editable only in row mode with UseSource "C", where they
                ' get the same layout as budgets and journal entries; in all other cases every
                ' group is disabled.
                If mstrMode = Mode.Row AndAlso DenullString(cboUseSource.SelectedValue) = "C" Then


                    'Account Section
                    EnableAddEditControl(grpAccount, True)
                    'Transaction Section
                    EnableAddEditControl(grpTransaction, Not mblnHideEvent)
                    'General section
                    EnableAddEditControl(grpGeneral, True)
                    'Analysis section
                    EnableAddEditControl(grpTransAnalysis, Not mblnHideEvent)
                    EnableAddEditControl(grpOther, Not mblnHideEvent)
                    'Account Analysis
                    EnableAddEditControl(grpAnalysis, True)
                Else
                    'Account Section
                    EnableAddEditControl(grpAccount, False)
                    'Transaction Section
                    EnableAddEditControl(grpTransaction, False)
                    'General section
                    EnableAddEditControl(grpGeneral, False)
                    'Analysis section
                    EnableAddEditControl(grpTransAnalysis, False)
                    EnableAddEditControl(grpOther, False)
                    'Account Analysis
                    EnableAddEditControl(grpAnalysis, False)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Assigns Enabled only when the value differs. The end state always equals ablnEnabled.
    ''' </summary>
    Private Sub EnableAddEditControl(aobjGroupBox As GroupBox, ablnEnabled As Boolean)

        If ablnEnabled = True Then
            If aobjGroupBox.Enabled = False Then
                aobjGroupBox.Enabled = ablnEnabled
            End If
        Else
            If aobjGroupBox.Enabled = True Then
                aobjGroupBox.Enabled = ablnEnabled
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the nine loaders in the listed order.
    ''' </summary>
    Private Sub LoadControls()
        LoadOrganization()
        LoadFiscalPeriod()
        LoadEvent()
        LoadStatusEV130()
        LoadEventCatClassType()
        LoadAnalysisCodes()
        LoadUseSource()
        LoadGroups()
        LoadSources()
    End Sub

End Class
