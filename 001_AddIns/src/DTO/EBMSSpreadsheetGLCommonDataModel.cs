/*
 * Bundles an org code, a method name and query parameters with return slots for closed period and
 * fiscal year values. ServerCall.GetEBMSSpreadsheetGLCommonData sends the whole object as its one
 * parameter.
 */
using System.Collections.Generic;
using System.Data;

namespace AddIns.DTO
{
    public class EBMSSpreadsheetGLCommonDataModel
    {
        public string OrgCode;
        public Dictionary<string, string> QueryParams;
        public string MethodName;
        public int ReturnClosedPeriod;
        public int ReturnClosedFiscalYear;
        public string ReturnFiscalYear;
        public decimal ReturnDecimal;
        public bool ReturnBool;
        public DataTable ReturnDataTable;
    }
}
