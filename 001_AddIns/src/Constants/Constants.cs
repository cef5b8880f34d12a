/*
 * Holds the add-ins' shared constants and enums: text keys for parameters, properties and XML
 * names, short status and order codes, date format strings, version numbers, and numeric ids for
 * datamaps, workbook kinds, save actions and template sources. Nothing here holds state, and every
 * member is a compile-time constant or an enum value. Several enums give a second name to an
 * existing value. Such a pair compares equal, and only one of the two names can appear as a case
 * label in a switch. Changing an explicit value changes what every user of that name gets.
 */
namespace AddIns.Constants
{
    /// <summary>
    /// Members take the values 0 to 3 in declaration order, so Unknown is what an unset field of
    /// this type holds.
    /// </summary>
    public enum Status
    {
        Unknown,
        Loading,
        Loaded,
        Resetting,
    }

    /// <summary>
    /// Ribbon is 0, Save is 1, Closing is 2 and None is 3. Close is declared last as another name
    /// for Closing, so it is also 2, and Enum.ToString on that value may return either name.
    /// </summary>
    public enum SaveAction
    {
        Ribbon,
        Save,
        Closing,
        None,
        Close = Closing,
    }

    /// <summary>
    /// Unknown is 0, so an unassigned key reads as Unknown.
    /// </summary>
    public enum TaskPaneKeys
    {
        Unknown,
        SelectTemplateWildcards,
    }

    public static class PropertyNames
    {
        /// <summary>
        /// Each value matches its member name exactly. Parameters repeats ColumnName, Description
        /// and Type with the same text.
        /// </summary>
        public const string ColumnName = "ColumnName";
        public const string Description = "Description";
        public const string ID = "ID";
        public const string Type = "Type";
    }

    public static class QuoteType
    {
        /// <summary>
        /// The two kinds differ by one letter, and the C# string == operator compares
        /// case-sensitively, so lower-case e or t would not match.
        /// </summary>
        public const string Event = "E";
        public const string Template = "T";
    }

    public static class Statuses
    {
        /// <summary>
        /// Archived is X rather than the first letter of the word, so match on the constant, not on
        /// the word.
        /// </summary>
        public const string Active = "A";
        public const string Archived = "X";
    }

    public static class OrderType
    {
        /// <summary>
        /// All six two-letter codes are distinct, so a code maps back to exactly one member.
        /// </summary>
        public const string ServiceOrder = "SO";
        public const string StatisticsOrder = "ST";
        public const string MembershipOrder = "MB";
        public const string MembershipStandingOrder = "MS";
        public const string FulfillmentOrder = "FF";
        public const string RegistrationOrder = "ER";
    }

    public static class Parameters
    {
        /// <summary>
        /// Several values differ from their member names: WindowID is wdwid, AppointmentID is
        /// ApptID, Value is in capitals and DocumentSubject starts lower case. Any code that
        /// matches on the text must use these values.
        /// </summary>
        public const string ClientAppType = "ClientAppType";
        public const string ClientAppCategory = "ClientAppCategory";
        public const string UserID = "UserID";
        public const string Password = "Password";
        public const string OrgCode = "OrgCode";
        public const string InvoiceNbr = "InvoiceNbr";
        public const string SupplierAcctCode = "SupplierAcctCode";
        public const string StartDate = "StartDate";
        public const string EndDate = "EndDate";
        public const string StartTime = "StartTime";
        public const string EndTime = "EndTime";
        public const string BillToAccount = "BillToAccount";
        public const string EvtDesc = "EvtDesc";
        public const string WindowID = "wdwid";
        public const string AppointmentID = "ApptID";
        public const string AccountCode = "AcctCode";
        public const string ContactCode = "ContactCode";
        public const string Description = "Description";
        public const string AppointmentType = "ApptType";
        public const string Status = "Status";
        public const string NoteText = "NoteText";
        public const string AllDayEvent = "AllDayEvent";
        public const string Attendees = "Attendees";
        public const string EventID = "EventID";
        public const string Space = "Space";
        public const string FirstName = "FirstName";
        public const string LastName = "LastName";
        public const string CompanyName = "CompanyName";
        public const string EmailAddress = "EmailAddress";
        public const string DocumentSubject = "documentSubject";
        public const string Code = "Code";
        public const string ColumnName = "ColumnName";
        public const string Value = "VALUE";
        public const string DocHeading = "DocHeading";
        public const string SpaceCode = "SpaceCode";
        public const string FunctionID = "FuncID";
        public const string Occurrence = "Occurrence";
        public const string Type = "Type";
        public const string OriginalSource = "OriginSrc";
        public const string DetailType = "DetailType";
        public const string DataMapID = "DataMapID";
        public const string UserRoles = "UserRoles";
        public const string DocumentClass = "DocClass";
        public const string DocumentSequence = "DocSeq";
        public const string Version = "Version";
        public const string EZWriterSource = "EZWriterSource";
    }

    public static class XmlNodeNames
    {
        /// <summary>
        /// XML compares element and attribute names case-sensitively, so field and the camel-case
        /// attribute names such as sourceId must be written exactly as given here.
        /// </summary>
        public const string NamespacePrefix_ns0 = "ns0";
        public const string NamespacePrefix_usi = "usi";
        public const string NamespaceUrl = "http://schema.bratelin.com";

        public const string Root = "bratelin";
        public const string Field = "field";
        public const string Field_Attribute_ID = "id";
        public const string Field_Attribute_Name = "name";
        public const string Field_Attribute_SourceID = "sourceId";
        public const string Field_Attribute_SourceType = "sourceType";
        public const string Field_Attribute_DetailType = "detailType";
    }

    public static class YesNo
    {
        /// <summary>
        /// A flag has two encodings here, letters Y and N and digits 1 and 0, so a reader that
        /// accepts both must test both pairs.
        /// </summary>
        public const string Yes = "Y";
        public const string No = "N";
        public const string One = "1";
        public const string Zero = "0";
    }

    public static class TimeFormatStrings
    {
        /// <summary>
        /// The value of this will be:  yyyy-MM-ddTHH:mm:ssZ (depends on the local pattern settings to determine the format).
        /// This is used with value that will be marked as UTC.
        /// </summary>
        public const string ODataDateTimeZulu = "yyyy-MM-ddTHH:mm:ssZ";
        /// <summary>
        /// In a custom format string, Z in the line above is copied literally and does no
        /// conversion, so that value must already be UTC. zzz writes a signed offset such as
        /// +02:00, and for a DateTime it uses the local offset whatever the Kind.
        /// </summary>
        public const string ODataDateTimeWithUTCOffset = "yyyy-MM-ddTHH:mm:sszzz";
        /// <summary>
        /// This format carries no zone mark. In these patterns the colons follow the culture's time
        /// separator unless an invariant culture is passed.
        /// </summary>
        public const string ODataDateTime = @"yyyy-MM-ddTHH:mm:ss";
        public const string ODataDate = @"yyyy-MM-dd";
    }

    /// <summary>
    /// Cannot use DataMaps since those are defined in the server code and this must be defined statically.
    /// </summary>
    public enum USIDefinedDatamaps
    {
        /// <summary>
        /// These ids are explicit. SensitivityDatamap reuses 11 and ER130_ORD_SUBTYP reuses 118, so
        /// each pair is one value under two names.
        /// </summary>
        Sensitivity = 11,
        ControlTypes = 79,
        OrderType = 118,
        SensitivityDatamap = Sensitivity,
        ER130_ORD_SUBTYP = OrderType,
    }

    public enum SQLBuiltDatamaps
    {
        /// <summary>
        /// Unassigned is 0 and is the default datamap argument of IServerAccess.RetrieveTable.
        /// </summary>
        Unassigned = 0,
        WindowMaster = 1,
    }

    /// <summary>
    /// Cannot use DataMaps since those are defined in the server code and this must be defined statically.
    /// </summary>
    public enum TableDatamaps
    {
        /// <summary>
        /// Each base member has its own explicit value, and the later names point back to these.
        /// Changing one of these values moves every alias of it as well.
        /// </summary>
        EventJobCategory = 34,
        EventJobStatus = 35,
        EventJobClass = 51,
        EventJobType = 68,
        Departments = 71,
        SpaceTypes = 74,
        ManagementReportCodes = 77,
        HtmlTemplates = 156,
        Spaces = 323,
        Usage = 369,
        Organizations = 376,
        SpaceFeatures = 694,
        OpportunityMaster = 735,
        ExhibitorStatus = 815,
        AppointmentTypes = 1335,
        BookControlCodes = 1338,
        GLCurrency = 1577,
        SpreadSheetSources = 1598,
        GLReportGroups = 2161,
        GLReportCategories = 2162,
        GLMainAccounts = 2163,
        GLDimension01 = 2315,
        GLDimension02 = 2316,
        // Names the add-ins use: other names of the members above, then datamaps of their own
        APP_STACK_RES_SPACE = Spaces,
        ActiveEventCategories = EventJobCategory,
        ActiveEventClasses = EventJobClass,
        ActiveEventTypes = EventJobType,
        ActiveGLDimension01Master = GLDimension01,
        ActiveGLDimension02Master = GLDimension02,
        ActiveGLMainAccounts = GLMainAccounts,
        ActiveGLReportingCategoryMaster = GLReportCategories,
        ActiveGLReportingGroupMaster = GLReportGroups,
        EV050 = SpaceTypes,
        EV130 = EventJobStatus,
        EV130EventStatus = EventJobStatus,
        EV130StatusCodes = EventJobStatus,
        EV130_EVENT_STATUS = EventJobStatus,
        EV205EventCategory = EventJobCategory,
        EV205_EVENT_CATEGORY = EventJobCategory,
        EV210EventClass = EventJobClass,
        EV210_EVENT_CLASS = EventJobClass,
        EV215EventType = EventJobType,
        EV215_EVENT_TYPE = EventJobType,
        EV289_Exhibitor_Status_815 = ExhibitorStatus,
        EV_Space_Types = SpaceTypes,
        EV_Spaces = Spaces,
        EV_Status_Table = EventJobStatus,
        EbmsOrganizations = Organizations,
        EventSpace = Spaces,
        EventStatus = EventJobStatus,
        MgmtReportCodeSetupMaint = ManagementReportCodes,
        SpaceType = SpaceTypes,
        /// <summary>
        /// From here on the values are new and run from 3001 to 3018 without gaps, so a new datamap
        /// needs a value not used above.
        /// </summary>
        ActiveGLBooks = 3001,
        BEH158_Opportunity_Types = 3002,
        ClientFiles = 3003,
        ContBookLimitSetupTable = 3004,
        Datamap_Event_Status_Reason_Codes = 3005,
        EV_Capacity_Setup = 3006,
        EV_Utilization_Functional_Area = 3007,
        Event = 3008,
        EventTransactionStatusCode = 3009,
        FunctionType = 3010,
        GARSAZABusinessUnits = 3011,
        GLFunctionAccountDefaults = 3012,
        GLOrdersHeader = 3013,
        MRU = 3014,
        MgmtRptClassification = 3015,
        OnHandModelFilters = 3016,
        REP_CURRENCY = 3017,
        SpaceDepartmentInfo = 3018
    }

    public enum TemplateSourceType
    {
        /// <summary>
        /// EZWriter is another name for DataSource (1) and NotSet for Unknown (0), so
        /// default(TemplateSourceType) is both Unknown and NotSet.
        /// </summary>
        Unknown,
        DataSource,
        Subject,
        HtmlTemplate,
        EZWriter = DataSource,
        NotSet = Unknown
    }

    public enum WorkbookType
    {
        /// <summary>
        /// Values are implicit, starting at None = 0 and rising in declaration order, so inserting
        /// a member shifts every later number. For example, Financial is 1, Tax is 6 and Event is
        /// 29.
        /// </summary>
        None,
        Financial,
        EventAnalysis,
        Account,
        Meeting,
        EventFolder,
        Tax,
        ArInvoices,
        BenefitsAdmin,
        Billing,
        BookedUtilization,
        Budget,
        BudgetAlloc,
        BudgetTimePhasing,
        BudgetUpload,
        Budgeting,
        CMIC_PO,
        Calendar_Retrieval,
        CommitmentTracking,
        Comparative,
        ContractUtilization,
        CostForecast,
        CustomData,
        Data,
        DataEntry,
        DataRequestGL,
        Document,
        EMS_Retrieval,
        ERM,
        Event,
        EventBilling,
        EventJob,
        EventList,
        ExcelGLMapping,
        ExcelReporting,
        Forecast,
        GL,
        GLCF,
        GLDefinitions,
        GLInquiry,
        GLPO,
        General,
        GeneralLedger,
        HeadcountUtilization,
        Input,
        Inquiry,
        InvoiceProcessing,
        JOURNALENTRY,
        Journal,
        Labor,
        MATSDefinitionReportBudgetDefinition,
        MaintPlan,
        MaintPlanMasterTasks,
        Metadata,
        ORGANIZATION,
        Offset,
        PAYROLL,
        Pickup,
        RateStructure,
        Report,
        Retrieval,
        RoomUtilization,
        SALES,
        SalesOrder,
        SalesReport,
        SpaceDefinition,
        Spaces,
        StagingContractUtilization,
        T_E,
        TaxMiningEE,
        TaxMiningER,
        Tax_Reporting,
        TimeMgmt,
        Utilization,
        UtilizationAllItems,
        UtilizationTransactions,
        Variation,
        rptEventSpaces,
        rptSpacesGrid,
        usiBooking,
        usiSpace,
        wkbDT,
        wkbGL,
        wkbInvoice,
        wkbTax,
        wkbTickets,
        wkbTrialBal,
        wsEventUtilizationRetrieval,
        wsOrganizationPreviewUtilizationRetrieval,
        wtActivityAttendance,
        wtEventActivityLineItems,
        // 006 USIWorkbook2 gives these names by subject; its readers test Financial, Tax and Event
        Grid = Financial,
        TransInquiry = Tax,
        CurrentAttendance = Event,
        Stock = Event,
        EventType = Event,
        ASPR = Event
    }

    public enum SaveToBratelinMode
    {
        /// <summary>
        /// Save is 0 and so is the default; CheckIn is 1.
        /// </summary>
        Save,
        CheckIn
    }
    public static class Version
    {
        /// <summary>
        /// These are const, so each calling assembly copies their values when it compiles, and
        /// callers must be rebuilt to see a new number.
        /// </summary>
        public const int Major = 1;
        public const int Minor = 4;
        public const int Hotfix = 4;
        public const int Testing = 0; // 0 = empty, only available production code
    }
}
