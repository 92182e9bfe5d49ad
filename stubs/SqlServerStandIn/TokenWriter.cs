// SQL Server stand-in: writes TDS response tokens (MS-TDS 2.2.7): LOGINACK, ENVCHANGE, INFO/ERROR, result
// sets (COLMETADATA + ROW with int, bigint, float, bit, decimal, datetime, nvarchar, varbinary columns),
// DONE/DONEINPROC/DONEPROC and RETURNSTATUS. TdsReader reads RPC parameter values and bulk load
// rows (TYPE_INFO + data).
using System.Globalization;
using System.Text;

namespace SqlServerStandIn;

public class TokenWriter
{
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // SQL_Latin1_General_CP1_CI_AS
    const byte IntN = 0x26, FltN = 0x6D, BitN = 0x68, DecimalN = 0x6A, DateTimeN = 0x6F, NVarChar = 0xE7, VarBinary = 0xA5;
    static readonly DateTime Epoch1900 = new(1900, 1, 1);
    static readonly System.Text.RegularExpressions.Regex DateText = new(@"^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d{1,3})?$");

    readonly MemoryStream ms = new();
    readonly TdsSession session;
    public bool Failed;

    public TokenWriter(TdsSession session) { this.session = session; }
    public byte[] ToArray() => ms.ToArray();

    void B(int v) => ms.WriteByte((byte)v);
    void U16(int v) => ms.Write(BitConverter.GetBytes((ushort)v));
    void I32(int v) => ms.Write(BitConverter.GetBytes(v));
    void I64(long v) => ms.Write(BitConverter.GetBytes(v));
    void BVarChar(string s) { B(s.Length); ms.Write(Encoding.Unicode.GetBytes(s)); }
    void UsVarChar(string s) { U16(s.Length); ms.Write(Encoding.Unicode.GetBytes(s)); }

    /// <summary>A token with a USHORT length in front of its body.</summary>
    void Sized(byte token, Action<TokenWriter> body)
    {
        var inner = new TokenWriter(session);
        body(inner);
        var bytes = inner.ToArray();
        B(token); U16(bytes.Length); ms.Write(bytes);
    }

    public void EnvChange(int type, string newValue, string oldValue) => Sized(0xE3, t => { t.B(type); t.BVarChar(newValue); t.BVarChar(oldValue); });
    public void EnvChangeCollation() => Sized(0xE3, t => { t.B(7); t.B(5); t.ms.Write(Collation); t.B(0); });

    public void LoginAck() => Sized(0xAD, t =>
    {
        t.B(1);
        uint v = session.TdsVersion;
        t.B((int)(v >> 24)); t.B((int)(v >> 16)); t.B((int)(v >> 8)); t.B((int)v);
        t.BVarChar("Microsoft SQL Server");
        t.B(15); t.B(0); t.B(0x07); t.B(0xD0);
    });

    public void Error(int number, string message, int severity) => Message(0xAA, number, message, severity);
    public void Info(int number, string message) => Message(0xAB, number, message, 0);

    void Message(byte token, int number, string message, int severity) => Sized(token, t =>
    {
        t.I32(number); t.B(1); t.B(severity);
        t.UsVarChar(message); t.BVarChar("127.0.0.1"); t.BVarChar("");
        if (session.Is72) t.I32(1); else t.U16(1);
    });

    public void Done(int status, int curCmd, long rows) => DoneToken(0xFD, status, curCmd, rows);
    public void DoneInProc(int status, int curCmd, long rows) => DoneToken(0xFF, status, curCmd, rows);
    public void DoneProc(int status, long rows) => DoneToken(0xFE, status, 0xE0, rows);
    public void ReturnStatus(int value) { B(0x79); I32(value); }

    void DoneToken(byte token, int status, int curCmd, long rows)
    {
        B(token); U16(status); U16(curCmd);
        if (session.Is72) I64(rows); else I32((int)rows);
    }

    // ---- result sets ---------------------------------------------------------------------------------
    class Col { public string Name; public byte Type; public int Size; public int Scale; }

    /// <summary>Writes COLMETADATA and the ROW tokens. The column type comes from the SQLite declared type
    /// (as the CREATE TABLE wrote it) and, where none is declared or the values don't fit it, from the values.</summary>
    public void ResultSet(string[] names, string[] declTypes, List<object[]> rows)
    {
        var cols = new Col[names.Length];
        for (int c = 0; c < names.Length; c++)
        {
            cols[c] = ChooseType(names[c], (declTypes[c] ?? "").ToLowerInvariant(), rows.Select(r => r[c]).Where(v => v != null).ToList());
        }
        B(0x81); U16(cols.Length);
        foreach (var c in cols)
        {
            // UserType is always 0 and the flags mark every column nullable, whereas SQL Server
            // reports each column's real nullability, identity and other flags.
            if (session.Is72) I32(0); else U16(0);
            U16(0x0001); // nullable
            B(c.Type);
            switch (c.Type)
            {
                // Decimal columns always go out with precision 38, and nvarchar and varbinary
                // columns with a length of 8000 bytes or max, not the declared precision or length
                // that SQL Server would report.
                case DecimalN: B(17); B(38); B(c.Scale); break;
                case NVarChar: U16(c.Size); ms.Write(Collation); break;
                case VarBinary: U16(c.Size); break;
                default: B(c.Size); break;
            }
            BVarChar(c.Name);
        }
        foreach (var row in rows)
        {
            B(0xD1);
            for (int i = 0; i < cols.Length; i++) Value(cols[i], row[i]);
        }
    }

    Col ChooseType(string name, string decl, List<object> values)
    {
        var col = new Col { Name = name };
        bool All(Func<object, bool> f) => values.All(f);
        bool isLong(object v) => v is long;
        bool isNumber(object v) => v is long || v is double;
        bool isDate(object v) => v is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out _);

        if (decl.Contains("bit") && All(isLong)) { col.Type = BitN; col.Size = 1; }
        else if ((decl.Contains("date") || decl.Contains("time")) && All(isDate)) { col.Type = DateTimeN; col.Size = 8; }
        else if ((decl.Contains("dec") || decl.Contains("numeric") || decl.Contains("money")) && All(isNumber))
        {
            col.Type = DecimalN; col.Size = 17;
            // SQLite gives "[decimal](10,2)" as declared type "decimal](10,2".
            var m = System.Text.RegularExpressions.Regex.Match(decl, @"\(\s*\d+\s*,\s*(\d+)");
            col.Scale = m.Success ? int.Parse(m.Groups[1].Value) : decl.Contains("money") ? 4 : 0;
        }
        else if ((decl.Contains("float") || decl.Contains("real") || decl.Contains("doub")) && All(isNumber)) { col.Type = FltN; col.Size = 8; }
        else if (decl.Contains("int") && All(isLong))
        {
            bool big = decl.Contains("bigint") || decl == "integer" || !All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue);
            col.Type = IntN; col.Size = big ? 8 : 4;
        }
        else if ((decl.Contains("bin") || decl.Contains("image") || decl.Contains("blob")) && All(v => v is byte[])) { col.Type = VarBinary; col.Size = 8000; }
        else if (decl == "" && values.Count > 0 && All(isLong)) { col.Type = IntN; col.Size = All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? 4 : 8; }
        else if (decl == "" && values.Count > 0 && All(isNumber)) { col.Type = FltN; col.Size = 8; }
        else if (decl == "" && values.Count > 0 && All(v => v is byte[])) { col.Type = VarBinary; col.Size = 8000; }
        // GETDATE(), DATEADD() and CONVERT(datetime, ..) give dates as "yyyy-MM-dd HH:mm:ss[.fff]" text.
        else if (decl == "" && values.Count > 0 && All(v => v is string t && DateText.IsMatch(t))) { col.Type = DateTimeN; col.Size = 8; }
        else { col.Type = NVarChar; col.Size = 8000; }

        // Values longer than 8000 bytes go as nvarchar(max)/varbinary(max) (PLP), from TDS 7.2 on.
        if (session.Is72 && col.Type == NVarChar && values.Any(v => Text(v).Length > 4000)) col.Size = 0xFFFF;
        if (session.Is72 && col.Type == VarBinary && values.Any(v => ((byte[])v).Length > 8000)) col.Size = 0xFFFF;
        return col;
    }

    static string Text(object v) => v switch
    {
        double d => d.ToString("R", CultureInfo.InvariantCulture),
        byte[] b => Convert.ToHexString(b),
        _ => Convert.ToString(v, CultureInfo.InvariantCulture)
    };

    void Value(Col c, object v)
    {
        if (v == null)
        {
            if (c.Size == 0xFFFF) I64(-1);
            else if (c.Type == NVarChar || c.Type == VarBinary) U16(0xFFFF);
            else B(0);
            return;
        }
        switch (c.Type)
        {
            case IntN: B(c.Size); if (c.Size == 4) I32((int)(long)v); else I64((long)v); break;
            case BitN: B(1); B((long)v != 0 ? 1 : 0); break;
            case FltN: B(8); ms.Write(BitConverter.GetBytes(Convert.ToDouble(v))); break;
            case DecimalN:
                {
                    decimal d = Math.Round(Convert.ToDecimal(v), c.Scale);
                    var mag = System.Numerics.BigInteger.Abs(new System.Numerics.BigInteger(d * (decimal)Math.Pow(10, c.Scale)));
                    var bytes = new byte[16];
                    mag.ToByteArray().AsSpan(0, Math.Min(16, mag.ToByteArray().Length)).CopyTo(bytes);
                    B(17); B(d < 0 ? 0 : 1); ms.Write(bytes);
                    break;
                }
            case DateTimeN:
                {
                    var t = DateTime.Parse((string)v, CultureInfo.InvariantCulture);
                    int days = (int)(t.Date - Epoch1900).TotalDays;
                    uint ticks = (uint)Math.Round(t.TimeOfDay.TotalMilliseconds * 300 / 1000);
                    B(8); I32(days); ms.Write(BitConverter.GetBytes(ticks));
                    break;
                }
            case VarBinary: Plp((byte[])v, c.Size == 0xFFFF); break;
            default: Plp(Encoding.Unicode.GetBytes(Text(v)), c.Size == 0xFFFF); break;
        }
    }

    void Plp(byte[] data, bool plp)
    {
        if (!plp) { U16(data.Length); ms.Write(data); return; }
        I64(data.Length);
        if (data.Length > 0) { I32(data.Length); ms.Write(data); }
        I32(0);
    }
}

/// <summary>Reads the parameters of an RPC request (name, TYPE_INFO and value) and the column types and rows of a
/// bulk load (MS-TDS 2.2.5, 2.2.6.1).</summary>
public class TdsReader
{
    readonly byte[] p; int pos;
    public TdsReader(byte[] p, int pos) { this.p = p; this.pos = pos; }
    public bool End => pos >= p.Length || p[pos] == 0xFF || p[pos] == 0x80;
    public bool At(int token) => pos < p.Length && p[pos] == token;
    public int Byte() => p[pos++];
    public int UInt16() { int v = BitConverter.ToUInt16(p, pos); pos += 2; return v; }
    byte[] Take(int n) { var b = p[pos..(pos + n)]; pos += n; return b; }
    public string Chars(int n) => Encoding.Unicode.GetString(Take(n * 2));

    public object TypedValue() => Value(TypeInfo());

    /// <summary>TYPE_INFO: the type, its maximum length (or -1) and its scale.</summary>
    public (int type, int max, int scale) TypeInfo()
    {
        int type = Byte();
        switch (type)
        {
            case 0x24: case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: // GUID, INTN, BITN, FLTN, MONEYN, DATETIMN
                return (type, Byte(), 0);
            case 0x6A: case 0x6C: // DECIMALN, NUMERICN: length, precision, scale
                { int max = Byte(); Byte(); return (type, max, Byte()); }
            case 0x29: case 0x2A: case 0x2B: return (type, -1, Byte()); // TIMEN, DATETIME2N, DATETIMEOFFSETN
            case 0xA5: case 0xA7: case 0xAD: case 0xAF: case 0xE7: case 0xEF: // var/fixed binary and (n)char types
                {
                    int max = UInt16();
                    if (type != 0xA5 && type != 0xAD) Take(5); // collation
                    return (type, max, 0);
                }
            default:
                if (FixedLength(type) >= 0 || type == 0x28) return (type, -1, 0); // DATEN has no TYPE_INFO
                throw new SqlError(8016, $"The SQL Server stand-in does not take values of TDS type 0x{type:X2}.");
        }
    }

    static int FixedLength(int type) => type switch { 0x1F => 0, 0x30 or 0x32 => 1, 0x34 => 2, 0x38 or 0x3A or 0x3B or 0x7A => 4, 0x3C or 0x3D or 0x3E or 0x7F => 8, _ => -1 };

    /// <summary>One value of the type TYPE_INFO gave (MS-TDS 2.2.5.5).</summary>
    public object Value((int type, int max, int scale) t)
    {
        int fixedLen = FixedLength(t.type);
        if (fixedLen >= 0) return fixedLen == 0 ? null : Decode(t.type, Take(fixedLen), 0);
        if (t.type < 0xA5) { int len = Byte(); return len == 0 ? null : Decode(t.type, Take(len), t.scale); }
        byte[] data;
        if (t.max == 0xFFFF)
        {
            long total = BitConverter.ToInt64(p, pos); pos += 8;
            if (total == -1) return null;
            var ms = new MemoryStream();
            for (int chunk; (chunk = BitConverter.ToInt32(p, pos)) != 0;) { pos += 4; ms.Write(Take(chunk)); }
            pos += 4;
            data = ms.ToArray();
        }
        else
        {
            int len = UInt16();
            if (len == 0xFFFF) return null;
            data = Take(len);
        }
        return t.type == 0xE7 || t.type == 0xEF ? Encoding.Unicode.GetString(data)
             : t.type == 0xA7 || t.type == 0xAF ? Encoding.Latin1.GetString(data) : data;
    }

    static object Decode(int type, byte[] b, int scale)
    {
        switch (type)
        {
            case 0x30: case 0x32: case 0x34: case 0x38: case 0x7F: case 0x26: case 0x68:
                return b.Length switch { 1 => (long)b[0], 2 => (long)BitConverter.ToInt16(b), 4 => (long)BitConverter.ToInt32(b), _ => BitConverter.ToInt64(b) };
            case 0x3B: case 0x3E: case 0x6D: return b.Length == 4 ? BitConverter.ToSingle(b) : BitConverter.ToDouble(b);
            // Money values here, like decimal and numeric values below, are turned into double, so
            // they can lose exact digits that SQL Server keeps.
            case 0x3C: case 0x7A: case 0x6E:
                return b.Length == 4 ? BitConverter.ToInt32(b) / 10000.0 : (((long)BitConverter.ToInt32(b) << 32) | BitConverter.ToUInt32(b, 4)) / 10000.0;
            case 0x3A: case 0x3D: case 0x6F:
                return b.Length == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b)).AddMinutes(BitConverter.ToUInt16(b, 2))
                                     : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 1000.0 / 300));
            case 0x6A: case 0x6C:
                {
                    var mag = new System.Numerics.BigInteger(b.AsSpan(1), isUnsigned: true);
                    decimal d = (decimal)mag / (decimal)Math.Pow(10, scale);
                    return (double)(b[0] == 1 ? d : -d);
                }
            case 0x24: return new Guid(b).ToString().ToUpperInvariant();
            case 0x28: return new DateTime(1, 1, 1).AddDays(b[0] | (b[1] << 8) | (b[2] << 16));
            default: // TIMEN, DATETIME2N, DATETIMEOFFSETN: time in units of 10^-scale seconds, then date, then offset
                {
                    int timeLen = scale <= 2 ? 3 : scale <= 4 ? 4 : 5;
                    long units = 0;
                    for (int i = timeLen - 1; i >= 0; i--) units = (units << 8) | b[i];
                    var time = TimeSpan.FromTicks(units * (long)Math.Pow(10, 7 - scale));
                    if (type == 0x29) return time.ToString();
                    var date = new DateTime(1, 1, 1).AddDays(b[timeLen] | (b[timeLen + 1] << 8) | (b[timeLen + 2] << 16)) + time;
                    // The offset is added to the UTC time and then dropped, so a datetimeoffset
                    // parameter becomes a plain DateTime rather than keeping its offset as SQL
                    // Server does.
                    if (type == 0x2B) date = date.AddMinutes(BitConverter.ToInt16(b, timeLen + 3)); // UTC to local offset
                    return date;
                }
        }
    }
}
