// A stand-in for Word's object model (Microsoft.Office.Interop.Word): documents held in memory as text with
// content controls, custom XML parts and properties; a save writes them to a plain XML file that open reads back.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Word
{
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatTemplate = 1, wdFormatText = 2, wdFormatXMLDocument = 12, wdFormatXMLTemplate = 14, wdFormatDocumentDefault = 16, wdFormatPDF = 17 }
    public enum WdSelectionType { wdNoSelection = 0, wdSelectionIP = 1, wdSelectionNormal = 2 }
    public enum WdCollapseDirection { wdCollapseEnd = 0, wdCollapseStart = 1 }
    public enum WdContentControlType { wdContentControlRichText = 0, wdContentControlText = 1, wdContentControlPicture = 2 }
    public enum WdSaveOptions { wdDoNotSaveChanges = 0, wdPromptToSaveChanges = -2, wdSaveChanges = -1 }

    public delegate void ApplicationEvents4_DocumentBeforeCloseEventHandler(Document Doc, ref bool Cancel);
    public delegate void ApplicationEvents4_DocumentBeforeSaveEventHandler(Document Doc, ref bool SaveAsUI, ref bool Cancel);
    public delegate void ApplicationEvents4_DocumentChangeEventHandler();
    public delegate void ApplicationEvents4_DocumentOpenEventHandler(Document Doc);
    public delegate void ApplicationEvents4_NewDocumentEventHandler(Document Doc);
    public delegate void ApplicationEvents4_WindowActivateEventHandler(Document Doc, Window Wn);
    public delegate void ApplicationEvents4_WindowDeactivateEventHandler(Document Doc, Window Wn);
    public delegate void ApplicationEvents4_WindowSelectionChangeEventHandler(Selection Sel);
    public delegate void ApplicationEvents4_QuitEventHandler();
    public delegate void DocumentEvents2_ContentControlOnEnterEventHandler(ContentControl ContentControl);
    public delegate void DocumentEvents2_ContentControlOnExitEventHandler(ContentControl ContentControl, ref bool Cancel);

    public partial class Application
    {
        public Application() { Documents = new Documents(this); }
        /// <summary>
        /// Always "16.0" here, whatever is asked; real Word reports the version that is installed.
        /// </summary>
        public string Version => "16.0";
        public string Name => "Microsoft Word";
        /// <summary>
        /// Starts true here, whereas a Word instance started through automation is hidden until
        /// Visible is set.
        /// </summary>
        public bool Visible { get; set; } = true;
        public bool ScreenUpdating { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;
        public bool ShowWindowsInTaskbar { get; set; } = true;
        public Documents Documents { get; }
        public Options Options { get; } = new Options();
        public UndoRecord UndoRecord => undo ?? (undo = new UndoRecord(this));
        UndoRecord undo;
        internal Document Active;
        public Document ActiveDocument => Active ?? throw new COMException("This command is not available because no document is open.", unchecked((int)0x800A1098));
        public Window ActiveWindow => ActiveDocument.ActiveWindow;
        public Selection Selection => ActiveWindow.Selection;
        public event ApplicationEvents4_DocumentBeforeCloseEventHandler DocumentBeforeClose;
        public event ApplicationEvents4_DocumentBeforeSaveEventHandler DocumentBeforeSave;
        public event ApplicationEvents4_DocumentChangeEventHandler DocumentChange;
        public event ApplicationEvents4_DocumentOpenEventHandler DocumentOpen;
        public event ApplicationEvents4_NewDocumentEventHandler NewDocument;
        public event ApplicationEvents4_WindowActivateEventHandler WindowActivate;
        public event ApplicationEvents4_WindowDeactivateEventHandler WindowDeactivate;
        public event ApplicationEvents4_WindowSelectionChangeEventHandler WindowSelectionChange;
        public event ApplicationEvents4_QuitEventHandler Quit;
        internal bool RaiseBeforeClose(Document d) { bool c = false; DocumentBeforeClose?.Invoke(d, ref c); return c; }
        internal bool RaiseBeforeSave(Document d, bool saveAsUI) { bool c = false; DocumentBeforeSave?.Invoke(d, ref saveAsUI, ref c); return c; }
        internal void RaiseDocumentChange() => DocumentChange?.Invoke();
        internal void RaiseOpen(Document d, bool isNew) { if (isNew) NewDocument?.Invoke(d); else DocumentOpen?.Invoke(d); }
        internal void RaiseSelectionChange(Selection s) => WindowSelectionChange?.Invoke(s);
        /// <summary>Makes a document the active one, as clicking its window does.</summary>
        public void Activate(Document d)
        {
            if (Active == d) return;
            if (Active != null) WindowDeactivate?.Invoke(Active, Active.ActiveWindow);
            Active = d;
            if (d != null) WindowActivate?.Invoke(d, d.ActiveWindow);
            RaiseDocumentChange();
        }
        /// <summary>What closing Word does: closes each document, then raises Quit.</summary>
        public void QuitWord() { foreach (var d in Documents.Items.ToList()) d.Close(); Quit?.Invoke(); }
    }

    public partial class Options
    {
        /// <summary>
        /// Only stored: TypeText never reads it, whereas in Word overtype makes typed text replace
        /// the characters after the caret.
        /// </summary>
        public bool Overtype { get; set; }
        public bool ReplaceSelection { get; set; } = true;
    }

    public partial class Documents : IEnumerable
    {
        readonly Application app;
        internal Documents(Application app) { this.app = app; }
        public List<Document> Items = new List<Document>();
        int created;
        public int Count => Items.Count;
        /// <summary>
        /// A name that matches no document makes Enumerable.First throw InvalidOperationException,
        /// where Word raises a COMException.
        /// </summary>
        public Document this[object Index] => Index is string s ? Items.First(d => string.Equals(d.Name, s, StringComparison.OrdinalIgnoreCase) || string.Equals(d.FullName, s, StringComparison.OrdinalIgnoreCase)) : Items[Convert.ToInt32(Index) - 1];
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            var d = new Document(app) { Name = "Document" + (++created) };
            if (Template is string t && File.Exists(t)) d.Load(t);
            Items.Add(d);
            app.RaiseOpen(d, true);
            app.Activate(d);
            return d;
        }
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null, object PasswordDocument = null,
            object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null, object WritePasswordTemplate = null, object Format = null,
            object Encoding = null, object Visible = null, object OpenAndRepair = null, object DocumentDirection = null, object NoEncodingDialog = null, object XMLTransform = null)
        {
            // Only FileName and ReadOnly are used, the rest ignored; a path with no file behind it
            // opens as an empty document, because Load swallows the read error, where Word raises
            // a COMException.
            var path = System.IO.Path.GetFullPath(Convert.ToString(FileName));
            var open = Items.FirstOrDefault(x => string.Equals(x.FullName, path, StringComparison.OrdinalIgnoreCase));
            if (open != null) { app.Activate(open); return open; }
            var d = new Document(app) { ReadOnly = ReadOnly is bool r && r };
            d.SetPath(path);
            d.Load(path);
            Items.Add(d);
            app.RaiseOpen(d, false);
            app.Activate(d);
            return d;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class Document
    {
        internal readonly Application App;
        internal System.Text.StringBuilder Text = new System.Text.StringBuilder();
        internal Document(Application app) { App = app; ActiveWindow = new Window(this); ContentControls = new ContentControls(this); }
        public Application Application => App;
        public string Name { get; internal set; }
        public string Path { get; internal set; } = "";
        public string FullName => Path == "" ? Name : System.IO.Path.Combine(Path, Name);
        public bool Saved { get; set; } = true;
        public bool ReadOnly { get; internal set; }
        /// <summary>The same Window every call.</summary>
        public Window ActiveWindow { get; }
        public Windows Windows => new Windows { Items = { ActiveWindow } };
        public ContentControls ContentControls { get; }
        public CustomXMLParts CustomXMLParts { get; private set; } = new CustomXMLParts();
        public DocumentProperties CustomDocumentProperties { get; private set; } = new DocumentProperties();
        public DocumentProperties BuiltInDocumentProperties { get; } = new DocumentProperties();
        public Range Content => new Range(this, 0, Text.Length);
        public Range Range(object Start = null, object End = null) => new Range(this, Start == null ? 0 : Convert.ToInt32(Start), End == null ? Text.Length : Convert.ToInt32(End));
        public event DocumentEvents2_ContentControlOnEnterEventHandler ContentControlOnEnter;
        public event DocumentEvents2_ContentControlOnExitEventHandler ContentControlOnExit;
        internal void RaiseEnter(ContentControl c) => ContentControlOnEnter?.Invoke(c);
        internal bool RaiseExit(ContentControl c) { bool cancel = false; ContentControlOnExit?.Invoke(c, ref cancel); return cancel; }
        public void Activate() => App.Activate(this);
        internal void SetPath(string full) { Path = System.IO.Path.GetDirectoryName(full); Name = System.IO.Path.GetFileName(full); }

        public void Save()
        {
            bool noPath = Path == "";
            if (App.RaiseBeforeSave(this, noPath)) return;
            // A document never saved goes to the working folder as its name plus .docx, with no
            // Save As dialog as Word would show.
            if (noPath) SetPath(System.IO.Path.GetFullPath(Name + ".docx"));
            Write(FullName);
        }
        public void SaveAs2(object FileName = null, object FileFormat = null, object LockComments = null, object Password = null, object AddToRecentFiles = null,
            object WritePassword = null, object ReadOnlyRecommended = null, object EmbedTrueTypeFonts = null, object SaveNativePictureFormat = null, object SaveFormsData = null,
            object SaveAsAOCELetter = null, object Encoding = null, object InsertLineBreaks = null, object AllowSubstitutions = null, object LineEnding = null,
            object AddBiDiMarks = null, object CompatibilityMode = null)
        {
            if (App.RaiseBeforeSave(this, false)) return;
            if (FileName != null) SetPath(System.IO.Path.GetFullPath(Convert.ToString(FileName)));
            // FileFormat is ignored: every format, PDF and text included, is written as the plain
            // XML of ToXml, unlike Word, which writes the chosen format.
            Write(FullName);
        }
        public void SaveAs(object FileName = null, object FileFormat = null) => SaveAs2(FileName, FileFormat);
        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null)
        {
            if (App.RaiseBeforeClose(this)) return;
            // Only wdSaveChanges saves; null and wdPromptToSaveChanges close an unsaved document
            // without asking, where Word's default prompts the user.
            if (SaveChanges != null && Convert.ToInt32(SaveChanges) == (int)WdSaveOptions.wdSaveChanges && !Saved) Save();
            App.Documents.Items.Remove(this);
            ActiveWindow.IsClosed = true;
            if (App.Active == this) { App.Active = null; App.Activate(App.Documents.Items.LastOrDefault()); }
            App.RaiseDocumentChange();
        }

        // ---- Undo: a custom undo record is one step back ----
        internal List<string> UndoStack = new List<string>();
        /// <summary>
        /// Only snapshots pushed by UndoRecord.StartCustomRecord are undone; ordinary edits add
        /// none, unlike Word, where each edit is its own undo step.
        /// </summary>
        public bool Undo(object Times = null)
        {
            int n = Times == null ? 1 : Convert.ToInt32(Times);
            if (UndoStack.Count == 0) return false;
            for (; n > 0 && UndoStack.Count > 0; n--) { Restore(XDocument.Parse(UndoStack.Last()).Root, false); UndoStack.RemoveAt(UndoStack.Count - 1); }
            return true;
        }

        // ---- Text edits keep content controls in place ----
        internal void Insert(int at, string s)
        {
            Text.Insert(at, s);
            foreach (var c in ContentControls.Items) { if (at < c.Start) { c.Start += s.Length; c.End += s.Length; } else if (at <= c.End) c.End += s.Length; }
            Saved = false;
        }
        internal void Delete(int start, int end)
        {
            int n = end - start; if (n <= 0) return;
            Text.Remove(start, n);
            foreach (var c in ContentControls.Items.ToList())
            {
                if (c.Start >= end) { c.Start -= n; c.End -= n; }
                else if (c.End > start) { c.End = Math.Max(start, c.End - n); }
            }
            Saved = false;
        }

        // ---- Plain file format ----
        internal XElement ToXml() => new XElement("wordDocument",
            new XElement("text", Text.ToString()),
            ContentControls.Items.Select(c => new XElement("contentControl", new XAttribute("start", c.Start), new XAttribute("end", c.End), new XAttribute("tag", c.Tag ?? ""),
                new XAttribute("title", c.Title ?? ""), new XAttribute("lock", c.LockContents), new XAttribute("temporary", c.Temporary), new XAttribute("type", (int)c.Type),
                new XAttribute("placeholder", c.PlaceholderText ?? ""))),
            CustomXMLParts.Items.Select(p => new XElement("customXmlPart", p.XML)),
            Store.Props("customProperties", CustomDocumentProperties));
        internal void Write(string path) { ToXml().Save(path); Saved = true; }
        internal void Load(string path)
        {
            var x = Store.TryLoad(path);
            // A file whose root is not wordDocument, a real .docx package among them, is read in
            // as raw text instead of being parsed as Word would.
            if (x?.Root?.Name == "wordDocument") Restore(x.Root, true);
            else { Text.Clear(); try { Text.Append(File.ReadAllText(path)); } catch { } }
            Saved = true;
        }
        internal void Restore(XElement r, bool all)
        {
            Text.Clear(); Text.Append((string)r.Element("text"));
            ContentControls.Items.Clear();
            foreach (var c in r.Elements("contentControl"))
                ContentControls.Items.Add(new ContentControl(this) { Start = (int)c.Attribute("start"), End = (int)c.Attribute("end"), Tag = (string)c.Attribute("tag"), Title = (string)c.Attribute("title"),
                    LockContents = (bool)c.Attribute("lock"), Temporary = (bool)c.Attribute("temporary"), Type = (WdContentControlType)(int)c.Attribute("type"), PlaceholderText = (string)c.Attribute("placeholder") });
            if (!all) return; // an undo brings back the text and its content controls only
            CustomXMLParts = new CustomXMLParts();
            foreach (var p in r.Elements("customXmlPart")) CustomXMLParts.Add((string)p);
            CustomDocumentProperties = new DocumentProperties();
            Store.ReadProps(r.Element("customProperties"), CustomDocumentProperties);
        }
    }

    public partial class Windows : IEnumerable
    {
        public List<Window> Items = new List<Window>();
        public int Count => Items.Count;
        public Window this[object Index] => Items[Convert.ToInt32(Index) - 1];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public partial class Window
    {
        internal Window(Document d) { Document = d; Selection = new Selection(d); }
        public Document Document { get; }
        public Selection Selection { get; }
        public string Caption => Document.Name;
        public bool Visible { get; set; } = true;
        internal bool IsClosed;
        /// <summary>
        /// Not a window handle but the object's hash code, so no Win32 call can use it.
        /// </summary>
        public int Hwnd => GetHashCode();
        public void Activate() => Document.Activate();
        public void SetFocus() { }
        /// <summary>No screen here: the point is taken to be at the selection.</summary>
        public object RangeFromPoint(int x, int y) => new Range(Document, Selection.Start, Selection.Start);
        /// <summary>
        /// Gives a fixed 0, 0, 800, 600 whatever obj is, where Word returns the object's position
        /// on screen.
        /// </summary>
        public void GetPoint(out int ScreenPixelsLeft, out int ScreenPixelsTop, out int ScreenPixelsWidth, out int ScreenPixelsHeight, object obj)
        { ScreenPixelsLeft = 0; ScreenPixelsTop = 0; ScreenPixelsWidth = 800; ScreenPixelsHeight = 600; }
    }

    public partial class Range
    {
        internal readonly Document Doc;
        int start, end;
        internal Range(Document d, int start, int end) { Doc = d; this.start = start; this.end = end; Clamp(); }
        void Clamp() { start = Math.Max(0, Math.Min(start, Doc.Text.Length)); end = Math.Max(start, Math.Min(end, Doc.Text.Length)); }
        public int Start { get => start; set { start = value; if (end < start) end = start; Clamp(); } }
        public int End { get => end; set { end = value; if (start > end) start = end; Clamp(); } }
        public Document Document => Doc;
        public Application Application => Doc.App;
        public string Text
        {
            get => Doc.Text.ToString(start, end - start);
            set { Doc.Delete(start, end); Doc.Insert(start, value ?? ""); end = start + (value ?? "").Length; }
        }
        public bool InRange(Range Range) => Range.Doc == Doc && Range.Start <= start && end <= Range.End;
        public void Collapse(object Direction = null) { if (Direction != null && Convert.ToInt32(Direction) == (int)WdCollapseDirection.wdCollapseEnd) start = end; else end = start; }
        public void InsertAfter(string Text) { Doc.Insert(end, Text); end += Text.Length; }
        public void InsertBefore(string Text) { Doc.Insert(start, Text); end += Text.Length; }
        public void Select() { Doc.ActiveWindow.Selection.SetRange(start, end); }
        public ContentControls ContentControls => new ContentControls(Doc) { Items = Doc.ContentControls.Items.Where(c => c.Start >= start && c.End <= end).ToList() };
    }

    public partial class Selection
    {
        readonly Document doc;
        int start, end;
        internal Selection(Document d) { doc = d; }
        public int Start { get => start; set { SetRange(value, Math.Max(value, end)); } }
        public int End { get => end; set { SetRange(Math.Min(start, value), value); } }
        public Range Range => new Range(doc, start, end);
        public Document Document => doc;
        public string Text { get => Range.Text; set { Range.Text = value; end = start + (value ?? "").Length; } }
        public WdSelectionType Type => start == end ? WdSelectionType.wdSelectionIP : WdSelectionType.wdSelectionNormal;
        public void Collapse(object Direction = null) { if (Direction != null && Convert.ToInt32(Direction) == (int)WdCollapseDirection.wdCollapseEnd) start = end; else end = start; }
        /// <summary>Typing: replaces the selection (Options.ReplaceSelection) and leaves the caret after the text.</summary>
        public void TypeText(string Text) { if (doc.App.Options.ReplaceSelection) doc.Delete(start, end); doc.Insert(start, Text); start += Text.Length; end = start; }
        public void SetRange(int Start, int End)
        {
            var before = doc.ContentControls.Items.FirstOrDefault(c => c.Start <= start && start <= c.End);
            start = Math.Max(0, Math.Min(Start, doc.Text.Length)); end = Math.Max(start, Math.Min(End, doc.Text.Length));
            var now = doc.ContentControls.Items.FirstOrDefault(c => c.Start <= start && start <= c.End);
            // The Cancel that ContentControlOnExit handlers set is dropped, so the selection still
            // moves; in Word, Cancel keeps it inside the control.
            if (now != before) { if (before != null) doc.RaiseExit(before); if (now != null) doc.RaiseEnter(now); }
            doc.App.RaiseSelectionChange(this);
        }
    }

    public partial class ContentControls : IEnumerable
    {
        readonly Document doc;
        internal ContentControls(Document d) { doc = d; }
        public List<ContentControl> Items = new List<ContentControl>();
        public int Count => Items.Count;
        public ContentControl this[object Index] => Items[Convert.ToInt32(Index) - 1];
        /// <summary>Puts a control at the range; an empty range gets its placeholder text between the two boundary marks.</summary>
        public ContentControl Add(WdContentControlType Type = WdContentControlType.wdContentControlRichText, object Range = null)
        {
            var r = Range as Range ?? doc.ActiveWindow.Selection.Range;
            var c = new ContentControl(doc) { Type = Type };
            doc.Insert(r.End, "\u2063"); doc.Insert(r.Start, "\u2063");
            c.Start = r.Start + 1; c.End = r.End + 1;
            Items.Add(c);
            return c;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class ContentControl
    {
        readonly Document doc;
        internal int Start, End;
        internal ContentControl(Document d) { doc = d; }
        /// <summary>
        /// A random ID that ToXml doesn't save, so it changes on every open, while Word keeps each
        /// control's ID in the file.
        /// </summary>
        public string ID { get; } = ((uint)Guid.NewGuid().GetHashCode()).ToString();
        public string Tag { get; set; } = "";
        public string Title { get; set; } = "";
        /// <summary>
        /// Only stored: Range.Text and TypeText still edit a locked control, where Word refuses to
        /// change locked contents.
        /// </summary>
        public bool LockContents { get; set; }
        /// <summary>
        /// Not written by ToXml, so lost on save, and Delete ignores it; Word saves it and won't
        /// delete such a control.
        /// </summary>
        public bool LockContentControl { get; set; }
        public bool Temporary { get; set; }
        public WdContentControlType Type { get; set; }
        public string PlaceholderText { get; internal set; }
        public bool ShowingPlaceholderText => Start == End || Range.Text == PlaceholderText;
        public Range Range => new Range(doc, Start, End);
        public Document Parent => doc;
        public void SetPlaceholderText(object BuildingBlock = null, object Range = null, object Text = null)
        {
            var t = Convert.ToString(Text ?? "");
            if (ShowingPlaceholderText) { doc.Delete(Start, End); doc.Insert(Start, t); End = Start + t.Length; }
            PlaceholderText = t;
        }
        public void Delete(bool DeleteContents = false)
        {
            if (DeleteContents) doc.Delete(Start, End);
            doc.Delete(End, End + 1); doc.Delete(Start - 1, Start);
            doc.ContentControls.Items.Remove(this);
        }
    }

    public partial class UndoRecord
    {
        readonly Application app;
        Document doc;
        internal UndoRecord(Application app) { this.app = app; }
        public bool IsRecordingCustomRecord { get; private set; }
        public string CustomRecordName { get; private set; } = "";
        public int CustomRecordLevel => IsRecordingCustomRecord ? 1 : 0;
        public void StartCustomRecord(string Name = "")
        {
            if (IsRecordingCustomRecord) return;
            doc = app.ActiveDocument; IsRecordingCustomRecord = true; CustomRecordName = Name;
            // This whole-document snapshot is what Document.Undo restores, so one Undo reverts
            // everything since the record began; EndCustomRecord leaves it on the stack.
            doc.UndoStack.Add(doc.ToXml().ToString());
        }
        public void EndCustomRecord() { IsRecordingCustomRecord = false; CustomRecordName = ""; }
    }
}
