// SQL Server stand-in: one client connection speaking TDS 7.x (MS-TDS): pre-login (with TLS when the client
// requires encryption), LOGIN7 with a SQL login checked against logins.txt, SQL batches, RPC calls
// (sp_executesql with its parameters), bulk load data (after INSERT BULK) and attention. Statements are run by
// Database.cs.
using System.Net.Security;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn;

/// <summary>
/// Serves one client connection on its own thread, reading each whole TDS message and answering it
/// with one reply. Unlike SQL Server, it runs no stored procedure but sp_executesql and answers any
/// other with error 2812. Every statement error is reported at severity 16, with number 50000 for
/// anything that is not a SqlError.
/// </summary>
public class TdsSession
{
    const byte PktSqlBatch = 1, PktRpc = 3, PktBulkLoad = 7, PktReply = 4, PktAttention = 6, PktLogin7 = 16, PktPrelogin = 18;

    readonly TcpClient client;
    Stream io;
    int packetSize = 4096;
    byte packetId = 1;
    public uint TdsVersion = 0x74000004;
    string loginDatabase = "master";
    Database db;

    public TdsSession(TcpClient client) { this.client = client; }

    public bool Is72 => TdsVersion >= 0x72000000;

    public void Run()
    {
        try
        {
            io = client.GetStream();
            while (true)
            {
                var (type, status, payload) = ReadMessage();
                if (type < 0) break;
                // A reset here only reopens the login database, and only when another one is in
                // use, while SQL Server's reset also clears session state such as temporary tables
                // and SET options.
                if ((status & 0x18) != 0 && db != null && db.Name != loginDatabase) { db.Dispose(); db = Database.Open(loginDatabase); }
                switch (type)
                {
                    case PktPrelogin: PreLogin(payload); break;
                    case PktLogin7: if (!Login(payload)) return; break;
                    case PktSqlBatch: Send(Batch(payload)); break;
                    case PktRpc: Send(Rpc(payload)); break;
                    case PktBulkLoad: Send(BulkLoad(payload)); break;
                    // The request before it has already run to its end, so nothing is cancelled as
                    // in SQL Server; only the DONE with the attention bit goes back.
                    case PktAttention: var w = new TokenWriter(this); w.Done(0x0020, 0, 0); Send(w); break;
                    default: var e = new TokenWriter(this); e.Error(40000, "The SQL Server stand-in does not handle TDS packet type " + type + ".", 16); e.Done(2, 0, 0); Send(e); break;
                }
            }
        }
        catch (IOException) { }
        catch (Exception ex) { Console.WriteLine("session: " + ex); }
        finally { db?.Dispose(); client.Close(); }
    }

    // ---- packets -------------------------------------------------------------------------------------
    (int type, int status, byte[] payload) ReadMessage()
    {
        var payload = new MemoryStream();
        var header = new byte[8];
        while (true)
        {
            if (!ReadFully(io, header, 8)) return (-1, 0, null);
            int len = (header[2] << 8) | header[3];
            var body = new byte[len - 8];
            if (!ReadFully(io, body, body.Length)) return (-1, 0, null);
            payload.Write(body);
            if ((header[1] & 1) != 0) return (header[0], header[1], payload.ToArray());
        }
    }

    static bool ReadFully(Stream s, byte[] buf, int count)
    {
        int done = 0;
        while (done < count)
        {
            int n = s.Read(buf, done, count - done);
            if (n <= 0) return false;
            done += n;
        }
        return true;
    }

    void Send(TokenWriter w) => SendPacket(PktReply, w.ToArray(), io);

    void SendPacket(byte type, byte[] data, Stream to)
    {
        int max = packetSize - 8, pos = 0;
        do
        {
            int n = Math.Min(max, data.Length - pos);
            var pkt = new byte[n + 8];
            pkt[0] = type;
            pkt[1] = (byte)(pos + n >= data.Length ? 1 : 0);
            pkt[2] = (byte)((n + 8) >> 8); pkt[3] = (byte)(n + 8);
            pkt[5] = 0x34; pkt[6] = packetId++;
            Array.Copy(data, pos, pkt, 8, n);
            to.Write(pkt);
            pos += n;
        } while (pos < data.Length);
        to.Flush();
    }

    // ---- pre-login and TLS ---------------------------------------------------------------------------
    void PreLogin(byte[] p)
    {
        byte clientEncrypt = 2; // ENCRYPT_NOT_SUP unless the client says otherwise
        for (int i = 0; p[i] != 0xFF; i += 5)
            if (p[i] == 1) clientEncrypt = p[(p[i + 1] << 8) | p[i + 2]];
        // Encryption only where the client requires it (ON or REQ) and a certificate is there; a client
        // that merely offers it (OFF) is answered NOT_SUP and the connection stays plain.
        bool tls = (clientEncrypt == 1 || clientEncrypt == 3) && Program.Certificate != null;
        byte answer = tls ? (byte)1 : (byte)2;
        // A fixed version and MARS off are announced whatever the client asks, where SQL Server
        // turns MARS on when the client requests it.
        byte[][] options = { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new[] { answer }, new byte[] { 0 }, Array.Empty<byte>(), new byte[] { 0 } };
        var ms = new MemoryStream();
        int offset = options.Length * 5 + 1;
        for (int i = 0; i < options.Length; i++)
        {
            ms.Write(new byte[] { (byte)i, (byte)(offset >> 8), (byte)offset, 0, (byte)options[i].Length });
            offset += options[i].Length;
        }
        ms.WriteByte(0xFF);
        foreach (var o in options) ms.Write(o);
        SendPacket(PktReply, ms.ToArray(), io);
        if (!tls) return;

        var wrap = new PreloginWrapStream(io, this);
        var ssl = new SslStream(wrap, false);
        // TLS 1.2 as SQL Server uses it with TDS 7.x: TLS 1.3 session tickets sent after the handshake
        // would still be wrapped in PRELOGIN packets that the client no longer expects.
        ssl.AuthenticateAsServer(new SslServerAuthenticationOptions { ServerCertificate = Program.Certificate, EnabledSslProtocols = System.Security.Authentication.SslProtocols.Tls12 });
        wrap.Handshaking = false;
        io = ssl;
    }

    /// <summary>During the TLS handshake the TLS records travel inside TDS PRELOGIN packets.</summary>
    class PreloginWrapStream : Stream
    {
        readonly Stream inner; readonly TdsSession s; byte[] pending = Array.Empty<byte>(); int pendingPos;
        public bool Handshaking = true;
        public PreloginWrapStream(Stream inner, TdsSession s) { this.inner = inner; this.s = s; }
        public override int Read(byte[] buffer, int offset, int count)
        {
            if (!Handshaking) return inner.Read(buffer, offset, count);
            if (pendingPos >= pending.Length)
            {
                var header = new byte[8];
                if (!ReadFully(inner, header, 8)) return 0;
                pending = new byte[((header[2] << 8) | header[3]) - 8]; pendingPos = 0;
                if (!ReadFully(inner, pending, pending.Length)) return 0;
            }
            int n = Math.Min(count, pending.Length - pendingPos);
            Array.Copy(pending, pendingPos, buffer, offset, n);
            pendingPos += n;
            return n;
        }
        public override void Write(byte[] buffer, int offset, int count)
        {
            if (Handshaking) s.SendPacket(PktPrelogin, buffer[offset..(offset + count)], inner);
            else inner.Write(buffer, offset, count);
        }
        public override void Flush() => inner.Flush();
        public override bool CanRead => true; public override bool CanWrite => true; public override bool CanSeek => false;
        public override long Length => throw new NotSupportedException();
        public override long Position { get => throw new NotSupportedException(); set => throw new NotSupportedException(); }
        public override long Seek(long o, SeekOrigin so) => throw new NotSupportedException();
        public override void SetLength(long v) => throw new NotSupportedException();
    }

    // ---- LOGIN7 --------------------------------------------------------------------------------------
    bool Login(byte[] p)
    {
        uint requested = BitConverter.ToUInt32(p, 4);
        TdsVersion = Math.Min(requested, 0x74000004u);
        int requestedPacket = BitConverter.ToInt32(p, 8);
        string Field(int at, bool password = false)
        {
            int off = BitConverter.ToUInt16(p, at), len = BitConverter.ToUInt16(p, at + 2) * 2;
            var b = p[off..(off + len)];
            if (password)
                for (int i = 0; i < b.Length; i++) { int x = b[i] ^ 0xA5; b[i] = (byte)(((x & 0x0F) << 4) | (x >> 4)); }
            return Encoding.Unicode.GetString(b);
        }
        string user = Field(40), password = Field(44, true), database = Field(68);
        if (database == "") database = "master";

        var w = new TokenWriter(this);
        // An integrated (Windows) login brings no user name here and is refused, where SQL Server
        // would accept it for a known Windows account.
        if (user == "" || !Program.Logins.TryGetValue(user, out var expected) || expected != password)
        {
            w.Error(18456, $"Login failed for user '{user}'.", 14);
            w.Done(2, 0, 0);
            Send(w);
            return false;
        }
        if (!Database.Exists(database))
        {
            w.Error(4060, $"Cannot open database \"{database}\" requested by the login. The login failed.", 11);
            w.Error(18456, $"Login failed for user '{user}'.", 14);
            w.Done(2, 0, 0);
            Send(w);
            return false;
        }
        loginDatabase = database;
        db = Database.Open(database);
        w.EnvChange(1, database, "master");
        w.Info(5701, $"Changed database context to '{database}'.");
        w.EnvChangeCollation();
        w.LoginAck();
        int newSize = requestedPacket >= 512 && requestedPacket <= 32767 ? requestedPacket : 4096;
        w.EnvChange(4, newSize.ToString(), packetSize.ToString());
        w.Done(0, 0, 0);
        Send(w);
        packetSize = newSize;
        return true;
    }

    // ---- SQL batch and RPC ---------------------------------------------------------------------------
    int SkipAllHeaders(byte[] p) => Is72 && p.Length >= 4 ? BitConverter.ToInt32(p, 0) : 0;

    TokenWriter Batch(byte[] p)
    {
        int start = SkipAllHeaders(p);
        string sql = Encoding.Unicode.GetString(p, start, p.Length - start);
        var w = new TokenWriter(this);
        Execute(w, sql, null, false);
        return w;
    }

    TokenWriter Rpc(byte[] p)
    {
        var r = new TdsReader(p, SkipAllHeaders(p));
        int nameLen = r.UInt16();
        string proc = nameLen == 0xFFFF ? (r.UInt16() == 10 ? "sp_executesql" : "#proc") : r.Chars(nameLen);
        r.UInt16(); // option flags
        var parameters = new List<(string name, object value)>();
        while (!r.End)
        {
            string name = r.Chars(r.Byte());
            r.Byte(); // status flags (output parameters get no value back here)
            parameters.Add((name, r.TypedValue()));
        }
        var w = new TokenWriter(this);
        if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) && !proc.Equals("[sp_executesql]", StringComparison.OrdinalIgnoreCase))
        {
            w.Error(2812, $"Could not find stored procedure '{proc}'.", 16);
            w.DoneProc(2, 0);
            return w;
        }
        // The first parameter is taken as the statement and the second, the parameter declaration,
        // is skipped without checking the parameter types against it, as SQL Server would.
        string sql = parameters.Count > 0 ? Convert.ToString(parameters[0].value) : "";
        var named = parameters.Skip(2).Where(x => x.name != "").ToList();
        Execute(w, sql, named, true);
        w.ReturnStatus(0);
        w.DoneProc(w.Failed ? 2 : 0, 0);
        return w;
    }

    /// <summary>SqlBulkCopy's rows, sent after its INSERT BULK statement.</summary>
    TokenWriter BulkLoad(byte[] p)
    {
        var w = new TokenWriter(this);
        try { db.BulkLoad(new TdsReader(p, 0), w, Is72); }
        catch (Exception ex) { w.Error(ex is SqlError e ? e.Number : 50000, ex.Message, 16); w.Done(2, 0, 0); }
        return w;
    }

    void Execute(TokenWriter w, string sql, List<(string name, object value)> parameters, bool inProc)
    {
        try
        {
            string newDb = db.Run(sql, parameters, w, inProc);
            if (newDb != null && newDb != db.Name)
            {
                string old = db.Name;
                db.Dispose();
                db = Database.Open(newDb);
                w.EnvChange(1, newDb, old);
                w.Info(5701, $"Changed database context to '{newDb}'.");
            }
        }
        catch (Exception ex)
        {
            w.Error(ex is SqlError e ? e.Number : 50000, ex.Message, 16);
            w.Failed = true;
        }
        if (!inProc) w.Done(w.Failed ? 2 : 0, 0, 0);
    }
}

/// <summary>A T-SQL error that goes back to the client as an ERROR token with SQL Server's number.</summary>
public class SqlError : Exception
{
    public int Number;
    public SqlError(int number, string message) : base(message) { Number = number; }
}
