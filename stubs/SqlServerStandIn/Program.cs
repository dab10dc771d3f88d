// Stands in for Microsoft SQL Server (TDS front end): starts the engine and accepts clients on 127.0.0.1.
// Usage: SqlServerStandIn <port> <schema.sql> [database-file]
using System.Net;
using System.Net.Sockets;

namespace SqlServerStandIn
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: SqlServerStandIn <port> <schema.sql> [database-file]"); return 2; }
            var engine = new Engine(args[1], args.Length > 2 ? args[2] : null);
            var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            listener.Start();
            Console.WriteLine($"listening on 127.0.0.1:{((IPEndPoint)listener.LocalEndpoint).Port}");
            Console.Out.Flush();
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => new TdsConnection(client, engine).Run()) { IsBackground = true }.Start();
            }
        }
    }
}
