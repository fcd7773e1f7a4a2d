// Starts the GardeLin data sync stand-in (DataSyncService.cs) until it is stopped (Ctrl-C, kill):
// GardeLinDataSyncStandIn.exe [--listen http://127.0.0.1:8095] [--data dir]
using System;
using System.Threading;

namespace GardeLinDataSyncStandIn
{
    static class Program
    {
        static int Main(string[] args)
        {
            string Arg(string name, string dflt)
            {
                int i = Array.IndexOf(args, name);
                return i >= 0 && i + 1 < args.Length ? args[i + 1] : dflt;
            }
            using (var host = new DataSyncHost(Arg("--listen", "http://127.0.0.1:8095"), Arg("--data", null)))
            {
                Console.WriteLine("GardeLin data sync stand-in on " + host.Url);
                var stop = new ManualResetEvent(false);
                Console.CancelKeyPress += (s, e) => { e.Cancel = true; stop.Set(); };
                stop.WaitOne();
            }
            return 0;
        }
    }
}
