<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class USIExcelRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabEBMS = Me.Factory.CreateRibbonTab
        Me.grpConnection = Me.Factory.CreateRibbonGroup
        Me.grpDefinitions = Me.Factory.CreateRibbonGroup
        Me.grpRetrievals = Me.Factory.CreateRibbonGroup
        Me.grpTools = Me.Factory.CreateRibbonGroup
        Me.btnConnection = Me.Factory.CreateRibbonButton
        Me.btnWorkbook = Me.Factory.CreateRibbonButton
        Me.btnAll = Me.Factory.CreateRibbonButton
        Me.btnWorksheet = Me.Factory.CreateRibbonButton
        Me.btnColumn = Me.Factory.CreateRibbonButton
        Me.btnRow = Me.Factory.CreateRibbonButton
        Me.btnCell = Me.Factory.CreateRibbonButton
        Me.btnTable = Me.Factory.CreateRibbonButton
        Me.btnRetrievals = Me.Factory.CreateRibbonButton
        Me.btnRun = Me.Factory.CreateRibbonButton
        Me.btnCellUpdate = Me.Factory.CreateRibbonButton
        Me.btnUpdate = Me.Factory.CreateRibbonButton
        Me.btnCopyWorksheet = Me.Factory.CreateRibbonButton
        Me.btnPasteWorksheet = Me.Factory.CreateRibbonButton
        Me.btnExport = Me.Factory.CreateRibbonButton
        Me.btnImport = Me.Factory.CreateRibbonButton
        Me.ddSelection = Me.Factory.CreateRibbonDropDown
        Me.tabEBMS.Label = "EBMS"
        Me.tabEBMS.Name = "tabEBMS"
        Me.tabEBMS.Groups.Add(Me.grpConnection)
        Me.tabEBMS.Groups.Add(Me.grpDefinitions)
        Me.tabEBMS.Groups.Add(Me.grpRetrievals)
        Me.tabEBMS.Groups.Add(Me.grpTools)
        Me.grpConnection.Items.Add(Me.btnConnection)
        Me.grpConnection.Label = "Connection"
        Me.grpConnection.Name = "grpConnection"
        Me.grpDefinitions.Items.Add(Me.btnWorkbook)
        Me.grpDefinitions.Items.Add(Me.btnAll)
        Me.grpDefinitions.Items.Add(Me.btnWorksheet)
        Me.grpDefinitions.Items.Add(Me.btnColumn)
        Me.grpDefinitions.Items.Add(Me.btnRow)
        Me.grpDefinitions.Items.Add(Me.btnCell)
        Me.grpDefinitions.Items.Add(Me.btnTable)
        Me.grpDefinitions.Label = "Definitions"
        Me.grpDefinitions.Name = "grpDefinitions"
        Me.grpRetrievals.Items.Add(Me.btnRetrievals)
        Me.grpRetrievals.Items.Add(Me.btnRun)
        Me.grpRetrievals.Items.Add(Me.btnCellUpdate)
        Me.grpRetrievals.Items.Add(Me.btnUpdate)
        Me.grpRetrievals.Items.Add(Me.ddSelection)
        Me.grpRetrievals.Label = "Retrievals"
        Me.grpRetrievals.Name = "grpRetrievals"
        Me.grpTools.Items.Add(Me.btnCopyWorksheet)
        Me.grpTools.Items.Add(Me.btnPasteWorksheet)
        Me.grpTools.Items.Add(Me.btnExport)
        Me.grpTools.Items.Add(Me.btnImport)
        Me.grpTools.Label = "Tools"
        Me.grpTools.Name = "grpTools"
        Me.btnConnection.Label = "Connection"
        Me.btnConnection.Name = "btnConnection"
        Me.btnWorkbook.Name = "btnWorkbook"
        Me.btnAll.Name = "btnAll"
        Me.btnWorksheet.Name = "btnWorksheet"
        Me.btnColumn.Name = "btnColumn"
        Me.btnRow.Name = "btnRow"
        Me.btnCell.Name = "btnCell"
        Me.btnTable.Name = "btnTable"
        Me.btnRetrievals.Name = "btnRetrievals"
        Me.btnRun.Name = "btnRun"
        Me.btnCellUpdate.Name = "btnCellUpdate"
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnCopyWorksheet.Name = "btnCopyWorksheet"
        Me.btnPasteWorksheet.Name = "btnPasteWorksheet"
        Me.btnExport.Name = "btnExport"
        Me.btnImport.Name = "btnImport"
        Me.ddSelection.Label = "Selection"
        Me.ddSelection.Name = "ddSelection"
        Me.Name = "USIExcelRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.tabEBMS)
    End Sub

    Friend WithEvents tabEBMS As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpConnection As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpDefinitions As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpRetrievals As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpTools As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnConnection As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnWorkbook As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAll As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnColumn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCell As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnTable As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRetrievals As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRun As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCellUpdate As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnUpdate As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCopyWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnPasteWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnExport As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnImport As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ddSelection As Microsoft.Office.Tools.Ribbon.RibbonDropDown
End Class

Partial Class ThisRibbonCollection

    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub

    Friend ReadOnly Property USIExcelRibbon() As USIExcelRibbon
        Get
            Return Me.GetRibbon(Of USIExcelRibbon)()
        End Get
    End Property
End Class
