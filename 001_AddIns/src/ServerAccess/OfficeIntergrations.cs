// The add-ins' client of the Bratelin web server.
// Every call goes through ServerCall: POST {Website}/{Controllers' Description}/{ControllerEndpoints' Description}
// with GetContent() (a JSON array of the positional arguments) as the body, or GET with GetContent() as the query
// string for CallType.Get; header "UserToken" carries the token SignIn returned. The reply is the JSON of the
// member's return type; a DataTable travels as {"TableName","Columns":[{"Name","Type"}],"Rows":[[...]]} so it
// keeps its column names and .NET types. A failure is any non-2xx status with the message as the body.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using AddIns.Constants;
using AddIns.DTO;
using AddIns.Dictionary;
using AddIns.Interfaces;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace AddIns.ServerAccess
{
    /// <summary>
    /// Holds the sign-in token and cached connection state per instance. The first call that needs
    /// a token signs in lazily through IsConnected. Load, the datamap cache and document lookups
    /// write into the shared static state of AddInManager and USIOffice.
    /// </summary>
    public class OfficeIntergrations : IServerAccess
    {
        /// <summary>
        /// Shared by every reply. DateParseHandling.None keeps date text as strings in untyped
        /// tokens, so DataTable cells are converted by their column type instead. Decimal float
        /// parsing keeps untyped numbers as decimal, not double.
        /// </summary>
        public static readonly JsonSerializerSettings Json = new JsonSerializerSettings
        {
            DateParseHandling = DateParseHandling.None,
            FloatParseHandling = FloatParseHandling.Decimal,
            Converters = { new DataTableJsonConverter(), new NullJsonConverter() }
        };

        /// <summary>
        /// token stays null until a sign-in succeeds; connected is null until a sign-in has been
        /// tried, then holds its result.
        /// </summary>
        readonly ISettings settings;
        string token;
        bool? connected;

        public OfficeIntergrations(ISettings settings) { this.settings = settings; }

        class SignInReply { public ConnectionResult Result; public string Message; public string Token; }
        /// <summary>
        /// Any member may be missing from the reply; Load substitutes empty collections for absent
        /// ones.
        /// </summary>
        class LoadReply
        {
            public DataTable Phrases;
            public Dictionary<LoadedValues, string> LoadedValues;
            public Dictionary<string, string> Organizations;
            public string OrgCode;
            public List<VersionController> VersionController;
        }
        class CheckOutReply { public string Result; public USIDocumentModel Document; }

        #region Transport
        /// <summary>
        /// Uses the [Description] text of the enum member when present, otherwise its name. The
        /// value must be a single defined member, or GetField returns null and the lookup throws.
        /// </summary>
        static string Description(Enum value)
        {
            var attribute = value.GetType().GetField(value.ToString()).GetCustomAttributes(typeof(DescriptionAttribute), false).OfType<DescriptionAttribute>().FirstOrDefault();
            return attribute == null ? value.ToString() : attribute.Description;
        }

        public string GetUrl(ServerCall call)
        {
            // Trailing slashes of Website are trimmed so the path doesn't get a double slash; a
            // null Website becomes "".
            var url = string.Format("{0}/{1}/{2}", (settings.Website ?? string.Empty).TrimEnd('/'), Description(call.Controller), Description(call.Endpoint));
            // A GET carries GetContent() as the query string; other call types send it as the POST
            // body in Send.
            return call.CallType == CallType.Get ? url + "?" + call.GetContent() : url;
        }

        T Send<T>(ServerCall call)
        {
            // Every call except the two sign-in endpoints needs a token. When none is held,
            // IsConnected signs in once and caches the result; if that fails, the call throws the
            // localized configure-connection message. Exempting the sign-in endpoints is what
            // keeps SignIn's own Send from re-entering this check.
            if (call.Endpoint != ControllerEndpoints.SignIn && call.Endpoint != ControllerEndpoints.SignInAddinAAT && token == null && !IsConnected)
                throw new InvalidOperationException(SharedPhrases.PleaseConfigureConnectionSettings);
            // A new WebClient per call; only the token header carries state between calls.
            using (var client = new WebClient { Encoding = Encoding.UTF8 })
            {
                if (token != null) client.Headers["UserToken"] = token;
                string reply;
                try
                {
                    if (call.CallType == CallType.Get)
                        reply = client.DownloadString(GetUrl(call));
                    else
                    {
                        client.Headers[HttpRequestHeader.ContentType] = MimeTypes.JSON;
                        reply = client.UploadString(GetUrl(call), "POST", call.GetContent());
                    }
                }
                catch (WebException ex) when (ex.Response != null)
                {
                    // An HTTP error status comes back with a response, and its body becomes the
                    // message of the exception thrown. Failures with no response, such as an
                    // unresolved host or a timeout, propagate as the original WebException.
                    using (var reader = new StreamReader(ex.Response.GetResponseStream()))
                        throw new Exception(reader.ReadToEnd(), ex);
                }
                // Logs the raw reply before deserializing, so a reply that fails to parse is still
                // in the verbose log.
                Log.WriteVerboseLog(call.Endpoint.ToString(), reply);
                return JsonConvert.DeserializeObject<T>(reply, Json);
            }
        }

        /// <summary>
        /// The arguments travel by position, so their order must match the endpoint's.
        /// </summary>
        static ServerCall Call(Controllers controller, ControllerEndpoints endpoint, params object[] parameters)
        {
            return new ServerCall(controller, endpoint, parameters);
        }

        /// <summary>SearchObject with the non-empty named values (empty text, 0, null and dates before 1901 are left out).</summary>
        DataTable Search(string orgCode, Objects objectId, params object[] namesAndValues)
        {
            // Takes name/value pairs and needs an even count with string names; an odd count
            // throws IndexOutOfRangeException. It skips null, blank text, int 0 and dates up to
            // year 1900 (NullDate included), and trims kept text. So (EventID, 0, EvtDesc, " Gala
            // ") sends only EvtDesc = "Gala", and an ID of 0 can never be searched for. Other
            // types, such as bool or decimal, are always sent.
            var parameters = new List<SearchParameter>();
            for (int i = 0; i < namesAndValues.Length; i += 2)
            {
                var value = namesAndValues[i + 1];
                if (value == null || (value is string && ((string)value).Trim() == string.Empty) || (value is int && (int)value == 0) || (value is DateTime && ((DateTime)value).Year <= 1900))
                    continue;
                parameters.Add(new SearchParameter((string)namesAndValues[i], value is string ? ((string)value).Trim() : value));
            }
            return Send<DataTable>(ServerCall.SearchObject(orgCode, objectId, new List<int>(), parameters));
        }

        static ParameterCollection Parameters(params object[] namesAndValues)
        {
            var collection = new ParameterCollection();
            // Unlike Search, nothing is filtered: nulls, zeros and NullDate are sent as given. A
            // repeated name keeps its last value.
            for (int i = 0; i < namesAndValues.Length; i += 2) collection[(string)namesAndValues[i]] = namesAndValues[i + 1];
            return collection;
        }

        T Special<T>(string orgCode, SpecialActions action, params object[] namesAndValues)
        {
            return Send<T>(ServerCall.HandleSpecialAction(orgCode, action, Parameters(namesAndValues)));
        }

        string Outlook(OutlookActionID action, params object[] namesAndValues)
        {
            return Send<string>(ServerCall.UpdateFromOutlook(action, Parameters(namesAndValues)));
        }
        #endregion

        #region Connection and loading
        /// <summary>
        /// An empty Website returns WebExtensionNotFound without a request. Any exception, whether
        /// network, HTTP status or JSON, becomes Failure with its message. The token is replaced
        /// only on success, so a failed retry keeps an earlier token.
        /// </summary>
        ConnectionResult SignIn(out string message)
        {
            message = string.Empty;
            if (string.IsNullOrWhiteSpace(settings.Website))
            {
                message = SharedPhrases.BratelinWebsiteNotDefined;
                return ConnectionResult.WebExtensionNotFound;
            }
            try
            {
                var reply = Send<SignInReply>(ServerCall.SignIn(settings));
                message = reply.Message;
                if (reply.Result == ConnectionResult.Success) token = reply.Token;
                return reply.Result;
            }
            catch (Exception ex)
            {
                message = ex.Message;
                return ConnectionResult.Failure;
            }
        }

        /// <summary>
        /// Only the first read signs in; later reads return the cached result. A failed first
        /// attempt keeps reporting false until CanConnect runs again.
        /// </summary>
        public bool IsConnected
        {
            get
            {
                if (!connected.HasValue)
                {
                    string message;
                    connected = SignIn(out message) == ConnectionResult.Success;
                }
                return connected.Value;
            }
        }

        /// <summary>
        /// Always signs in afresh and overwrites the cached state. The server's message is replaced
        /// by localized text, and for failures other than bad credentials the original message is
        /// appended.
        /// </summary>
        public bool CanConnect(out string Message)
        {
            var result = SignIn(out Message);
            connected = result == ConnectionResult.Success;
            if (result == ConnectionResult.Success)
                Message = Windows.BaseWindow.Phrase(SharedPhrase.SuccessfulConnection);
            else if (result == ConnectionResult.InvalidUserIdOrPassword)
                Message = SharedPhrases.IncorrectUserIDPassword;
            else
                Message = SharedPhrases.ConnectionFailed + " " + Message;
            return connected.Value;
        }

        /// <summary>
        /// Sends the current AddInType, OrgCode and the dictionary's window ID. LoadedValues is
        /// merged key by key, so keys absent from the reply keep their old values. The user ID is
        /// copied into the globals only after that merge, so it reflects the new reply.
        /// Organizations and VersionController are cleared and refilled. OrgCode is taken from the
        /// reply only when none is chosen yet.
        /// </summary>
        public void Load(IUSIDictionary phrasesDictionary)
        {
            var reply = Send<LoadReply>(ServerCall.LoadAddinData(AddInManager.AddInType, AddInManager.OrgCode, phrasesDictionary.PhraseWindowID));
            if (reply.Phrases != null) phrasesDictionary.AddOrUpdatePhrases(reply.Phrases);
            foreach (var value in reply.LoadedValues ?? new Dictionary<LoadedValues, string>())
                AddInManager.LoadedValues[value.Key] = value.Value;
            AddInManager.USIGlobalsUserInfo["UserID"] = AddInManager.GetLoadedValue(LoadedValues.UserID);
            AddInManager.Organizations.Clear();
            foreach (var org in reply.Organizations ?? new Dictionary<string, string>())
                AddInManager.Organizations[org.Key] = org.Value;
            AddInManager.VersionController.Clear();
            AddInManager.VersionController.AddRange(reply.VersionController ?? new List<VersionController>());
            if (string.IsNullOrEmpty(AddInManager.OrgCode)) AddInManager.OrgCode = reply.OrgCode ?? string.Empty;
        }

        /// <summary>
        /// Empties the datamap cache and the object columns so they are fetched again. Load sends
        /// AddInManager.OrgCode, so the reload uses whatever org that holds at call time. Nothing
        /// reloads when Phrases is null.
        /// </summary>
        public void ReloadNewOrganization(string orgCode)
        {
            AddInManager.Cache.Clear();
            AddInManager.ObjectColumns.Clear();
            if (AddInManager.Phrases != null) Load(AddInManager.Phrases);
        }

        public List<ObjectColumn> GetObjectColumns(string orgCode, Objects objectID)
        {
            return Send<List<ObjectColumn>>(ServerCall.GetObjectColumns(orgCode, objectID));
        }
        #endregion

        #region Datamaps
        public DataTable RetrieveTable(string sql, SQLBuiltDatamaps datamapId = SQLBuiltDatamaps.Unassigned)
        {
            // The SQL text goes to the server as a named parameter, alongside the datamap id
            // (Unassigned by default).
            return Special<DataTable>(AddInManager.OrgCode, SpecialActions.RetrieveTable, "SQL", sql, Constants.Parameters.DataMapID, (int)datamapId);
        }

        public DataTable GetTableDatamap(TableDatamaps datamapId) { return GetTableDatamap(datamapId, AddInManager.OrgCode, null); }
        public DataTable GetTableDatamap(TableDatamaps datamapId, string orgCode) { return GetTableDatamap(datamapId, orgCode, null); }

        /// <summary>The datamap's rows (kept in AddInManager.Cache per org); the filter is a DataTable expression applied here.</summary>
        public DataTable GetTableDatamap(TableDatamaps datamapId, string orgCode, string filter)
        {
            // One entry per datamap and org: datamap 12 in org "MAIN" is cached under "12|MAIN".
            var key = string.Format("{0}|{1}", (int)datamapId, orgCode);
            DataTable table;
            // The fetch happens inside the lock, so a second thread asking for the same key waits
            // and then reads the cache instead of sending a second request.
            lock (AddInManager.Cache) // Outlook's panes load the same datamap on a worker and on the UI thread at once
            {
                if (!AddInManager.Cache.TryGetValue(key, out table))
                    AddInManager.Cache[key] = table = Send<DataTable>(ServerCall.SearchObject(orgCode, (Objects)datamapId, new List<int>(), new List<SearchParameter>()));
                // Each call returns a new filtered copy, so callers may edit it without touching
                // the cache. A null filter returns every row, and an invalid filter expression
                // throws from DataView.
                return new DataView(table, filter ?? string.Empty, string.Empty, DataViewRowState.CurrentRows).ToTable();
            }
        }

        public Dictionary<string, string> GetUSIDefinedDatamaps(string orgCode, USIDefinedDatamaps datamapId)
        {
            return Special<Dictionary<string, string>>(orgCode, SpecialActions.GetUSIDefinedDatamap, Constants.Parameters.DataMapID, (int)datamapId);
        }
        #endregion

        #region Documents
        public string CheckInDocument(string astrDocClass, int aintDocSeqKey, byte[] abyteDocData)
        {
            // The server call takes the sequence first, then the class, then the data, unlike this
            // method's parameter order.
            return Send<string>(ServerCall.CheckInDocument(aintDocSeqKey, astrDocClass, abyteDocData));
        }

        public string CheckOutDocument(string documentClass, int documentSequence, string fullFileName, out USIDocumentModel documentModel)
        {
            // Stores the returned model in USIOffice.Documents under the bare file name, the key
            // GetUSIDocumentModel reads. With no model in the reply, the caller gets an empty one
            // and the cache is left alone.
            var reply = Send<CheckOutReply>(ServerCall.CheckOutDocument(documentSequence, documentClass, fullFileName));
            documentModel = reply.Document ?? new USIDocumentModel();
            if (reply.Document != null) USIOffice.Documents[Path.GetFileName(fullFileName)] = reply.Document;
            return reply.Result;
        }

        public bool UndoCheckOut(string astrDocClass, int aintDocSeqKey)
        {
            return Send<bool>(ServerCall.UndoCheckOut(aintDocSeqKey, astrDocClass));
        }

        public string UpdateDocData(string astrDocClass, int aintDocSeqKey, byte[] abyteDocData)
        {
            return Send<string>(ServerCall.UpdateDocData(aintDocSeqKey, astrDocClass, abyteDocData));
        }

        /// <summary>The model of a Bratelin document by file name, cached in USIOffice.Documents; never null (Sequence 0 when unknown).</summary>
        public USIDocumentModel GetUSIDocumentModel(string astrDocName, bool useCache = true)
        {
            // The cache key is the file name alone, so two paths ending in the same file name
            // share one entry.
            var name = Path.GetFileName(astrDocName ?? string.Empty);
            USIDocumentModel model;
            if (useCache && USIOffice.Documents.TryGetValue(name, out model)) return model;
            string docClass; int docSeq;
            // An unparsable name or no connection returns an empty model (Sequence 0) that isn't
            // cached, so a later call tries again.
            if (!Util.DocumentUtil.TryParseDocumentName(name, out docClass, out docSeq) || !IsConnected)
                return new USIDocumentModel();
            model = Special<USIDocumentModel>(AddInManager.OrgCode, SpecialActions.GetDocumentModel, Constants.Parameters.DocumentClass, docClass, Constants.Parameters.DocumentSequence, docSeq) ?? new USIDocumentModel();
            USIDocumentModel cached;
            // The first fetch for a name stores the new model and returns it.
            if (!USIOffice.Documents.TryGetValue(name, out cached)) return USIOffice.Documents[name] = model;
            // Otherwise the fresh values are copied into the cached instance by a JSON round trip.
            // Anyone holding that instance, such as a caller of CheckOutDocument, sees the
            // refresh, and the same object is returned even when useCache is false.
            JsonConvert.PopulateObject(JsonConvert.SerializeObject(model, Json), cached, Json);
            return cached;
        }
        #endregion

        #region Word templates
        public List<MergeTemplateSource> GetTemplateSources(string astrOrgCode)
        {
            return Send<List<MergeTemplateSource>>(Call(Controllers.MicrosoftIntergration, ControllerEndpoints.GetWildcardSources, astrOrgCode));
        }

        public List<MergeTemplateWildCard> GetEZWriterWildcards(int aintDataSourceID, MergeTemplateSource source, string astrDetailType)
        {
            // Uses AddInManager.OrgCode rather than an org argument, and sends the source type as
            // its number.
            return Send<List<MergeTemplateWildCard>>(Call(Controllers.MicrosoftIntergration, ControllerEndpoints.GetWildcards, AddInManager.OrgCode, aintDataSourceID, (int)source.Type, astrDetailType));
        }

        public List<MergeTemplateWildCard> GetSubjectWildcards(string astrOrgCode, MergeTemplateSource source)
        {
            return Send<List<MergeTemplateWildCard>>(Call(Controllers.MicrosoftIntergration, ControllerEndpoints.GetWildcards, astrOrgCode, source.ID, (int)source.Type, "H"));
        }
        #endregion

        #region Outlook
        public void AddEmailsToFolder(IList<USIEmailDocument> emails)
        {
            // One request per email, in list order. A non-empty reply is an error message and
            // throws at once, so later emails aren't sent while earlier ones are already imported.
            foreach (var email in emails)
            {
                var message = Send<string>(ServerCall.ImportEmailAndAttachments(email.OrganizationCode, email));
                if (!string.IsNullOrEmpty(message)) throw new Exception(message);
            }
        }

        public string CancelOutlookAppointment(string astrOrgCode, int aintEventID)
        {
            return Outlook(OutlookActionID.CancelAppointment, Constants.Parameters.OrgCode, astrOrgCode, Constants.Parameters.EventID, aintEventID);
        }

        public string CancelMeetingInBratelin(string astrGlobalAppointmentID)
        {
            return Outlook(OutlookActionID.CancelMeeting, Constants.Parameters.AppointmentID, astrGlobalAppointmentID);
        }

        public string SaveAppointmentRequest(string astrAppointmentID, string astrOrgCode, string astrAccountCode, string astrContectCode, string astrSubject, int aintApptType, int aintBusyStatus, DateTime astrStartTime, DateTime astrEndTime, string astrNoteText, bool ablnAllDayEvent, string astrAttendees)
        {
            return Outlook(OutlookActionID.SaveAppointmentRequest, Constants.Parameters.AppointmentID, astrAppointmentID, Constants.Parameters.OrgCode, astrOrgCode,
                Constants.Parameters.AccountCode, astrAccountCode, Constants.Parameters.ContactCode, astrContectCode, Constants.Parameters.Description, astrSubject,
                Constants.Parameters.AppointmentType, aintApptType, Constants.Parameters.Status, aintBusyStatus, Constants.Parameters.StartTime, astrStartTime,
                Constants.Parameters.EndTime, astrEndTime, Constants.Parameters.NoteText, astrNoteText, Constants.Parameters.AllDayEvent, ablnAllDayEvent, Constants.Parameters.Attendees, astrAttendees);
        }

        public string SaveOutlookMeetingRequest(string astrOrgCode, int aintEventID, string astrSubject, string astrSpace, DateTime astrStartTime, DateTime astrEndTime, int aintBusyStatus, bool ablnAllDayEvent)
        {
            return Outlook(OutlookActionID.SaveMeetingRequest, Constants.Parameters.OrgCode, astrOrgCode, Constants.Parameters.EventID, aintEventID, Constants.Parameters.Description, astrSubject,
                Constants.Parameters.Space, astrSpace, Constants.Parameters.StartTime, astrStartTime, Constants.Parameters.EndTime, astrEndTime,
                Constants.Parameters.Status, aintBusyStatus, Constants.Parameters.AllDayEvent, ablnAllDayEvent);
        }

        public DataTable GetPostToMeetingsInfo(string astrGlobalAppointmentID, string astrOrgCode, string astrEmailList, out DataTable suggestedAccounts)
        {
            // The first table is the result. A second table, when the reply has one, fills
            // suggestedAccounts, otherwise it gets an empty table. A reply with no tables makes
            // tables[0] throw.
            var tables = Send<List<DataTable>>(ServerCall.UpdateFromOutlook(OutlookActionID.GetPostToMeetingsInfo, Parameters(Constants.Parameters.AppointmentID, astrGlobalAppointmentID,
                Constants.Parameters.OrgCode, astrOrgCode, Constants.Parameters.EmailAddress, astrEmailList)));
            suggestedAccounts = tables.Count > 1 ? tables[1] : new DataTable();
            return tables[0];
        }

        public DataTable GetAccountsByName(string astrOrgCode, string astrFirstName, string astrLastName, string astrCompanyName)
        {
            // Blank names are dropped by Search, so a single filled-in name searches on that field
            // alone.
            return Search(astrOrgCode, Objects.AllAccounts, Constants.Parameters.FirstName, astrFirstName, Constants.Parameters.LastName, astrLastName, Constants.Parameters.CompanyName, astrCompanyName);
        }

        public DataTable GetDefaultAccountsByEmail(string astrOrgCode, string astrEmailList)
        {
            return Search(astrOrgCode, Objects.AllAccounts, Constants.Parameters.EmailAddress, astrEmailList);
        }

        public DataTable GetBookableOutlookSpaces(string orgCode, IList<string> spaceCodes, string selectedSpaceCode)
        {
            // The codes are joined without quotes, so ["A1", "B2"] is sent as "A1,B2".
            return Special<DataTable>(orgCode, SpecialActions.GetBookableOutlookSpaces, Constants.Parameters.SpaceCode, spaceCodes.CreateInList(false), Constants.Parameters.Code, selectedSpaceCode);
        }

        public DataTable GetContracts(string astrOrgCode, string astrContractId, string astrEvtDesc, string astrAcctName, string astrContractDesc)
        {
            return Search(astrOrgCode, Objects.Contracts, Constants.Parameters.Code, astrContractId, Constants.Parameters.EvtDesc, astrEvtDesc, "AcctName", astrAcctName, Constants.Parameters.Description, astrContractDesc);
        }

        public DataTable GetEventSuitesDataTable(string astrOrgCode, int aintEventId, int aintFunctionId, string astrEventDescription, string astrSuiteDescription)
        {
            return Search(astrOrgCode, Objects.EventSuites, Constants.Parameters.EventID, aintEventId, Constants.Parameters.FunctionID, aintFunctionId, Constants.Parameters.EvtDesc, astrEventDescription, Constants.Parameters.Description, astrSuiteDescription);
        }

        public DataTable GetFunctionsDataTable(string astrOrgCode, int aintEventId)
        {
            return Search(astrOrgCode, Objects.EventFunctions, Constants.Parameters.EventID, aintEventId);
        }

        public DataTable GetEventsDatasetWithStatus(string astrOrgCode, int aintEventId, string astrEventDesc, string astrAccountName, DateTime adatStartDate, DateTime adatEndDate, string astrEventStatus)
        {
            // An event id of 0 and NullDate start or end dates are left out by Search's rules, so
            // they don't narrow the results.
            return Search(astrOrgCode, Objects.Events, Constants.Parameters.EventID, aintEventId, Constants.Parameters.EvtDesc, astrEventDesc, "AcctName", astrAccountName,
                Constants.Parameters.StartDate, adatStartDate, Constants.Parameters.EndDate, adatEndDate, Constants.Parameters.Status, astrEventStatus);
        }

        public DataTable GetExhibitor(string astrOrgCode, string astrExhibitorName, string astrEventDesc, int aintStatusSeq)
        {
            // A status of 0 is dropped by Search, so it means any status here.
            return Search(astrOrgCode, Objects.Exhibitors, Constants.Parameters.Description, astrExhibitorName, Constants.Parameters.EvtDesc, astrEventDesc, Constants.Parameters.Status, aintStatusSeq);
        }

        public DataTable GetHeadingsTable(string astrOrgCode, string astrCode, string astrDocSubject, string astrAdditionalColumn, string astrAdditionalColumnValue)
        {
            return Special<DataTable>(astrOrgCode, SpecialActions.GetHeadingsTable, Constants.Parameters.Code, astrCode, Constants.Parameters.DocumentSubject, astrDocSubject,
                Constants.Parameters.ColumnName, astrAdditionalColumn, Constants.Parameters.Value, astrAdditionalColumnValue);
        }

        public DataTable GetRelatedSubHeadingsTable(string astrOrgCode, string astrCode, string astrDocSubject, int aintHeadingSeq, string astrAdditionalColumn, string astrAdditionalColumnValue)
        {
            return Special<DataTable>(astrOrgCode, SpecialActions.GetRelatedSubHeadingsTable, Constants.Parameters.Code, astrCode, Constants.Parameters.DocumentSubject, astrDocSubject,
                Constants.Parameters.DocHeading, aintHeadingSeq, Constants.Parameters.ColumnName, astrAdditionalColumn, Constants.Parameters.Value, astrAdditionalColumnValue);
        }

        public DataTable GetJobs(string astrOrgCode, int aintJobId, string astrJobDesc, string astrAccountName, DateTime adatStartDate, DateTime adatEndDate)
        {
            return Search(astrOrgCode, Objects.Jobs, Constants.Parameters.EventID, aintJobId, Constants.Parameters.EvtDesc, astrJobDesc, "AcctName", astrAccountName,
                Constants.Parameters.StartDate, adatStartDate, Constants.Parameters.EndDate, adatEndDate);
        }

        public DataTable GetMeetings(string astrOrgCode, string astrAccountName, string astrMeetingDesc, DateTime adatStartDate, DateTime adatEndDate)
        {
            return Search(astrOrgCode, Objects.Meetings, "AcctName", astrAccountName, Constants.Parameters.Description, astrMeetingDesc, Constants.Parameters.StartDate, adatStartDate, Constants.Parameters.EndDate, adatEndDate);
        }

        public DataTable GetOpportunities(string astrOrgCode, string astrAccount, string astrOpportunity, string astrNumber, string astrType)
        {
            return Search(astrOrgCode, Objects.Opportunities, "AcctName", astrAccount, Constants.Parameters.Description, astrOpportunity, Constants.Parameters.Code, astrNumber, Constants.Parameters.Type, astrType);
        }

        public DataTable GetOrders(string astrOrgCode, string astrAccountName, string astrOrderSearch, string astrType, string astrEventDesc, int aintEventID)
        {
            return Search(astrOrgCode, Objects.Orders, "AcctName", astrAccountName, Constants.Parameters.Description, astrOrderSearch, Constants.Parameters.Type, astrType,
                Constants.Parameters.EvtDesc, astrEventDesc, Constants.Parameters.EventID, aintEventID);
        }

        public DataTable GetProjects(string astrOrgCode, string astrProjectID, string astrProjectDesc)
        {
            return Search(astrOrgCode, Objects.Campaigns, Constants.Parameters.Code, astrProjectID, Constants.Parameters.Description, astrProjectDesc);
        }

        public DataTable GetPurchaseOrders(string astrOrgCode, int aintPONumber, string astrSearch, string astrSupplier, string astrRequisitionDesc)
        {
            return Search(astrOrgCode, Objects.PurchaseOrders, Constants.Parameters.Code, aintPONumber, "Search", astrSearch, "AcctName", astrSupplier, Constants.Parameters.Description, astrRequisitionDesc);
        }

        public DataTable GetQuotes(string astrOrgCode, string astrAcctName, string astrQuoteDesc, string astrEvtDesc)
        {
            return Search(astrOrgCode, Objects.Quotes, "AcctName", astrAcctName, Constants.Parameters.Description, astrQuoteDesc, Constants.Parameters.EvtDesc, astrEvtDesc);
        }

        public DataTable GetRequisitions(string astrOrgCode, int aintRequisitionNbr, string astrSearch, string astrSupplier, string astrRequisitionDesc)
        {
            return Search(astrOrgCode, Objects.Requisitions, Constants.Parameters.Code, aintRequisitionNbr, "Search", astrSearch, "AcctName", astrSupplier, Constants.Parameters.Description, astrRequisitionDesc);
        }

        public DataTable GetSpaces(string astrOrgCode, string astrSpaceCode, string astrSpaceDesc, string astrSpaceType)
        {
            return Search(astrOrgCode, Objects.Spaces, Constants.Parameters.SpaceCode, astrSpaceCode, Constants.Parameters.Description, astrSpaceDesc, Constants.Parameters.Type, astrSpaceType);
        }

        public DataTable GetSuggestedTimes(string astrOrgCode, string astrSpacesCode, DateTime adatStart, DateTime adatEnd, DateTime aobjApptStart, DateTime aobjApptEnd)
        {
            // Special doesn't filter its values, so these dates are sent exactly as given,
            // NullDate included.
            return Special<DataTable>(astrOrgCode, SpecialActions.GetSuggestedTimes, Constants.Parameters.SpaceCode, astrSpacesCode, Constants.Parameters.StartDate, adatStart,
                Constants.Parameters.EndDate, adatEnd, Constants.Parameters.StartTime, aobjApptStart, Constants.Parameters.EndTime, aobjApptEnd);
        }

        public DataTable GetVouchers(string astrOrgCode, string astrInvoiceNbr, string astrSupplierAcctCode, DateTime adatStartDate, DateTime adatEndDate)
        {
            return Search(astrOrgCode, Objects.Vouchers, Constants.Parameters.InvoiceNbr, astrInvoiceNbr, Constants.Parameters.SupplierAcctCode, astrSupplierAcctCode,
                Constants.Parameters.StartDate, adatStartDate, Constants.Parameters.EndDate, adatEndDate);
        }

        public DataTable GetInvoices(string astrOrgCode, int aintInvoiceNbr, string astrEventDesc, string astrBillToAccount, DateTime adatInvoiceDateStart, DateTime adatInvoiceDateEnd)
        {
            return Search(astrOrgCode, Objects.Invoices, Constants.Parameters.InvoiceNbr, aintInvoiceNbr, Constants.Parameters.EvtDesc, astrEventDesc, Constants.Parameters.BillToAccount, astrBillToAccount,
                Constants.Parameters.StartDate, adatInvoiceDateStart, Constants.Parameters.EndDate, adatInvoiceDateEnd);
        }
        #endregion

        #region Excel
        public EBMSSpreadsheetInitializationModel LoadEBMSSpreadSheetApplicatrionInitializationData(string astrOrgCode)
        {
            return Send<EBMSSpreadsheetInitializationModel>(ServerCall.LoadEBMSSpreadSheet(astrOrgCode));
        }

        public DataTable GetQuote(string astrOrgCode, int quoteID)
        {
            // A quoteID of 0 is dropped by Search, so the request then carries no Code parameter
            // at all.
            return Search(astrOrgCode, Objects.Quotes, Constants.Parameters.Code, quoteID);
        }

        public Dictionary<string, GLSecuritySettings> GetGLSecuritySettings()
        {
            return Send<Dictionary<string, GLSecuritySettings>>(Call(Controllers.MicrosoftIntergration, ControllerEndpoints.GetGLSecuritySettings));
        }

        public DataTable GetEV740_SHEET_SPECSDataTable(EBMSSpreadsheetDataModel objSpreadsheetDataModel)
        {
            // Of the returned model, only tblReturnDataTable is passed on.
            return Send<EBMSSpreadsheetDataModel>(ServerCall.UpdateFromExcel(ExcelActionID.GetEV740SheetSpecs, objSpreadsheetDataModel)).tblReturnDataTable;
        }

        public EBMSSpreadsheetDataModel GetEBMSSpreadsheetData(EBMSSpreadsheetDataModel objSpreadsheetDataModel)
        {
            return Send<EBMSSpreadsheetDataModel>(ServerCall.UpdateFromExcel(ExcelActionID.GetEBMSSpreadsheetData, objSpreadsheetDataModel));
        }

        public EBMSSpreadsheetGLCommonDataModel GetEBMSSpreadsheetGLCommonData(EBMSSpreadsheetGLCommonDataModel objSpreadsheetDataModel)
        {
            return Send<EBMSSpreadsheetGLCommonDataModel>(ServerCall.GetEBMSSpreadsheetGLCommonData(objSpreadsheetDataModel));
        }

        public EBMSSpreadsheetJournalEntryCreationModel PostEBMSSpreadsheetJournalEntries(EBMSSpreadsheetJournalEntryCreationModel objSpreadsheetDataModel)
        {
            return Send<EBMSSpreadsheetJournalEntryCreationModel>(ServerCall.UpdateFromExcel(ExcelActionID.PostJournalEntries, objSpreadsheetDataModel));
        }

        public EBMSSpreadsheetJournalEntryCreationModel UpdateEconomicImpact(EBMSSpreadsheetJournalEntryCreationModel objSpreadsheetDataModel)
        {
            return Send<EBMSSpreadsheetJournalEntryCreationModel>(ServerCall.UpdateFromExcel(ExcelActionID.UpdateEconomicImpact, objSpreadsheetDataModel));
        }
        #endregion
    }

    /// <summary>A DataTable as {"TableName","Columns":[{"Name","Type"}],"Rows":[[values]]}: names and .NET types survive, also with no rows.</summary>
    public class DataTableJsonConverter : JsonConverter
    {
        public override bool CanConvert(Type objectType) { return objectType == typeof(DataTable); }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            // Deleted rows are skipped, as their values can't be read. DBNull is written as null,
            // and each column keeps its full type name, such as System.Int32, so the reader can
            // rebuild the types.
            var table = (DataTable)value;
            new JObject(
                new JProperty("TableName", table.TableName),
                new JProperty("Columns", new JArray(table.Columns.Cast<DataColumn>().Select(c => new JObject(new JProperty("Name", c.ColumnName), new JProperty("Type", c.DataType.FullName))))),
                new JProperty("Rows", new JArray(table.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).Select(r => new JArray(r.ItemArray.Select(v => v == DBNull.Value ? JValue.CreateNull() : JToken.FromObject(v)))))))
                .WriteTo(writer);
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            // A JSON null gives a null table rather than an empty one.
            if (reader.TokenType == JsonToken.Null) return null;
            var json = JObject.Load(reader);
            var table = new DataTable((string)json["TableName"] ?? string.Empty);
            foreach (var column in json["Columns"] ?? new JArray())
                table.Columns.Add((string)column["Name"], Type.GetType((string)column["Type"] ?? "") ?? typeof(string));
            foreach (JArray row in json["Rows"] ?? new JArray())
                table.Rows.Add(row.Select((v, i) => v.Type == JTokenType.Null ? DBNull.Value : v.ToObject(table.Columns[i].DataType)).ToArray());
            // Marks every row Unchanged, so the table starts with no pending changes and later
            // edits are tracked from here.
            table.AcceptChanges();
            return table;
        }
    }

    /// <summary>DataRow and DataView fields of the DTOs travel as null.</summary>
    public class NullJsonConverter : JsonConverter
    {
        /// <summary>
        /// DataRow and DataView fields are written as null and never rebuilt from JSON.
        /// </summary>
        public override bool CanConvert(Type objectType) { return objectType == typeof(DataRow) || objectType == typeof(DataView); }
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer) { writer.WriteNull(); }
        /// <summary>
        /// Skip consumes the whole token, objects and arrays included, so reading continues at the
        /// next property.
        /// </summary>
        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer) { reader.Skip(); return null; }
    }
}
