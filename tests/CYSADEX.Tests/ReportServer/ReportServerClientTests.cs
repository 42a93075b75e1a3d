/*
 * Tests the report server client against LocalServer, an HttpListener on a free loopback port. A
 * background loop records each request as one text line and answers it with the Reply that the
 * test's handler builds from the method, path-and-query and body. Each test's handler answers the
 * handshake at /api/v1/apilevel and then the calls under test. The test connects with an API
 * token, then checks what the client returns, what it throws and the recorded lines. The handshake
 * is the first recorded request, so the calls a test makes are read from index 1 on.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using evrilix.ReportServer.ClientApi;
using evrilix.ReportServer.ClientApi.Objects;
using Newtonsoft.Json.Linq;
using Xunit;

namespace CYSADEX.Tests.ReportServer
{
    /// <summary>
    /// A report server on 127.0.0.1 for the client: each request is recorded and answered by the test's handler.
    /// </summary>
    internal sealed class LocalServer : IDisposable
    {
        /// <summary>
        /// The defaults give a 200 JSON answer with an empty body, so a handler sets only what it
        /// changes. A null Reason keeps the listener's own status text.
        /// </summary>
        public sealed class Reply
        {
            public int Status = 200;
            public string Reason;
            public string ContentType = "application/json; charset=utf-8";
            public string Body = "";
        }

        private readonly HttpListener _listener = new HttpListener();
        private readonly Func<string, string, string, Reply> _handler;
        /// <summary>
        /// One entry per request in arrival order, as "METHOD pathAndQuery id=&lt;client id&gt;
        /// token=&lt;token&gt; body". The serve loop adds each entry under a lock on the list,
        /// before the handler runs and the response is sent, so a request whose call a test has
        /// awaited is already listed.
        /// </summary>
        public readonly List<string> Requests = new List<string>();
        public string BaseUrl { get; }

        /// <summary>
        /// Gets a free port by starting a TcpListener on port 0, reading the port it was given and
        /// stopping it, then listens on that port. HttpListener prefixes must end in "/", which
        /// BaseUrl keeps. Serve runs on the thread pool and is not awaited.
        /// </summary>
        public LocalServer(Func<string, string, string, Reply> handler)
        {
            _handler = handler;
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            BaseUrl = "http://127.0.0.1:" + port + "/";
            _listener.Prefixes.Add(BaseUrl);
            _listener.Start();
            Task.Run(Serve);
        }

        /// <summary>
        /// Handles one request at a time. Once Dispose closes the listener, GetContextAsync throws,
        /// and the catch ends the loop.
        /// </summary>
        private async Task Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = await _listener.GetContextAsync(); }
                catch (Exception) { return; }
                // The whole body is read as UTF-8 first, so it can be both recorded and passed to
                // the handler.
                string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
                string head = ctx.Request.HttpMethod + " " + ctx.Request.Url.PathAndQuery;
                // A header that is not sent concatenates as empty, so the entry reads "id=
                // token=".
                lock (Requests) Requests.Add(head + " id=" + ctx.Request.Headers["X-ReportServer-ClientId"] + " token=" + ctx.Request.Headers["X-ReportServer-ClientToken"] + " " + body);
                Reply reply = _handler(ctx.Request.HttpMethod, ctx.Request.Url.PathAndQuery, body);
                ctx.Response.StatusCode = reply.Status;
                if (reply.Reason != null) ctx.Response.StatusDescription = reply.Reason;
                ctx.Response.ContentType = reply.ContentType;
                byte[] bytes = Encoding.UTF8.GetBytes(reply.Body);
                // The length is the UTF-8 byte count, not the string length, so bodies with
                // non-ASCII text are sent whole; an empty body gives 0.
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();
    }

    public class ReportServerClientTests
    {
        /// <summary>
        /// Handshake answer with server level 4, the given compatibility flag and the single
        /// permission ManageDataSources.
        /// </summary>
        private static LocalServer.Reply Handshake(bool compatible) => new LocalServer.Reply
        {
            Body = "{\"ServerApiLevel\":4,\"IsCompatibleWithClientApiLevel\":" + (compatible ? "true" : "false") + ",\"UserPermissions\":[\"ManageDataSources\"]}"
        };

        /// <summary>
        /// Client id "cysadex" and token "secret" show up in every recorded request line.
        /// </summary>
        private static Task<IReportServerClient> Connect(LocalServer server) =>
            global::evrilix.ReportServer.ClientApi.ReportServer.ConnectAsync(server.BaseUrl, new ClientOptions { Authentication = new ApiTokenAuthentication("cysadex", "secret") });

        [Fact]
        public async Task Handshake_SendsClientLevelAndToken_AndKeepsPermissions()
        {
            using (var server = new LocalServer((method, path, body) => Handshake(true)))
            {
                var client = await Connect(server);

                // A GET has no body, so the line ends with the space that separates the token from
                // the body.
                Assert.Equal("GET /api/v1/apilevel?doHandshake=true&clientApiLevel=4 id=cysadex token=secret ", server.Requests[0]);
                Assert.True(client.HasPermissionTo(UserRights.ManageDataSources));
                // Only permissions the handshake listed are granted.
                Assert.False(client.HasPermissionTo(UserRights.ManageSystem));
            }
        }

        [Fact]
        public async Task Handshake_RefusesIncompatibleServer_AndPlainWebServer()
        {
            // With the compatibility flag false, the connection is refused with
            // NotSupportedException.
            using (var server = new LocalServer((method, path, body) => Handshake(false)))
                await Assert.ThrowsAsync<NotSupportedException>(() => Connect(server));

            // A 200 HTML page that is not the JSON handshake is refused the same way.
            using (var server = new LocalServer((method, path, body) => new LocalServer.Reply { ContentType = "text/html", Body = "<html/>" }))
                await Assert.ThrowsAsync<NotSupportedException>(() => Connect(server));
        }

        [Fact]
        public async Task DataSource_IsCreatedThenConfigured()
        {
            // Mimics creation: the posted JSON is echoed back with a server Id, CreatedBy and
            // timestamps added. Any other call, such as the configuration PUT, gets an empty 200.
            using (var server = new LocalServer((method, path, body) =>
            {
                if (path.StartsWith("/api/v1/apilevel")) return Handshake(true);
                if (method == "POST" && path == "/api/v1/datasources")
                {
                    var sent = JObject.Parse(body);
                    sent["Id"] = "6F1C0D0A-0000-4000-8000-000000000001";
                    sent["CreatedBy"] = "server";
                    sent["CreatedOnUTC"] = "2024-05-06T07:08:09";
                    sent["ModifiedOnUTC"] = "2024-05-06T07:08:09";
                    return new LocalServer.Reply { Body = sent.ToString() };
                }
                return new LocalServer.Reply { Body = "" };
            }))
            {
                var client = await Connect(server);
                DataSource ds = client.DataSources.NewDataSource(DataSourceTypes.SerializedDataProvider);
                ds.Name = "Products";
                await ds.CreateOrUpdateAsync();

                Assert.True(ds.IsCreatedOnServer);
                Assert.Equal("6F1C0D0A-0000-4000-8000-000000000001", ds.Id);
                // The client takes its id and creation time from the echoed answer; the zone-less
                // timestamp reads back as 07:08:09 on that day.
                Assert.Equal(new DateTime(2024, 5, 6, 7, 8, 9), ds.CreatedOnUtc);

                var conf = (SerializedDataProviderConfiguration)await ds.OpenConfiguration();
                conf.TypeName = "JsonDataProvider";
                conf.JsonData = "{}";
                await conf.CreateOrUpdateAsync();

                // The test expects the third request, after the handshake and the creating POST,
                // to be the configuration PUT.
                var put = server.Requests[2];
                Assert.StartsWith("PUT /api/v1/datasources/6F1C0D0A-0000-4000-8000-000000000001/configuration", put);
                // The recorded head and headers hold no '{', so the JSON body starts at the first
                // one.
                var config = JObject.Parse(put.Substring(put.IndexOf('{')));
                Assert.Equal("JsonDataProvider", (string)config["TypeName"]);
                Assert.Equal("{}", (string)config["JsonData"]);
                Assert.Contains("\"Name\":\"Products\"", server.Requests[1]);
            }
        }

        [Fact]
        public async Task MonthlyWeekdayTrigger_IsSavedAndReadBackAsItsOwnKind()
        {
            // Holds the posted trigger JSON with Id "TR1" added. Any request not matched above
            // gets a one-element array of it, which is what GetTriggersAsync reads; before a POST,
            // "[" + null + "]" would give "[]".
            string savedTrigger = null;
            using (var server = new LocalServer((method, path, body) =>
            {
                if (path.StartsWith("/api/v1/apilevel")) return Handshake(true);
                if (method == "GET" && path == "/api/v1/tasks/T1")
                    return new LocalServer.Reply { Body = "{\"Id\":\"T1\",\"Name\":\"Nightly\",\"CreatedOnUtc\":\"2024-01-01T00:00:00\",\"ModifiedOnUtc\":\"2024-01-01T00:00:00\"}" };
                if (method == "POST" && path == "/api/v1/tasks/T1/triggers")
                {
                    var sent = JObject.Parse(body);
                    sent["Id"] = "TR1";
                    savedTrigger = sent.ToString();
                    return new LocalServer.Reply { Body = savedTrigger };
                }
                return new LocalServer.Reply { Body = "[" + savedTrigger + "]" };
            }))
            {
                var client = await Connect(server);
                var task = await client.ReportTasks.GetByIdAsync("T1");
                var trigger = new MonthlyWeeksAndWeekDaysTrigger(task) { FirstWeek = true, OnMondays = true, OnJanuary = true };
                await trigger.CreateOrUpdateAsync();
                Assert.Equal("TR1", trigger.Id);

                var readBack = Assert.Single(await task.GetTriggersAsync());
                // The read-back comes back as its own trigger class, so the JSON the client sent
                // is enough to tell its kind. The flags that were set stay true, and an unset one
                // such as OnFridays stays false.
                var monthly = Assert.IsType<MonthlyWeeksAndWeekDaysTrigger>(readBack);
                Assert.True(monthly.FirstWeek && monthly.OnMondays && monthly.OnJanuary);
                Assert.False(monthly.OnFridays);
            }
        }

        [Fact]
        public async Task PrintOnServer_SendsEachReportParameter_SeparatedAndInTheInvariantCulture()
        {
            using (var server = new LocalServer((method, path, body) => path.StartsWith("/api/v1/apilevel") ? Handshake(true) : new LocalServer.Reply { Body = "{}" }))
            {
                var client = await Connect(server);
                var report = client.Exporter.PrepareExport("T1");
                report.ReportParameters.Add("Project", "P1");
                report.ReportParameters.Add("Width", 2.5);
                var culture = System.Globalization.CultureInfo.CurrentCulture;
                // Under de-DE, 2.5 formats as "2,5". The culture covers only the call that starts
                // the request and is restored in finally before the await, even if the call
                // throws.
                System.Globalization.CultureInfo.CurrentCulture = new System.Globalization.CultureInfo("de-DE");
                Task printed;
                try { printed = report.PrintOnServerAsync(); }
                finally { System.Globalization.CultureInfo.CurrentCulture = culture; }
                await printed;

                // Each parameter is its own "$"-prefixed query pair joined by "&". The invariant
                // "2.5" shows the number was not formatted with the current culture.
                Assert.StartsWith("GET /api/v1/report/T1/print?$Project=P1&$Width=2.5 ", server.Requests[1]);
            }
        }

        [Fact]
        public async Task UnknownDataSource_ThrowsNotFound_OtherErrorsKeepStatusAndBody()
        {
            using (var server = new LocalServer((method, path, body) =>
            {
                if (path.StartsWith("/api/v1/apilevel")) return Handshake(true);
                // Paths ending in /missing get a 404 with a reason phrase and a plain-text body.
                // Every other call after the handshake gets a 500 "broken".
                if (path.EndsWith("/missing")) return new LocalServer.Reply { Status = 404, Reason = "ERR_INVALID_DATASOURCE", ContentType = "text/plain", Body = "no such data source" };
                return new LocalServer.Reply { Status = 500, ContentType = "text/plain", Body = "broken" };
            }))
            {
                var client = await Connect(server);
                var notFound = await Assert.ThrowsAsync<DataSourceNotFoundException>(() => client.DataSources.GetByIdAsync("missing"));
                // The 404 surfaces as DataSourceNotFoundException whose message carries the
                // server's body text.
                Assert.Contains("no such data source", notFound.Message);

                var failed = await Assert.ThrowsAsync<GenericHttpRequestException>(() => client.DataSources.GetAllAsync());
                // Other failures keep the raw status code and response body on
                // GenericHttpRequestException.
                Assert.Equal(HttpStatusCode.InternalServerError, failed.StatusCode);
                Assert.Equal("broken", failed.ResponseBody);
            }
        }
    }
}
