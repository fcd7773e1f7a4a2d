// Stand-in for the cloud print service that 019's NodePrintWorker calls (016's tax invoices, truck load reports and
// labels go to cloud printers through it; 021's NodePrintSettingsControl manages the site's key). Written from that
// client. Every request signs in with basic authentication, an API key as user name (the password is empty):
//   POST printjobs                   with the master key or a key made below, else 401; {printerId, title, contentType:
//                                    "pdf_base64", content, source}: without a printerId or base64 content (or of another
//                                    contentType) 400; otherwise the PDF is written to the data folder as <jobId>-printer<printerId>.pdf
//                                    and the answer is the new job id (a JSON number);
//   GET  account/apikey/{description}  with the master key, else 401, for the child account that the header
//                                    X-Child-Account-By-Email names (400 without it): that account's key of that
//                                    description as a JSON string, 404 when it has none;
//   POST account/apikey/{description}  likewise: creates a new key of that description on the child account and answers
//                                    it as a JSON string; from then on print jobs are accepted with it.
// Keys are files of the data folder: master-key (made at the first start, printed by Program) and apikeys.json
// [{key, account, description}]. Any other route answers 404. The routes may sit under a path of the base url (only
// the route's ending counts).
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace NodePrintStandIn
{
    public sealed class NodePrintServer : IDisposable
    {
        private const string ApiKeyRoute = "/account/apikey/";
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _dataDir;

        /// <summary>The account's master key, kept in the data folder's master-key file.</summary>
        public string MasterKey { get; }

        public NodePrintServer(string listenPrefix, string dataDir)
        {
            _dataDir = Path.GetFullPath(dataDir);
            Directory.CreateDirectory(_dataDir);
            var masterFile = Path.Combine(_dataDir, "master-key");
            if (!File.Exists(masterFile)) File.WriteAllText(masterFile, NewKey());
            MasterKey = File.ReadAllText(masterFile).Trim();
            _listener.Prefixes.Add(listenPrefix.EndsWith("/") ? listenPrefix : listenPrefix + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                try { Answer(ctx); }
                catch (Exception ex)
                {
                    // The listener may have answered already (Mono answers a POST without Content-Length 411 itself).
                    try { Reply(ctx, 500, new JObject { ["message"] = ex.Message }); } catch (ObjectDisposedException) { }
                }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var req = ctx.Request;
            var body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            var route = req.Url.AbsolutePath.TrimEnd('/');
            var key = BasicUser(req.Headers["Authorization"]);
            var keys = Keys();
            var at = route.IndexOf(ApiKeyRoute, StringComparison.OrdinalIgnoreCase);

            if (req.HttpMethod == "POST" && route.EndsWith("/printjobs", StringComparison.OrdinalIgnoreCase))
            {
                if (key == null || (key != MasterKey && !keys.Any(k => (string)k["key"] == key)))
                {
                    Reply(ctx, 401, new JObject { ["message"] = "API key not found" });
                    return;
                }
                JObject job;
                try { job = JObject.Parse(body); } catch (JsonReaderException) { job = new JObject(); }
                int printerId;
                byte[] pdf = null;
                if (!int.TryParse((string)job["printerId"], out printerId) || printerId <= 0
                    || (string)job["contentType"] != "pdf_base64" || string.IsNullOrEmpty((string)job["content"])
                    || (pdf = FromBase64((string)job["content"])) == null)
                {
                    Reply(ctx, 400, new JObject { ["message"] = "a print job needs a printerId and pdf_base64 content" });
                    return;
                }
                var jobId = Directory.GetFiles(_dataDir, "*-printer*.pdf")
                    .Select(f => int.Parse(Path.GetFileName(f).Split('-')[0])).DefaultIfEmpty(0).Max() + 1;
                File.WriteAllBytes(Path.Combine(_dataDir, $"{jobId}-printer{printerId}.pdf"), pdf);
                Reply(ctx, 201, new JValue(jobId));
            }
            else if ((req.HttpMethod == "GET" || req.HttpMethod == "POST") && at >= 0 && at + ApiKeyRoute.Length < route.Length)
            {
                var description = Uri.UnescapeDataString(route.Substring(at + ApiKeyRoute.Length));
                var account = req.Headers["X-Child-Account-By-Email"];
                if (key != MasterKey)
                    Reply(ctx, 401, new JObject { ["message"] = "API key not found" });
                else if (string.IsNullOrEmpty(account))
                    Reply(ctx, 400, new JObject { ["message"] = "X-Child-Account-By-Email names no child account" });
                else if (req.HttpMethod == "GET")
                {
                    var kept = keys.LastOrDefault(k => (string)k["account"] == account && (string)k["description"] == description);
                    if (kept == null) Reply(ctx, 404, new JObject { ["message"] = $"no API key {description} on {account}" });
                    else Reply(ctx, 200, new JValue((string)kept["key"]));
                }
                else
                {
                    var created = NewKey();
                    keys.Add(new JObject { ["key"] = created, ["account"] = account, ["description"] = description });
                    File.WriteAllText(Path.Combine(_dataDir, "apikeys.json"), keys.ToString());
                    Reply(ctx, 200, new JValue(created));
                }
            }
            else
            {
                Reply(ctx, 404, new JObject { ["message"] = req.HttpMethod + " " + route + " is no route of the service" });
            }
        }

        private JArray Keys()
        {
            var path = Path.Combine(_dataDir, "apikeys.json");
            return File.Exists(path) ? JArray.Parse(File.ReadAllText(path)) : new JArray();
        }

        private static string NewKey() => Guid.NewGuid().ToString("N");

        /// <summary>The user name of a basic Authorization header (the API key), or null.</summary>
        private static string BasicUser(string header)
        {
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase)) return null;
            var decoded = FromBase64(header.Substring(6).Trim());
            if (decoded == null) return null;
            var user = Encoding.UTF8.GetString(decoded).Split(':')[0];
            return user.Length == 0 ? null : user;
        }

        private static byte[] FromBase64(string text)
        {
            try { return Convert.FromBase64String(text); } catch (FormatException) { return null; }
        }

        private static void Reply(HttpListenerContext ctx, int status, JToken json)
        {
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json";
            var bytes = Encoding.UTF8.GetBytes(json.ToString(Formatting.None));
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose() => _listener.Close();
    }
}
