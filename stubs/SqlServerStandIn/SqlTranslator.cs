// SQL Server stand-in: turns the T-SQL the project's own statements use into SQLite SQL. Only what the code
// sends is covered: [bracketed] names (SQLite reads them as they are), dbo. and three-part names, TOP n,
// N'..' literals, + joining strings, ISNULL, LEN, @@TRANCOUNT, (NOLOCK), sys.databases / sys.tables, the
// date-part argument of DATEADD/DATEDIFF, CONVERT's type argument, CAST(.. AS datetime), and SQL Server's
// CREATE TABLE (IDENTITY, CLUSTERED, ON [PRIMARY], (MAX)), and PIVOT. String literals are never touched.
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn;

public static class SqlTranslator
{
    public class Result
    {
        public string Sql;
        public bool UsesSysDatabases;
        public List<string> OtherDatabases = new();
    }

    const RegexOptions I = RegexOptions.IgnoreCase;

    /// <summary>Splits a batch on the semicolons that stand outside string literals and [names].</summary>
    public static List<string> SplitStatements(string batch)
    {
        var list = new List<string>();
        var sb = new StringBuilder();
        char quote = '\0';
        foreach (char ch in batch)
        {
            if (quote != '\0') { if (ch == quote) quote = '\0'; }
            else if (ch == '\'') quote = '\'';
            else if (ch == '[') quote = ']';
            else if (ch == ';') { list.Add(sb.ToString()); sb.Clear(); continue; }
            sb.Append(ch);
        }
        list.Add(sb.ToString());
        return list;
    }

    public static Result Translate(string tsql, string currentDb)
    {
        var result = new Result();
        // String literals are set aside as \x01n\x01 while the rewrites run.
        var literals = new List<string>();
        string s = Regex.Replace(tsql, @"'(?:[^']|'')*'", m => { literals.Add(m.Value); return "\x01" + (literals.Count - 1) + "\x01"; });

        if (Regex.IsMatch(s, @"^\s*SET\s+\w+\s+(ON|OFF)\s*$", I)) return new Result { Sql = "" };

        s = Regex.Replace(s, @"\bN(?=\x01)", "");
        s = Regex.Replace(s, @"\bWITH\s*\(\s*NOLOCK\s*\)|\(\s*NOLOCK\s*\)", "", I);
        s = Regex.Replace(s, @"(?:\[?master\]?\s*\.\s*)?\[?sys\]?\s*\.\s*\[?databases\]?", m => { result.UsesSysDatabases = true; return "temp.sys_databases"; }, I);
        s = Regex.Replace(s, @"\[?sys\]?\s*\.\s*\[?tables\]?", "(SELECT name, 'U' AS type FROM main.sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite%')", I);
        s = Regex.Replace(s, @"(\[[^\]]+\]|\b\w+)\s*\.\s*(?:\[dbo\]|dbo)?\s*\.\s*(\[[^\]]+\]|\w+)", m =>
        {
            string db = m.Groups[1].Value.Trim('[', ']');
            if (db.Equals(currentDb, StringComparison.OrdinalIgnoreCase)) return m.Groups[2].Value;
            result.OtherDatabases.Add(db);
            return "[" + db + "]." + m.Groups[2].Value;
        }, I);
        s = Regex.Replace(s, @"(?:\[dbo\]|\bdbo)\s*\.\s*", "", I);
        s = Regex.Replace(s, @"\bISNULL\s*\(", "IFNULL(", I);
        s = Regex.Replace(s, @"\bLEN\s*\(", "LENGTH(", I);
        s = Regex.Replace(s, @"@@IDENTITY\b", "SCOPE_IDENTITY()", I);
        s = Regex.Replace(s, @"@@TRANCOUNT\b", "TRANCOUNT()", I);
        s = Regex.Replace(s, @"\b(DATEADD|DATEDIFF|DATEPART)\s*\(\s*(\w+)\s*,", "$1('$2',", I);
        s = Regex.Replace(s, @"\bCONVERT\s*\(\s*(\w+(?:\s*\(\s*\w+\s*\))?)\s*,", "CONVERT('$1',", I);
        s = CastToDate(s);
        // + next to a string literal joins strings in T-SQL.
        s = Regex.Replace(s, @"\+(?=\s*\x01)", "||");
        s = Regex.Replace(s, @"(?<=\x01\d+\x01\s*)\+", "||");
        s = Top(s);
        if (Regex.IsMatch(s, @"^\s*CREATE\s+TABLE\b", I)) s = CreateTable(s);

        result.Sql = Regex.Replace(s, @"\x01(\d+)\x01", m => literals[int.Parse(m.Groups[1].Value)]);
        return result;
    }

    /// <summary>SELECT TOP n ... becomes SELECT ... LIMIT n, at the end of the SELECT that holds the TOP.</summary>
    static string Top(string s)
    {
        Match m;
        while ((m = Regex.Match(s, @"\bTOP\s*(?:\(\s*(\d+)\s*\)|(\d+))", I)).Success)
        {
            string n = m.Groups[1].Success ? m.Groups[1].Value : m.Groups[2].Value;
            int end = m.Index + m.Length, depth = 0;
            for (; end < s.Length; end++)
            {
                if (s[end] == '(') depth++;
                else if (s[end] == ')' && depth-- == 0) break;
            }
            s = s[..m.Index] + s[(m.Index + m.Length)..end] + " LIMIT " + n + s[end..];
        }
        return s;
    }

    /// <summary>CAST(x AS datetime) becomes CONVERT('datetime', x): SQLite would make a number of it.</summary>
    static string CastToDate(string s)
    {
        int from = 0;
        Match m;
        while ((m = Regex.Match(s[from..], @"\bCAST\s*\(", I)).Success)
        {
            int start = from + m.Index, open = start + m.Length, end = open, depth = 0;
            for (; end < s.Length; end++)
            {
                if (s[end] == '(') depth++;
                else if (s[end] == ')' && depth-- == 0) break;
            }
            if (end >= s.Length) break;
            var inner = Regex.Match(s[open..end], @"^(.*)\bAS\s+\[?(?:datetime2?|smalldatetime|date)\]?(?:\s*\(\s*\d+\s*\))?\s*$", I | RegexOptions.Singleline);
            if (inner.Success) s = s[..start] + "CONVERT('datetime', " + inner.Groups[1].Value + ")" + s[(end + 1)..];
            from = start + 4;
        }
        return s;
    }

    /// <summary>(subquery) alias PIVOT (AGG(value) FOR column IN ([a],[b])) AS name becomes a GROUP BY over the
    /// subquery's other columns, with one AGG(CASE ..) column per listed value.</summary>
    public static string Pivot(string s, Func<string, string[]> columnsOf)
    {
        Match m;
        while ((m = Regex.Match(s, @"\)\s*(\w+)\s+PIVOT\s*\(\s*(\w+)\s*\(\s*(\[[^\]]+\]|\w+)\s*\)\s*FOR\s+(\[[^\]]+\]|\w+)\s+IN\s*\(([^)]*)\)\s*\)\s*(?:AS\s+)?(\w+)", I)).Success)
        {
            int open = m.Index - 1, depth = 0;
            for (; open >= 0; open--)
            {
                if (s[open] == ')') depth++;
                else if (s[open] == '(' && depth-- == 0) break;
            }
            if (open < 0) break;
            string sub = s[(open + 1)..m.Index], agg = m.Groups[2].Value;
            string value = m.Groups[3].Value.Trim('[', ']'), column = m.Groups[4].Value.Trim('[', ']');
            var keys = columnsOf(sub).Where(c => !c.Equals(value, StringComparison.OrdinalIgnoreCase) && !c.Equals(column, StringComparison.OrdinalIgnoreCase))
                .Select(c => "[" + c + "]").ToList();
            var pivoted = m.Groups[5].Value.Split(',').Select(v => v.Trim().Trim('[', ']')).Select(v =>
                $"{agg}(CASE WHEN [{column}] = {(double.TryParse(v, out _) ? v : "'" + v.Replace("'", "''") + "'")} THEN [{value}] END) AS [{v}]");
            s = s[..open] + $"(SELECT {string.Join(", ", keys.Concat(pivoted))} FROM ({sub}) {m.Groups[1].Value}" +
                (keys.Count > 0 ? " GROUP BY " + string.Join(", ", keys) : "") + ") " + m.Groups[6].Value + s[(m.Index + m.Length)..];
        }
        return s;
    }

    static string CreateTable(string s)
    {
        bool identity = false;
        s = Regex.Replace(s, @"\[?(?:big|small|tiny)?int\]?\s+IDENTITY\s*(?:\(\s*\d+\s*,\s*\d+\s*\))?", m => { identity = true; return "INTEGER PRIMARY KEY AUTOINCREMENT"; }, I);
        if (identity) s = Regex.Replace(s, @",?\s*CONSTRAINT\s+\[?\w+\]?\s+PRIMARY\s+KEY[^(]*\([^)]*\)(?:\s*WITH\s*\([^)]*\))?", "", I);
        s = Regex.Replace(s, @"PRIMARY\s+KEY\s+(?:NON)?CLUSTERED", "PRIMARY KEY", I);
        s = Regex.Replace(s, @"\bWITH\s*\(\s*PAD_INDEX[^)]*\)", "", I);
        s = Regex.Replace(s, @"\b(?:TEXTIMAGE_)?ON\s+\[PRIMARY\]", "", I);
        s = Regex.Replace(s, @"\(\s*max\s*\)", "", I);
        // SQL Server's default collation compares text without regard to case.
        s = Regex.Replace(s, @"(?<=[\]\w""]\s+)(\[?\b(?:n?(?:var)?char|n?text)\]?(?:\s*\(\s*\d+\s*\))?)", "$1 COLLATE NOCASE", I);
        return s;
    }
}
