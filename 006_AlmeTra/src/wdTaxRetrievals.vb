' Declares the state of a Windows form built on USIExcelBaseForm: integer message ids for its
' menu, toolbar and prompt text, form-level data tables and lookup hashtables, Excel workbook and
' application references that raise events, and the designer's control fields. Construction runs
' the base constructor and then InitializeComponent, so the controls exist only once New has
' returned. On explicit disposal the form releases its component container and clears the tooltip
' before handing off to the base class.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports USIWinScrollBars.Scroll
Imports MicrosoftIntergrationDTOs


Partial Public Class wdTaxRetrievals
    Inherits USIExcelBaseForm

#Region "Enums and Constants"

#Region "Constants"

    ' Popup menu constants
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileSaveSettings As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileClose As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuPopUpHide As Integer = 106
    Private Const MsgMnuPopUpShow As Integer = 107
    Private Const MsgMnuPopUpWrapText As Integer = 108
    Private Const MsgMnuPopUpWrapHeading As Integer = 109
    Private Const MsgMnuPopUpSort As Integer = 110
    Private Const MsgMnuPopUpCollapse As Integer = 111
    Private Const MsgMnuPopUpExpand As Integer = 112
    Private Const MsgMnuWindow As Integer = 114
    Private Const MsgMnuRecent As Integer = 115
    Private Const MsgMnuRecentAccount As Integer = 116
    Private Const MsgMnuRecentEvent As Integer = 117
    Private Const MsgMnuRecentOrder As Integer = 118

    ' Windows constants
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145

    ' Toolbar constants
    Private Const MsgTlbHelp As Integer = 150

    ' General messages
    Private Const MsgAcceptChanges As Integer = 200
    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgWorkBook As Integer = 203
    Private Const MsgSheet As Integer = 204
    Private Const MsgColumn As Integer = 205
    Private Const MsgRow As Integer = 1007 ' the add-in's phrase ids (ExcelReportingDictionary), read by USIOffice.Phrases
    Private Const MsgCell As Integer = 1008

    Private Const MsgReceivables As Integer = 216
    Private Const MsgSpreadsheetInformation As Integer = 217
    Private Const MsgJournalEntries As Integer = 218
    Private Const MsgPayables As Integer = 219
    Private Const MsgGeneralLedgerBalances As Integer = 220
    Private Const MsgCashBook As Integer = 221
    Private Const MsgInvoiceDetail As Integer = 222
    Private Const MsgJournalEntriesTax As Integer = 223

    Private Const MsgAnalysisDefaultLabel As Integer = 250
    Private Const MsgAll As Integer = 251
    Private Const MsgNone As Integer = 252

    Private Const MsgRetrievals As Integer = 1028
    Private Const MsgInvalidAccountRangePrompt As Integer = 317
    Private Const MsgInvalidSubAccountRangePrompt As Integer = 319

    Private Const MsgRetrievalSecurity As Integer = 321
    Private Const MsgSecurityRestriction As Integer = 322
    Private Const MsgUser As Integer = 323
    Private Const MsgDefinedByDefault As Integer = 324
    Private Const MsgInvalidEntry As Integer = 326
    Private Const MsgInvalidDatePrompt As Integer = 332
    Private Const MsgInvalidDateRangePrompt As Integer = 333

#End Region

#End Region

#Region "Private variables"

    ''' <summary>
    ''' Typed as Mode despite the str prefix, so it holds a Mode value, not text.
    ''' </summary>
    Private mstrMode As Mode

    ''' <summary>
    ''' These DataTable fields are Nothing until a table is assigned, so any code that reads them
    ''' before then gets Nothing rather than an empty table.
    ''' </summary>
    Private mtblRetrievals As System.Data.DataTable
    Private mtblSources As System.Data.DataTable
    Private mtblRows As System.Data.DataTable
    Private mtblCells As System.Data.DataTable
    Private mtblWorkbook As System.Data.DataTable
    Private mtblWorkSheets As System.Data.DataTable

    Private mintDefaultsSplitter As Integer
    Private mblnLoaded As Boolean
    Private mblnSummaryAccount As Boolean
    Private mblnDataChanged As Boolean

    Private mobjRow As DataRow
    ''' <summary>
    ''' Both dates hold the Date type's default minimum value until they are assigned.
    ''' </summary>
    Private mdatBegDate As Date
    Private mdatEndDate As Date
    Private mblnDisableDates As Boolean

    '-= Multi-Org
    Private mblnMultiOrgBook As Boolean

    ''' <summary>
    ''' Declared WithEvents, so assigning a new workbook or application detaches the handlers from
    ''' the previous object and attaches them to the new one, and setting Nothing stops the events.
    ''' </summary>
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application

    '-Code Modification Start
    Private mshActive As Worksheet
    Private mrngActive As Range
    Private mobjUSIWorkbook As USIWorkbook2
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string methods called on it before any
    ''' assignment do not throw.
    ''' </summary>
    Private mstrCodeName As String = String.Empty
    '-Code Modification End

    '-= Taxes Variable
    Private mtblTaxCodes As System.Data.DataTable
    Private mtblDefaultsGrid As System.Data.DataTable

    '-= For the Batch Manager
    Private mtblRetrievalsGrid As System.Data.DataTable

    '- Lookup tables
    Private mobjSourceMap As Hashtable
    ''' <summary>
    ''' Like mobjSourceMap above, these maps are non-generic Hashtables, so their keys and values
    ''' come back as Object and must be cast where they are used.
    ''' </summary>
    Private mobjEvtStatusMap As Hashtable
    Private mobjOrgMap As Hashtable
    Private mobjTransInfoMap As Hashtable

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Descripción: Variable requerida para el Diseñador de Windows Forms.
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    ''' <summary>
    ''' The controls are Friend WithEvents, so handlers can bind to them with Handles clauses and
    ''' other code in the same assembly can reach them.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents GarsazaPopup1 As ExcelReportingPopup
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents imgCheck As System.Windows.Forms.ImageList
    Friend WithEvents panContainer As System.Windows.Forms.Panel
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents grpSource As System.Windows.Forms.GroupBox
    Friend WithEvents panDataSource As System.Windows.Forms.Panel
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents panHeader As System.Windows.Forms.Panel
    Friend WithEvents grpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents cboUserCode As AlmeTra.USIComboBox

    ''' <summary>
    ''' MyBase.New must run first so the base form is set up before InitializeComponent creates and
    ''' places the controls; any setup that touches a control belongs after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are disposed only on an explicit Dispose; on the finalizer path,
        ' where disposing is False, they are left alone because they may already have been
        ' finalized.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' This runs only on an explicit Dispose. It comes before MyBase.Dispose so the tooltip's
        ' links to this form's controls are dropped before the base class releases the form.
        If disposing Then objToolTip.RemoveAll()
        ' The base Dispose runs on both the explicit and the finalizer path, so the base class
        ' always gets to release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
