' Partial definition of the wdEventDefaults form, built on USIExcelBaseForm, that sets up the
' designer constructor, a disposal routine, the control fields and the form's working state. That
' state includes DataTables for workbook, worksheet, column, row, cell, default, period and source
' data, along with an Excel workbook and application held WithEvents so their events can reach
' this form. The ReloadDefaults event is declared here for outside listeners. The integer message
' constants fall into numbered blocks by name: menus 101–111, toolbar customization 140–145,
' toolbar items 150–151, and prompts from 201 up.
Partial Public Class wdEventDefaults
    Inherits USIExcelBaseForm

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The base form is built first, then InitializeComponent creates the controls and stores them
    ''' in the WithEvents fields, so any Handles clauses are wired only from that point on.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added nothing that needs a container, so it
        ' is disposed only when it exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' A tab page that has been taken out of tabMain is no longer one of its child controls, so
        ' disposing tabMain would not dispose it. Putting tabGL back first lets it be disposed
        ' along with the other pages.
        If disposing AndAlso tabMain.TabPages.Contains(tabGL) = False Then
            tabMain.TabPages.Add(tabGL)
        End If
        ' The same step is repeated for tabUtilization so that both pages that can be detached are
        ' back in the control tree before disposal.
        If disposing AndAlso tabMain.TabPages.Contains(tabUtilization) = False Then
            tabMain.TabPages.Add(tabUtilization)
        End If
        ' The base Dispose runs last because it disposes tabMain and its pages. If it ran first,
        ' the Add calls above would act on controls that are already disposed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a WithEvents field hooks up every Handles clause for that control, and assigning a
    ''' new value moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents imgToolbar As System.Windows.Forms.ImageList
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents chkDelete As System.Windows.Forms.CheckBox
    Friend WithEvents chkContainsRowDesc As System.Windows.Forms.CheckBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblClass As System.Windows.Forms.Label
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents lblEventID As System.Windows.Forms.Label
    Friend WithEvents lblEndDate As System.Windows.Forms.Label
    Friend WithEvents lblSep2 As System.Windows.Forms.Label
    Friend WithEvents lblSep3 As System.Windows.Forms.Label
    ''' <summary>
    ''' The two status combos are of type USIColorComboBox, and their names suggest they bound a
    ''' From–To status range.
    ''' </summary>
    Friend WithEvents cboStatusTo As USIColorComboBox
    Friend WithEvents cboStatusFrom As USIColorComboBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    ''' <summary>
    ''' objEndDateTo is a USIPopupCalendar, which is a different control type from the standard
    ''' TextBox and Label fields above.
    ''' </summary>
    Friend WithEvents objEndDateTo As USIPopupCalendar

#End Region

#Region " Global Variables "
    ''' <summary>
    ''' This form-level state is private and is shared by the form's methods for the whole life of
    ''' the form.
    ''' </summary>
    Private mstrCode As String
    Private mstrMode As Mode
    Private mblnLoaded As Boolean
    Private mblnFromRetrievals As Boolean
    ''' <summary>
    ''' The separate DataTables for workbook, worksheets, columns, rows and cells keep each level of
    ''' spreadsheet data in its own table.
    ''' </summary>
    Private mtblWorkbook As DataTable
    Private mtblWorksheets As DataTable
    Private mtblColumns As DataTable
    Private mtblRows As DataTable
    Private mtblCells As DataTable
    ''' <summary>
    ''' SortedList keeps its entries ordered by key, so iterating mobjPrompt returns them in key
    ''' order and not in insertion order.
    ''' </summary>
    Private mobjPrompt As SortedList
    ''' <summary>
    ''' GetType() returns the runtime type, so a derived form in another namespace gets its own
    ''' prefix. For this class the value is "AlmeTra.", with the trailing dot already added so a
    ''' type name can be appended directly.
    ''' </summary>
    Private mstrNameSpace As String = Me.GetType().Namespace & "."
    Private mstrCodeName As String
    Private mstrRangeName As String
    ''' <summary>
    ''' mtblDefaults and mtblLoadDefaults are declared as separate tables, so two sets of default
    ''' data can be kept apart.
    ''' </summary>
    Private mtblDefaults As DataTable
    Private mtblPeriods As DataTable
    Private mtblSources As DataTable
    Private mtblLoadDefaults As DataTable
    ''' <summary>
    ''' mobjRow holds a single DataRow reference, and it stays Nothing until code assigns it.
    ''' </summary>
    Private mobjRow As DataRow
    Private mintMaxPeriod As Integer
    Private mintEvent As Integer
    Private mobjType As AddIns.Constants.WorkbookType
    Private mobjDocInfo As SortedList
    ''' <summary>
    ''' A Hashtable gives no ordering guarantee, unlike the SortedList fields, so any code that
    ''' needs sheet names in order must sort them itself.
    ''' </summary>
    Private mobjSheetNames As Hashtable
    Private mblnDisableFYP As Boolean
    Private mblnDisableOrg As Boolean
    Private mblnAllowGLRetrieval As Boolean
    Private mstrBegFYP As String
    Private mstrEndFYP As String
    Private mblnEnableGL As Boolean
    ''' <summary>
    ''' Because these Excel interop references are declared WithEvents, assigning a workbook or
    ''' application attaches this form's Handles methods to its events, and setting the field to
    ''' Nothing detaches them.
    ''' </summary>
    Friend WithEvents ThisWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Friend WithEvents ThisApplication As Microsoft.Office.Interop.Excel.Application
    ''' <summary>
    ''' mrngRange and mshSheet are typed Excel interop references, separate from the workbook and
    ''' application fields, and they raise no events into the form.
    ''' </summary>
    Private mrngRange As Microsoft.Office.Interop.Excel.Range
    Private mshSheet As Microsoft.Office.Interop.Excel.Worksheet
    Private mobjUSIWorkbook As USIWorkbook2
    Private mstrUseValue As String
    Private mblnJobsAndEvents As Boolean
#End Region

#Region " Events "
    ''' <summary>
    ''' Raising ReloadDefaults calls every handler that has subscribed, passing the USIEventHandler
    ''' arguments.
    ''' </summary>
    Public Event ReloadDefaults As USIEventHandler
#End Region

#Region " Constants "
    ''' <summary>
    ''' These values are integer identifiers, not display text. Each block uses consecutive numbers,
    ''' which keeps related messages together.
    ''' </summary>
    Private Const MsgMnuFile As Integer = 101
    Private Const MsgMnuFileClose As Integer = 102
    Private Const MsgMnuFileEditDictionary As Integer = 103
    Private Const MsgMnuFileSaveSettings As Integer = 104
    Private Const MsgMnuHelp As Integer = 105
    Private Const MsgMnuFileSendSettings As Integer = 106
    Private Const MsgMnuWindow As Integer = 107
    Private Const MsgMnuRecent As Integer = 108
    Private Const MsgMnuRecentAccount As Integer = 109
    Private Const MsgMnuRecentEvent As Integer = 110
    Private Const MsgMnuRecentOrder As Integer = 111
    Private Const MsgC1TblMore As Integer = 140
    Private Const MsgC1TblCustomizeToolbarOptions As Integer = 141
    Private Const MsgC1TblCustomizeAddRemoveItems As Integer = 142
    Private Const MsgC1TblCustomizeReset As Integer = 143
    Private Const MsgC1TblCustomizeCustomize As Integer = 144
    Private Const MsgC1TblMoreMdiChildren As Integer = 145
    Private Const MsgTlbHelp As Integer = 150
    Private Const MsgTlbEvents As Integer = 151
    ''' <summary>
    ''' The prompt messages start at 201 and continue without gaps up to 231.
    ''' </summary>
    Private Const MsgSaveChanges As Integer = 201
    Private Const MsgInfoChanged As Integer = 202
    Private Const MsgUseWorkBook As Integer = 203
    Private Const MsgUseSheet As Integer = 204
    Private Const MsgPrompt As Integer = 205
    Private Const MsgUseBelow As Integer = 206
    Private Const MsgAll As Integer = 207
    Private Const MsgDefaults As Integer = 208
    Private Const MsgDisable As Integer = 209
    Private Const MsgAttachedEvent As Integer = 210
    Private Const MsgSaveChangesFirst As Integer = 211
    Private Const MsgEvent As Integer = 219
    Private Const MsgAccounts As Integer = 220
    Private Const MsgActual As Integer = 221
    Private Const MsgOrdered As Integer = 222
    Private Const MsgForecasted As Integer = 223
    Private Const MsgFunctions As Integer = 224
    Private Const MsgReceivables As Integer = 225
    Private Const MsgSpreadsheetInformation As Integer = 226
    Private Const MsgJournalEntries As Integer = 227
    Private Const MsgIssue As Integer = 228
    Private Const MsgMeetings As Integer = 229
    Private Const MsgBudgetTransactions As Integer = 230
    Private Const MsgUtilization As Integer = 231
    ''' <summary>
    ''' A second block runs from 250 to 298. Most of these names refer to invalid input or to items
    ''' being referenced.
    ''' </summary>
    Private Const MsgInvalidYearPrompt As Integer = 250
    Private Const MsgInvalidPeriod As Integer = 251
    Private Const MsgInvalidPeriodPrompt As Integer = 252
    Private Const MsgColumn As Integer = 253
    Private Const MsgWorkbook As Integer = 254
    Private Const MsgWorksheet As Integer = 255
    Private Const MsgUseOrgInvalid As Integer = 256
    Private Const MsgUsePeriodInvalid As Integer = 257
    Private Const MsgInvalidReference As Integer = 258
    Private Const MsgCell As Integer = 259
    Private Const MsgWorkBookReferencedPrompt As Integer = 260
    Private Const MsgWorkBookReferenced As Integer = 261
    Private Const MsgCells As Integer = 262
    Private Const MsgWorksheets As Integer = 263
    Private Const MsgColumns As Integer = 264
    Private Const MsgWorkSheetReferencedPrompt As Integer = 265
    Private Const MsgColumnReferencedPrompt As Integer = 266
    Private Const MsgDefinitions As Integer = 267
    Private Const MsgEventInfoBelow As Integer = 268
    Private Const MsgInvalidStatusRange As Integer = 269
    Private Const MsgInvalidStatusRangePrompt As Integer = 270
    Private Const MsgInvalidPeriodRangePrompt As Integer = 271
    Private Const MsgInvalidPeriodRange As Integer = 272
    Private Const MsgInvalidEventDatePrompt As Integer = 273
    Private Const MsgInvalidDate As Integer = 274
    Private Const MsgInvalidEventDateRangePrompt As Integer = 275
    Private Const MsgInvalidDateRange As Integer = 276
    Private Const MsgInvalidEventID As Integer = 277
    Private Const MsgInvalidEventPrompt As Integer = 278
    Private Const MsgRestrictEventPrompt As Integer = 279
    Private Const MsgUseTransInfoInvalid As Integer = 280
    Private Const MsgRows As Integer = 281
    Private Const MsgTransactionCriteria As Integer = 282
    Private Const MsgTransactionNotApplicableToSource As Integer = 283
    Private Const MsgSelectOrganization As Integer = 284
    Private Const MsgPromptAtRuntime As Integer = 285
    Private Const MsgEnterBegAndEndRange As Integer = 286
    ''' <summary>
    ''' The values 287 to 292 form a run of status-style names: current, open, closed, direct,
    ''' indirect and released.
    ''' </summary>
    Private Const MsgCurrent As Integer = 287
    Private Const MsgOpen As Integer = 288
    Private Const MsgClosed As Integer = 289
    Private Const MsgDirect As Integer = 290
    Private Const MsgIndirect As Integer = 291
    Private Const MsgReleased As Integer = 292
    Private Const MsgInvalidBookDatePrompt As Integer = 293
    Private Const MsgInvalidBookDateRangePrompt As Integer = 294
    Private Const MsgBookingInformationBelow As Integer = 295
    Private Const MsgUseBookingInfoInvalid As Integer = 296
    Private Const MsgNone As Integer = 297
    ''' <summary>
    ''' At 298, MsgEventJobID is the highest identifier declared in this form.
    ''' </summary>
    Private Const MsgEventJobID As Integer = 298
#End Region

End Class
