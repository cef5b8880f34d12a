// A stand-in helper for the Office stand-ins: writes typed values into, and reads them back from, the plain XML
// files that the stand-in Word and Excel save.
using System;
using System.Globalization;
using System.Xml.Linq;
using Microsoft.Office.Core;

namespace Microsoft.Office
{
    internal static class Store
    {
        internal static XElement Value(string tag, object v, params object[] content)
        {
            var e = new XElement(tag, content);
            if (v == null) return e;
            e.Add(new XAttribute("type", v.GetType().FullName));
            e.Add(new XAttribute("value", v is DateTime d ? d.ToString("o") : Convert.ToString(v, CultureInfo.InvariantCulture)));
            return e;
        }
        internal static object Read(XElement e)
        {
            var t = (string)e.Attribute("type"); var s = (string)e.Attribute("value");
            if (t == null) return null;
            if (t == typeof(DateTime).FullName) return DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
            var type = Type.GetType(t);
            return type == null || type == typeof(string) ? s : Convert.ChangeType(s, type, CultureInfo.InvariantCulture);
        }
        internal static XElement Props(string tag, DocumentProperties props)
        {
            var e = new XElement(tag);
            foreach (DocumentProperty p in props) e.Add(Value("prop", p.Value, new XAttribute("name", p.Name), new XAttribute("kind", (int)p.Type)));
            return e;
        }
        internal static void ReadProps(XElement e, DocumentProperties props)
        {
            if (e == null) return;
            foreach (var p in e.Elements("prop")) props.Add((string)p.Attribute("name"), false, (int)p.Attribute("kind"), Read(p));
        }
        internal static XDocument TryLoad(string path)
        {
            try { return XDocument.Load(path); } catch { return null; }
        }
    }
}
