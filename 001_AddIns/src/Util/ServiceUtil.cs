using System.IO;
using System.IO.Compression;
using System.Linq;

namespace AddIns.Util
{
    public static class ServiceUtil
    {
        /// <summary>The main part's XML of an Office Open XML document (empty when the bytes are no such package); written to the log.</summary>
        public static string ToOpenXML(byte[] documentData)
        {
            try
            {
                using (var archive = new ZipArchive(new MemoryStream(documentData ?? new byte[0]), ZipArchiveMode.Read))
                {
                    var part = archive.Entries.FirstOrDefault(e => e.FullName == "word/document.xml" || e.FullName == "xl/workbook.xml");
                    if (part == null) return string.Empty;
                    using (var reader = new StreamReader(part.Open()))
                    {
                        var xml = reader.ReadToEnd();
                        Log.WriteVerboseLog("OpenXML", xml);
                        return xml;
                    }
                }
            }
            catch (InvalidDataException)
            {
                return string.Empty;
            }
        }
    }
}
