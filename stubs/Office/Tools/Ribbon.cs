// A stand-in for VSTO's Ribbon designer (Microsoft.Office.Tools.Ribbon): RibbonBase and its controls, the factory,
// the ribbon manager that turns designer ribbons into ribbon XML, and RibbonCollectionBase.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using Microsoft.Office.Core;

namespace Microsoft.Office.Tools.Ribbon
{
    public partial interface IRibbonExtension { }
    public delegate void RibbonControlEventHandler(object sender, RibbonControlEventArgs e);
    public delegate void RibbonUIEventHandler(object sender, RibbonUIEventArgs e);
    public partial class RibbonControlEventArgs : EventArgs { public RibbonControlEventArgs(RibbonControl control) { Control = control; } public RibbonControl Control { get; } }
    public partial class RibbonUIEventArgs : EventArgs { public RibbonUIEventArgs(IRibbonUI ui) { RibbonUI = ui; } public IRibbonUI RibbonUI { get; } }
    public enum RibbonControlSize { RibbonControlSizeRegular = 0, RibbonControlSizeLarge = 1 }

    public partial class RibbonFactory
    {
        public List<RibbonBase> Ribbons = new List<RibbonBase>();
        public RibbonManager CreateRibbonManager(IRibbonExtension[] ribbons) => new RibbonManager(ribbons.OfType<RibbonBase>());
        public RibbonTab CreateRibbonTab() => new RibbonTab();
        public RibbonGroup CreateRibbonGroup() => new RibbonGroup();
        public RibbonButton CreateRibbonButton() => new RibbonButton();
        public RibbonToggleButton CreateRibbonToggleButton() => new RibbonToggleButton();
        public RibbonDropDown CreateRibbonDropDown() => new RibbonDropDown();
        public RibbonDropDownItem CreateRibbonDropDownItem() => new RibbonDropDownItem();
        public RibbonMenu CreateRibbonMenu() => new RibbonMenu();
        public RibbonSeparator CreateRibbonSeparator() => new RibbonSeparator();
        public RibbonLabel CreateRibbonLabel() => new RibbonLabel();
    }

    /// <summary>What Office gets for designer ribbons: their XML, and the way to reach a control by id.</summary>
    public partial class RibbonManager : IRibbonExtensibility
    {
        public List<RibbonBase> Ribbons;
        public RibbonManager(IEnumerable<RibbonBase> ribbons) { Ribbons = ribbons.ToList(); }
        /// <summary>
        /// Only tab, group and item ids and labels are written here, with no callback attributes
        /// such as onLoad or onAction, which VSTO's ribbon XML uses to reach the add-in; RibbonID
        /// is ignored, and the Items of menus and drop-downs are not written.
        /// </summary>
        public string GetCustomUI(string RibbonID)
        {
            var sb = new StringBuilder("<customUI xmlns=\"http://schemas.microsoft.com/office/2009/07/customui\"><ribbon><tabs>");
            foreach (var r in Ribbons) foreach (var t in r.Tabs)
            {
                sb.Append($"<tab id=\"{t.Name}\" label=\"{t.Label}\">");
                foreach (var g in t.Groups)
                {
                    sb.Append($"<group id=\"{g.Name}\" label=\"{g.Label}\">");
                    foreach (var c in g.Items) sb.Append($"<{c.XmlTag} id=\"{c.Name}\" label=\"{c.Label}\"/>");
                    sb.Append("</group>");
                }
                sb.Append("</tab>");
            }
            return sb.Append("</tabs></ribbon></customUI>").ToString();
        }
        public IEnumerable<RibbonControl> AllControls() => Ribbons.SelectMany(r => r.Tabs).SelectMany(t => new RibbonControl[] { t }.Concat(t.Groups).Concat(t.Groups.SelectMany(g => g.Items)));
        public RibbonControl Find(string id) => AllControls().FirstOrDefault(c => string.Equals(c.Name, id, StringComparison.OrdinalIgnoreCase));
        /// <summary>Office's onLoad: each ribbon gets its Load event.</summary>
        public void RaiseLoad(IRibbonUI ui) { foreach (var r in Ribbons) { r.RibbonUI = ui; r.OnLoad(ui); } }
    }

    public partial class RibbonCollectionBase
    {
        readonly RibbonFactory factory;
        public RibbonCollectionBase(RibbonFactory factory) { this.factory = factory; }
        protected T GetRibbon<T>() where T : RibbonBase => factory.Ribbons.OfType<T>().FirstOrDefault();
        public IEnumerable<RibbonBase> Ribbons => factory.Ribbons;
    }

    public partial class RibbonBase : Component, IRibbonExtension
    {
        public RibbonBase(RibbonFactory factory) { Factory = factory; factory.Ribbons.Add(this); }
        public RibbonFactory Factory { get; }
        public string Name { get; set; }
        public string RibbonType { get; set; }
        public object Context { get; set; }
        public IRibbonUI RibbonUI { get; set; }
        public IList<RibbonTab> Tabs { get; } = new List<RibbonTab>();
        public event RibbonUIEventHandler Load;
        /// <summary>
        /// Close is never raised in this stub, whereas VSTO raises it when the ribbon closes.
        /// </summary>
        public event EventHandler Close;
        public void PerformLayout() { }
        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout = true) { }
        internal void OnLoad(IRibbonUI ui) => Load?.Invoke(this, new RibbonUIEventArgs(ui));
    }

    public partial class RibbonComponent : Component
    {
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public RibbonComponent Parent { get; set; }
        public void PerformLayout() { }
        public void SuspendLayout() { }
        public void ResumeLayout(bool performLayout = true) { }
    }
    public partial class RibbonControl : RibbonComponent
    {
        internal virtual string XmlTag => "button";
        public string Label { get; set; } = "";
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public string Id => Name;
        public string KeyTip { get; set; }
        public string ScreenTip { get; set; }
        public string SuperTip { get; set; }
        public bool ShowLabel { get; set; } = true;
    }
    public partial class RibbonTab : RibbonControl
    {
        public IList<RibbonGroup> Groups { get; } = new List<RibbonGroup>();
        public string ControlId { get; set; }
    }
    public partial class RibbonGroup : RibbonControl
    {
        public IList<RibbonControl> Items { get; } = new List<RibbonControl>();
        public bool DialogLauncher { get; set; }
    }
    public partial class RibbonButton : RibbonControl
    {
        public System.Drawing.Image Image { get; set; }
        public string OfficeImageId { get; set; }
        public bool ShowImage { get; set; }
        public RibbonControlSize ControlSize { get; set; }
        public string Description { get; set; }
        public event RibbonControlEventHandler Click;
        /// <summary>What a person's click does.</summary>
        public void PerformClick() => Click?.Invoke(this, new RibbonControlEventArgs(this));
    }
    public partial class RibbonToggleButton : RibbonButton { internal override string XmlTag => "toggleButton"; public bool Checked { get; set; } }
    public partial class RibbonSeparator : RibbonControl { internal override string XmlTag => "separator"; }
    public partial class RibbonLabel : RibbonControl { internal override string XmlTag => "labelControl"; }
    public partial class RibbonMenu : RibbonControl
    {
        internal override string XmlTag => "menu";
        public IList<RibbonControl> Items { get; } = new List<RibbonControl>();
    }
    public partial class RibbonDropDownItem : RibbonComponent
    {
        public string Label { get; set; } = "";
        public System.Drawing.Image Image { get; set; }
        public string ScreenTip { get; set; }
    }
    public partial class RibbonDropDown : RibbonControl
    {
        internal override string XmlTag => "dropDown";
        RibbonDropDownItem selected;
        public IList<RibbonDropDownItem> Items { get; } = new List<RibbonDropDownItem>();
        public RibbonDropDownItem SelectedItem
        {
            get => selected ?? Items.FirstOrDefault();
            // Setting SelectedItem from code raises SelectionChanged here, whereas VSTO raises it
            // only when the user picks a different item.
            set { selected = value; SelectionChanged?.Invoke(this, new RibbonControlEventArgs(this)); }
        }
        public int SelectedItemIndex { get => SelectedItem == null ? -1 : Items.IndexOf(SelectedItem); set => SelectedItem = Items[value]; }
        public event RibbonControlEventHandler SelectionChanged;
    }
}
