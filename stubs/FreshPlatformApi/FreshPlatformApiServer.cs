// Stand-in for the FreshPlatform quality API that 012's FreshPlatformRestClient calls (through 008's
// QualityManagerInterfaceFreshPlatform for 016's packrun reject analysis). Written from that client, which signs in
// to nothing (it sends no credentials), so neither does this:
//   GET  Quality/AssessmentTypes/GetAssessmentTypeByUser?includeDeleted=   {content: the kept assessment types}
//   GET  Quality/AssessmentTypeAttributeTypes/GetAssesmentTypeAttributeTypesByUser?...&assessmentTypeId=
//                                      {content: the kept attribute types of that assessment type}
//   POST Quality/AssessmentReport      {assessmentTypeId, facilityCode, attributes: [{attributeTypeId, attributeValue}]}:
//                                      {assessments: the kept assessments of that type and facility having any of the
//                                      given attribute values (all of them when none is given)}
// The platform's own records are files of its data folder, as the platform's users would have entered them:
// assessment-types.json [{assessmentTypeId, description, isDeleted}], attribute-types.json [{assessmentTypeId, ...}]
// and assessments.json [{assessmentTypeId, facilityCode, attributes: [{attributeTypeId, attributeValue}],
// findingTypeGroups: [...as the report answers them]}]. Any other route answers 404. The routes may sit under a path
// of the base url (the API url's own path is ignored, only the route's ending counts).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

namespace FreshPlatformApiStandIn
{
    public sealed class FreshPlatformApiServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly string _dataDir;

        /// <summary>Each request as "METHOD path?query" and its body, in arrival order.</summary>
        public readonly List<string[]> Requests = new List<string[]>();

        public FreshPlatformApiServer(string listenPrefix, string dataDir)
        {
            _dataDir = Path.GetFullPath(dataDir);
            Directory.CreateDirectory(_dataDir);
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
                catch (Exception ex) { Reply(ctx, 500, new JObject { ["message"] = ex.Message }); }
            }
        }

        private void Answer(HttpListenerContext ctx)
        {
            var req = ctx.Request;
            var body = new StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd();
            lock (Requests) Requests.Add(new[] { req.HttpMethod + " " + req.Url.PathAndQuery, body });
            var route = req.Url.AbsolutePath.TrimEnd('/');

            if (req.HttpMethod == "GET" && route.EndsWith("/Quality/AssessmentTypes/GetAssessmentTypeByUser", StringComparison.OrdinalIgnoreCase))
            {
                var includeDeleted = string.Equals(req.QueryString["includeDeleted"], "true", StringComparison.OrdinalIgnoreCase);
                Reply(ctx, 200, new JObject { ["content"] = new JArray(Kept("assessment-types.json").Where(t => includeDeleted || (bool?)t["isDeleted"] != true)) });
            }
            else if (req.HttpMethod == "GET" && route.EndsWith("/Quality/AssessmentTypeAttributeTypes/GetAssesmentTypeAttributeTypesByUser", StringComparison.OrdinalIgnoreCase))
            {
                var typeId = req.QueryString["assessmentTypeId"];
                Reply(ctx, 200, new JObject { ["content"] = new JArray(Kept("attribute-types.json").Where(t => (string)t["assessmentTypeId"] == typeId)) });
            }
            else if (req.HttpMethod == "POST" && route.EndsWith("/Quality/AssessmentReport", StringComparison.OrdinalIgnoreCase))
            {
                var query = JObject.Parse(body);
                var wanted = (query["attributes"] as JArray ?? new JArray())
                    .Select(a => (string)a["attributeTypeId"] + "=" + (string)a["attributeValue"]).ToList();
                var found = Kept("assessments.json").Where(a =>
                    (int)a["assessmentTypeId"] == (int)query["assessmentTypeId"]
                    && (string.IsNullOrEmpty((string)query["facilityCode"]) || (string)a["facilityCode"] == (string)query["facilityCode"])
                    && (wanted.Count == 0 || (a["attributes"] as JArray ?? new JArray())
                        .Any(x => wanted.Contains((string)x["attributeTypeId"] + "=" + (string)x["attributeValue"]))));
                Reply(ctx, 200, new JObject { ["assessments"] = new JArray(found) });
            }
            else
            {
                Reply(ctx, 404, new JObject { ["message"] = req.HttpMethod + " " + route + " is no route of the platform" });
            }
        }

        private IEnumerable<JToken> Kept(string file)
        {
            var path = Path.Combine(_dataDir, file);
            return File.Exists(path) ? JArray.Parse(File.ReadAllText(path)) : new JArray();
        }

        private static void Reply(HttpListenerContext ctx, int status, JObject json)
        {
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json";
            var bytes = Encoding.UTF8.GetBytes(json.ToString());
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        public void Dispose() => _listener.Close();
    }
}
