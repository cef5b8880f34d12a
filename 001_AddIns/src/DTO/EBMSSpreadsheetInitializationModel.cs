/*
 * Holds date, time and culture formatting strings, a database type, a map from integer keys to
 * security strings, three data tables for column master, window settings and GL periods, and an
 * org code.
 */
using System.Collections.Generic;
using System.Data;

namespace AddIns.DTO
{
    public class EBMSSpreadsheetInitializationModel
    {
        public string strDateFormat;
        public string strLongDateFormat;
        public string strTimeFormat;
        public string strTimeSecondsFormat;
        public string strTimeMillisecondsFormat;
        public string strCultureName;
        public string strDBType;
        public Dictionary<int, string> objSecurityStringReference;
        public DataTable tblColumnMasterDataTable;
        public DataTable tblWindowSettingsDataTable;
        public DataTable tblGlPeriodsDataTable;
        public string strOrgCode;
    }
}
