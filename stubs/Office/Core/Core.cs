// A stand-in for Office Core (Microsoft.Office.Core, office.dll) and stdole: ribbon interfaces, command bars,
// document properties, custom XML parts and the Mso enums, kept in memory.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml;

namespace stdole
{
    public partial interface IPictureDisp { }
    public partial interface Picture : IPictureDisp { }
}

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0, msoCTrue = 1, msoTriStateToggle = -3, msoTriStateMixed = -2 }
    public enum MsoCTPDockPosition { msoCTPDockPositionLeft = 0, msoCTPDockPositionTop = 1, msoCTPDockPositionRight = 2, msoCTPDockPositionBottom = 3, msoCTPDockPositionFloating = 4 }
    public enum MsoCTPDockPositionRestrict { msoCTPDockPositionRestrictNone = 0, msoCTPDockPositionRestrictNoChange = 1, msoCTPDockPositionRestrictNoHorizontal = 2, msoCTPDockPositionRestrictNoVertical = 3 }
    public enum MsoControlType { msoControlCustom = 0, msoControlButton = 1, msoControlEdit = 2, msoControlDropdown = 3, msoControlComboBox = 4, msoControlPopup = 10 }
    public enum MsoButtonStyle { msoButtonAutomatic = 0, msoButtonIcon = 1, msoButtonCaption = 2, msoButtonIconAndCaption = 3, msoButtonIconAndWrapCaption = 7, msoButtonIconAndCaptionBelow = 11, msoButtonWrapCaption = 14, msoButtonIconAndWrapCaptionBelow = 15 }
    public enum MsoDocProperties { msoPropertyTypeNumber = 1, msoPropertyTypeBoolean = 2, msoPropertyTypeDate = 3, msoPropertyTypeString = 4, msoPropertyTypeFloat = 5 }
    public enum MsoBarPosition { msoBarLeft = 0, msoBarTop = 1, msoBarRight = 2, msoBarBottom = 3, msoBarFloating = 4, msoBarPopup = 5 }
    public enum MsoCustomXMLNodeType { msoCustomXMLNodeElement = 1, msoCustomXMLNodeAttribute = 2, msoCustomXMLNodeText = 3 }

    [Guid("000C0396-0000-0000-C000-000000000046")]
    public partial interface IRibbonExtensibility { string GetCustomUI(string RibbonID); }
    [Guid("000C03A7-0000-0000-C000-000000000046")]
    public partial interface IRibbonUI { void Invalidate(); void InvalidateControl(string ControlID); void InvalidateControlMso(string ControlID); void ActivateTab(string ControlID); }
    [Guid("000C0395-0000-0000-C000-000000000046")]
    public partial interface IRibbonControl { string Id { get; } object Context { get; } string Tag { get; } }

    /// <summary>The host's ribbon: records invalidations (the host re-reads callbacks on its own).</summary>
    public partial class HostRibbonUI : IRibbonUI
    {
        public List<string> Invalidated = new List<string>();
        public void Invalidate() { Invalidated.Add("*"); }
        public void InvalidateControl(string ControlID) { Invalidated.Add(ControlID); }
        public void InvalidateControlMso(string ControlID) { Invalidated.Add(ControlID); }
        /// <summary>
        /// ActivateTab does nothing here; in Office it switches the ribbon to the named tab.
        /// </summary>
        public void ActivateTab(string ControlID) { }
    }
    public partial class HostRibbonControl : IRibbonControl
    {
        public HostRibbonControl(string id, object context, string tag = "") { Id = id; Context = context; Tag = tag; }
        public string Id { get; set; }
        public object Context { get; set; }
        public string Tag { get; set; }
    }

    // ---- Command bars (context menus) ----
    public delegate void _CommandBarButtonEvents_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);

    public partial class CommandBars : IEnumerable
    {
        readonly Dictionary<string, CommandBar> bars = new Dictionary<string, CommandBar>(StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// An unknown name here creates and stores an empty bar, and a number is read as a name
        /// rather than a position; Office throws for a name it does not know and takes a number as
        /// a 1-based index.
        /// </summary>
        public CommandBar this[object Index] { get { var n = Convert.ToString(Index); if (!bars.TryGetValue(n, out var b)) bars[n] = b = new CommandBar { Name = n }; return b; } }
        public int Count => bars.Count;
        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null) => this[Name ?? "Custom" + bars.Count];
        public IEnumerator GetEnumerator() => bars.Values.GetEnumerator();
    }
    public partial class CommandBar
    {
        public string Name { get; set; }
        public string NameLocal { get => Name; set => Name = value; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public CommandBarControls Controls { get; } = new CommandBarControls();
        public void Reset() { Controls.Items.RemoveAll(c => c.Temporary); }
        /// <summary>
        /// Delete only empties the bar's controls and leaves the bar in CommandBars, where Office
        /// removes a custom bar from the collection.
        /// </summary>
        public void Delete() { Controls.Items.Clear(); }
        /// <summary>
        /// Type, Id, Visible and Recursive are ignored: the first top-level control with a matching
        /// Tag is returned, or the first control of all when Tag is null, where Office also filters
        /// on type and Id and can search inside popups.
        /// </summary>
        public CommandBarControl FindControl(object Type = null, object Id = null, object Tag = null, object Visible = null, object Recursive = null)
            => Controls.Items.FirstOrDefault(c => Tag == null || c.Tag == Convert.ToString(Tag));
        /// <summary>
        /// ShowPopup shows nothing and returns at once; in Office it displays the bar as a shortcut
        /// menu at the given point.
        /// </summary>
        public void ShowPopup(object x = null, object y = null) { }
    }
    public partial class CommandBarControls : IEnumerable
    {
        public List<CommandBarControl> Items = new List<CommandBarControl>();
        public int Count => Items.Count;
        public CommandBarControl this[object Index] => Index is string s ? Items.FirstOrDefault(c => c.Caption == s || c.Tag == s) : Items[Convert.ToInt32(Index) - 1];
        public CommandBarControl Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            // Id is ignored, so no built-in control is added as Office does for a built-in Id;
            // every control here keeps the default Id 1.
            var t = Type == null || Type == System.Type.Missing ? MsoControlType.msoControlButton : (MsoControlType)Convert.ToInt32(Type);
            CommandBarControl c = t == MsoControlType.msoControlPopup ? new CommandBarPopup() : new CommandBarButton();
            c.Type = t; c.Parent = this;
            c.Temporary = Temporary is bool b && b;
            c.Parameter = Parameter is string p ? p : "";
            int at = Before is int i ? i - 1 : Items.Count;
            Items.Insert(Math.Max(0, Math.Min(at, Items.Count)), c);
            return c;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }
    public partial class CommandBarControl
    {
        internal CommandBarControls Parent;
        public MsoControlType Type { get; set; }
        public string Caption { get; set; } = "";
        public string Tag { get; set; } = "";
        public string Parameter { get; set; } = "";
        public string TooltipText { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool BeginGroup { get; set; }
        public bool Temporary { get; set; }
        public int Id { get; set; } = 1;
        public int Index => Parent == null ? 0 : Parent.Items.IndexOf(this) + 1;
        public void Delete(object Temporary = null) { Parent?.Items.Remove(this); Parent = null; }
        /// <summary>
        /// Execute does nothing for a plain control or popup; in Office it carries out the
        /// control's action.
        /// </summary>
        public void Execute() { }
    }
    public partial class CommandBarButton : CommandBarControl
    {
        public MsoButtonStyle Style { get; set; }
        public int FaceId { get; set; }
        public stdole.IPictureDisp Picture { get; set; }
        public stdole.IPictureDisp Mask { get; set; }
        public bool State { get; set; }
        public string OnAction { get; set; }
        public event _CommandBarButtonEvents_ClickEventHandler Click;
        /// <summary>What a person's click does: raises Click; returns CancelDefault.</summary>
        public new bool Execute() { bool cancel = false; Click?.Invoke(this, ref cancel); return cancel; }
    }
    public partial class CommandBarPopup : CommandBarControl
    {
        public CommandBarControls Controls { get; } = new CommandBarControls();
        public CommandBar CommandBar { get; } = new CommandBar();
    }

    // ---- Document properties ----
    public partial class DocumentProperties : IEnumerable
    {
        public List<DocumentProperty> Items = new List<DocumentProperty>();
        public object Parent { get; set; }
        public object Application { get; set; }
        public int Count => Items.Count;
        public DocumentProperty this[object Index]
        {
            get
            {
                if (Index is string s)
                    return Items.FirstOrDefault(p => string.Equals(p.Name, s, StringComparison.OrdinalIgnoreCase))
                        ?? throw new COMException("Invalid procedure call or argument", unchecked((int)0x80070057));
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > Items.Count) throw new COMException("Invalid procedure call or argument", unchecked((int)0x80070057));
                return Items[i - 1];
            }
        }
        public DocumentProperty Add(string Name, bool LinkToContent, object Type = null, object Value = null, object LinkSource = null)
        {
            if (Items.Any(p => string.Equals(p.Name, Name, StringComparison.OrdinalIgnoreCase))) throw new COMException("A property of that name already exists", unchecked((int)0x80004005));
            var t = Type == null || Type == System.Type.Missing ? MsoDocProperties.msoPropertyTypeString : (MsoDocProperties)Convert.ToInt32(Type);
            var p = new DocumentProperty { Name = Name, Type = t, Value = Value, LinkToContent = LinkToContent, LinkSource = LinkSource as string, Owner = this };
            Items.Add(p);
            return p;
        }
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }
    public partial class DocumentProperty
    {
        internal DocumentProperties Owner;
        public string Name { get; set; }
        public object Value { get; set; }
        public MsoDocProperties Type { get; set; }
        public bool LinkToContent { get; set; }
        public string LinkSource { get; set; }
        public void Delete() { Owner?.Items.Remove(this); }
    }

    // ---- Custom XML parts ----
    public partial class CustomXMLParts : IEnumerable
    {
        public List<CustomXMLPart> Items = new List<CustomXMLPart>();
        public int Count => Items.Count;
        public CustomXMLPart this[object Index] => Index is string id ? Items.FirstOrDefault(p => p.Id == id) : Items[Convert.ToInt32(Index) - 1];
        public CustomXMLPart Add(string XML = "", object SchemaCollection = null)
        {
            var p = new CustomXMLPart { Owner = this };
            if (!string.IsNullOrEmpty(XML)) p.LoadXML(XML);
            Items.Add(p);
            return p;
        }
        public CustomXMLPart SelectByID(string Id) => this[Id];
        public CustomXMLParts SelectByNamespace(string NamespaceURI) => new CustomXMLParts { Items = Items.Where(p => p.NamespaceURI == NamespaceURI).ToList() };
        public IEnumerator GetEnumerator() => Items.ToList().GetEnumerator();
    }
    public partial class CustomXMLPart
    {
        internal CustomXMLParts Owner;
        internal XmlDocument Doc = new XmlDocument();
        public string Id { get; } = "{" + Guid.NewGuid().ToString().ToUpper() + "}";
        /// <summary>
        /// BuiltIn is false for every part here; in Office the parts a document carries for its own
        /// properties report true.
        /// </summary>
        public bool BuiltIn => false;
        public string XML => Doc.OuterXml;
        public string NamespaceURI => Doc.DocumentElement?.NamespaceURI ?? "";
        public CustomXMLNode DocumentElement => CustomXMLNode.Wrap(Doc.DocumentElement, this);
        public bool LoadXML(string XML) { Doc = new XmlDocument(); Doc.LoadXml(XML); return true; }
        public void Delete() { Owner?.Items.Remove(this); }
        // Word's own prefixes: ns0, ns1 … for the part's namespaces in document order, besides the declared ones.
        internal XmlNamespaceManager Ns()
        {
            var m = new XmlNamespaceManager(Doc.NameTable); var uris = new List<string>();
            foreach (XmlElement e in Doc.SelectNodes("//*"))
            {
                if (e.NamespaceURI != "" && !uris.Contains(e.NamespaceURI)) uris.Add(e.NamespaceURI);
                foreach (XmlAttribute a in e.Attributes) if (a.Prefix == "xmlns" && m.LookupNamespace(a.LocalName) == null) m.AddNamespace(a.LocalName, a.Value);
            }
            for (int i = 0; i < uris.Count; i++) if (m.LookupNamespace("ns" + i) == null) m.AddNamespace("ns" + i, uris[i]);
            return m;
        }
        public CustomXMLNode SelectSingleNode(string XPath) => CustomXMLNode.Wrap(Doc.SelectSingleNode(XPath, Ns()), this);
        public CustomXMLNodes SelectNodes(string XPath) => new CustomXMLNodes(Doc.SelectNodes(XPath, Ns()), this);
    }
    public partial class CustomXMLNodes : IEnumerable
    {
        readonly List<CustomXMLNode> items;
        internal CustomXMLNodes(XmlNodeList l, CustomXMLPart p) { items = l.Cast<XmlNode>().Select(n => CustomXMLNode.Wrap(n, p)).ToList(); }
        public int Count => items.Count;
        public CustomXMLNode this[int Index] => items[Index - 1];
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }
    public partial class CustomXMLNode
    {
        internal XmlNode Node; internal CustomXMLPart Part;
        internal static CustomXMLNode Wrap(XmlNode n, CustomXMLPart p) => n == null ? null : new CustomXMLNode { Node = n, Part = p };
        public string BaseName => Node.LocalName;
        public string NamespaceURI => Node.NamespaceURI;
        public string Text { get => Node.InnerText; set => Node.InnerText = value; }
        public string NodeValue { get => Node.Value ?? Node.InnerText; set { if (Node.NodeType == XmlNodeType.Element) Node.InnerText = value; else Node.Value = value; } }
        public string XML => Node.OuterXml;
        public MsoCustomXMLNodeType NodeType => Node.NodeType == XmlNodeType.Attribute ? MsoCustomXMLNodeType.msoCustomXMLNodeAttribute : Node.NodeType == XmlNodeType.Text ? MsoCustomXMLNodeType.msoCustomXMLNodeText : MsoCustomXMLNodeType.msoCustomXMLNodeElement;
        public CustomXMLNode ParentNode => Wrap(Node.ParentNode as XmlElement, Part);
        public CustomXMLNode FirstChild => Wrap(Node.FirstChild, Part);
        public CustomXMLNodes ChildNodes => new CustomXMLNodes(Node.ChildNodes, Part);
        public bool HasChildNodes() => Node.HasChildNodes;
        public void AppendChildSubtree(string XML)
        {
            // The fragment may use the parent's namespaces without declaring them.
            var frag = Node.OwnerDocument.CreateDocumentFragment();
            var ctx = new XmlParserContext(Node.OwnerDocument.NameTable, Part.Ns(), null, XmlSpace.None);
            using (var r = XmlReader.Create(new System.IO.StringReader(XML), new XmlReaderSettings { ConformanceLevel = ConformanceLevel.Fragment }, ctx))
                while (!r.EOF) { var n = Node.OwnerDocument.ReadNode(r); if (n == null) break; frag.AppendChild(n); }
            Node.AppendChild(frag);
        }
        public void AppendChildNode(string Name = "", string NamespaceURI = "", object NodeType = null, string NodeValue = "")
        {
            // NodeType is ignored and an element is always appended, where Office appends an
            // attribute or a text node when NodeType asks for one.
            var e = Node.OwnerDocument.CreateElement(Name, string.IsNullOrEmpty(NamespaceURI) ? Node.NamespaceURI : NamespaceURI);
            e.InnerText = NodeValue; Node.AppendChild(e);
        }
        public void Delete() { Node.ParentNode?.RemoveChild(Node); }
        public CustomXMLNode SelectSingleNode(string XPath) => Wrap(Node.SelectSingleNode(XPath, Part.Ns()), Part);
        public CustomXMLNodes SelectNodes(string XPath) => new CustomXMLNodes(Node.SelectNodes(XPath, Part.Ns()), Part);
    }
}
