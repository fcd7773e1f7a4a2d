// Part of the stand-in for Microsoft SQL Server: a TDS listener that Mono's System.Data.SqlClient
// talks to, handing each statement to MariaDB (through MySqlConnector) after turning T-SQL into
// MariaDB SQL.
//
// Settings (command line, else environment):
//   --listen  address:port   (SQLSTANDIN_LISTEN,  default 127.0.0.1:1433)
//   --mariadb "conn string"  (SQLSTANDIN_MARIADB, default Server=127.0.0.1;Port=3307;User ID=root)
//   --dump    "command"      (SQLSTANDIN_DUMP,    default mariadb-dump) used by BACKUP DATABASE
//
// Name mapping: a SQL Server catalog (Initial Catalog, CREATE DATABASE) and one of its schemas
// ([dbo], [Core], ...) make one MariaDB database named "<catalog>$<schema>" (lower case, since
// lower_case_table_names=1), e.g. [TestDb].[Core].[AppUser] is `testdb$core`.`appuser`. A catalog
// exists while its "<catalog>$dbo" database exists; a login to a catalog that does not exist yet
// creates it (as a DBA would have done before the program first runs).
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    internal static class Program
    {
        internal static string MariaDb;
        internal static string DumpCommand;

        private static string Setting(string[] args, string name, string env, string fallback)
        {
            for (int i = 0; i + 1 < args.Length; i++)
                if (args[i] == name) return args[i + 1];
            return Environment.GetEnvironmentVariable(env) ?? fallback;
        }

        private static int Main(string[] args)
        {
            string listen = Setting(args, "--listen", "SQLSTANDIN_LISTEN", "127.0.0.1:1433");
            MariaDb = Setting(args, "--mariadb", "SQLSTANDIN_MARIADB", "Server=127.0.0.1;Port=3307;User ID=root");
            MariaDb += ";Pooling=false;AllowUserVariables=true;DefaultCommandTimeout=0;CharacterSet=utf8mb4";
            DumpCommand = Setting(args, "--dump", "SQLSTANDIN_DUMP", "mariadb-dump");
            int colon = listen.LastIndexOf(':');
            var listener = new TcpListener(IPAddress.Parse(listen.Substring(0, colon)), int.Parse(listen.Substring(colon + 1)));
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on " + listen);
            int spid = 50;
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var session = new Session(client, Interlocked.Increment(ref spid));
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }
    }
}
