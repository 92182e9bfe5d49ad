// SQL Server stand-in: the T-SQL functions the project's statements call, as SQLite functions on each
// database connection: GETDATE, QUOTENAME, OBJECT_ID, DB_NAME, SCOPE_IDENTITY, TRANCOUNT, DATEADD, DATEDIFF,
// DATEPART, CONVERT, FORMAT. Dates are stored as text "yyyy-MM-dd HH:mm:ss[.fff]", which sorts and
// compares as the dates do.
using System.Globalization;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn;

/// <summary>
/// Registers SQL Server functions on one SQLite connection, with dates passed as text; a date
/// argument that does not parse gives NULL or comes back unchanged, where SQL Server raises a
/// conversion error.
/// </summary>
public static class TSqlFunctions
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    public static string DateText(DateTime t) => t.ToString(t.Millisecond == 0 ? "yyyy-MM-dd HH:mm:ss" : "yyyy-MM-dd HH:mm:ss.fff", Inv);

    static DateTime? AsDate(object v) => v switch
    {
        string s when DateTime.TryParse(s, Inv, DateTimeStyles.None, out var t) => t,
        _ => null
    };

    public static void Register(Database d)
    {
        var c = d.Conn;
        c.CreateFunction("GETDATE", () => DateText(DateTime.Now), isDeterministic: false);
        c.CreateFunction("QUOTENAME", (string s) => s == null ? null : "[" + s.Replace("]", "]]") + "]");
        c.CreateFunction("DB_NAME", () => d.Name);
        c.CreateFunction("SCOPE_IDENTITY", () => raw.sqlite3_last_insert_rowid(c.Handle), isDeterministic: false);
        // Gives only 0 or 1, from SQLite's autocommit state, where SQL Server's @@TRANCOUNT counts
        // each nested BEGIN TRANSACTION.
        c.CreateFunction("TRANCOUNT", () => raw.sqlite3_get_autocommit(c.Handle) != 0 ? 0 : 1, isDeterministic: false);
        c.CreateFunction("OBJECT_ID", (string name) => ObjectId(d, name));
        // The type argument is ignored here, where SQL Server gives NULL for an object of another
        // type.
        c.CreateFunction("OBJECT_ID", (string name, string type) => ObjectId(d, name));
        c.CreateFunction("DATEADD", (string part, double n, object date) =>
        {
            if (AsDate(date) is not DateTime t) return null;
            int k = (int)n;
            return DateText(Part(part) switch
            {
                "year" => t.AddYears(k), "quarter" => t.AddMonths(3 * k), "month" => t.AddMonths(k), "week" => t.AddDays(7 * k),
                "hour" => t.AddHours(n), "minute" => t.AddMinutes(n), "second" => t.AddSeconds(n), "millisecond" => t.AddMilliseconds(n),
                _ => t.AddDays(k)
            });
        });
        c.CreateFunction("DATEDIFF", (string part, object from, object to) =>
        {
            if (AsDate(from) is not DateTime a || AsDate(to) is not DateTime b) return (long?)null;
            return Part(part) switch
            {
                "year" => b.Year - a.Year,
                "quarter" => (b.Year - a.Year) * 4 + (b.Month - 1) / 3 - (a.Month - 1) / 3,
                "month" => (b.Year - a.Year) * 12 + b.Month - a.Month,
                "week" => ((b.Date - a.Date).Days + (int)a.DayOfWeek - (int)b.DayOfWeek) / 7,
                "hour" => (long)(Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour,
                "minute" => (long)(Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute,
                "second" => (long)(Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond,
                "millisecond" => (long)(b - a).TotalMilliseconds,
                _ => (b.Date - a.Date).Days
            };
        });
        c.CreateFunction("DATEPART", (string part, object date) =>
        {
            if (AsDate(date) is not DateTime t) return (long?)null;
            return Part(part) switch
            {
                "year" => t.Year, "quarter" => (t.Month - 1) / 3 + 1, "month" => t.Month, "week" => Inv.Calendar.GetWeekOfYear(t, CalendarWeekRule.FirstDay, DayOfWeek.Sunday),
                "hour" => t.Hour, "minute" => t.Minute, "second" => t.Second, "millisecond" => t.Millisecond, "weekday" => (int)t.DayOfWeek + 1,
                _ => t.Day
            };
        });
        c.CreateFunction("CONVERT", (string type, object value) => Convert(type, value, -1));
        c.CreateFunction("CONVERT", (string type, object value, long style) => Convert(type, value, (int)style));
        c.CreateFunction("FORMAT", (object value, string format) => value switch
        {
            long l => l.ToString(format, Inv),
            double x => x.ToString(format, Inv),
            _ when AsDate(value) is DateTime t => t.ToString(format, Inv),
            _ => value?.ToString()
        });
    }

    static long Trunc(DateTime t, long unit) => t.Ticks - t.Ticks % unit;

    /// <summary>
    /// A part not listed counts as day, where SQL Server rejects it; dy and y, SQL Server's day of
    /// year, also become day here.
    /// </summary>
    static string Part(string p) => p.ToLowerInvariant() switch
    {
        "yy" or "yyyy" or "year" => "year", "qq" or "q" or "quarter" => "quarter", "mm" or "m" or "month" => "month",
        "wk" or "ww" or "week" => "week", "hh" or "hour" => "hour", "mi" or "n" or "minute" => "minute",
        "ss" or "s" or "second" => "second", "ms" or "millisecond" => "millisecond", "dw" or "weekday" => "weekday",
        _ => "day"
    };

    static object Convert(string type, object value, int style)
    {
        if (value == null) return null;
        string t = type.ToLowerInvariant();
        if (t.Contains("date") || t.Contains("time")) return AsDate(value) is DateTime d ? DateText(d) : value;
        // Rounds to the nearest whole number, so 2.7 gives 3, where SQL Server truncates a float
        // converted to int and gives 2.
        if (t.Contains("int")) return System.Convert.ToInt64(System.Convert.ToDouble(value, Inv));
        if (t.Contains("float") || t.Contains("real") || t.Contains("dec") || t.Contains("numeric")) return System.Convert.ToDouble(value, Inv);
        if (!t.Contains("char")) return value;
        string s = value is double x ? x.ToString("R", Inv) : System.Convert.ToString(value, Inv);
        if (style >= 0 && AsDate(value) is DateTime dt)
            s = dt.ToString(style switch
            {
                20 or 120 => "yyyy-MM-dd HH:mm:ss", 21 or 121 => "yyyy-MM-dd HH:mm:ss.fff", 23 => "yyyy-MM-dd",
                8 or 108 => "HH:mm:ss", 101 => "MM/dd/yyyy", 103 => "dd/MM/yyyy", 105 => "dd-MM-yyyy", 112 => "yyyyMMdd",
                _ => "yyyy-MM-dd HH:mm:ss.fff"
            }, Inv);
        var len = System.Text.RegularExpressions.Regex.Match(t, @"\((\d+)\)");
        return len.Success && s.Length > int.Parse(len.Groups[1].Value) ? s[..int.Parse(len.Groups[1].Value)] : s;
    }

    /// <summary>OBJECT_ID('[db].[dbo].[table]'): the table's rowid in that database's schema, or NULL.</summary>
    static long? ObjectId(Database d, string name)
    {
        if (name == null) return null;
        var parts = name.Split('.').Select(p => p.Trim().Trim('[', ']')).ToArray();
        string db = parts.Length >= 3 ? parts[^3] : d.Name, table = parts[^1];
        if (!Database.Exists(db)) return null;
        using var conn = new SqliteConnection($"Data Source={Database.FileOf(db)};Mode=ReadOnly;Pooling=False");
        conn.Open();
        var cmd = new SqliteCommand("SELECT rowid FROM sqlite_master WHERE type IN ('table','view') AND name = @t COLLATE NOCASE", conn);
        cmd.Parameters.AddWithValue("@t", table);
        return cmd.ExecuteScalar() as long?;
    }
}
