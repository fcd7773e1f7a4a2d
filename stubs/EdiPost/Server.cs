// Stands in for the EDI receivers that 010's exports POST their XML to: the Norrero freight manifest
// (NorreroEdiExport through XmlFileWriterBase.SubmitFileHttp, the Norrero freight EDI format's url, user and password) and
// the TrueCommerce ASN (TrueCommerceASNExport, the TrueCommerce EDI format's url). Each POST's body is kept, in order (and in
// the data folder as post-NNNN.xml when one is given), and answered 200 with <Response OK="true"/>; a request that is not
// a POST or has an empty body gets 400.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;

namespace EdiPostStandIn
{
    public sealed class Server : IDisposable
    {
        readonly HttpListener _listener = new HttpListener();
        readonly string _dataDir;
        readonly List<string> _posts = new List<string>();

        /// <summary>The address the exports post to.</summary>
        public string Url { get; }

        /// <param name="url">e.g. http://127.0.0.1:8096 (port 0: any free port)</param>
        public Server(string url, string dataDir = null)
        {
            _dataDir = dataDir;
            if (_dataDir != null) Directory.CreateDirectory(_dataDir);
            var uri = new Uri(url);
            int port = uri.Port;
            if (port == 0)
            {
                var probe = new System.Net.Sockets.TcpListener(IPAddress.Loopback, 0);
                probe.Start(); port = ((IPEndPoint)probe.LocalEndpoint).Port; probe.Stop();
            }
            Url = uri.Scheme + "://" + uri.Host + ":" + port + "/";
            _listener.Prefixes.Add(Url);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        /// <summary>The bodies posted, in order.</summary>
        public List<string> Posts { get { lock (_posts) return new List<string>(_posts); } }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = _listener.GetContext(); } catch { return; }
                string body;
                using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) body = reader.ReadToEnd();
                int status = 400;
                string answer = "<Response OK=\"false\">POST an EDI document</Response>";
                if (ctx.Request.HttpMethod == "POST" && body.Length > 0)
                {
                    int number;
                    lock (_posts) { _posts.Add(body); number = _posts.Count; }
                    if (_dataDir != null) File.WriteAllText(Path.Combine(_dataDir, $"post-{number:0000}.xml"), body);
                    Console.WriteLine($"{ctx.Request.Url.AbsolutePath}: {body.Length} characters");
                    status = 200;
                    answer = "<Response OK=\"true\"/>";
                }
                var bytes = Encoding.UTF8.GetBytes(answer);
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "text/xml";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
