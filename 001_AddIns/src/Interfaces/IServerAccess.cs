/*
 * Defines the calls the add-ins make to the server: a common part, then groups that the inline
 * comments assign to the Outlook and spreadsheet add-ins. The common part covers connection state,
 * loading with a phrase dictionary, datamap tables, object columns, document check-out and
 * check-in, and merge template sources and wildcards. Most lookups return a DataTable, while
 * document and appointment calls return strings. A few calls give a second result through an out
 * parameter.
 */
using AddIns.Constants;
using AddIns.DTO;
using AddIns.ServerAccess;
using System;
using System.Collections.Generic;
using System.Data;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Interfaces
{
    public interface IServerAccess
    {
        /// <summary>
        /// This is read-only, since the interface declares no setter.
        /// </summary>
        bool IsConnected { get; }
        void Load(IUSIDictionary phrasesDictionary);
        void ReloadNewOrganization(string orgCode);
        /// <summary>
        /// Message is an out parameter, so implementations must assign it before returning, even
        /// when the result is true.
        /// </summary>
        bool CanConnect(out string Message);
        /// <summary>
        /// The default Unassigned (0) is compiled into each call site from this declaration, so
        /// callers through the interface get it whatever an implementing class declares.
        /// </summary>
        DataTable RetrieveTable(string sql, SQLBuiltDatamaps datamapId = SQLBuiltDatamaps.Unassigned);
        /// <summary>
        /// The three overloads add an organization code and then a filter, and each returns a
        /// DataTable for the given datamap id.
        /// </summary>
        DataTable GetTableDatamap(TableDatamaps datamapId);
        DataTable GetTableDatamap(TableDatamaps datamapId, string orgCode);
        DataTable GetTableDatamap(TableDatamaps datamapId, string orgCode, string filter);
        List<ObjectColumn> GetObjectColumns(string orgCode, Objects objectID);
        /// <summary>
        /// This takes the small USIDefinedDatamaps set rather than TableDatamaps, and returns
        /// string pairs instead of a table.
        /// </summary>
        Dictionary<string, string> GetUSIDefinedDatamaps(string orgCode, USIDefinedDatamaps datamapId);

        string CheckInDocument(string astrDocClass, int aintDocSeqKey, byte[] abyteDocData);
        /// <summary>
        /// The checked-out document's model comes back through documentModel, alongside the string
        /// result.
        /// </summary>
        string CheckOutDocument(string documentClass, int documentSequence, string fullFileName, out USIDocumentModel documentModel);
        List<MergeTemplateWildCard> GetEZWriterWildcards(int aintDataSourceID, MergeTemplateSource source, string astrDetailType);
        /// <summary>
        /// When a caller omits useCache, it is true at the call site.
        /// </summary>
        USIDocumentModel GetUSIDocumentModel(string astrDocName, bool useCache = true);
        List<MergeTemplateWildCard> GetSubjectWildcards(string astrOrgCode, MergeTemplateSource source);
        List<MergeTemplateSource> GetTemplateSources(string astrOrgCode);
        /// <summary>
        /// This reports its result as a bool, unlike CheckInDocument and UpdateDocData, which
        /// return strings.
        /// </summary>
        bool UndoCheckOut(string astrDocClass, int aintDocSeqKey);
        string UpdateDocData(string astrDocClass, int aintDocSeqKey, byte[] abyteDocData);

        //Functions below exist in the Bratelin Micorsoft Outlook Add-In
        void AddEmailsToFolder(IList<USIEmailDocument> emails);
        string CancelOutlookAppointment(string astrOrgCode, int aintEventID);
        string CancelMeetingInBratelin(string astrGlobalAppointmentID);
        /// <summary>
        /// The twelve positional parameters place several strings and two DateTimes side by side.
        /// Swapping two parameters of the same type compiles without warning.
        /// </summary>
        string SaveAppointmentRequest(string astrAppointmentID, string astrOrgCode, string astrAccountCode, string astrContectCode, string astrSubject, int aintApptType, int aintBusyStatus, DateTime astrStartTime, DateTime astrEndTime, string astrNoteText, bool ablnAllDayEvent, string astrAttendees);
        string SaveOutlookMeetingRequest(string astrOrgCode, int aintEventID, string astrSubject, string astrSpace, DateTime astrStartTime, DateTime astrEndTime, int aintBusyStatus, bool ablnAllDayEvent);
        DataTable GetAccountsByName(string astrOrgCode, string astrFirstName, string astrLastName, string astrCompanyName);
        DataTable GetBookableOutlookSpaces(string orgCode, IList<string> spaceCodes, string selectedSpaceCode);
        DataTable GetContracts(string astrOrgCode, string astrContractId, string astrEvtDesc, string astrAcctName, string astrContractDesc);
        DataTable GetDefaultAccountsByEmail(string astrOrgCode, string astrEmailList);
        DataTable GetEventSuitesDataTable(string astrOrgCode, int aintEventId, int aintFunctionId, string astrEventDescription, string astrSuiteDescription);
        DataTable GetFunctionsDataTable(string astrOrgCode, int aintEventId);
        /// <summary>
        /// This returns two tables: the main result, plus a second one through suggestedAccounts.
        /// </summary>
        DataTable GetPostToMeetingsInfo(string astrGlobalAppointmentID, string astrOrgCode, string astrEmailList, out DataTable suggestedAccounts);
        DataTable GetEventsDatasetWithStatus(string astrOrgCode, int aintEventId, string astrEventDesc, string astrAccountName, DateTime adatStartDate, DateTime adatEndDate, string astrEventStatus);
        DataTable GetExhibitor(string astrOrgCode, string astrExhibitorName, string astrEventDesc, int aintStatusSeq);
        DataTable GetHeadingsTable(string astrOrgCode, string astrCode, string astrDocSubject, string astrAdditionalColumn, string astrAdditionalColumnValue);
        DataTable GetJobs(string astrOrgCode, int aintJobId, string astrJobDesc, string astrAccountName, DateTime adatStartDate, DateTime adatEndDate);
        DataTable GetMeetings(string astrOrgCode, string astrAccountName, string astrMeetingDesc, DateTime adatStartDate, DateTime adatEndDate);
        DataTable GetOpportunities(string astrOrgCode, string astrAccount, string astrOpportunity, string astrNumber, string astrType);
        DataTable GetOrders(string astrOrgCode, string astrAccountName, string astrOrderSearch, string astrType, string astrEventDesc, int aintEventID);
        DataTable GetProjects(string astrOrgCode, string astrProjectID, string astrProjectDesc);
        DataTable GetPurchaseOrders(string astrOrgCode, int aintPONumber, string astrSearch, string astrSupplier, string astrRequisitionDesc);
        DataTable GetQuotes(string astrOrgCode, string astrAcctName, string astrQuoteDesc, string astrEvtDesc);
        DataTable GetRelatedSubHeadingsTable(string astrOrgCode, string astrCode, string astrDocSubject, int aintHeadingSeq, string astrAdditionalColumn, string astrAdditionalColumnValue);
        DataTable GetRequisitions(string astrOrgCode, int aintRequisitionNbr, string astrSearch, string astrSupplier, string astrRequisitionDesc);
        DataTable GetSpaces(string astrOrgCode, string astrSpaceCode, string astrSpaceDesc, string astrSpaceType);
        /// <summary>
        /// The first DateTime pair is adatStart and adatEnd, and the second is the appointment's
        /// own start and end. All four share a type, so mixing them up compiles silently.
        /// </summary>
        DataTable GetSuggestedTimes(string astrOrgCode, string astrSpacesCode, DateTime adatStart, DateTime adatEnd, DateTime aobjApptStart, DateTime aobjApptEnd);
        DataTable GetVouchers(string astrOrgCode, string astrInvoiceNbr, string astrSupplierAcctCode, DateTime adatStartDate, DateTime adatEndDate);
        DataTable GetInvoices(string astrOrgCode, int aintInvoiceNbr, string astrEventDesc, string astrBillToAccount, DateTime adatInvoiceDateStart, DateTime adatInvoiceDateEnd);

        //Functions below exist in the EBMSSpreadsheet Add-In
        EBMSSpreadsheetInitializationModel LoadEBMSSpreadSheetApplicatrionInitializationData(string astrOrgCode);
        DataTable GetQuote(string astrOrgCode, int quoteID);
        Dictionary<string, GLSecuritySettings> GetGLSecuritySettings();
        DataTable GetEV740_SHEET_SPECSDataTable(EBMSSpreadsheetDataModel objSpreadsheetDataModel);
        /// <summary>
        /// Each of these four calls takes a model and returns one of the same type, and the
        /// interface does not say whether it is the same instance, so use the returned object.
        /// </summary>
        EBMSSpreadsheetDataModel GetEBMSSpreadsheetData(EBMSSpreadsheetDataModel objSpreadsheetDataModel);
        EBMSSpreadsheetGLCommonDataModel GetEBMSSpreadsheetGLCommonData(EBMSSpreadsheetGLCommonDataModel objSpreadsheetDataModel);
        EBMSSpreadsheetJournalEntryCreationModel PostEBMSSpreadsheetJournalEntries(EBMSSpreadsheetJournalEntryCreationModel objSpreadsheetDataModel);
        EBMSSpreadsheetJournalEntryCreationModel UpdateEconomicImpact(EBMSSpreadsheetJournalEntryCreationModel objSpreadsheetDataModel);

    }
}
