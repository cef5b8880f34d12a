/*
 * Holds the English text of the add-in's user-facing messages: compile-time constants for
 * substitution tokens, and static readonly strings for the phrases. Many phrases contain the
 * {ADDIN}, {MSOFFICEAPP} or {NEWLINE} tokens or the bracketed version token as literal text, so
 * these tokens appear as written unless something replaces them. Other entries are fragments, such
 * as ones with leading spaces, leading commas or trailing colons, that read correctly only when
 * joined with other text. Two composite messages are built from earlier fields during type
 * initialization, which depends on the textual order of the static initializers.
 */
namespace AddIns.Dictionary
{
    /// <summary>
    /// No access modifier is given, so the class is internal, and its public constants are
    /// reachable only within this assembly, like its internal fields.
    /// </summary>
    class SharedPhrases
    {
        /// <summary>
        /// Unlike the other tokens this one has no braces or brackets, so a text search for it also
        /// matches the plain word inside ordinary phrases such as SendingData and SaveSuccessful.
        /// </summary>
        public const string BratelinPlaceholder = "Bratelin";
        /// <summary>
        /// These brace tokens appear literally inside later phrases: {ADDIN} in ErrorDetails and
        /// others, {MSOFFICEAPP} in ConnectionSettingsCanBeFound, and {NEWLINE} in the two
        /// composite messages. Changing a token here without changing those phrases breaks the
        /// match.
        /// </summary>
        public const string AddinPlaceholder = "{ADDIN}";
        public const string MSOfficeApplicationPlaceholder = "{MSOFFICEAPP}";
        public const string NewLinePlaceholder = "{NEWLINE}";
        /// <summary>
        /// This bracketed token appears verbatim in ThisVersionRequiresBratelinVersion, so the two
        /// must stay identical.
        /// </summary>
        public const string MinimumRequiredVersionPlaceholder = "[1089]";

        /// <summary>
        /// This and several entries below are fragments: this one stops mid-sentence and NotExist
        /// ends with a colon, so each reads correctly only with further text joined after it.
        /// </summary>
        internal static readonly string ThePath = "The system cannot find";
        internal static readonly string NotExist = "Please change the default location for the document class:";
        internal static readonly string TextTooLong = "Text Too Long";
        internal static readonly string SecurityRestriction = "Security Restriction";
        internal static readonly string RestrictedSecOption = "User restricted by security option:";
        internal static readonly string User = "User";
        /// <summary>
        /// SendingData, NotAllowed, Documents, ThisDocument and Add are lower-case pieces without
        /// end punctuation (except SendingData), so they read as parts of a longer sentence rather
        /// than as standalone messages.
        /// </summary>
        internal static readonly string SendingData = "sending data to Bratelin.";
        internal static readonly string NotAllowed = "is not allowed to";
        internal static readonly string Documents = "these documents";
        internal static readonly string ThisDocument = "this document";
        internal static readonly string Add = "add";
        internal static readonly string labelUserId = "User ID:";
        internal static readonly string labelUserName = "User Name:";
        internal static readonly string labelPassword = "Password:";
        internal static readonly string Organization = "Organization:";
        internal static readonly string labelBratelinWebsite = "Bratelin Website:";
        /// <summary>
        /// SuccessfulConnection is a full sentence with an exclamation mark, while
        /// SuccessfulConnectionBut stops without punctuation so a clause can follow it.
        /// </summary>
        internal static readonly string SuccessfulConnection = "Your connection was successful!";
        internal static readonly string SuccessfulConnectionBut = "Your connection was successful";
        internal static readonly string PleaseEnterUserId = "Please enter a User ID.";
        internal static readonly string PleaseEnterPassword = "Please enter a Password.";
        internal static readonly string ConfigurationFiles = "Configuration Files";
        internal static readonly string labelConnection = "Connection";
        internal static readonly string labelDictionary = "Dictionary";
        internal static readonly string buttonDictionary = "Dictionary...";
        internal static readonly string buttonConnection = "Connection...";
        internal static readonly string labelDictionaryDescription = "Edit your Bratelin Dictionary.";
        internal static readonly string Connect = "Connect";
        internal static readonly string OK = "OK";
        internal static readonly string Cancel = "Cancel";
        internal static readonly string PendingChanges = "You must save any pending changes before configuring your connection.";
        internal static readonly string labelOrganization = "Organization";
        internal static readonly string buttonOrganization = "Organization...";
        internal static readonly string PleaseConfigure = "Please choose an organization.";
        internal static readonly string OnceYouHave = "Once you have a connection, you can choose your organization.";

        // C# Add-In
        internal static readonly string DifferentDictionary = "You changed your connection and your dictionary is different.  You should restart Word in order for the new dictionary to be loaded.";
        /// <summary>
        /// Starts with a comma and a space, which fits the unpunctuated end of
        /// SuccessfulConnectionBut. RuntimeSecurityPolicyAdmin below has the same shape.
        /// </summary>
        internal static readonly string RuntimeSecurityPolicy = ", but this add-in required a change to the Runtime Security Policy.  You should restart Word before continuing.";
        internal static readonly string RuntimeSecurityPolicyAdmin = ", but there was an error adjusting the runtime security policy of this machine.  You will probably require the assistance of an administrator to add a code group before continuing.";
        internal static readonly string BratelinSharing = "Add-in";
        /// <summary>
        /// Contains the {ADDIN} token literally, as does the title below; if shown unreplaced, the
        /// braces appear in the message.
        /// </summary>
        internal static readonly string ErrorDetails = "An error occurred while using the {ADDIN}.  Here are the details:";
        internal static readonly string BratelinOfficeAddinError = "{ADDIN} Error";
        internal static readonly string Description = "Description";
        /// <summary>
        /// WasUnableToConnect, PleaseEnsureThatThe, AreCorrectAndTryAgain and UserIdAndPassword are
        /// partial clauses. For example, PleaseEnsureThatThe, UserIdAndPassword and
        /// AreCorrectAndTryAgain joined with spaces read as one full sentence.
        /// </summary>
        internal static readonly string WasUnableToConnect = "was unable to connect.";
        internal static readonly string PleaseEnsureThatThe = "Please ensure that the";
        internal static readonly string AreCorrectAndTryAgain = "are correct and try again.";
        internal static readonly string UserIdAndPassword = "user ID and password";

        // New copy for V4
        internal static readonly string ProgramsMessage = "programs";
        internal static readonly string PleaseConfigureConnectionSettings = "Please configure the connection settings.";
        internal static readonly string TabOnRibbon = "tab on the Ribbon.";
        internal static readonly string LargeFileMessage = "This file may require several minutes to upload to Bratelin, depending on your internet connection.  During this time the application will be locked.  Are you sure you wish to save this file to Bratelin?";
        internal static readonly string LargeFilePrompt = "Large file prompt";
        internal static readonly string SaveSuccessful = "Document successfully saved to Bratelin";
        internal static readonly string SaveCheckInSuccessful = "Document successfully saved and checked-in to Bratelin";
        /// <summary>
        /// Both begin with a space and have no subject, so they read correctly only when appended
        /// directly after a name, as in a file name followed by IsCheckedOut.
        /// </summary>
        internal static readonly string IsCheckedOut = " is checked out.";
        internal static readonly string IsNotCheckedOut = " is not checked out.";
        internal static readonly string HowWouldContinue = "How would you like to continue?";
        internal static readonly string BtnSaveCheckIn = "Save and Check In to Bratelin";
        internal static readonly string BtnSaveToBratelin = "Save to Bratelin";
        internal static readonly string BtnSaveLocally = "Save Locally";
        internal static readonly string BtnDiscardChanges = "Discard Changes";
        internal static readonly string DocumentClosing = "Document Closing";
        internal static readonly string FileAlreadyCheckedIn = "The file was released by an administrator.  Please go to Bratelin and checkout the file again.";
        internal static readonly string BtnEditSettings = "Edit Settings";
        internal static readonly string Save = "Save";
        internal static readonly string Settings = "Settings";
        internal static readonly string TestConnection = "Test Connection";
        internal static readonly string labelConnectionToBratelin = "Connection to Bratelin";
        internal static readonly string ConnectingToBratelin = "Connecting to Bratelin";
        internal static readonly string PleaseWait = "Please Wait";
        internal static readonly string AddinCouldNotConnectToBratelin = "The {ADDIN} could not connect to the Bratelin application.  Please check your connection settings and try again.";
        internal static readonly string Explanation = "You do not need to supply a User ID and Password if your website uses Windows Authentication.";
        internal static readonly string labelWebsite = "Website";
        internal static readonly string SaveYourChangesToYourBratelinApplication = "Saves your changes to your Bratelin application.";
        internal static readonly string BratelinConnectionSettings = "Connection settings for your Bratelin application.";
        internal static readonly string Unknown = "Unknown";
        internal static readonly string BratelinWebsiteNotCorrect = "The Url for the Bratelin Website is not correct.";
        internal static readonly string BratelinWebsiteNotDefined = "The Bratelin Website is not defined.";
        internal static readonly string IncorrectUserIDPassword = "Your User ID or Password are incorrect.";
        internal static readonly string ServiceMethodDoesNotExist = "Bratelin Service method does not exist.";
        internal static readonly string PossiblyDueToVersionMismatch = "This is possibly due to a version mismatch between the {ADDIN} and Bratelin.";
        /// <summary>
        /// Both version labels end with a space, so a version string can be appended directly. The
        /// first also keeps the {ADDIN} token for substitution.
        /// </summary>
        internal static readonly string BratelinAddinVersion = "{ADDIN} Version ";
        internal static readonly string BratelinApplicationVersion = "Bratelin Version ";
        internal static readonly string CouldNotProcessDocument = "Bratelin OfficeService could not process document.";
        internal static readonly string DocumentStatusCouldNotBeDetermined = "Bratelin document status could not be determined.";
        internal static readonly string OrEarlier = "or earlier";
        internal static readonly string DocumentInformation = "Document Information";
        /// <summary>
        /// Ends with a colon, so a reason is expected after it; UnknownReason is worded to fit that
        /// slot.
        /// </summary>
        internal static readonly string ConnectionFailed = "Connection failed:";
        internal static readonly string UnknownReason = "Unknown reason";

        // Versions
        internal static readonly string ThisVersionRequiresBratelinVersion = "This version of the {ADDIN} requires a connection to Bratelin version [1089].";

        // Bratelin Connection Settings
        internal static readonly string chkEnableAddIns_Text = "Enable Bratelin Office Add-ins";
        /// <summary>
        /// Carries both {ADDIN} and {MSOFFICEAPP}, so both tokens have to be replaced for the text
        /// to read correctly.
        /// </summary>
        internal static readonly string ConnectionSettingsCanBeFound = "Your connection settings can be found on the {ADDIN} Settings window.  To open this window click on the Edit Settings button in the Bratelin tab on the {MSOFFICEAPP} ribbon (toolbar).";
        internal static readonly string PleaseEnterBratelinWebsite = "Please enter an Bratelin Website.";
        internal static readonly string WouldYouLikeToOpenEditSettings = "Would you like to open the {ADDIN} Settings window?";
        internal static readonly string ConnectionSettingsNotFoundTitle = "Connection Settings Not Found";
        internal static readonly string ConnectionSettingsNotFound = "Connection settings were not found for the {ADDIN}.  If this is the first time you have used the add-in please configure your connection by opening the {ADDIN} Settings window.";
        /// <summary>
        /// Built by interpolation during type initialization. The doubled braces emit a literal
        /// {NEWLINE}, matching NewLinePlaceholder, so the result is the not-found text, two
        /// {NEWLINE} tokens, then the question. Static initializers run in textual order, so both
        /// referenced fields must stay declared above this line. If moved below it, they would
        /// still be null here and interpolate as empty text.
        /// </summary>
        internal static readonly string ConnectionSettingsNotFoundMessage = $"{ConnectionSettingsNotFound}{{NEWLINE}}{{NEWLINE}}{WouldYouLikeToOpenEditSettings}";
        internal static readonly string ConnectionSettingsInvalidTitle = "Invalid Connection Settings";
        internal static readonly string ConnectionSettingsInvalid = "Your connection settings to Bratelin are invalid.  This may be due to an expired password or a configuration change in Bratelin.  Please update your connection settings in order for the {ADDIN} to function properly.";
        /// <summary>
        /// Same pattern as the not-found message, built from ConnectionSettingsInvalid and
        /// WouldYouLikeToOpenEditSettings, which are both declared above.
        /// </summary>
        internal static readonly string ConnectionSettingsInvalidMessage = $"{ConnectionSettingsInvalid}{{NEWLINE}}{{NEWLINE}}{WouldYouLikeToOpenEditSettings}";
        internal static readonly string SettingsCouldNotBeSaved = "Your {ADDIN} settings could not be saved.";

        // Proxy Server Credentials
        internal static readonly string ProxyServerCredentials = "Proxy Server Credentials";
    }
}
