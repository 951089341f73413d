// Stand-in for SQL Server: listens for TDS (Mono's System.Data.SqlClient) and hands every request on to
// PostgreSQL through Npgsql. Settings: sqlserver.ini beside the program; Key=Value arguments override it.
using System.Net;
using System.Net.Sockets;

namespace SqlServerStandIn;

static class Program
{
    static void Main(string[] args)
    {
        AppContext.SetSwitch("Npgsql.EnableSqlRewriting", false);
        var cfg = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["Listen"] = "127.0.0.1", ["Port"] = "1433",
            ["Postgres"] = "Host=127.0.0.1;Port=5432;Username=sqlserver;Password=sqlserver"
        };
        string file = Path.Combine(AppContext.BaseDirectory, "sqlserver.ini");
        var lines = File.Exists(file) ? File.ReadAllLines(file) : Array.Empty<string>();
        foreach (var line in lines.Where(l => !l.TrimStart().StartsWith('#')).Concat(args))
        {
            int eq = line.IndexOf('=');
            if (eq > 0) cfg[line.Substring(0, eq).Trim().TrimStart('-')] = line.Substring(eq + 1).Trim();
        }
        var listener = new TcpListener(IPAddress.Parse(cfg["Listen"]), int.Parse(cfg["Port"]));
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on {cfg["Listen"]}:{cfg["Port"]}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            new Thread(() => new Session(client.GetStream(), cfg).Run()) { IsBackground = true }.Start();
        }
    }
}
