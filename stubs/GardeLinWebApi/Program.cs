// Stand-in for the GardeLin/FPM web API: starts GardeLinWebApiServer.
//   GardeLinWebApiStandIn --listen http://127.0.0.1:8814/ --data <folder>
// Prints the first key kept in the data folder, issuing one when there is none (a GardeLinApiConnection row takes
// its id and secret as GardeLinApiKey and GardeLinApiKeySecret).
using System;
using System.Threading;

namespace GardeLinWebApiStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            string listen = "http://127.0.0.1:8814/", data = "gardelin-data";
            for (var i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--listen": listen = args[i + 1]; break;
                    case "--data": data = args[i + 1]; break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
                }
            }
            using (var server = new GardeLinWebApiServer(listen, data))
            {
                var issued = server.FirstKey() ?? server.AddKey("issued at start");
                Console.WriteLine($"key {issued["ApiKeyId"]} secret {issued["Secret"]}");
                Console.WriteLine("GardeLin web API stand-in on " + listen + "api, data in " + data);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
