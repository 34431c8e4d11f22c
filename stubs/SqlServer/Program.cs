// Stands in for Microsoft SQL Server: a small TDS server on 127.0.0.1 that hands each statement to PostgreSQL.
// Usage: SqlServer [--port 1433] [--pg-host 127.0.0.1] [--pg-port 5432] [--version 9.00.5000] [--trace]
using System.Net;
using System.Net.Sockets;

sealed class Settings
{
    public int Port = 1433;
    public string PgHost = "127.0.0.1";
    public int PgPort = 5432;
    public string Version = "9.00.5000";
    public bool Trace;
}

static class Program
{
    static int Main(string[] args)
    {
        var cfg = new Settings();
        for (int i = 0; i < args.Length; i++)
        {
            string Next() => i + 1 < args.Length ? args[++i] : throw new ArgumentException("missing value for " + args[i]);
            switch (args[i])
            {
                case "--port": cfg.Port = int.Parse(Next()); break;
                case "--pg-host": cfg.PgHost = Next(); break;
                case "--pg-port": cfg.PgPort = int.Parse(Next()); break;
                case "--version": cfg.Version = Next(); break;
                case "--trace": cfg.Trace = true; break;
                default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
            }
        }
        var listener = new TcpListener(IPAddress.Loopback, cfg.Port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in {cfg.Version} on 127.0.0.1:{cfg.Port}, PostgreSQL at {cfg.PgHost}:{cfg.PgPort}");
        int spid = 50;
        while (true)
        {
            var client = listener.AcceptTcpClient();
            var session = new Session(client, cfg, Interlocked.Increment(ref spid));
            new Thread(session.Run) { IsBackground = true }.Start();
        }
    }
}
