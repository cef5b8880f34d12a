// 001's jobs: the start's dictionary per add-in type, the closing window driving the document calls, the client's requests.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using AddIns.Constants;
using AddIns.Dictionary;
using AddIns.ServerAccess;
using AddIns.Util;
using AddIns.Windows;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;
using Newtonsoft.Json.Linq;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AddIns.Tests
{
    /// <summary>A local HttpListener on a free loopback port that records each request and answers from a function of (path, body).</summary>
    public class FakeServer : IDisposable
    {
        readonly HttpListener listener = new HttpListener();
        /// <summary>
        /// Each entry is (HTTP method, path with query, body). It is locked because the listener
        /// thread adds entries while the test reads them.
        /// </summary>
        public readonly List<Tuple<string, string, string>> Requests = new List<Tuple<string, string, string>>();
        public string Website { get; private set; }

        public FakeServer(Func<string, string, string> answer)
        {
            // Binding to port 0 makes the OS choose a free port. The probe is stopped so that
            // HttpListener can take the same port.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Website = "http://127.0.0.1:" + ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // HttpListener prefixes must end with a slash.
            listener.Prefixes.Add(Website + "/");
            listener.Start();
            // A background thread does not keep the test process alive after the tests finish.
            new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext context;
                    // GetContext throws once Dispose stops the listener, which ends this thread.
                    try { context = listener.GetContext(); } catch { return; }
                    var body = new StreamReader(context.Request.InputStream).ReadToEnd();
                    lock (Requests) Requests.Add(Tuple.Create(context.Request.HttpMethod, context.Request.Url.PathAndQuery, body));
                    // Sign-in always gets a fixed successful token reply, so clients can
                    // authenticate. Every other request goes to the answer function with the path
                    // without its query, plus the body.
                    var reply = context.Request.Url.AbsolutePath.EndsWith("/api/SignIn") ? "{\"Result\":0,\"Token\":\"T1\"}" : answer(context.Request.Url.AbsolutePath, body);
                    var bytes = Encoding.UTF8.GetBytes(reply);
                    context.Response.ContentType = "application/json";
                    context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                    context.Response.Close();
                }
            }) { IsBackground = true }.Start();
        }

        public OfficeIntergrations Client()
        {
            // A client aimed at this server with fixed credentials, built on Word-type settings.
            return new OfficeIntergrations(new Settings(AddInType.Word) { Website = Website, UserID = "JSMITH", Password = "pw" });
        }

        /// <summary>
        /// Matches by substring, so asking for "CheckIn" would also return CheckInDocument calls.
        /// </summary>
        public List<Tuple<string, string, string>> Calls(string endpoint) { lock (Requests) return Requests.Where(r => r.Item2.Contains("/api/" + endpoint)).ToList(); }

        public void Dispose() { listener.Stop(); listener.Close(); }
    }

    public class AddInsTests
    {
        /// <summary>
        /// Runs before any test in the class. It points XDG_CONFIG_HOME at a temp folder whose name
        /// is unique to each run through a new GUID.
        /// </summary>
        static AddInsTests() { Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "addins-tests-" + Guid.NewGuid())); }

        /// <summary>
        /// A serialized table with an int, a string and a date column, holding one row with ID 7.
        /// </summary>
        const string Events = "{\"TableName\":\"E\",\"Columns\":[{\"Name\":\"EV200_EVT_ID\",\"Type\":\"System.Int32\"},{\"Name\":\"EV200_EVT_DESC\",\"Type\":\"System.String\"},{\"Name\":\"EV200_EVT_START_DATE\",\"Type\":\"System.DateTime\"}],\"Rows\":[[7,\"Spring Show\",\"2026-03-01T00:00:00\"]]}";

        [Fact]
        public void StartPicksTheDictionaryOfEachAddInType()
        {
            // Clears any client left by another test before initializing.
            AddInManager.LocalService = null;
            AddInManager.Initalize(AddInType.Word);
            Assert.IsType<WordDictionary>(USIOffice.Phrases);
            AddInManager.Initalize(AddInType.Excel);
            Assert.IsType<ExcelReportingDictionary>(USIOffice.Phrases);
            Assert.NotEmpty(USIOffice.Phrases.LookUp(ExcelReportingDictionary.MsgSelectDesiredTask));
            AddInManager.Initalize(AddInType.Outlook);
            Assert.IsType<OutlookDictionary>(AddInManager.Phrases);
            Assert.NotEmpty(AddInManager.Phrases.LookUp(OutlookDictionary.PleaseSelectAnOrder));
            // EBMSWord shares the Word dictionary.
            AddInManager.Initalize(AddInType.EBMSWord);
            Assert.IsType<WordDictionary>(USIOffice.Phrases);
        }

        /// <summary>Shows the closing window, clicks the button with the given text, and hands its answer to HandleDocumentResult.</summary>
        static void CloseDocument(string button, FakeServer server, string file)
        {
            // Resets shared static state so earlier calls and queued deletions do not leak into
            // the assertions.
            AddInManager.LocalService = server.Client();
            USIOffice.Reset();
            USIOffice.DeleteFiles.Clear();
            var phrases = new WordDictionary();
            CloseResult answer;
            using (var window = new ClosingWindow(phrases, "W0000012.docx", SaveAction.Closing))
            {
                // The click happens once the dialog is visible. The search goes one level down,
                // into the Body and Buttons panels, and First throws if no button has that text.
                window.Shown += (s, e) => window.Controls.OfType<Control>().SelectMany(c => c.Controls.OfType<Button>()).First(b => b.Text == button).PerformClick();
                window.ShowDialog();
                answer = window.ClosingResponse;
            }
            // HandleDocumentResult may open modal message windows. This timer ticks on the UI
            // thread every 200 ms while the modal loop runs and closes them so the call can
            // return.
            using (var closer = new System.Windows.Forms.Timer { Interval = 200 })
            {
                closer.Tick += (s, e) => { foreach (var form in Application.OpenForms.OfType<MessageWindow>().ToList()) form.Close(); };
                closer.Start();
                // The bytes 1, 2, 3 are what the check-in assertion later expects as "AQID".
                DocumentUtil.HandleDocumentResult(answer, file, new byte[] { 1, 2, 3 });
            }
        }

        /// <summary>
        /// Fake replies per endpoint. checkInReply is sent as a JSON string, and unknown endpoints
        /// get null.
        /// </summary>
        static Func<string, string, string> DocumentServer(string checkInReply)
        {
            return (path, body) =>
                path.EndsWith("HandleSpecialAction") ? "{\"Sequence\":12,\"Class\":\"W\",\"Status\":\"CO\",\"Description\":\"Letter\"}" :
                path.EndsWith("CheckInDocument") ? Newtonsoft.Json.JsonConvert.SerializeObject(checkInReply) :
                path.EndsWith("CheckOutDocument") ? "{\"Result\":\"SUCCESS\",\"Document\":{\"Sequence\":12,\"Class\":\"W\",\"Status\":\"CO\"}}" :
                path.EndsWith("UndoCheckOut") ? "true" : "null";
        }

        [Fact]
        public void ClosingWindowAnswerDrivesTheDocumentCalls()
        {
            // The file name carries class W and sequence 12, which the check-in request is
            // expected to echo.
            var file = Path.Combine(Path.GetTempPath(), "W0000012.docx");
            var phrases = new WordDictionary();
            using (var server = new FakeServer(DocumentServer("SUCCESS")))
            {
                CloseDocument(phrases.LookUp(SharedPhrase.SaveAndCheckin), server, file);
                // The check-in body is a JSON array of encrypted values: element 0 is the sequence
                // and element 2 the file bytes.
                var checkIn = JArray.Parse(server.Calls("CheckInDocument").Single().Item3);
                Assert.Equal("12", ((string)checkIn[0]).Decrypt("DocumentAPI"));
                Assert.Equal("AQID", ((string)checkIn[2]).Decrypt("DocumentAPI"));
                // Check-in and close issues no new check-out and queues the local file for
                // deletion.
                Assert.Empty(server.Calls("CheckOutDocument"));
                Assert.Contains(file, USIOffice.DeleteFiles);

                // Saving to Bratelin checks in and then checks out again, and keeps the local
                // file.
                CloseDocument(phrases.LookUp(SharedPhrase.BtnSaveToBratelin), server, file);
                Assert.Equal(2, server.Calls("CheckInDocument").Count);
                Assert.Single(server.Calls("CheckOutDocument"));
                Assert.Empty(USIOffice.DeleteFiles);

                // Discarding undoes the check-out and queues the file for deletion.
                CloseDocument(phrases.LookUp(SharedPhrase.BtnDiscardChanges), server, file);
                Assert.Single(server.Calls("UndoCheckOut"));
                Assert.Contains(file, USIOffice.DeleteFiles);
            }
            // Any check-in reply other than SUCCESS leaves the local file in place.
            using (var server = new FakeServer(DocumentServer("Locked by the administrator")))
            {
                CloseDocument(phrases.LookUp(SharedPhrase.SaveAndCheckin), server, file);
                Assert.Single(server.Calls("CheckInDocument"));
                Assert.Empty(USIOffice.DeleteFiles);
            }
            // Clears the client so later tests start without it.
            AddInManager.LocalService = null;
        }

        [Fact]
        public void ClientSendsSearchDatamapAndCheckOutRequests()
        {
            // A search body containing "[]]" gets an extra row 8 with a null date. The event
            // search body ends in "}]]" and does not match, while the datamap body
            // "[\"01\",35,[],[]]" does.
            using (var server = new FakeServer((path, body) => path.EndsWith("SearchObject") ? Events.Replace("\"Rows\":[[7", body.Contains("[]]") ? "\"Rows\":[[8,\"Autumn Fair\",null],[7" : "\"Rows\":[[7")
                : "{\"Result\":\"SUCCESS\",\"Document\":{\"Sequence\":5,\"Class\":\"8\",\"Status\":\"CO\",\"OrganizationCode\":\"01\"}}"))
            {
                var client = server.Client();
                // The description " Show " is sent trimmed, the start date becomes a filter, and
                // the null end date adds none.
                var events = client.GetEventsDatasetWithStatus("01", 0, " Show ", "", new DateTime(2026, 1, 1), USIConstants.NullDate, "");
                var search = server.Calls("SearchObject").Single();
                Assert.Equal("POST", search.Item1);
                Assert.Equal("/MicrosoftInergration/api/SearchObject", search.Item2);
                Assert.Equal("[\"01\",1,[],[{\"Name\":\"EvtDesc\",\"Value\":\"Show\"},{\"Name\":\"StartDate\",\"Value\":\"2026-01-01T00:00:00\"}]]", search.Item3);
                // Column types are restored from the type names in the reply.
                Assert.Equal(typeof(int), events.Columns["EV200_EVT_ID"].DataType);
                Assert.Equal(new DateTime(2026, 3, 1), events.Rows[0]["EV200_EVT_START_DATE"]);

                // The reply holds rows 8 and 7, but only row 8 survives, so the "EV200_EVT_ID IN
                // (8)" filter is applied to the returned table and not sent in the request.
                var statuses = client.GetTableDatamap(TableDatamaps.EventStatus, "01", "EV200_EVT_ID IN (8)");
                Assert.Equal("[\"01\",35,[],[]]", server.Calls("SearchObject").Last().Item3);
                Assert.Equal("Autumn Fair", statuses.Rows.Cast<DataRow>().Single()["EV200_EVT_DESC"]);
                // A JSON null comes back as DBNull.
                Assert.Equal(DBNull.Value, statuses.Rows[0]["EV200_EVT_START_DATE"]);

                USIOffice.Reset();
                Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.USIDocumentModel model;
                Assert.Equal("SUCCESS", client.CheckOutDocument("8", 5, "/tmp/80000005.xlsx", out model));
                var checkOut = server.Calls("CheckOutDocument").Single();
                Assert.Equal("GET", checkOut.Item1);
                // Each pair splits at the first '=' only, so any '=' inside an encrypted value
                // stays with the value.
                var query = checkOut.Item2.Split('?')[1].Split('&').Select(p => p.Split(new[] { '=' }, 2)).ToDictionary(p => p[0], p => p[1].Decrypt("DocumentAPI"));
                Assert.Equal("5", query["astrEncryptedDocSeqkey"]);
                Assert.Equal("8", query["astrEncryptedDocClass"]);
                Assert.Equal("/tmp/80000005.xlsx", query["astrEncryptedLocation"]);
                Assert.Equal("01", model.OrganizationCode);
                // The model returned by the check-out is cached under the file name built from
                // class 8 and sequence 5.
                Assert.Same(model, client.GetUSIDocumentModel("80000005.xlsx"));
            }
        }

        [Fact]
        public void SourcesSortByTypeThenID()
        {
            var data = new DTO.MergeTemplateSource { ID = 5, Type = TemplateSourceType.DataSource, Description = "Data" };
            var subject = new DTO.MergeTemplateSource { ID = 1, Type = TemplateSourceType.Subject, Description = "Subject" };
            var sources = new List<DTO.MergeTemplateSource> { subject, data };
            // DataSource sorts before Subject even though its ID of 5 is higher, so the type is
            // compared before the ID.
            sources.Sort();
            Assert.Equal(new[] { data, subject }, sources);
            // ArrayList sorting uses the non-generic comparison, which must give the same order.
            var untyped = new System.Collections.ArrayList { subject, data };
            untyped.Sort();
            Assert.Equal(new object[] { data, subject }, untyped.ToArray());
        }

        [Fact]
        public void VersionedDocumentNamesParse()
        {
            string docClass; int seq, version;
            // Leading zeros are dropped and the _v suffix supplies the version. A seven-digit
            // number (12) and a six-digit number (101) both parse.
            Assert.True(DocumentUtil.TryParseDocumentName("W0000012_v2.docx", out docClass, out seq, out version));
            Assert.Equal("W", docClass); Assert.Equal(12, seq); Assert.Equal(2, version);
            Assert.True(DocumentUtil.TryParseDocumentName("S000101_v3.docx", out docClass, out seq, out version));
            Assert.Equal("S", docClass); Assert.Equal(101, seq); Assert.Equal(3, version);
        }
    }
}
