// SQL Server stand-in: one SQL Server database = one SQLite file "<name>.db" in the data folder. Runs a
// batch statement by statement: USE, CREATE/DROP DATABASE, BACKUP DATABASE ... TO DISK (a copy of the file),
// RESTORE DATABASE ... FROM DISK (the copy put back) and SqlBulkCopy's metadata query and INSERT BULK (its
// rows follow in a bulk load packet, BulkLoad) are done here; every other statement is translated
// (SqlTranslator) and handed on to SQLite, and its result set or row count goes back to the client. T-SQL
// functions the project calls are SQLite functions (TSqlFunctions).
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn;

public class Database : IDisposable
{
    public string Name;
    public SqliteConnection Conn;
    readonly HashSet<string> attached = new(StringComparer.OrdinalIgnoreCase);
    string bulkTable;

    public static string FileOf(string name) => Path.Combine(Program.DataFolder, name + ".db");
    public static bool ValidName(string name) => name != "" && name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0 && !name.StartsWith('.');
    public static bool Exists(string name) => ValidName(name) && (File.Exists(FileOf(name)) || name.Equals("master", StringComparison.OrdinalIgnoreCase));

    public static Database Open(string name)
    {
        // The name is kept as the file has it, since SQL Server names are case-insensitive.
        string file = Directory.GetFiles(Program.DataFolder, "*.db").FirstOrDefault(f => Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase));
        if (file != null) name = Path.GetFileNameWithoutExtension(file);
        var d = new Database { Name = name, Conn = new SqliteConnection($"Data Source={FileOf(name)};Pooling=False") };
        d.Conn.Open();
        raw.sqlite3_busy_timeout(d.Conn.Handle, 10000);
        TSqlFunctions.Register(d);
        return d;
    }

    public void Dispose() => Conn.Dispose();

    /// <summary>Runs a batch; returns the database a USE statement switched to (or null).</summary>
    public string Run(string batch, List<(string name, object value)> parameters, TokenWriter w, bool inProc)
    {
        string useDb = null;
        foreach (string statement in SqlTranslator.SplitStatements(batch))
        {
            string s = statement.Trim();
            Match m;
            if (s == "") continue;
            // USE only records the name so Run can return it. The statements after it in the same
            // batch still run against this database, whereas SQL Server switches the context at
            // once.
            if ((m = Regex.Match(s, @"^USE\s+\[?([^\]\s;]+)\]?$", RegexOptions.IgnoreCase)).Success)
            {
                if (!Exists(m.Groups[1].Value)) throw new SqlError(911, $"Database '{m.Groups[1].Value}' does not exist. Make sure that the name is entered correctly.");
                useDb = m.Groups[1].Value;
                continue;
            }
            // Anything after the name, such as file, size or collation clauses, is ignored here.
            // The database is always a new SQLite file.
            if ((m = Regex.Match(s, @"^CREATE\s+DATABASE\s+\[?([^\]\s;]+)\]?", RegexOptions.IgnoreCase)).Success)
            {
                string name = m.Groups[1].Value;
                if (!ValidName(name)) throw new SqlError(102, $"Incorrect syntax near '{name}'.");
                if (Exists(name)) throw new SqlError(1801, $"Database '{name}' already exists. Choose a different database name.");
                using (var c = new SqliteConnection($"Data Source={FileOf(name)};Pooling=False")) { c.Open(); new SqliteCommand("PRAGMA user_version=1", c).ExecuteNonQuery(); }
                Done(w, inProc, 0, 0, false);
                continue;
            }
            if ((m = Regex.Match(s, @"^DROP\s+DATABASE\s+\[?([^\]\s;]+)\]?$", RegexOptions.IgnoreCase)).Success)
            {
                string name = m.Groups[1].Value;
                if (!Exists(name) || name.Equals("master", StringComparison.OrdinalIgnoreCase) || name.Equals(Name, StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(3701, $"Cannot drop the database '{name}', because it does not exist or you do not have permission.");
                File.Delete(FileOf(name));
                Done(w, inProc, 0, 0, false);
                continue;
            }
            // The backup is a SQLite copy of the database file, not a SQL Server backup set. An
            // existing target file is overwritten rather than appended to as SQL Server's default
            // does, and WITH options are not read.
            if ((m = Regex.Match(s, @"^BACKUP\s+DATABASE\s+\[?([^\]\s]+)\]?\s+TO\s+DISK\s*=\s*N?'([^']*)'", RegexOptions.IgnoreCase)).Success)
            {
                Backup(m.Groups[1].Value, m.Groups[2].Value, w);
                Done(w, inProc, 0, 0, false);
                continue;
            }
            if ((m = Regex.Match(s, @"^RESTORE\s+DATABASE\s+\[?([^\]\s]+)\]?\s+FROM\s+DISK\s*=\s*(?:N?'([^']*)'|(@\w+))", RegexOptions.IgnoreCase)).Success)
            {
                string disk = m.Groups[2].Success ? m.Groups[2].Value : Convert.ToString(parameters?.FirstOrDefault(p => p.name.Equals(m.Groups[3].Value, StringComparison.OrdinalIgnoreCase)).value);
                Restore(m.Groups[1].Value, disk, w);
                Done(w, inProc, 0, 0, false);
                continue;
            }
            // SqlBulkCopy asks for its destination's columns (FMTONLY: no rows), then for each column's collation
            // as sp_tablecollations_100 gives it (colid, name, tds_collation_100, collation_name).
            if ((m = Regex.Match(s, @"^SET\s+FMTONLY\s+ON\s+(.+?)\s+SET\s+FMTONLY\s+OFF\s+exec\s+\S*\.\.sp_tablecollations_\d+\s+N'(.*)'$", RegexOptions.IgnoreCase | RegexOptions.Singleline)).Success)
            {
                RunSqlite(m.Groups[1].Value, parameters, w, inProc, true);
                string table = Regex.Match(m.Groups[2].Value.Replace("''", "'"), @"\[((?:[^\]]|\]\])*)\]$").Groups[1].Value.Replace("]]", "]");
                // tds_collation_100 is always NULL here, where SQL Server gives the collation's
                // binary form. Every column whose declared type contains char or text reports
                // SQL_Latin1_General_CP1_CI_AS, whatever collation it was declared with.
                RunSqlite("SELECT cid + 1 AS colid, name, NULL AS tds_collation_100, CASE WHEN type LIKE '%char%' OR type LIKE '%text%' THEN 'SQL_Latin1_General_CP1_CI_AS' END AS collation_name FROM pragma_table_info(@table)",
                    new() { ("@table", table) }, w, inProc);
                continue;
            }
            if ((m = Regex.Match(s, @"^insert\s+bulk\s+(.+?)\s*\(", RegexOptions.IgnoreCase | RegexOptions.Singleline)).Success)
            {
                // Only the table name is kept: the column list and any WITH options of INSERT BULK
                // are ignored. BulkLoad takes the columns from the COLMETADATA of the packet that
                // follows.
                bulkTable = m.Groups[1].Value;
                Done(w, inProc, 0, 0, false);
                continue;
            }
            RunSqlite(s, parameters, w, inProc);
        }
        return useDb;
    }

    /// <summary>The rows of a bulk load into the table INSERT BULK named: COLMETADATA gives the columns and their
    /// types, each ROW token one row, inserted with its values as the types give them, all in one transaction.</summary>
    public void BulkLoad(TdsReader r, TokenWriter w, bool is72)
    {
        var columns = new List<(string name, (int, int, int) type)>();
        r.Byte(); // COLMETADATA
        for (int i = 0, n = r.UInt16(); i < n; i++)
        {
            if (is72) r.UInt16();
            r.UInt16(); r.UInt16(); // user type, flags
            var type = r.TypeInfo();
            columns.Add((r.Chars(r.Byte()), type));
        }
        var tr = SqlTranslator.Translate($"INSERT INTO {bulkTable} ({string.Join(", ", columns.Select(c => "[" + c.name + "]"))}) VALUES ({string.Join(", ", columns.Select((c, i) => "?" + (i + 1)))})", Name);
        bulkTable = null;
        foreach (string other in tr.OtherDatabases) Attach(other);
        var db = Conn.Handle;
        if (raw.sqlite3_prepare_v2(db, tr.Sql, out sqlite3_stmt stmt) != raw.SQLITE_OK) throw Error(raw.sqlite3_errmsg(db).utf8_to_string());
        long rows = 0;
        using (stmt)
        {
            raw.sqlite3_exec(db, "BEGIN");
            try
            {
                for (; r.At(0xD1); rows++)
                {
                    r.Byte();
                    for (int c = 0; c < columns.Count; c++) Bind(stmt, c + 1, r.Value(columns[c].type));
                    if (raw.sqlite3_step(stmt) != raw.SQLITE_DONE) throw Error(raw.sqlite3_errmsg(db).utf8_to_string());
                    raw.sqlite3_reset(stmt);
                }
                raw.sqlite3_exec(db, "COMMIT");
            }
            catch
            {
                raw.sqlite3_exec(db, "ROLLBACK");
                throw;
            }
        }
        w.Done(0x0010, 0, rows);
    }

    void Backup(string name, string disk, TokenWriter w)
    {
        if (!Exists(name)) throw new SqlError(911, $"Database '{name}' does not exist. Make sure that the name is entered correctly.");
        // Paths come written for Windows; backslashes are folder separators here.
        string target = disk.Replace('\\', '/');
        try
        {
            using var source = new SqliteConnection($"Data Source={FileOf(name)};Pooling=False");
            using var dest = new SqliteConnection($"Data Source={target};Pooling=False");
            source.Open();
            dest.Open();
            source.BackupDatabase(dest);
        }
        catch (Exception ex)
        {
            throw new SqlError(3201, $"Cannot open backup device '{disk}'. Operating system error: {ex.Message}");
        }
        w.Info(3014, $"BACKUP DATABASE successfully processed {new FileInfo(target).Length / 8192 + 1} pages.");
    }

    /// <summary>Restores a backup made by Backup: its file is copied back into the database's file.</summary>
    void Restore(string name, string disk, TokenWriter w)
    {
        if (!ValidName(name)) throw new SqlError(102, $"Incorrect syntax near '{name}'.");
        if (name.Equals(Name, StringComparison.OrdinalIgnoreCase)) throw new SqlError(3101, "Exclusive access could not be obtained because the database is in use.");
        string source = disk.Replace('\\', '/');
        try
        {
            using var from = new SqliteConnection($"Data Source={source};Mode=ReadOnly;Pooling=False");
            from.Open();
            using var to = Open(name);
            from.BackupDatabase(to.Conn);
        }
        catch (Exception ex)
        {
            throw new SqlError(3201, $"Cannot open backup device '{disk}'. Operating system error: {ex.Message}");
        }
        w.Info(3014, $"RESTORE DATABASE successfully processed {new FileInfo(source).Length / 8192 + 1} pages.");
    }

    void RunSqlite(string tsql, List<(string name, object value)> parameters, TokenWriter w, bool inProc, bool fmtOnly = false)
    {
        var tr = SqlTranslator.Translate(tsql, Name);
        foreach (string other in tr.OtherDatabases) Attach(other);
        if (tr.UsesSysDatabases) FillSysDatabases();

        var db = Conn.Handle;
        string rest = SqlTranslator.Pivot(tr.Sql, ColumnsOf);
        while (!string.IsNullOrWhiteSpace(rest))
        {
            if (raw.sqlite3_prepare_v2(db, rest, out sqlite3_stmt stmt, out string tail) != raw.SQLITE_OK) throw Error(raw.sqlite3_errmsg(db).utf8_to_string());
            rest = tail;
            if (stmt == null) continue;
            using (stmt)
            {
                if (parameters != null)
                    foreach (var (name, value) in parameters)
                    {
                        int i = raw.sqlite3_bind_parameter_index(stmt, name);
                        if (i > 0) Bind(stmt, i, value);
                    }
                int cols = raw.sqlite3_column_count(stmt);
                var rows = new List<object[]>();
                int rc = raw.SQLITE_DONE;
                while (!fmtOnly && (rc = raw.sqlite3_step(stmt)) == raw.SQLITE_ROW)
                {
                    var row = new object[cols];
                    for (int c = 0; c < cols; c++)
                        row[c] = raw.sqlite3_column_type(stmt, c) switch
                        {
                            raw.SQLITE_INTEGER => raw.sqlite3_column_int64(stmt, c),
                            raw.SQLITE_FLOAT => raw.sqlite3_column_double(stmt, c),
                            raw.SQLITE_TEXT => raw.sqlite3_column_text(stmt, c).utf8_to_string(),
                            raw.SQLITE_BLOB => raw.sqlite3_column_blob(stmt, c).ToArray(),
                            _ => null
                        };
                    rows.Add(row);
                }
                if (rc != raw.SQLITE_DONE) throw Error(raw.sqlite3_errmsg(db).utf8_to_string());
                if (cols > 0)
                {
                    var names = new string[cols]; var decl = new string[cols];
                    for (int c = 0; c < cols; c++)
                    {
                        names[c] = raw.sqlite3_column_name(stmt, c).utf8_to_string();
                        decl[c] = raw.sqlite3_column_decltype(stmt, c).utf8_to_string();
                    }
                    w.ResultSet(names, decl, rows);
                    Done(w, inProc, 0xC1, rows.Count, true);
                }
                else
                {
                    bool dml = Regex.IsMatch(raw.sqlite3_sql(stmt).utf8_to_string(), @"^\s*(INSERT|UPDATE|DELETE|REPLACE)\b", RegexOptions.IgnoreCase);
                    Done(w, inProc, dml ? 0xC3 : 0, dml ? raw.sqlite3_changes(db) : 0, dml);
                }
            }
        }
    }

    /// <summary>The column names a query gives, read from its prepared statement without running it.</summary>
    string[] ColumnsOf(string sql)
    {
        if (raw.sqlite3_prepare_v2(Conn.Handle, "SELECT * FROM (" + sql + ")", out sqlite3_stmt stmt, out string _) != raw.SQLITE_OK)
            throw Error(raw.sqlite3_errmsg(Conn.Handle).utf8_to_string());
        using (stmt) return Enumerable.Range(0, raw.sqlite3_column_count(stmt)).Select(i => raw.sqlite3_column_name(stmt, i).utf8_to_string()).ToArray();
    }

    static void Done(TokenWriter w, bool inProc, int curCmd, long rows, bool count)
    {
        int status = 0x0001 | (count ? 0x0010 : 0);
        if (inProc) w.DoneInProc(status, curCmd, rows); else w.Done(status, curCmd, rows);
    }

    static void Bind(sqlite3_stmt stmt, int i, object value)
    {
        switch (value)
        {
            case null: raw.sqlite3_bind_null(stmt, i); break;
            case long l: raw.sqlite3_bind_int64(stmt, i, l); break;
            case double d: raw.sqlite3_bind_double(stmt, i, d); break;
            case float f: raw.sqlite3_bind_double(stmt, i, f); break;
            case byte[] b: raw.sqlite3_bind_blob(stmt, i, b); break;
            case DateTime t: raw.sqlite3_bind_text(stmt, i, TSqlFunctions.DateText(t)); break;
            default: raw.sqlite3_bind_text(stmt, i, Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture)); break;
        }
    }

    /// <summary>SQLite's messages go back under the SQL Server error numbers a client knows.</summary>
    static SqlError Error(string message)
    {
        Match m;
        if ((m = Regex.Match(message, @"no such table: (?:\w+\.)?(.+)")).Success) return new SqlError(208, $"Invalid object name '{m.Groups[1].Value}'.");
        if ((m = Regex.Match(message, @"no such column: (.+)")).Success) return new SqlError(207, $"Invalid column name '{m.Groups[1].Value}'.");
        if ((m = Regex.Match(message, @"table (.+) already exists")).Success) return new SqlError(2714, $"There is already an object named '{m.Groups[1].Value}' in the database.");
        if ((m = Regex.Match(message, @"near ""(.+)"": syntax error")).Success) return new SqlError(102, $"Incorrect syntax near '{m.Groups[1].Value}'.");
        if (message.Contains("UNIQUE constraint")) return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE KEY constraint: " + message);
        // Messages that match none of these come back as error 50000, the number SQL Server gives
        // user-defined RAISERROR text, so a client can tell them apart only by message.
        return new SqlError(50000, message);
    }

    /// <summary>Other databases named in three-part names are attached under their own name.</summary>
    void Attach(string other)
    {
        if (attached.Contains(other)) return;
        if (!Exists(other)) throw new SqlError(208, $"Invalid object name '{other}'.");
        new SqliteCommand($"ATTACH DATABASE '{FileOf(other).Replace("'", "''")}' AS [{other}]", Conn).ExecuteNonQuery();
        attached.Add(other);
    }

    /// <summary>sys.databases as a temporary table: master (id 1), then the user databases from id 5 on.</summary>
    void FillSysDatabases()
    {
        // Only four columns exist, and tempdb, model and msdb (ids 2 to 4 in SQL Server) are
        // absent. User databases take ids from 5 in order of file creation time, then name, and
        // create_date is the file's creation time rather than when CREATE DATABASE ran.
        new SqliteCommand("DROP TABLE IF EXISTS temp.sys_databases; CREATE TEMP TABLE sys_databases(name nvarchar(128) COLLATE NOCASE, database_id int, state_desc nvarchar(60), create_date datetime)", Conn).ExecuteNonQuery();
        var files = Directory.GetFiles(Program.DataFolder, "*.db").Select(f => new FileInfo(f))
            .Where(f => !f.Name.Equals("master.db", StringComparison.OrdinalIgnoreCase)).OrderBy(f => f.CreationTime).ThenBy(f => f.Name).ToList();
        int id = 5;
        var list = new List<(string name, int id, DateTime created)> { ("master", 1, new FileInfo(FileOf("master")).CreationTime) };
        foreach (var f in files) list.Add((Path.GetFileNameWithoutExtension(f.Name), id++, f.CreationTime));
        foreach (var (name, dbId, created) in list)
        {
            var cmd = new SqliteCommand("INSERT INTO temp.sys_databases VALUES (@n, @i, 'ONLINE', @c)", Conn);
            cmd.Parameters.AddWithValue("@n", name);
            cmd.Parameters.AddWithValue("@i", dbId);
            cmd.Parameters.AddWithValue("@c", TSqlFunctions.DateText(created));
            cmd.ExecuteNonQuery();
        }
    }
}
