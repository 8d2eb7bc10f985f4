// Stand-in for Microsoft SQL Server: a TDS endpoint on 127.0.0.1 (port from SQLSTANDIN_PORT,
// default 1433) that hands the work on to a private PostgreSQL cluster. start.sh sets
// SQLSTANDIN_PG (the cluster's own superuser over its unix socket, for the work) and
// SQLSTANDIN_PGTCP (host and port where a login's password is checked).
using System.Net;
using System.Net.Sockets;

namespace SqlServerStandIn;

static class Program
{
    public static string PgAdmin = "", PgTcp = "", ServerName = Environment.MachineName;
    public static readonly bool Trace = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") == "1";

    static int Main()
    {
        System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance);
        int port = int.TryParse(Environment.GetEnvironmentVariable("SQLSTANDIN_PORT"), out var p) ? p : 1433;
        PgAdmin = (Environment.GetEnvironmentVariable("SQLSTANDIN_PG") ?? "Host=127.0.0.1;Port=55432;Username=postgres")
            + ";Include Error Detail=true;Timeout=15;Command Timeout=0";
        PgTcp = Environment.GetEnvironmentVariable("SQLSTANDIN_PGTCP") ?? "Host=127.0.0.1;Port=55432";
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{port}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
        }
    }
}
