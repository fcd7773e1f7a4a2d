// Stands in for MYOB Advanced's REST service as 005's MyobAdvancedRestService calls it: sign-in and sign-out
// (/entity/auth/login, /entity/auth/logout, a session cookie), and the records under
// /entity/default/{version}/{Entity}: PUT keeps a record by its key field (a later PUT with the same key merges
// into it), GET serves one back by key or lists them all, DELETE removes one by key (and its file), POST
// BusinessAccount/ConvertBusinessAccountToVendor makes a Vendor of a kept business account. Every record call needs a signed-in session.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace MyobAdvancedStandIn
{
    /// <summary>One request as it came in: method and path with query, the Cookie, Accept and Content-Type headers, the body.</summary>
    public sealed class Request
    {
        public string Method, Path, Cookie, Accept, ContentType, Body;
        public override string ToString() => Method + " " + Path;
    }

    public sealed class Server : IDisposable
    {
        const string Cookie = ".ASPXAUTH";
        /// <summary>The field each entity is kept by; its value travels as {"value": ...}.</summary>
        static readonly Dictionary<string, string> KeyFields = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["Invoice"] = "ReferenceNbr", ["Bill"] = "VendorRef", ["Vendor"] = "VendorID",
            ["BusinessAccount"] = "BusinessAccountID", ["Customer"] = "CustomerID",
        };

        readonly HttpListener _listener = new HttpListener();
        readonly string _user, _password, _company, _dataDir;
        readonly HashSet<string> _sessions = new HashSet<string>();
        readonly Dictionary<string, Dictionary<string, JObject>> _records = new Dictionary<string, Dictionary<string, JObject>>(StringComparer.OrdinalIgnoreCase);

        public string Url { get; }
        public List<Request> Log { get; } = new List<Request>();

        /// <param name="url">e.g. http://127.0.0.1:8091 (port 0: any free port)</param>
        /// <param name="dataDir">when given, each kept record is also written there as {Entity}/{key}.json</param>
        public Server(string url, string user, string password, string company, string dataDir = null)
        {
            _user = user; _password = password; _company = company; _dataDir = dataDir;
            var uri = new Uri(url);
            int port = uri.Port;
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start(); port = ((IPEndPoint)probe.LocalEndpoint).Port; probe.Stop();
            }
            Url = uri.Scheme + "://" + uri.Host + ":" + port;
            _listener.Prefixes.Add(Url + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>The records kept for an entity, in the order first put.</summary>
        public List<JObject> Records(string entity)
        {
            lock (_records) return _records.TryGetValue(entity, out var d) ? d.Values.ToList() : new List<JObject>();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                var rq = ctx.Request;
                var r = new Request { Method = rq.HttpMethod, Path = rq.Url.PathAndQuery, Cookie = rq.Headers["Cookie"], Accept = rq.Headers["Accept"], ContentType = rq.ContentType };
                using (var sr = new StreamReader(rq.InputStream, Encoding.UTF8)) r.Body = sr.ReadToEnd();
                lock (Log) Log.Add(r);
                int status; string reply;
                try { status = Handle(r, ctx.Request.Cookies[Cookie]?.Value, ctx.Response, out reply); }
                catch (Exception ex) { status = 500; reply = Error(ex.GetType().Name, ex.Message); }
                Console.WriteLine("{0} {1} -> {2}", r.Method, r.Path, status);
                ctx.Response.StatusCode = status;
                var bytes = Encoding.UTF8.GetBytes(reply ?? "");
                if (bytes.Length > 0) ctx.Response.ContentType = "application/json";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        static string Error(string exceptionType, string exceptionMessage, string message = "An error has occurred.") =>
            new JObject { ["message"] = message, ["exceptionType"] = exceptionType, ["exceptionMessage"] = exceptionMessage }.ToString(Formatting.None);

        int Handle(Request r, string session, HttpListenerResponse response, out string reply)
        {
            reply = null;
            var path = r.Path.Split('?')[0].TrimEnd('/');
            var parts = path.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Length == 3 && parts[0].Equals("entity", StringComparison.OrdinalIgnoreCase) && parts[1].Equals("auth", StringComparison.OrdinalIgnoreCase) && r.Method == "POST")
            {
                if (parts[2].Equals("login", StringComparison.OrdinalIgnoreCase))
                {
                    var login = JObject.Parse(string.IsNullOrEmpty(r.Body) ? "{}" : r.Body);
                    if ((string)login["name"] != _user || (string)login["password"] != _password || !string.Equals((string)login["company"], _company, StringComparison.OrdinalIgnoreCase))
                    {
                        reply = new JObject { ["message"] = "Invalid credentials. Please try again." }.ToString(Formatting.None);
                        return 401;
                    }
                    var id = Guid.NewGuid().ToString("N");
                    lock (_sessions) _sessions.Add(id);
                    response.Headers.Add("Set-Cookie", Cookie + "=" + id + "; path=/");
                    return 204;
                }
                if (parts[2].Equals("logout", StringComparison.OrdinalIgnoreCase))
                {
                    if (session != null) lock (_sessions) _sessions.Remove(session);
                    return 204;
                }
            }
            if (parts.Length < 4 || !parts[0].Equals("entity", StringComparison.OrdinalIgnoreCase) || !parts[1].Equals("default", StringComparison.OrdinalIgnoreCase))
            {
                reply = new JObject { ["message"] = "No route for " + r.Method + " " + path }.ToString(Formatting.None);
                return 404;
            }
            bool signedIn;
            lock (_sessions) signedIn = session != null && _sessions.Contains(session);
            if (!signedIn)
            {
                reply = new JObject { ["message"] = "You are not logged in." }.ToString(Formatting.None);
                return 401;
            }
            var entity = parts[3];
            if (r.Method == "PUT" && parts.Length == 4)
                return Put(entity, JObject.Parse(r.Body), out reply);
            if (r.Method == "GET" && parts.Length == 4)
            {
                reply = new JArray(Records(entity)).ToString(Formatting.None);
                return 200;
            }
            if (r.Method == "GET" && parts.Length == 5)
            {
                JObject found = null;
                lock (_records) if (_records.TryGetValue(entity, out var d)) d.TryGetValue(Uri.UnescapeDataString(parts[4]), out found);
                if (found == null)
                {
                    reply = new JObject { ["message"] = "No entity satisfies the condition." }.ToString(Formatting.None);
                    return 404;
                }
                reply = found.ToString(Formatting.None);
                return 200;
            }
            if (r.Method == "DELETE" && parts.Length == 5)
            {
                var key = Uri.UnescapeDataString(parts[4]);
                bool removed;
                lock (_records) removed = _records.TryGetValue(entity, out var d) && d.Remove(key);
                if (!removed)
                {
                    reply = new JObject { ["message"] = "No entity satisfies the condition." }.ToString(Formatting.None);
                    return 404;
                }
                if (_dataDir != null) File.Delete(FilePath(entity, key));
                return 204;
            }
            if (r.Method == "POST" && parts.Length == 5 && entity.Equals("BusinessAccount", StringComparison.OrdinalIgnoreCase) && parts[4].Equals("ConvertBusinessAccountToVendor", StringComparison.OrdinalIgnoreCase))
            {
                var key = (string)JObject.Parse(r.Body).SelectToken("entity.BusinessAccountID.value");
                JObject account = null;
                lock (_records) if (_records.TryGetValue("BusinessAccount", out var d) && key != null) d.TryGetValue(key, out account);
                if (account == null)
                {
                    reply = Error("PXException", "Business account '" + key + "' cannot be found in the system.");
                    return 422;
                }
                var vendor = new JObject { ["VendorID"] = new JObject { ["value"] = key }, ["VendorName"] = account["Name"]?.DeepClone() };
                return Put("Vendor", vendor, out reply) == 200 ? 204 : 500;
            }
            reply = new JObject { ["message"] = "No route for " + r.Method + " " + path }.ToString(Formatting.None);
            return 404;
        }

        /// <summary>Keeps the record under its key field's value, merging into one kept before under the same key.</summary>
        int Put(string entity, JObject record, out string reply)
        {
            if (!KeyFields.TryGetValue(entity, out var keyField))
            {
                reply = new JObject { ["message"] = "Entity " + entity + " is not served here." }.ToString(Formatting.None);
                return 404;
            }
            var key = (string)record.SelectToken(keyField + ".value");
            if (string.IsNullOrEmpty(key))
            {
                reply = Error("PXException", "'" + keyField + "' cannot be empty.");
                return 422;
            }
            JObject kept;
            lock (_records)
            {
                if (!_records.TryGetValue(entity, out var d)) _records[entity] = d = new Dictionary<string, JObject>();
                if (d.TryGetValue(key, out kept)) kept.Merge(record, new JsonMergeSettings { MergeArrayHandling = MergeArrayHandling.Replace });
                else { kept = (JObject)record.DeepClone(); kept["id"] = Guid.NewGuid().ToString(); d[key] = kept; }
            }
            if (_dataDir != null)
            {
                Directory.CreateDirectory(Path.Combine(_dataDir, entity));
                File.WriteAllText(FilePath(entity, key), kept.ToString(Formatting.Indented));
            }
            reply = kept.ToString(Formatting.None);
            return 200;
        }

        /// <summary>The file a kept record is written to: {Entity}/{key}.json in the data folder.</summary>
        string FilePath(string entity, string key) =>
            Path.Combine(_dataDir, entity, string.Concat(key.Select(c => Path.GetInvalidFileNameChars().Contains(c) ? '_' : c)) + ".json");

        public void Dispose() => _listener.Close();
    }
}
