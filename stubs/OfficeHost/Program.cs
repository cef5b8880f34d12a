// A stand-in for the Office host's part (Excel, Word or Outlook running a VSTO add-in): loads the add-in, runs VSTO's
// start sequence on its ThisAddIn, then does what a person does, one typed command a line.
/*
Usage: OfficeHost excel|word|outlook <add-in assembly> [script]
Commands come from the script, else stdin, one a line; "#" starts a comment, "quoted words" hold spaces.
A command that opens a modal window returns at once, so the next commands can fill and confirm it.
 Any host
  ribbon [ribbonId]                 ribbon controls: label, enabled, visible, pressed (through the add-in's callbacks)
  click <controlId>                 click a ribbon control (onAction, toggle, or the designer control's Click)
  choose <dropDownId> <label>       pick an item of a designer ribbon drop-down
  forms                             open forms and their named controls
  set <form> <control> <value>      type or pick a value in a control (text box, combo, check box, date, number, tab page …);
                                    <control> is a name, a caption, or #Type[n] (the n-th control of that type)
  press <form> <control>            click a button, check box or menu item (by name or caption; menu items of the form's
                                    main menu and of its controls' context menus too, e.g. press wdGLRetrievals "Save Settings")
  row <form> <grid> <index> [double]  select (or double-click) a grid row
  grid <form> <grid>                print a grid's rows
  closeform <form>                  close a form
  panes                             custom task panes
  wait <ms>                         let timers and the UI run
  echo <text>                       print the text
  quit                              close the documents, shut the add-in down, exit (also at the end of input)
  (<form> is a form's name, caption or type name, or "modal" for the top modal window)
 Excel
  new | open <file> | save [file] | savecopy <file> | close [save] | activate <workbook>
  sheet <name> | addsheet | select <address> | type <address> <value> | cells [address] | names | props
  menu <cell|column|row>            the context menu's items
  menuclick <cell|column|row> <caption|tag>
 Word
  new | open <file> | save [file] | close | activate <document>
  select <start> [end] | type <text> | text | controls | parts | props
 Outlook
  mail [subject] | appointment [subject]      create an item and open it in an inspector
  receive <from> <subject> [body]             put a received mail in the Inbox
  folder <inbox|calendar|sent|deleted|drafts> | items | selectitem <n> [n …] | open <n> | move <n> <folder> | delete <n>
  field <property> <value> | userprop <name> <value> | attach <file>
  recipient <address> [to|cc|bcc] [ex|dl]     add a recipient (ex: an Exchange user, dl: an Exchange list)
  item | send | closeitem [save|discard]      the open item
  contextmenu | menuclick item <caption|tag>  right click on the selected items
  options | apply                             File > Options (the add-ins' pages), and its Apply
*/
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Office.Core;
using Microsoft.Office.Tools;
using Microsoft.Office.Tools.Ribbon;
using Excel = Microsoft.Office.Interop.Excel;
using Word = Microsoft.Office.Interop.Word;
using Outlook = Microsoft.Office.Interop.Outlook;

static class Program
{
    static string host;
    static object app;
    static Factory factory;
    static IHostedAddIn addin;
    static object ribbon;
    static Control ui;
    static readonly Dictionary<string, XDocument> ribbonXml = new Dictionary<string, XDocument>();
    static readonly Dictionary<string, bool> toggles = new Dictionary<string, bool>();
    static Outlook.ItemBase current;
    static CommandBar itemMenu;
    static Outlook.PropertyPages pages;

    [STAThread]
    static int Main(string[] args)
    {
        if (args.Length < 2) { Console.WriteLine("Usage: OfficeHost excel|word|outlook <add-in assembly> [script]"); return 1; }
        host = args[0].ToLowerInvariant();
        var path = Path.GetFullPath(args[1]);
        if (File.Exists(path + ".config") && AppDomain.CurrentDomain.IsDefaultAppDomain())
        {
            // As VSTO does: the add-in runs in its own domain whose configuration file is <add-in>.dll.config.
            var setup = new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, ConfigurationFile = path + ".config" };
            return AppDomain.CreateDomain("AddIn", null, setup).ExecuteAssembly(Assembly.GetExecutingAssembly().Location, args);
        }
        AppDomain.CurrentDomain.AssemblyResolve += (s, e) => { var f = Path.Combine(Path.GetDirectoryName(path), new AssemblyName(e.Name).Name + ".dll"); return File.Exists(f) ? Assembly.LoadFrom(f) : null; };
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
        Application.ThreadException += (s, e) => Report(e.Exception);
        ui = new Control(); ui.CreateControl(); var handle = ui.Handle;
        var input = args.Length > 2 ? File.OpenText(args[2]) : Console.In;
        new Thread(() =>
        {
            Exec(() => Start(path));
            string line;
            while ((line = input.ReadLine()) != null)
            {
                line = line.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                Console.WriteLine("> " + line);
                var words = Regex.Matches(line, "\"([^\"]*)\"|(\\S+)").Cast<Match>().Select(m => m.Groups[1].Success ? m.Groups[1].Value : m.Groups[2].Value).ToArray();
                if (words[0] == "quit") break;
                if (words[0] == "wait") { Thread.Sleep(int.Parse(words[1])); continue; }
                Exec(() => Command(words));
            }
            Exec(Quit);
            Console.Out.Flush();
            Environment.Exit(0);
        }) { IsBackground = true }.Start();
        Application.Run();
        return 0;
    }

    /// <summary>Runs an action on the UI thread; returns when it is done or when it leaves a modal window open.</summary>
    static void Exec(Action a)
    {
        var done = new ManualResetEventSlim();
        ui.BeginInvoke((Action)(() => { try { a(); } catch (Exception ex) { Report(ex); } finally { done.Set(); } }));
        while (!done.Wait(200))
        {
            bool modal = false;
            try { modal = (bool)ui.Invoke((Func<bool>)(() => !done.IsSet && Forms().Any(f => f.Modal && f.Visible))); } catch { }
            if (modal) { Console.WriteLine("  (a modal window is open)"); break; }
        }
        Console.Out.Flush();
    }

    static void Report(Exception ex)
    {
        while (ex is TargetInvocationException && ex.InnerException != null) ex = ex.InnerException;
        Console.WriteLine("! " + ex.GetType().Name + ": " + ex.Message);
        Console.WriteLine(string.Join(Environment.NewLine, (ex.StackTrace ?? "").Split('\n').Take(6).Select(l => "!   " + l.Trim())));
    }

    static void Start(string path)
    {
        var asm = Assembly.LoadFrom(path);
        Type[] types;
        try { types = asm.GetTypes(); } catch (ReflectionTypeLoadException e) { types = e.Types.Where(t => t != null).ToArray(); }
        var type = types.Where(t => typeof(AddInBase).IsAssignableFrom(t) && !t.IsAbstract)
            .OrderBy(t => t.GetCustomAttributes(typeof(Microsoft.VisualStudio.Tools.Applications.Runtime.StartupObjectAttribute), false).Length > 0 ? 0 : 1).First();
        switch (host)
        {
            case "excel": var x = new Excel.Application(); app = x; factory = new Microsoft.Office.Tools.Excel.ApplicationFactory(x); break;
            case "word": var w = new Word.Application(); app = w; factory = new Microsoft.Office.Tools.Word.ApplicationFactory(w); break;
            case "outlook": var o = new Outlook.Application(); app = o; factory = new Microsoft.Office.Tools.Outlook.Factory(o); break;
            default: throw new ArgumentException("host must be excel, word or outlook");
        }
        addin = (IHostedAddIn)Activator.CreateInstance(type, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { factory, null }, null);
        addin.Initialize();
        addin.InitializeDataBindings();
        ribbon = addin.RequestService(typeof(IRibbonExtensibility).GUID);
        if (ribbon != null) LoadRibbon(DefaultRibbonId());
        addin.FinishInitialization();
        Console.WriteLine($"started {type.FullName} in {host} {app.GetType().GetProperty("Version").GetValue(app)}; ribbon: {ribbon?.GetType().Name ?? "none"}");
    }

    static void Quit()
    {
        try
        {
            if (app is Excel.Application x) x.Workbooks.Close();
            if (app is Word.Application w) w.QuitWord();
            if (app is Outlook.Application o) o.RaiseQuit();
        }
        catch (Exception ex) { Report(ex); }
        addin?.Shutdown();
        Console.WriteLine("add-in shut down");
    }

    // ---------------- Ribbon ----------------
    static string DefaultRibbonId()
    {
        switch (host)
        {
            case "excel": return "Microsoft.Excel.Workbook";
            case "word": return "Microsoft.Word.Document";
            default:
                var i = ((Outlook.Application)app).ActiveInspector()?.CurrentItem;
                return i is Outlook.AppointmentItem ? "Microsoft.Outlook.Appointment" : i is Outlook.MailItem m ? (m.Sent ? "Microsoft.Outlook.Mail.Read" : "Microsoft.Outlook.Mail.Compose") : i != null ? "Microsoft.Outlook.Mail.Read" : "Microsoft.Outlook.Explorer";
        }
    }
    static object RibbonContext()
    {
        switch (app)
        {
            case Excel.Application x: return x.ActiveWindow;
            case Word.Application w: return w.Documents.Count > 0 ? w.ActiveWindow : null;
            default: var o = (Outlook.Application)app; return (object)o.ActiveInspector() ?? o.ActiveExplorer();
        }
    }
    static XDocument LoadRibbon(string id)
    {
        if (ribbonXml.TryGetValue(id, out var doc)) return doc;
        var xml = ((IRibbonExtensibility)ribbon).GetCustomUI(id);
        ribbonXml[id] = doc = string.IsNullOrWhiteSpace(xml) ? null : XDocument.Parse(xml);
        var ribbonUI = new HostRibbonUI();
        if (ribbon is RibbonManager rm) rm.RaiseLoad(ribbonUI);
        else if (doc?.Root.Attribute("onLoad") is XAttribute load) Callback((string)load, ribbonUI);
        return doc;
    }
    static object Callback(string name, params object[] args)
    {
        var m = ribbon.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance).FirstOrDefault(x => x.Name == name && x.GetParameters().Length == args.Length)
            ?? throw new MissingMethodException(ribbon.GetType().Name, name);
        return m.Invoke(ribbon, args);
    }
    static string Attr(XElement e, string attr, string callback, IRibbonControl c)
        => e.Attribute(callback) is XAttribute cb ? Convert.ToString(Callback((string)cb, c)) : (string)e.Attribute(attr);
    static void PrintRibbon(string id)
    {
        if (ribbon is RibbonManager rm)
        {
            foreach (var c in rm.AllControls())
                Console.WriteLine($"  {c.GetType().Name} {c.Name}: label=\"{c.Label}\" enabled={c.Enabled} visible={c.Visible}" + (c is RibbonToggleButton t ? $" pressed={t.Checked}" : c is RibbonDropDown d ? $" selected=\"{d.SelectedItem?.Label}\" items={string.Join("|", d.Items.Select(i => i.Label))}" : ""));
            return;
        }
        var doc = LoadRibbon(id);
        Console.WriteLine($"  ribbon {id}: {(doc == null ? "no markup" : "")}");
        if (doc == null) return;
        foreach (var e in doc.Descendants().Where(x => x.Attribute("id") != null))
        {
            var c = new HostRibbonControl((string)e.Attribute("id"), RibbonContext(), (string)e.Attribute("tag") ?? "");
            string Safe(Func<string> f) { try { return f(); } catch (Exception ex) { while (ex.InnerException != null) ex = ex.InnerException; return "!" + ex.Message; } }
            var s = $"  {e.Name.LocalName} {c.Id}: label=\"{Safe(() => Attr(e, "label", "getLabel", c))}\" enabled={Safe(() => Attr(e, "enabled", "getEnabled", c) ?? "true")} visible={Safe(() => Attr(e, "visible", "getVisible", c) ?? "true")}";
            if (e.Name.LocalName == "toggleButton" || e.Name.LocalName == "checkBox") s += $" pressed={Safe(() => Attr(e, "pressed", "getPressed", c) ?? "false")}";
            Console.WriteLine(s);
        }
    }
    static void Click(string id)
    {
        if (ribbon is RibbonManager rm)
        {
            var rc = rm.Find(id) ?? throw new ArgumentException("no ribbon control " + id);
            if (!rc.Enabled || !rc.Visible) throw new InvalidOperationException(id + " is disabled or hidden");
            if (rc is RibbonToggleButton t) t.Checked = !t.Checked;
            if (rc is RibbonButton b) b.PerformClick(); else throw new ArgumentException(id + " is not a button");
            return;
        }
        var e = ribbonXml.Values.Where(d => d != null).SelectMany(d => d.Descendants()).FirstOrDefault(x => (string)x.Attribute("id") == id) ?? throw new ArgumentException("no ribbon control " + id);
        var c = new HostRibbonControl(id, RibbonContext(), (string)e.Attribute("tag") ?? "");
        var action = (string)e.Attribute("onAction") ?? throw new ArgumentException(id + " has no onAction");
        if (!Convert.ToBoolean(Attr(e, "enabled", "getEnabled", c) ?? "true") || !Convert.ToBoolean(Attr(e, "visible", "getVisible", c) ?? "true"))
            throw new InvalidOperationException(id + " is disabled or hidden");
        if (e.Name.LocalName == "toggleButton" || e.Name.LocalName == "checkBox")
        {
            bool was = e.Attribute("getPressed") != null ? Convert.ToBoolean(Callback((string)e.Attribute("getPressed"), c)) : toggles.TryGetValue(id, out var p) && p;
            toggles[id] = !was;
            Callback(action, c, !was);
        }
        else Callback(action, c);
    }

    // ---------------- Forms ----------------
    static IEnumerable<Form> Forms() => Application.OpenForms.Cast<Form>().ToList();
    static string Plain(string s) => (s ?? "").Replace("&", "");
    static Form FindForm(string name)
    {
        var all = Forms();
        if (name == "modal") return all.LastOrDefault(f => f.Modal && f.Visible) ?? throw new ArgumentException("no modal window");
        return all.LastOrDefault(f => Eq(f.Name, name) || Eq(f.Text, name) || Eq(f.GetType().Name, name)) ?? throw new ArgumentException("no open form " + name);
    }
    static bool Eq(string a, string b) => string.Equals(Plain(a), Plain(b), StringComparison.OrdinalIgnoreCase);
    static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));
    static object FindControl(Form f, string name)
    {
        var all = All(f).ToList();
        return all.FirstOrDefault(c => Eq(c.Name, name)) ?? all.FirstOrDefault(c => (c is ButtonBase || c is Label) && Eq(c.Text, name))
            ?? all.OfType<ToolStrip>().Concat(all.Select(c => c.ContextMenuStrip)).Where(t => t != null).SelectMany(t => Items(t.Items)).FirstOrDefault(i => Eq(i.Name, name) || Eq(i.Text, name))
            ?? new Menu[] { f.Menu }.Concat(all.Select(c => c.ContextMenu)).Where(m => m != null).SelectMany(m => MenuItems(m.MenuItems)).FirstOrDefault(i => Eq(i.Name, name) || Eq(i.Text, name))
            ?? (object)ByType(all, name) ?? throw new ArgumentException($"no control {name} on {f.Name}");
    }
    // "#ComboBox2": the second ComboBox of the form, for dialogs whose controls have no names (the file dialogs)
    static Control ByType(List<Control> all, string name)
    {
        var m = Regex.Match(name, @"^#(\w+?)(\d*)$");
        return m.Success ? all.Where(c => c.GetType().Name == m.Groups[1].Value).ElementAtOrDefault(m.Groups[2].Value == "" ? 0 : int.Parse(m.Groups[2].Value) - 1) : null;
    }
    static IEnumerable<ToolStripItem> Items(ToolStripItemCollection items) => items.Cast<ToolStripItem>().SelectMany(i => new[] { i }.Concat(i is ToolStripDropDownItem d ? Items(d.DropDownItems) : Enumerable.Empty<ToolStripItem>()));
    static IEnumerable<MenuItem> MenuItems(Menu.MenuItemCollection items) => items.Cast<MenuItem>().SelectMany(i => new[] { i }.Concat(MenuItems(i.MenuItems)));
    static void Protected(object target, string method, params object[] args)
        => target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public, null, args.Select(a => a.GetType()).ToArray(), null)?.Invoke(target, args);
    static string Describe(Control c)
    {
        var s = $"{c.Name} {c.GetType().Name}";
        switch (c)
        {
            case ComboBox cb: s += $" = \"{cb.Text}\" ({cb.Items.Count} items{(cb.Items.Count > 0 ? ": " + string.Join("|", cb.Items.Cast<object>().Take(12).Select(cb.GetItemText)) : "")})"; break;
            case CheckBox ch: s += $" \"{ch.Text}\" = {ch.Checked}"; break;
            case RadioButton rb: s += $" \"{rb.Text}\" = {rb.Checked}"; break;
            case DateTimePicker dt: s += $" = {dt.Value:yyyy-MM-dd HH:mm}"; break;
            case NumericUpDown n: s += $" = {n.Value}"; break;
            case DataGridView g: s += $" ({g.Rows.Count} rows; columns {string.Join("|", g.Columns.Cast<DataGridViewColumn>().Where(x => x.Visible).Select(x => x.Name))})"; break;
            case ListBox lb: s += $" ({lb.Items.Count} items; selected \"{lb.Text}\")"; break;
            default: if (!string.IsNullOrEmpty(c.Text) && !(c is Form)) s += $" \"{c.Text}\""; break;
        }
        if (!c.Enabled) s += " [disabled]";
        if (!c.Visible) s += " [hidden]";
        return s;
    }
    static void PrintForms()
    {
        foreach (var f in Forms())
        {
            Console.WriteLine($"  form {f.Name} \"{f.Text}\" ({f.GetType().Name}){(f.Modal ? " modal" : "")}{(f.Visible ? "" : " hidden")}");
            void Walk(Control p, string indent) { foreach (Control c in p.Controls) { if (!string.IsNullOrEmpty(c.Name) || c is ButtonBase) Console.WriteLine(indent + Describe(c)); if (!(c is DataGridView)) Walk(c, indent + "  "); } }
            Walk(f, "    ");
            foreach (var t in All(f).OfType<ToolStrip>()) foreach (var i in Items(t.Items).Where(i => !string.IsNullOrEmpty(i.Name))) Console.WriteLine($"    {i.Name} {i.GetType().Name} \"{i.Text}\"{(i.Enabled ? "" : " [disabled]")}");
        }
    }
    static void SetValue(Control c, string v)
    {
        switch (c)
        {
            case ComboBox cb:
                int i = Enumerable.Range(0, cb.Items.Count).Where(k => Eq(cb.GetItemText(cb.Items[k]), v)).DefaultIfEmpty(-1).First();
                if (i < 0 && int.TryParse(v, out var n) && cb.DropDownStyle == ComboBoxStyle.DropDownList) i = n;
                if (i >= 0) cb.SelectedIndex = i; else cb.Text = v;
                break;
            case CheckBox ch: ch.Checked = bool.Parse(v); break;
            case RadioButton rb: rb.Checked = bool.Parse(v); break;
            case DateTimePicker dt: dt.Value = DateTime.Parse(v, CultureInfo.InvariantCulture); break;
            case NumericUpDown nu: nu.Value = decimal.Parse(v, CultureInfo.InvariantCulture); break;
            case ListBox lb: lb.SelectedIndex = Enumerable.Range(0, lb.Items.Count).First(k => Eq(lb.GetItemText(lb.Items[k]), v)); break;
            case TabControl tc: tc.SelectedTab = tc.TabPages.Cast<TabPage>().First(p => Eq(p.Name, v) || Eq(p.Text, v)); break;
            default:
                var p = c.GetType().GetProperty("Value", BindingFlags.Public | BindingFlags.Instance);
                if (p != null && p.CanWrite && !(c is TextBoxBase)) p.SetValue(c, ConvertTo(v, p.PropertyType)); else c.Text = v;
                break;
        }
        // as when a person leaves the field
        Protected(c, "OnLeave", EventArgs.Empty);
        Protected(c, "OnValidating", new System.ComponentModel.CancelEventArgs());
        Protected(c, "OnValidated", EventArgs.Empty);
    }
    static object ConvertTo(string v, Type t)
    {
        t = Nullable.GetUnderlyingType(t) ?? t;
        if (t == typeof(object) || t == typeof(string)) return v;
        if (t.IsEnum) return Enum.Parse(t, v, true);
        if (t == typeof(DateTime)) return DateTime.Parse(v, CultureInfo.InvariantCulture);
        return Convert.ChangeType(v, t, CultureInfo.InvariantCulture);
    }
    static void Press(object target)
    {
        switch (target)
        {
            case ToolStripItem ti: ti.PerformClick(); break;
            case Button b: b.PerformClick(); break;
            case CheckBox ch: ch.Checked = !ch.Checked; break;
            case RadioButton rb: rb.Checked = true; break;
            default: Protected(target, "OnClick", EventArgs.Empty); break;
        }
    }
    static void Row(DataGridView g, int n, bool dbl)
    {
        var col = g.Columns.Cast<DataGridViewColumn>().First(c => c.Visible).Index;
        g.ClearSelection();
        g.CurrentCell = g.Rows[n].Cells[col];
        g.Rows[n].Selected = true;
        var e = new DataGridViewCellEventArgs(col, n);
        Protected(g, "OnCellClick", e);
        if (dbl) { Protected(g, "OnCellDoubleClick", e); Protected(g, "OnDoubleClick", EventArgs.Empty); }
    }
    static void PrintGrid(DataGridView g)
    {
        var cols = g.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).ToList();
        Console.WriteLine("  " + string.Join(" | ", cols.Select(c => c.HeaderText)));
        foreach (DataGridViewRow r in g.Rows.Cast<DataGridViewRow>().Take(50))
            Console.WriteLine($"  {r.Index}{(r.Selected ? "*" : "")}: " + string.Join(" | ", cols.Select(c => Convert.ToString(r.Cells[c.Index].FormattedValue))));
    }

    // ---------------- Commands ----------------
    static string Arg(string[] w, int i) => w.Length > i ? w[i] : throw new ArgumentException("missing argument " + i + " for " + w[0]);
    static string Rest(string[] w, int i) => string.Join(" ", w.Skip(i));
    static string Show(object v) => v is DateTime d ? d.ToString("yyyy-MM-dd HH:mm:ss") : Convert.ToString(v, CultureInfo.InvariantCulture);

    static void Command(string[] w)
    {
        switch (w[0])
        {
            case "ribbon": if (ribbon == null) Console.WriteLine("  no ribbon"); else PrintRibbon(w.Length > 1 ? w[1] : DefaultRibbonId()); return;
            case "click": if (!(ribbon is RibbonManager)) LoadRibbon(DefaultRibbonId()); Click(Arg(w, 1)); return;
            case "choose":
                var dd = (RibbonDropDown)((RibbonManager)ribbon).Find(Arg(w, 1));
                dd.SelectedItem = dd.Items.First(i => Eq(i.Label, Arg(w, 2))); return;
            case "forms": PrintForms(); return;
            case "set": SetValue((Control)FindControl(FindForm(Arg(w, 1)), Arg(w, 2)), Rest(w, 3)); return;
            case "press": Press(FindControl(FindForm(Arg(w, 1)), Arg(w, 2))); return;
            case "row": Row((DataGridView)FindControl(FindForm(Arg(w, 1)), Arg(w, 2)), int.Parse(Arg(w, 3)), w.Length > 4 && w[4] == "double"); return;
            case "grid": PrintGrid((DataGridView)FindControl(FindForm(Arg(w, 1)), Arg(w, 2))); return;
            case "closeform": FindForm(Arg(w, 1)).Close(); return;
            case "panes":
                foreach (var p in factory.TaskPanes ?? Enumerable.Empty<CustomTaskPane>()) Console.WriteLine($"  pane \"{p.Title}\" {p.Control.GetType().Name} visible={p.Visible} dock={p.DockPosition}");
                return;
            case "echo": Console.WriteLine("  " + Rest(w, 1)); return;
        }
        switch (app)
        {
            case Excel.Application x: ExcelCommand(x, w); break;
            case Word.Application d: WordCommand(d, w); break;
            case Outlook.Application o: OutlookCommand(o, w); break;
        }
    }

    static void ExcelCommand(Excel.Application x, string[] w)
    {
        var wb = x.ActiveWorkbook;
        var ws = wb?.ActiveSheet as Excel.Worksheet;
        switch (w[0])
        {
            case "new": Console.WriteLine("  new workbook " + x.Workbooks.Add().Name); break;
            case "open": Console.WriteLine("  opened " + x.Workbooks.Open(Path.GetFullPath(Arg(w, 1))).FullName); break;
            case "save": if (w.Length > 1) wb.SaveAs(Path.GetFullPath(w[1])); else wb.Save(); Console.WriteLine($"  {wb.FullName} saved={wb.Saved}"); break;
            case "savecopy": wb.SaveCopyAs(Path.GetFullPath(Arg(w, 1))); break;
            case "close": wb.Close(w.Length > 1 && w[1] == "save" ? (object)true : null); Console.WriteLine(x.Workbooks.Items.Contains(wb) ? "  close cancelled" : "  closed " + wb.Name); break;
            case "activate": x.Workbooks[Arg(w, 1)].Activate(); break;
            case "sheet": ((Excel.Worksheet)wb.Sheets[Arg(w, 1)]).Activate(); break;
            case "addsheet": Console.WriteLine("  added " + ((Excel.Worksheet)wb.Sheets.Add()).Name); break;
            case "select": ws.Range(Arg(w, 1)).Select(); break;
            case "type":
                var r = ws.Range(Arg(w, 1)); r.Select();
                var v = Rest(w, 2);
                r.Value = double.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, out var num) ? (object)num : v;
                break;
            case "cells":
                foreach (Excel.Worksheet s in wb.Sheets)
                {
                    if (w.Length > 1 && s != ws) continue;
                    var area = w.Length > 1 ? (Excel.RangeObject)ws.Range(w[1]) : null;
                    Console.WriteLine($"  sheet {s.Name} (code name {s.CodeName}){(s == ws ? " active" : "")}");
                    foreach (var k in s.Data.OrderBy(k => k.Key.Item1).ThenBy(k => k.Key.Item2).Where(k => area == null || area.Areas_.Any(a => a.Contains(k.Key.Item1, k.Key.Item2))))
                        Console.WriteLine($"    {Excel.Address.ColumnLetters(k.Key.Item2)}{k.Key.Item1} = {Show(k.Value)}");
                }
                break;
            case "names": foreach (Excel.Name n in wb.Names) Console.WriteLine($"  {n.Name} {n.RefersTo}{(n.Visible ? "" : " (hidden)")}"); break;
            case "props":
                Console.WriteLine($"  workbook {wb.FullName} saved={wb.Saved}");
                foreach (DocumentProperty p in wb.CustomDocumentProperties) Console.WriteLine($"    {p.Name} = {Show(p.Value)}");
                foreach (Excel.Worksheet s in wb.Sheets) foreach (Excel.CustomProperty p in s.CustomProperties) Console.WriteLine($"    sheet {s.Name}: {p.Name} = {Show(p.Value)}");
                break;
            case "menu": PrintMenu(x.CommandBars[Arg(w, 1)]); break;
            case "menuclick": MenuClick(x.CommandBars[Arg(w, 1)], Rest(w, 2)); break;
            default: throw new ArgumentException("unknown command " + w[0]);
        }
    }

    static void PrintMenu(CommandBar bar)
    {
        foreach (CommandBarControl c in bar.Controls) Console.WriteLine($"  \"{c.Caption}\" tag={c.Tag}{(c.Visible ? "" : " [hidden]")}{(c.Enabled ? "" : " [disabled]")}");
    }

    static void MenuClick(CommandBar bar, string what)
    {
        var b = bar.Controls.Items.OfType<CommandBarButton>().FirstOrDefault(c => Eq(c.Caption, what) || Eq(c.Tag, what)) ?? throw new ArgumentException("no menu item " + what);
        if (!b.Enabled || !b.Visible) throw new InvalidOperationException("menu item " + what + " is not available");
        b.Execute();
    }

    static void WordCommand(Word.Application x, string[] w)
    {
        var doc = x.Documents.Count > 0 ? x.ActiveDocument : null;
        switch (w[0])
        {
            case "new": Console.WriteLine("  new document " + x.Documents.Add().Name); break;
            case "open": Console.WriteLine("  opened " + x.Documents.Open(Path.GetFullPath(Arg(w, 1))).FullName); break;
            case "save": if (w.Length > 1) doc.SaveAs2(Path.GetFullPath(w[1])); else doc.Save(); Console.WriteLine($"  {doc.FullName} saved={doc.Saved}"); break;
            case "close": doc.Close(); Console.WriteLine(x.Documents.Items.Contains(doc) ? "  close cancelled" : "  closed " + doc.Name); break;
            case "activate": x.Documents[Arg(w, 1)].Activate(); break;
            case "select": doc.ActiveWindow.Selection.SetRange(int.Parse(Arg(w, 1)), int.Parse(w.Length > 2 ? w[2] : w[1])); break;
            case "type": doc.ActiveWindow.Selection.TypeText(Rest(w, 1)); break;
            case "text": Console.WriteLine($"  {doc.Name}: \"{doc.Content.Text.Replace('\u2063', '|')}\" selection {doc.ActiveWindow.Selection.Start}-{doc.ActiveWindow.Selection.End}"); break;
            case "controls": foreach (Word.ContentControl c in doc.ContentControls) Console.WriteLine($"  {c.Type} {c.Range.Start}-{c.Range.End} tag=\"{c.Tag}\" title=\"{c.Title}\" lock={c.LockContents} temporary={c.Temporary} text=\"{c.Range.Text}\""); break;
            case "parts": foreach (CustomXMLPart p in doc.CustomXMLParts) Console.WriteLine("  " + p.XML); break;
            case "props":
                Console.WriteLine($"  document {doc.FullName} saved={doc.Saved}");
                foreach (DocumentProperty p in doc.CustomDocumentProperties) Console.WriteLine($"    {p.Name} = {Show(p.Value)}");
                break;
            default: throw new ArgumentException("unknown command " + w[0]);
        }
    }

    static readonly Dictionary<string, Outlook.OlDefaultFolders> folderNames = new Dictionary<string, Outlook.OlDefaultFolders>
    {
        ["inbox"] = Outlook.OlDefaultFolders.olFolderInbox, ["calendar"] = Outlook.OlDefaultFolders.olFolderCalendar, ["sent"] = Outlook.OlDefaultFolders.olFolderSentMail,
        ["deleted"] = Outlook.OlDefaultFolders.olFolderDeletedItems, ["drafts"] = Outlook.OlDefaultFolders.olFolderDrafts, ["outbox"] = Outlook.OlDefaultFolders.olFolderOutbox,
    };
    static void OutlookCommand(Outlook.Application o, string[] w)
    {
        var explorer = o.ActiveExplorer();
        Outlook.MAPIFolder Folder(string name) => o.Session.GetDefaultFolder(folderNames[name.ToLowerInvariant()]);
        Outlook.ItemBase Nth(string n) => explorer.CurrentFolder.Items.List[int.Parse(n) - 1];
        Outlook.ItemBase Current() => current ?? o.ActiveInspector()?.CurrentItem as Outlook.ItemBase ?? throw new InvalidOperationException("no item is open");
        switch (w[0])
        {
            case "mail": case "appointment":
                current = (Outlook.ItemBase)o.CreateItem(w[0] == "mail" ? Outlook.OlItemType.olMailItem : Outlook.OlItemType.olAppointmentItem);
                if (w.Length > 1) current.Subject = Rest(w, 1);
                current.Display();
                break;
            case "receive":
                var m = (Outlook.MailItem)o.CreateItem(Outlook.OlItemType.olMailItem);
                m.SenderEmailAddress = m.SenderName = Arg(w, 1); m.Subject = Arg(w, 2); m.Body = Rest(w, 3);
                m.Recipients.Add(o.Session.CurrentUser.Address); m.Sent = true; m.SentOn = m.ReceivedTime = DateTime.Now;
                m.Parent = Folder("inbox"); m.Parent.Items.List.Add(m); m.Saved = true;
                Console.WriteLine($"  received \"{m.Subject}\" ({m.Parent.Items.Count} in Inbox)");
                break;
            case "folder": explorer.CurrentFolder = Folder(Arg(w, 1)); goto case "items";
            case "items":
                Console.WriteLine($"  folder {explorer.CurrentFolder.Name}:");
                int k = 0;
                foreach (Outlook.ItemBase i in explorer.CurrentFolder.Items) Console.WriteLine($"    {++k}: {i.Class} \"{i.Subject}\"" + (i is Outlook.AppointmentItem a ? $" {a.Start:yyyy-MM-dd HH:mm}-{a.End:HH:mm} {a.MeetingStatus}" : i is Outlook.MailItem mi ? $" from {mi.SenderEmailAddress}" : ""));
                break;
            case "selectitem": explorer.Selection = new Outlook.Selection { Items = w.Skip(1).Select(n => (object)Nth(n)).ToList() }; break;
            case "open": current = Nth(Arg(w, 1)); current.Display(); break;
            case "move": Console.WriteLine(Nth(Arg(w, 1)).Move(Folder(Arg(w, 2))) == null ? "  move cancelled" : "  moved"); break;
            case "delete": var del = Nth(Arg(w, 1)); del.Delete(); Console.WriteLine($"  now in {del.Parent?.Name ?? "(gone)"}"); break;
            case "field":
                var item = Current(); var prop = item.GetType().GetProperty(Arg(w, 1)) ?? throw new ArgumentException("no property " + w[1]);
                prop.SetValue(item, ConvertTo(Rest(w, 2), prop.PropertyType));
                break;
            case "recipient":
                var rc = Current().Recipients.Add(Arg(w, 1));
                if (w.Length > 2) rc.Type = (int)Enum.Parse(typeof(Outlook.OlMailRecipientType), "ol" + w[2], true);
                if (w.Length > 3) { rc.AddressEntry.Type = "EX"; rc.AddressEntry.DisplayType = w[3] == "dl" ? Outlook.OlDisplayType.olDistList : Outlook.OlDisplayType.olUser; }
                rc.Resolve();
                break;
            case "userprop": Current().UserProperties.Add(Arg(w, 1)).Value = Rest(w, 2); break;
            case "attach": Current().Attachments.Add(Path.GetFullPath(Arg(w, 1))); break;
            case "item":
                var it = Current();
                Console.WriteLine($"  {it.GetType().Name} in {it.Parent?.Name}:");
                foreach (var p in it.GetType().GetProperties().Where(p => p.GetIndexParameters().Length == 0 && (p.PropertyType.IsValueType || p.PropertyType == typeof(string))))
                    Console.WriteLine($"    {p.Name} = {Show(p.GetValue(it))}");
                foreach (Outlook.Recipient r in it.Recipients) Console.WriteLine($"    recipient {r.Name} <{r.Address}> type {r.Type}");
                foreach (Outlook.Attachment a in it.Attachments) Console.WriteLine($"    attachment {a.FileName} ({a.Size} bytes)");
                foreach (Outlook.UserProperty u in it.UserProperties) Console.WriteLine($"    user property {u.Name} = {Show(u.Value)}");
                break;
            case "send": Console.WriteLine(Current().DoSend() ? "  sent" : "  send cancelled"); current = null; break;
            case "closeitem":
                var closed = Current().DoClose(w.Length > 1 && w[1] == "discard" ? Outlook.OlInspectorClose.olDiscard : Outlook.OlInspectorClose.olSave);
                Console.WriteLine(closed ? "  closed" : "  close cancelled"); if (closed) current = null;
                break;
            case "contextmenu":
                itemMenu = o.RaiseItemContextMenuDisplay(explorer.Selection);
                PrintMenu(itemMenu);
                break;
            case "menuclick":
                var bar = itemMenu ?? throw new InvalidOperationException("no context menu is open (contextmenu)");
                itemMenu = null;
                try { MenuClick(bar, Rest(w, 2)); } finally { o.RaiseContextMenuClose(); }
                break;
            case "options":
                pages = o.RaiseOptionsPagesAdd();
                var form = new Form { Name = "Options", Text = "Outlook Options", Width = 700, Height = 560 };
                var tabs = new TabControl { Dock = DockStyle.Fill, Name = "tabs" };
                foreach (var (page, title) in pages.Items)
                {
                    var tab = new TabPage(string.IsNullOrEmpty(title) ? Convert.ToString(page.GetType().GetProperty("Title")?.GetValue(page) ?? page.GetType().Name) : title);
                    if (page is Control pc) { pc.Dock = DockStyle.Fill; tab.Controls.Add(pc); }
                    tabs.TabPages.Add(tab);
                }
                form.Controls.Add(tabs);
                form.Show();
                Console.WriteLine("  options pages: " + string.Join(", ", tabs.TabPages.Cast<TabPage>().Select(t => t.Text)));
                break;
            case "apply":
                foreach (var pg in (pages ?? throw new InvalidOperationException("options are not open")).Items.Select(p => p.Page).OfType<Outlook.PropertyPage>())
                {
                    Console.WriteLine($"  {pg.GetType().Name} dirty={pg.Dirty}");
                    if (pg.Dirty) pg.Apply();
                }
                break;
            default: throw new ArgumentException("unknown command " + w[0]);
        }
    }
}
