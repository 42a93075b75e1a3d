// Stand-in for the report server, which no registry serves. An HttpListener on 127.0.0.1 answers the
// REST calls of the report-server client API that the List & Label integration makes: the API-level
// handshake, data sources with their configuration, report templates, and repository sessions over
// a template's items (a session works on a copy that "commit" writes back and "close" drops). All is
// kept in memory while it runs; it asks for no sign-in and grants the rights to manage templates and
// data sources. Errors are answered with the status and reason phrase the client reads.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace ReportServer
{
    public sealed class RestReportServer : IDisposable
    {
        const int ApiLevel = 4;

        sealed class Item
        {
            public JObject Properties;
            public byte[] Content;
        }

        sealed class Failure : Exception
        {
            public readonly int Status;
            public readonly string Reason;
            public Failure(int status, string reason, string message) : base(message) { Status = status; Reason = reason; }
        }

        readonly HttpListener _listener = new HttpListener();
        readonly object _lock = new object();
        readonly Dictionary<string, JObject> _dataSources = new Dictionary<string, JObject>();
        readonly Dictionary<string, JObject> _templates = new Dictionary<string, JObject>();
        readonly Dictionary<string, Dictionary<string, Item>> _templateItems = new Dictionary<string, Dictionary<string, Item>>();
        readonly Dictionary<string, KeyValuePair<string, Dictionary<string, Item>>> _sessions = new Dictionary<string, KeyValuePair<string, Dictionary<string, Item>>>();

        /// <summary>The configuration last stored for each data source, by its id.</summary>
        public readonly Dictionary<string, JObject> Configurations = new Dictionary<string, JObject>();

        public string Url { get; private set; }

        public void Start(int port)
        {
            Url = "http://127.0.0.1:" + port + "/";
            _listener.Prefixes.Add(Url);
            _listener.Start();
            new Thread(Listen) { IsBackground = true, Name = "ReportServer" }.Start();
        }

        void Listen()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                // A request still open when the server is closed, or whose client has gone, gets no
                // answer.
                ThreadPool.QueueUserWorkItem(_ =>
                {
                    try { Answer(context); }
                    catch (Exception ex) when (ex is ObjectDisposedException || ex is HttpListenerException || ex is IOException) { }
                });
            }
        }

        void Answer(HttpListenerContext context)
        {
            var request = context.Request;
            var response = context.Response;
            byte[] body;
            string contentType = "application/json; charset=utf-8";
            try
            {
                byte[] input;
                using (var buffer = new MemoryStream())
                {
                    request.InputStream.CopyTo(buffer);
                    input = buffer.ToArray();
                }
                string[] path = request.Url.AbsolutePath.Trim('/').Split('/').Select(Uri.UnescapeDataString).ToArray();
                if (path.Length < 3 || path[0] != "api" || path[1] != "v1")
                    throw new Failure(404, "Not Found", "No such resource.");
                object result;
                lock (_lock)
                    result = Route(request.HttpMethod, path.Skip(2).ToArray(), request, input);
                if (result is byte[] bytes)
                {
                    body = bytes;
                    contentType = "application/octet-stream";
                }
                else if (result is string text)
                {
                    body = Encoding.UTF8.GetBytes(text);
                    contentType = "text/plain; charset=utf-8";
                }
                else
                    body = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(result));
                response.StatusCode = 200;
            }
            catch (Exception ex)
            {
                var failure = ex as Failure ?? new Failure(400, "ERR_INVALID_PARAM", ex.Message);
                response.StatusCode = failure.Status;
                response.StatusDescription = failure.Reason;
                body = Encoding.UTF8.GetBytes(failure.Message);
                contentType = "text/plain; charset=utf-8";
            }
            response.ContentType = contentType;
            response.ContentLength64 = body.Length;
            response.OutputStream.Write(body, 0, body.Length);
            response.Close();
        }

        object Route(string method, string[] path, HttpListenerRequest request, byte[] input)
        {
            string route = method + " " + string.Join("/", path.Select((p, i) => i == 1 ? "{}" : p));
            switch (route)
            {
                case "GET apilevel":
                    int clientLevel = int.Parse(request.QueryString["clientApiLevel"] ?? "0", CultureInfo.InvariantCulture);
                    return new { ServerApiLevel = ApiLevel, IsCompatibleWithClientApiLevel = clientLevel >= ApiLevel, UserPermissions = new[] { "ManageReportTemplates", "ManageDataSources" } };

                case "GET datasources":
                    return _dataSources.Values.ToList();
                case "POST datasources":
                    return Create(_dataSources, Read(input), request, "CreatedOnUTC", "ModifiedOnUTC");
                case "GET datasources/{}":
                    return Find(_dataSources, path[1], "ERR_INVALID_DATASOURCE", "data source");
                case "PATCH datasources/{}":
                    return Update(Find(_dataSources, path[1], "ERR_INVALID_DATASOURCE", "data source"), Read(input), request, "ModifiedOnUTC");
                case "DELETE datasources/{}":
                    Find(_dataSources, path[1], "ERR_INVALID_DATASOURCE", "data source");
                    _dataSources.Remove(path[1]);
                    Configurations.Remove(path[1]);
                    return new JObject();
                case "PUT datasources/{}/configuration":
                    Find(_dataSources, path[1], "ERR_INVALID_DATASOURCE", "data source");
                    Configurations[path[1]] = Read(input);
                    return new JObject();

                case "POST templates":
                    var template = Create(_templates, Read(input), request, "CreatedOnUtc", "ModifiedOnUtc");
                    _templateItems[(string)template["Id"]] = new Dictionary<string, Item>();
                    return template;
                case "GET templates/{}":
                    return Find(_templates, path[1], "ERR_INVALID_TEMPLATE", "report template");
                case "POST template/{}/OpenRepository":
                    Find(_templates, path[1], "ERR_INVALID_TEMPLATE", "report template");
                    string sessionId = Guid.NewGuid().ToString("D").ToUpperInvariant();
                    _sessions[sessionId] = new KeyValuePair<string, Dictionary<string, Item>>(path[1], Copy(_templateItems[path[1]]));
                    return sessionId;

                case "GET repository/{}":
                    return Session(path[1]).Values.Select(item => item.Properties).ToList();
                case "GET repository/{}/item":
                    return FindItem(path[1], request).Content ?? new byte[0];
                case "PUT repository/{}/item":
                    var entry = Read(input);
                    var items = Session(path[1]);
                    string itemId = request.QueryString["itemId"];
                    items.TryGetValue(itemId, out Item stored);
                    byte[] content = entry["Content"]?.Type == JTokenType.String ? Convert.FromBase64String((string)entry["Content"]) : stored?.Content;
                    entry.Remove("Content");
                    entry["ItemId"] = itemId;
                    items[itemId] = new Item { Properties = entry, Content = content };
                    return entry;
                case "DELETE repository/{}/item":
                    FindItem(path[1], request);
                    Session(path[1]).Remove(request.QueryString["itemId"]);
                    return new JObject();
                case "POST repository/{}/commit":
                    var committed = Session(path[1]);
                    _templateItems[_sessions[path[1]].Key] = Copy(committed);
                    return new JObject();
                case "POST repository/{}/keepalive":
                    Session(path[1]);
                    return new JObject();
                case "POST repository/{}/close":
                    Session(path[1]);
                    _sessions.Remove(path[1]);
                    return new JObject();
            }
            throw new Failure(404, "Not Found", "No such resource: " + method + " " + string.Join("/", path));
        }

        static JObject Read(byte[] input)
        {
            using (var reader = new JsonTextReader(new StreamReader(new MemoryStream(input), Encoding.UTF8)) { DateParseHandling = DateParseHandling.None })
                return JObject.Load(reader);
        }

        static string Now() => DateTime.UtcNow.ToString("s", CultureInfo.InvariantCulture);

        static string User(HttpListenerRequest request) => request.Headers["X-ReportServer-ClientId"] ?? Environment.UserName;

        static JObject Create(Dictionary<string, JObject> store, JObject sent, HttpListenerRequest request, string createdOn, string modifiedOn)
        {
            string id = Guid.NewGuid().ToString("D").ToUpperInvariant();
            sent["Id"] = id;
            sent["CreatedBy"] = sent["ModifiedBy"] = User(request);
            sent[createdOn] = sent[modifiedOn] = Now();
            store[id] = sent;
            return sent;
        }

        static JObject Update(JObject stored, JObject sent, HttpListenerRequest request, string modifiedOn)
        {
            foreach (var property in sent.Properties())
                if (property.Name != "Id" && !property.Name.StartsWith("Created"))
                    stored[property.Name] = property.Value;
            stored["ModifiedBy"] = User(request);
            stored[modifiedOn] = Now();
            return stored;
        }

        static JObject Find(Dictionary<string, JObject> store, string id, string reason, string what)
        {
            if (store.TryGetValue(id, out JObject found))
                return found;
            throw new Failure(404, reason, "There is no " + what + " with the id '" + id + "'.");
        }

        Dictionary<string, Item> Session(string sessionId)
        {
            if (_sessions.TryGetValue(sessionId, out var session))
                return session.Value;
            throw new Failure(410, "ERR_SESSION_EXPIRED", "The repository session '" + sessionId + "' is closed or has expired.");
        }

        Item FindItem(string sessionId, HttpListenerRequest request)
        {
            string itemId = request.QueryString["itemId"];
            if (Session(sessionId).TryGetValue(itemId ?? "", out Item item))
                return item;
            throw new Failure(404, "ERR_INVALID_ID", "There is no repository item with the id '" + itemId + "'.");
        }

        static Dictionary<string, Item> Copy(Dictionary<string, Item> items) =>
            items.ToDictionary(pair => pair.Key, pair => new Item { Properties = (JObject)pair.Value.Properties.DeepClone(), Content = pair.Value.Content });

        public void Dispose() => _listener.Close();
    }
}
