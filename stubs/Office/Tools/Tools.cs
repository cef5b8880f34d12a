// A stand-in for VSTO (Microsoft.Office.Tools, Microsoft.VisualStudio.Tools.Applications.Runtime): AddInBase, the
// application factories, custom task panes (shown in a real Form) and smart tags.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Office.Core;
using Microsoft.Office.Tools.Ribbon;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public partial class StartupObjectAttribute : Attribute { public StartupObjectAttribute(int index) { Index = index; } public int Index { get; } }
    public partial interface ICachedDataProvider
    {
        bool IsCacheInitialized { get; }
        void FillCachedData(object hostObject);
        void StartCaching(object hostObject, string fieldName);
        void StopCaching(object hostObject, string fieldName);
        bool IsCached(object hostObject, string fieldName);
        bool NeedsFill(object hostObject, string fieldName);
    }
}

namespace Microsoft.Office.Tools
{
    /// <summary>What OfficeHost drives: VSTO's start and shut-down sequence on an add-in.</summary>
    public partial interface IHostedAddIn
    {
        void Initialize();
        void InitializeDataBindings();
        object RequestService(Guid serviceGuid);
        void FinishInitialization();
        void Shutdown();
    }

    public partial class AddInBase : IDisposable, IHostedAddIn
    {
        protected AddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        { HostFactory = factory; ServiceProvider = serviceProvider; PrimaryCookie = primaryCookie; Identifier = identifier; }
        public Factory HostFactory { get; }
        public IServiceProvider ServiceProvider { get; }
        public string PrimaryCookie { get; }
        public string Identifier { get; }
        public event EventHandler Startup;
        public event EventHandler Shutdown;
        protected virtual Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider DataHost => null;
        protected virtual void Initialize() { }
        protected virtual void FinishInitialization() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void OnStartup() { Startup?.Invoke(this, EventArgs.Empty); }
        protected virtual void OnShutdown() { Shutdown?.Invoke(this, EventArgs.Empty); }
        protected void BeginInit() { }
        protected void EndInit() { }
        /// <summary>
        /// type and primaryCookie are ignored here, and the factory's application object is cast to
        /// T, whereas VSTO looks the host item up by type and cookie.
        /// </summary>
        protected T GetHostItem<T>(Type type, string primaryCookie) => (T)HostFactory.HostApplication;
        protected virtual object RequestService(Guid serviceGuid)
            => serviceGuid == typeof(IRibbonExtensibility).GUID ? CreateRibbonExtensibilityObject() : null;
        protected virtual IRibbonExtensibility CreateRibbonExtensibilityObject()
        {
            var ribbons = CreateRibbonObjects();
            return ribbons == null || ribbons.Length == 0 ? null : HostFactory.GetRibbonFactory().CreateRibbonManager(ribbons);
        }
        /// <summary>As VSTO does: one instance of each designer ribbon class in the add-in's assembly.</summary>
        protected virtual IRibbonExtension[] CreateRibbonObjects()
            => GetType().Assembly.GetTypes().Where(t => typeof(RibbonBase).IsAssignableFrom(t) && !t.IsAbstract && t.GetConstructor(Type.EmptyTypes) != null)
                .Select(t => (IRibbonExtension)Activator.CreateInstance(t)).ToArray();
        public void Dispose() { }
        void IHostedAddIn.Initialize() => Initialize();
        void IHostedAddIn.InitializeDataBindings() => InitializeDataBindings();
        object IHostedAddIn.RequestService(Guid g) => RequestService(g);
        void IHostedAddIn.FinishInitialization() => FinishInitialization();
        void IHostedAddIn.Shutdown() => OnShutdown();
    }

    /// <summary>VSTO's factory: holds the host's Application and makes the add-in's collections.</summary>
    public partial class Factory
    {
        public Factory(object application) { HostApplication = application; }
        public object HostApplication { get; }
        RibbonFactory ribbonFactory;
        public RibbonFactory GetRibbonFactory() => ribbonFactory ?? (ribbonFactory = new RibbonFactory());
        public CustomTaskPaneCollection TaskPanes { get; private set; }
        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(object serviceProvider, object hostItemProvider, string primaryCookie, string identifier, object containerComponent)
            => TaskPanes = new CustomTaskPaneCollection();
        public SmartTagCollection CreateSmartTagCollection(object serviceProvider, object hostItemProvider, string primaryCookie, string identifier, object containerComponent)
            => new SmartTagCollection();
    }

    public partial class SmartTagCollection : IDisposable, IEnumerable
    {
        public void BeginInit() { }
        public void EndInit() { }
        public void Dispose() { }
        /// <summary>
        /// Enumerates nothing in this stub, so no smart tag is ever listed or run, unlike VSTO's
        /// collection.
        /// </summary>
        public IEnumerator GetEnumerator() { yield break; }
    }

    public partial class CustomTaskPaneCollection : IEnumerable<CustomTaskPane>, IDisposable
    {
        readonly List<CustomTaskPane> panes = new List<CustomTaskPane>();
        public int Count => panes.Count;
        /// <summary>Zero-based, as in VSTO.</summary>
        public CustomTaskPane this[int index] => panes[index];
        public CustomTaskPane Add(UserControl control, string title) => Add(control, title, null);
        public CustomTaskPane Add(UserControl control, string title, object window)
        {
            var p = new CustomTaskPane(control, title, window);
            panes.Add(p);
            return p;
        }
        public bool Remove(CustomTaskPane customTaskPane) { customTaskPane.Dispose(); return panes.Remove(customTaskPane); }
        public void RemoveAt(int index) => Remove(panes[index]);
        public void BeginInit() { }
        public void EndInit() { }
        public void Dispose() { foreach (var p in panes.ToList()) p.Dispose(); panes.Clear(); }
        public IEnumerator<CustomTaskPane> GetEnumerator() => panes.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A task pane: its UserControl shows in a real Form while Visible.</summary>
    public partial class CustomTaskPane : IDisposable
    {
        readonly object window;
        Form form;
        bool visible;
        MsoCTPDockPosition dock = MsoCTPDockPosition.msoCTPDockPositionRight;
        /// <summary>As in Office, the pane's control gets its window when the pane is added, shown or not.</summary>
        internal CustomTaskPane(UserControl control, string title, object window) { Control = control; Title = title; this.window = window; Width = control.Width; Height = control.Height; control.CreateControl(); var _ = control.Handle; }
        public UserControl Control { get; }
        public string Title { get; }
        /// <summary>Nothing once the document window it belongs to has closed.</summary>
        public object Window => window is Microsoft.Office.Interop.Word.Window w && w.IsClosed ? null : window;
        public MsoCTPDockPositionRestrict DockPositionRestrict { get; set; }
        public int Width { get; set; }
        /// <summary>
        /// Width and Height can always be set here, whereas Office throws when Width is set on a
        /// pane docked top or bottom, or Height on one docked left or right.
        /// </summary>
        public int Height { get; set; }
        public event EventHandler VisibleChanged;
        public event EventHandler DockPositionChanged;
        /// <summary>
        /// The dock position here is only stored and reported: neither it nor DockPositionRestrict
        /// affects where the pane shows. In Office the pane docks to that side of the document
        /// window.
        /// </summary>
        public MsoCTPDockPosition DockPosition
        {
            get => dock;
            set { if (dock == value) return; dock = value; DockPositionChanged?.Invoke(this, EventArgs.Empty); }
        }
        public bool Visible
        {
            get => visible;
            set
            {
                if (visible == value) return;
                visible = value;
                if (value)
                {
                    if (form == null || form.IsDisposed)
                    {
                        // The pane opens as a floating Form of at least 200 by 300, not a pane
                        // docked inside the document window as in Office.
                        form = new Form { Text = Title, Width = Math.Max(Width, 200), Height = Math.Max(Height, 300), ShowInTaskbar = false, Name = "TaskPane" };
                        Control.Dock = DockStyle.Fill;
                        form.Controls.Add(Control);
                        form.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; Visible = false; } };
                    }
                    form.Show();
                }
                else form?.Hide();
                VisibleChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public void Dispose()
        {
            if (form != null && !form.IsDisposed) { form.Controls.Remove(Control); form.Dispose(); }
            form = null; visible = false;
        }
    }
}
