// Stands in for the ALRATRA upload web service (SOAP 1.1 over HTTP, namespace http://alratra.example/) as 010's
// AlratraDataExport calls it through UploadServiceSoapClient: TestLogin(username, password) and
// UpdatePackhouseData(username, password, fileName, fileData): a known user's file is kept (under its name, and in
// the data folder when one is given) and the reply is true; an unknown user or an empty file gets false and errMsg.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace AlratraUploadStandIn
{
    public sealed class Server : IDisposable
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/", Ns = "http://alratra.example/";
        readonly HttpListener _listener = new HttpListener();
        readonly string _user, _password, _dataDir;
        readonly Dictionary<string, byte[]> _files = new Dictionary<string, byte[]>();

        public string Url { get; }
        /// <summary>The operations called, in order.</summary>
        public List<string> Log { get; } = new List<string>();

        /// <param name="url">e.g. http://127.0.0.1:8093 (port 0: any free port); the service answers at url/UploadService.asmx</param>
        public Server(string url, string user, string password, string dataDir = null)
        {
            _user = user; _password = password; _dataDir = dataDir;
            var uri = new Uri(url);
            int port = uri.Port;
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start(); port = ((IPEndPoint)probe.LocalEndpoint).Port; probe.Stop();
            }
            Url = uri.Scheme + "://" + uri.Host + ":" + port + "/UploadService.asmx";
            _listener.Prefixes.Add(uri.Scheme + "://" + uri.Host + ":" + port + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>The files kept, by name, as uploaded (the export sends them gzip-compressed).</summary>
        public Dictionary<string, byte[]> Files { get { lock (_files) return new Dictionary<string, byte[]>(_files); } }

        /// <summary>A kept file's text, uncompressed when it came compressed.</summary>
        public static string Text(byte[] data)
        {
            if (data.Length > 2 && data[0] == 0x1f && data[1] == 0x8b)
                using (var gz = new GZipStream(new MemoryStream(data), CompressionMode.Decompress))
                using (var sr = new StreamReader(gz)) return sr.ReadToEnd();
            return Encoding.UTF8.GetString(data);
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                string reply; int status = 200;
                try
                {
                    string body;
                    using (var sr = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) body = sr.ReadToEnd();
                    var call = XDocument.Parse(body).Root.Element(Soap + "Body").Elements().First();
                    lock (Log) Log.Add(call.Name.LocalName);
                    reply = Envelope(Handle(call));
                }
                catch (Exception ex)
                {
                    status = 500;
                    reply = Envelope(new XElement(Soap + "Fault", new XElement("faultcode", "soap:Client"), new XElement("faultstring", ex.Message)));
                }
                Console.WriteLine("{0} -> {1}", Log.LastOrDefault(), status);
                var bytes = Encoding.UTF8.GetBytes(reply);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "text/xml; charset=utf-8";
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
            bool known = Arg("username") == _user && Arg("password") == _password;
            switch (call.Name.LocalName)
            {
                case "TestLogin":
                    return new XElement(Ns + "TestLoginResponse", new XElement(Ns + "TestLoginResult", known));
                case "UpdatePackhouseData":
                    string error = null;
                    var data = Convert.FromBase64String(Arg("fileData"));
                    if (!known) error = "Login failed for user '" + Arg("username") + "'.";
                    else if (Arg("fileName") == "" || data.Length == 0) error = "No file was received.";
                    else
                    {
                        lock (_files) _files[Arg("fileName")] = data;
                        if (_dataDir != null)
                        {
                            Directory.CreateDirectory(_dataDir);
                            File.WriteAllText(Path.Combine(_dataDir, Path.GetFileName(Arg("fileName"))), Text(data));
                        }
                    }
                    var response = new XElement(Ns + "UpdatePackhouseDataResponse", new XElement(Ns + "UpdatePackhouseDataResult", error == null));
                    if (error != null) response.Add(new XElement(Ns + "errMsg", error));
                    return response;
                default:
                    throw new InvalidOperationException("Operation " + call.Name.LocalName + " is not served here.");
            }
        }

        public void Dispose() => _listener.Close();
    }
}
