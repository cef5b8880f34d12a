// The client (AddIns.ServerAccess.OfficeIntergrations) against the stand-in back-end server (stubs/EbmsServer), started on a free loopback port.
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using AddIns;
using AddIns.Constants;
using AddIns.Interfaces;
using AddIns.ServerAccess;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations;
using Bratelin.Business.ReportsAndCommunication.MicrosoftIntergrations.SharedConstants;
using Xunit;

namespace AddIns.Tests
{
    /// <summary>Runs `mono EbmsServer.exe port` (found from the test assembly up to stubs/EbmsServer/bin) for the tests, and kills it after.</summary>
    public class EbmsServerFixture : IDisposable
    {
        readonly Process server;
        public string Website { get; }

        public EbmsServerFixture()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (dir != null && !Directory.Exists(Path.Combine(dir.FullName, "stubs", "EbmsServer", "bin"))) dir = dir.Parent;
            if (dir == null) throw new FileNotFoundException("stubs/EbmsServer is not built");
            var exe = Directory.GetFiles(Path.Combine(dir.FullName, "stubs", "EbmsServer", "bin"), "EbmsServer.exe", SearchOption.AllDirectories).OrderByDescending(File.GetLastWriteTime).First();
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            var listening = new System.Threading.ManualResetEventSlim();
            server = new Process { StartInfo = new ProcessStartInfo("mono", "\"" + exe + "\" " + port) { UseShellExecute = false, RedirectStandardOutput = true } };
            server.OutputDataReceived += (s, e) => listening.Set();
            server.Start();
            server.BeginOutputReadLine();
            listening.Wait(TimeSpan.FromSeconds(30));
            Website = "http://127.0.0.1:" + port;
        }

        public OfficeIntergrations Client(string user, string password)
        {
            return new OfficeIntergrations(new Settings(AddInType.Excel) { Website = Website, UserID = user, Password = password, AuthType = AuthenticationType.Bratelin });
        }

        public void Dispose()
        {
            try { server.Kill(); }
            catch (InvalidOperationException) { } // it had already ended
            server.Dispose();
        }
    }

    public class ServerTests : IClassFixture<EbmsServerFixture>
    {
        readonly EbmsServerFixture fixture;
        public ServerTests(EbmsServerFixture fixture) { this.fixture = fixture; }

        [Fact]
        public void SignInAcceptsTheSeedUser()
        {
            Assert.True(fixture.Client("JSMITH", "Welcome1").IsConnected);
        }

        [Fact]
        public void SignInRefusesAWrongPasswordWithAMessage()
        {
            string message;
            Assert.False(fixture.Client("JSMITH", "wrong").CanConnect(out message));
            Assert.False(string.IsNullOrWhiteSpace(message));
        }

        [Fact]
        public void EventSearchAppliesItsCriteria()
        {
            var events = fixture.Client("JSMITH", "Welcome1").GetEventsDatasetWithStatus("01", 0, "expo", "", DateTime.Today.AddDays(-7), DateTime.Today.AddDays(14), "");
            Assert.Equal("Spring Trade Expo", events.Rows.Cast<DataRow>().Single()["EV200_EVT_DESC"]);
            Assert.True(events.Columns.Contains("cSTART_DATE_TIME") && events.Columns.Contains("EventRep_EV870_NAME"));
        }

        [Fact]
        public void DatamapIsFiltered()
        {
            var sources = fixture.Client("JSMITH", "Welcome1").GetTableDatamap(TableDatamaps.MRU, "01", "EV741_SEL='GL' AND EV741_RETRIEVE='Y' AND EV741_RETRIEVE_STS='A'");
            Assert.Equal(new[] { "GL010", "GL020", "GL030", "JE010" }, sources.Rows.Cast<DataRow>().Select(r => (string)r["EV741_SOURCE"]).OrderBy(s => s));
        }

        [Fact]
        public void CheckInThenCheckOutADocument()
        {
            var client = fixture.Client("JSMITH", "Welcome1");
            Assert.Equal("SUCCESS", client.CheckInDocument("S", 101, Encoding.UTF8.GetBytes("merge template")));
            Assert.Equal("CI", client.GetUSIDocumentModel("S0000101.docx", false).Status);
            USIDocumentModel model;
            Assert.Equal("SUCCESS", client.CheckOutDocument("S", 101, Path.Combine(Path.GetTempPath(), "S0000101.docx"), out model));
            Assert.Equal("CO", model.Status);
            Assert.Equal("JSMITH", model.CheckedOutTo);
        }
    }
}
