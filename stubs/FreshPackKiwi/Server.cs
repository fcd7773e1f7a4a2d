// Stands in for the FreshPack RF web service (SOAP 1.1 over HTTP, namespace http://tempuri.org/, FreshPackRFSoap) as
// 011's FreshPackKiwiPalletImport calls it: GetFPMultiInventory(palletData, kiwiPlusPath, createdDateTime, marketer)
// answers the inventory records of that marketer kept since createdDateTime as the DataSet palletData (one table,
// a string column per field) and true, or false with errorMessage "No data found ..." when there are none. The
// records are what the packhouse side posted: POST <base>/inventory with a JSON array of records (fields such as
// recordtype, batchnumber, material, packiso, expiryiso, packrun, packid, grower, maturityarea and marketer) keeps
// each with the time it came ("created"); GET <base>/inventory lists them. With a data folder they are kept in
// inventory.json there for the next start. Other operations answer a SOAP fault naming them.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Serialization;
using Newtonsoft.Json.Linq;

namespace FreshPackKiwiStandIn
{
    public sealed class Server : IDisposable
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/", Ns = "http://tempuri.org/";
        readonly HttpListener _listener = new HttpListener();
        readonly string _dataFile;
        readonly JArray _inventory = new JArray();

        /// <summary>The service's address (url/FreshPackRF.asmx).</summary>
        public string Url { get; }
        /// <summary>Where the packhouse side posts its inventory records.</summary>
        public string InventoryUrl { get; }
        /// <summary>The operations called (SOAP operations by name, "POST inventory"), in order.</summary>
        public List<string> Log { get; } = new List<string>();

        /// <param name="url">e.g. http://127.0.0.1:8094 (port 0: any free port)</param>
        public Server(string url, string dataDir = null)
        {
            var uri = new Uri(url);
            int port = uri.Port;
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start(); port = ((IPEndPoint)probe.LocalEndpoint).Port; probe.Stop();
            }
            var root = uri.Scheme + "://" + uri.Host + ":" + port + "/";
            Url = root + "FreshPackRF.asmx";
            InventoryUrl = root + "inventory";
            if (dataDir != null)
            {
                Directory.CreateDirectory(dataDir);
                _dataFile = Path.Combine(dataDir, "inventory.json");
                if (File.Exists(_dataFile)) _inventory = JArray.Parse(File.ReadAllText(_dataFile));
            }
            _listener.Prefixes.Add(root);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>Keeps inventory records as a POST to InventoryUrl does; returns how many are kept in all.</summary>
        public int Keep(JArray records)
        {
            lock (_inventory)
            {
                foreach (JObject record in records)
                {
                    record["created"] = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss.fff");
                    _inventory.Add(record);
                }
                if (_dataFile != null) File.WriteAllText(_dataFile, _inventory.ToString());
                return _inventory.Count;
            }
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                string reply, type = "text/xml; charset=utf-8", name = ""; int status = 200;
                try
                {
                    string body;
                    using (var sr = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) body = sr.ReadToEnd();
                    if (ctx.Request.Url.AbsolutePath.TrimEnd('/').EndsWith("/inventory", StringComparison.OrdinalIgnoreCase))
                    {
                        type = "application/json";
                        name = ctx.Request.HttpMethod + " inventory";
                        if (ctx.Request.HttpMethod == "POST") reply = new JObject { ["kept"] = Keep(JArray.Parse(body)) }.ToString();
                        else lock (_inventory) reply = _inventory.ToString();
                    }
                    else
                    {
                        var call = XDocument.Parse(body).Root.Element(Soap + "Body").Elements().First();
                        name = call.Name.LocalName;
                        reply = Envelope(Handle(call));
                    }
                }
                catch (Exception ex)
                {
                    status = 500;
                    reply = Envelope(new XElement(Soap + "Fault", new XElement("faultcode", "soap:Client"), new XElement("faultstring", ex.Message)));
                }
                lock (Log) Log.Add(name);
                Console.WriteLine("{0} -> {1}", name, status);
                var bytes = Encoding.UTF8.GetBytes(reply);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = type;
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        static string Envelope(XElement content) =>
            new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", content))).ToString(SaveOptions.DisableFormatting);

        XElement Handle(XElement call)
        {
            string Arg(string name) => (string)call.Element(Ns + name) ?? "";
            if (call.Name.LocalName != "GetFPMultiInventory")
                throw new InvalidOperationException("Operation " + call.Name.LocalName + " is not served here.");
            var since = XmlConvert.ToDateTime(Arg("createdDateTime"), XmlDateTimeSerializationMode.Local);
            var marketer = Arg("marketer");
            List<JObject> records;
            lock (_inventory)
                records = _inventory.Cast<JObject>().Where(r => string.Equals((string)r["marketer"], marketer, StringComparison.OrdinalIgnoreCase)
                    && DateTime.Parse((string)r["created"]) > since).ToList();
            var response = new XElement(Ns + "GetFPMultiInventoryResponse", new XElement(Ns + "GetFPMultiInventoryResult", records.Count > 0));
            if (records.Count == 0)
            {
                response.Add(new XElement(Ns + "errorMessage", $"No data found for marketer {marketer} since {since:yyyy-MM-dd HH:mm:ss}"));
                return response;
            }
            // The records as a DataSet, written as the XmlSerializer writes one (schema, then diffgram).
            var data = new DataSet("NewDataSet");
            var table = data.Tables.Add("Inventory");
            foreach (var field in records.SelectMany(r => r.Properties().Select(p => p.Name)).Where(n => n != "marketer" && n != "created").Distinct())
                table.Columns.Add(field, typeof(string));
            foreach (var r in records)
                table.Rows.Add(table.Columns.Cast<DataColumn>().Select(c => (object)(string)r[c.ColumnName] ?? DBNull.Value).ToArray());
            var written = new XDocument();
            using (var w = written.CreateWriter()) new XmlSerializer(typeof(DataSet)).Serialize(w, data);
            response.Add(new XElement(Ns + "palletData", written.Root.Nodes()));
            return response;
        }

        public void Dispose() => _listener.Close();
    }
}
