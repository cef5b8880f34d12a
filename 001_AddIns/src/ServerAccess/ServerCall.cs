/*
 * Describes one request to the server as a controller, an endpoint, an HTTP method and an ordered
 * parameter list, and renders that list as the request body or query. Static factory methods build
 * each call, fixing the endpoint and the order of the values. Most calls use the POST default and
 * pass values by position, while CheckOutDocument switches to GET and adds named pairs through
 * AddParameter. GetContent is the only public way to read the parameters, as a JSON array for POST
 * or an ampersand-joined string for GET.
 */
using AddIns.Constants;
using AddIns.DTO;
using AddIns.Interfaces;
using HtmlAgilityPack;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;

namespace AddIns.ServerAccess
{
    public class ServerCall
    {
        /// <summary>
        /// The three properties have private setters and are fixed once a constructor finishes.
        /// </summary>
        public Controllers Controller { get; private set; }
        public ControllerEndpoints Endpoint { get; private set; }
        public CallType CallType { get; private set; }
        
        /// <summary>
        /// Holds the values in the order the endpoint expects them; their position is what
        /// identifies them in the POST body.
        /// </summary>
        List<dynamic> Parameters { get; set; }

        /// <summary>
        /// Starts with an empty list and POST; the other constructors chain here first, so both are
        /// always set.
        /// </summary>
        public ServerCall(Controllers controller, ControllerEndpoints endpoint)
        {
            Controller = controller;
            Endpoint = endpoint;
            Parameters = new List<dynamic>();
            CallType = CallType.Post;
        }

        /// <summary>
        /// Replaces the empty list with a copy of the arguments. An object array passed as the
        /// single argument is taken as the params array itself, so its elements become the separate
        /// parameters rather than one nested array.
        /// </summary>
        public ServerCall(Controllers controller, ControllerEndpoints endpoint, params dynamic[] parameters) : this(controller, endpoint)
        {
            Parameters = new List<dynamic>(parameters);
        }

        /// <summary>
        /// Leaves the list empty, so callers fill it with AddParameter, as CheckOutDocument does
        /// for GET.
        /// </summary>
        public ServerCall(Controllers controller, ControllerEndpoints endpoint, CallType callType) : this (controller, endpoint)
        {
            CallType = callType;
        }

        /// <summary>
        /// GET joins the entries with ampersands, which gives a query such as
        /// name1=value1&amp;name2=value2 when they come from AddParameter. POST serializes the list
        /// as a JSON array; for example, LoadAddinData becomes [typeNumber, "org", "window"].
        /// </summary>
        public string GetContent()
        {
            if (CallType == CallType.Get)
                return string.Join("&", Parameters);
            else
                return JsonConvert.SerializeObject(Parameters);
        }

        /// <summary>
        /// Formats a single name=value string, so the value is reduced to its text form at this
        /// point.
        /// </summary>
        private void AddParameter(string signature, dynamic value)
        {
            Parameters.Add(String.Format("{0}={1}", signature, value));
        }

        /// <summary>
        /// Windows and SAML send the SSO token and SavedAATokens sends the saved token, both to
        /// SignInAddinAAT as a single value. Bratelin and any other auth type go to SignIn with
        /// eight values: the user id, the password, four empty strings, an empty key-value list and
        /// one more empty string.
        /// </summary>
        public static ServerCall SignIn(ISettings settings)
        {
            switch (settings.AuthType)
            {
                case AuthenticationType.Windows:
                case AuthenticationType.SAML:
                    return new ServerCall(Controllers.GenericServer, ControllerEndpoints.SignInAddinAAT
                        , settings.GetValue(AdditionalValueKeys.SSOToken));
                case AuthenticationType.SavedAATokens:
                    return new ServerCall(Controllers.GenericServer, ControllerEndpoints.SignInAddinAAT
                        , settings.GetValue(AdditionalValueKeys.SavedToken));
                case AuthenticationType.Bratelin:
                default:
                    return new ServerCall(Controllers.GenericServer, ControllerEndpoints.SignIn
                        , new object[] { settings.UserID, settings.Password, string.Empty, string.Empty,
                                string.Empty, string.Empty, new List<KeyValuePair<string, dynamic>>(), string.Empty });
            }
            
        }

        /// <summary>
        /// The enum is cast to int, so the JSON body carries its number rather than its name.
        /// </summary>
        public static ServerCall LoadAddinData(AddInType type, string orgCode, string windowID)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.LoadAddinData
                , (int)type, orgCode, windowID);
        }

        /// <summary>
        /// Sends the org code, the object number, the column id list and the search values as four
        /// JSON values, in that order.
        /// </summary>
        public static ServerCall SearchObject(string orgCode, Objects objectId, 
            List<int> objectColumnIds, List<SearchParameter> searchValues)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.SearchObject,
                orgCode, (int)objectId, objectColumnIds, searchValues);
        }

        /// <summary>
        /// The special action is sent as its number, between the org code and the parameter
        /// collection.
        /// </summary>
        public static ServerCall HandleSpecialAction(string orgCode, SharedConstants.SpecialActions specialAction,
            ParameterCollection collection)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.HandleSpecialAction,
                orgCode, (int)specialAction, collection);
        }

        public static ServerCall ImportEmailAndAttachments(string orgCode, USIEmailDocument email)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.ImportEmailAndAttachments,
                orgCode, email);
        }

        /// <summary>
        /// Unlike the other MicrosoftIntergration calls, this one has no org code; the action
        /// number comes first.
        /// </summary>
        public static ServerCall UpdateFromOutlook(OutlookActionID actionID, ParameterCollection collection)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.UpdateFromOutlook,
                (int)actionID, collection);
        }

        /// <summary>
        /// The parameter named orgCode is the whole model, which is serialized as the single value
        /// in the body.
        /// </summary>
        public static ServerCall GetEBMSSpreadsheetGLCommonData(EBMSSpreadsheetGLCommonDataModel orgCode)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.GetEBMSSpreadsheetGLCommonData, orgCode);
        }

        public static ServerCall LoadEBMSSpreadSheet(string orgCode)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.LoadEBMSSpreadSheet,orgCode);
        }

        public static ServerCall GetObjectColumns(string orgCode, Objects objectID)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.GetObjectColumns, orgCode, (int)objectID);
        }

        /// <summary>
        /// Each of the three values is encrypted with the DocumentAPI key; the document bytes are
        /// Base64-encoded before encryption, and a null array makes Convert.ToBase64String throw
        /// ArgumentNullException.
        /// </summary>
        public static ServerCall CheckInDocument(int documentSequence, string documentClass, byte[] documentData)
        {
            return new ServerCall(Controllers.DocumentServer, ControllerEndpoints.CheckInDocument,
                documentSequence.Encrypt(EncryptionKeys.DocumentAPI),
                documentClass.Encrypt(EncryptionKeys.DocumentAPI),
                Convert.ToBase64String(documentData).Encrypt(EncryptionKeys.DocumentAPI));
        }

        /// <summary>
        /// This is the only GET call here, so its values are encrypted and sent as named query
        /// pairs rather than as a JSON array.
        /// </summary>
        public static ServerCall CheckOutDocument(int documentSequence, string documentClass, string documentLocation)
        {
            var ret = new ServerCall(Controllers.DocumentServer, ControllerEndpoints.CheckOutDocument, CallType.Get);
            ret.AddParameter("astrEncryptedDocSeqkey", documentSequence.Encrypt(EncryptionKeys.DocumentAPI));
            ret.AddParameter("astrEncryptedDocClass", documentClass.Encrypt(EncryptionKeys.DocumentAPI));
            ret.AddParameter("astrEncryptedLocation", documentLocation.Encrypt(EncryptionKeys.DocumentAPI));
            return ret;
        }

        /// <summary>
        /// Sends only the encrypted sequence and class, with no document data.
        /// </summary>
        public static ServerCall UndoCheckOut(int documentSequence, string documentClass)
        {
            return new ServerCall(Controllers.DocumentServer, ControllerEndpoints.UndoCheckOut, 
                documentSequence.Encrypt(EncryptionKeys.DocumentAPI),
                documentClass.Encrypt(EncryptionKeys.DocumentAPI));
        }

        /// <summary>
        /// Has the same three encrypted values as CheckInDocument but targets the UpdateDocData
        /// endpoint.
        /// </summary>
        public static ServerCall UpdateDocData(int documentSequence, string documentClass, byte[] documentData)
        {
            return new ServerCall(Controllers.DocumentServer, ControllerEndpoints.UpdateDocData,
                documentSequence.Encrypt(EncryptionKeys.DocumentAPI),
                documentClass.Encrypt(EncryptionKeys.DocumentAPI),
                Convert.ToBase64String(documentData).Encrypt(EncryptionKeys.DocumentAPI));
        }

        /// <summary>
        /// Both UpdateFromExcel overloads are chosen by the model type: a journal entry model goes
        /// to PostEBMSSpreadsheetJournalEntries, with the action number placed ahead of the model.
        /// </summary>
        public static ServerCall UpdateFromExcel(ExcelActionID actionID, EBMSSpreadsheetJournalEntryCreationModel model)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.PostEBMSSpreadsheetJournalEntries,
                (int)actionID, model);
        }

        /// <summary>
        /// A general data model goes to GetEBMSSpreadsheetData and is still sent as a POST, with
        /// the action number first.
        /// </summary>
        public static ServerCall UpdateFromExcel(ExcelActionID actionID, EBMSSpreadsheetDataModel dataModel)
        {
            return new ServerCall(Controllers.MicrosoftIntergration, ControllerEndpoints.GetEBMSSpreadsheetData,
            (int)actionID, dataModel);
        }
    }
}
