// Stand-in for a packing station's TCP label printer (Datamax, JWE, StarNet): a TCP listener that takes
// what the label printing code sends and writes each job to a file of its own in a folder.
//
// Usage: LabelPrinterStandIn.exe <address:port> <folder>
// A job is what one connection sends until it closes or falls silent for half a second; the file is
// <folder>/job-NNNN.txt, numbered from 1 in the order the jobs end, and a line on standard output names it.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace LabelPrinterStandIn
{
    static class Program
    {
        static string _folder;
        static int _jobs;

        static int Main(string[] args)
        {
            if (args.Length != 2 || args[0].LastIndexOf(':') < 0)
            {
                Console.Error.WriteLine("usage: LabelPrinterStandIn.exe <address:port> <folder>");
                return 2;
            }
            int colon = args[0].LastIndexOf(':');
            var listener = new TcpListener(IPAddress.Parse(args[0].Substring(0, colon)), int.Parse(args[0].Substring(colon + 1)));
            _folder = Path.GetFullPath(args[1]);
            Directory.CreateDirectory(_folder);
            listener.Start();
            Console.WriteLine("label printer stand-in listening on " + args[0] + ", jobs to " + _folder);
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Serve(TcpClient client)
        {
            using (client)
            {
                var stream = client.GetStream();
                client.ReceiveTimeout = 500;
                var job = new MemoryStream();
                var buffer = new byte[8192];
                while (true)
                {
                    int read;
                    try { read = stream.Read(buffer, 0, buffer.Length); }
                    catch (IOException) { read = -1; }
                    if (read > 0) { job.Write(buffer, 0, read); continue; }
                    if (job.Length > 0) { Write(job.ToArray()); job.SetLength(0); }
                    if (read == 0 || !client.Connected) return;
                }
            }
        }

        static void Write(byte[] job)
        {
            string path = Path.Combine(_folder, string.Format("job-{0:D4}.txt", Interlocked.Increment(ref _jobs)));
            File.WriteAllBytes(path, job);
            Console.WriteLine("job of " + job.Length + " bytes: " + path);
        }
    }
}
