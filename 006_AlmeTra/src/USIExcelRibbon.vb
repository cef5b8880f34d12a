Imports AddIns.Constants
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' The EBMS tab: one button for each WorkbookManager job on the active workbook, the connection
''' button and the definitions found at the selected cell.
''' </summary>
Public Class USIExcelRibbon

    ''' <summary>
    ''' Set by UpdateControls and ANDed into SetEnabledColumnControls. A selection change therefore
    ''' cannot enable the column, row or cell buttons of a workbook that is absent, disabled or
    ''' locked.
    ''' </summary>
    Private mblnWorkbookEnabled As Boolean

    ''' <summary>
    ''' The button labels are the workbook phrases, set before Office reads the ribbon.
    ''' </summary>
    Public Sub New()
        ' The base ribbon needs the factory from Globals before InitializeComponent creates the
        ' controls that the labels below are written to.
        MyBase.New(Globals.Factory.GetRibbonFactory())
        InitializeComponent()
        ' The phrases are loaded once, before any label is read. Nothing else in this class sets
        ' these labels again.
        Dim lobjPhrases As New WorkbookPhrases(String.Empty)
        lobjPhrases.LoadDictionaryPhrases()
        btnWorkbook.Label = lobjPhrases.MsgMnuWorkbook
        btnAll.Label = lobjPhrases.MsgMnuAll
        btnWorksheet.Label = lobjPhrases.MsgMnuWorksheet
        btnColumn.Label = lobjPhrases.MsgMnuColumn
        btnRow.Label = lobjPhrases.MsgMnuRow
        btnCell.Label = lobjPhrases.MsgMnuCell
        btnTable.Label = lobjPhrases.MsgMnuTable
        btnRetrievals.Label = lobjPhrases.MsgMnuRetrievals
        btnRun.Label = lobjPhrases.MsgMnuRun
        btnCellUpdate.Label = lobjPhrases.MsgMnuCellUpdate
        btnUpdate.Label = lobjPhrases.MsgMnuUpdate
        btnCopyWorksheet.Label = lobjPhrases.MsgMnuCopyWorksheet
        btnPasteWorksheet.Label = lobjPhrases.MsgMnuPasteWorksheet
        btnExport.Label = lobjPhrases.MsgMnuExport
        btnImport.Label = lobjPhrases.MsgMnuImport
    End Sub

    Private Sub USIExcelRibbon_Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load
        ' The connection button is shown only while the connection is not yet validated.
        btnConnection.Visible = Not USIOffice.IsConnectionValidated
        ' Passing Nothing disables every job button and empties the selection list until a
        ' workbook is reported.
        UpdateControls(Nothing)
    End Sub

    ''' <summary>
    ''' One handler serves all fifteen job buttons. Each Case matches the sender by reference and
    ''' passes the active workbook to the matching WorkbookManager method.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnWorkbook.Click, btnAll.Click,
        btnWorksheet.Click, btnColumn.Click, btnRow.Click, btnCell.Click, btnTable.Click, btnRetrievals.Click, btnRun.Click,
        btnCellUpdate.Click, btnUpdate.Click, btnCopyWorksheet.Click, btnPasteWorksheet.Click, btnExport.Click, btnImport.Click
        Dim lobjManager As WorkbookManager = Globals.ThisAddIn.WorkbookManager
        Dim lobjWorkbook As Microsoft.Office.Interop.Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Try
            ' With no workbook open there is nothing to act on. Exit Sub inside the Try leaves
            ' without reaching the Catch.
            If lobjWorkbook Is Nothing Then Exit Sub
            ' Select Case True runs only the first Case whose expression is True, that is, the one
            ' naming the clicked button.
            Select Case True
                Case sender Is btnWorkbook : lobjManager.HandleWorkbookDefinitions(lobjWorkbook)
                Case sender Is btnAll : lobjManager.HandleAllDefinitions(lobjWorkbook)
                Case sender Is btnWorksheet : lobjManager.HandleWorksheetDefinitions(lobjWorkbook)
                Case sender Is btnColumn : lobjManager.HandleColumnDefinitions(lobjWorkbook)
                Case sender Is btnRow : lobjManager.HandleRowDefinitions(lobjWorkbook)
                Case sender Is btnCell : lobjManager.HandleCellDefinitions(lobjWorkbook)
                Case sender Is btnTable : lobjManager.HandleTableDefinitions(lobjWorkbook)
                Case sender Is btnRetrievals : lobjManager.HandleRetrievals(lobjWorkbook)
                Case sender Is btnRun : lobjManager.HandleRun(lobjWorkbook)
                Case sender Is btnCellUpdate : lobjManager.HandleCellUpdate(lobjWorkbook)
                Case sender Is btnUpdate : lobjManager.HandleUpdate(lobjWorkbook)
                Case sender Is btnCopyWorksheet : lobjManager.HandleCopyWorksheet(lobjWorkbook)
                Case sender Is btnPasteWorksheet : lobjManager.HandlePasteWorksheet(lobjWorkbook)
                Case sender Is btnExport : lobjManager.HandleExport(lobjWorkbook)
                Case sender Is btnImport : lobjManager.HandleImport(lobjWorkbook)
            End Select
        Catch ex As Exception
            ' Any exception from a job is logged here with the flag True instead of leaving the
            ' click handler.
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    Private Sub btnConnection_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnConnection.Click
        Try
            AddIns.Windows.WindowManager.ShowConnectionSettingsWindow()
            ' The button's visibility is checked again after the settings window returns, so a
            ' sign-in that validates the connection hides the button.
            btnConnection.Visible = Not USIOffice.IsConnectionValidated
        Catch ex As Exception
            ErrorHandler.LogException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The job buttons are enabled only for a loaded workbook that is neither disabled nor locked;
    ''' the selection list shows the definitions found at the active cell.
    ''' </summary>
    Public Sub UpdateControls(ByVal aobjWorkbook As USIWorkbook2)
        ' AndAlso stops at Nothing, so IsEnabled and IsLocked are read only for a real workbook.
        mblnWorkbookEnabled = aobjWorkbook IsNot Nothing AndAlso aobjWorkbook.IsEnabled AndAlso Not aobjWorkbook.IsLocked
        ' Every group except grpConnection follows the workbook state, so the connection button
        ' stays usable without a workbook.
        For Each lobjGroup As RibbonGroup In tabEBMS.Groups
            If lobjGroup IsNot grpConnection Then
                For Each lobjControl As RibbonControl In lobjGroup.Items
                    lobjControl.Enabled = mblnWorkbookEnabled
                Next
            End If
        Next
        ' This overrides the loop's value for the paste button. When aobjWorkbook is Nothing, the
        ' flag is False and AndAlso skips IsWorksheetPasteEnabled.
        btnPasteWorksheet.Enabled = mblnWorkbookEnabled AndAlso aobjWorkbook.IsWorksheetPasteEnabled
        ' The list is cleared before the Nothing check, so no items from an earlier workbook
        ' remain.
        ddSelection.Items.Clear()
        If aobjWorkbook Is Nothing Then Exit Sub
        ' Items are added in DisplayItemList order. Only Text becomes the label; Index is not used
        ' here.
        For Each lobjItem As DisplayItem In aobjWorkbook.DisplayItemList
            Dim lobjDropDownItem As RibbonDropDownItem = Factory.CreateRibbonDropDownItem()
            lobjDropDownItem.Label = lobjItem.Text
            ddSelection.Items.Add(lobjDropDownItem)
        Next
        ddSelection.ScreenTip = aobjWorkbook.DisplayItemToolTip
    End Sub

    ''' <summary>
    ''' Column and row definitions follow a whole-column or whole-row selection (not on Metadata
    ''' workbooks); cell definitions and updates follow a cell selection.
    ''' </summary>
    Public Sub SetEnabledColumnControls(ByVal aenumSelection As ExcelSelectionType, ByVal aenumType As WorkbookType)
        ' For example, a whole-column selection in an enabled Event workbook enables btnColumn and
        ' disables btnRow and btnCell. On a Metadata workbook, both column and row stay disabled.
        btnColumn.Enabled = mblnWorkbookEnabled AndAlso aenumSelection = ExcelSelectionType.Column AndAlso aenumType <> WorkbookType.Metadata
        btnRow.Enabled = mblnWorkbookEnabled AndAlso aenumSelection = ExcelSelectionType.Row AndAlso aenumType <> WorkbookType.Metadata
        btnCell.Enabled = mblnWorkbookEnabled AndAlso aenumSelection = ExcelSelectionType.Cell
        ' Cell update always has the same state as cell definitions.
        btnCellUpdate.Enabled = btnCell.Enabled
    End Sub

    Public Sub DisableConnectionSettings()
        ' Only disables the button; nothing in this class enables it again.
        btnConnection.Enabled = False
    End Sub

    Public Sub EnableRun()
        ' Sets Run on without consulting mblnWorkbookEnabled.
        btnRun.Enabled = True
    End Sub

End Class
