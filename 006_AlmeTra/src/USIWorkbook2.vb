' Keeps an Excel workbook's retrieval and definition metadata in in-memory DataTables and exposes
' state flags that the ribbon can bind to through PropertyChanged. Most Handle methods take the
' Excel workbook and either pass it to OpenSpecifications, OpenRetrievals or OpenDefaults, or act
' on the current selection. A copy method stores the selection's metadata rows in mobjCopy and
' sets exactly one paste flag. A paste must come after a copy, because HandleCellPaste reads the
' DataView stored there. Close handling checks the tables for pending changes, marks the workbook
' unsaved and records a custom document property, and save handling clears IsClosing again.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Interop
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports AddIns
Imports AddIns.ADO
Imports AddIns.Misc
Imports AddIns.Constants
Imports System.Web.Services.Protocols


<CLSCompliant(False)>
Partial Public Class USIWorkbook2
    Implements INotifyPropertyChanged

#Region " Private Shared Constants "

    Private Shared ReadOnly TraceLogger As TraceLog = TraceLog.GetCurrentClassInstance(OfficeApplication.Excel)

#End Region

#Region " Private Declarations "
    ''' <summary>
    ''' Supplies the message and caption texts shown in the message boxes below.
    ''' </summary>
    Public WithEvents Phrases As WorkbookPhrases

    Private Property mblnPrompted As Boolean
    Private Property mblnLoading As Boolean
    Private Property mblnNewSpreadsheet As Boolean
    Private Property mobjTableResults As SortedList
    Private Property mobjLabels As SortedList
    Private Property mobjGLSecurity As SortedList
    ''' <summary>
    ''' Holds the most recent copy under the keys BaseRow, BaseCol, Worksheet, RangeName and
    ''' Dataview, and each copy replaces it. It stays Nothing until the first copy.
    ''' </summary>
    Private Property mobjCopy As SortedList
    Private Property mtblSpecs As DataTable
    Private Property mobjRetrievalXML As XmlDocument
    Private Property mblnDataLoaded As Boolean
    Private _mblnIsClosing As Boolean
    Private _mblnDisabled As Boolean
    Private _mblnIsLocked As Boolean
    Private _mstrDocSubject As String
    Private _mblnIsCellPasteEnabled As Boolean
    Private _mblnIsColumnPasteEnabled As Boolean
    Private _mblnIsRowPasteEnabled As Boolean
    Private _mblnIsWorksheetPasteEnabled As Boolean
    Private _mobjDisplayItemList As IList(Of DisplayItem)
    Private _mstrDisplayItemToolTip As String
    Private _mtblCells As DataTable
    Private _mtblColumns As DataTable
    Private _mobjDocInfo As SortedList
    Private _mblnInitialized As Boolean
    ''' <summary>
    ''' These counters are Shared, so all USIWorkbook2 instances in the process share one value of
    ''' each.
    ''' </summary>
    Private Shared _mintNextCell As Integer
    Private Shared _mintNextColumn As Integer
    Private Shared _mintNextRow As Integer
    Private Shared _mintNextTag As Integer
    Private _mtblRetrievals As DataTable
    Private _mtblRows As DataTable
    Private _mtblSources As DataTable
    Private _mtblTableFields As DataTable
    Private _mtblTableDefinitions As DataTable
    Private _mtblTaxDrillDown As DataTable
    Private _mobjType As WorkbookType
    Private _mtblUpdates As DataTable
    Private _mtblUpdateSources As DataTable
    Private _mtblWorkbook As DataTable
    Private _mtblWorkSheets As DataTable
#End Region

#Region " Event Handlers "

    Public Event PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' CallerMemberName fills in the calling property's name when no name is passed, but the
    ''' setters below pass their names explicitly.
    ''' </summary>
    Private Sub RaisePropertyChanged(<CallerMemberName> Optional ByVal astrPropertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(astrPropertyName))
    End Sub

    Public Event WorkbookPhrasesChanged As EventHandler(Of WorkbookPhrasesChangedEventArgs)

#End Region

#Region " Properties "

    Public Property IsClosing As Boolean
        Get
            Return _mblnIsClosing
        End Get
        Set(value As Boolean)
            _mblnIsClosing = value
            RaisePropertyChanged("IsClosing")
        End Set
    End Property

    ''' <summary>
    ''' Inverts _mblnDisabled, which defaults to False, so a new instance reports itself as enabled.
    ''' </summary>
    Public ReadOnly Property IsEnabled As Boolean
        Get
            Return Not _mblnDisabled
        End Get
    End Property

    Public Property IsLocked As Boolean
        Get
            Return _mblnIsLocked
        End Get
        Private Set(value As Boolean)
            _mblnIsLocked = value
            RaisePropertyChanged("IsLocked")
        End Set
    End Property

    Public ReadOnly Property DocumentSubject As String
        Get
            Return _mstrDocSubject
        End Get
    End Property

    ''' <summary>
    ''' Budget, Journal and Forecast workbooks always show update controls, and an Inquiry workbook
    ''' shows them only when its subject is "STK". For example, an Inquiry with subject "GL" returns
    ''' False. While DocumentSubject is still Nothing, the comparison with "STK" is False.
    ''' </summary>
    Public ReadOnly Property ShowUpdateControls As Boolean
        Get
            If Type = WorkbookType.Budget Then
                Return True
            ElseIf Type = WorkbookType.Journal Then
                Return True
            ElseIf Type = WorkbookType.Forecast Then
                Return True
            ElseIf Type = WorkbookType.Inquiry AndAlso DocumentSubject = "STK" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' After either copy method runs, only one of the four paste flags is True: the cell flag after
    ''' a cell copy, or the column flag after a column copy.
    ''' </summary>
    Public Property IsCellPasteEnabled As Boolean
        Get
            Return _mblnIsCellPasteEnabled
        End Get
        Private Set(value As Boolean)
            _mblnIsCellPasteEnabled = value
            RaisePropertyChanged("IsCellPasteEnabled")
        End Set
    End Property

    Public Property IsColumnPasteEnabled As Boolean
        Get
            Return _mblnIsColumnPasteEnabled
        End Get
        Private Set(value As Boolean)
            _mblnIsColumnPasteEnabled = value
            RaisePropertyChanged("IsColumnPasteEnabled")
        End Set
    End Property

    Public Property IsRowPasteEnabled As Boolean
        Get
            Return _mblnIsRowPasteEnabled
        End Get
        Private Set(value As Boolean)
            _mblnIsRowPasteEnabled = value
            RaisePropertyChanged("IsRowPasteEnabled")
        End Set
    End Property

    Public Property IsWorksheetPasteEnabled As Boolean
        Get
            Return _mblnIsWorksheetPasteEnabled
        End Get
        Private Set(value As Boolean)
            _mblnIsWorksheetPasteEnabled = value
            RaisePropertyChanged("IsWorksheetPasteEnabled")
        End Set
    End Property

    Friend Property DisplayItemList As IList(Of DisplayItem)
        Get
            Return _mobjDisplayItemList
        End Get
        Private Set(value As IList(Of DisplayItem))
            _mobjDisplayItemList = value
            RaisePropertyChanged("DisplayItemList")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one raises no PropertyChanged.
    ''' </summary>
    Friend Property DisplayItemToolTip As String
        Get
            Return _mstrDisplayItemToolTip
        End Get
        Private Set(value As String)
            _mstrDisplayItemToolTip = value
        End Set
    End Property

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Rejects a Nothing workbook and creates the eight empty tables that HasChanges reads. The
    ''' retrieval, source, update-source, tax drill-down and spec tables are not created here and
    ''' stay Nothing after construction.
    ''' </summary>
    Public Sub New(ByVal aobjWorkbook As Excel.Workbook)
        If aobjWorkbook Is Nothing Then
            Throw New ArgumentNullException("aobjWorkbook")
        End If

        DisplayItemList = New List(Of DisplayItem)
        mobjGLSecurity = New SortedList
        mobjRetrievalXML = New XmlDocument
        WorkbookTable = New DataTable("Workbook")
        WorkSheetsTable = New DataTable("WorkSheets")
        Columns = New DataTable("Columns")
        Rows = New DataTable("Rows")
        Cells = New DataTable("Cells")
        Updates = New DataTable("Updates")
        TableDefinitions = New DataTable("Tables")
        TableFields = New DataTable("TableFields")
    End Sub

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Same entry point as HandleCellRetrievals, but it passes the scope "ALL" instead of "CELL".
    ''' </summary>
    Public Sub HandleAllDefinitions(ByVal aobjWorkbook As Excel.Workbook)
        OpenSpecifications(aobjWorkbook, "ALL")
    End Sub

    ''' <summary>
    ''' Logs the IsClosing flag and resets it after a save, so the next close starts from False.
    ''' Errors are logged instead of being raised to Excel.
    ''' </summary>
    Public Sub HandleAfterSave(ByVal aobjWorkbook As Excel.Workbook, ByVal Success As Boolean)
        Try
            TraceLogger.TraceVerbose("IsClosing", IsClosing)
            If IsClosing Then
                IsClosing = False
            End If
        Catch ex As Exception
            ErrorHandler.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when WorkbookTable was never built, and otherwise checks the other seven
    ''' tables without a null guard. DataTable.GetChanges returns Nothing when a table has no
    ''' pending changes, which is why each table is checked before HasRows. OrElse stops at the
    ''' first table that has changes.
    ''' </summary>
    Friend Function HasChanges() As Boolean
        If IsNotConstructed(WorkbookTable) Then
            Return False
        End If

        Return (IsConstructed(WorkbookTable.GetChanges()) AndAlso WorkbookTable.GetChanges().HasRows()) OrElse
                (IsConstructed(WorkSheetsTable.GetChanges()) AndAlso WorkSheetsTable.GetChanges().HasRows()) OrElse
                (IsConstructed(Columns.GetChanges()) AndAlso Columns.GetChanges().HasRows()) OrElse
                (IsConstructed(Cells.GetChanges()) AndAlso Cells.GetChanges().HasRows()) OrElse
                (IsConstructed(TableDefinitions.GetChanges()) AndAlso TableDefinitions.GetChanges().HasRows()) OrElse
                (IsConstructed(TableFields.GetChanges()) AndAlso TableFields.GetChanges().HasRows()) OrElse
                (IsConstructed(Rows.GetChanges()) AndAlso Rows.GetChanges().HasRows()) OrElse
                (IsConstructed(Updates.GetChanges()) AndAlso Updates.GetChanges().HasRows())
    End Function

    ''' <summary>
    ''' Sets IsClosing before anything else so that HandleAfterSave can reset it. When changes
    ''' exist, Saved is set to False so Excel treats the workbook as unsaved. The _USISaveChanges
    ''' custom property is then updated or created with the value False. Cancel is forced to False
    ''' only when no exception occurs first, so the close goes ahead on that path.
    ''' </summary>
    Public Sub HandleBeforeClose(ByVal aobjWorkbook As Excel.Workbook, ByRef Cancel As Boolean)
        Try
            IsClosing = True

            If HasChanges() Then
                aobjWorkbook.Saved = False
                Dim lobjProperties As DocumentProperties = DirectCast(aobjWorkbook.CustomDocumentProperties, DocumentProperties)
                If IsConstructed(lobjProperties) Then
                    ' Looks the property up first, so an existing _USISaveChanges is updated
                    ' instead of being added a second time.
                    Dim lobjSaveChanges As DocumentProperty = FindDocumentProperty(lobjProperties, "_USISaveChanges")
                    If IsConstructed(lobjSaveChanges) Then
                        lobjSaveChanges.Value = False
                    Else
                        lobjProperties.Add("_USISaveChanges", False, MsoDocProperties.msoPropertyTypeBoolean, False, Missing.Value)
                    End If
                End If
            End If
            SetApplicationIgnoreRemoteRequests(Globals.ThisAddIn.Application, False)
            Cancel = False
        Catch ex As Exception
            ErrorHandler.LogException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the collection linearly and returns the first property whose name matches, or Nothing
    ''' if none does.
    ''' </summary>
    Friend Shared Function FindDocumentProperty(ByVal aobjProperties As DocumentProperties, ByVal astrName As String) As DocumentProperty
        For Each lobjProperty As DocumentProperty In aobjProperties
            If lobjProperty.Name = astrName Then
                Return lobjProperty
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Narrows the selection to the active cell, then uses that cell's range name as the key into
    ''' Cells. A cell with no name raises a COMException. In that case the user sees a message, and
    ''' any earlier copy stays in place. The DataView is live over Cells, sorted by Sequence and
    ''' limited to current rows, so later edits to Cells show up in the stored copy.
    ''' </summary>
    Public Sub HandleCellCopy(ByVal aobjWorkbook As Excel.Workbook)
        GetActiveCell().Select()
        Dim lstrRangeName As String
        Dim lobjRange As Excel.Range = GetActiveCell()
        Dim lobjDataView As DataView

        Try
            lstrRangeName = DirectCast(lobjRange.Name, Excel.Name).Name
            lobjDataView = New DataView(Cells, "ID = '" & lstrRangeName & "'", "Sequence", DataViewRowState.CurrentRows)
        Catch ex As COMException
            MessageBox.Show(Phrases.MsgNoRetrievalsInCell, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
            Exit Sub
        End Try

        Try
            'Store the copy in memory
            mobjCopy = New SortedList
            ' BaseRow and BaseCol record where the copy came from on the source sheet.
            mobjCopy.Add("BaseRow", lobjRange.Row)
            mobjCopy.Add("BaseCol", lobjRange.Column)
            mobjCopy.Add("Worksheet", GetCodeName(aobjWorkbook.ActiveSheet))
            mobjCopy.Add("RangeName", lstrRangeName)
            mobjCopy.Add("Dataview", lobjDataView)

            IsCellPasteEnabled = True
            IsColumnPasteEnabled = False
            IsRowPasteEnabled = False
            IsWorksheetPasteEnabled = False
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Public Sub HandleCellDefinitions(ByVal aobjWorkbook As Excel.Workbook)
        OpenRetrievals(aobjWorkbook, True)
    End Sub

    ''' <summary>
    ''' Refreshes addresses first, then splits the selection address on commas into its areas. For
    ''' example, "$A$1:$B$2,$D$4" gives two areas holding five cells in all. In this loop,
    ''' lblnCreateCell = True means the cell is skipped. A False value means every copied row is
    ''' recreated through GetNewCell at that cell's row and column.
    ''' </summary>
    Public Sub HandleCellPaste(ByVal aobjWorkbook As Excel.Workbook)
        Dim lstrCurrentCell As String

        Dim lobjRange As Excel.Range
        Dim lobjCell As Excel.Range
        Dim lintCellIndex As Integer
        Dim lblnCreateCell As Boolean
        Dim lobjCopyCellRow As DataRowView
        Dim lobjCopyCellTable As DataView = Nothing
        Dim lstrBaseCell As String = Nothing

        Call SyncAddresses(aobjWorkbook)

        Try
            Dim lstrAddresses() As String = GetSelection().Address().Split(Chr(44))

            ' If nothing has been copied yet, mobjCopy is Nothing, and the resulting exception is
            ' caught and logged at the end of the method.
            lobjCopyCellTable = DirectCast(mobjCopy.Item("Dataview"), DataView)
            ' With an empty copy, lstrBaseCell stays Nothing, so every named target cell is
            ' treated as different from the source and triggers the prompt.
            If lobjCopyCellTable.Count > 0 Then
                lstrBaseCell = lobjCopyCellTable(0)("ID")
            End If

            For Each lstrAddress In lstrAddresses
                lobjRange = CType(aobjWorkbook.ActiveSheet, Excel.Worksheet).Range(lstrAddress)

                For lintCellIndex = 1 To lobjRange.Cells.Count
                    lobjCell = lobjRange.Cells.Item(lintCellIndex)

                    lblnCreateCell = False

                    Try
                        lstrCurrentCell = DirectCast(lobjCell.Name, Excel.Name).Name

                        ' A named cell other than the source asks for confirmation. Yes deletes
                        ' its existing retrievals and pastes, No skips it, and the source cell
                        ' itself is always skipped. An unnamed cell throws here, keeps the flag
                        ' False and so receives the paste without a prompt.
                        If lstrBaseCell <> lstrCurrentCell Then
                            'Determine if current cell contains retrievals
                            'This will invoke an error if no retrievals exist.
                            If MessageBox.Show(Phrases.MsgFollowingRangeContainsRetrievals & ": " & lobjCell.Address() & ". " & Phrases.MsgPastingRetrievalsDeleteExisting & " " & Phrases.MsgContinue, Phrases.MsgWarning, MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                'delete existing cell retrievals
                                For Each lobjRow In Cells.Select("ID = '" & lstrCurrentCell & "'")
                                    ' The state check keeps a row that is already deleted from
                                    ' being deleted a second time.
                                    If lobjRow.RowState <> DataRowState.Deleted Then
                                        lobjRow.Delete()
                                    End If
                                Next
                            Else
                                lblnCreateCell = True
                            End If
                        Else
                            lblnCreateCell = True
                        End If
                    Catch ex As COMException
                        lstrCurrentCell = ""
                    End Try

                    If Not lblnCreateCell Then
                        For Each lobjCopyCellRow In lobjCopyCellTable
                            GetNewCell(aobjWorkbook, Me, Cells, lobjCell.Row, lobjCell.Column, "CELL", lobjCopyCellRow.Row)
                        Next 'Cell
                    End If
                Next
            Next 'lstrAddress

        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Public Sub HandleCellRetrievals(ByVal aobjWorkbook As Excel.Workbook)
        OpenSpecifications(aobjWorkbook, "CELL")
    End Sub

    ''' <summary>
    ''' Works on the whole column under the active cell and uses the column's range name as the key
    ''' into Columns. A column with no name shows a message and leaves the previous copy in place.
    ''' ToTable takes a snapshot, so unlike a cell copy, later edits to Columns do not change what
    ''' is pasted.
    ''' </summary>
    Public Sub HandleColumnCopy(ByVal aobjWorkbook As Excel.Workbook)

        Dim lobjRange As Excel.Range = Nothing
        Dim lstrRangeName As String
        Dim lobjRegex As New Regex("^[0-9@\\]+$")
        Dim lobjChar As Char
        Dim lintColumn As Integer
        Dim lobjDataView As DataView

        Try
            lintColumn = GetActiveCell().Column
            lobjRange = CType(aobjWorkbook.ActiveSheet, Excel.Worksheet).Columns(lintColumn)
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
            Exit Sub
        End Try

        Try
            lstrRangeName = DirectCast(lobjRange.Name, Excel.Name).Name
            lobjDataView = New DataView(Columns, "ID = '" & lstrRangeName & "'", "", DataViewRowState.CurrentRows).ToTable().DefaultView
        Catch COMException As COMException
            MessageBox.Show(Phrases.MsgNoDefinitionsInColumn, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
            Exit Sub
        End Try
        Try
            ' Rejects any selection whose address contains a digit, '@' or backslash. For example,
            ' "$C:$C" passes, while "$C$3" or "$3:$3" is refused, so only whole-column selections
            ' can be copied.
            For Each lobjChar In GetSelection().Address()
                If lobjRegex.IsMatch(lobjChar) Then
                    MessageBox.Show(Phrases.MsgCopyRangeContainsRowsOrCells, Phrases.MsgInvalidRange, MessageBoxButtons.OK)
                    Exit Sub
                End If
            Next

            'Store the copy in memory
            mobjCopy = New SortedList
            ' BaseRow comes from the active cell, not from the column range, so it records the row
            ' the user clicked.
            mobjCopy.Add("BaseRow", GetActiveCell().Row)
            mobjCopy.Add("BaseCol", GetActiveCell().Column)
            mobjCopy.Add("Worksheet", GetCodeName(aobjWorkbook.ActiveSheet))
            mobjCopy.Add("RangeName", lstrRangeName)
            mobjCopy.Add("Dataview", lobjDataView)

            IsCellPasteEnabled = False
            IsColumnPasteEnabled = True
            IsRowPasteEnabled = False
            IsWorksheetPasteEnabled = False
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the default settings that apply to columns.
    ''' </summary>
    Public Sub HandleColumnDefinitions(ByVal aobjWorkbook As Excel.Workbook)
        OpenDefaults(aobjWorkbook, AddIns.Constants.Defaults.Columns)
    End Sub

#End Region

End Class
