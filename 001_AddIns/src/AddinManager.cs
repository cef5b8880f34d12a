/*
 * Holds the add-in's shared state in static members: its type, organization code, settings, phrase
 * dictionary, server connection, window manager and several in-memory caches. Initalize must run
 * first, because GetObjectColumns, ResetOrg and the window manager all use the LocalService it
 * creates. When the type changes, Initalize picks the Office application and phrase dictionary for
 * that type. It then creates the server access and window manager only if they are missing, and
 * loads phrases when the connection is up. ReIntializeAddinManager clears the connection and
 * caches through Reset, then runs Initalize again with the same type.
 */
using System;
using System.Collections.Generic;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using AddIns.DTO;
using AddIns.Constants;
using System.Data;
using AddIns.ServerAccess;
using AddIns.Interfaces;
using Bratelin.Business.ReportsAndCommunication;
using AddIns.Windows;
using AddIns.Dictionary;
using System.Windows.Forms;
using AddIns.Helper;
using Newtonsoft.Json;
using AddIns.Caching;

namespace AddIns
{
    public static class AddInManager
    {
        /// <summary>
        /// Initalize compares against this value, so the type-specific switch runs only when a
        /// different type is passed in.
        /// </summary>
        internal static Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType AddInType;
        public static string OrgCode = string.Empty;
        private static ISettings settings;
        public static WindowManager WindowManager { get; private set; }
        /// <summary>
        /// Created on first access from whatever AddInType holds at that moment, so reading
        /// Settings before Initalize builds it with the enum's default type.
        /// </summary>
        public static ISettings Settings { get { if (settings == null) settings = new Settings(AddInType); return settings; } private set { settings = value; } }
        public static IUSIDictionary Phrases { get; private set; }

        // Internal
        internal static Constants.Status Status = Constants.Status.Unknown;
        /// <summary>
        /// Filled at the end of Initalize from the phrase dictionary.
        /// </summary>
        internal static string AddinDescription = string.Empty;
        internal static Dictionary<string, string> Organizations = new Dictionary<string, string>();
        /// <summary>
        /// Read through GetLoadedValue, which treats a missing key as an empty string, and emptied
        /// by Reset.
        /// </summary>
        internal static Dictionary<Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues, string> LoadedValues = new Dictionary<Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues, string>();


        /// <summary>
        /// Database columns
        /// </summary>
        internal static Dictionary<Constants.Objects, List<ObjectColumn>> ObjectColumns = new Dictionary<Constants.Objects, List<ObjectColumn>>();
        /// <summary>
        /// Old Cache Storage
        /// </summary>
        internal static Dictionary<string, DataTable> Cache = new Dictionary<string, DataTable>();

        /// <summary>
        /// Caching
        /// </summary>
        internal static Dictionary<string, object> AddinCache = new Dictionary<string, object>();

        /// <summary>
        /// Data Maps defined in EBMS
        /// </summary>
        internal static Dictionary<USIDefinedDatamaps, Dictionary<string, string>> USIDefinedDatamaps = new Dictionary<USIDefinedDatamaps, Dictionary<string, string>>();

        /// <summary>
        ///Global Standards
        /// </summary>
        internal static Dictionary<string, string> USIGlobalsUserInfo = new Dictionary<string, string>();


        /// <summary>
        /// HasVersionChange only tests whether a value is present in this list.
        /// </summary>
        internal static List<Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.VersionController> VersionController = new List<Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.VersionController>();
        /// <summary>
        /// Uses the dictionary indexer, so this throws KeyNotFoundException until a "UserID" entry
        /// has been stored.
        /// </summary>
        public static string UserID { get { return USIGlobalsUserInfo["UserID"]; } }
        /// <summary>
        /// False after Reset until Initalize creates a new service, and false whenever the service
        /// reports it is not connected.
        /// </summary>
        public static bool HasValidConnection { get { return LocalService != null && LocalService.IsConnected; } }
        public static IServerAccess LocalService { get; internal set; }

        /// <summary>
        /// Fetches each object's columns from the server once, for the OrgCode current at that
        /// time. Later calls return the stored list until Reset clears it.
        /// </summary>
        internal static List<ObjectColumn> GetObjectColumns(Objects objectID)
        {
            if (!ObjectColumns.ContainsKey(objectID))
                ObjectColumns[objectID] = LocalService.GetObjectColumns(OrgCode, objectID);
            return ObjectColumns[objectID];
        }
        public static bool HasVersionChange(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.VersionController version)
        {
            return VersionController.Contains(version);
        }
        public static string GetLoadedValue(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.LoadedValues value)
        {
            string result;
            if (LoadedValues.TryGetValue(value, out result))
                return result;
            return string.Empty;
        }
        /// <summary>
        /// Throws KeyNotFoundException for a parameter that was never stored, unlike
        /// GetLoadedValue.
        /// </summary>
        public static string GetUSIGlobalValue(string parameter)
        {
            return USIGlobalsUserInfo[parameter];
        }
        /// <summary>
        /// Keys are prefixed with the add-in type's name, so add-in type EBMSExcel with key "Rates"
        /// looks up "EBMSExcelRates". On a miss the out value is a fresh T and the result is false.
        /// A stored value of another type makes the cast throw.
        /// </summary>
        public static bool TryGetAddinCache<T>(string key, out T cachValue) where T : new()
        {
            if (AddinCache.TryGetValue(string.Format("{0}{1}", AddInType, key), out object data))
            { cachValue = (T)data; return true; }
            cachValue = new T();
            return false;
        }
        /// <summary>
        /// On a miss this returns a new T without storing it, so each later miss builds another
        /// instance.
        /// </summary>
        public static T GetAddinCache<T>(string key) where T : new()
        {
            if(TryGetAddinCache(key, out T cachValue)==true)
                return cachValue;
            return new T();
        }
        /// <summary>
        /// Uses the same type prefix as TryGetAddinCache and overwrites any existing entry.
        /// </summary>
        public static void SetAddinCache(string key, object value)
        {
            AddinCache[string.Format("{0}{1}", AddInType, key)] = value;
        }
        /// <summary>
        /// Reloads the server only when the code actually changes, so passing the current code does
        /// nothing. LocalService must already exist.
        /// </summary>
        public static void ResetOrg(string orgCode)
        {
            if (OrgCode != orgCode)
            {
                OrgCode = orgCode;
                LocalService.ReloadNewOrganization(orgCode);
            }
        }
        public static string GetAdditionalValue(AdditionalValueKeys key)
        {
            string value;
            // Reads the backing field, not the Settings property, so Settings must already have
            // been created, as Initalize does.
            if (!settings.AdditionalValues.TryGetValue(key, out value))
                value = string.Empty;
            return value;
        }
        public static void SaveAdditionalValue(AdditionalValueKeys key, string value)
        {
            settings.AdditionalValues[key] = value;
            // Persists immediately, so each call writes the whole settings object.
            settings.Save();
        }

        public static void Initalize(Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType addInType)
        {
            Status = Constants.Status.Loading;
            // Skipped when the type is unchanged, so a re-initialize keeps the existing Phrases.
            if (AddInType != addInType)
            {
                AddInType = addInType;
                switch (AddInType)
                {
                    case Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.EBMSWord:
                        USIOffice.OfficeApplication =Constants.OfficeApplication.Word;
                        Phrases = new WordDictionary();
                        break;
                    case Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.EBMSExcel:
                        USIOffice.OfficeApplication = Constants.OfficeApplication.Excel;
                        Phrases = new ExcelReportingDictionary();
                        break;
                    // Reporting shares the Excel application and dictionary with the Excel add-in.
                    case Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.EBMSReporting:
                        USIOffice.OfficeApplication = Constants.OfficeApplication.Excel;
                        Phrases = new ExcelReportingDictionary();
                        break;
                    case Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants.AddInType.EBMSOutlook:

                        USIOffice.OfficeApplication = Constants.OfficeApplication.Outlook;
                        Phrases = new OutlookDictionary();
                        break;
                }
            }

            // Created only when missing, so repeated calls reuse the same connection and window
            // manager. Reset nulls both to force new ones.
            if (LocalService == null)
            {
                LocalService = new ServerAccess.OfficeIntergrations(Settings);
            }
            if (WindowManager == null)
            {
                WindowManager = new WindowManager(LocalService, Settings, Phrases);
            }
            // When not connected, the phrase dictionary is not loaded from the server, but the
            // description lookup below still runs.
            if (LocalService.IsConnected)
            {
                LocalService.Load(Phrases);
            }
            AddinDescription = Phrases.LookUp(SharedPhrase.AddinDescription);
            Status = Constants.Status.Loaded;
        }
        /// <summary>
        /// Any exception is logged through HandleError rather than thrown, which leaves Status at
        /// Resetting or Loading.
        /// </summary>
        internal static void ReIntializeAddinManager()
        {
            Status = Constants.Status.Resetting;

            try
            {
                Reset();
                Initalize(AddInType);
            }
            catch (Exception ex)
            {
                HandleError(ex);
            }
        }
        /// <summary>
        /// Leaves AddInType, Phrases, USIDefinedDatamaps, USIGlobalsUserInfo and VersionController
        /// as they are. Only the connection, window manager, settings and the cleared caches are
        /// rebuilt.
        /// </summary>
        private static void Reset()
        {
            LocalService = null;
            WindowManager = null;
            // Clearing the field makes the Settings property reload settings on its next access.
            settings = null;
            Cache.Clear();
            AddinCache.Clear();
            Organizations.Clear();
            ObjectColumns.Clear();
            LoadedValues.Clear();
            OrgCode = string.Empty;
        }

        /// <summary>
        /// Returns the CustomTaskPaneSettings defaults whatever key is passed.
        /// </summary>
        public static CustomTaskPaneSettings GetCustomTaskPaneSettings(TaskPaneKeys key)
        {
            return new CustomTaskPaneSettings();
        }

        /// <summary>
        /// Log.WriteLog for an exception writes even when logging is disabled in settings.
        /// </summary>
        public static void HandleError(Exception error)
        {
            Log.WriteLog(error);
        }

        public static string GetTimeFormat()
        {
            return string.Empty;
        }
    }

    /// <summary>
    /// Defaults to an unknown pane type docked on the right, 600 high by 300 wide and visible.
    /// </summary>
    public class CustomTaskPaneSettings : ITaskPaneSettings
    {
        public PaneType PaneType { get; set; }
        public DockPositions Position { get; set; }
        public int Height { get; set; }
        public int Width { get; set; }
        public bool Visible { get; set; }

        public CustomTaskPaneSettings()
            : base()
        {
            PaneType = PaneType.Unknown;
            Position = DockPositions.Right;
            Height = 600;
            Width = 300;
            Visible = true;
        }
    }
}
