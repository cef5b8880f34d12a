// A stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): a session with default folders, mail,
// meeting and appointment items, inspectors, recipients, user properties and the options dialog's pages, in memory;
// events raised where Outlook raises them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Outlook
{
    /// <summary>
    /// Keeps an Outlook-like session in memory. The Application builds one NameSpace, whose default
    /// folders are made on first request and cached by kind. Items created through the Application
    /// or a folder's Items live in plain lists, and Save, Move, Delete and Send shift them between
    /// folders. Item property setters mark the item unsaved and raise PropertyChange. Display,
    /// DoSend and DoClose raise the item's and the Application's events in turn, and the host calls
    /// the Raise methods to fire the options-page, context-menu and quit events.
    /// </summary>
    public enum OlObjectClass { olAppointment = 26, olMail = 43, olMeetingRequest = 53, olMeetingCancellation = 54, olMeetingResponseNegative = 55, olMeetingResponsePositive = 56, olMeetingResponseTentative = 57, olStorageItem = 113 }
    public enum OlDefaultFolders { olFolderDeletedItems = 3, olFolderOutbox = 4, olFolderSentMail = 5, olFolderInbox = 6, olFolderCalendar = 9, olFolderContacts = 10, olFolderJournal = 11, olFolderNotes = 12, olFolderTasks = 13, olFolderDrafts = 16 }
    public enum OlStorageIdentifierType { olIdentifyByEntryID = 0, olIdentifyByMessageClass = 1, olIdentifyBySubject = 2 }
    public enum OlUserPropertyType { olOutlookInternal = 0, olText = 1, olNumber = 3, olDateTime = 5, olYesNo = 6, olDuration = 7, olKeywords = 11, olPercent = 12, olCurrency = 14, olFormula = 18, olCombination = 19, olInteger = 20 }
    public enum OlMeetingStatus { olNonMeeting = 0, olMeeting = 1, olMeetingReceived = 3, olMeetingCanceled = 5, olMeetingReceivedAndCanceled = 7 }
    public enum OlBusyStatus { olFree = 0, olTentative = 1, olBusy = 2, olOutOfOffice = 3, olWorkingElsewhere = 4 }
    public enum OlMailRecipientType { olOriginator = 0, olTo = 1, olCC = 2, olBCC = 3 }
    public enum OlMeetingRecipientType { olOrganizer = 0, olRequired = 1, olOptional = 2, olResource = 3 }
    public enum OlDisplayType { olUser = 0, olDistList = 1, olForum = 2, olAgent = 3, olOrganization = 4, olPrivateDistList = 5, olRemoteUser = 6 }
    public enum OlAccountType { olExchange = 0, olImap = 1, olPop3 = 2, olHttp = 3, olEas = 4, olOtherAccount = 5 }
    public enum OlItemType { olMailItem = 0, olAppointmentItem = 1, olContactItem = 2, olTaskItem = 3 }
    public enum OlAttachmentType { olByValue = 1, olByReference = 4, olEmbeddeditem = 5, olOLE = 6 }
    public enum OlContextMenu { olItemContextMenu = 0, olViewContextMenu = 1, olFolderContextMenu = 2, olAttachmentContextMenu = 3, olStoreContextMenu = 4, olShortcutContextMenu = 5 }
    public enum OlInspectorClose { olSave = 0, olDiscard = 1, olPromptForSave = 2 }

    public delegate void ApplicationEvents_11_OptionsPagesAddEventHandler(PropertyPages Pages);
    public delegate void ApplicationEvents_11_ItemContextMenuDisplayEventHandler(CommandBar CommandBar, Selection Selection);
    public delegate void ApplicationEvents_11_ContextMenuCloseEventHandler(OlContextMenu ContextMenu);
    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);
    public delegate void ApplicationEvents_11_QuitEventHandler();
    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);
    public delegate void InspectorEvents_10_CloseEventHandler();
    public delegate void InspectorEvents_10_ActivateEventHandler();
    public delegate void MAPIFolderEvents_12_BeforeItemMoveEventHandler(object Item, MAPIFolder MoveTo, ref bool Cancel);
    public delegate void ItemEvents_10_PropertyChangeEventHandler(string Name);
    public delegate void ItemEvents_10_CustomPropertyChangeEventHandler(string Name);
    public delegate void ItemEvents_10_SendEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_CloseEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_OpenEventHandler(ref bool Cancel);
    public delegate void ItemEvents_10_WriteEventHandler(ref bool Cancel);

    public partial class Application
    {
        public Application()
        {
            Session = new NameSpace(this);
            Inspectors = new Inspectors();
            ActiveExplorerObject = new Explorer(this) { CurrentFolder = Session.GetDefaultFolder(OlDefaultFolders.olFolderInbox) };
        }
        /// <summary>
        /// A fixed string in this stub, unlike Outlook, which reports the installed build's full
        /// version number.
        /// </summary>
        public string Version => "16.0.0.0";
        public string Name => "Outlook";
        public NameSpace Session { get; }
        public Inspectors Inspectors { get; }
        internal Explorer ActiveExplorerObject;
        public Explorer ActiveExplorer() => ActiveExplorerObject;
        public Inspector ActiveInspector() => Inspectors.Items.LastOrDefault();
        public NameSpace GetNamespace(string Type) => Session;
        /// <summary>
        /// Only appointments get their own type here. Contact and task requests fall to the default
        /// branch and give a MailItem in this stub, where Outlook gives a ContactItem or TaskItem.
        /// </summary>
        public object CreateItem(OlItemType ItemType)
        {
            switch (ItemType)
            {
                case OlItemType.olAppointmentItem: return new AppointmentItem(this) { Parent = Session.GetDefaultFolder(OlDefaultFolders.olFolderCalendar) };
                default: return new MailItem(this) { Parent = Session.GetDefaultFolder(OlDefaultFolders.olFolderDrafts), SenderName = Session.CurrentUser.Name, SenderEmailAddress = Session.CurrentUser.Address };
            }
        }
        public event ApplicationEvents_11_OptionsPagesAddEventHandler OptionsPagesAdd;
        public event ApplicationEvents_11_ItemContextMenuDisplayEventHandler ItemContextMenuDisplay;
        public event ApplicationEvents_11_ContextMenuCloseEventHandler ContextMenuClose;
        public event ApplicationEvents_11_ItemSendEventHandler ItemSend;
        public event ApplicationEvents_11_QuitEventHandler Quit;
        /// <summary>File ▸ Options: the add-ins add their pages.</summary>
        public PropertyPages RaiseOptionsPagesAdd() { var p = new PropertyPages(); OptionsPagesAdd?.Invoke(p); return p; }
        /// <summary>A right click on the explorer's selected items: the add-ins fill the menu; ContextMenuClose when it goes.</summary>
        public CommandBar RaiseItemContextMenuDisplay(Selection selection) { var bar = new CommandBar { Name = "ContextMenu" }; ItemContextMenuDisplay?.Invoke(bar, selection); return bar; }
        public void RaiseContextMenuClose() => ContextMenuClose?.Invoke(OlContextMenu.olItemContextMenu);
        internal bool RaiseItemSend(object item) { bool c = false; ItemSend?.Invoke(item, ref c); return c; }
        public void RaiseQuit() => Quit?.Invoke();
    }

    public partial class NameSpace
    {
        readonly Application app;
        readonly Dictionary<OlDefaultFolders, Folder> folders = new Dictionary<OlDefaultFolders, Folder>();
        internal NameSpace(Application app) { this.app = app; }
        public Application Application => app;
        public string Type => "MAPI";
        public Recipient CurrentUser { get; set; } = new Recipient("Office User", "user@example.com");
        public Accounts Accounts { get; } = new Accounts();
        public MAPIFolder GetDefaultFolder(OlDefaultFolders FolderType)
        {
            if (!folders.TryGetValue(FolderType, out var f)) folders[FolderType] = f = new Folder(app, Regex.Replace(FolderType.ToString().Substring(8).Replace("SentMail", "SentItems"), "(?<=[a-z])(?=[A-Z])", " "));
            return f;
        }
        public IEnumerable<Folder> AllFolders => folders.Values;
        public Recipient CreateRecipient(string RecipientName) => new Recipient(RecipientName);
        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null) => folders.Values.SelectMany(f => f.Items.List).FirstOrDefault(i => i.EntryID == EntryIDItem);
    }

    public partial class Accounts : IEnumerable
    {
        public List<Account> Items = new List<Account> { new Account() };
        public int Count => Items.Count;
        public Account this[object Index] => Items[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }
    public partial class Account
    {
        public OlAccountType AccountType { get; set; } = OlAccountType.olPop3;
        public string DisplayName { get; set; } = "user@example.com";
        public string SmtpAddress { get; set; } = "user@example.com";
        public string UserName { get; set; } = "Office User";
    }

    public partial class MAPIFolder
    {
        internal readonly Application App;
        internal MAPIFolder(Application app, string name) { App = app; Name = name; Items = new Items(this); }
        public string Name { get; set; }
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpper();
        public Items Items { get; }
        public Application Application => App;
        public NameSpace Session => App.Session;
        public event MAPIFolderEvents_12_BeforeItemMoveEventHandler BeforeItemMove;
        internal bool RaiseBeforeItemMove(object item, MAPIFolder to) { bool c = false; BeforeItemMove?.Invoke(item, to, ref c); return c; }
        readonly Dictionary<string, StorageItem> storage = new Dictionary<string, StorageItem>();
        /// <summary>The folder's hidden item for the identifier, made when missing.</summary>
        public StorageItem GetStorage(string StorageIdentifier, OlStorageIdentifierType StorageIdentifierType)
        {
            // StorageIdentifierType is ignored, so any unknown identifier, even an entry ID, makes
            // a new item keyed by and classed as that string. Outlook raises an error for an entry
            // ID it cannot find.
            if (!storage.TryGetValue(StorageIdentifier, out var s)) storage[StorageIdentifier] = s = new StorageItem(this, StorageIdentifier);
            return s;
        }
        internal void Forget(StorageItem s) { foreach (var k in storage.Where(p => p.Value == s).Select(p => p.Key).ToList()) storage.Remove(k); }
    }
    public partial class Folder : MAPIFolder { internal Folder(Application app, string name) : base(app, name) { } }

    public partial class Items : IEnumerable
    {
        readonly MAPIFolder folder;
        internal Items(MAPIFolder f) { folder = f; }
        internal List<ItemBase> List = new List<ItemBase>();
        public int Count => List.Count;
        public object this[object Index] => List[Convert.ToInt32(Index) - 1];
        public object Add(object Type = null)
        {
            var t = Type == null ? OlItemType.olMailItem : (OlItemType)Convert.ToInt32(Type);
            var i = (ItemBase)folder.App.CreateItem(t); i.Parent = folder; List.Add(i); return i;
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class StorageItem
    {
        readonly MAPIFolder folder;
        internal StorageItem(MAPIFolder f, string messageClass) { folder = f; MessageClass = messageClass; UserProperties = new UserProperties(null); }
        public string MessageClass { get; set; }
        public string Subject { get; set; } = "";
        public string Body { get; set; } = "";
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpper();
        public UserProperties UserProperties { get; private set; }
        /// <summary>
        /// Counts user properties in this stub. Outlook's Size is the item's size in bytes.
        /// </summary>
        public int Size => UserProperties.Count;
        /// <summary>
        /// Empty in this stub, where Outlook writes the item to the store. Here the values are
        /// already held in memory.
        /// </summary>
        public void Save() { }
        public void Delete() { folder.Forget(this); UserProperties = new UserProperties(null); }
    }

    public partial class UserProperties : IEnumerable
    {
        readonly ItemBase owner;
        internal UserProperties(ItemBase owner) { this.owner = owner; }
        internal List<UserProperty> List = new List<UserProperty>();
        public int Count => List.Count;
        /// <summary>By name (Nothing where missing) or 1-based index.</summary>
        public UserProperty this[object Index] => Index is string s ? Find(s) : List[Convert.ToInt32(Index) - 1];
        public UserProperty Find(string Name, object Custom = null) => List.FirstOrDefault(p => string.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase));
        public UserProperty Add(string Name, OlUserPropertyType Type = OlUserPropertyType.olText, object AddToFolderFields = null, object DisplayFormat = null)
        {
            var p = Find(Name);
            if (p == null) { p = new UserProperty(this) { Name = Name, Type = Type }; List.Add(p); }
            return p;
        }
        public void Remove(int Index) => List.RemoveAt(Index - 1);
        internal void Changed(UserProperty p) => owner?.RaiseCustomPropertyChange(p.Name);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }
    public partial class UserProperty
    {
        readonly UserProperties owner;
        object value;
        internal UserProperty(UserProperties owner) { this.owner = owner; }
        public string Name { get; internal set; }
        public OlUserPropertyType Type { get; internal set; }
        public object Value { get => value ?? (Type == OlUserPropertyType.olText ? "" : null); set { this.value = value; owner.Changed(this); } }
        public void Delete() => owner.List.Remove(this);
    }

    /// <summary>What mail, meeting and appointment items share (Outlook's item events; the Send and Close methods are the host's DoSend/DoClose).</summary>
    public abstract partial class ItemBase
    {
        internal readonly Application App;
        protected ItemBase(Application app) { App = app; UserProperties = new UserProperties(this); }
        public Application Application => App;
        public NameSpace Session => App.Session;
        public abstract OlObjectClass Class { get; }
        public virtual string MessageClass => "IPM.Note";
        public string EntryID { get; } = Guid.NewGuid().ToString("N").ToUpper();
        public MAPIFolder Parent { get; internal set; }
        string subject = "", body = "";
        public string Subject { get => subject; set { subject = value; Changed("Subject"); } }
        public string Body { get => body; set { body = value; Changed("Body"); } }
        public DateTime CreationTime { get; } = DateTime.Now;
        public bool Saved { get; internal set; } = true;
        public bool Sent { get; internal set; }
        public UserProperties UserProperties { get; }
        public Attachments Attachments { get; } = new Attachments();
        public Recipients Recipients { get; } = new Recipients();
        public event ItemEvents_10_PropertyChangeEventHandler PropertyChange;
        public event ItemEvents_10_CustomPropertyChangeEventHandler CustomPropertyChange;
        public event ItemEvents_10_SendEventHandler Send;
        public event ItemEvents_10_CloseEventHandler Close;
        public event ItemEvents_10_OpenEventHandler Open;
        public event ItemEvents_10_WriteEventHandler Write;
        protected void Changed(string name) { Saved = false; PropertyChange?.Invoke(name); }
        internal void RaiseCustomPropertyChange(string name) { Saved = false; CustomPropertyChange?.Invoke(name); }
        Inspector inspector;
        /// <summary>The one Inspector of this item.</summary>
        public Inspector GetInspector => inspector ?? (inspector = new Inspector(this));
        /// <summary>Opens the item in its inspector (NewInspector is raised the first time it opens).</summary>
        public void Display(object Modal = null)
        {
            bool cancel = false; Open?.Invoke(ref cancel); if (cancel) return;
            App.Inspectors.Show(GetInspector);
        }
        public void Save()
        {
            bool cancel = false; Write?.Invoke(ref cancel); if (cancel) return;
            if (Parent != null && !Parent.Items.List.Contains(this)) Parent.Items.List.Add(this);
            Saved = true;
        }
        /// <summary>The Send button: Send and Application.ItemSend, then the item goes to Sent Items.</summary>
        public bool DoSend()
        {
            bool cancel = false; Send?.Invoke(ref cancel); if (cancel) return false;
            if (App.RaiseItemSend(this)) return false;
            Sent = true; OnSent();
            if (inspector != null) DoClose(OlInspectorClose.olSave);
            return true;
        }
        protected virtual void OnSent()
        {
            Parent?.Items.List.Remove(this);
            Parent = Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail); Parent.Items.List.Add(this);
        }
        /// <summary>Closing the item's window: the item's Close, then the inspector's Close.</summary>
        public bool DoClose(OlInspectorClose SaveMode)
        {
            bool cancel = false; Close?.Invoke(ref cancel); if (cancel) return false;
            if (SaveMode == OlInspectorClose.olSave) Save();
            if (inspector != null) { App.Inspectors.Remove(inspector); inspector.RaiseClose(); inspector = null; }
            return true;
        }
        /// <summary>Moves the item; the source folder's BeforeItemMove may cancel.</summary>
        public object Move(MAPIFolder DestFldr)
        {
            if (Parent != null && Parent.RaiseBeforeItemMove(this, DestFldr)) return null;
            Parent?.Items.List.Remove(this);
            Parent = DestFldr; DestFldr?.Items.List.Add(this);
            return this;
        }
        /// <summary>Deleting moves to Deleted Items (from there, out of the store), through BeforeItemMove.</summary>
        public void Delete()
        {
            var deleted = Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems);
            if (Parent == deleted) { if (!deleted.RaiseBeforeItemMove(this, null)) { deleted.Items.List.Remove(this); Parent = null; } }
            else Move(deleted);
        }
    }

    public partial class MailItem : ItemBase
    {
        internal MailItem(Application app) : base(app) { }
        public override OlObjectClass Class => OlObjectClass.olMail;
        public string SenderEmailAddress { get; set; } = "";
        public string SenderName { get; set; } = "";
        public string SenderEmailType { get; set; } = "SMTP";
        string html = "";
        public string HTMLBody { get => html; set { html = value; Changed("HTMLBody"); } }
        public DateTime ReceivedTime { get; set; } = DateTime.Now;
        public DateTime SentOn { get; set; } = new DateTime(4501, 1, 1);
        Account account;
        public Account SendUsingAccount { get => account ?? Session.Accounts[1]; set => account = value; }
        public string To { get => Join(OlMailRecipientType.olTo); set => SetList(value, OlMailRecipientType.olTo); }
        public string CC { get => Join(OlMailRecipientType.olCC); set => SetList(value, OlMailRecipientType.olCC); }
        public string BCC { get => Join(OlMailRecipientType.olBCC); set => SetList(value, OlMailRecipientType.olBCC); }
        string Join(OlMailRecipientType t) => string.Join("; ", Recipients.List.Where(r => r.Type == (int)t).Select(r => r.Name));
        void SetList(string v, OlMailRecipientType t)
        {
            Recipients.List.RemoveAll(r => r.Type == (int)t);
            foreach (var s in (v ?? "").Split(';').Select(x => x.Trim()).Where(x => x != "")) Recipients.Add(s).Type = (int)t;
        }
        protected override void OnSent() { SentOn = DateTime.Now; base.OnSent(); }
    }

    public partial class MeetingItem : ItemBase
    {
        internal MeetingItem(Application app, AppointmentItem appointment) : base(app) { Appointment = appointment; }
        internal AppointmentItem Appointment;
        public override OlObjectClass Class => OlObjectClass.olMeetingRequest;
        public override string MessageClass => "IPM.Schedule.Meeting.Request";
        public string SenderEmailAddress { get; set; } = "";
        public string SenderName { get; set; } = "";
        public string SenderEmailType { get; set; } = "SMTP";
        public DateTime ReceivedTime { get; set; } = DateTime.Now;
        public DateTime SentOn { get; set; } = new DateTime(4501, 1, 1);
        Account account;
        public Account SendUsingAccount { get => account ?? Session.Accounts[1]; set => account = value; }
        /// <summary>
        /// AddToCalendar is ignored; the appointment stored at construction is returned as it is.
        /// </summary>
        public AppointmentItem GetAssociatedAppointment(bool AddToCalendar) => Appointment;
    }

    public partial class AppointmentItem : ItemBase
    {
        internal AppointmentItem(Application app) : base(app) { var nextHour = DateTime.Today.AddHours(DateTime.Now.Hour + 1); start = nextHour; end = nextHour.AddMinutes(30); }
        public override OlObjectClass Class => OlObjectClass.olAppointment;
        public override string MessageClass => "IPM.Appointment";
        DateTime start, end;
        public DateTime Start { get => start; set { var d = Duration; start = value; end = value.AddMinutes(d); Changed("Start"); Changed("StartInStartTimeZone"); Changed("StartUTC"); Changed("End"); Changed("EndInEndTimeZone"); } }
        public DateTime End { get => end; set { end = value; Changed("End"); Changed("EndInEndTimeZone"); Changed("EndUTC"); Changed("Duration"); } }
        public DateTime StartUTC { get => start.ToUniversalTime(); set => Start = value.ToLocalTime(); }
        public DateTime EndUTC { get => end.ToUniversalTime(); set => End = value.ToLocalTime(); }
        public DateTime StartInStartTimeZone { get => Start; set => Start = value; }
        public DateTime EndInEndTimeZone { get => End; set => End = value; }
        public int Duration { get => (int)(end - start).TotalMinutes; set { end = start.AddMinutes(value); Changed("Duration"); Changed("End"); } }
        OlBusyStatus busy = OlBusyStatus.olBusy;
        public OlBusyStatus BusyStatus { get => busy; set { busy = value; Changed("BusyStatus"); } }
        bool allDay;
        public bool AllDayEvent { get => allDay; set { allDay = value; Changed("AllDayEvent"); } }
        OlMeetingStatus status = OlMeetingStatus.olNonMeeting;
        public OlMeetingStatus MeetingStatus { get => status; set { status = value; Changed("MeetingStatus"); } }
        string location = "";
        public string Location { get => location; set { location = value; Changed("Location"); } }
        public string Organizer { get; set; } = "Office User";
        public string GlobalAppointmentID { get; } = Guid.NewGuid().ToString("N").ToUpper();
        public string RequiredAttendees { get => string.Join("; ", Recipients.List.Where(r => r.Type == (int)OlMeetingRecipientType.olRequired).Select(r => r.Name)); set { foreach (var s in (value ?? "").Split(';').Select(x => x.Trim()).Where(x => x != "")) Recipients.Add(s).Type = (int)OlMeetingRecipientType.olRequired; Changed("RequiredAttendees"); } }
        /// <summary>
        /// A plain string in this stub, not tied to the Recipients list. In Outlook it lists the
        /// recipients of the optional type.
        /// </summary>
        public string OptionalAttendees { get; set; } = "";
        /// <summary>
        /// Always false in this stub, unlike Outlook, which reports whether the appointment has a
        /// recurrence pattern.
        /// </summary>
        public bool IsRecurring => false;
        /// <summary>A meeting's Send puts the request in Sent Items; the appointment stays in the calendar.</summary>
        protected override void OnSent()
        {
            if (Parent == null || !Parent.Items.List.Contains(this)) { Parent = Session.GetDefaultFolder(OlDefaultFolders.olFolderCalendar); Parent.Items.List.Add(this); }
            var req = new MeetingItem(App, this) { Subject = Subject, Parent = Session.GetDefaultFolder(OlDefaultFolders.olFolderSentMail), SentOn = DateTime.Now };
            req.Parent.Items.List.Add(req);
        }
    }

    public partial interface InspectorEvents_10_Event
    {
        event InspectorEvents_10_CloseEventHandler Close;
        event InspectorEvents_10_ActivateEventHandler Activate;
    }
    public partial class Inspector : InspectorEvents_10_Event
    {
        readonly ItemBase item;
        internal Inspector(ItemBase item) { this.item = item; }
        /// <summary>The same item object every call.</summary>
        public object CurrentItem => item;
        public string Caption => item.Subject;
        public Application Application => item.App;
        public NameSpace Session => item.App.Session;
        public bool Visible { get; internal set; }
        event InspectorEvents_10_CloseEventHandler close;
        event InspectorEvents_10_ActivateEventHandler activate;
        event InspectorEvents_10_CloseEventHandler InspectorEvents_10_Event.Close { add => close += value; remove => close -= value; }
        event InspectorEvents_10_ActivateEventHandler InspectorEvents_10_Event.Activate { add => activate += value; remove => activate -= value; }
        internal void RaiseClose() { Visible = false; close?.Invoke(); }
        internal void RaiseActivate() => activate?.Invoke();
        public void Display(object Modal = null) => item.Display(Modal);
        public void Close(OlInspectorClose SaveMode) => item.DoClose(SaveMode);
    }
    public partial class Inspectors : IEnumerable
    {
        internal List<Inspector> Items = new List<Inspector>();
        public int Count => Items.Count;
        public Inspector this[object Index] => Items[Convert.ToInt32(Index) - 1];
        public event InspectorsEvents_NewInspectorEventHandler NewInspector;
        internal void Show(Inspector i)
        {
            if (!Items.Contains(i)) { Items.Add(i); NewInspector?.Invoke(i); }
            i.Visible = true; i.RaiseActivate();
        }
        internal void Remove(Inspector i) => Items.Remove(i);
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class Explorer
    {
        readonly Application app;
        internal Explorer(Application app) { this.app = app; }
        public MAPIFolder CurrentFolder { get; set; }
        public NameSpace Session => app.Session;
        public Application Application => app;
        public string Caption => CurrentFolder?.Name;
        public Selection Selection { get; set; } = new Selection();
    }
    public partial class Selection : IEnumerable
    {
        public List<object> Items = new List<object>();
        public int Count => Items.Count;
        public object this[object Index] => Items[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public partial class Recipients : IEnumerable
    {
        internal List<Recipient> List = new List<Recipient>();
        public int Count => List.Count;
        public Recipient this[object Index] => List[Convert.ToInt32(Index) - 1];
        public Recipient Add(string Name) { var r = new Recipient(Name); List.Add(r); return r; }
        public void Remove(int Index) => List.RemoveAt(Index - 1);
        public bool ResolveAll() => List.All(r => r.Resolve());
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }
    public partial class Recipient
    {
        /// <summary>A recipient by name, its address the name where the name is one.</summary>
        internal Recipient(string name) : this(name, name.Contains("@") ? name : "") { }
        internal Recipient(string name, string address) { Name = name; Address = address; AddressEntry = new AddressEntry { Name = name, Address = address }; }
        public string Name { get; set; }
        public string Address { get; set; }
        public int Type { get; set; } = (int)OlMailRecipientType.olTo;
        public bool Resolved { get; private set; }
        public AddressEntry AddressEntry { get; }
        /// <summary>
        /// Only an existing address or an "@" in the name counts as resolved here. Outlook checks
        /// the name against its address books.
        /// </summary>
        public bool Resolve() { Resolved = Address != "" || Name.Contains("@"); if (Address == "" && Resolved) Address = Name; return Resolved; }
    }
    public partial class AddressEntry
    {
        public string Name { get; set; }
        public string Address { get; set; }
        public string Type { get; set; } = "SMTP";
        public OlDisplayType DisplayType { get; set; } = OlDisplayType.olUser;
        /// <summary>An Exchange user only for an "EX" entry; Nothing otherwise, as Outlook gives.</summary>
        public ExchangeUser GetExchangeUser() => Type == "EX" && DisplayType != OlDisplayType.olDistList ? new ExchangeUser { Name = Name, PrimarySmtpAddress = Address } : null;
        public ExchangeDistributionList GetExchangeDistributionList() => Type == "EX" && DisplayType == OlDisplayType.olDistList ? new ExchangeDistributionList { Name = Name, PrimarySmtpAddress = Address } : null;
    }
    public partial class ExchangeUser { public string Name { get; set; } public string PrimarySmtpAddress { get; set; } }
    public partial class ExchangeDistributionList { public string Name { get; set; } public string PrimarySmtpAddress { get; set; } }

    public partial class Attachments : IEnumerable
    {
        internal List<Attachment> List = new List<Attachment>();
        public int Count => List.Count;
        public Attachment this[object Index] => List[Convert.ToInt32(Index) - 1];
        /// <summary>By value: the file's bytes are kept now.</summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            // Type and Position are ignored, and Source must be a file path that is read at once.
            // Outlook also accepts an Outlook item as Source and honours the attachment type.
            var path = Convert.ToString(Source);
            var a = new Attachment(this) { FileName = Path.GetFileName(path), DisplayName = DisplayName as string ?? Path.GetFileName(path), PathName = path, Data = File.ReadAllBytes(path) };
            List.Add(a); return a;
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }
    public partial class Attachment
    {
        readonly Attachments owner;
        internal byte[] Data = new byte[0];
        internal Attachment(Attachments owner) { this.owner = owner; }
        public string FileName { get; set; }
        public string DisplayName { get; set; }
        public string PathName { get; set; }
        public OlAttachmentType Type => OlAttachmentType.olByValue;
        public int Size => Data.Length;
        public void SaveAsFile(string Path) => File.WriteAllBytes(Path, Data);
        public void Delete() => owner.List.Remove(this);
    }

    public partial interface PropertyPage
    {
        void GetPageInfo(ref string HelpFile, ref int HelpContext);
        bool Dirty { get; }
        void Apply();
    }
    public partial interface PropertyPageSite { void OnStatusChange(); }
    public partial class PropertyPages : IEnumerable
    {
        public List<(object Page, string Title)> Items = new List<(object, string)>();
        public int Count => Items.Count;
        public object this[object Index] => Items[Convert.ToInt32(Index) - 1].Page;
        public void Add(object Page, string Title) => Items.Add((Page, Title));
        public void Remove(object Index) => Items.RemoveAt(Convert.ToInt32(Index) - 1);
        public IEnumerator GetEnumerator() => Items.Select(i => i.Page).ToList().GetEnumerator();
    }
}
