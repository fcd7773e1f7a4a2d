// Stands in for Business Central's web API as 010's BusinessCentralExport (Bc… exports) and 011's BCImport and
// PackagingReceiptImport call it, and for the token endpoint they sign in at:
//   POST /token (form client_id, client_secret, grant_type=client_credentials): a bearer token for the client it knows;
//   under any path, /companies(name ='X')/{set}: POST keeps a record (with a new id) in that company's set and gives it
//   back, GET lists the set as {"value": [...]}, with $filter of "field eq 'text'" terms joined by "and".
// A record posted to integrationTransactions is processed as the exports expect: its payload must be a JSON document
// with a documentNumber (or lines) and its "response" tells the errors found as {"errors": [...]}.
// Every API call needs a token that this server issued.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BusinessCentralStandIn
{
    /// <summary>One request as it came in: method, path with query, Authorization header, body.</summary>
    public sealed class Request
    {
        public string Method, Path, Authorization, Body;
        public override string ToString() => Method + " " + Uri.UnescapeDataString(Path);
    }

    public sealed class Server : IDisposable
    {
        readonly HttpListener _listener = new HttpListener();
        readonly string _clientId, _clientSecret;
        readonly HashSet<string> _tokens = new HashSet<string>();
        readonly Dictionary<string, List<JObject>> _sets = new Dictionary<string, List<JObject>>(StringComparer.OrdinalIgnoreCase);

        public string Url { get; }
        /// <summary>Where the clients ask for a token (the MicrosoftURL setting).</summary>
        public string TokenUrl => Url + "/token";
        /// <summary>The API's base (the BusinessCentralAPIURL / BusinessCentralTransactionAPIURL settings).</summary>
        public string ApiUrl => Url + "/api/v2.0/";
        public List<Request> Log { get; } = new List<Request>();

        /// <param name="url">e.g. http://127.0.0.1:8092 (port 0: any free port)</param>
        public Server(string url, string clientId, string clientSecret)
        {
            _clientId = clientId; _clientSecret = clientSecret;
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

        /// <summary>The records kept in a company's set, in the order posted.</summary>
        public List<JObject> Records(string company, string set)
        {
            lock (_sets) return _sets.TryGetValue(company + "/" + set, out var l) ? l.ToList() : new List<JObject>();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                var rq = ctx.Request;
                var r = new Request { Method = rq.HttpMethod, Path = rq.RawUrl, Authorization = rq.Headers["Authorization"] };
                using (var sr = new StreamReader(rq.InputStream, Encoding.UTF8)) r.Body = sr.ReadToEnd();
                lock (Log) Log.Add(r);
                int status; string reply;
                try { status = Handle(r, out reply); }
                catch (Exception ex) { status = 400; reply = Error("BadRequest", ex.Message); }
                Console.WriteLine("{0} -> {1}", r, status);
                ctx.Response.StatusCode = status;
                var bytes = Encoding.UTF8.GetBytes(reply ?? "");
                ctx.Response.ContentType = "application/json";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        static string Error(string code, string message) =>
            new JObject { ["error"] = new JObject { ["code"] = code, ["message"] = message } }.ToString(Formatting.None);

        static readonly Regex SetPath = new Regex(@"/companies\(name\s*=\s*'(?<company>[^']*)'\)/(?<set>[A-Za-z0-9_]+)$", RegexOptions.IgnoreCase);
        static readonly Regex FilterTerm = new Regex(@"^\(*\s*(?<field>[A-Za-z0-9_]+)\s+eq\s+'(?<value>(?:[^']|'')*)'\s*\)*$", RegexOptions.IgnoreCase);

        int Handle(Request r, out string reply)
        {
            var parts = r.Path.Split(new[] { '?' }, 2);
            var path = Uri.UnescapeDataString(parts[0]).TrimEnd('/');
            var query = HttpUtility.ParseQueryString(parts.Length > 1 ? parts[1] : "");
            if (path.Equals("/token", StringComparison.OrdinalIgnoreCase) && r.Method == "POST")
            {
                var form = HttpUtility.ParseQueryString(r.Body);
                if (form["grant_type"] != "client_credentials" || form["client_id"] != _clientId || form["client_secret"] != _clientSecret)
                {
                    reply = new JObject { ["error"] = "invalid_client", ["error_description"] = "The client id or secret is not known here." }.ToString(Formatting.None);
                    return 401;
                }
                var token = Guid.NewGuid().ToString("N");
                lock (_tokens) _tokens.Add(token);
                reply = new JObject { ["token_type"] = "Bearer", ["expires_in"] = 3599, ["ext_expires_in"] = 3599, ["access_token"] = token }.ToString(Formatting.None);
                return 200;
            }
            var auth = r.Authorization ?? "";
            bool known;
            lock (_tokens) known = auth.StartsWith("Bearer ") && _tokens.Contains(auth.Substring(7));
            if (!known)
            {
                reply = Error("Authentication_InvalidCredentials", "The credentials provided are incorrect.");
                return 401;
            }
            var m = SetPath.Match(path);
            if (!m.Success)
            {
                reply = Error("BadRequest_NotFound", "No resource at " + path + ".");
                return 404;
            }
            var key = m.Groups["company"].Value + "/" + m.Groups["set"].Value;
            if (r.Method == "GET")
            {
                IEnumerable<JObject> rows = Records(m.Groups["company"].Value, m.Groups["set"].Value);
                var filter = query["$filter"];
                if (!string.IsNullOrEmpty(filter))
                    foreach (var term in Regex.Split(filter, @"\s+and\s+", RegexOptions.IgnoreCase))
                    {
                        var t = FilterTerm.Match(term.Trim());
                        if (!t.Success) { reply = Error("BadRequest", "Filter not understood here: " + term); return 400; }
                        string field = t.Groups["field"].Value, value = t.Groups["value"].Value.Replace("''", "'");
                        rows = rows.Where(o => string.Equals((string)o.GetValue(field, StringComparison.OrdinalIgnoreCase), value, StringComparison.OrdinalIgnoreCase));
                    }
                reply = new JObject { ["value"] = new JArray(rows) }.ToString(Formatting.None);
                return 200;
            }
            if (r.Method == "POST")
            {
                var record = JObject.Parse(r.Body);
                record["id"] = Guid.NewGuid().ToString();
                if (m.Groups["set"].Value.Equals("integrationTransactions", StringComparison.OrdinalIgnoreCase))
                    record["response"] = new JObject { ["errors"] = new JArray(Process(record)) }.ToString(Formatting.None);
                lock (_sets)
                {
                    if (!_sets.TryGetValue(key, out var l)) _sets[key] = l = new List<JObject>();
                    l.Add(record);
                }
                reply = record.ToString(Formatting.None);
                return 201;
            }
            reply = Error("BadRequest_MethodNotAllowed", r.Method + " is not served here.");
            return 405;
        }

        /// <summary>The errors an integration transaction's payload has: it must be a JSON document of the named type.</summary>
        static IEnumerable<string> Process(JObject transaction)
        {
            if (string.IsNullOrEmpty((string)transaction["type"])) return new[] { "The transaction has no type." };
            JToken payload;
            try { payload = JToken.Parse((string)transaction["payload"] ?? ""); }
            catch (JsonException ex) { return new[] { "The payload is not a JSON document: " + ex.Message }; }
            if (payload.Type != JTokenType.Object && payload.Type != JTokenType.Array) return new[] { "The payload is not a JSON document." };
            return new string[0];
        }

        public void Dispose() => _listener.Close();
    }
}
