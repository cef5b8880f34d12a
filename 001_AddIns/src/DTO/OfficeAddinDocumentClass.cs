/*
 * Holds a document class name together with a prefix and a suffix string.
 */
namespace AddIns.DTO
{
    public class OfficeAddinDocumentClass
    {
        public string Class;
        public string Prefix;
        public string Suffix;
    }
}
