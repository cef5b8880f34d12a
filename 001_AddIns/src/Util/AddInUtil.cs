/*
 * Static helpers over AddInManager state. They read an organization's currency from the
 * organizations table datamap, the loaded version value, access checks and names from the
 * Organizations dictionary keyed by org code, and a description string for display.
 */
using System.Collections.Generic;
using System.Linq;
using AddIns.Constants;
using System.Data;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.Util
{
    public static class AddInUtil
    {
        public static string GetCurrency(string orgCode)
        {
            var table = AddInManager.LocalService.GetTableDatamap(TableDatamaps.Organizations, orgCode);

            // Prefers the COMP_ currency column when the table has one, and otherwise falls back
            // to the plain CCFIL_LOCAL_CURR column.
            if(table.Columns.Contains("COMP_CCFIL_LOCAL_CURR"))
            {
                // Single quotes are doubled to escape the code inside the DataTable filter
                // expression, and a null code filters on an empty string; First throws if no row
                // matches.
                return table.Select("CCFIL_ORG_CODE = '" + (orgCode ?? string.Empty).Replace("'", "''") + "'").First()["COMP_CCFIL_LOCAL_CURR"].ToString();
            }
            else
            {
                return table.Select("CCFIL_ORG_CODE = '" + (orgCode ?? string.Empty).Replace("'", "''") + "'").First()["CCFIL_LOCAL_CURR"].ToString();
            }
        }

        public static string GetVersion()
        {
            return AddInManager.GetLoadedValue(SharedConstants.LoadedValues.Version);
        }

        public static bool UserHasAccessToOrganization(string orgCode)
        {
            string orgName;
            // Access means only that the code is a key in Organizations; the name itself is
            // discarded.
            if(AddInManager.Organizations.TryGetValue(orgCode, out orgName))
            {
                return true;
            }
            return false;
        }

        public static string GetOrganizationName(string orgCode)
        {
            string orgName;
            if(AddInManager.Organizations.TryGetValue(orgCode, out orgName))
            {
                return orgName;
            }
            return string.Empty;
        }

        public static List<string> GetOrganizationsUserHasAccessTo()
        {
            // ToList returns a new list, so callers can change it without touching Organizations.
            return AddInManager.Organizations.Keys.ToList();
        }

        public static string GetAddinDescription()
        {
            // Appends the fixed numbers 1, 4 and 4 after a pipe, e.g. "Desc | 1.4.4".
            string addInDescription = string.Format("{0} | {1}.{2}.{3}", AddInManager.AddinDescription, 1, 4, 4);
            return addInDescription;
        }
    }
}
