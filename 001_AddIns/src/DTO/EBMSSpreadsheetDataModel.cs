/*
 * Carries one spreadsheet request and its results as public fields: an org code, a method name,
 * query and SQL parameters and input tables, next to typed return slots, a return table, row and
 * array list, and error text with a stack trace. ServerCall.UpdateFromExcel sends the whole object
 * as a parameter of the GetEBMSSpreadsheetData endpoint.
 */
using System.Collections;
using System.Collections.Generic;
using System.Data;

namespace AddIns.DTO
{
    public class EBMSSpreadsheetDataModel
    {
        public string strOrgCode;
        public Dictionary<string, string> objQueryParams;
        public string strMethodName;
        public int intReturnInteger;
        public string strReturnString;
        public decimal decReturnDecimal;
        public bool blnReturnBool;
        public DataTable tblReturnDataTable;
        public DataRow drReturnDataRow;
        public DataView dvInputDataView;
        public string strErrorMessage;
        public string strStackTrace;
        public DataTable tblInputDataTable;
        public DataRow drInputDataRow;
        public ArrayList objReturnArrayList;
        public List<SQLParameterDataObject> objSQLParameters;
        public DataTable tblTaxDrillDown;
    }
}
