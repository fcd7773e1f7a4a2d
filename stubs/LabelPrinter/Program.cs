// Stands in for a network label printer (a Datamax on the packing line, as 008's DataMaxPrinter drives it):
// LabelPrinter <address:port> <folder> listens on the address and writes each job it receives, the bytes of
// one connection, to a new file in the folder (label-0001.txt, ...). A status poll (SOH "A" CR) is answered
// "NNNNNNNN" CR (no flag set: ready) and is not part of the job.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace LabelPrinter
{
    public static class Program
    {
        private static int _jobs;

        public static int Main(string[] args)
        {
            if (args.Length != 2 || args[0].LastIndexOf(':') < 0)
            {
                Console.Error.WriteLine("usage: LabelPrinter <address:port> <folder>");
                return 2;
            }
            var colon = args[0].LastIndexOf(':');
            var listener = new TcpListener(IPAddress.Parse(args[0].Substring(0, colon)), int.Parse(args[0].Substring(colon + 1)));
            Directory.CreateDirectory(args[1]);
            _jobs = Directory.GetFiles(args[1], "label-*.txt").Length;
            listener.Start();
            Console.WriteLine("listening on " + listener.LocalEndpoint + ", jobs to " + Path.GetFullPath(args[1]));
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => Receive(client, args[1])) { IsBackground = true }.Start();
            }
        }

        private static void Receive(TcpClient client, string folder)
        {
            var job = new MemoryStream();
            using (client)
            using (var stream = client.GetStream())
            {
                var buffer = new byte[4096];
                int n;
                try
                {
                    while ((n = stream.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        for (var i = 0; i < n; i++)
                        {
                            if (buffer[i] == 1 && i + 2 < n && buffer[i + 1] == (byte)'A' && buffer[i + 2] == 13)
                            {
                                stream.Write(new byte[] { 78, 78, 78, 78, 78, 78, 78, 78, 13 }, 0, 9);
                                i += 2;
                            }
                            else
                            {
                                job.WriteByte(buffer[i]);
                            }
                        }
                    }
                }
                catch (IOException)
                {
                    // the sender closed the connection
                }
            }
            if (job.Length == 0) return;
            var file = Path.Combine(folder, string.Format("label-{0:0000}.txt", Interlocked.Increment(ref _jobs)));
            File.WriteAllBytes(file, job.ToArray());
            Console.WriteLine("job written to " + file);
        }
    }
}
