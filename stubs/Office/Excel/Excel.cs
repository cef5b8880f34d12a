// A stand-in for Excel's object model (Microsoft.Office.Interop.Excel): workbooks held in memory (cells, names,
// custom properties), events raised where Excel raises them, and a save to a plain XML file that open reads back.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlReferenceStyle { xlA1 = 1, xlR1C1 = -4150 }
    public enum XlMousePointer { xlDefault = -4143, xlIBeam = 3, xlNorthwestArrow = 1, xlWait = 2 }
    public enum XlCalculation { xlCalculationAutomatic = -4105, xlCalculationManual = -4135, xlCalculationSemiautomatic = 2 }
    public enum XlSheetVisibility { xlSheetVisible = -1, xlSheetHidden = 0, xlSheetVeryHidden = 2 }
    public enum XlSheetType { xlWorksheet = -4167, xlChart = -4109 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignGeneral = 1, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlVAlign { xlVAlignBottom = -4107, xlVAlignCenter = -4108, xlVAlignTop = -4160 }
    public enum XlDeleteShiftDirection { xlShiftToLeft = -4159, xlShiftUp = -4162 }
    public enum XlInsertShiftDirection { xlShiftDown = -4121, xlShiftToRight = -4161 }
    public enum XlDirection { xlDown = -4121, xlToLeft = -4159, xlToRight = -4161, xlUp = -4162 }
    public enum XlFileFormat { xlWorkbookDefault = 51, xlOpenXMLWorkbook = 51, xlWorkbookNormal = -4143, xlCSV = 6 }
    public enum XlSaveAction { xlDoNotSaveChanges = 2, xlSaveChanges = 1 }
    public enum XlWindowState { xlMaximized = -4137, xlMinimized = -4140, xlNormal = -4143 }
    public enum XlPasteType { xlPasteAll = -4104, xlPasteValues = -4163, xlPasteFormats = -4122 }
    public enum XlFindLookIn { xlFormulas = -4123, xlValues = -4163, xlComments = -4144 }
    public enum XlLookAt { xlPart = 2, xlWhole = 1 }
    public enum XlSearchOrder { xlByColumns = 2, xlByRows = 1 }
    public enum XlSearchDirection { xlNext = 1, xlPrevious = 2 }

    public delegate void AppEvents_NewWorkbookEventHandler(Workbook Wb);
    public delegate void AppEvents_SheetActivateEventHandler(object Sh);
    public delegate void AppEvents_SheetDeactivateEventHandler(object Sh);
    public delegate void AppEvents_SheetChangeEventHandler(object Sh, Range Target);
    public delegate void AppEvents_SheetSelectionChangeEventHandler(object Sh, Range Target);
    public delegate void AppEvents_WindowActivateEventHandler(Workbook Wb, Window Wn);
    public delegate void AppEvents_WindowDeactivateEventHandler(Workbook Wb, Window Wn);
    public delegate void AppEvents_WorkbookActivateEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookDeactivateEventHandler(Workbook Wb);
    public delegate void AppEvents_WorkbookAfterSaveEventHandler(Workbook Wb, bool Success);
    public delegate void AppEvents_WorkbookBeforeCloseEventHandler(Workbook Wb, ref bool Cancel);
    public delegate void AppEvents_WorkbookBeforeSaveEventHandler(Workbook Wb, bool SaveAsUI, ref bool Cancel);
    public delegate void AppEvents_WorkbookNewSheetEventHandler(Workbook Wb, object Sh);
    public delegate void AppEvents_WorkbookOpenEventHandler(Workbook Wb);

    public partial class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        /// <summary>
        /// Version is fixed at 16.0 here; Excel reports the version actually installed.
        /// </summary>
        public string Version => "16.0";
        public string Name => "Microsoft Excel";
        public bool Visible { get; set; } = true;
        public bool ScreenUpdating { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;
        public bool DisplayFormulaBar { get; set; } = true;
        public bool EnableEvents { get; set; } = true;
        public bool Interactive { get; set; } = true;
        public bool IgnoreRemoteRequests { get; set; }
        public bool CutCopyMode { get; set; }
        public object StatusBar { get; set; } = false;
        public XlReferenceStyle ReferenceStyle { get; set; } = XlReferenceStyle.xlA1;
        public XlMousePointer Cursor { get; set; } = XlMousePointer.xlDefault;
        public XlCalculation Calculation { get; set; } = XlCalculation.xlCalculationAutomatic;
        public Workbooks Workbooks { get; }
        public CommandBars CommandBars { get; } = new CommandBars();
        internal Workbook Active;
        internal RangeObject Clipboard;
        public Workbook ActiveWorkbook => Active;
        public object ActiveSheet => Active?.ActiveSheet;
        public Window ActiveWindow => Active?.Window;
        public Range ActiveCell => (Active?.ActiveSheet as Worksheet)?.ActiveCell;
        public object Selection => (Active?.ActiveSheet as Worksheet)?.Selection;
        public Sheets Worksheets => Active?.Worksheets;
        public Sheets Sheets => Active?.Sheets;
        public Names Names => Active?.Names;
        Worksheet Sheet => Active?.ActiveSheet as Worksheet ?? throw new COMException("No sheet is active.", unchecked((int)0x800A03EC));
        public Range Cells => Sheet.Cells;
        public Range Rows => Sheet.Rows;
        public Range Columns => Sheet.Columns;
        public Range Range(object Cell1, object Cell2 = null) => Sheet.Range(Cell1, Cell2);
        /// <summary>
        /// Calculate and CalculateFull do nothing here; in Excel they recalculate the open
        /// workbooks.
        /// </summary>
        public void Calculate() { }
        public void CalculateFull() { }
        /// <summary>
        /// Quit closes each workbook without saving and without asking; Excel asks about unsaved
        /// changes first.
        /// </summary>
        public void Quit() { foreach (var w in Workbooks.Items.ToList()) w.Close(false); }
        public void DoEvents() { }
        /// <summary>
        /// Only Arg1 and Arg2 are used and any extra ranges are ignored; Excel intersects or joins
        /// up to thirty ranges.
        /// </summary>
        public Range Intersect(Range Arg1, Range Arg2, params object[] more) => ((RangeObject)Arg1).Intersect((RangeObject)Arg2);
        public Range Union(Range Arg1, Range Arg2, params object[] more) => ((RangeObject)Arg1).Union((RangeObject)Arg2);
        /// <summary>
        /// Only a Range reference is selected; a reference given as text and Scroll are ignored,
        /// where Excel accepts a text reference and can scroll to it.
        /// </summary>
        public void Goto(object Reference = null, object Scroll = null) { (Reference as Range)?.Select(); }

        public event AppEvents_NewWorkbookEventHandler NewWorkbook;
        public event AppEvents_SheetActivateEventHandler SheetActivate;
        public event AppEvents_SheetDeactivateEventHandler SheetDeactivate;
        public event AppEvents_SheetChangeEventHandler SheetChange;
        public event AppEvents_SheetSelectionChangeEventHandler SheetSelectionChange;
        public event AppEvents_WindowActivateEventHandler WindowActivate;
        public event AppEvents_WindowDeactivateEventHandler WindowDeactivate;
        public event AppEvents_WorkbookActivateEventHandler WorkbookActivate;
        public event AppEvents_WorkbookDeactivateEventHandler WorkbookDeactivate;
        public event AppEvents_WorkbookAfterSaveEventHandler WorkbookAfterSave;
        public event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;
        public event AppEvents_WorkbookBeforeSaveEventHandler WorkbookBeforeSave;
        public event AppEvents_WorkbookNewSheetEventHandler WorkbookNewSheet;
        public event AppEvents_WorkbookOpenEventHandler WorkbookOpen;

        // The new or opened workbook is already the active one while these run.
        internal void RaiseNew(Workbook wb) { var old = Active; Active = wb; if (EnableEvents) NewWorkbook?.Invoke(wb); Active = old; }
        internal void RaiseOpen(Workbook wb) { var old = Active; Active = wb; if (EnableEvents) WorkbookOpen?.Invoke(wb); Active = old; }
        internal void RaiseNewSheet(Workbook wb, Worksheet sh) { if (EnableEvents) WorkbookNewSheet?.Invoke(wb, sh); }
        internal void RaiseSheetActivate(Worksheet sh, Worksheet old)
        { if (!EnableEvents) return; if (old != null) SheetDeactivate?.Invoke(old); SheetActivate?.Invoke(sh); }
        internal void RaiseChange(Worksheet sh, Range r) { if (EnableEvents) SheetChange?.Invoke(sh, r); }
        internal void RaiseSelection(Worksheet sh, Range r) { if (EnableEvents) SheetSelectionChange?.Invoke(sh, r); }
        internal bool RaiseBeforeSave(Workbook wb, bool ui) { bool c = false; if (EnableEvents) WorkbookBeforeSave?.Invoke(wb, ui, ref c); return c; }
        internal void RaiseAfterSave(Workbook wb, bool ok) { if (EnableEvents) WorkbookAfterSave?.Invoke(wb, ok); }
        internal bool RaiseBeforeClose(Workbook wb) { bool c = false; if (EnableEvents) WorkbookBeforeClose?.Invoke(wb, ref c); return c; }
        /// <summary>Switches the active workbook as clicking its window does: deactivate events for the old one, activate for the new.</summary>
        public void Activate(Workbook wb)
        {
            if (Active == wb) return;
            var old = Active;
            if (old != null && EnableEvents) { WorkbookDeactivate?.Invoke(old); WindowDeactivate?.Invoke(old, old.Window); }
            Active = wb;
            if (wb != null && EnableEvents) { WorkbookActivate?.Invoke(wb); WindowActivate?.Invoke(wb, wb.Window); }
        }
    }

    public partial class Workbooks : IEnumerable
    {
        readonly Application app;
        int created;
        internal Workbooks(Application app) { this.app = app; }
        public List<Workbook> Items = new List<Workbook>();
        public int Count => Items.Count;
        public Application Application => app;
        /// <summary>
        /// A number outside 1..Count throws ArgumentOutOfRangeException from the list here, not the
        /// COMException Excel raises.
        /// </summary>
        public Workbook this[object Index] => Index is string s ? Items.FirstOrDefault(w => string.Equals(w.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("Subscript out of range", unchecked((int)0x8002000B)) : Items[Convert.ToInt32(Index) - 1];
        public Workbook Add(object Template = null)
        {
            var wb = new Workbook(app) { Name = "Book" + (++created) };
            // A Template that is not an existing file path, such as an XlWBATemplate number, is
            // ignored and gives one empty Sheet1; Excel uses such a number to choose the kind of
            // sheet.
            if (Template is string t && File.Exists(t)) wb.Load(t); else wb.Sheets.Create("Sheet1");
            Items.Add(wb);
            app.RaiseNew(wb);
            app.Activate(wb);
            return wb;
        }
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null, object Password = null, object WriteResPassword = null,
            object IgnoreReadOnlyRecommended = null, object Origin = null, object Delimiter = null, object Editable = null, object Notify = null, object Converter = null,
            object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            var path = Path.GetFullPath(Filename);
            var open = Items.FirstOrDefault(w => string.Equals(w.FullName, path, StringComparison.OrdinalIgnoreCase));
            if (open != null) { app.Activate(open); return open; }
            // ReadOnly is only recorded here and Save still writes over the file; Excel will not
            // save a read-only workbook under its own name.
            var wb = new Workbook(app) { ReadOnly = ReadOnly is bool r && r };
            wb.SetPath(path);
            wb.Load(path);
            Items.Add(wb);
            app.RaiseOpen(wb);
            app.Activate(wb);
            return wb;
        }
        public void Close() { foreach (var w in Items.ToList()) w.Close(); }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class Workbook
    {
        internal readonly Application App;
        internal Workbook(Application app)
        {
            App = app; Sheets = new Sheets(this); Names = new Names(this); Window = new Window(this);
            CustomDocumentProperties = new DocumentProperties { Parent = this, Application = app };
        }
        public Application Application => App;
        public string Name { get; internal set; }
        public string Path { get; internal set; } = "";
        public string FullName => Path == "" ? Name : System.IO.Path.Combine(Path, Name);
        public bool Saved { get; set; } = true;
        public bool ReadOnly { get; internal set; }
        public bool IsAddin { get; set; }
        public bool ProtectStructure { get; set; }
        public Sheets Sheets { get; }
        public Sheets Worksheets => Sheets;
        public Names Names { get; }
        /// <summary>The same Window every call.</summary>
        public Window Window { get; }
        public Windows Windows => new Windows { Items = { Window } };
        public DocumentProperties CustomDocumentProperties { get; private set; }
        public DocumentProperties BuiltinDocumentProperties { get; } = new DocumentProperties();
        internal Worksheet Current;
        public object ActiveSheet => Current;
        public void Activate() => App.Activate(this);
        internal void SetPath(string full) { Path = System.IO.Path.GetDirectoryName(full); Name = System.IO.Path.GetFileName(full); }
        public void Save()
        {
            bool ui = Path == "";
            if (App.RaiseBeforeSave(this, ui)) return;
            if (ui) SetPath(System.IO.Path.GetFullPath(Name + ".xlsx"));
            Write(FullName); Saved = true;
            App.RaiseAfterSave(this, true);
        }
        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null, object ReadOnlyRecommended = null,
            object CreateBackup = null, object AccessMode = null, object ConflictResolution = null, object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (App.RaiseBeforeSave(this, false)) return;
            if (Filename != null) SetPath(System.IO.Path.GetFullPath(Convert.ToString(Filename)));
            // FileFormat and every other option are ignored: Write always stores the plain XML
            // form whatever the extension, where Excel writes the chosen file format.
            Write(FullName); Saved = true;
            App.RaiseAfterSave(this, true);
        }
        public void SaveCopyAs(object Filename = null) => Write(System.IO.Path.GetFullPath(Convert.ToString(Filename)));
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (App.RaiseBeforeClose(this)) return;
            // With SaveChanges left out, unsaved changes are dropped without a prompt here; Excel
            // then asks the user.
            if (SaveChanges is bool b && b) { if (Filename != null) SaveAs(Filename); else Save(); }
            if (App.Active == this) { App.Activate(null); }
            App.Workbooks.Items.Remove(this);
            if (App.Active == null) App.Activate(App.Workbooks.Items.LastOrDefault());
        }
        /// <summary>
        /// Passwords are ignored and Unprotect always succeeds here, where Excel fails on a wrong
        /// password.
        /// </summary>
        public void Unprotect(object Password = null) { ProtectStructure = false; }
        public void Protect(object Password = null, object Structure = null, object Windows = null) { ProtectStructure = true; }

        // ---- Plain file format ----
        internal void Write(string path) => new XElement("workbook",
            Store.Props("customProperties", CustomDocumentProperties),
            Names.Items.Select(n => new XElement("name", new XAttribute("name", n.Name), new XAttribute("refersTo", n.RefersTo ?? ""), new XAttribute("visible", n.Visible))),
            Sheets.Items.Select(s => new XElement("sheet", new XAttribute("name", s.Name), new XAttribute("codeName", s.CodeName), new XAttribute("protect", s.ProtectContents),
                new XElement("customProperties", s.CustomProperties.Items.Select(p => Store.Value("prop", p.Value, new XAttribute("name", p.Name)))),
                s.Data.OrderBy(k => k.Key.Item1).ThenBy(k => k.Key.Item2).Select(k => Store.Value("cell", k.Value, new XAttribute("r", k.Key.Item1), new XAttribute("c", k.Key.Item2))))),
            new XAttribute("active", Current?.Name ?? "")).Save(path);
        internal void Load(string path)
        {
            var x = Store.TryLoad(path)?.Root;
            // A missing or unreadable file, or one not written by Write, opens here as a workbook
            // with one empty Sheet1; Excel raises an error for a file it cannot find or read.
            if (x == null || x.Name != "workbook") { Sheets.Create("Sheet1"); return; }
            Store.ReadProps(x.Element("customProperties"), CustomDocumentProperties);
            foreach (var s in x.Elements("sheet"))
            {
                var ws = Sheets.Create((string)s.Attribute("name"));
                ws.CodeName = (string)s.Attribute("codeName"); ws.ProtectContents = (bool)s.Attribute("protect");
                foreach (var p in s.Element("customProperties").Elements("prop")) ws.CustomProperties.Add((string)p.Attribute("name"), Store.Read(p));
                foreach (var c in s.Elements("cell")) ws.Data[((int)c.Attribute("r"), (int)c.Attribute("c"))] = Store.Read(c);
            }
            foreach (var n in x.Elements("name")) Names.Add((string)n.Attribute("name"), (string)n.Attribute("refersTo"), (bool)n.Attribute("visible"));
            Current = Sheets.Items.FirstOrDefault(s => s.Name == (string)x.Attribute("active")) ?? Sheets.Items.FirstOrDefault();
            Saved = true;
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
        internal Window(Workbook wb) { Workbook = wb; }
        internal Workbook Workbook;
        public string Caption => Workbook.Name;
        public bool Visible { get; set; } = true;
        public object ActiveSheet => Workbook.ActiveSheet;
        public Range ActiveCell => (Workbook.ActiveSheet as Worksheet)?.ActiveCell;
        public object Selection => (Workbook.ActiveSheet as Worksheet)?.Selection;
        public bool FreezePanes { get; set; }
        public int SplitRow { get; set; }
        public int SplitColumn { get; set; }
        public int ScrollRow { get; set; } = 1;
        public int ScrollColumn { get; set; } = 1;
        public object Zoom { get; set; } = 100;
        public bool DisplayGridlines { get; set; } = true;
        public bool DisplayHeadings { get; set; } = true;
        public XlWindowState WindowState { get; set; } = XlWindowState.xlMaximized;
        /// <summary>
        /// Hwnd is the object's hash code, not a handle the operating system knows.
        /// </summary>
        public int Hwnd => GetHashCode();
        public void Activate() => Workbook.Activate();
    }

    public partial class Sheets : IEnumerable
    {
        readonly Workbook wb;
        internal Sheets(Workbook wb) { this.wb = wb; }
        public List<Worksheet> Items = new List<Worksheet>();
        public int Count => Items.Count;
        public Workbook Parent => wb;
        public object this[object Index] => Get(Index);
        Worksheet Get(object Index)
        {
            if (Index is string s) return Items.FirstOrDefault(w => string.Equals(w.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("Subscript out of range", unchecked((int)0x8002000B));
            int i = Convert.ToInt32(Index);
            if (i < 1 || i > Items.Count) throw new COMException("Subscript out of range", unchecked((int)0x8002000B));
            return Items[i - 1];
        }
        internal Worksheet Create(string name, int at = -1)
        {
            var ws = new Worksheet(wb) { Name = name ?? NextName() };
            ws.CodeName = "Sheet" + (Items.Count + 1);
            Items.Insert(at < 0 || at > Items.Count ? Items.Count : at, ws);
            if (wb.Current == null) wb.Current = ws;
            return ws;
        }
        string NextName() { int i = Items.Count + 1; while (Items.Any(w => w.Name == "Sheet" + i)) i++; return "Sheet" + i; }
        /// <summary>A new sheet (before the active one, as Excel puts it), raised as WorkbookNewSheet, then active.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            // Count and Type are ignored, so exactly one worksheet is added and never a chart;
            // Excel adds Count sheets of the given type.
            int at = Before is Worksheet b ? Items.IndexOf(b) : After is Worksheet a ? Items.IndexOf(a) + 1 : wb.Current == null ? Items.Count : Items.IndexOf(wb.Current);
            var ws = Create(null, at);
            wb.Saved = false;
            wb.App.RaiseNewSheet(wb, ws);
            ws.Activate();
            return ws;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    public partial class Worksheet
    {
        internal readonly Workbook Wb;
        internal readonly Dictionary<(int, int), object> Data = new Dictionary<(int, int), object>();
        internal RangeObject Sel;
        internal Worksheet(Workbook wb) { Wb = wb; }
        public const int MaxRows = 1048576, MaxColumns = 16384;
        string name;
        /// <summary>
        /// No check is made for length, illegal characters or a name already in use, all of which
        /// Excel rejects with an error.
        /// </summary>
        public string Name { get => name; set { name = value; if (Wb.Current != null) Wb.Saved = false; } }
        public string CodeName { get; internal set; }
        public string _CodeName { get => CodeName; set => CodeName = value; }
        public int Index => Wb.Sheets.Items.IndexOf(this) + 1;
        public object Parent => Wb;
        public Application Application => Wb.App;
        public bool ProtectContents { get; set; }
        public XlSheetVisibility Visible { get; set; } = XlSheetVisibility.xlSheetVisible;
        public CustomProperties CustomProperties { get; } = new CustomProperties();
        public Names Names => Wb.Names;
        public Range Cells => new RangeObject(this, 1, 1, MaxRows, MaxColumns);
        public Range Rows => new RangeObject(this, 1, 1, MaxRows, MaxColumns, RangeKind.Rows);
        public Range Columns => new RangeObject(this, 1, 1, MaxRows, MaxColumns, RangeKind.Columns);
        public Range UsedRange => Data.Count == 0 ? new RangeObject(this, 1, 1, 1, 1) : new RangeObject(this, Data.Keys.Min(k => k.Item1), Data.Keys.Min(k => k.Item2), Data.Keys.Max(k => k.Item1), Data.Keys.Max(k => k.Item2));
        public Range Range(object Cell1, object Cell2 = null)
        {
            var a = Cell1 as RangeObject ?? Address.Parse(this, Convert.ToString(Cell1));
            if (Cell2 == null || Cell2 == Type.Missing) return a;
            var b = Cell2 as RangeObject ?? Address.Parse(this, Convert.ToString(Cell2));
            return new RangeObject(this, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn));
        }
        public Range Selection => Sel ?? (Sel = new RangeObject(this, 1, 1, 1, 1));
        public Range ActiveCell => new RangeObject(this, Selection.Row, Selection.Column, Selection.Row, Selection.Column);
        public void Activate()
        {
            var old = Wb.Current;
            Wb.App.Activate(Wb);
            if (old == this) return;
            Wb.Current = this;
            Wb.App.RaiseSheetActivate(this, old);
        }
        public void Select(object Replace = null) => Activate();
        /// <summary>
        /// Every argument, the password included, is ignored and only ProtectContents is set;
        /// Unprotect likewise needs no password, unlike Excel.
        /// </summary>
        public void Protect(object Password = null, object DrawingObjects = null, object Contents = null, object Scenarios = null, object UserInterfaceOnly = null,
            object AllowFormattingCells = null, object AllowFormattingColumns = null, object AllowFormattingRows = null, object AllowInsertingColumns = null, object AllowInsertingRows = null,
            object AllowInsertingHyperlinks = null, object AllowDeletingColumns = null, object AllowDeletingRows = null, object AllowSorting = null, object AllowFiltering = null, object AllowUsingPivotTables = null)
        { ProtectContents = true; }
        public void Unprotect(object Password = null) { ProtectContents = false; }
        public void Calculate() { }
        public void Delete()
        {
            // Deleting the last sheet is allowed and leaves Current null; Excel refuses to delete
            // the only visible sheet, and asks first when alerts are on.
            Wb.Sheets.Items.Remove(this);
            if (Wb.Current == this) { Wb.Current = Wb.Sheets.Items.FirstOrDefault(); if (Wb.Current != null) Wb.App.RaiseSheetActivate(Wb.Current, null); }
        }
        /// <summary>Copies the sheet with its cells and properties into the same workbook.</summary>
        public void Copy(object Before = null, object After = null)
        {
            // With neither Before nor After the copy goes to the end of this workbook; Excel puts
            // it in a new workbook instead.
            int at = Before is Worksheet b ? b.Index - 1 : After is Worksheet a ? a.Index : Wb.Sheets.Count;
            var ws = Wb.Sheets.Create(Name + " (2)", at);
            foreach (var k in Data) ws.Data[k.Key] = k.Value;
            foreach (CustomProperty p in CustomProperties) ws.CustomProperties.Add(p.Name, p.Value);
            ws.Activate();
        }
        /// <summary>Pastes the clipboard (a Range's Copy) at the destination or the active cell.</summary>
        public void Paste(object Destination = null, object Link = null)
        {
            var src = Wb.App.Clipboard ?? throw new COMException("Paste method of Worksheet class failed", unchecked((int)0x800A03EC));
            var dest = Destination as RangeObject ?? (src.Row == 1 && src.Column == 1 && src.Count > 1 ? new RangeObject(this, 1, 1, 1, 1) : ActiveCell);
            src.CopyTo((RangeObject)dest);
        }
        internal object Get(int r, int c) => Data.TryGetValue((r, c), out var v) ? v : null;
        internal void Set(int r, int c, object v)
        {
            if (v == null || (v is string s && s.Length == 0)) Data.Remove((r, c)); else Data[(r, c)] = v;
            Wb.Saved = false;
        }
    }

    public partial class CustomProperties : IEnumerable
    {
        public List<CustomProperty> Items = new List<CustomProperty>();
        public int Count => Items.Count;
        public CustomProperty this[object Index] => Index is string s ? Items.First(p => p.Name == s) : Items[Convert.ToInt32(Index) - 1];
        public CustomProperty Add(string Name, object Value) { var p = new CustomProperty { Name = Name, Value = Value, Owner = this }; Items.Add(p); return p; }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }
    public partial class CustomProperty
    {
        internal CustomProperties Owner;
        public string Name { get; set; }
        public object Value { get; set; }
        public void Delete() => Owner?.Items.Remove(this);
    }

    public partial class Names : IEnumerable
    {
        readonly Workbook wb;
        internal Names(Workbook wb) { this.wb = wb; }
        public List<Name> Items = new List<Name>();
        public int Count => Items.Count;
        public Name this[object Index = null, object IndexLocal = null, object RefersTo = null]
        {
            get {
            var key = Index ?? IndexLocal;
            if (key is string s) return Items.FirstOrDefault(n => string.Equals(n.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new COMException("Invalid procedure call or argument", unchecked((int)0x800A03EC));
            if (key != null) { int i = Convert.ToInt32(key); if (i < 1 || i > Items.Count) throw new COMException("Invalid procedure call or argument", unchecked((int)0x800A03EC)); return Items[i - 1]; }
            var r = Convert.ToString(RefersTo);
            return Items.FirstOrDefault(n => n.RefersTo == r) ?? throw new COMException("Invalid procedure call or argument", unchecked((int)0x800A03EC)); }
        }
        public Name Add(object Name = null, object RefersTo = null, object Visible = null, object MacroType = null, object ShortcutKey = null, object Category = null,
            object NameLocal = null, object RefersToLocal = null, object CategoryLocal = null, object RefersToR1C1 = null, object RefersToR1C1Local = null)
        {
            var name = Convert.ToString(Name ?? NameLocal);
            // RefersToR1C1 and RefersToR1C1Local are ignored, so a name given only in R1C1 form
            // gets the reference "="; Excel accepts either form.
            var to = RefersTo ?? RefersToLocal;
            var refers = to is RangeObject r ? "=" + r.SheetAddress() : Convert.ToString(to);
            if (!refers.StartsWith("=")) refers = "=" + refers;
            var n = Items.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
            if (n == null) { n = new NameObject(wb) { Name = name }; Items.Add(n); }
            n.RefersTo = refers; n.Visible = Visible == null || Convert.ToBoolean(Visible);
            wb.Saved = false;
            return n;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }

    /// <summary>An interface, as in the interop (C# allows its member Name only there).</summary>
    public partial interface Name
    {
        string Name { get; set; }
        string NameLocal { get; set; }
        string RefersTo { get; set; }
        string RefersToLocal { get; set; }
        string Value { get; set; }
        bool Visible { get; set; }
        object Parent { get; }
        Range RefersToRange { get; }
        void Delete();
    }
    public partial class NameObject : Name
    {
        readonly Workbook wb;
        internal NameObject(Workbook wb) { this.wb = wb; }
        public string Name { get; set; }
        public string NameLocal { get => Name; set => Name = value; }
        public string RefersTo { get; set; }
        public string RefersToLocal { get => RefersTo; set => RefersTo = value; }
        public string Value { get => RefersTo; set => RefersTo = value; }
        public bool Visible { get; set; } = true;
        public object Parent => wb;
        /// <summary>The range the name points at; throws COMException when the reference is broken.</summary>
        public Range RefersToRange => Address.Resolve(wb, RefersTo) ?? throw new COMException("Application-defined or object-defined error", unchecked((int)0x800A03EC));
        public void Delete() { wb.Names.Items.Remove(this); wb.Saved = false; }
    }
}
