// SQL Server stand-in (stubs/SqlServerStandIn). SQL Server can't be had on this machine, so the programs'
// own SqlClient calls (System.Data.SqlClient under Mono, Microsoft.Data.SqlClient on .NET 10) reach this
// small TDS 7.x server instead. Each SQL Server database is one SQLite file "<name>.db" in the data folder;
// the T-SQL the project sends is translated (SqlTranslator.cs) and handed on to SQLite (Database.cs).
//
// Start: dotnet SqlServerStandIn.dll [port, default 1433] [data folder, default ./data]
// Logins: "<data folder>/logins.txt", else logins.txt beside the program: one "user:password" a line.
// TLS: clients that require encryption (Microsoft.Data.SqlClient's default) get TLS inside the TDS pre-login,
// as SQL Server does it, with "<data folder>/standin.crt" + "standin.key" (PEM; made at the first start, for
// localhost and 127.0.0.1). The machine must trust standin.crt (standin.sh start does that).
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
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
        if (!File.Exists(crt) || !File.Exists(key)) MakeCertificate(crt, key);
        // Exported and loaded again so that the private key is usable by SslStream on every platform.
        using (var pem = X509Certificate2.CreateFromPemFile(crt, key))
            Certificate = X509CertificateLoader.LoadPkcs12(pem.Export(X509ContentType.Pfx), null);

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

    /// <summary>A self-signed server certificate for localhost and 127.0.0.1.</summary>
    static void MakeCertificate(string crt, string key)
    {
        using var rsa = RSA.Create(2048);
        var req = new CertificateRequest("CN=localhost", rsa, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
        var san = new SubjectAlternativeNameBuilder();
        san.AddDnsName("localhost");
        san.AddIpAddress(IPAddress.Loopback);
        req.CertificateExtensions.Add(san.Build());
        req.CertificateExtensions.Add(new X509BasicConstraintsExtension(true, false, 0, true));
        req.CertificateExtensions.Add(new X509KeyUsageExtension(X509KeyUsageFlags.DigitalSignature | X509KeyUsageFlags.KeyEncipherment | X509KeyUsageFlags.KeyCertSign, false));
        req.CertificateExtensions.Add(new X509EnhancedKeyUsageExtension(new OidCollection { new Oid("1.3.6.1.5.5.7.3.1") }, false));
        using var cert = req.CreateSelfSigned(DateTimeOffset.Now.AddDays(-1), DateTimeOffset.Now.AddYears(10));
        File.WriteAllText(crt, cert.ExportCertificatePem());
        File.WriteAllText(key, rsa.ExportPkcs8PrivateKeyPem());
    }
}
