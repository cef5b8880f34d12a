/*
 * Groups three GL data tables with an errors table, a success flag, an error code and meeting and
 * impact values. ServerCall.UpdateFromExcel posts it to the journal entry endpoint.
 */
using System.Data;

namespace AddIns.DTO
{
    public class EBMSSpreadsheetJournalEntryCreationModel
    {
        public DataTable tblGL100Table;
        public DataTable tblGL101Table;
        public DataTable tblGL102Table;
        public DataTable tblReturnErrorsTable;
        public bool blnSuccess;
        public string ErrorCode;
        public int MeetingSequence;
        public string Organization;
        public decimal EconomicEmpact;
        public string EconomicImpactNote;
    }
}
