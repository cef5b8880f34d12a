' Dialog that lets the user bind Excel cells to update sources and keep the workbook's table of
' those cell updates. SetFormData receives the master updates table, the source catalog and the
' Excel objects. On load, the master rows are copied into a working table (mtblTemp), and a
' display table bound to grdUpdates is built from it. Choosing a group fills the source list,
' selecting a grid row loads that update into the editors, and validation followed by
' AcceptChanges writes the editors back into mtblTemp. SaveChanges then posts added, edited and
' DEL-flagged working rows into mtblUpdates, and the grid is rebuilt. The mblnLoaded flag is
' cleared while controls are filled by code, so the change handlers ignore those changes.
Imports System.Text
Imports Excel = Microsoft.Office.Interop.Excel

Public Class wdCellUpdate
    Inherits USIExcelBaseForm

    ''' <summary>
    ''' Gate read by the selection, text-change and row-removal handlers: while it is False, changes
    ''' made by code to the grid and combos are ignored. It is cleared during grid rebuilds,
    ''' LoadData and AcceptRowChanges.
    ''' </summary>
    Private mblnLoaded As Boolean
    ''' <summary>
    ''' Lets the Activated handler reset the editors only on the first activation.
    ''' </summary>
    Private mblnActivated As Boolean

    ''' <summary>
    ''' Master update table received in SetFormData. SaveChanges adds, edits and deletes its rows,
    ''' and the grid is always rebuilt from a copy of it.
    ''' </summary>
    Private mtblUpdates As DataTable
    ''' <summary>
    ''' Update source catalog keyed by source code, since Rows.Find takes the code alone.
    ''' EV741_GROUP ties each source to a group code and EV741_DESC gives its text.
    ''' </summary>
    Private mtblUpdateSources As DataTable
    ''' <summary>
    ''' Working copy of the updates, extended with DEL, Cell, COMP_EDITED and Group columns. Edits
    ''' land here first and reach mtblUpdates only through SaveChanges, which decides what to post
    ''' from each row's state.
    ''' </summary>
    Private mtblTemp As DataTable
    ''' <summary>
    ''' Display-only table bound to grdUpdates and rebuilt on every load; its rows are matched back
    ''' to mtblTemp by ID and Sequence.
    ''' </summary>
    Private mtblUpdatesGrid As DataTable
    Private mtblGrid As DataTable
    ''' <summary>
    ''' The mtblTemp row being edited, or Nothing when the editors describe a new update for the
    ''' active cell; EnableControls picks its row source from this.
    ''' </summary>
    Private mobjRow As DataRow
    ''' <summary>
    ''' Workbook type after the remapping in SetFormData; it decides the group list, the validation
    ''' rules and whether First/Last Row are used.
    ''' </summary>
    Private mobjType As AddIns.Constants.WorkbookType
    Private mobjDocInfo As SortedList
    ''' <summary>
    ''' Maps each sheet's code name to its tab name; filled on load.
    ''' </summary>
    Private mobjSheetNames As Hashtable

    ''' <summary>
    ''' Set when the group combo text changes and cleared by LoadSources, so leaving the group box
    ''' reloads sources only after an edit.
    ''' </summary>
    Private mblnGroupChanged As Boolean
    ''' <summary>
    ''' Cached bottom row of the Excel selection; 0 means not yet computed (see GetMaxRow).
    ''' </summary>
    Private mintMaxRow As Integer

    Private mobjWorkbook As Excel.Workbook
    Private ThisApplication As Excel.Application
    ''' <summary>
    ''' Active cell and sheet captured when the form data arrives.
    ''' </summary>
    Private mrngRange As Excel.Range
    Private mshSheet As Excel.Worksheet
    Private mobjUSIWorkbook As USIWorkbook2
    ''' <summary>
    ''' Code name of the captured sheet, compared with each update's Sheet column to limit rows to
    ''' that sheet.
    ''' </summary>
    Private mstrCodeName As String

    ''' <summary>
    ''' Source code to description; used to build grid descriptions.
    ''' </summary>
    Private mobjSourceMap As Hashtable
    ''' <summary>
    ''' Group code to display text, filled with the same phrase lookups as the group combo.
    ''' </summary>
    Private mobjGroupMap As Hashtable

#Region " Message Constants "

    ''' <summary>
    ''' Identifiers that BuildPhraseMap pairs with message text through MapMessage.
    ''' </summary>
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileSaveSettings As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuFileSendSettings As Integer = 106
    Private Const MsgMnuPopUpShow As Integer = 107
    Private Const MsgMnuPopUpWrapText As Integer = 108
    Private Const MsgMnuPopUpWrapHeading As Integer = 109
    Private Const MsgMnuPopUpSort As Integer = 110
    Private Const MsgMnuPopUpCollapse As Integer = 111
    Private Const MsgMnuPopUpExpand As Integer = 112
    Private Const MsgMnuPopUpHide As Integer = 113
    Private Const MsgMnuWindow As Integer = 114
    Private Const MsgMnuRecent As Integer = 115
    Private Const MsgMnuRecentAccount As Integer = 116
    Private Const MsgMnuRecentEvent As Integer = 117
    Private Const MsgMnuRecentOrder As Integer = 118
    Private Const MsgTlbHelp As Integer = 150
    Private Const MsgC1TblMore As Integer = 151
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 152
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 153
    Private Const MsgC1TblCustomizeReset As Integer = 154
    Private Const MsgC1TblCustomizeCustomize As Integer = 155
    Private Const MsgC1TblMoreMdiChildren As Integer = 156

    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgAcceptChanges As Integer = 203
    Private Const MsgCell As Integer = 204


    Private Const MsgMeetings As Integer = 221

    Private Const MsgInvalidUpdate As Integer = 300             '"Invalid Update"

    Private Const MsgSelectSourcePrompt As Integer = 301        '"Please select a field you wish to update."

    Private Const MsgSelectUniqueSource As Integer = 302         '"Please select an update field unique to the workbook or delete the existing update"
    Private Const MsgSourceExistsPrompt As Integer = 303        '"Source already exists: "
    Private Const MsgInvalidEndRowPrompt As Integer = 304       '"Last row must be greater than or equal to first"

    Private Const MsgSourceExistsPromptWorksheet As Integer = 305
    Private Const MsgSelectUniqueSourceWorksheet As Integer = 306        '"Please select an update field unique to the active worksheet or delete the existing update and try your request again."
    Private Const MsgJournalEntryHeader As Integer = 307
    Private Const MsgJournalEntryDetail As Integer = 308
    Private Const MsgOrganizationHeaderDetail As Integer = 309

#End Region

    ''' <summary>
    ''' Must run before Load, because every other method reads the tables, type and Excel objects
    ''' stored here.
    ''' </summary>
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)

        'Brought here from USIExcelBaseForm to avoid InvalidCast Exception on
        'Workbook and Application interface declaration changes.
        mstrOrgCode = aobjData("OrgCode").ToString()


        mtblUpdates = CType(aobjData("Updates"), DataTable)
        mtblUpdateSources = CType(aobjData("UpdateSources"), DataTable)
        mobjDocInfo = CType(aobjData("DocInfo"), SortedList)
        mobjType = CType(aobjData("Type"), AddIns.Constants.WorkbookType)
        ' GL workbooks update journal entries and event workbooks meetings (as wdEventRun does): their LEGACY types here.
        If mobjType = AddIns.Constants.WorkbookType.Financial Then mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY
        If mobjType = AddIns.Constants.WorkbookType.Event Then mobjType = AddIns.Constants.WorkbookType.ORGANIZATION

        'Brought here from USIExcelBaseForm to avoid InvalidCast Exception on
        'Workbook and Application interface declaration changes.
        ThisApplication = CType(aobjData("Application"), Microsoft.Office.Interop.Excel.Application)
        mobjWorkbook = CType(aobjData("Workbook"), Microsoft.Office.Interop.Excel.Workbook)
        mobjUSIWorkbook = CType(aobjData("USIWorkbook"), USIWorkbook2)
        mstrWindowID = "EX6641"

        ' The active cell and sheet are captured at this moment. Later code still reads
        ' ThisApplication.ActiveCell directly for new cells and for the cell label.
        Me.mrngRange = CType(ThisApplication.ActiveCell, Excel.Range)
        Me.mshSheet = CType(ThisApplication.ActiveSheet, Excel.Worksheet)
        mstrCodeName = USIWorkbook2.GetCodeName(mshSheet)
    End Sub

    ''' <summary>
    ''' Registers the default text for each message identifier through MapMessage.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()

        MapMessage(MsgSaveChanges, "Information has been changed but not saved.  Do you wish to save your changes?")
        MapMessage(MsgInfoChanged, "Apply Changes")
        MapMessage(MsgAcceptChanges, "Changes have been made but not accepted.  Would you like to accept these changes prior to saving?")

        MapMessage(MsgMeetings, "MEETINGS")
        MapMessage(MsgJournalEntryHeader, "JOURNAL ENTRY HEADER")
        MapMessage(MsgJournalEntryDetail, "JOURNAL ENTRY DETAIL")
        MapMessage(MsgCell, "Cell")

        MapMessage(MsgInvalidUpdate, "Invalid Update")
        MapMessage(MsgSelectUniqueSource, "Please select an update field unique to the workbook or delete the existing update and try your request again.")
        MapMessage(MsgSelectUniqueSourceWorksheet, "Please select an update field unique to the active worksheet or delete the existing update and try your request again.")
        MapMessage(MsgSelectSourcePrompt, "Please select a field you wish to update.")
        MapMessage(MsgSourceExistsPromptWorksheet, "The following field is being updated by another cell in the active worksheet")
        MapMessage(MsgInvalidEndRowPrompt, "The Last Row of the update range must be greater than or equal to the First Row.")
        MapMessage(MsgOrganizationHeaderDetail, "The Organization update cannot be defined at both the Header and the Detail level.")
    End Sub


    ''' <summary>
    ''' Order matters. The data maps come first, LoadControls needs mobjType for the group list, and
    ''' the grid load creates mtblTemp. ClearControls counts DEL rows in mtblTemp, so it must come
    ''' after the grid load.
    ''' </summary>
    Private Sub wdCellUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lobjSheet As Microsoft.Office.Interop.Excel.Worksheet

        mstrMenuCode = "*NA"
        mstrMenuLineCode = "0000"

        LoadSettings()

        'Section to fill a hashtable with sheet names
        'Key is sheet's code name (stored in the database), value is the sheetname
        mobjSheetNames = New Hashtable
        ' Application.Worksheets is the active workbook's sheet list. Add throws if two sheets
        ' return the same non-empty code name.
        For Each lobjSheet In ThisApplication.Worksheets
            Dim lstrCodeName As String = USIWorkbook2.GetCodeName(lobjSheet)
            If lstrCodeName <> String.Empty OrElse Not mobjSheetNames.ContainsKey(lstrCodeName) Then mobjSheetNames.Add(lstrCodeName, lobjSheet.Name)
        Next

        Call LoadDataMaps()

        Call LoadControls()
        Call LoadUpdatesDataGridView()
        Call ClearControls()

    End Sub

    ''' <summary>
    ''' Groups must be loaded before sources, because LoadSources filters by the group combo's
    ''' selected value.
    ''' </summary>
    Private Sub LoadControls()
        LoadGroups()
        LoadSources()

    End Sub
    ''' <summary>
    ''' Builds the group choices from the workbook type. Journal entry and payroll get the two GL
    ''' codes, organization and sales get MT0100, and any other type gets an empty list. Display
    ''' text comes from the phrase lookup.
    ''' </summary>
    Private Sub LoadGroups()

        Dim dtblGroups As DataTable
        Dim dtrNew As DataRow

        dtblGroups = New DataTable
        dtblGroups.Columns.Add("CODE")
        dtblGroups.Columns.Add("DISPLAY")

        Select Case mobjType
            Case AddIns.Constants.WorkbookType.JOURNALENTRY, AddIns.Constants.WorkbookType.PAYROLL    'LEGACY

                dtrNew = dtblGroups.NewRow
                dtrNew("CODE") = "GLBJE1"
                dtrNew("DISPLAY") = USIOffice.Phrases.LookUp(1124)
                dtblGroups.Rows.Add(dtrNew)

                dtrNew = dtblGroups.NewRow
                dtrNew("CODE") = "GLBJE0"
                dtrNew("DISPLAY") = USIOffice.Phrases.LookUp(1125)
                dtblGroups.Rows.Add(dtrNew)

        End Select

        Select Case mobjType
            Case AddIns.Constants.WorkbookType.ORGANIZATION, AddIns.Constants.WorkbookType.SALES      'LEGACY, TR29080 -- Super Sales

                dtrNew = dtblGroups.NewRow
                dtrNew("CODE") = "MT0100"
                dtrNew("DISPLAY") = USIOffice.Phrases.LookUp(1089)

                dtblGroups.Rows.Add(dtrNew)


        End Select


        cboGroup.LoadComboBox(dtblGroups, String.Empty, True, False, False, False, String.Empty, String.Empty, True)
    End Sub


    Private Sub LoadSources()
        Dim dtblSources As DataTable
        Dim dtrNew As DataRow

        Dim dtrRows() As DataRow
        Dim dtrRow As DataRow


        ' Only sources whose EV741_GROUP equals the selected group code are kept.
        dtrRows = mtblUpdateSources.Select("EV741_GROUP = '" & StdFuncs.DenullString(cboGroup.SelectedValue) & "'")

        ' The matches are copied into a clone, so the combo gets its own table with the catalog's
        ' columns.
        dtblSources = mtblUpdateSources.Clone
        For Each dtrRow In dtrRows
            dtrNew = dtblSources.NewRow
            dtrNew.ItemArray = dtrRow.ItemArray

            dtblSources.Rows.Add(dtrNew)
        Next


        cboSource.LoadComboBox(dtblSources, String.Empty, True, False, False, False, "EV741_SOURCE", "EV741_DESC", True)

        ' Resetting the flag here means a later Leave of the group box does not reload again until
        ' the text changes.
        mblnGroupChanged = False

        ' Refreshes the First/Last Row boxes for whatever source the combo now holds.
        Call Me.EnableControls()
    End Sub

    ''' <summary>
    ''' Adds the working columns the first time (detected by DEL being absent). It then copies every
    ''' non-deleted row of the underlying table, not just the rows in the view, into a fresh clone
    ''' held in mtblTemp. Clone keeps the schema and primary key, so Rows.Find by ID and Sequence
    ''' still works on mtblTemp.
    ''' </summary>
    Private Sub CustomizeData(ByVal dv As DataView)
        Dim dtrRow As DataRow
        Dim drwSrc As DataRow
        Dim dtrNew As DataRow

        Dim dtblData As DataTable
        Dim dclColumn As DataColumn


        Dim blnRemove As Boolean

        dtblData = (dv.Table)

        If Not dtblData.Columns.Contains("DEL") Then
            dclColumn = New DataColumn("DEL", GetType(Boolean))
            dclColumn.DefaultValue = False
            dtblData.Columns.Add(dclColumn)

            If Not dtblData.Columns.Contains("Cell") Then
                dtblData.Columns.Add("Cell")
            End If
            If Not dtblData.Columns.Contains("COMP_EDITED") Then
                dtblData.Columns.Add("COMP_EDITED")
            End If

            If Not dtblData.Columns.Contains("Group") Then
                dtblData.Columns.Add("Group")
            End If
        End If


        mtblTemp = dv.Table.Clone


        For Each dtrRow In dv.Table.Rows

            'During Origin Processing, a row could have been added to the temp table and then later deleted.
            'In this case, the row exists in the collection but has rowstate of Deleted.
            If dtrRow.RowState <> DataRowState.Deleted Then
                ' Cell is the column name from GetColumnName followed by the row number, which is
                ' the same form shown in lblCellVal.
                dtrRow.Item("Cell") = USIWorkbook2.GetColumnName(ThisApplication, CInt(dtrRow("Column"))) & CStr(CInt(dtrRow("Row")))
                ' N marks a row untouched by this dialog; AcceptChanges sets Y.
                dtrRow.Item("COMP_EDITED") = "N"


                ' Group is filled only when the source still exists in the catalog; otherwise it
                ' stays empty.
                drwSrc = mtblUpdateSources.Rows.Find(StdFuncs.DenullString(dtrRow("Source")))

                If Not drwSrc Is Nothing Then
                    dtrRow.Item("Group") = CStr(drwSrc("EV741_GROUP"))
                End If

                dtrNew = mtblTemp.NewRow
                dtrNew.ItemArray = dtrRow.ItemArray
                mtblTemp.Rows.Add(dtrNew)
            End If
        Next
        ' Every copied row becomes Unchanged. From then on, Modified means edited here and Added
        ' means created here, which is what SaveChanges relies on.
        mtblTemp.AcceptChanges()

        If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
            ' Only journal entry and payroll views are limited to the current sheet. For other
            ' types the grid lists every sheet's updates, and uniqueness is checked across all of
            ' them.
            mtblTemp.DefaultView.RowFilter = "Sheet = '" & mstrCodeName & "'"
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds mtblTemp from a fresh copy of mtblUpdates and projects its view into
    ''' mtblUpdatesGrid. Working on a copy leaves the row states of mtblUpdates itself untouched;
    ''' the AcceptChanges below affects only the copy.
    ''' </summary>
    Private Sub LoadUpdatesDataGridView()

        Dim dtrNew As DataRow
        Dim dvwTemp As New DataView
        Dim dtrDispRow As DataRowView
        Dim dtblData As DataTable

        ' Stops SelectionChanged and RowsRemoved from reacting while the DataSource is swapped and
        ' rows are selected.
        mblnLoaded = False

        mtblUpdatesGrid = New DataTable
        mtblUpdatesGrid.Columns.Add("ID", GetType(System.String))
        mtblUpdatesGrid.Columns.Add("RetrievalCode", GetType(System.String))
        mtblUpdatesGrid.Columns.Add("Sequence", GetType(System.String))
        mtblUpdatesGrid.Columns.Add("Description", GetType(System.String))
        mtblUpdatesGrid.Columns.Add("LastRow", GetType(System.Int32))
        mtblUpdatesGrid.Columns.Add("Address", GetType(System.String))

        dtblData = mtblUpdates.Copy

        dtblData.DefaultView.RowFilter = "Sheet = '" & mstrCodeName & "'"


        dtblData.DefaultView.Sort = "Sequence"


        Call CustomizeData(dtblData.DefaultView)
        dtblData.AcceptChanges()


        Me.grdUpdates.AllowUserToAddRows = False
        Me.grdUpdates.AllowUserToDeleteRows = True
        Me.grdUpdates.AllowUserToResizeColumns = True
        Me.grdUpdates.AllowUserToResizeRows = False
        Me.grdUpdates.MultiSelect = False

        Me.grdUpdates.BackgroundColor = SystemColors.Window

        Me.grdUpdates.EditMode = DataGridViewEditMode.EditProgrammatically
        Me.grdUpdates.CellBorderStyle = DataGridViewCellBorderStyle.None
        Call SpreadSheetFunctions.SetDefaultGridFormats(grdUpdates)

        For Each dtrDispRow In mtblTemp.DefaultView
            dtrNew = mtblUpdatesGrid.NewRow
            dtrNew("ID") = StdFuncs.DenullString(dtrDispRow("ID"))

            ' Sequence is stored as text in the grid table, so GetSelectedUpdateRow converts it
            ' back to an integer before the key lookup.
            dtrNew("Sequence") = StdFuncs.DenullInteger(dtrDispRow("Sequence"))

            If mobjType = AddIns.Constants.WorkbookType.ORGANIZATION Or mobjType = AddIns.Constants.WorkbookType.SALES Then        'LEGACY
                ' Organization and sales rows show the source's description; every other type gets
                ' the composed GL description.
                dtrNew("Description") = SpreadSheetFunctions.GetSourceDescription(StdFuncs.DenullString(dtrDispRow("Source")), mobjSourceMap)
            Else
                dtrNew("Description") = SpreadSheetFunctions.BuildUpdateDescription("GL", dtrDispRow.Row, mobjSourceMap)

            End If

            dtrNew("Address") = StdFuncs.DenullString(dtrDispRow("Address"))
            If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
                If dtrDispRow.Row.Table.Columns.Contains("LastRow") Then
                    ' LastRow is filled only for journal entry and payroll; for other types it
                    ' stays DBNull.
                    dtrNew("LastRow") = StdFuncs.DenullInteger(dtrDispRow("LastRow"))
                End If
            End If

            mtblUpdatesGrid.Rows.Add(dtrNew)
        Next

        grdUpdates.DataSource = mtblUpdatesGrid


        If grdUpdates.Rows.Count > 0 Then
            ' Selecting here does not load the editors, because mblnLoaded is still False, and the
            ' selection is cleared again below.
            grdUpdates.Rows(0).Selected = True
            ' ID is a string column, so the order is textual: for example, ID 10 sorts before ID
            ' 9.
            grdUpdates.Sort(grdUpdates.Columns("ID"), ComponentModel.ListSortDirection.Ascending)
        End If


        Call CustomizeDisplayColumns()

        grdUpdates.ClearSelection()


        mblnLoaded = True
    End Sub
    ''' <summary>
    ''' Only Description, Address and Last Row are visible, in that display order. ID, Sequence and
    ''' any other column, such as RetrievalCode, are hidden but kept, because the ID and Sequence
    ''' cells identify the mtblTemp row.
    ''' </summary>
    Private Sub CustomizeDisplayColumns()
        Dim objColumn As DataGridViewColumn

        For Each objColumn In grdUpdates.Columns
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
                    objColumn.Visible = False

                Case "Description"

                    objColumn.HeaderText = "Description"
                    objColumn.MinimumWidth = 200
                    objColumn.Width = 400
                    objColumn.DisplayIndex = 0

                Case "Address"

                    objColumn.HeaderText = "Address"
                    objColumn.MinimumWidth = 25
                    objColumn.Width = 75
                    objColumn.DisplayIndex = 1


                Case "LastRow"

                    objColumn.HeaderText = "Last Row"
                    objColumn.MinimumWidth = 25
                    objColumn.Width = 75
                    objColumn.DisplayIndex = 2

                Case Else

                    objColumn.Visible = False


            End Select


        Next

    End Sub
    ''' <summary>
    ''' A successful apply rebuilds the grid from mtblUpdates, so the posted changes show and the
    ''' working row states start over.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If SaveChanges(False) Then
            LoadUpdatesDataGridView()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If SaveChanges(False) Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Closing still runs the Closing handler, which asks about unapplied changes while Apply is
    ''' enabled.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Posts the working rows into mtblUpdates. With ablnFromDelete False it first validates and
    ''' accepts the editors; a grid delete passes True and skips that step. If Apply is disabled and
    ''' this is not a delete, nothing is posted and True is returned, so OK then just closes.
    ''' Exceptions are logged and give False.
    ''' </summary>
    Private Function SaveChanges(ByVal ablnFromDelete As Boolean) As Boolean

        Dim dtrUpdate, dtrNew As DataRow
        Dim dvrView As DataRowView

        Dim i As Integer
        Dim intRowCount As Integer
        Dim intDeletedCount As Integer

        Try
            If btnApply.Enabled = True Or ablnFromDelete Then
                If ablnFromDelete = False Then
                    If AcceptRowChanges() = False Then Return False
                End If


                'NOTE: After accepting changes, state of mtblUpdateSource is changed to unmodified

                For Each dvrView In mtblTemp.DefaultView
                    ' The master row is found by the same (ID, Sequence) key. Only rows in the
                    ' view are walked, so for journal entry and payroll, rows on other sheets are
                    ' skipped; Unchanged rows fall through the Select.
                    dtrUpdate = mtblUpdates.Rows.Find(New Object() {dvrView("ID"), dvrView("Sequence")})
                    Select Case dvrView.Row.RowState
                        Case DataRowState.Added
                            ' An Added row that was also flagged DEL is never posted, so it is
                            ' simply dropped.
                            If CBool(dvrView("DEL")) = False Then
                                'Post New Record:
                                dtrNew = mtblUpdates.NewRow
                                ' Copies the key and the cell position; Source and the row range
                                ' follow in UpdateMasterTable.
                                dtrNew("Sequence") = dvrView("Sequence")

                                dtrNew("ID") = dvrView("ID")
                                dtrNew("Sheet") = dvrView("Sheet")
                                dtrNew("Address") = dvrView("Address")
                                dtrNew("Column") = dvrView("Column")
                                dtrNew("Row") = dvrView("Row")


                                mtblUpdates.Rows.Add(dtrNew)

                                UpdateMasterTable(dtrNew, dvrView)

                            End If
                        Case DataRowState.Modified
                            ' Setting DEL on a loaded row turns it from Unchanged to Modified,
                            ' which is how deletions reach this branch.
                            If CBool(dvrView("DEL")) = True Then
                                'We clicked DELETE
                                If Not dtrUpdate Is Nothing Then
                                    dtrUpdate.Delete()

                                End If
                            Else

                                UpdateMasterTable(dtrUpdate, dvrView)
                            End If

                    End Select
                Next


                ' Disabled after posting, so Closing no longer prompts.
                btnApply.Enabled = False

            End If

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Builds the source and group description lookups. Hashtable.Add throws on a repeated key, so
    ''' the catalog must not list a source code twice.
    ''' </summary>
    Private Sub LoadDataMaps()

        Dim dtrRow As DataRow
        Dim strPhraseId As String

        mobjSourceMap = New Hashtable
        For Each dtrRow In mtblUpdateSources.Rows
            mobjSourceMap.Add(CStr(dtrRow("EV741_SOURCE")), StdFuncs.DenullString((dtrRow("EV741_DESC"))))
            dtrRow = Nothing
        Next

        mobjGroupMap = New Hashtable
        mobjGroupMap.Add("GLBJE1", USIOffice.Phrases.LookUp(1124))
        mobjGroupMap.Add("GLBJE0", USIOffice.Phrases.LookUp(1125))

        mobjGroupMap.Add("MT0100", USIOffice.Phrases.LookUp(1089))


        ' Types other than journal entry and payroll never read the First/Last Row boxes in
        ' ValidateUpdate or AcceptChanges; for them the top panel is made 26 pixels shorter.
        If mobjType <> AddIns.Constants.WorkbookType.JOURNALENTRY And mobjType <> AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
            With Me.panTop
                .SetBounds(.Location.X, .Location.Y, .Width, .Height - 26)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Checks the editors before AcceptChanges; each failure shows a message and returns False.
    ''' Source uniqueness is checked against mtblTemp. When an existing row is being edited, that
    ''' row is excluded by its ID and Sequence, so saving it again with its own source passes.
    ''' </summary>
    Private Function ValidateUpdate() As Boolean
        Dim dtrRows() As DataRow
        Dim strFieldID As String

        strFieldID = StdFuncs.DenullString(cboSource.SelectedValue)
        If strFieldID = String.Empty Then
            Utils.MsgBox(USIOffice.Phrases.LookUp(1129), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
            Return False
        End If

        If mobjType = AddIns.Constants.WorkbookType.ORGANIZATION Or mobjType = AddIns.Constants.WorkbookType.SALES Then    'LEGACY
            If UpdateRowIsSelected() = False Then

                ' Organization and sales: a source may be used by only one row in the whole
                ' working table, on any sheet.
                dtrRows = mtblTemp.Select("Source = '" & strFieldID & "'")

            Else

                dtrRows = mtblTemp.Select("Source = '" & strFieldID & "'" & " AND NOT (ID = '" & CStr(mobjRow("ID")) & "' AND Sequence = " & CInt(mobjRow("Sequence")) & ")")

            End If


            If dtrRows.Length > 0 Then
                Utils.MsgBox("Source already exists: " & cboSource.Text & ". " & USIOffice.Phrases.LookUp(1127), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                Return False
            End If
        End If

        If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
            ' Journal entry and payroll: Last Row may not be below First Row. For example, First
            ' 12 with Last 10 is rejected, while 10 to 10 is accepted.
            If nmkEnd.GetValueAsInteger < nmkBegin.GetValueAsInteger Then

                Utils.MsgBox(USIOffice.Phrases.LookUp(1131), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                nmkEnd.Focus()
                Return False
            End If

            If UpdateRowIsSelected() = False Then
                ' Uniqueness here is per sheet: the same source may appear on other sheets.
                dtrRows = mtblTemp.Select("Source = '" & strFieldID & "' AND Sheet = '" & mstrCodeName & "'")
            Else

                dtrRows = mtblTemp.Select("Source = '" & strFieldID & "' AND Sheet = '" & mstrCodeName & "' AND NOT (ID = '" & CStr(mobjRow("ID")) & "' AND Sequence = " & CInt(mobjRow("Sequence")) & ")")

            End If

            If dtrRows.Length > 0 Then
                Utils.MsgBox(USIOffice.Phrases.LookUp(1130) & ": " & cboSource.Text & ". " & USIOffice.Phrases.LookUp(1128), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                Return False
            End If

            ' JE100 and JE112 exclude each other on a sheet. If one cell there already uses JE112,
            ' no other cell on that sheet can take JE100, and the reverse.
            If strFieldID = "JE100" Or strFieldID = "JE112" Then

                If UpdateRowIsSelected() = False Then
                    dtrRows = mtblTemp.Select("(Source = 'JE112' OR Source = 'JE100') AND Sheet = '" & mstrCodeName & "'")
                Else
                    dtrRows = mtblTemp.Select("(Source = 'JE112' OR Source = 'JE100')  AND Sheet = '" & mstrCodeName & "' AND NOT (ID = '" & CStr(mobjRow("ID")) & "' AND Sequence = " & CInt(mobjRow("Sequence")) & ")")
                End If


                If dtrRows.Length > 0 Then
                    Utils.MsgBox(USIOffice.Phrases.LookUp(1132), MessageBoxButtons.OK, USIOffice.Phrases.LookUp(1126))
                    Return False
                End If
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns the editors to new-update mode for the current active cell. Apply is disabled unless
    ''' some working row already carries DEL = True, so a pending deletion keeps it enabled.
    ''' </summary>
    Private Sub ClearControls()
        cboSource.SetSelectedValue(String.Empty)


        nmkBegin.Text = ""
        nmkEnd.Text = ""

        ' Reads the live active cell, not the one captured in SetFormData.
        lblCellVal.Text = GetCellName(ThisApplication.ActiveCell.Column, ThisApplication.ActiveCell.Row)

        grdUpdates.ClearSelection()

        ' Custom Forms - Apply Button Enabled State
        ' If there are no records to be deleted then disable the ApplyButton.

        If StdFuncs.DenullInteger(mtblTemp.Compute("COUNT(ID)", "DEL = True")) = 0 Then _
            btnApply.Enabled = False


        cboGroup.Focus()
        ' With mobjRow cleared, EnableControls treats the editors as a new update and takes its
        ' row from the active cell.
        mobjRow = Nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing, after logging, when GetColumnName fails.
    ''' </summary>
    Private Function GetCellName(ByVal aintCol As Integer, ByVal aintRow As Integer) As String
        'Converts column index number and row number to a cell reference

        Try
            Return USIWorkbook2.GetColumnName(ThisApplication, aintCol) & aintRow

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)

        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Copies the selected update into the editors. mblnLoaded is cleared for the duration so the
    ''' combo changes made here do not trigger the change handlers, and Finally always restores it.
    ''' If the source is gone from the catalog, Find returns Nothing, and the resulting exception is
    ''' logged.
    ''' </summary>
    Private Sub LoadData()
        'Loads details of selected update

        Dim strSourceID, strField As String
        Dim dtrSource As DataRow
        Dim intFirstRow As Integer


        If mblnLoaded Then
            mblnLoaded = False
            Try
                mobjRow = GetSelectedUpdateRow()
                If Not mobjRow Is Nothing Then
                    strSourceID = CStr(mobjRow("Source"))
                    dtrSource = mtblUpdateSources.Rows.Find(strSourceID)
                    cboGroup.SetSelectedValue(CStr(dtrSource("EV741_GROUP")))

                    ' Sources are reloaded for the update's group before the source is set,
                    ' because the source combo holds only one group's sources.
                    Call LoadSources()

                    cboSource.SetSelectedValue(strSourceID)

                    If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
                        nmkBegin.SetValue(StdFuncs.DenullInteger(mobjRow("FirstRow")))
                        nmkEnd.SetValue(StdFuncs.DenullInteger(mobjRow("LastRow")))

                    End If

                    ' The label shows the update's stored cell, which AcceptChanges later copies
                    ' into the Cell column.
                    lblCellVal.Text = USIWorkbook2.GetColumnName(ThisApplication, CType(mobjRow("Column"), Integer)) & CStr(CType(mobjRow("Row"), Integer))


                End If

                ' Loading an update into the editors leaves Apply disabled unless a deletion is
                ' pending.
                If StdFuncs.DenullInteger(mtblTemp.Compute("COUNT(ID)", "DEL = True")) = 0 Then _
                     btnApply.Enabled = False

                ' Runs after mobjRow is set, so the row boxes are based on the update's own row
                ' rather than the active cell.
                Call EnableControls()

            Catch ex As Exception
                ErrorHandler.LogException(ex, True)
            Finally
                mblnLoaded = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Nothing is returned when no row, or more than one row, is selected.
    ''' </summary>
    Private Function GetSelectedUpdateDataGridRow() As DataGridViewRow
        'Returns selected update from detail table, or nothing
        If ClassModule.IsConstructed(grdUpdates.SelectedRows) AndAlso grdUpdates.SelectedRows.Count = 1 Then
            Return grdUpdates.SelectedRows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Maps the selected grid row back to its mtblTemp row through the (ID, Sequence) key. When no
    ''' single row is selected, the function ends without a Return and so gives Nothing.
    ''' </summary>
    Private Function GetSelectedUpdateRow() As DataRow
        'Returns selected update from detail table, or nothing

        Dim dtrDataGridRow As DataGridViewRow
        Dim strID As String
        Dim intSequence As Integer

        dtrDataGridRow = GetSelectedUpdateDataGridRow()
        If ClassModule.IsConstructed(dtrDataGridRow) Then
            strID = StdFuncs.DenullString(dtrDataGridRow.Cells("ID").Value)
            intSequence = StdFuncs.DenullInteger(dtrDataGridRow.Cells("Sequence").Value)

            Return mtblTemp.Rows.Find(New Object() {strID, intSequence})
        End If


    End Function
    ''' <summary>
    ''' Copies the editable fields from a working row into a master row; FirstRow and LastRow are
    ''' copied only for journal entry and payroll.
    ''' </summary>
    Private Sub UpdateMasterTable(ByVal aobjRow As DataRow, ByVal advRow As DataRowView)

        With aobjRow
            .Item("Source") = advRow("Source")
            If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then   'LEGACY
                .Item("FirstRow") = advRow("FirstRow")
                .Item("LastRow") = advRow("LastRow")
            End If

        End With

    End Sub

    ''' <summary>
    ''' Validates the editors, writes them into mtblTemp and enables Apply. mblnLoaded is off
    ''' meanwhile, so the combo resets in ClearControls do not fire the change handlers. An
    ''' exception is logged, and because the Catch has no Return, the function ends with its default
    ''' False.
    ''' </summary>
    Private Function AcceptRowChanges() As Boolean
        Dim strNarratives As New StringBuilder
        Dim strChangesMade As New StringBuilder

        Dim dtrCurrentAgenda As DataRow
        Dim strAgendasSelected As String
        Dim strOldParentCode, strCurrentAcctCode As String
        Try
            mblnLoaded = False

            If Not ValidateUpdate() Then Return False

            If AcceptChanges() = False Then Return False

            ClearControls()

            btnApply.Enabled = True
            Return True

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)

        Finally
            mobjRow = Nothing
            mblnLoaded = True
        End Try
    End Function


    ''' <summary>
    ''' With no grid row selected, a new working row is obtained from GetNewCell for the active cell
    ''' with the UPDATE kind. Otherwise the selected row is edited in place, which turns it
    ''' Modified.
    ''' </summary>
    Private Function AcceptChanges() As Boolean

        Try
            If UpdateRowIsSelected() = False Then
                mobjRow = USIWorkbook2.GetNewCell(mobjWorkbook, mobjUSIWorkbook, mtblTemp, CInt(ThisApplication.ActiveCell.Row), CInt(ThisApplication.ActiveCell.Column), "UPDATE", Nothing)
            Else
                mobjRow = GetSelectedUpdateRow()
            End If
            Dim dtr As DataRow

            With mobjRow
                .Item("Source") = StdFuncs.DenullString(cboSource.SelectedValue)

                dtr = mtblUpdateSources.Rows.Find(StdFuncs.DenullString(cboSource.SelectedValue))

                If Not dtr Is Nothing Then
                    .Item("Group") = CStr(dtr("EV741_GROUP"))
                End If


                ' Cell takes the label text: the active cell for a new row, or the stored cell for
                ' an edited one.
                .Item("Cell") = lblCellVal.Text

                ' Y marks the row as edited in this dialog; rows loaded from mtblUpdates start as
                ' N.
                .Item("COMP_EDITED") = "Y"

                'TR20784 -- Workbook needs ability to handle multiple update cells at both header and detail level             'LEGACY 
                If mobjType = AddIns.Constants.WorkbookType.JOURNALENTRY Or mobjType = AddIns.Constants.WorkbookType.PAYROLL Then
                    ' ValidateUpdate has already ensured that LastRow is not below FirstRow.
                    .Item("FirstRow") = nmkBegin.GetValueAsInteger
                    .Item("LastRow") = nmkEnd.GetValueAsInteger

                End If

            End With
            ClearControls()
            Return True

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
        Return False

    End Function


    ''' <summary>
    ''' True only for a single selected grid row. This switches ValidateUpdate and AcceptChanges
    ''' from new-update mode to edit mode.
    ''' </summary>
    Private Function UpdateRowIsSelected() As Boolean

        If ClassModule.IsConstructed(GetSelectedUpdateDataGridRow()) Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Prompts only while Apply is enabled. Yes saves and cancels the close if saving fails, No
    ''' closes and drops the working changes, and Cancel keeps the form open.
    ''' </summary>
    Private Sub wdCellUpdate_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If btnApply.Enabled Then


            Select Case Utils.MsgBox(USIOffice.Phrases.LookUp(1002), MessageBoxButtons.YesNoCancel, USIOffice.Phrases.LookUp(1003))
                Case DialogResult.Yes
                    If SaveChanges(False) = True Then Exit Select

                    e.Cancel = True
                Case DialogResult.Cancel

                    e.Cancel = True
            End Select


        End If
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ClearControls()
    End Sub

    ''' <summary>
    ''' User group changes reload the source list; changes made by code during loads are ignored
    ''' through mblnLoaded.
    ''' </summary>
    Private Sub cboGroup_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboGroup.USISelectionChanged

        If mblnLoaded Then

            Call LoadSources()

        End If
    End Sub

    Private Sub cboSource_USISelectionChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboSource.USISelectionChanged
        If mblnLoaded Then


            Call Me.EnableControls()
        End If
    End Sub

    ''' <summary>
    ''' Reloads sources on leaving the group box only if its text changed since the last
    ''' LoadSources.
    ''' </summary>
    Private Sub cboGroup_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.Leave

        If mblnLoaded Then

            If mblnGroupChanged Then

                Call LoadSources()

            End If
        End If
    End Sub

    'Section to reload sources after leave group field and group value has changed
    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        mblnGroupChanged = True

    End Sub

    ''' <summary>
    ''' Apply is enabled once a source is chosen. With no source, it is disabled unless a DEL row is
    ''' pending.
    ''' </summary>
    Private Sub DataChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nmkEnd.TextChanged, nmkBegin.TextChanged

        If mblnLoaded Then
            If StdFuncs.DenullString(cboSource.SelectedValue) = String.Empty Then
                If StdFuncs.DenullInteger(mtblTemp.Compute("COUNT(ID)", "DEL = True")) = 0 Then _
                    btnApply.Enabled = False
            Else

                btnApply.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the same rule as DataChanged to combo selection changes, alongside the group and
    ''' source selection handlers.
    ''' </summary>
    Private Sub ComboDataChanged(ByVal sender As Object, ByVal e As USISelectionChangedEventArgs) Handles cboGroup.USISelectionChanged, cboSource.USISelectionChanged

        If mblnLoaded Then

            If StdFuncs.DenullString(cboSource.SelectedValue) = String.Empty Then
                If StdFuncs.DenullInteger(mtblTemp.Compute("COUNT(ID)", "DEL = True")) = 0 Then _
                    btnApply.Enabled = False
            Else

                btnApply.Enabled = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' Sets up the First/Last Row boxes for the chosen source. MT330 hides them. The listed JE
    ''' sources pin First Row to the update's row, or to the active cell's row for a new update, and
    ''' make it read-only. Any other source leaves the boxes as they are; errors are logged.
    ''' </summary>
    Private Sub EnableControls()

        Dim intRow As Integer
        Try
            Select Case StdFuncs.DenullString(cboSource.SelectedValue)


                Case "MT330"

                    nmkBegin.Visible = False
                    nmkEnd.Visible = False

                Case "JE100", "JE111", "JE103", "JE104", "JE105", "JE112", "JE106", "JE107", "JE108", "JE109", "JE110", "JE010", "JE020", "JE190", "JE200", "JE202", "JE210", "JE211", "JE212", "JE250", "JE251"    'LEGACY


                    If Not mobjRow Is Nothing Then
                        intRow = CInt(mobjRow("Row"))
                    Else
                        intRow = CInt(ThisApplication.ActiveCell.Row)
                    End If


                    nmkBegin.SetValue(intRow)
                    nmkBegin.ReadOnly = True


                    Select Case StdFuncs.DenullString(cboSource.SelectedValue)
                        ' These sources may cover a range of rows, so Last Row stays editable. The
                        ' other JE sources (JE103, JE104, JE109, JE110, JE111, JE112) fall to Case
                        ' Else and are locked to the single row.
                        Case "JE100", "JE105", "JE106", "JE107", "JE108", "JE010", "JE020", "JE190", "JE200", "JE202", "JE210", "JE211", "JE212", "JE250", "JE251"

                            nmkEnd.ReadOnly = False

                            ' For example, editing an update on row 10 whose Last Row shows 8
                            ' resets it to 10.
                            If Not mobjRow Is Nothing AndAlso nmkEnd.GetValueAsInteger < intRow Then

                                nmkEnd.SetValue(intRow)

                            ElseIf Me.GetMaxRow > intRow Then
                                'Max row could be 1 greater than max existing row, depending on TOP area layout.
                                'If this is the first time, we don't increment.

                                If mobjRow Is Nothing Then


                                    ' New update: Last Row defaults to the bottom of the Excel
                                    ' selection. For example, active row 10 with B10:B14 selected
                                    ' gives 14.
                                    nmkEnd.SetValue(mintMaxRow)
                                ElseIf mintMaxRow > nmkEnd.GetValueAsInteger Then


                                    ' Editing: Last Row is only raised to the selection's bottom
                                    ' row, never lowered.
                                    nmkEnd.SetValue(mintMaxRow)

                                End If

                            Else

                                If mobjRow Is Nothing Then

                                    ' When the selection does not reach below the row, a new
                                    ' update covers just that row.
                                    nmkEnd.SetValue(intRow)
                                ElseIf nmkEnd.GetValueAsInteger < intRow Then

                                    nmkEnd.SetValue(intRow)
                                End If

                            End If

                        Case Else
                            nmkEnd.ReadOnly = True
                            nmkEnd.SetValue(intRow)
                    End Select


            End Select

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the largest row number touched by the Excel selection. The address is split on
    ''' commas so each area of a multi-area selection is read; for example, $B$3:$C$7,$E$10 gives
    ''' 10. The result is cached in mintMaxRow and recomputed only while it is 0, so later selection
    ''' changes are not seen.
    ''' </summary>
    Private Function GetMaxRow() As Integer


        Dim lrngRng As Excel.Range
        Dim lrngCell As Excel.Range
        Dim strCell As String

        Dim intCol, intMaxCol, intMaxRow As Integer

        If mintMaxRow = 0 Then
            For Each strCell In CStr(ThisApplication.Selection.Address).Split(","c)

                lrngRng = CType(CType(ThisApplication.ActiveSheet, Excel.Worksheet).Range(strCell), Excel.Range)

                ' Every cell in the area is visited by its index in Cells, one COM call per cell.
                intMaxCol = lrngRng.Cells.Count

                'TrakBase 16665
                For intCol = 1 To intMaxCol
                    lrngCell = CType(lrngRng.Cells(intCol), Excel.Range)

                    If lrngCell.Row > intMaxRow Then
                        intMaxRow = lrngCell.Row
                    End If
                Next
            Next

            mintMaxRow = intMaxRow

        End If

        Return mintMaxRow
    End Function

    ''' <summary>
    ''' Loads the editors only for a single selected row; LoadData itself does nothing while
    ''' mblnLoaded is False.
    ''' </summary>
    Private Sub grdUpdates_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdUpdates.SelectionChanged
        If ClassModule.IsConstructed(Me.GetSelectedUpdateDataGridRow) Then
            Call LoadData()
        End If
    End Sub

    Private Sub grdUpdates_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grdUpdates.RowsRemoved
        'Custom Forms - Apply Button Enabled State 
        'Workaround for DONT allow user to delete the rows when the User presses the DEL key.
        'When user deletes the rows, the rows are set to be deleted and need to check the Apply Button 
        'in order to allow the user to save or cancel the changes.

        'Just setting the "Set Delete = True" for the child level record(s)
        'would leave records unchanged and unset.
        'This logic recognizes which records have been removed and 
        'set the "Set Delete = True" for the records only.

        Dim dtrChild As DataRow
        Dim dtrMaster As DataRow

        Dim strChildID As String
        Dim intChildSeq As Integer
        Dim strMasterID As String
        Dim intMasterSeq As Integer
        Dim dtrDataGridRow As DataGridViewRow
        Dim blnFound As Boolean

        ' Rows removed while the grid is being rebuilt are ignored through mblnLoaded. Otherwise,
        ' the first working row whose ID and Sequence no longer appear among the grid table's rows
        ' is flagged DEL. The loop stops there, so one row is marked per event.
        If ClassModule.IsConstructed(e) AndAlso mblnLoaded Then
            ' Get each row shown from mtblTemp
            For Each dtrView As DataRowView In mtblTemp.DefaultView
                dtrChild = dtrView.Row

                blnFound = False
                strChildID = StdFuncs.DenullString(dtrChild.Item("ID"))
                intChildSeq = StdFuncs.DenullInteger(dtrChild.Item("Sequence"))

                '   Search the grid rows for the ID and Sequence
                For Each dtrMaster In mtblUpdatesGrid.Rows

                    ' Rows in the Deleted state are skipped, because their current values cannot
                    ' be read.
                    Select Case dtrMaster.RowState
                        Case DataRowState.Unchanged, DataRowState.Added, DataRowState.Modified
                            strMasterID = StdFuncs.DenullString(dtrMaster.Item("ID"))
                            intMasterSeq = StdFuncs.DenullInteger(dtrMaster.Item("Sequence"))

                            If strMasterID = strChildID AndAlso intMasterSeq = intChildSeq Then
                                blnFound = True
                            End If


                    End Select
                Next

                If Not blnFound Then
                    dtrChild.Item("DEL") = True
                    Exit For
                End If

            Next

            ' Apply is forced on and the deletion is posted at once without validating the
            ' editors; any other pending edits in mtblTemp are posted by the same call. The grid
            ' is then rebuilt from mtblUpdates.
            btnApply.Enabled = True
            Call SaveChanges(True)
            LoadUpdatesDataGridView()
            ClearControls()

        End If
    End Sub

    ''' <summary>
    ''' On first activation the editors are reset, so the cell label and the Apply state reflect the
    ''' sheet as the form opens.
    ''' </summary>
    Private Sub wdCellUpdate_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If Not mblnActivated Then
            mblnActivated = True
            Call ClearControls()
        End If

    End Sub

    Private Sub dataGridView1_MouseClick(ByVal sender As Object,
    ByVal e As MouseEventArgs) Handles grdUpdates.MouseClick

        'TR20072-------------------------------------------------
        'Display the Context Menu for Delete purposes ...


        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' RowIndex is -1 on the header, so only a data row opens the menu. The menu then acts
            ' on the row returned by GetSelectedUpdateRow.
            If grdUpdates.HitTest(e.X, e.Y).RowIndex >= 0 Then
                If ClassModule.IsConstructed(GetSelectedUpdateRow()) Then
                    mnuPopupDelete.Visible = True
                    UsiPopup1.Show(Me.grdUpdates, New Point(e.X, e.Y))
                End If

            End If
        End If
        '-------------------------------------------------------------

    End Sub

    Private Sub mnuPopupDelete_Click(sender As Object, e As EventArgs) Handles mnuPopupDelete.Click

        Me.DeleteSelectedRows()

    End Sub

    ''' <summary>
    ''' Flags the selected working row DEL, which turns the loaded row Modified, and posts it at
    ''' once through SaveChanges(True), so its master row is deleted without validating the editors.
    ''' The grid is then rebuilt and the editors cleared.
    ''' </summary>
    Private Sub DeleteSelectedRows()

        Dim dtr As DataRow

        dtr = GetSelectedUpdateRow()
        If ClassModule.IsConstructed(dtr) Then

            dtr.Item("DEL") = True
            btnApply.Enabled = True

            Me.SaveChanges(True)
            LoadUpdatesDataGridView()
            ClearControls()
        End If
    End Sub

End Class
