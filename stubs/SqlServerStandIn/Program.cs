// Stand-in for SQL Server LocalDB, which can't run here (no LocalDB on Linux; Mono's SqlClient refuses it).
// A small SQL Server: listens on 127.0.0.1, speaks TDS 7.4 to System.Data.SqlClient (no TLS, SQL logins) and keeps
// the data in a SQLite file, made from the T-SQL schema script (DataAccess/DBMedley.sql) when missing.
//   dotnet SqlServerStandIn.dll --port 0 --db DBMedley.sqlite --schema DBMedley.sql
// Prints "listening on 127.0.0.1:<port>" once it accepts connections (port 0 = a free port).
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
            int port = 1433;
            string db = "DBMedley.sqlite", schema = "DBMedley.sql";
            for (int i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[++i]); break;
                    case "--db": db = args[++i]; break;
                    case "--schema": schema = args[++i]; break;
                    default: Console.Error.WriteLine("usage: SqlServerStandIn --port N --db FILE --schema FILE"); return 2;
                }
            }
            Schema s = Schema.Open(db, schema);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("listening on 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port);
            Console.Out.Flush();
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var session = new Session(client, db, s);
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }
    }
}
