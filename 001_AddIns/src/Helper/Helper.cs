/*
 * Maps an Office version string to the OfficeVersion enum, with 0 when the text can't be mapped.
 */
using AddIns.Constants;

namespace AddIns.Helper
{
    public static class Helper
    {
        public static OfficeVersion GetOfficeVersion(string officeVersion)
        {
            OfficeVersion docOfficeVersion;
            // Enum.TryParse accepts member names or numeric text; anything unparsable becomes 0.
            var docOfficeVersionInt = (OfficeVersion.TryParse(officeVersion, out docOfficeVersion) ? (int)docOfficeVersion : 0);
            docOfficeVersion = (OfficeVersion)docOfficeVersionInt;
            // "16.0" doesn't parse as a member, so it is mapped to Office2016 explicitly.
            if((int)docOfficeVersion == 0 && officeVersion == "16.0")
            {
                docOfficeVersion = OfficeVersion.Office2016;
            }
            return docOfficeVersion;
        }
    }
}
