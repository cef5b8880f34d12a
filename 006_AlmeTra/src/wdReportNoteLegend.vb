' Shows a legend of report placeholder tokens, each paired with its description in the current
' dictionary language, for the report chosen by the caller. SetFormData stores the organization
' code and report ID and fixes the window ID. On Load, SetWindowSize sizes the form for that
' report and LoadRows fills fgLegend. BuildPhraseMap supplies the default text behind each phrase
' ID that LookupMessage resolves, and RefreshDictionary rebuilds the rows after the base class
' reloads its text. Both sizing and rows branch on the report ID, so an unset or unknown ID leaves
' the designer size and an empty legend.
Imports Bratelin.Application.AddInManager.UI.WinForms

Public Class wdReportNoteLegend

    Inherits USIExcelBaseForm

    ''' <summary>
    ''' Set only by SetFormData and read by SetWindowSize and LoadRows; only "USIEXL" produces
    ''' legend rows.
    ''' </summary>
    Private mstrReportID As String

    'Phrase IDs
    Const MsgFile As Integer = 100
    Const MsgClose As Integer = 101 '*
    Const MsgEditDictionary As Integer = 102 '*
    Const MsgHelp As Integer = 103 '*
    Const MsgToolHelp As Integer = 104 '*

    Const MsgTodaysDate As Integer = 105
    Const MsgEventStartDate As Integer = 106
    Const MsgEventEndDate As Integer = 107
    Const MsgEventMIDate As Integer = 108
    Const MsgEventMODate As Integer = 109
    Const MsgHeader As Integer = 110
    Const MsgBody As Integer = 111
    Const MsgFooter As Integer = 112
    Const MsgInvoice As Integer = 113
    Const MsgDueDate As Integer = 114
    Const MsgAmount As Integer = 115
    Const MsgTotalAmount As Integer = 116
    Const MsgTab As Integer = 117
    Const MsgBatch As Integer = 118
    Const MsgReference As Integer = 119
    Const MsgAccount As Integer = 120
    Const MsgAccountRef As Integer = 121
    Const MsgInvDate As Integer = 122
    Const MsgGrossAmount As Integer = 123
    Const MsgWithheld As Integer = 124
    Const MsgDiscount As Integer = 125
    Const MsgPayDate As Integer = 126
    Const MsgBankName As Integer = 127
    Const MsgBankAcct As Integer = 128
    Const MsgTransDate As Integer = 129
    Const MsgDaysPastDue As Integer = 130
    Const MsgCurrencySymbol As Integer = 131
    Const MsgOrgCode As Integer = 132
    Const MSgEventID As Integer = 133
    Const MsgFunctionID As Integer = 134
    Const MSgAccountCode As Integer = 135
    Const MsgMeetingID As Integer = 136
    Const MsgIssueSeq As Integer = 137
    Const MsgFiscalYr As Integer = 138
    Const MsgFiscalPeriod As Integer = 139
    Const MsgFYP As Integer = 140
    Const MsgBegFYP As Integer = 141
    Const MsgEndFYP As Integer = 142
    Const MsgQuoteSequence As Integer = 143

    Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every ID that LoadRows looks up is paired here with default English text, and the three menu
    ''' IDs are bound to the File menu items.
    ''' </summary>
    Public Overrides Sub BuildPhraseMap()
        MapMenuControl(MsgFile, mnuBaseMainFile)
        MapMenuControl(MsgEditDictionary, mnuBaseMainFileChangeDictionary)
        MapMenuControl(MsgClose, mnuBaseMainFileClose)

        MapMessage(MsgTodaysDate, "Today's Date")
        MapMessage(MsgEventStartDate, "Event Start Date")
        MapMessage(MsgEventEndDate, "Event End Date")
        MapMessage(MsgEventMIDate, "Event Move-In Date")
        MapMessage(MsgEventMODate, "Event Move-Out Date")
        MapMessage(MsgHeader, "Header")
        MapMessage(MsgBody, "Body")
        MapMessage(MsgFooter, "Footer")

        MapMessage(MsgInvoice, "Invoice Numbers")
        MapMessage(MsgDueDate, "Due Dates")
        MapMessage(MsgAmount, "Amount")
        MapMessage(MsgTotalAmount, "Total Amount")
        MapMessage(MsgTab, "Tab")
        MapMessage(MsgBatch, "Batch Number")
        MapMessage(MsgReference, "Reference Number")
        MapMessage(MsgAccount, "Account Name")
        MapMessage(MsgAccountRef, "Account Reference")
        MapMessage(MsgInvDate, "Due Dates")
        MapMessage(MsgGrossAmount, "Gross Amount")
        MapMessage(MsgWithheld, "Withheld Amount")
        MapMessage(MsgDiscount, "Discount Amount")
        MapMessage(MsgPayDate, "Payment Date")
        MapMessage(MsgBankName, "Bank Name")
        MapMessage(MsgBankAcct, "Bank Account")
        MapMessage(MsgTransDate, "Transaction Date")
        MapMessage(MsgDaysPastDue, "Days Past Due")
        MapMessage(MsgCurrencySymbol, "Currency Symbol")
        MapMessage(MsgOrgCode, "Organization Code")
        MapMessage(MSgEventID, "Event ID")
        MapMessage(MsgFunctionID, "Function ID")
        MapMessage(MSgAccountCode, "Account Code")
        MapMessage(MsgMeetingID, "Meeting ID")
        MapMessage(MsgFiscalYr, "Fiscal Year")
        MapMessage(MsgFiscalPeriod, "Fiscal Period")
        MapMessage(MsgFYP, "FYP")
        MapMessage(MsgBegFYP, "Beginning FYP")
        MapMessage(MsgEndFYP, "Ending FYP")
        MapMessage(MsgQuoteSequence, "Quote Sequence")
    End Sub
    Public Overrides Sub SetFormData(ByVal aobjData As System.Collections.SortedList)
        ' A SortedList indexer returns Nothing for a missing key, so an absent ReportID matches no
        ' Case in LoadRows or SetWindowSize.
        mstrOrgCode = CStr(aobjData("OrgCode"))
        mstrReportID = CStr(aobjData("ReportID"))

        ' The window ID is the same whatever report ID was passed in.
        mstrWindowID = "OA5972"
    End Sub

    Protected Overrides Sub RefreshDictionary()
        ' The base refresh runs first so that the rows rebuilt next read the newly loaded text.
        MyBase.RefreshDictionary()

        LoadRows()
    End Sub
    Private Sub LoadRows()
        With fgLegend
            ' LoadRows runs on Load and again on every dictionary refresh, so without this clear
            ' each refresh would append a second copy of every row.
            .Items.Clear()
            ' "ARE01" and "APE01" are sized by SetWindowSize but have no Case here, so their
            ' legend stays empty.
            Select Case mstrReportID
                Case "USIEXL"
                    ' Each row reads "@Token - description"; with the default phrases this gives
                    ' "@Organization - Organization Code".
                    .Items.Add("@Organization - " & LookupMessage(MsgOrgCode))
                    .Items.Add("@Event - " & LookupMessage(MSgEventID))
                    .Items.Add("@Function - " & LookupMessage(MsgFunctionID))
                    .Items.Add("@Account - " & LookupMessage(MSgAccountCode))
                    .Items.Add("@Meeting - " & LookupMessage(MsgMeetingID))
                    .Items.Add("@FiscalYr - " & LookupMessage(MsgFiscalYr))
                    .Items.Add("@FiscalPeriod - " & LookupMessage(MsgFiscalPeriod))
                    .Items.Add("@FYP - " & LookupMessage(MsgFYP))
                    .Items.Add("@BegFYP - " & LookupMessage(MsgBegFYP))
                    .Items.Add("@EndFYP - " & LookupMessage(MsgEndFYP))
                    .Items.Add("@Quote - " & LookupMessage(MsgQuoteSequence))

            End Select
        End With
    End Sub

    Private Sub SetWindowSize()
        'This procedure sets the size of the window based on the type of report

        MinimumSize = New System.Drawing.Size(208, 144)

        ' An unmatched report ID keeps the designer size, with the 208 by 144 minimum still
        ' applied; "APE01", for example, gives a form 240 wide and 420 high.
        Select Case mstrReportID
            Case "ARE01"
                Height = 320
                Width = 240
            Case "APE01"
                Height = 420
                Width = 240
            Case "USIEXL"
                Height = 420
                Width = 260
        End Select

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub wdReportNoteLegend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sizing comes before filling the rows, and both rely on SetFormData having stored the
        ' report ID before the form loads.
        Call SetWindowSize()
        Call LoadRows()
    End Sub

End Class
