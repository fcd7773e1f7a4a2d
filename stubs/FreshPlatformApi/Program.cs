// Stand-in for the FreshPlatform quality API: starts FreshPlatformApiServer.
//   FreshPlatformApiStandIn --listen http://127.0.0.1:8815/ --data <folder>
using System;
using System.Threading;

namespace FreshPlatformApiStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string listen = "http://127.0.0.1:8815/", data = "freshplatform-data";
            for (var i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--listen": listen = args[i + 1]; break;
                    case "--data": data = args[i + 1]; break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
                }
            }
            using (new FreshPlatformApiServer(listen, data))
            {
                Console.WriteLine("FreshPlatform API stand-in on " + listen + ", data in " + data);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
