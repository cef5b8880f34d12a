' Declares the state of a form built on USIExcelBaseForm and contains no methods. The state covers
' DataTable fields, string, integer and flag fields, four Hashtable maps, and references to an
' Excel workbook, application, worksheet and range. The workbook and application fields are
' declared WithEvents, so handlers in this class can attach to them with Handles clauses. Integer
' constants give message IDs for menus, toolbar items and a few labels, and the designer section
' declares the form's panels, buttons, grids, group boxes and input controls.
Imports AddIns
Imports System.Reflection
Imports Bratelin.Libraries.Excel.AddIn
Imports System.ComponentModel

Partial Public Class wdGLRetrievals
    Inherits USIExcelBaseForm
#Region "Declarations"
#Region "Member Variables"

	Private mstrType As String
	Private mstrColSource As String
	''' <summary>
	''' Holds a value of AddIns.Constants.WorkbookType, not a string, whatever its prefix suggests.
	''' </summary>
	Private mstrDocType As AddIns.Constants.WorkbookType
	Private mstrMode As Mode
	''' <summary>
	''' Eleven DataTable fields follow, and each stays Nothing until code assigns a table to it.
	''' </summary>
	Private mtblRetrievals As DataTable
	Private mtblSources As DataTable
	Private mtblColumns As DataTable
	Private mtblRows As DataTable
	Private mtblCells As DataTable
	Private mtblDefaults As DataTable
	Private mtblDefaultsGrid As DataTable
	Private mtblRetrievalsGrid As DataTable
	Private mtblWorkbook As DataTable
	Private mtblWorkSheets As DataTable
	Private mtblPeriods As DataTable
	''' <summary>
	''' Integer fields start at zero and Boolean fields start at False until they are assigned.
	''' </summary>
	Private mintDefaultsSplitter As Integer
	Private mintRetrievalsSplitter As Integer
	Private mblnLoaded As Boolean
	Private mblnSet As Boolean
	Private mblnSummaryAccount As Boolean
	Private mblnDataChanged As Boolean
	Private mobjRow As DataRow
	Private mintMaxPeriod As Integer
	Private mintEvent As Integer
	Private mstrInheritedOrg As String
	Private mstrBegFYP As String
	Private mstrEndFYP As String
	Private mstrCodeName As String

	''' <summary>
	''' These three flags default to False, so nothing is disabled or hidden until code sets them.
	''' </summary>
	Private mblnDisableFYP As Boolean
	Private mblnDisableOrg As Boolean
	Private mblnHideEvent As Boolean

	Private mblnValueChanged As Boolean

	''' <summary>
	''' A class-level Const with an explicit Private modifier is fixed at compile time and cannot be
	''' reached outside this class.
	''' </summary>
	Private Const ConAnalysis As String = "Analysis"
	Private Const ConGLAccounts As String = "GLAccounts"
	Private Const ConEvent As String = "EventInfo"
	Private Const ConGeneral As String = "GeneralInfo"
	''' <summary>
	''' Hashtable keys and values are typed Object, so code that reads these maps must cast what it
	''' gets back.
	''' </summary>
	Private mobjSourceMap As Hashtable
	Private mobjEvtStatusMap As Hashtable
	Private mobjOrgMap As Hashtable
	Private mobjTransInfoMap As Hashtable
#End Region
#Region "Message ID's"
	''' <summary>
	''' A class-level Const with no access modifier is Private in VB. The menu-related IDs run from
	''' 101 to 118 in steps of one.
	''' </summary>
	Const MsgMnuFile As Integer = 101
	Const MsgMnuFileSaveSettings As Integer = 102
	Const MsgMnuFileEditDictionary As Integer = 103
	Const MsgMnuFileClose As Integer = 104
	Const MsgMnuHelp As Integer = 105
	Const MsgMnuPopUpHide As Integer = 106
	Const MsgMnuPopUpShow As Integer = 107
	Const MsgMnuPopUpWrapText As Integer = 108
	Const MsgMnuPopUpWrapHeading As Integer = 109
	Const MsgMnuPopUpSort As Integer = 110
	Const MsgMnuPopUpCollapse As Integer = 111
	Const MsgMnuPopUpExpand As Integer = 112
	Const MsgMnuFileSendSettings As Integer = 113
	Const MsgMnuWindow As Integer = 114
	Const MsgMnuRecent As Integer = 115
	Const MsgMnuRecentAccount As Integer = 116
	Const MsgMnuRecentEvent As Integer = 117
	Const MsgMnuRecentOrder As Integer = 118

	''' <summary>
	''' The C1Tbl IDs run from 140 to 145, and the toolbar help ID is 150.
	''' </summary>
	Const MsgC1TblMore As Integer = 140
	Const MsgC1TblCustomizeToolbarOptions As Integer = 141
	Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
	Const MsgC1TblCustomizeReset As Integer = 143
	Const MsgC1TblCustomizeCustomize As Integer = 144
	Const MsgC1TblMoreMdiChildren As Integer = 145
	Const MsgTlbHelp As Integer = 150

	''' <summary>
	''' These three label IDs are 210, 211 and 213.
	''' </summary>
	Const MsgEquals As Integer = 210
	Const MsgRange As Integer = 211
	Const MsgDefinitions As Integer = 213

#End Region
	''' <summary>
	''' With WithEvents, assigning a new object to either field moves any Handles-bound handlers
	''' from the old object to the new one, and setting the field to Nothing detaches them.
	''' </summary>
	Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
	Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application
	''' <summary>
	''' These references are not declared WithEvents, so the class cannot bind Handles clauses to
	''' events of this worksheet or range.
	''' </summary>
	Private mshActive As Microsoft.Office.Interop.Excel.Worksheet
	Private mrngActive As Microsoft.Office.Interop.Excel.Range
	''' <summary>
	''' Typed as USIWorkbook2 and Nothing until assigned.
	''' </summary>
	Private mobjUSIWorkbook As USIWorkbook2

	''' <summary>
	''' Both flags default to False.
	''' </summary>
	Private mblnJobsAndEvents As Boolean
	Private mblnMultiOrgBook As Boolean
#End Region

#Region " Windows Form Designer generated code "

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' The designer controls are Friend WithEvents, so other code in the same assembly can reach
	''' them and this class can handle their events with Handles clauses.
	''' </summary>
	Friend WithEvents panButtons As System.Windows.Forms.Panel
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnApply As System.Windows.Forms.Button
	''' <summary>
	''' This popup and the combo and multi boxes below are AlmeTra types declared alongside the
	''' standard Windows Forms controls.
	''' </summary>
	Friend WithEvents UsiPopup1 As AlmeTra.ExcelReportingPopup
	Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
	Friend WithEvents imgCheck As System.Windows.Forms.ImageList
	Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
	Friend WithEvents panContainer As System.Windows.Forms.Panel
	Friend WithEvents panBottom As System.Windows.Forms.Panel
	Friend WithEvents panTop As System.Windows.Forms.Panel
	Friend WithEvents grdDefaults As System.Windows.Forms.DataGridView
	Friend WithEvents panAddEdit As System.Windows.Forms.Panel
	Friend WithEvents panOther As System.Windows.Forms.Panel
	Friend WithEvents grpGeneral As System.Windows.Forms.GroupBox
	Friend WithEvents lblOrg As System.Windows.Forms.Label
	Friend WithEvents cboOrg As AlmeTra.USIComboBox
	Friend WithEvents chkReverse As System.Windows.Forms.CheckBox
	Friend WithEvents grpSource As System.Windows.Forms.GroupBox
	Friend WithEvents lblUseSource As System.Windows.Forms.Label
	Friend WithEvents lblSource As System.Windows.Forms.Label
	Friend WithEvents cboSource As AlmeTra.USIComboBox
	Friend WithEvents lblGroup As System.Windows.Forms.Label
	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents cboUseSource As AlmeTra.USIComboBox
	Friend WithEvents lblRowDesc As System.Windows.Forms.Label
	Friend WithEvents grpAccount As System.Windows.Forms.GroupBox
	Friend WithEvents chkSummary As System.Windows.Forms.CheckBox
	Friend WithEvents lblToAccount As System.Windows.Forms.Label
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
	Friend WithEvents grpAnalysis As System.Windows.Forms.GroupBox
	Friend WithEvents lblAnalysis9 As System.Windows.Forms.Label
	Friend WithEvents mltAnalysis8 As AlmeTra.USIMultiBox
	Friend WithEvents lblAnalysis8 As System.Windows.Forms.Label
	Friend WithEvents mltAnalysis7 As AlmeTra.USIMultiBox
	Friend WithEvents lblAnalysis7 As System.Windows.Forms.Label
	Friend WithEvents mltAnalysis6 As AlmeTra.USIMultiBox
	Friend WithEvents lblAnalysis6 As System.Windows.Forms.Label
	Friend WithEvents mltAnalysis5 As AlmeTra.USIMultiBox
	Friend WithEvents lblAnalysis5 As System.Windows.Forms.Label
	Friend WithEvents mltAnalysis4 As AlmeTra.USIMultiBox
#End Region
End Class
