// A stand-in for the back-end server: sign-in, the add-in's start data, searches and datamaps (GenericServer / MicrosoftInergration).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace EbmsServer
{
    public static partial class Server
    {
        /// <summary>The user of the last sign-in (the stand-in serves one person at a time).</summary>
        static string CurrentUser = "";

        static void RegisterAddin()
        {
            Handlers["SignIn"] = r => SignIn(r.S(0), r.S(1));
            Handlers["SignInAddinAAT"] = r =>
            {
                var user = Scalar("SELECT USER_ID FROM SESSIONS WHERE TOKEN = @p0", r.S(0)) as string;
                return user == null ? Refused("The saved sign-in has expired. Please sign in with your user ID and password.") : SignedIn(user);
            };
            Handlers["LoadAddinData"] = r => LoadAddinData(r.I(0), r.S(1), r.S(2));
            Handlers["SearchObject"] = r => Search(r.S(0), r[1], r[3]);
            Handlers["GetObjectColumns"] = r => Search(r.S(0), r[1], null).Columns.Cast<DataColumn>()
                .Select(c => new { ID = c.Ordinal + 1, c.ColumnName, Description = c.ColumnName, Type = c.DataType.Name }).ToList();
        }

        static object SignIn(string user, string password)
        {
            var known = Scalar("SELECT USER_ID FROM USERS WHERE USER_ID = @p0 AND PASSWORD = @p1", user, password) as string;
            return known == null ? Refused("The user ID or password is not correct. Check them and try again.") : SignedIn(known);
        }

        /// <summary>Result is the client's ConnectionResult: 0 Success, 2 InvalidUserIdOrPassword.</summary>
        static object Refused(string message) => new { Result = 2, Message = message, UserID = "", Token = "" };

        static object SignedIn(string user)
        {
            CurrentUser = user;
            var token = Guid.NewGuid().ToString("N");
            Exec("INSERT INTO SESSIONS VALUES (@p0, @p1)", token, user);
            return new { Result = 0, Message = "", UserID = user, Token = token };
        }

        static object LoadAddinData(int addInType, string orgCode, string windowId)
        {
            var user = Row("SELECT * FROM USERS WHERE USER_ID = @p0", CurrentUser);
            if (user == null) throw new Exception("Not signed in.");
            var orgs = Query("SELECT o.CCFIL_ORG_CODE, o.CCFIL_ORG_NAME FROM CCFIL o JOIN USER_ORGS u ON u.ORG_CODE = o.CCFIL_ORG_CODE WHERE u.USER_ID = @p0 ORDER BY 1", CurrentUser);
            return new
            {
                Phrases = Query("SELECT PHRASE_ID * 1000000000000 AS Key, TEXT AS Text FROM PHRASES WHERE WINDOW_ID = @p0", windowId ?? ""),
                UserID = user["USER_ID"],
                UserName = user["USER_NAME"],
                OrgCode = string.IsNullOrEmpty(orgCode) || orgCode == "*" ? user["DEFAULT_ORG"] : orgCode,
                Organizations = orgs.Rows.Cast<DataRow>().ToDictionary(o => (string)o[0], o => (string)o[1]),
                LoadedValues = new Dictionary<string, object>
                {
                    ["Version"] = Setting("Version"),
                    ["UserID"] = user["USER_ID"],
                    ["HasAccessToBookings"] = user["HAS_BOOKINGS"],
                    ["DocumentManagement"] = user["DOC_MGMT"],
                    ["GLSecurityCodes"] = user["GL_SEC_CODES"],
                },
                VersionController = new int[0],
            };
        }

        static readonly Dictionary<string, string> Operators = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["eq"] = "{0} = {1}", ["ne"] = "{0} <> {1}", ["gt"] = "{0} > {1}", ["ge"] = "{0} >= {1}", ["lt"] = "{0} < {1}", ["le"] = "{0} <= {1}",
            ["substringof"] = "{0} LIKE '%' || {1} || '%'", ["startswith"] = "{0} LIKE {1} || '%'", ["endswith"] = "{0} LIKE '%' || {1}",
        };

        /// <summary>SearchObject: the rows of an object's (or datamap's) view in the organisation, narrowed by the criteria.</summary>
        public static DataTable Search(string orgCode, JToken objectId, JToken criteria)
        {
            var obj = Row("SELECT * FROM OBJECTS WHERE ID = @p0", (long)objectId);
            if (obj == null) throw new Exception("Unknown object " + objectId);
            var view = (string)obj["VIEW_NAME"];
            var columns = Query("SELECT * FROM " + view + " LIMIT 0").Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToList();
            var where = new List<string>();
            var args = new List<object>();
            if (obj["ORG_COLUMN"] != DBNull.Value && !string.IsNullOrEmpty(orgCode))
            {
                where.Add(obj["ORG_COLUMN"] + " = @p" + args.Count); args.Add(orgCode);
            }
            foreach (var c in criteria as JArray ?? new JArray())
            {
                // A criterion {Name, Value} names a search value of the view (SEARCH_PARAMS: its column and operator) or one of its columns.
                var param = Row("SELECT COLUMN_NAME, OPERATOR FROM SEARCH_PARAMS WHERE VIEW_NAME = @p0 AND NAME = @p1", view, (string)c["Name"]);
                var column = columns.FirstOrDefault(n => n.Equals(param != null ? (string)param[0] : (string)c["Name"], StringComparison.OrdinalIgnoreCase));
                if (column == null) throw new Exception("Unknown search value " + c["Name"] + " for " + obj["NAME"]);
                var op = param != null ? (string)param[1] : "eq";
                var value = c["Value"];
                if (op.Equals("in", StringComparison.OrdinalIgnoreCase))
                {
                    var items = value is JArray ? value.Select(v => v.ToString()).ToList()
                        : value.ToString().Split(',', ';', ' ').Select(v => v.Trim()).Where(v => v != "").ToList();
                    where.Add(column + " IN (" + string.Join(",", items.Select((v, i) => "@p" + (args.Count + i)).DefaultIfEmpty("NULL")) + ")");
                    args.AddRange(items);
                }
                else
                {
                    where.Add(string.Format(Operators[op], column, "@p" + args.Count));
                    args.Add(SqlText(value));
                }
            }
            return Query("SELECT * FROM " + view + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : ""), args.ToArray());
        }

        /// <summary>A criterion's value as SQLite compares it: numbers as numbers, ISO dates as 'yyyy-MM-dd HH:mm:ss'.</summary>
        static object SqlText(JToken value)
        {
            if (value.Type == JTokenType.Integer) return (long)value;
            if (value.Type == JTokenType.Float) return (double)value;
            if (value.Type == JTokenType.Boolean) return (bool)value ? 1 : 0;
            var s = value.Type == JTokenType.Null ? null : value.ToString();
            DateTime d;
            if (s != null && s.Length >= 10 && s[4] == '-' && DateTime.TryParse(s, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.RoundtripKind, out d))
                return d.ToString("yyyy-MM-dd HH:mm:ss");
            return s;
        }
    }
}
