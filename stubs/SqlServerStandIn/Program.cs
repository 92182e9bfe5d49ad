// SQL Server stand-in (stubs/SqlServerStandIn). SQL Server can't be had on this machine, so the programs'
// own SqlClient calls (System.Data.SqlClient under Mono, Microsoft.Data.SqlClient on .NET 10) reach this
// small TDS 7.x server instead. Each SQL Server database is one SQLite file "<name>.db" in the data folder;
// the T-SQL the project sends is translated (SqlTranslator.cs) and handed on to SQLite (Database.cs).
//
// Start: dotnet SqlServerStandIn.dll [port, default 1433] [data folder, default ./data]
// Logins: "<data folder>/logins.txt", else logins.txt beside the program: one "user:password" a line.
// TLS: with "<data folder>/standin.crt" and "standin.key" (PEM) present, clients that require encryption
// (Microsoft.Data.SqlClient's default) get TLS inside the TDS pre-login, as SQL Server does it.
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;

namespace SqlServerStandIn;

public static class Program
{
    public static string DataFolder = "";
    public static Dictionary<string, string> Logins = new(StringComparer.OrdinalIgnoreCase);
    public static X509Certificate2 Certificate;

    public static void Main(string[] args)
    {
        int port = args.Length > 0 ? int.Parse(args[0]) : 1433;
        DataFolder = Path.GetFullPath(args.Length > 1 ? args[1] : "data");
        Directory.CreateDirectory(DataFolder);

        string loginFile = Path.Combine(DataFolder, "logins.txt");
        if (!File.Exists(loginFile)) loginFile = Path.Combine(AppContext.BaseDirectory, "logins.txt");
        foreach (string line in File.ReadAllLines(loginFile))
        {
            int colon = line.IndexOf(':');
            if (line.StartsWith('#') || colon <= 0) continue;
            Logins[line[..colon].Trim()] = line[(colon + 1)..].Trim();
        }

        string crt = Path.Combine(DataFolder, "standin.crt"), key = Path.Combine(DataFolder, "standin.key");
        if (File.Exists(crt) && File.Exists(key))
        {
            // Exported and loaded again so that the private key is usable by SslStream on every platform.
            using var pem = X509Certificate2.CreateFromPemFile(crt, key);
            Certificate = X509CertificateLoader.LoadPkcs12(pem.Export(X509ContentType.Pfx), null);
        }

        Database.Open("master").Dispose();
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"SQL Server stand-in on 127.0.0.1:{port}, data in {DataFolder}, TLS {(Certificate != null ? "on" : "off")}");
        while (true)
        {
            TcpClient client = listener.AcceptTcpClient();
            new Thread(() => new TdsSession(client).Run()) { IsBackground = true }.Start();
        }
    }
}
