// A stand-in for the add-ins' back-end web server (EBMS): a console program that listens on http://127.0.0.1:<port>/
// and answers the JSON calls of AddIns.ServerAccess.OfficeIntergrations from an SQLite database built at start from data/*.sql.
// Usage: mono EbmsServer.exe <port>
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using Mono.Data.Sqlite;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace EbmsServer
{
    /// <summary>One request: the positional JSON arguments of a POST, or the query string of a GET.</summary>
    public class Req
    {
        public JArray Args = new JArray();
        public Dictionary<string, string> Query = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public JToken this[int i] => i < Args.Count ? Args[i] : JValue.CreateNull();
        public string S(int i) => Server.Text(this[i]);
        public int I(int i) => this[i].Type == JTokenType.Null || S(i) == "" ? 0 : (int)Convert.ToDouble(S(i), System.Globalization.CultureInfo.InvariantCulture);
    }

    public static partial class Server
    {
        static SqliteConnection Db;
        static readonly Dictionary<string, Func<Req, object>> Handlers = new Dictionary<string, Func<Req, object>>(StringComparer.OrdinalIgnoreCase);

        public static int Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8085;
            Db = new SqliteConnection("Data Source=:memory:");
            Db.Open();
            foreach (var file in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"), "*.sql").OrderBy(f => f, StringComparer.Ordinal))
                Exec(File.ReadAllText(file));
            RegisterAddin(); RegisterDocuments(); RegisterOutlook(); RegisterSpreadsheet();
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("EbmsServer listening on http://127.0.0.1:" + port + "/");
            while (true)
            {
                var ctx = listener.GetContext();
                try { Answer(ctx); } catch (Exception ex) { Console.WriteLine(ex); }
            }
        }

        static void Answer(HttpListenerContext ctx)
        {
            var endpoint = ctx.Request.Url.Segments.Last().Trim('/');
            var req = new Req();
            foreach (var pair in ctx.Request.Url.Query.TrimStart('?').Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int eq = pair.IndexOf('=');
                req.Query[eq < 0 ? pair : pair.Substring(0, eq)] = eq < 0 ? "" : Uri.UnescapeDataString(pair.Substring(eq + 1).Replace("+", "%2B"));
            }
            var token = ctx.Request.Headers["UserToken"];
            if (token != null) CurrentUser = Scalar("SELECT USER_ID FROM SESSIONS WHERE TOKEN = @p0", token) as string ?? "";
            string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
            int status = 200;
            object result;
            try
            {
                if (body.Trim().StartsWith("["))
                    req.Args = JsonConvert.DeserializeObject<JArray>(body, new JsonSerializerSettings { DateParseHandling = DateParseHandling.None, FloatParseHandling = FloatParseHandling.Decimal });
                Func<Req, object> handler;
                if (Handlers.TryGetValue(endpoint, out handler)) result = handler(req);
                else { status = 404; result = "Unknown endpoint " + endpoint; }
            }
            catch (Exception ex)
            {
                status = 500; result = (ex.InnerException ?? ex).Message;
                Console.WriteLine(endpoint + ": " + ex);
            }
            Console.WriteLine("{0} {1} -> {2}", ctx.Request.HttpMethod, endpoint, status);
            var text = new StringWriter();
            if (status == 200) Json.Serialize(text, result); else text.Write(result);
            var bytes = Encoding.UTF8.GetBytes(text.ToString());
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = (status == 200 ? "application/json" : "text/plain") + "; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        /// <summary>Replies are written with DataTables as {"TableName","Columns":[{"Name","Type"}],"Rows":[[...]]}, the client's form.</summary>
        static readonly JsonSerializer Json = JsonSerializer.Create(new JsonSerializerSettings { Converters = { new TableConverter() } });

        /// <summary>A value the client sent as text; "" where it is missing or null.</summary>
        public static string Text(JToken t) => t == null || t.Type == JTokenType.Null ? "" : t.ToString();

        public static JToken ToJson(object value) => JToken.FromObject(value, Json);

        class TableConverter : JsonConverter
        {
            public override bool CanConvert(Type type) => typeof(DataTable).IsAssignableFrom(type);
            public override bool CanRead => false;
            public override object ReadJson(JsonReader reader, Type type, object existing, JsonSerializer serializer) => throw new NotSupportedException();
            public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
            {
                var t = (DataTable)value;
                new JObject { ["TableName"] = t.TableName, ["Columns"] = new JArray(t.Columns.Cast<DataColumn>().Select(c => new JObject { ["Name"] = c.ColumnName, ["Type"] = c.DataType.FullName })),
                    ["Rows"] = new JArray(t.Rows.Cast<DataRow>().Select(r => new JArray(r.ItemArray.Select(v => v == DBNull.Value ? JValue.CreateNull() : JToken.FromObject(v))))) }.WriteTo(writer);
            }
        }

        /// <summary>The rows of a table the client sent, in either form: Json.NET's array of row objects, or {"Columns","Rows"}.</summary>
        public static List<JObject> RowsOf(JToken table)
        {
            if (table is JArray) return table.OfType<JObject>().ToList();
            if (!(table is JObject) || table["Rows"] == null) return new List<JObject>();
            var names = table["Columns"].Select(c => (string)c["Name"]).ToList();
            return table["Rows"].Select(r => new JObject(names.Select((n, i) => new JProperty(n, r[i])))).ToList();
        }

        /// <summary>Rows back in the client's table form, keeping the column types of the table they came from and inferring the others.</summary>
        public static JObject TableOf(IEnumerable<JObject> rows, JToken like = null, string name = "Table")
        {
            var columns = new List<KeyValuePair<string, string>>();
            foreach (var c in (like as JObject)?["Columns"] ?? new JArray()) columns.Add(new KeyValuePair<string, string>((string)c["Name"], (string)c["Type"]));
            // The rows' columns in their order, each typed by its first non-null value.
            foreach (var n in rows.SelectMany(r => r.Properties()).Select(p => p.Name).Distinct().Where(n => !columns.Any(c => c.Key == n)).ToList())
            {
                var v = rows.Select(r => r[n]).FirstOrDefault(x => x != null && x.Type != JTokenType.Null);
                columns.Add(new KeyValuePair<string, string>(n, n == "Value" ? "System.Object" : v == null ? "System.String" : v.Type == JTokenType.Integer ? (Math.Abs((long)v) > int.MaxValue ? "System.Int64" : "System.Int32")
                    : v.Type == JTokenType.Float ? "System.Decimal" : v.Type == JTokenType.Boolean ? "System.Boolean" : v.Type == JTokenType.Date ? "System.DateTime" : "System.String"));
            }
            return new JObject { ["TableName"] = (string)(like as JObject)?["TableName"] ?? name,
                ["Columns"] = new JArray(columns.Select(c => new JObject { ["Name"] = c.Key, ["Type"] = c.Value })),
                ["Rows"] = new JArray(rows.Select(r => new JArray(columns.Select(c => r[c.Key] ?? JValue.CreateNull())))) };
        }

        // ---- data access: every value goes in as a parameter @p0, @p1, ... ----
        static SqliteCommand Cmd(string sql, object[] args)
        {
            var cmd = new SqliteCommand(sql, Db);
            for (int i = 0; i < args.Length; i++)
                cmd.Parameters.AddWithValue("@p" + i, Param(args[i]));
            return cmd;
        }

        static object Param(object v)
        {
            if (v is JValue) v = ((JValue)v).Value;
            if (v is DateTime) return ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss");
            if (v is bool) return (bool)v ? 1 : 0;
            return v ?? DBNull.Value;
        }

        public static int Exec(string sql, params object[] args) { using (var c = Cmd(sql, args)) return c.ExecuteNonQuery(); }

        public static object Scalar(string sql, params object[] args)
        {
            using (var c = Cmd(sql, args)) { var v = c.ExecuteScalar(); return v == DBNull.Value ? null : v; }
        }

        /// <summary>Runs a query into a DataTable whose columns take the type of their values (whole numbers as Int32 where they fit).</summary>
        public static DataTable Query(string sql, params object[] args)
        {
            var rows = new List<object[]>();
            var table = new DataTable("Table");
            using (var c = Cmd(sql, args))
            using (var r = c.ExecuteReader())
            {
                for (int i = 0; i < r.FieldCount; i++) table.Columns.Add(r.GetName(i));
                while (r.Read()) { var row = new object[r.FieldCount]; r.GetValues(row); rows.Add(row); }
            }
            for (int i = 0; i < table.Columns.Count; i++)
            {
                var vals = rows.Select(x => x[i]).Where(v => v != null && v != DBNull.Value).ToList();
                Type t = vals.Count == 0 ? typeof(string) : vals[0].GetType();
                if (vals.Any(v => v.GetType() != t)) t = vals.All(v => v is long || v is int || v is double || v is decimal) ? typeof(decimal) : typeof(string);
                if (t == typeof(long) && vals.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue)) t = typeof(int);
                table.Columns[i].DataType = t;
            }
            foreach (var row in rows)
                table.Rows.Add(row.Select((v, i) => v == null || v == DBNull.Value ? DBNull.Value : Convert.ChangeType(v, table.Columns[i].DataType, System.Globalization.CultureInfo.InvariantCulture)).ToArray());
            return table;
        }

        public static DataRow Row(string sql, params object[] args) { var t = Query(sql, args); return t.Rows.Count > 0 ? t.Rows[0] : null; }
    }
}
