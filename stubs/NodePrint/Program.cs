// Stand-in for the cloud print service: starts NodePrintServer and prints its master key (AppRegistry's
// NodePrintMasterApiKey, with which the settings screen creates the site's key).
//   NodePrintStandIn --listen http://127.0.0.1:8816/ --data <folder>
using System;
using System.Threading;

namespace NodePrintStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string listen = "http://127.0.0.1:8816/", data = "nodeprint-data";
            for (var i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--listen": listen = args[i + 1]; break;
                    case "--data": data = args[i + 1]; break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
                }
            }
            using (var server = new NodePrintServer(listen, data))
            {
                Console.WriteLine("cloud print stand-in on " + listen + ", data in " + data);
                Console.WriteLine("master key " + server.MasterKey);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
