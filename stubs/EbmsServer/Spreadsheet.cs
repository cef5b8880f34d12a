// A stand-in for the back-end server's EBMS spreadsheet calls (006): initialisation, GL security, the strMethodName methods of
// GetEBMSSpreadsheetData (lookups, specs, window settings, the user's SQL, retrievals and drill-downs) and journal entries.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using Mono.Data.Sqlite;
using Newtonsoft.Json.Linq;

namespace EbmsServer
{
    public static partial class Server
    {
        static readonly Dictionary<string, Action<JObject>> Methods = new Dictionary<string, Action<JObject>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>A query parameter of the model (objQueryParams), the first of the names given that is present.</summary>
        static string Qp(JObject m, params string[] names)
        {
            var q = m["objQueryParams"] as JObject;
            var v = q == null ? null : names.Select(n => q[n]).FirstOrDefault(x => x != null && x.Type != JTokenType.Null);
            return v == null ? "" : v.ToString();
        }

        static string Org(JObject m)
        {
            var org = Qp(m, "OrgCode", "orgCode", "astrOrgCode", "mstrOrgCode", "strOrg");
            return org != "" && org != "99" ? org : (string)m["strOrgCode"] ?? "";
        }

        static void Ret(JObject m, DataTable t) => m["tblReturnDataTable"] = ToJson(t);
        static void Ret(JObject m, string sql, params object[] args) => Ret(m, Query(sql, args));
        static int Int(string s) { int n; int.TryParse(s, out n); return n; }

        static void RegisterSpreadsheet()
        {
            Handlers["LoadEBMSSpreadSheet"] = r => new
            {
                strDateFormat = Setting("DateFormat"), strLongDateFormat = Setting("LongDateFormat"), strTimeFormat = Setting("TimeFormat"),
                strTimeSecondsFormat = Setting("TimeFormat").Replace("mm", "mm:ss"), strTimeMillisecondsFormat = Setting("TimeFormat").Replace("mm", "mm:ss.fff"),
                strCultureName = Setting("Culture"), strDBType = Setting("DBType"), strOrgCode = r.S(0),
                objSecurityStringReference = Query("SELECT MM900_SEC_KEY, MM900_DESC FROM MM900").Rows.Cast<DataRow>().ToDictionary(x => Convert.ToInt32(x[0]), x => (string)x[1]),
                tblColumnMasterDataTable = Query("SELECT * FROM COLUMN_MASTER"),
                tblWindowSettingsDataTable = Query("SELECT MM482_WINDOW_ID, MM482_SETTINGS, MM482_REL_VERSION, MM482_SEQ_NBR FROM MM482 WHERE MM482_USER_ID = ''"),
                tblGlPeriodsDataTable = Query("SELECT MM012_ORG_CODE, MM012_FYP, MM012_PERIOD_STDATE, MM012_PERIOD_ENDATE, MM012_PERIOD_STS FROM MM012 WHERE MM012_ORG_CODE = @p0", r.S(0)),
            };
            Handlers["GetGLSecuritySettings"] = r => Query("SELECT ORG_CODE FROM USER_ORGS WHERE USER_ID = @p0", CurrentUser).Rows.Cast<DataRow>()
                .ToDictionary(o => (string)o[0], o => GLSecurity((string)o[0]));
            Handlers["GetEBMSSpreadsheetData"] = r =>
            {
                var m = (JObject)r[1];
                Action<JObject> method;
                try
                {
                    if (!Methods.TryGetValue((string)m["strMethodName"] ?? "", out method)) throw new Exception("Unknown method " + m["strMethodName"]);
                    method(m);
                }
                catch (Exception ex) { m["strErrorMessage"] = ex.Message; m["strStackTrace"] = ex.StackTrace; Console.WriteLine(ex); }
                m["tblInputDataTable"] = null;
                return Typed(m);
            };
            Handlers["PostEBMSSpreadsheetJournalEntries"] = r => Typed((JObject)Action("Excel", r[0])("", r[1]));
            Actions["PostEBMSSpreadsheetJournalEntries"] = (org, m) => PostJournalEntries((JObject)m);
            Actions["UpdateEconomicImpact"] = (org, m) =>
            {
                m["ErrorCode"] = Exec("UPDATE CM961 SET CM961_ECON_IMPACT = @p2, CM961_ECON_NOTE = @p3 WHERE CM961_ORG_CODE = @p0 AND CM961_SEQ_NBR = @p1",
                    (string)m["Organization"], (int)m["MeetingSequence"], (decimal)m["EconomicEmpact"], (string)m["EconomicImpactNote"]) > 0 ? "" : "Meeting " + m["MeetingSequence"] + " was not found.";
                m["blnSuccess"] = (string)m["ErrorCode"] == "";
                return m;
            };

            // Sheet specifications (EV740) and the document they belong to.
            Methods["GetEV740_SHEET_SPECSDataTable"] = m => Ret(m, "SELECT * FROM EV740 WHERE EV740_SPEC_KEY = @p0 AND (@p1 = '' OR EV740_ORG_CODE = @p1)", Int(Qp(m, "specKey", "SPEC_KEY")), Org(m));
            Methods["AddEV740_SHEET_SPECSRow"] = m =>
            {
                Exec("INSERT INTO EV740 (EV740_ORG_CODE, EV740_SPEC_DESC, EV740_SPEC_TYPE, EV740_USER_ID, EV740_SETTINGS) VALUES (@p0,@p1,@p2,@p3,@p4)",
                    Org(m), Qp(m, "EV740_SPEC_DESC"), Qp(m, "EV740_SPEC_TYPE"), Qp(m, "EV740_USER_ID"), Qp(m, "EV740_SETTINGS"));
                m["intReturnInteger"] = Convert.ToInt32(Scalar("SELECT last_insert_rowid()"));
            };
            Methods["UpdateEV740_SHEET_SPECSDataTable"] = m => m["blnReturnBool"] = Exec("UPDATE EV740 SET EV740_SETTINGS = @p0, EV740_USER_ID = @p1 WHERE EV740_SPEC_KEY = @p2",
                Qp(m, "EV740_SETTINGS"), Qp(m, "UserID"), Int(Qp(m, "SPEC_KEY", "EV740_SPEC_KEY"))) > 0;
            Methods["SaveSpreadsheetInformation"] = m =>
            {
                Exec("UPDATE EV740 SET EV740_DOC_SEQ = @p1, EV740_DOC_CLASS = @p2, EV740_VERSION_SEQ = @p3, EV740_VERSION_CONTROL = @p4 WHERE EV740_SPEC_KEY = @p0",
                    Int(Qp(m, "EV740_SPEC_KEY")), Int(Qp(m, "mintDocSeq")), Qp(m, "mstrDocClass"), Int(Qp(m, "mintVersionSeq")), Qp(m, "mblnVersionControl") == "True" ? "Y" : "N");
                m["blnReturnBool"] = Exec("UPDATE MM420 SET MM420_SPECIAL_KEY = @p0 WHERE MM420_DOC_SEQ = @p1 AND MM420_DOC_CLASS = @p2",
                    Int(Qp(m, "EV740_SPEC_KEY")), Int(Qp(m, "mintDocSeq")), Qp(m, "mstrDocClass")) > 0;
            };
            Methods["UpdateSpreadsheetDescription"] = m => m["blnReturnBool"] = Exec("UPDATE MM420 SET MM420_DESC = @p0 WHERE MM420_DOC_SEQ = @p1 AND MM420_DOC_CLASS = '8'",
                Qp(m, "strDescription"), Int(Qp(m, "DocSeq"))) > 0;

            // Security and window settings.
            Methods["GetMM900SecurityData"] = m => Ret(m, "SELECT s.MM900_DESC, s.MM900_SEC_KEY, s.MM900_STATUS, s.MM900_ORG_FLAG, s.MM900_ACCESS_TYPE, s.MM900_VALIDATION, " +
                "r.MM910_SEC_KEY, r.MM910_ORG_CODE, (SELECT COUNT(*) FROM MM910 x WHERE x.MM910_SEC_KEY = s.MM900_SEC_KEY) ASSIGNED_COUNT, s.MM900_SCOPE " +
                "FROM MM900 s LEFT JOIN MM910 r ON r.MM910_SEC_KEY = s.MM900_SEC_KEY AND r.MM406_ROLE_ID = (SELECT ROLE_ID FROM USERS WHERE USER_ID = @p0)", CurrentUser);
            Methods["GetMM910SecurityData"] = m => Ret(m, "SELECT r.MM910_SEC_KEY, r.MM910_VALUE, r.MM910_ORG_CODE, r.MM406_ROLE_ID FROM MM910 r JOIN USERS u ON u.ROLE_ID = r.MM406_ROLE_ID WHERE u.USER_ID = @p0", Qp(m, "userID"));
            Methods["GetMM911SecurityData"] = m => Ret(m, "SELECT d.MM911_SEC_KEY, d.MM911_VALUE, d.MM911_ORG_CODE, d.MM911_VIEW_ONLY, d.MM911_SEC_VALUE, d.MM406_ROLE_ID FROM MM911 d " +
                "JOIN USERS u ON u.ROLE_ID = d.MM406_ROLE_ID WHERE u.USER_ID = @p0", Qp(m, "userID"));
            Methods["GetSecurityDataTable"] = m => Ret(m, "SELECT o.CCFIL_ORG_CODE, o.CCFIL_ORG_NAME FROM CCFIL o JOIN USER_ORGS u ON u.ORG_CODE = o.CCFIL_ORG_CODE WHERE u.USER_ID = @p0 ORDER BY 1", Qp(m, "userID"));
            Methods["GetStandardWindowSettings"] = m =>
            {
                const string mine = "SELECT * FROM MM482 WHERE MM482_WINDOW_ID = @p0 AND MM482_USER_ID = @p1";
                if (Query(mine, Qp(m, "astrWindowId"), Qp(m, "UserID")).Rows.Count == 0)
                    Exec("INSERT INTO MM482 (MM482_WINDOW_ID, MM482_USER_ID, MM482_ORG_CODE, MM482_MENU_CODE, MM482_MENU_LINE_CODE, MM482_SETTINGS, MM482_REL_VERSION, MM481_VIEW_DESC, MM481_VIEW_DEFAULT) " +
                         "SELECT MM482_WINDOW_ID, @p1, @p2, @p3, @p4, MM482_SETTINGS, MM482_REL_VERSION, MM481_VIEW_DESC, MM481_VIEW_DEFAULT FROM MM482 WHERE MM482_WINDOW_ID = @p0 AND MM482_USER_ID = ''",
                         Qp(m, "astrWindowId"), Qp(m, "UserID"), Org(m), Qp(m, "mstrMenuCode"), Qp(m, "mstrMenuLineCode"));
                Ret(m, mine, Qp(m, "astrWindowId"), Qp(m, "UserID"));
            };
            Methods["UpdateWindowSettings"] = m =>
            {
                if (Exec("UPDATE MM482 SET MM482_SETTINGS = @p0, MM482_REL_VERSION = @p1, MM481_VIEW_DESC = IFNULL(NULLIF(@p3, ''), MM481_VIEW_DESC), " +
                         "MM481_VIEW_DEFAULT = IFNULL(NULLIF(@p4, ''), MM481_VIEW_DEFAULT) WHERE MM482_SEQ_NBR = @p2 AND MM482_USER_ID <> ''",
                         Qp(m, "mobjXML.OuterXml"), Qp(m, "mstrSettingsVersion"), Int(Qp(m, "SeqNbr")), Qp(m, "ViewDescription"), Qp(m, "ViewDefault")) == 0)
                    Exec("INSERT INTO MM482 (MM482_WINDOW_ID, MM482_USER_ID, MM482_ORG_CODE, MM482_MENU_CODE, MM482_MENU_LINE_CODE, MM482_SETTINGS, MM482_REL_VERSION, MM481_VIEW_DESC, MM481_VIEW_DEFAULT) " +
                         "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 'Standard', 'Y')", Qp(m, "mstrWindowID"), Qp(m, "UserID"), Org(m), Qp(m, "mstrMenuCode"), Qp(m, "mstrMenuLineCode"),
                         Qp(m, "mobjXML.OuterXml"), Qp(m, "mstrSettingsVersion"));
                m["blnReturnBool"] = true;
            };

            // The user's own SQL (a table definition), with the parameters the add-in filled in.
            Methods["RunGenericInputSqlStatement"] = m =>
            {
                using (var cmd = new SqliteCommand(Qp(m, "strSQL"), Db))
                {
                    foreach (var p in m["objSQLParameters"] as JArray ?? new JArray())
                    {
                        string name = (string)p["strParamName"], value = (string)p["strParamValue"];
                        cmd.Parameters.AddWithValue(name.StartsWith("@") ? name : "@" + name, (int?)p["intParamDataType"] == 3 ? DateText(value) : value);
                    }
                    var t = new DataTable("Table");
                    using (var rd = cmd.ExecuteReader()) t.Load(rd);
                    Ret(m, t);
                }
            };

            // GL lookups.
            Methods["GetGLTotalPeriods"] = m => m["intReturnInteger"] = Convert.ToInt32(Scalar("SELECT IFNULL(MAX(GL000_TOTAL_PERIODS), 12) FROM GL000 WHERE GL000_ORG_CODE = @p0", Org(m)));
            Methods["GetGLCurrentPeriod"] = m => m["intReturnInteger"] = Int((string)Scalar("SELECT MAX(MM012_FYP) FROM MM012 WHERE MM012_ORG_CODE = @p0 AND MM012_PERIOD_STDATE <= datetime('now')", Org(m)));
            Methods["GetMaxFiscalPeriodsForOrgAndYear"] = m => m["intReturnInteger"] = Int((string)Scalar("SELECT MAX(substr(MM012_FYP, 5, 2)) FROM MM012 WHERE MM012_ORG_CODE = @p0 AND substr(MM012_FYP, 1, 4) = @p1", Org(m), Qp(m, "intYear")));
            Methods["LoadPeriodsTableForComboBox"] = m => Ret(m, "SELECT MM012_FYP, substr(MM012_FYP, 5, 2) || '/' || substr(MM012_FYP, 1, 4) COMP_DISPLAY, MM012_PERIOD_STS, MM012_PERIOD_STDATE, " +
                "MM012_PERIOD_ENDATE FROM MM012 WHERE (@p0 = '' OR MM012_ORG_CODE = @p0) AND MM012_MODULE = @p1 GROUP BY MM012_FYP ORDER BY MM012_FYP", Org(m), Qp(m, "astrModule") == "" ? "90" : Qp(m, "astrModule"));
            Methods["FiscalPeriodMM012_MODULEIS90"] = m => Ret(m, "SELECT MM012_ORG_CODE, MM012_FYP, MM012_PERIOD_STDATE, MM012_PERIOD_ENDATE, MM012_PERIOD_STS FROM MM012 WHERE MM012_MODULE = '90'");
            Methods["FixFiscalPeriods"] = m => m["blnReturnBool"] = Convert.ToInt32(Scalar("SELECT COUNT(*) FROM MM012 WHERE MM012_MODULE = '90'")) > 0;
            Methods["FiscalPeriodExists"] = m => Ret(m, "SELECT * FROM MM012 WHERE MM012_ORG_CODE = @p0 AND MM012_FYP = @p1 AND MM012_PERIOD_STS = 'O'", Org(m),
                Qp(m, "FiscalYear") + Int(Qp(m, "FiscalPeriod")).ToString("00"));
            Methods["SourceExists"] = m => Ret(m, "SELECT * FROM GL_SOURCES WHERE ORG_CODE = @p0 AND SOURCE = @p1", Org(m), Qp(m, "GLSource"));
            Methods["GLCommonGetAccountRow"] = m => Ret(m, "SELECT * FROM GL001 WHERE GL001_ORG_CODE = @p0 AND GL001_ACCOUNT = @p1 AND (@p2 = '' OR GL001_SUB_ACCOUNT = @p2) ORDER BY GL001_SUB_ACCOUNT",
                Org(m), Qp(m, "strAccount"), Qp(m, "strSubAccount"));
            // The account list of wdGLAccounts (it filters, checks level and status itself), of one book when a book control filter is given.
            Methods["GetGLAccountsForSelection"] = m => Ret(m, "SELECT * FROM GL001 WHERE GL001_ORG_CODE = @p0 AND (@p1 = '' OR GL001_BOOK = @p1) ORDER BY GL001_ACCOUNT, GL001_SUB_ACCOUNT",
                Org(m), Qp(m, "BookControlFilter"));
            Methods["GetGL004AccountTypes"] = m => Ret(m, "SELECT GL004_ACCT_TYPE, GL004_DESC FROM GL004 ORDER BY 1");
            Methods["GetGLControlDataReader"] = m => Ret(m, "SELECT * FROM GL000 WHERE GL000_ORG_CODE = @p0", Org(m));
            // One row for each of the 12 account analysis codes (GL131/01 ... GL142/12), also those with no values.
            Methods["GetTotalGLAccountAnalysisOrgCount"] = m => Ret(m, "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 12) SELECT 'GL' || (130 + i) strPrefix, " +
                "printf('%02d', i) strSuffix, (SELECT COUNT(*) FROM GL_ANALYSIS WHERE IS_TRANS = 0 AND NBR = i AND (@p0 = '' OR ORG_CODE = @p0)) objValue FROM n", Org(m));
            Methods["GetTotalGL15AccountTransAnalysisOrgCount"] = m => Ret(m, "SELECT NBR AS \"Index\", COUNT(*) AS Count FROM GL_ANALYSIS WHERE IS_TRANS = 1 AND (@p0 = '' OR ORG_CODE = @p0) GROUP BY NBR", Org(m));
            Methods["GetTransAnalysisCodeMultiOrgTable"] = m => Ret(m, "SELECT DISTINCT CODE, DISPLAY FROM GL_ANALYSIS WHERE NBR = @p0 AND IS_TRANS = @p1 AND (@p2 = 'True' OR ORG_CODE = @p3) ORDER BY CODE",
                Int(Qp(m, "aintAnalysisNumber")), Qp(m, "isTrans") == "True" ? 1 : 0, Qp(m, "ablnMultiOrg"), Org(m));
            Methods["GetGLBookTable"] = m => Ret(m, "SELECT BOOK_CONTROL_CODE, BOOK_CONTROL_DISPLAY FROM GL_BOOKS WHERE ORG_CODE = @p0 AND (@p1 <> 'True' OR STATUS = 'A') ORDER BY 1", Org(m), Qp(m, "ablnFilterStatus"));
            Methods["GetCurrencyData"] = m =>
            {
                var codes = ((m["objQueryParams"] as JObject)?.Properties() ?? Enumerable.Empty<JProperty>()).Where(p => p.Name.StartsWith("currCode")).Select(p => (object)p.Value.ToString()).ToArray();
                Ret(m, "SELECT MM020_CODE, MM020_DESC FROM MM020 WHERE MM020_CODE IN (" + string.Join(",", codes.Select((c, i) => "@p" + i).DefaultIfEmpty("NULL")) + ")", codes);
            };
            Methods["GetVoidedInvoiceDataForRetrieveData"] = m => Ret(m, "SELECT AR030_INVOICE AS AR020_INVOICE FROM AR030 WHERE AR030_ORG_CODE = @p0 AND AR030_AMT < 0", Org(m));

            // Event, contract, resource and tax lookups.
            Methods["LoadCategoryClassTypeStatusEventType"] = m => Ret(m, "SELECT EV215_EVT_TYPE, EV215_EVT_TYP_DESC FROM EV215 WHERE EV215_STATUS = 'A' ORDER BY 2");
            Methods["LoadCategoryClassTypeStatusEventCategory"] = m => Ret(m, "SELECT EV205_EVT_CATEGORY, EV205_EVT_CAT_DESC FROM EV205 WHERE EV205_STATUS = 'A' ORDER BY 2");
            Methods["LoadCategoryClassTypeStatusEventClass"] = m => Ret(m, "SELECT EV210_EVT_CLASS, EV210_EVT_CLS_DESC FROM EV210 WHERE EV210_STATUS = 'A' ORDER BY 2");
            Methods["GetEV200_EVENT_MASTERDescriptionString"] = m => m["strReturnString"] = (string)Scalar("SELECT EV200_EVT_DESC FROM EV200 WHERE EV200_EVT_ID = @p0 AND (@p1 = '' OR EV200_ORG_CODE = @p1)", Int(Qp(m, "EV200_EVT_ID")), Org(m)) ?? "";
            Methods["GetEV370_RES_MASTERDescriptionString"] = m => m["strReturnString"] = (string)Scalar("SELECT EV370_CODE_DESC FROM EV370 WHERE EV370_ORG_CODE = @p0 AND EV370_MSTR_SEQ_NBR = @p1", Org(m), Int(Qp(m, "intValue"))) ?? "";
            Methods["GetEV200_EVENT_MASTERData"] = m => Ret(m, "SELECT * FROM EV200 WHERE EV200_ORG_CODE = @p0 AND EV200_EVT_ID = @p1", Org(m), Int(Qp(m, "intEventID")));
            Methods["GetEV700_FUNC_MASTERData"] = m => Ret(m, "SELECT * FROM EV700 WHERE EV700_ORG_CODE = @p0 AND EV700_EVT_ID = @p1 AND EV700_FUNC_ID = @p2", Org(m), Int(Qp(m, "EventID")), Int(Qp(m, "FunctionID")));
            const string contracts = "SELECT CA200_SEQ, CA200_DESC, CA200_EVT_ID, CA200_CONTRACT_ID, CA200_EXTENSION, CA200_REVISION FROM CA200 WHERE CA200_ORG_CODE = @p0 AND ";
            Methods["GetContractData"] = m => Ret(m, contracts + "CA200_EVT_ID = @p1 ORDER BY 1", Org(m), Int(Qp(m, "nmkEvent")));
            Methods["GetContractDataByOrgAndSeq"] = m => Ret(m, contracts + "CA200_SEQ = @p1", Org(m), Int(Qp(m, "intValue")));
            Methods["GetEV870AccountDataForDropDown"] = m => Ret(m, "SELECT EV870_ACCT_CODE, EV870_NAME FROM EV870 WHERE EV870_ACCT_TYPE = 'O' AND (@p0 = '' OR EV870_ORG_CODE = @p0) ORDER BY 2", Org(m));
            Methods["GetEV370ResourcesForDropdown"] = m => Ret(m, "SELECT EV370_MSTR_SEQ_NBR, EV370_NEW_RES_TYPE, EV370_RES_CODE, EV370_CODE_DESC FROM EV370 WHERE EV370_ORG_CODE = @p0 " +
                "AND (@p1 = '' OR EV370_BILLING_FLAG = @p1) AND (@p2 = '' OR EV370_RES_CODE = @p2) ORDER BY EV370_RES_CODE", Org(m), Qp(m, "strBillingFlag"), Qp(m, "EV370_RES_CODE"));
            Methods["LoadTaxCodes"] = m => Ret(m, "SELECT EV370_MSTR_SEQ_NBR, EV370_NEW_RES_TYPE, EV370_RES_CODE, EV370_CODE_DESC FROM EV370 WHERE EV370_ORG_CODE = @p0 AND EV370_NEW_RES_TYPE = 'TX' ORDER BY 3", Org(m));
            Methods["GetTaxRates"] = m => Ret(m, "SELECT EV373_TAX_RES_TYPE, EV373_TAX_RES_CODE, EV373_EFF_DATE, EV373_RATE FROM EV373 WHERE EV373_ORG_CODE = @p0 ORDER BY 2, 3", Org(m));
            Methods["ValidateGLDetailTaxInfo"] = m => Ret(m, "SELECT EV370_CODE_DESC, EV370_GL_DISTR_CODE, EV370_NEW_RES_TYPE, EV370_PER_NBR_UNITS, EV370_RES_CODE, EV370_ROUND_CHRG FROM EV370 r " +
                "WHERE EV370_ORG_CODE = @p0 AND EV370_NEW_RES_TYPE = @p1 AND EV370_RES_CODE = @p2 AND EXISTS (SELECT 1 FROM EV373 t WHERE t.EV373_ORG_CODE = r.EV370_ORG_CODE " +
                "AND t.EV373_TAX_RES_CODE = r.EV370_RES_CODE AND t.EV373_EFF_DATE <= @p3)", Org(m), Qp(m, "astrTaxType"), Qp(m, "astrTaxCode"), DateText(Qp(m, "aobjEffDate")));
            Methods["FetchTaxGLAccount"] = m => Ret(m, "SELECT CC770_GL_ACCOUNT, CC770_GL_SUB FROM CC770 WHERE CC770_ORG_CODE = @p0 AND CC770_GL_DISTR_CODE = @p1", Org(m), Qp(m, "astrGLDistrCode"));
            Methods["LoadIssueMaster"] = m => Ret(m, "SELECT CR158_ISSUE_TYPE || '|' || CR158_ISSUE_CLASS CODE, CR158_ISSUE_DESC DISPLAY FROM CR158 ORDER BY 2");
            Methods["LoadIssueMasterDetail"] = m => Ret(m, "SELECT CR159_FLD_DESC, CR159_ISSUE_CLASS, CR159_ISSUE_TYPE, CR159_LABEL_DESC FROM CR159 WHERE CR159_ORG_CODE = @p0", Org(m));
            foreach (var kind in new[] { "TSMTransType", "TSMTransSource", "TSMTransTrans" })
                Methods["LoadTransaction" + kind] = m => Ret(m, "SELECT CODE, DISPLAY FROM LOOKUPS WHERE KIND = @p0 ORDER BY 2", kind);

            Methods["RetrieveSpreadsheetDataSet"] = Retrieve;
            Methods["RetrieveSpreadsheetDrillDown"] = DrillDown;
        }

        /// <summary>The model's tables in the client's table form (tables the client sent in Json.NET's row form come back converted).</summary>
        static JObject Typed(JObject m)
        {
            foreach (var p in m.Properties().Where(p => p.Name.StartsWith("tbl") && p.Value is JArray).ToList()) p.Value = TableOf(RowsOf(p.Value));
            return m;
        }

        static string Setting(string name) => (string)Scalar("SELECT VALUE FROM SETTINGS WHERE NAME = @p0", name);
        /// <summary>A date the add-in wrote with Date.ToString (its culture) as SQLite compares it.</summary>
        static string DateText(string s)
        {
            DateTime d;
            return DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(s, out d) ? d.ToString("yyyy-MM-dd HH:mm:ss") : s;
        }

        /// <summary>GL account security of one organisation for the user: the codes of security keys 4203-4205 of the user's role.</summary>
        static object GLSecurity(string org)
        {
            Func<int, List<string>> codes = key => Query("SELECT d.MM911_VALUE FROM MM911 d JOIN USERS u ON u.ROLE_ID = d.MM406_ROLE_ID WHERE u.USER_ID = @p0 AND d.MM911_ORG_CODE = @p1 " +
                "AND d.MM911_SEC_KEY = @p2 ORDER BY 1", CurrentUser, org, key).Rows.Cast<DataRow>().Select(x => (string)x[0]).ToList();
            List<string> a1 = codes(4203), a2 = codes(4204), a3 = codes(4205);
            Func<List<string>, string> text = l => l.Count == 0 ? "" : "('" + string.Join("','", l) + "')";
            return new
            {
                GLSecurityEnabled = a1.Count + a2.Count + a3.Count > 0, GLSecurityOn = a1.Count > 0, GLSecurityOn2 = a2.Count > 0, GLSecurityOn3 = a3.Count > 0,
                GLSecurityArray = a1, GLSecurityArray2 = a2, GLSecurityArray3 = a3, GLSecurityString = text(a1), GLSecurityString2 = text(a2), GLSecurityString3 = text(a3),
                GLAccountSecurity1EnabledForOrg = a1.Count > 0, GLAccountSecurity2EnabledForOrg = a2.Count > 0, GLAccountSecurity3EnabledForOrg = a3.Count > 0, IsUnion = false,
            };
        }

        /// <summary>The WHERE text and arguments for a retrieval row's GL criteria (organisation, book, accounts, sub-accounts, account type).</summary>
        static string GLCriteria(JObject r, string org, List<object> args, string account, string sub)
        {
            Func<string, string> v = n => Text(r[n]);
            Func<string, string> arg = x => { args.Add(x); return "@p" + (args.Count - 1); };
            var sql = " WHERE " + account.Split('_')[0] + "_ORG_CODE = " + arg(org);
            if (v("BegAcct") != "") sql += " AND " + account + " >= " + arg(v("BegAcct"));
            if (v("EndAcct") != "") sql += " AND " + account + " <= " + arg(v("EndAcct"));
            if (v("BegSubAcct") != "") sql += " AND " + sub + " >= " + arg(v("BegSubAcct"));
            if (v("EndSubAcct") != "") sql += " AND " + sub + " <= " + arg(v("EndSubAcct"));
            if (v("GLAcctType") != "") sql += " AND EXISTS (SELECT 1 FROM GL001 a WHERE a.GL001_ORG_CODE = " + arg(org) + " AND a.GL001_ACCOUNT = " + account +
                " AND a.GL001_SUB_ACCOUNT = " + sub + " AND a.GL001_ACCT_TYPE = " + arg(v("GLAcctType")) + ")";
            return sql;
        }

        /// <summary>Organisation, FYP range and event of a retrieval row, defaulting to the workbook's organisation, this year up to now, and the document's event.</summary>
        static void RowScope(JObject m, JObject r, out string org, out string beg, out string end, out int evt)
        {
            Func<string, string> v = n => Text(r[n]);
            org = v("Org") != "" && v("Org") != "**" ? v("Org") : (string)m["strOrgCode"];
            end = v("EndFYP") != "" ? v("EndFYP") : DateTime.Now.ToString("yyyyMM");
            beg = v("BegFYP") != "" ? v("BegFYP") : end.Substring(0, 4) + "01";
            evt = Int(v("Event")) > 0 ? Int(v("Event")) : Int(Qp(m, "DocEventID"));
        }

        /// <summary>RetrieveSpreadsheetDataSet: each retrieval row comes back with its Value, computed from its source.</summary>
        static void Retrieve(JObject m)
        {
            var rows = RowsOf(m["tblInputDataTable"]);
            // The tax lines behind a cell, in the columns of the add-in's TaxDrillDown table (wdTaxDetail).
            var tax = new DataTable("TaxDrillDown");
            foreach (var c in new[] { "ID", "Sheet", "Row", "Column", "Sequence", "SubSequence", "Org", "TransSource", "TaxType", "TaxCode", "ResDesc", "TransSeq", "TaxableAmount",
                "TaxAmount", "TaxIncAmount", "JENbr", "JESource", "JEFYP" })
                tax.Columns.Add(c, c.EndsWith("Amount") ? typeof(decimal) : new[] { "Row", "Column", "Sequence", "SubSequence", "TransSeq" }.Contains(c) ? typeof(int) : typeof(string));
            Action<JObject, string, DataTable> taxLines = (r, org, invoices) =>
            {
                var rates = Query("SELECT EV373_TAX_RES_TYPE, EV373_TAX_RES_CODE, EV373_RATE, EV370_CODE_DESC FROM EV373 LEFT JOIN EV370 ON EV370_ORG_CODE = EV373_ORG_CODE " +
                    "AND EV370_NEW_RES_TYPE = EV373_TAX_RES_TYPE AND EV370_RES_CODE = EV373_TAX_RES_CODE WHERE EV373_ORG_CODE = @p0 AND (@p1 = '' OR EV373_TAX_RES_CODE = @p1) ORDER BY 2", org, Text(r["ResCode"])).Rows;
                foreach (DataRow i in invoices.Rows)
                    foreach (DataRow t in rates)
                    {
                        decimal taxable = Convert.ToDecimal(i[1]), amount = Math.Round(taxable * Convert.ToDecimal(t[2]) / 100m, 2);
                        tax.Rows.Add(r["ID"]?.ToString(), r["Sheet"]?.ToString(), (int?)r["Row"], (int?)r["Column"], (int?)r["Sequence"], (int?)r["SubSequence"], org, "AR", t[0], t[1], t[3],
                            Convert.ToInt32(i[0]), taxable, amount, taxable + amount, "", "", "");
                    }
            };
            foreach (var r in rows)
            {
                string org, beg, end; int evt;
                RowScope(m, r, out org, out beg, out end, out evt);
                var args = new List<object>();
                var source = (string)r["Source"] ?? "";
                object value;
                switch (source)
                {
                    case "GL010": case "GL020": case "GL030":
                        var gl = GLCriteria(r, org, args, "GL010_ACCOUNT", "GL010_SUB_ACCOUNT");
                        args.Add(source == "GL020" ? end.Substring(0, 4) + "01" : beg); args.Add(end);
                        args.Add(string.IsNullOrEmpty((string)r["Book"]) ? "ACT" : (string)r["Book"]);
                        value = Scalar("SELECT TOTAL(" + (source == "GL030" ? "GL010_BUD_AMT" : "GL010_PTD_AMT") + ") FROM GL010" + gl +
                            " AND GL010_FYP BETWEEN @p" + (args.Count - 3) + " AND @p" + (args.Count - 2) + " AND GL010_BOOK = @p" + (args.Count - 1), args.ToArray());
                        break;
                    case "JE010":
                        var je = GLCriteria(r, org, args, "GL101_ACCOUNT", "GL101_SUB_ACCOUNT");
                        args.Add(Int(beg)); args.Add(Int(end));
                        value = Scalar("SELECT TOTAL(GL101_AMT) FROM GL101" + je + " AND GL101_FISCAL_YR * 100 + GL101_FISCAL_PERIOD BETWEEN @p" + (args.Count - 2) + " AND @p" + (args.Count - 1), args.ToArray());
                        break;
                    case "EV010":
                        value = Scalar("SELECT TOTAL(AR030_AMT) FROM AR030 WHERE AR030_ORG_CODE = @p0 AND AR030_EVT_ID = @p1", org, evt);
                        break;
                    case "TX010":
                        var before = tax.Rows.Count;
                        taxLines(r, org, Query("SELECT 0, TOTAL(AR030_AMT) FROM AR030 WHERE AR030_ORG_CODE = @p0 AND AR030_EVT_ID = @p1", org, evt));
                        value = tax.Rows.Cast<DataRow>().Skip(before).Sum(t => (decimal)t["TaxAmount"]);
                        break;
                    case "AR810": case "AR820": case "AR830":
                        // Receivables tax (810), taxable amount (820) and amount with tax (830) of the invoices dated in the cell's range.
                        Func<string, string> day = n => DateText(r[n]?.Type == JTokenType.Date ? ((DateTime)r[n]).ToString("s") : Text(r[n]));
                        var first = tax.Rows.Count;
                        taxLines(r, org, Query("SELECT AR030_INVOICE, AR030_AMT FROM AR030 WHERE AR030_ORG_CODE = @p0 AND (@p1 = '' OR @p1 LIKE '1900%' OR AR030_INVOICE_DATE >= @p1) " +
                            "AND (@p2 = '' OR @p2 LIKE '1900%' OR AR030_INVOICE_DATE <= @p2) ORDER BY 1", org, day("BegDate"), day("EndDate")));
                        var lines = tax.Rows.Cast<DataRow>().Skip(first).ToList();
                        decimal taxed = lines.GroupBy(t => t["TransSeq"]).Sum(g => (decimal)g.First()["TaxableAmount"]), taxes = lines.Sum(t => (decimal)t["TaxAmount"]);
                        value = source == "AR810" ? taxes : source == "AR820" ? taxed : taxed + taxes;
                        break;
                    case "EV020":
                        value = Scalar("SELECT COUNT(*) FROM EV700 WHERE EV700_ORG_CODE = @p0 AND EV700_EVT_ID = @p1", org, evt);
                        break;
                    default:
                        value = null;
                        m["strErrorMessage"] = "Source " + source + " cannot be retrieved.";
                        break;
                }
                decimal multiplier;
                if (value != null && decimal.TryParse((string)r["Multiplier"], NumberStyles.Any, CultureInfo.InvariantCulture, out multiplier) && multiplier != 0)
                    value = Convert.ToDecimal(value) * multiplier;
                r["Value"] = value == null ? JValue.CreateNull() : new JValue(Convert.ToDecimal(value));
            }
            m["tblReturnDataTable"] = TableOf(rows, m["tblInputDataTable"]);
            m["tblTaxDrillDown"] = ToJson(tax);
        }

        /// <summary>RetrieveSpreadsheetDrillDown: the balances, journal lines or invoices behind one retrieval row.</summary>
        static void DrillDown(JObject m)
        {
            var r = RowsOf(m["tblInputDataTable"]).FirstOrDefault() ?? new JObject();
            string org, beg, end; int evt;
            RowScope(m, r, out org, out beg, out end, out evt);
            var args = new List<object>();
            var source = (string)r["Source"] ?? "";
            if (source.StartsWith("GL"))
            {
                var gl = GLCriteria(r, org, args, "GL010_ACCOUNT", "GL010_SUB_ACCOUNT");
                args.Add(beg); args.Add(end);
                // The columns wdGenericDrillDown shows: period and year-to-date actual and budget (no revisions here).
                const string ytd = "(SELECT TOTAL({0}) FROM GL010 y WHERE y.GL010_ORG_CODE = GL010.GL010_ORG_CODE AND y.GL010_BOOK = GL010.GL010_BOOK AND y.GL010_ACCOUNT = GL010.GL010_ACCOUNT " +
                    "AND y.GL010_SUB_ACCOUNT = GL010.GL010_SUB_ACCOUNT AND y.GL010_FYP BETWEEN substr(GL010.GL010_FYP, 1, 4) || '01' AND GL010.GL010_FYP)";
                Ret(m, "SELECT GL010_ORG_CODE, GL010_BOOK, GL010_FYP, GL010_ACCOUNT, GL010_SUB_ACCOUNT GL010_ACCOUNT_SUB, a.GL001_DESC, GL010_PTD_AMT GL010_PTD, " + string.Format(ytd, "y.GL010_PTD_AMT") +
                    " GL010_YTD, GL010_BUD_AMT GL010_BUD_PTD, " + string.Format(ytd, "y.GL010_BUD_AMT") + " GL010_BUD_YTD, 0 GL010_REV_PTD, 0 GL010_REV_YTD, GL010_QTY FROM GL010 " +
                    "LEFT JOIN GL001 a ON a.GL001_ORG_CODE = GL010_ORG_CODE AND a.GL001_ACCOUNT = GL010_ACCOUNT AND a.GL001_SUB_ACCOUNT = GL010_SUB_ACCOUNT" +
                    gl + " AND GL010_FYP BETWEEN @p" + (args.Count - 2) + " AND @p" + (args.Count - 1) + " ORDER BY GL010_FYP, GL010_ACCOUNT", args.ToArray());
            }
            else if (source.StartsWith("JE"))
            {
                var je = GLCriteria(r, org, args, "GL101_ACCOUNT", "GL101_SUB_ACCOUNT");
                args.Add(Int(beg)); args.Add(Int(end));
                Ret(m, "SELECT GL101.*, printf('%04d%02d', GL101_FISCAL_YR, GL101_FISCAL_PERIOD) GL101_FYP, GL101_LINE GL101_SEQ, GL101_EVT_ID GL101_EVENT_ID, 0 GL101_ORDER_NBR, " +
                    "e.EV200_ACCT_CODE GL101_ACCT_CODE, a.GL001_DESC, e.EV200_EVT_DESC, c.EV870_NAME FROM GL101 LEFT JOIN GL001 a ON a.GL001_ORG_CODE = GL101_ORG_CODE AND a.GL001_ACCOUNT = GL101_ACCOUNT " +
                    "AND a.GL001_SUB_ACCOUNT = GL101_SUB_ACCOUNT LEFT JOIN EV200 e ON e.EV200_ORG_CODE = GL101_ORG_CODE AND e.EV200_EVT_ID = GL101_EVT_ID LEFT JOIN EV870 c ON c.EV870_ACCT_CODE = e.EV200_ACCT_CODE" +
                    je + " AND GL101_FISCAL_YR * 100 + GL101_FISCAL_PERIOD BETWEEN @p" + (args.Count - 2) + " AND @p" + (args.Count - 1) + " ORDER BY GL101_ENTRY_NBR, GL101_LINE", args.ToArray());
            }
            else Ret(m, "SELECT * FROM AR030 WHERE AR030_ORG_CODE = @p0 AND AR030_EVT_ID = @p1 ORDER BY AR030_INVOICE", org, evt);
        }

        /// <summary>Posts the journal entry (GL100 header, GL101 lines, GL102 tax) when it balances and its accounts and period exist; the lines go into the balances.</summary>
        static object PostJournalEntries(JObject m)
        {
            var lines = RowsOf(m["tblGL101Table"]);
            var org = (string)m["Organization"] ?? lines.Select(l => (string)l["GL101_ORG_CODE"]).FirstOrDefault() ?? "";
            string error = lines.Count == 0 ? "The journal entry has no lines." : Math.Round(lines.Sum(l => (decimal?)l["GL101_AMT"] ?? 0m), 2) != 0m ? "The journal entry does not balance." : "";
            foreach (var l in lines.Where(l => error == ""))
            {
                if (Query("SELECT 1 FROM GL001 WHERE GL001_ORG_CODE = @p0 AND GL001_ACCOUNT = @p1 AND GL001_SUB_ACCOUNT = @p2", org, (string)l["GL101_ACCOUNT"], (string)l["GL101_SUB_ACCOUNT"]).Rows.Count == 0)
                    error = "Account " + l["GL101_ACCOUNT"] + "-" + l["GL101_SUB_ACCOUNT"] + " does not exist.";
                else if (Query("SELECT 1 FROM MM012 WHERE MM012_ORG_CODE = @p0 AND MM012_FYP = @p1 AND MM012_PERIOD_STS = 'O'", org, (int?)l["GL101_FISCAL_YR"] * 100 + (int?)l["GL101_FISCAL_PERIOD"] + "").Rows.Count == 0)
                    error = "Fiscal period " + l["GL101_FISCAL_YR"] + "/" + l["GL101_FISCAL_PERIOD"] + " is not open.";
            }
            m["ErrorCode"] = error;
            m["blnSuccess"] = error == "";
            if (error != "") return m;
            var entry = Convert.ToInt32(Scalar("SELECT IFNULL(MAX(GL100_ENTRY_NBR), 0) + 1 FROM GL100 WHERE GL100_ORG_CODE = @p0", org));
            foreach (var table in new[] { "GL100", "GL101", "GL102" })
            {
                var columns = Query("SELECT * FROM " + table + " LIMIT 0").Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToList();
                int line = 0;
                foreach (var row in RowsOf(m["tbl" + table + "Table"]))
                {
                    row[table + "_ORG_CODE"] = org; row[table + "_ENTRY_NBR"] = entry;
                    if (table != "GL100") row[table + "_LINE"] = ++line;
                    var names = row.Properties().Select(p => p.Name).Where(n => columns.Contains(n)).ToList();
                    Exec("INSERT INTO " + table + " (" + string.Join(",", names) + ") VALUES (" + string.Join(",", names.Select((n, i) => "@p" + i)) + ")",
                        names.Select(n => SqlText(row[n])).ToArray());
                }
            }
            foreach (var l in lines)
            {
                var args = new object[] { org, (int?)l["GL101_FISCAL_YR"] * 100 + (int?)l["GL101_FISCAL_PERIOD"] + "", (string)l["GL101_ACCOUNT"], (string)l["GL101_SUB_ACCOUNT"], (decimal?)l["GL101_AMT"] ?? 0m };
                if (Exec("UPDATE GL010 SET GL010_PTD_AMT = GL010_PTD_AMT + @p4 WHERE GL010_ORG_CODE = @p0 AND GL010_BOOK = 'ACT' AND GL010_FYP = @p1 AND GL010_ACCOUNT = @p2 AND GL010_SUB_ACCOUNT = @p3", args) == 0)
                    Exec("INSERT INTO GL010 VALUES (@p0, 'ACT', @p1, @p2, @p3, @p4, 0, 0)", args);
            }
            Console.WriteLine("Posted journal entry {0} in {1} with {2} line(s)", entry, org, lines.Count);
            return m;
        }
    }
}
