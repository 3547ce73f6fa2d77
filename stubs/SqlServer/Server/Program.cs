// SQL Server stand-in (see README, "Stand-ins"): the TDS front end's program. It listens on 127.0.0.1
// and serves each client connection on its own thread with a session of the T-SQL engine (PgEngine).
// Usage: SqlServer [--port N] [--pg "<Npgsql connection string>"] [--init <schema.sql> --database <name>]
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    internal static class Program
    {
        static int Main(string[] args)
        {
            int port = 1433;
            string pg = Environment.GetEnvironmentVariable("SQLSERVER_PG"), init = null, database = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--pg": pg = args[i + 1]; break;
                    case "--init": init = args[i + 1]; break;
                    case "--database": database = args[i + 1]; break;
                    default: return Usage();
                }
            }
            if (args.Length % 2 != 0 || string.IsNullOrEmpty(pg) || (init != null && database == null)) return Usage();

            var engine = new PgEngine(pg);
            if (init != null)
            {
                Console.Error.WriteLine("database " + database + ": created from " + init + " if new");
                engine.EnsureDatabase(database, () => File.ReadAllText(init));
            }

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.Error.WriteLine("listening on 127.0.0.1:" + port);
            while (true)
            {
                var socket = listener.AcceptSocket();
                new Thread(new TdsConnection(engine, socket).Run) { IsBackground = true }.Start();
            }
        }

        static int Usage()
        {
            Console.Error.WriteLine("usage: SqlServer [--port N] [--pg \"<Npgsql connection string>\"] [--init <schema.sql> --database <name>]"
                + " (the connection string may come from $SQLSERVER_PG instead)");
            return 2;
        }
    }
}
