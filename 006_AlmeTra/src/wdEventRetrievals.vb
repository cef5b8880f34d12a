' Declares the state of a partial form class derived from USIExcelBaseForm. That state covers its
' Windows Forms and custom controls, the Excel interop objects, the DataTables and flags it keeps
' between calls, a set of source name strings and a table of integer message identifiers. No
' method appears here. Each member is Private, Friend or Const, so the members are reachable only
' inside this class (Private) or its assembly (Friend). Any part of the partial class can read or
' change these fields, so their values persist across calls for the life of the form instance.
Imports System.Reflection
Imports System.Web.Services.Protocols
Imports Microsoft.Office.Interop
Imports Microsoft_Office_Interop_Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports System.Web
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports MicrosoftIntergrationDTOs
Imports AddIns.Constants

Partial Public Class wdEventRetrievals
	Inherits USIExcelBaseForm

	''' <summary>
	''' IContainer is the Windows Forms container type for non-visual components; ImageList and
	''' ToolTip, declared below, are such components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Each control field is declared WithEvents so methods can bind to its events with Handles
	''' clauses; assigning a different object to the field moves those bindings to the new object
	''' and drops them from the old one.
	''' </summary>
	Friend WithEvents panButtons As System.Windows.Forms.Panel
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnApply As System.Windows.Forms.Button
	Friend WithEvents UsiPopup1 As ExcelReportingPopup
	Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
	Friend WithEvents imgCheck As System.Windows.Forms.ImageList
	Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents panAddEdit As System.Windows.Forms.Panel
	Friend WithEvents panSource As System.Windows.Forms.Panel
	Friend WithEvents chkSummary As System.Windows.Forms.CheckBox
	Friend WithEvents lblToAccount As System.Windows.Forms.Label
	''' <summary>
	''' The account and sub-account bounds each come as a From and a To text box, with buttons
	''' numbered 1 and 2 beside them; a range therefore spans two controls that must be read
	''' together.
	''' </summary>
	Friend WithEvents txtAccountFrom As System.Windows.Forms.TextBox
	Friend WithEvents lblFromAccount As System.Windows.Forms.Label
	Friend WithEvents btnSelGLAcct2 As System.Windows.Forms.Button
	Friend WithEvents btnSelSubAcct2 As System.Windows.Forms.Button
	Friend WithEvents txtAccountTo As System.Windows.Forms.TextBox
	Friend WithEvents txtSubAccountFrom As System.Windows.Forms.TextBox
	Friend WithEvents btnSelGlAcct1 As System.Windows.Forms.Button
	Friend WithEvents chkFromSub As System.Windows.Forms.CheckBox
	Friend WithEvents txtSubAccountTo As System.Windows.Forms.TextBox
	Friend WithEvents lblToSubAccount As System.Windows.Forms.Label
	Friend WithEvents btnSelSubAcct1 As System.Windows.Forms.Button
	Friend WithEvents lblToAccountVal As System.Windows.Forms.Label
	Friend WithEvents lblFromAccountVal As System.Windows.Forms.Label
	Friend WithEvents objSplitRetrievals As System.Windows.Forms.Splitter
	''' <summary>
	''' The three USIMultiBox fields share one control type, as do the two USIColorComboBox status
	''' fields and the two USIPopupCalendar end-date fields, which again form From and To pairs.
	''' </summary>
	Friend WithEvents mltType As USIMultiBox
	Friend WithEvents mltClass As USIMultiBox
	Friend WithEvents mltCategory As USIMultiBox
	Friend WithEvents cboStatusTo As USIColorComboBox
	Friend WithEvents cboStatusFrom As USIColorComboBox
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents objEndDateTo As USIPopupCalendar
	Friend WithEvents lblEndDate As System.Windows.Forms.Label
	Friend WithEvents objEndDateFrom As USIPopupCalendar
	Friend WithEvents lblType As System.Windows.Forms.Label
	Friend WithEvents lblClass As System.Windows.Forms.Label
	Friend WithEvents lblCategory As System.Windows.Forms.Label
	Friend WithEvents lblEventDesc As System.Windows.Forms.Label
	Friend WithEvents lblEvent As System.Windows.Forms.Label
	Friend WithEvents cboUseEvent As USIComboBox
	Friend WithEvents lblUseEvent As System.Windows.Forms.Label
	Friend WithEvents objDefaultsSplit As System.Windows.Forms.Splitter
	Friend WithEvents lblFYPVal As System.Windows.Forms.Label
	''' <summary>
	''' cboBegFYP and cboEndFYP form another begin/end pair, matched by the mstrBegFYP and
	''' mstrEndFYP strings declared further down.
	''' </summary>
	Friend WithEvents cboEndFYP As USIComboBox
	Friend WithEvents cboBegFYP As USIComboBox
	Friend WithEvents lblPeriodEntered As System.Windows.Forms.Label
	Friend WithEvents nmkRelPeriod As USINumericMask
	Friend WithEvents nmkRelYear As USINumericMask
	Friend WithEvents lblRelPeriod As System.Windows.Forms.Label
	Friend WithEvents lblSepStatus As System.Windows.Forms.Label

	Private mstrType As String                  'Current Retrieval type
	Private mstrColSource As String             'Column source selected for current retrieval
	Private mstrUseEvent As String              'UseEvent type selected for current retrieval
	''' <summary>
	''' Despite its str prefix, this field is typed Mode, so it holds a Mode value and not text.
	''' </summary>
	Private mstrMode As Mode                    'Current mode (Add or Edit)
	Private mtblRetrievals As DataTable
	Private mtblSources As DataTable            'Table containing the list of available sources for the retrieval type
	Private mtblColumns As DataTable            'Table containing all columns and they're related rows & cells
	Private mtblRows As DataTable               'Table containing all row labels based on (and related to) our columns
	Private mtblCells As DataTable              'Table containing the cell names based on (and related to) our columns & rows
	Private mtblDefaults As DataTable           'Table containing the list of defaults for the retrieval type
	Private mtblIssueDetail As DataTable
	Private mtblResources As DataTable
	Private mtblFormResources As DataTable
	Private mtblDefaultsGrid As DataTable
	Private mtblRetrievalsGrid As DataTable
	Private mtblWorkbook As DataTable
	Private mtblWorkSheets As DataTable
	Private mtblPeriods As DataTable
	Private mintDefaultsSplitter As Integer
	Private mintRetrievalsSplitter As Integer
	Private mblnLoaded As Boolean
	Private mblnSet As Boolean
	Private mblnSummaryAccount As Boolean       '#1683
	Private mblnDataChanged As Boolean
	Private mobjRow As DataRow
	Private mintMaxPeriod As Integer
	''' <summary>
	''' A SortedList keeps its entries ordered by key; its Add method throws on a duplicate key and
	''' on a Nothing key, while assigning through the indexer replaces an existing entry.
	''' </summary>
	Private mobjDocInfo As SortedList           '*3252
	Private mobjType As WorkbookType            '*4263
	Private mstrBegFYP As String                '*4476
	Private mstrEndFYP As String                '#3508
	Private mblnDisableFYP As Boolean           'Disable the FYP in restrictions defaults
	Private mblnAllowGLRetrieval As Boolean     '*4603
	Private mblnGLEnabled As Boolean            '*4603
	Private mblnResourcesLoaded As Boolean      '*4655
	''' <summary>
	''' The workbook and application are WithEvents, so their Excel events can be handled with
	''' Handles clauses; mshActive and mrngActive just below are not, so events on the sheet or
	''' range cannot be bound that way.
	''' </summary>
	Friend WithEvents ThisWorkbook As Microsoft_Office_Interop_Excel.Workbook
	Friend WithEvents ThisApplication As Microsoft_Office_Interop_Excel.Application
	Private mshActive As Microsoft_Office_Interop_Excel.Worksheet
	Private mrngActive As Microsoft_Office_Interop_Excel.Range
	Private mobjUSIWorkbook As USIWorkbook2
	Private mintEvent As Integer
	Private mstrCodeName As String                                          '*5209 - Used to make default section unique to the report.
	Private mblnJobsAndEvents As Boolean                                    '*5256 - Are we using Jobs and Events?
	Private mblnMultiOrgBook As Boolean

#Region "Constants"

	''' <summary>
	''' Most of these strings equal the constant name minus its Con prefix; ConEvent and
	''' ConUtilization instead end in Info, so the literal "Event" is not equal to ConEvent.
	''' </summary>
	Private Const ConOrders As String = "Orders"
	Private Const ConGLAccounts As String = "GLAccounts"
	Private Const ConIssues As String = "Issues"
	Private Const ConReceivables As String = "Receivables"
	Private Const ConEvent As String = "EventInfo"
	Private Const ConUtilization As String = "UtilizationInfo"
	Private Const ConAnalysis As String = "Analysis"

#End Region

	''' <summary>
	''' These maps are non-generic Hashtables: keys and values are Object, so values read back need
	''' a cast, and the indexer returns Nothing for a key that is absent rather than throwing.
	''' </summary>
	Private mobjSourceMap As Hashtable
	Private mobjEvtStatusMap As Hashtable
	Private mobjOrgMap As Hashtable
	Private mobjTransInfoMap As Hashtable

#Region "Message Constants"

	''' <summary>
	''' Message identifiers fall in bands: 101 to 118 for the Mnu names, 140 to 145 for the C1Tbl
	''' names, 150 for the toolbar help, 200 to 231 and 303 to 367 for the rest. Each constant in
	''' the shown list has a distinct value, but the bands have gaps, for example 214, 216, 226 to
	''' 228, 306, 345, 348 and 349.
	''' </summary>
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
	Private Const MsgMnuFileSendSettings As Integer = 113
	Private Const MsgMnuWindow As Integer = 114
	Private Const MsgMnuRecent As Integer = 115
	Private Const MsgMnuRecentAccount As Integer = 116
	Private Const MsgMnuRecentEvent As Integer = 117
	Private Const MsgMnuRecentOrder As Integer = 118

	Private Const MsgC1TblMore As Integer = 140
	Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
	Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
	Private Const MsgC1TblCustomizeReset As Integer = 143
	Private Const MsgC1TblCustomizeCustomize As Integer = 144
	Private Const MsgC1TblMoreMdiChildren As Integer = 145

	Private Const MsgTlbHelp As Integer = 150

	''' <summary>
	''' 200 to 202 sit at the start of the 200 band, ahead of the workbook, sheet, column, row and
	''' cell run that follows at 203 to 207.
	''' </summary>
	Private Const MsgAcceptChanges As Integer = 200
	Private Const MsgSaveChanges As Integer = 201
	Private Const MsgInfoChanged As Integer = 202


	Private Const MsgWorkBook As Integer = 203
	Private Const MsgSheet As Integer = 204
	Private Const MsgColumn As Integer = 205
	Private Const MsgRow As Integer = 206
	Private Const MsgCell As Integer = 207

	Private Const MsgEquals As Integer = 210
	Private Const MsgRange As Integer = 211

	Private Const MsgEvent As Integer = 212
	Private Const MsgAccounts As Integer = 213
	Private Const MsgOrders As Integer = 215

	Private Const MsgFunctions As Integer = 217

	Private Const MsgReceivables As Integer = 218

	Private Const MsgSpreadsheetInformation As Integer = 219

	Private Const MsgJournalEntries As Integer = 220
	Private Const MsgIssue As Integer = 221
	Private Const MsgMeetings As Integer = 222
	Private Const MsgBudgetTransactions As Integer = 223
	Private Const MsgUtilization As Integer = 224
	Private Const MsgAnalysisDefaultLabel As Integer = 225

	''' <summary>
	''' 229 to 231 close the 200 band; the next value, 303, starts the prompt and validation band.
	''' </summary>
	Private Const MsgAll As Integer = 229
	Private Const MsgAttachedEvent As Integer = 230
	Private Const MsgNone As Integer = 231

	Private Const MsgNoSourcePrompt As Integer = 303
	Private Const MsgNoSource As Integer = 304
	Private Const MsgRetrievals As Integer = 305

	Private Const MsgYear As Integer = 307
	Private Const MsgPeriod As Integer = 308

	Private Const MsgRelativeWorkbook As Integer = 309
	Private Const MsgRelativeWorksheet As Integer = 310

	Private Const MsgPrompt As Integer = 311

	''' <summary>
	''' The Use...Invalid names run from 312 to 315, but MsgUseBookingInvalid is far off at 361, so
	''' the set is not one contiguous range.
	''' </summary>
	Private Const MsgUseSourceInvalid As Integer = 312
	Private Const MsgUseEventInvalid As Integer = 313
	Private Const MsgUseYearInvalid As Integer = 314
	Private Const MsgUsePeriodInvalid As Integer = 315
	Private Const MsgInvalidReference As Integer = 316

	''' <summary>
	''' Several prompts sit one below their matching message: 317 and 318 for accounts, 319 and 320
	''' for sub-accounts, 325 and 326 for end dates, and 335 and 336 for periods.
	''' MsgInvalidTransDatePrompt (331) and MsgInvalidBookDateRangePrompt (360) have no such
	''' neighbour.
	''' </summary>
	Private Const MsgInvalidAccountRangePrompt As Integer = 317
	Private Const MsgInvalidAccountRange As Integer = 318

	Private Const MsgInvalidSubAccountRangePrompt As Integer = 319
	Private Const MsgInvalidSubAccountRange As Integer = 320

	Private Const MsgRetrievalSecurity As Integer = 321
	Private Const MsgSecurityRestriction As Integer = 322
	Private Const MsgUser As Integer = 323

	Private Const MsgDefinedByDefault As Integer = 324
	Private Const MsgInvalidEndDateRangePrompt As Integer = 325
	Private Const MsgInvalidDateRange As Integer = 326
	Private Const MsgRestrictEventPrompt As Integer = 327
	Private Const MsgTransactionCriteria As Integer = 328
	Private Const MsgTransactionNotApplicableToSource As Integer = 329
	Private Const MsgNoColumnSource As Integer = 330
	Private Const MsgInvalidTransDatePrompt As Integer = 331
	Private Const MsgOpen As Integer = 332
	Private Const MsgClosed As Integer = 333
	Private Const MsgCurrent As Integer = 334
	Private Const MsgInvalidPeriodRangePrompt As Integer = 335
	Private Const MsgInvalidPeriodRange As Integer = 336
	Private Const MsgEnterBegAndEndRange As Integer = 337

	Private Const MsgPromptAtRuntime As Integer = 338
	Private Const MsgDisabled As Integer = 339
	Private Const MsgAny As Integer = 340

	Private Const MsgEventAccount As Integer = 341
	Private Const MsgEventBillTo As Integer = 342
	Private Const MsgOrderAccount As Integer = 343
	Private Const MsgOrderBillTo As Integer = 344
	Private Const MsgBillable As Integer = 346
	Private Const MsgNonBillable As Integer = 347

	''' <summary>
	''' The class names take seven consecutive values, 350 to 356.
	''' </summary>
	Private Const MsgClassOpen As Integer = 350
	Private Const MsgClassAssignment As Integer = 351
	Private Const MsgClassReserved As Integer = 352
	Private Const MsgClassPrivate As Integer = 353
	Private Const MsgClassInternal As Integer = 354
	Private Const MsgClassAdmin As Integer = 355
	Private Const MsgClassDate As Integer = 356

	Private Const MsgDirect As Integer = 357
	Private Const MsgIndirect As Integer = 358

	''' <summary>
	''' MsgReleased at 359 stands apart from the other status-like names, which run from 364 to 367
	''' after the booking and event ID messages at 360 to 363.
	''' </summary>
	Private Const MsgReleased As Integer = 359
	Private Const MsgInvalidBookDateRangePrompt As Integer = 360
	Private Const MsgUseBookingInvalid As Integer = 361
	Private Const MsgInvalidEventID As Integer = 362
	Private Const MsgEventJobID As Integer = 363
	Private Const MsgActive As Integer = 364
	Private Const MsgWaitlist As Integer = 365
	Private Const MsgHold As Integer = 366
	Private Const MsgCancelled As Integer = 367

#End Region

End Class
