// Stand-in for the GardeLin/FPM web API (the sales web service that 006's WebApiCommunicationHelper signs in to and
// that the GardeLin exports and imports of 010 and 011 post to and fetch from). Written from those callers:
//   POST security/apikey               issues a key and its secret (no sign-in, as CreateApiKey calls it);
//   GET  security/apikey[/id]          the issued keys;
//   POST security/token                {Signature, ApiKeyUserId}: the signature must be the base64 HMAC-SHA512 of the
//                                      key id under the key's base64 secret, else 401; answers {Token, Expiration};
//   any other route                    needs "Authorization: Basic base64(key:token)" of an unexpired token, else 401;
//   POST/PATCH requests/WebApiRequest/{site}[/{reference}]
//                                      keeps the request under its site and Reference (PATCH only of a kept one, else 404);
//   GET  requests/WebApiRequest/{site}[?type=&status=]  the site's kept requests; .../{site}/{reference} one of them;
//   POST any other route               keeps the body under the route; packSummary answers with what it kept;
//   GET  any route                     what was last posted there, else 404.
// Everything kept is a file under the data folder (<route>.json), so what one run posts the next run serves.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GardeLinWebApiStandIn
{
    public sealed class GardeLinWebApiServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _dataDir;
        private readonly Dictionary<string, Tuple<string, DateTime>> _tokens = new Dictionary<string, Tuple<string, DateTime>>();
        private readonly object _lock = new object();

        /// <summary>Each request as "METHOD path?query", its Authorization header and its body, in arrival order.</summary>
        public readonly List<string[]> Requests = new List<string[]>();

        /// <summary>How long an issued token lasts (a negative span issues tokens that have already expired).</summary>
        public TimeSpan TokenLifetime { get; set; } = TimeSpan.FromHours(1);

        public GardeLinWebApiServer(string listenPrefix, string dataDir)
        {
            _dataDir = Path.GetFullPath(dataDir);
            Directory.CreateDirectory(_dataDir);
            _listener.Prefixes.Add(listenPrefix.EndsWith("/") ? listenPrefix : listenPrefix + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>Issues a new key as POST security/apikey does; returns {Description, ApiKeyId, Secret}.</summary>
        public JObject AddKey(string description)
        {
            var key = new JObject
            {
                ["Description"] = description,
                ["ApiKeyId"] = Guid.NewGuid().ToString("N"),
                ["Secret"] = Convert.ToBase64String(Guid.NewGuid().ToByteArray().Concat(Guid.NewGuid().ToByteArray()).ToArray())
            };
            Write("security/apikey/" + key["ApiKeyId"], key.ToString());
            return key;
        }

        /// <summary>The first key kept in the data folder, or Nothing.</summary>
        public JObject FirstKey()
        {
            var keys = List("security/apikey", new System.Collections.Specialized.NameValueCollection());
            return keys == null ? null : (JObject)JArray.Parse(keys).FirstOrDefault();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                try { Answer(ctx); }
                catch (Exception ex) { Reply(ctx, 500, Message(ex.Message)); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var req = ctx.Request;
            var body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            var auth = req.Headers["Authorization"];
            lock (_lock) Requests.Add(new[] { req.HttpMethod + " " + req.Url.PathAndQuery, auth, body });
            var route = req.Url.AbsolutePath.Trim('/');
            var lower = route.ToLowerInvariant();

            if (lower.EndsWith("security/token") && req.HttpMethod == "POST") { SignIn(ctx, body); return; }
            if (lower.EndsWith("security/apikey") && req.HttpMethod == "POST")
            {
                var asked = JObject.Parse(body);
                Reply(ctx, 200, AddKey((string)asked["Description"]).ToString());
                return;
            }
            var refusal = CheckToken(auth);
            if (refusal != null) { Reply(ctx, 401, Message(refusal)); return; }

            var request = lower.IndexOf("requests/webapirequest/", StringComparison.Ordinal);
            if (request >= 0 && (req.HttpMethod == "POST" || req.HttpMethod == "PATCH"))
            {
                var parts = route.Substring(request).Split('/');
                var site = parts[2];
                var reference = parts.Length > 3 ? parts[3] : (string)JObject.Parse(body)["Reference"];
                var at = route.Substring(0, request) + "requests/WebApiRequest/" + site + "/" + reference;
                if (req.HttpMethod == "PATCH" && Read(at) == null) { Reply(ctx, 404, Message($"Request {reference} of site {site} not found")); return; }
                Write(at, body);
                Reply(ctx, 200, "");
                return;
            }

            switch (req.HttpMethod)
            {
                case "POST":
                case "PATCH":
                    Write(route, body);
                    Reply(ctx, 200, lower.EndsWith("packsummary/packsummary") ? body : "");
                    break;
                case "DELETE":
                    var file = FileOf(route);
                    if (!File.Exists(file)) { Reply(ctx, 404, Message(route + " not found")); break; }
                    File.Delete(file);
                    Reply(ctx, 200, "");
                    break;
                default:
                    var kept = Read(route) ?? List(route, req.QueryString);
                    if (kept == null) Reply(ctx, 404, Message(route + " not found"));
                    else Reply(ctx, 200, kept);
                    break;
            }
        }

        private void SignIn(HttpListenerContext ctx, string body)
        {
            var asked = JObject.Parse(body);
            var keyId = (string)asked["ApiKeyUserId"] ?? "";
            var key = Read("security/apikey/" + keyId);
            var secret = key == null ? null : (string)JObject.Parse(key)["Secret"];
            string expected = null;
            if (secret != null)
                using (var hmac = new HMACSHA512(Convert.FromBase64String(secret)))
                    expected = Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes(keyId)));
            if (expected == null || expected != (string)asked["Signature"])
            {
                Reply(ctx, 401, Message("Invalid signature for API key " + keyId));
                return;
            }
            var token = Guid.NewGuid().ToString("N");
            var expires = DateTime.Now.Add(TokenLifetime);
            lock (_lock) _tokens[token] = Tuple.Create(keyId, expires);
            Reply(ctx, 200, new JObject { ["Token"] = token, ["Expiration"] = expires.ToString("s") }.ToString());
        }

        /// <summary>Nothing when the Basic header names a key and its unexpired token, else the reason.</summary>
        private string CheckToken(string auth)
        {
            if (auth == null || !auth.StartsWith("Basic ")) return "Sign in first: no Basic key:token";
            var pair = Encoding.UTF8.GetString(Convert.FromBase64String(auth.Substring(6))).Split(new[] { ':' }, 2);
            Tuple<string, DateTime> token;
            lock (_lock)
                if (pair.Length < 2 || !_tokens.TryGetValue(pair[1], out token) || token.Item1 != pair[0]) return "Unknown token";
            return token.Item2 < DateTime.Now ? "Token expired" : null;
        }

        private string FileOf(string route) =>
            Path.Combine(_dataDir, string.Join(Path.DirectorySeparatorChar.ToString(),
                route.ToLowerInvariant().Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries).Select(s => s.Replace("..", "_")))) + ".json";

        private string Read(string route)
        {
            var file = FileOf(route);
            lock (_lock) return File.Exists(file) ? File.ReadAllText(file) : null;
        }

        private void Write(string route, string json)
        {
            var file = FileOf(route);
            lock (_lock)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                File.WriteAllText(file, json);
            }
        }

        /// <summary>The objects kept under a route as an array, filtered by the query's name=value pairs; Nothing if none were kept.</summary>
        private string List(string route, System.Collections.Specialized.NameValueCollection query)
        {
            var dir = FileOf(route);
            dir = dir.Substring(0, dir.Length - ".json".Length);
            if (!Directory.Exists(dir)) return null;
            var items = new JArray();
            lock (_lock)
                foreach (var file in Directory.GetFiles(dir, "*.json").OrderBy(f => f))
                {
                    var item = JToken.Parse(File.ReadAllText(file));
                    if (item is JObject o && query.AllKeys.Where(k => k != null).All(k =>
                            o.Properties().FirstOrDefault(p => string.Equals(p.Name, k, StringComparison.OrdinalIgnoreCase)) is JProperty p
                            ? string.Equals((string)p.Value, query[k], StringComparison.OrdinalIgnoreCase) : true))
                        items.Add(item);
                }
            return items.ToString();
        }

        private static string Message(string text) => new JObject { ["Message"] = text }.ToString();

        private static void Reply(HttpListenerContext ctx, int status, string json)
        {
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json";
            var bytes = Encoding.UTF8.GetBytes(json);
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose() => _listener.Close();
    }
}
