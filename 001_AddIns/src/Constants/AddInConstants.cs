/*
 * Collects fixed codes shared across the add-in: one-letter designation strings, OData filter
 * operator tokens, a JSON MIME type, and enumerations for Office applications and versions,
 * settings keys, connection and close outcomes, server routes and object numbers. Several enums
 * declare alias members that reuse an existing number, so two names compare equal and turning such
 * a value back into text may give either name. The two route enums carry their URL text in
 * DescriptionAttribute, which is why System.ComponentModel is imported; each member's number and
 * its route string are set independently.
 */
using System.ComponentModel;

namespace AddIns.Constants
{
    public static class EventDesignations
    {
        public const string Attraction = "A";
        public const string Event = "X";
        public const string Job = "I";
        public const string JobTemplate = "P";
        public const string Template = "T";
    }

    /// <summary>
    /// The first six tokens are infix comparisons written between a field and a value, as in Name
    /// eq 'x'. The last three are OData function names that take their arguments in parentheses, so
    /// they cannot go in the same slot as the comparisons.
    /// </summary>
    public static class ODataOperators
    {
        public const string Equals = "eq";
        public const string GreaterThan = "gt";
        public const string GreaterThanOrEqualTo = "ge";
        public const string LessThan = "lt";
        public const string LessThanOrEqualTo = "le";
        public const string NotEquals = "ne";
        public const string SubstringOf = "substringof";
        public const string StartsWith = "startswith";
        public const string EndsWith = "endswith";
    }

    public static class MimeTypes
    {
        public const string JSON = "application/json";
    }

    public enum OfficeApplication
    {
        Unknown = 0,
        Access = 1,
        Excel = 2,
        OneNote = 3,
        Outlook = 4,
        PowerPoint = 5,
        Publisher = 6,
        Visio = 7,
        Word = 8
    }

    /// <summary>
    /// The Word members are aliases, so Word2010 and Office2010 are both 5. Enum.ToString on 5 may
    /// return either name, and a switch cannot have a case for both.
    /// </summary>
    public enum OfficeVersion
    {
        Unknown = 0,
        Office97 = 1,
        OfficeXP = 2,
        Office2003 = 3,
        Office2007 = 4,
        Office2010 = 5,
        Office2013 = 6,
        Office2016 = 7,
        Word2007 = Office2007,
        Word2010 = Office2010,
        Word2013 = Office2013,
        Word2016 = Office2016
    }

    /// <summary>
    /// Numbering starts at 1, so default(AdditionalValueKeys), which is 0, matches no named key.
    /// </summary>
    public enum AdditionalValueKeys
    {
        SuppressedSubjects = 1,
        SuppressedEZWriter = 2,
        AlternateConnections = 3,
        SSOToken = 4,
        SavedToken = 5,
        Website = 6,
        UserID = 7,
        Password = 8,
        ShowHide = 9
    }

    /// <summary>
    /// Success is 0, so an unassigned ConnectionResult field or a default value reads as Success
    /// rather than as a failure.
    /// </summary>
    public enum ConnectionResult
    {
        Success = 0,
        WebExtensionNotFound = 1,
        InvalidUserIdOrPassword = 2,
        Failure = 3,
        VersionsMismatch = 4,
        UnknownAuthenticationType = 5,
        WindowsAuthNotSupported = 6
    }

    /// <summary>
    /// Members without an explicit number count up from SignIn = 0, so for example
    /// PostEBMSSpreadsheetJournalEntries is 12.
    /// </summary>
    public enum ControllerEndpoints
    {
        [Description("api/SignIn")]
        SignIn = 0,
        [Description("api/LoadAddinData")]
        LoadAddinData,
        [Description("api/HandleSpecialAction")]
        HandleSpecialAction,
        [Description("api/SearchObject")]
        SearchObject,
        [Description("api/GetWildcardSources")]
        GetWildcardSources,
        [Description("api/GetWildcards")]
        GetWildcards,
        [Description("api/ImportEmailAndAttachments")]
        ImportEmailAndAttachments,
        [Description("api/UpdateFromOutlook")]
        UpdateFromOutlook,
        [Description("api/GetGLSecuritySettings")]
        GetGLSecuritySettings,
        [Description("api/GetFiscalPeriods")]
        GetFiscalPeriods,
        [Description("api/GetEBMSSpreadsheetGLCommonData")]
        GetEBMSSpreadsheetGLCommonData,
        [Description("api/GetEBMSSpreadsheetData")]
        GetEBMSSpreadsheetData,
        [Description("api/PostEBMSSpreadsheetJournalEntries")]
        PostEBMSSpreadsheetJournalEntries,
        /// <summary>
        /// The explicit 14 leaves 13 unused and restarts the count, so CheckInDocument is 15 and
        /// SignInAddinAAT is 20. If two members were inserted above this line,
        /// PostEBMSSpreadsheetJournalEntries would become 14 and share this member's value.
        /// </summary>
        [Description("api/LoadEBMSSpreadSheet")]
        LoadEBMSSpreadSheet = 14,
        [Description("api/CheckInDocument")]
        CheckInDocument,
        [Description("api/CheckOutDocument")]
        CheckOutDocument,
        [Description("api/UndoCheckOut")]
        UndoCheckOut,
        [Description("api/UpdateDocData")]
        UpdateDocData,
        [Description("api/GetObjectColumns")]
        GetObjectColumns,
        [Description("api/SignInAddinAAT")]
        SignInAddinAAT
    }

    public enum Controllers
    {
        [Description("GenericServer")]
        GenericServer = 1,
        [Description("MicrosoftInergration")]
        MicrosoftIntergration,
        [Description("DocumentServer")]
        DocumentServer
    }

    /// <summary>
    /// The first six members take 0 to 5, and every later one except SaveAsNew aliases one of them.
    /// For example, Yes and CheckInAndContinue are both 1 and compare equal.
    /// </summary>
    public enum CloseResult
    {
        /// <summary>
        /// Error occured in determining the document status, and therefore the form that asks the user how
        /// to proceed on close, has not been shown.  The user should only be asked that if the document status
        /// is determined to be in V5.
        /// </summary>
        Unknown,
        CheckInToBratelin,
        SaveToBratelin,
        SaveLocally,
        DontSave,
        Cancel,
        NoSave = DontSave,
        YesSave = SaveLocally,
        Yes = CheckInToBratelin,
        YesAll = SaveToBratelin,
        /// <summary>
        /// Cancel + 1 makes this 6, the only value beyond the base list. A new unnumbered member
        /// placed right after Cancel would also get 6.
        /// </summary>
        SaveAsNew = Cancel + 1,
        KeepOpenUnsaved = SaveLocally,
        CheckInAndContinue = CheckInToBratelin,
        CheckOut = SaveToBratelin
    }

    public enum ControlType
    {
        Date = 4,
        Label = 6,
        HyperLink = 7,
        NumericMask = 9,
        Html = 37,
        Image = 81
    }

    public enum CallType
    {
        Post,
        Get
    }

    /// <summary>
    /// Detail is an alias of Details, so both are 2.
    /// </summary>
    public enum MergeWildcardSection
    {
        Unknown,
        Header,
        Details,
        Summary,
        Detail = Details
    }

    /// <summary>
    /// Counting from Workbook = 1 gives Column the value 3, which Columns shares.
    /// </summary>
    public enum Defaults
    {
        Workbook = 1,
        Worksheet,
        Column,
        Columns = Column
    }

    /// <summary>
    /// Every value is explicit and the list is not in numeric order (AppointmentTypes 1335 follows
    /// BookControlCodes 1338), so moving lines changes no value. A new member without a number
    /// would take the value after the member above it.
    /// </summary>
    public enum Objects
    {
        Unknown = 0,
        Events = 1,
        AllAccounts = 3,
        EventFunctions = 23,
        Exhibitors = 25,
        Opportunities = 31,
        EventJobCategory = 34,
        EventJobStatus = 35,
        EventJobClass = 51,
        Quotes = 64,
        EventJobType = 68,
        Departments = 71,
        SpaceTypes = 74,
        Invoices = 75,
        ManagementReportCodes = 77,
        PurchaseOrders = 81,
        Campaigns = 82,
        Requisitions = 99,
        HtmlTemplates = 156,
        Meetings = 190,
        Orders = 280,
        Jobs = 300,
        Spaces = 323,
        Usage = 369,
        OldOrganizations = 376,
        Contracts = 387,
        SpaceFeatures = 694,
        OpportunityMaster = 735,
        ExhibitorStatus = 815,
        Vouchers = 1106,
        Organizations = 1172,
        BookControlCodes = 1338,
        AppointmentTypes = 1335,
        EventSuites = 1570,
        GLCurrency = 1577,
        SpreadSheetSources = 1598,
        GLReportGroups = 2161,
        GLReportCategories = 2162,
        GLMainAccounts = 2163,
        GLDimension01 = 2315,
        GLDimension02 = 2316
    }
}
