// A stand-in for VSTO's host-specific parts: Microsoft.Office.Tools.Word / .Excel / .Outlook (application factories,
// the Word host item with its content-control wrappers, Outlook's add-in base and form regions).
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Microsoft.Office.Tools.Word
{
    public partial class ApplicationFactory : Tools.Factory
    {
        public ApplicationFactory(Interop.Word.Application application) : base(application) { }
        readonly ConditionalWeakTable<Interop.Word.Document, Document> vsto = new ConditionalWeakTable<Interop.Word.Document, Document>();
        public Document GetVstoObject(Interop.Word.Document document) => vsto.GetValue(document, d => new Document(d));
        public bool HasVstoObject(Interop.Word.Document document) => vsto.TryGetValue(document, out _);
    }
    public partial class Document
    {
        internal Document(Interop.Word.Document d) { InnerObject = d; Controls = new ControlCollection(d); }
        public Interop.Word.Document InnerObject { get; }
        public ControlCollection Controls { get; }
        public string Name => InnerObject.Name;
    }
    public partial class ControlCollection
    {
        readonly Interop.Word.Document doc;
        internal ControlCollection(Interop.Word.Document d) { doc = d; }
        public Dictionary<string, ContentControlBase> Items = new Dictionary<string, ContentControlBase>();
        public PlainTextContentControl AddPlainTextContentControl(Interop.Word.Range range, string name)
            => Add(new PlainTextContentControl(doc.ContentControls.Add(Interop.Word.WdContentControlType.wdContentControlText, range)), name);
        public PictureContentControl AddPictureContentControl(Interop.Word.Range range, string name)
            => Add(new PictureContentControl(doc.ContentControls.Add(Interop.Word.WdContentControlType.wdContentControlPicture, range)), name);
        /// <summary>
        /// A name already in Items makes Dictionary.Add throw ArgumentException, and by then the
        /// Word control is already in the document; VSTO's ControlCollection throws
        /// ControlNameAlreadyExistsException for a taken name.
        /// </summary>
        T Add<T>(T c, string name) where T : ContentControlBase { c.Name = name; Items.Add(name, c); return c; }
        public int Count => Items.Count;
    }
    public partial class ContentControlBase
    {
        internal ContentControlBase(Interop.Word.ContentControl c) { InnerObject = c; }
        public Interop.Word.ContentControl InnerObject { get; }
        public string Name { get; set; }
        public string Tag { get => InnerObject.Tag; set => InnerObject.Tag = value; }
        public string Title { get => InnerObject.Title; set => InnerObject.Title = value; }
        public bool LockContents { get => InnerObject.LockContents; set => InnerObject.LockContents = value; }
        public bool LockContentControl { get => InnerObject.LockContentControl; set => InnerObject.LockContentControl = value; }
        public bool Temporary { get => InnerObject.Temporary; set => InnerObject.Temporary = value; }
        public Interop.Word.Range Range => InnerObject.Range;
        public void SetPlaceholderText(object BuildingBlock = null, Interop.Word.Range Range = null, string Text = null) => InnerObject.SetPlaceholderText(BuildingBlock, Range, Text);
        public void BeginInit() { }
        public void EndInit() { }
    }
    public partial class PlainTextContentControl : ContentControlBase { internal PlainTextContentControl(Interop.Word.ContentControl c) : base(c) { } }
    public partial class PictureContentControl : ContentControlBase
    {
        internal PictureContentControl(Interop.Word.ContentControl c) : base(c) { }
        public bool ShowInsertPictureIcon { get; set; } = true;
    }
}

namespace Microsoft.Office.Tools.Excel
{
    public partial class ApplicationFactory : Tools.Factory
    {
        public ApplicationFactory(Interop.Excel.Application application) : base(application) { }
        readonly ConditionalWeakTable<Interop.Excel.Worksheet, Worksheet> sheets = new ConditionalWeakTable<Interop.Excel.Worksheet, Worksheet>();
        public Worksheet GetVstoObject(Interop.Excel.Worksheet worksheet) => sheets.GetValue(worksheet, w => new Worksheet(w));
        public bool HasVstoObject(Interop.Excel.Worksheet worksheet) => sheets.TryGetValue(worksheet, out _);
    }
    /// <summary>VSTO's host item for a sheet: wraps the interop sheet.</summary>
    public partial class Worksheet
    {
        internal Worksheet(Interop.Excel.Worksheet w) { InnerObject = w; }
        public Interop.Excel.Worksheet InnerObject { get; }
        public string Name { get => InnerObject.Name; set => InnerObject.Name = value; }
    }
}

namespace Microsoft.Office.Tools.Outlook
{
    public partial class Factory : Tools.Factory
    {
        public Factory(Interop.Outlook.Application application) : base(application) { }
    }
    public partial interface IFormRegion { }
    public partial class FormRegionCollectionBase
    {
        public FormRegionCollectionBase(IList<IFormRegion> list) { List = list; }
        public IList<IFormRegion> List { get; }
    }
    public partial class OutlookAddInBase : AddInBase
    {
        protected OutlookAddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier) : base(factory, serviceProvider, primaryCookie, identifier) { }
        public IList<IFormRegion> GetFormRegions() => new List<IFormRegion>();
    }
}
