/*
 * Holds the org code, user name, a multi-org flag, a list of method names, a GL period count and
 * data tables keyed by string.
 */
using System.Collections.Generic;
using System.Data;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;

namespace AddIns.DTO
{
    public class EBMSSpreadsheetWindowInitializationModel
    {
        public string strOrgCode;
        public string strUserName;
        public bool blnMultiOrg;
        public List<string> objMethodNameList;
        public int intGLTotalPeriods;
        public Dictionary<string, DataTable> lstWindowDataTables;
    }
}
