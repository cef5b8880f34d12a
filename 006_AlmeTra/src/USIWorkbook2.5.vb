' Mirrors pending changes in the workbook, worksheet, column, row, cell, update and
' table-definition DataTables into the retrieval XML document held in mobjRetrievalXML, and hands
' those tables to a form when a run is started. Each Build method calls GetChanges only to test
' whether the table has pending changes, then walks the live table so that Deleted rows can still
' be read through their Original version. The other Build methods read the "Workbook" element and
' dereference it without a null check, so BuildWorkbookXML must have created it first. Worksheet,
' Columns, Rows and Cells elements are created on demand whichever method reaches them first, and
' they are pruned only when they have no children left. SyncWorksheets drops sheet rows whose ID
' no longer matches a worksheet's code name, and Execute packs the tables and related state into a
' SortedList for the retrieval form.
Imports System.ComponentModel

Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged


#Region "Global Variables"

#End Region


#Region "Class Procedures"


    ''' <summary>
    ''' Marks rows in WorkSheetsTable as deleted when their ID matches none of the code names of the
    ''' worksheets currently in aobjWorkbook. For example, with worksheets whose code names are
    ''' Sheet1 and Sheet2 and table rows with IDs Sheet1 and Sheet3, only the Sheet3 row is deleted.
    ''' The deletions later reach the XML through BuildWorksheetXML.
    ''' </summary>
    Private Sub SyncWorksheets(ByVal aobjWorkbook As Excel.Workbook)
        Dim lcolCodeNames As ArrayList
        Dim lobjSheets As Excel.Sheets

        ' Only Worksheet items are collected, so chart sheets never contribute a code name. A code
        ' name seen twice is stored once.
        lcolCodeNames = New ArrayList
        lobjSheets = aobjWorkbook.Worksheets

        Dim lstrCodeName As String
        Dim lobjItem As Object
        For Each lobjItem In lobjSheets
            If TypeOf lobjItem Is Excel.Worksheet Then
                lstrCodeName = GetCodeName(lobjItem)
                If Not lcolCodeNames.Contains(lstrCodeName) Then
                    lcolCodeNames.Add(lstrCodeName)
                End If
            End If
        Next

        Dim ltblWorkSheets As DataTable
        Dim lrowWorkSheet As DataRow
        Dim lstrID As String

        ' The loop walks a copy because DataRow.Delete removes an Added row from its collection
        ' outright, which would break an enumeration over WorkSheetsTable itself. The deletes are
        ' applied to the live table through Find.
        ltblWorkSheets = WorkSheetsTable.Copy
        For Each lrowWorkSheet In ltblWorkSheets.Rows
            ' A row that is already deleted cannot be read through its current version, and it
            ' needs no further action.
            If lrowWorkSheet.RowState <> DataRowState.Deleted Then
                lstrID = lrowWorkSheet("ID")
                ' Only the False case acts, so a row whose ID matches a current code name is left
                ' untouched.
                Select Case lcolCodeNames.Contains(lstrID)
                    Case False
                        Dim lrowSheet As DataRow
                        ' Rows.Find needs WorkSheetsTable to have a primary key. Here it is
                        ' expected to be the ID column.
                        lrowSheet = WorkSheetsTable.Rows.Find(lstrID)
                        If lrowSheet IsNot Nothing Then
                            lrowSheet.Delete()
                        End If
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' Creates the root "Workbook" element if it is missing and writes the first WorkbookTable row
    ''' under its Defaults child. It does nothing when the workbook table has no pending changes.
    ''' </summary>
    Private Sub BuildWorkbookXML()

        Dim ltblWorkbook As DataTable
        Dim lobjNode As Xml.XmlElement

        ' GetChanges returns Nothing when nothing has changed, so the IsConstructed test below is
        ' what skips the unchanged case.
        ltblWorkbook = WorkbookTable.GetChanges()

        If IsConstructed(ltblWorkbook) Then
            If ltblWorkbook.HasRows Then
                lobjNode = mobjRetrievalXML.SelectSingleNode("Workbook")
                If lobjNode Is Nothing Then
                    lobjNode = mobjRetrievalXML.CreateElement("Workbook")
                    ' The TYPE attribute is set only when the element is first created. A later
                    ' change to _mstrDocSubject does not rewrite it.
                    lobjNode.SetAttribute("TYPE", _mstrDocSubject)
                    mobjRetrievalXML.AppendChild(lobjNode)
                End If

                ' Only row 0 of the live table is written. Any further rows in WorkbookTable never
                ' reach the XML.
                SetDefaults(WorkbookTable, lobjNode, WorkbookTable.Rows(0))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Brings the Worksheet elements under "Workbook" in line with WorkSheetsTable. Added or
    ''' modified rows get a Worksheet element keyed by ID, with their values under Defaults, and
    ''' deleted rows have their Worksheet element removed together with all its Columns, Rows and
    ''' Cells children.
    ''' </summary>
    Private Sub BuildWorksheetXML()

        Dim lobjSheetNode As Xml.XmlElement
        Dim lobjSheetsNode As Xml.XmlNode
        Dim ltblSheets As DataTable
        Dim lrowSheet As DataRow

        ' This assumes BuildWorkbookXML has already run. If the element is missing, the lookups
        ' below throw.
        lobjSheetsNode = mobjRetrievalXML.SelectSingleNode("Workbook")

        ltblSheets = WorkSheetsTable.GetChanges()

        If IsConstructed(ltblSheets) Then
            If ltblSheets.HasRows Then

                ' Iterating the live table rather than the GetChanges copy lets each row's
                ' RowState drive its branch. Unchanged rows fall through both branches.
                For Each lrowSheet In WorkSheetsTable.Rows
                    If lrowSheet.RowState = DataRowState.Added Or lrowSheet.RowState = DataRowState.Modified Then
                        ' The ID is placed unescaped inside a double-quoted XPath literal, so an
                        ' ID containing a double quote breaks the query.
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowSheet("ID").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowSheet("ID").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        SetDefaults(WorkSheetsTable, lobjSheetNode, lrowSheet)

                    ElseIf lrowSheet.RowState = DataRowState.Deleted Then
                        ' A deleted row throws if its current version is read, so the ID is taken
                        ' from the Original version.
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowSheet.Item("ID", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjSheetsNode.RemoveChild(lobjSheetNode)
                        End If
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps Worksheet/Columns/Column elements in step with the Columns table. A column is keyed by
    ''' its ID within the sheet named in its "Sheet" column, and its Address attribute and Defaults
    ''' are refreshed on every add or modify.
    ''' </summary>
    Private Sub BuildColumnsXML()

        Dim lobjSheetNode As Xml.XmlElement
        Dim lobjSheetsNode As Xml.XmlNode
        Dim lobjColumnsNode As Xml.XmlNode
        Dim ltblColumns As DataTable
        Dim lrowColumn As DataRow
        Dim lobjColumnNode As Xml.XmlElement

        lobjSheetsNode = mobjRetrievalXML.SelectSingleNode("Workbook")

        ltblColumns = Columns.GetChanges()
        If IsConstructed(ltblColumns) Then
            If ltblColumns.HasRows Then

                For Each lrowColumn In Columns.Rows
                    If lrowColumn.RowState = DataRowState.Added Or lrowColumn.RowState = DataRowState.Modified Then
                        ' The Worksheet element is created here if BuildWorksheetXML has not made
                        ' it. Such an element carries only its ID attribute and no Defaults.
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowColumn.Item("Sheet").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowColumn.Item("Sheet").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        lobjColumnsNode = lobjSheetNode.SelectSingleNode("Columns")
                        If lobjColumnsNode Is Nothing Then
                            lobjColumnsNode = lobjSheetNode.OwnerDocument.CreateElement("Columns")
                            lobjSheetNode.AppendChild(lobjColumnsNode)
                        End If

                        lobjColumnNode = lobjColumnsNode.SelectSingleNode("Column[@ID=""" & lrowColumn("ID").ToString & """]")
                        If lobjColumnNode Is Nothing Then
                            lobjColumnNode = lobjColumnsNode.OwnerDocument.CreateElement("Column")
                            lobjColumnNode.SetAttribute("ID", lrowColumn("ID").ToString)
                            lobjColumnNode.SetAttribute("Address", lrowColumn("Address").ToString)
                            lobjColumnsNode.AppendChild(lobjColumnNode)
                        Else
                            ' On an existing element only Address is rewritten, so a column whose
                            ' address moved keeps its ID and its Defaults children.
                            lobjColumnNode.SetAttribute("Address", lrowColumn("Address").ToString)
                        End If
                        SetDefaults(Columns, lobjColumnNode, lrowColumn)

                    ElseIf lrowColumn.RowState = DataRowState.Deleted Then
                        ' A deleted row's Sheet and ID come from the Original version. The empty
                        ' Columns container is left in place after its last Column is removed.
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowColumn.Item("Sheet", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjColumnsNode = lobjSheetNode.SelectSingleNode("Columns")
                            If lobjColumnsNode IsNot Nothing Then
                                lobjColumnNode = lobjColumnsNode.SelectSingleNode("Column[@ID=""" & lrowColumn("ID", DataRowVersion.Original).ToString & """]")
                                If lobjColumnNode IsNot Nothing Then
                                    lobjColumnsNode.RemoveChild(lobjColumnNode)
                                End If
                            End If
                        End If
                    End If
                Next


            End If
        End If

    End Sub

    ''' <summary>
    ''' Like BuildColumnsXML, but each Row element can hold several Sequence children keyed by the
    ''' row's "Sequence" value. The Defaults are written under the Sequence element, so one row
    ''' address can carry more than one set of settings.
    ''' </summary>
    Private Sub BuildRowsXML()

        Dim lobjSheetNode As Xml.XmlElement
        Dim lobjSheetsNode As Xml.XmlNode
        Dim lobjRowsNode As Xml.XmlNode
        Dim ltblRows As DataTable
        Dim lrowRow As DataRow
        Dim lobjRowNode As Xml.XmlElement
        Dim lobjSequenceNode As Xml.XmlElement

        lobjSheetsNode = mobjRetrievalXML.SelectSingleNode("Workbook")

        ltblRows = Rows.GetChanges()
        If IsConstructed(ltblRows) Then
            If ltblRows.HasRows Then

                For Each lrowRow In Rows.Rows
                    If lrowRow.RowState = DataRowState.Added Or lrowRow.RowState = DataRowState.Modified Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowRow.Item("Sheet").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowRow.Item("Sheet").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        lobjRowsNode = lobjSheetNode.SelectSingleNode("Rows")
                        If lobjRowsNode Is Nothing Then
                            lobjRowsNode = lobjSheetNode.OwnerDocument.CreateElement("Rows")
                            lobjSheetNode.AppendChild(lobjRowsNode)
                        End If

                        lobjRowNode = lobjRowsNode.SelectSingleNode("Row[@ID=""" & lrowRow.Item("ID").ToString & """]")
                        If lobjRowNode Is Nothing Then
                            lobjRowNode = lobjRowsNode.OwnerDocument.CreateElement("Row")
                            lobjRowNode.SetAttribute("ID", lrowRow.Item("ID").ToString)
                            lobjRowNode.SetAttribute("Address", lrowRow.Item("Address").ToString)
                            lobjRowsNode.AppendChild(lobjRowNode)
                        Else
                            lobjRowNode.SetAttribute("Address", lrowRow.Item("Address").ToString)
                        End If

                        ' Two table rows with the same ID and Sheet but Sequence values 1 and 2
                        ' share one Row element and get two Sequence children.
                        lobjSequenceNode = lobjRowNode.SelectSingleNode("Sequence[@ID=""" & lrowRow("Sequence").ToString & """]")
                        If lobjSequenceNode Is Nothing Then
                            lobjSequenceNode = lobjRowNode.OwnerDocument.CreateElement("Sequence")
                            lobjSequenceNode.SetAttribute("ID", lrowRow("Sequence").ToString)
                            lobjRowNode.AppendChild(lobjSequenceNode)
                        End If
                        ' The Defaults belong to the Sequence element, not to the Row. Address
                        ' stays on the Row and is shared by all of its sequences.
                        SetDefaults(Rows, lobjSequenceNode, lrowRow)

                    ElseIf lrowRow.RowState = DataRowState.Deleted Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowRow.Item("Sheet", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjRowsNode = lobjSheetNode.SelectSingleNode("Rows")
                            If lobjRowsNode IsNot Nothing Then
                                lobjRowNode = lobjRowsNode.SelectSingleNode("Row[@ID=""" & lrowRow.Item("ID", DataRowVersion.Original).ToString & """]")
                                If lobjRowNode IsNot Nothing Then
                                    ' Deleting a table row removes only its own Sequence element.
                                    ' The Row element goes only once its last Sequence is gone.
                                    lobjSequenceNode = lobjRowNode.SelectSingleNode("Sequence[@ID=""" & lrowRow.Item("Sequence", DataRowVersion.Original).ToString & """]")
                                    If lobjSequenceNode IsNot Nothing Then
                                        lobjRowNode.RemoveChild(lobjSequenceNode)
                                        ' Continuing the earlier example, deleting sequence 1
                                        ' leaves the Row with sequence 2, and deleting sequence 2
                                        ' afterwards removes the Row.
                                        If lobjRowNode.HasChildNodes = False Then
                                            lobjRowsNode.RemoveChild(lobjRowNode)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes three tables into the same Cell elements, keyed by sheet and cell ID. Cells rows go
    ''' to Sequence/Defaults, Updates rows go to Sequence/Updates, and TableDefinitions rows go to a
    ''' Tables element directly under the Cell. Because the three passes share elements, a deletion
    ''' prunes a Sequence or Cell only when nothing written by the other passes remains beneath it.
    ''' </summary>
    Private Sub BuildCellsXML()

        Dim lobjSheetNode As Xml.XmlElement
        Dim lobjSheetsNode As Xml.XmlNode
        Dim lobjCellsNode As Xml.XmlNode
        Dim ltblCells As DataTable
        Dim lrowCell As DataRow
        Dim lobjCellNode As Xml.XmlElement
        Dim lobjSequenceNode As Xml.XmlElement
        Dim lobjChildNode As Xml.XmlElement

        lobjSheetsNode = mobjRetrievalXML.SelectSingleNode("Workbook")

        ltblCells = Cells.GetChanges()
        If IsConstructed(ltblCells) Then
            If ltblCells.HasRows Then

                For Each lrowCell In Cells.Rows
                    If lrowCell.RowState = DataRowState.Added Or lrowCell.RowState = DataRowState.Modified Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowCell.Item("Sheet").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                        If lobjCellsNode Is Nothing Then
                            lobjCellsNode = lobjSheetNode.OwnerDocument.CreateElement("Cells")
                            lobjSheetNode.AppendChild(lobjCellsNode)
                        End If

                        lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID").ToString & """]")
                        If lobjCellNode Is Nothing Then
                            lobjCellNode = lobjCellsNode.OwnerDocument.CreateElement("Cell")
                            lobjCellNode.SetAttribute("ID", lrowCell.Item("ID").ToString)
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                            lobjCellsNode.AppendChild(lobjCellNode)
                        Else
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                        End If

                        lobjSequenceNode = lobjCellNode.SelectSingleNode("Sequence[@ID=""" & lrowCell("Sequence").ToString & """]")
                        If lobjSequenceNode Is Nothing Then
                            lobjSequenceNode = lobjCellNode.OwnerDocument.CreateElement("Sequence")
                            lobjSequenceNode.SetAttribute("ID", lrowCell("Sequence").ToString)
                            lobjCellNode.AppendChild(lobjSequenceNode)
                        End If
                        ' A Sequence can end up holding both a Defaults child from this pass and
                        ' an Updates child from the Updates pass below.
                        SetDefaults(Cells, lobjSequenceNode, lrowCell)

                    ElseIf lrowCell.RowState = DataRowState.Deleted Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                            If lobjCellsNode IsNot Nothing Then
                                lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID", DataRowVersion.Original).ToString & """]")
                                If lobjCellNode IsNot Nothing Then
                                    lobjSequenceNode = lobjCellNode.SelectSingleNode("Sequence[@ID=""" & lrowCell.Item("Sequence", DataRowVersion.Original).ToString & """]")
                                    If lobjSequenceNode IsNot Nothing Then
                                        ' Only the Defaults child is removed here. An Updates
                                        ' child written for the same sequence survives.
                                        lobjChildNode = lobjSequenceNode.SelectSingleNode("Defaults")
                                        If lobjChildNode IsNot Nothing Then
                                            lobjSequenceNode.RemoveChild(lobjChildNode)

                                            ' The Sequence is dropped only when neither Defaults
                                            ' nor Updates remains. For example, a sequence that
                                            ' still holds Updates stays, along with its Cell.
                                            If lobjSequenceNode.HasChildNodes = False AndAlso lobjSequenceNode.SelectSingleNode("Defaults") Is Nothing AndAlso _
                                                    lobjSequenceNode.SelectSingleNode("Updates") Is Nothing Then
                                                lobjCellNode.RemoveChild(lobjSequenceNode)
                                                ' The Cell is kept while it still has another
                                                ' Sequence or a Tables child from the
                                                ' table-definition pass.
                                                If lobjCellNode.HasChildNodes = False AndAlso lobjCellNode.SelectSingleNode("Sequence") Is Nothing Then
                                                    lobjCellsNode.RemoveChild(lobjCellNode)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next


            End If
        End If

        ' The Updates pass reuses the cell variables and builds the same
        ' Worksheet/Cells/Cell/Sequence path. Its values are written under an Updates element
        ' instead of Defaults.
        ltblCells = Updates.GetChanges()
        If ltblCells IsNot Nothing Then
            If ltblCells.Rows.Count > 0 Then

                For Each lrowCell In Updates.Rows
                    If lrowCell.RowState = DataRowState.Added Or lrowCell.RowState = DataRowState.Modified Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowCell.Item("Sheet").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                        If lobjCellsNode Is Nothing Then
                            lobjCellsNode = lobjSheetNode.OwnerDocument.CreateElement("Cells")
                            lobjSheetNode.AppendChild(lobjCellsNode)
                        End If

                        lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID").ToString & """]")
                        If lobjCellNode Is Nothing Then
                            lobjCellNode = lobjCellsNode.OwnerDocument.CreateElement("Cell")
                            lobjCellNode.SetAttribute("ID", lrowCell.Item("ID").ToString)
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                            lobjCellsNode.AppendChild(lobjCellNode)
                        Else
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                        End If

                        lobjSequenceNode = lobjCellNode.SelectSingleNode("Sequence[@ID=""" & lrowCell("Sequence").ToString & """]")
                        If lobjSequenceNode Is Nothing Then
                            lobjSequenceNode = lobjCellNode.OwnerDocument.CreateElement("Sequence")
                            lobjSequenceNode.SetAttribute("ID", lrowCell("Sequence").ToString)
                            lobjCellNode.AppendChild(lobjSequenceNode)
                        End If
                        ' The Updates element sits beside any Defaults element inside the same
                        ' Sequence.
                        SetUpdates(Updates, lobjSequenceNode, lrowCell)

                    ElseIf lrowCell.RowState = DataRowState.Deleted Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                            If lobjCellsNode IsNot Nothing Then
                                lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID", DataRowVersion.Original).ToString & """]")
                                If lobjCellNode IsNot Nothing Then
                                    lobjSequenceNode = lobjCellNode.SelectSingleNode("Sequence[@ID=""" & lrowCell.Item("Sequence", DataRowVersion.Original).ToString & """]")
                                    If lobjSequenceNode IsNot Nothing Then
                                        ' Removing only the Updates child leaves the Defaults
                                        ' written by the Cells pass intact for the same sequence.
                                        lobjChildNode = lobjSequenceNode.SelectSingleNode("Updates")
                                        If lobjChildNode IsNot Nothing Then
                                            lobjSequenceNode.RemoveChild(lobjChildNode)
                                            ' This mirrors the pruning in the Cells pass. The
                                            ' Sequence goes only when both children are gone, and
                                            ' then the Cell goes only if it has no children left.
                                            If lobjSequenceNode.HasChildNodes = False AndAlso lobjSequenceNode.SelectSingleNode("Defaults") Is Nothing AndAlso _
                                                    lobjSequenceNode.SelectSingleNode("Updates") Is Nothing Then
                                                lobjCellNode.RemoveChild(lobjSequenceNode)
                                                If lobjCellNode.HasChildNodes = False AndAlso lobjCellNode.SelectSingleNode("Sequence") Is Nothing Then
                                                    lobjCellsNode.RemoveChild(lobjCellNode)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next


            End If
        End If

        ' Table definitions attach to the Cell itself rather than to a Sequence, so a cell holds
        ' at most one Tables element.
        ltblCells = TableDefinitions.GetChanges()
        If ltblCells IsNot Nothing Then
            If ltblCells.Rows.Count > 0 Then

                For Each lrowCell In TableDefinitions.Rows
                    If lrowCell.RowState = DataRowState.Added Or lrowCell.RowState = DataRowState.Modified Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet").ToString & """]")
                        If lobjSheetNode Is Nothing Then
                            lobjSheetNode = lobjSheetsNode.OwnerDocument.CreateElement("Worksheet")
                            lobjSheetNode.SetAttribute("ID", lrowCell.Item("Sheet").ToString)
                            lobjSheetsNode.AppendChild(lobjSheetNode)
                        End If

                        lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                        If lobjCellsNode Is Nothing Then
                            lobjCellsNode = lobjSheetNode.OwnerDocument.CreateElement("Cells")
                            lobjSheetNode.AppendChild(lobjCellsNode)
                        End If

                        ' The Address written here replaces any address set by the Cells or
                        ' Updates pass for the same cell ID, because this pass runs last.
                        lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID").ToString & """]")
                        If lobjCellNode Is Nothing Then
                            lobjCellNode = lobjCellsNode.OwnerDocument.CreateElement("Cell")
                            lobjCellNode.SetAttribute("ID", lrowCell.Item("ID").ToString)
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                            lobjCellsNode.AppendChild(lobjCellNode)
                        Else
                            'Set cell address
                            lobjCellNode.SetAttribute("Address", lrowCell.Item("Address").ToString)
                        End If
                        ' The values are written under the Cell's single Tables element, so two
                        ' definition rows for the same cell ID overwrite each other's values.
                        SetTables(TableDefinitions, lobjCellNode, lrowCell)
                    ElseIf lrowCell.RowState = DataRowState.Deleted Then
                        lobjSheetNode = lobjSheetsNode.SelectSingleNode("Worksheet[@ID=""" & lrowCell.Item("Sheet", DataRowVersion.Original).ToString & """]")
                        If lobjSheetNode IsNot Nothing Then
                            lobjCellsNode = lobjSheetNode.SelectSingleNode("Cells")
                            If lobjCellsNode IsNot Nothing Then
                                lobjCellNode = lobjCellsNode.SelectSingleNode("Cell[@ID=""" & lrowCell.Item("ID", DataRowVersion.Original).ToString & """]")
                                If lobjCellNode IsNot Nothing Then
                                    ' Only the Tables child is removed. The Cell is removed as
                                    ' well only when no Sequence children remain.
                                    lobjChildNode = lobjCellNode.SelectSingleNode("Tables")
                                    If lobjChildNode IsNot Nothing Then
                                        lobjCellNode.RemoveChild(lobjChildNode)
                                        If lobjCellNode.HasChildNodes = False Then
                                            lobjCellsNode.RemoveChild(lobjCellNode)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next


            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates or reuses a "Defaults" child of aobjNode and syncs one element per column of atbl
    ''' with the row's values. A value that is present is inserted or overwritten, an empty value
    ''' removes the element, and columns whose ExtendedProperties contain "Ignore" are skipped. The
    ''' Defaults element itself stays even when it ends up empty.
    ''' </summary>
    Private Sub SetDefaults(ByVal atbl As DataTable, ByRef aobjNode As Xml.XmlElement, ByVal arow As DataRow)

        Dim lobjDefaultsNode As Xml.XmlNode = aobjNode.SelectSingleNode("Defaults")

        If lobjDefaultsNode Is Nothing Then
            lobjDefaultsNode = aobjNode.OwnerDocument.CreateElement("Defaults")
            aobjNode.AppendChild(lobjDefaultsNode)
        End If

        Dim lobjChildNode As Xml.XmlNode
        Dim lcol As DataColumn
        For Each lcol In atbl.Columns
            If Not lcol.ExtendedProperties.ContainsKey("Ignore") Then
                ' A DataRow item is DBNull rather than Nothing when a column is null.
                ' DBNull.ToString is empty, so a null value is handled as empty below.
                If arow.Item(lcol) IsNot Nothing Then
                    ' The column name is used both as an XPath step and as the element name, so it
                    ' must be a valid XML name or CreateElement throws.
                    If lobjDefaultsNode.SelectSingleNode(lcol.ColumnName) Is Nothing Then
                        ' An empty value for a column with no element yet adds nothing. For
                        ' example, Format = "" on a fresh node leaves Defaults without a Format
                        ' child.
                        If arow.Item(lcol).ToString <> String.Empty Then
                            lobjChildNode = lobjDefaultsNode.OwnerDocument.CreateElement(lcol.ColumnName)
                            lobjChildNode.InnerText = arow.Item(lcol).ToString
                            lobjDefaultsNode.AppendChild(lobjChildNode)
                        End If
                    Else
                        ' A value cleared since the last build removes its element. For example,
                        ' Format going from "0.00" to DBNull deletes the Format child.
                        If arow.Item(lcol).ToString = String.Empty Then
                            lobjDefaultsNode.RemoveChild(lobjDefaultsNode.SelectSingleNode(lcol.ColumnName))
                        Else
                            ' The existing element's text is replaced in place, so the children
                            ' keep the order in which they were first added.
                            lobjDefaultsNode.SelectSingleNode(lcol.ColumnName).InnerText = arow.Item(lcol).ToString
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Follows the same rules as SetDefaults, including the "Ignore" skip and removal on empty
    ''' values, but the target container is an "Updates" child of aobjNode. BuildCellsXML calls it
    ''' for the Updates table under each cell Sequence.
    ''' </summary>
    Private Sub SetUpdates(ByVal atbl As DataTable, ByRef aobjNode As Xml.XmlElement, ByVal arow As DataRow)

        Dim lobjDefaultsNode As Xml.XmlNode = aobjNode.SelectSingleNode("Updates")

        If lobjDefaultsNode Is Nothing Then
            lobjDefaultsNode = aobjNode.OwnerDocument.CreateElement("Updates")
            aobjNode.AppendChild(lobjDefaultsNode)
        End If

        Dim lobjChildNode As Xml.XmlNode
        Dim lcol As DataColumn
        For Each lcol In atbl.Columns
            If Not lcol.ExtendedProperties.ContainsKey("Ignore") Then
                If arow.Item(lcol) IsNot Nothing Then
                    If lobjDefaultsNode.SelectSingleNode(lcol.ColumnName) Is Nothing Then
                        If arow.Item(lcol).ToString <> String.Empty Then
                            lobjChildNode = lobjDefaultsNode.OwnerDocument.CreateElement(lcol.ColumnName)
                            lobjChildNode.InnerText = arow.Item(lcol).ToString
                            lobjDefaultsNode.AppendChild(lobjChildNode)
                        End If
                    Else
                        If arow.Item(lcol).ToString = String.Empty Then
                            lobjDefaultsNode.RemoveChild(lobjDefaultsNode.SelectSingleNode(lcol.ColumnName))
                        Else
                            lobjDefaultsNode.SelectSingleNode(lcol.ColumnName).InnerText = arow.Item(lcol).ToString
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Follows the same column-to-element rules as SetDefaults, but writes into a "Tables" child of
    ''' aobjNode. BuildCellsXML passes the Cell element, so there is one Tables container per cell.
    ''' </summary>
    Private Sub SetTables(ByVal atbl As DataTable, ByRef aobjNode As Xml.XmlElement, ByVal arow As DataRow)

        Dim lobjTableDefsNode As Xml.XmlNode = aobjNode.SelectSingleNode("Tables")

        If lobjTableDefsNode Is Nothing Then
            lobjTableDefsNode = aobjNode.OwnerDocument.CreateElement("Tables")
            aobjNode.AppendChild(lobjTableDefsNode)
        End If

        Dim lobjChildNode As Xml.XmlNode
        Dim lcol As DataColumn

        'Set row
        For Each lcol In atbl.Columns
            If Not lcol.ExtendedProperties.ContainsKey("Ignore") Then
                If arow.Item(lcol) IsNot Nothing Then
                    If lobjTableDefsNode.SelectSingleNode(lcol.ColumnName) Is Nothing Then
                        If arow.Item(lcol).ToString <> String.Empty Then
                            lobjChildNode = lobjTableDefsNode.OwnerDocument.CreateElement(lcol.ColumnName)
                            lobjChildNode.InnerText = arow.Item(lcol).ToString
                            lobjTableDefsNode.AppendChild(lobjChildNode)
                        End If
                    Else
                        If arow.Item(lcol).ToString = String.Empty Then
                            lobjTableDefsNode.RemoveChild(lobjTableDefsNode.SelectSingleNode(lcol.ColumnName))
                        Else
                            lobjTableDefsNode.SelectSingleNode(lcol.ColumnName).InnerText = arow.Item(lcol).ToString
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts a run by packing the workbook's data tables and related state into a SortedList and
    ''' opening a form of type wdInitializeRetrievals built from it. aintMode is passed through
    ''' unchanged under the "Mode" key.
    ''' </summary>
    Private Sub Execute(ByVal aobjWorkbook As Excel.Workbook, ByVal aintMode As Integer)
        Try
            ' The run exits quietly, with no message, when the object is not initialized or
            ' aobjWorkbook fails ThisWorkbookIsActive.
            If Not Initialized Then Exit Sub
            If Not ThisWorkbookIsActive(aobjWorkbook, True) Then Exit Sub

            'TIR #1330... Template Design Workflow
            If ExcelInEditMode(aobjWorkbook) Then
                System.Windows.Forms.MessageBox.Show(Phrases.MsgExitEditModePrompt, Phrases.MsgCannotExecuteEBMSOption, _
                    System.Windows.Forms.MessageBoxButtons.OK)
                Exit Sub
            End If

            ' SyncAddresses runs before any table is placed in the parameter list, so the form
            ' receives the tables as they stand after that call.
            SyncAddresses(aobjWorkbook)

            ' SortedList.Add throws on a duplicate key, so each key below must stay distinct. The
            ' form reads its inputs by these key names.
            Dim larrParameters As New SortedList
            larrParameters.Add("Source", Sources)
            larrParameters.Add("UpdateSources", UpdateSources)
            larrParameters.Add("Workbook", WorkbookTable)
            larrParameters.Add("Sheets", WorkSheetsTable)
            larrParameters.Add("USIWorkbook", Me)
            larrParameters.Add("Columns", Columns)
            larrParameters.Add("Rows", Rows)
            larrParameters.Add("Cells", Cells)
            ' mobjTableResults is replaced with a new empty list on every run, so results kept
            ' from an earlier run are no longer referenced by this member.
            mobjTableResults = New SortedList
            larrParameters.Add("TableResults", mobjTableResults)
            larrParameters.Add("Tables", TableDefinitions)
            ' Retrievals and TaxDrillDown are likewise reset to new empty tables before being
            ' passed, and the form receives these same instances.
            Retrievals = New DataTable
            larrParameters.Add("Retrievals", Retrievals)
            TaxDrillDown = New DataTable
            larrParameters.Add("TaxDrillDown", TaxDrillDown)
            larrParameters.Add("Updates", Updates)
            larrParameters.Add("OrgCode", OrgCode)
            larrParameters.Add("ThisWorkbook", aobjWorkbook)
            larrParameters.Add("Application", aobjWorkbook.Application)
            larrParameters.Add("GLSecurityCodes", mobjGLSecurity)
            larrParameters.Add("DocInfo", DocInfo)
            larrParameters.Add("Type", [Type])
            larrParameters.Add("Mode", aintMode)

            ' The message texts go in as a nested SortedList under the "Phrases" key rather than
            ' as top-level parameters.
            Dim larrPhrases As New SortedList
            larrPhrases.Add("MissingColReferences", Phrases.MsgMissingColReferences)
            larrPhrases.Add("MissingBookReferences", Phrases.MsgMissingBookReferences)
            larrPhrases.Add("MissingSheetReferences", Phrases.MsgMissingSheetReferences)
            larrPhrases.Add("MissingReferences", Phrases.MsgMissingReferences)
            larrPhrases.Add("Column", Phrases.MsgColumn)
            larrParameters.Add("Phrases", larrPhrases)

            Dim lintResult As Boolean = False
            ' The form is created from larrParameters and then opened through the same
            ' WindowManager instance returned by Ref.
            Dim lfrmExcel As USIExcelBaseForm = WindowManager.Ref().CreateFormForExcelAddin(GetType(wdInitializeRetrievals), larrParameters, lintResult, True, Nothing)
            WindowManager.Ref().OpenWindow(lfrmExcel, False)

        Catch ex As Exception
            ' Any exception from the checks, parameter building or window creation is logged and
            ' not rethrown, so the caller sees a normal return.
            ErrorHandler.LogException(ex, True)
        End Try

    End Sub

    'TIR #1330... Template Design Workflow
    Public Function ExcelInEditMode(ByVal aobjWorkbook As Microsoft.Office.Interop.Excel.Workbook) As Boolean
        'Do not check the cursor mode; there are no detectable dialogs for editing mode
        Return False
    End Function

#End Region


End Class
