''' <summary>
''' Phrase ids by name for the search windows (also read as PhraseId and LongPhrases). The names
''' the Outlook dictionary already declares are inherited; the rest point at the ids they mean.
''' </summary>
Public NotInheritable Class Phrase
    Inherits AddIns.Dictionary.OutlookDictionary

    ''' <summary>
    ''' Each alias is a compile-time constant equal to an id the inherited dictionary declares, so a
    ''' lookup by either name returns the same text. The names on the right must themselves be
    ''' constants for these lines to compile.
    ''' </summary>
    Public Const AbbvSpace As Integer = Abbreviated
    Public Const BillToAccountLabel As Integer = BillTo
    Public Const DateRangeIsInvalidMessage As Integer = PleaseSpecifyDatesMeetings
    Public Const EventLabel As Integer = [Event]
    ''' <summary>
    ''' FixInvalidDate, Message, NothingSelected, SelectOpportunity and Validation all equal the id
    ''' PostMeetingWindow looks up for its message box caption, so all five read the same text.
    ''' </summary>
    Public Const FixInvalidDate As Integer = BratelinOutlookAddin
    Public Const InvalidDateRange As Integer = PleaseEnterValidInvoiceDateRange
    Public Const InvoiceDateLabel As Integer = InvoiceDate
    Public Const InvoiceLabel As Integer = Invoice
    Public Const InvoiceWindowInstructions As Integer = SearchForInvoiceHeader
    Public Const Message As Integer = BratelinOutlookAddin
    Public Const MustIsntSelected As Integer = PleaseSelectAnOpportunity
    Public Const NoInvoiceSelected As Integer = PleaseSelectInvoice
    Public Const NoRowSelected As Integer = PleaseSelectAMeeting
    Public Const NothingSelected As Integer = BratelinOutlookAddin
    Public Const OpportunityLookup As Integer = SearchForOpportunityTitle
    Public Const OpportunityRepresentative As Integer = Salesperson
    Public Const OpportunitySearchHeader As Integer = SelectOpportunityHeader
    Public Const OpportunityStatus As Integer = Status
    Public Const OutlookAddInMeetingSearchLabel As Integer = SelectMeetingHeader
    Public Const PleaseSearchForContract As Integer = SelectContractHeader
    Public Const PleaseSelectAnItem As Integer = PleaseSelectAContract
    Public Const PrimaryAddress As Integer = Address
    Public Const ProjectName As Integer = Project
    Public Const ProjectSearchPrompt As Integer = SelectProjectHeader
    Public Const SearchForInvoice As Integer = SearchForInvoiceTitle
    Public Const SearchForMeeting As Integer = SearchForMeetingsTitle
    Public Const SearchForProject As Integer = SearchForProjectsTitle
    ''' <summary>
    ''' SearchSpace and SearchSpaceTitle point at two different ids, so the filter hint and the
    ''' window title are separate phrases.
    ''' </summary>
    Public Const SearchSpace As Integer = UseProvidedFilters
    Public Const SearchSpaceTitle As Integer = SearchForSpace
    Public Const SelectAProjectSelectOK As Integer = PleaseSelectAProject
    Public Const SelectOpportunity As Integer = BratelinOutlookAddin
    Public Const SelectRow As Integer = SelectSpace
    Public Const TypeCode As Integer = [Type]
    Public Const Validation As Integer = BratelinOutlookAddin

    ''' <summary>
    ''' The private constructor, together with NotInheritable, leaves the class a holder of
    ''' constants only: nothing can create it or derive from it.
    ''' </summary>
    Private Sub New()
    End Sub
End Class
