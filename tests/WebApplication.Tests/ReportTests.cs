// The report-builder page's report (018 OnPostSaveData -> 017 clsCreateReport -> 015 Report_Generation), run against
// the web application of WebAppFixture: report definitions are added to its config database, the source rows live in
// a database of the SQL Server stand-in (127.0.0.1:1433, started by .ci/run), and the PDF is read with poppler-utils.
using System.Data.SQLite;
using System.Diagnostics;
using System.Net;
using System.Text.RegularExpressions;
using Microsoft.Data.SqlClient;

namespace WebApplication.Tests;

/// <summary>
/// Each test submits the report form of a running web application and reads back the PDF it
/// returns, through pdftotext, pdfimages or pdfinfo. All instances share one WebAppFixture through
/// the "web" collection, so they all see the same config database.
/// </summary>
[Collection("web")]
public class ReportTests
{
    /// <summary>
    /// Group 11's form offers reports 11 to 14. SubmitForm uses GroupId + 1 (group 12) when a batch
    /// number is given, because only that form has the batch fields and report 15.
    /// </summary>
    private const long GroupId = 11;
    /// <summary>
    /// xUnit builds a new instance for every test, so the constructor runs once per test.
    /// setupFolder records which fixture folder already holds the report rows, so they are inserted
    /// once per fixture instead of once per test. The lock makes the check and the insert a single
    /// step.
    /// </summary>
    private static readonly object setupLock = new object();
    private static string setupFolder;
    private readonly WebAppFixture app;

    public ReportTests(WebAppFixture fixture)
    {
        app = fixture;
        lock (setupLock)
        {
            // Each fixture gets its own temporary folder and a fresh config database. A different
            // folder therefore means the rows are missing and must be added.
            if (setupFolder == app.Folder) return;
            // The source database is created first, because the Source_Config rows need its
            // generated name.
            AddReports(Path.Combine(app.Folder, "Database", "ConfigDB.db"), CreateSourceDatabase());
            setupFolder = app.Folder;
        }
    }

    /// <summary>
    /// A stand-in database with four readings of TT101, PT101 and FT101, one a minute from 2026-01-01 10:00. Its Archive_ table
    /// holds the 10:00 reading, and a second database (the name with "_B") holds the same table with the 10:05 reading.
    /// </summary>
    private static string CreateSourceDatabase()
    {
        // Eight hex characters of a new GUID give every run its own database name, so a run does
        // not collide with databases from earlier runs.
        string name = "WebReport_" + Guid.NewGuid().ToString("N").Substring(0, 8);
        // This string has no Initial Catalog; each connection below appends the catalog it needs.
        string conn = "Data Source=127.0.0.1;User ID=" + WebAppFixture.SqlUser + ";Password=" + WebAppFixture.SqlPassword + ";TrustServerCertificate=True";
        using (var master = new SqlConnection(conn + ";Initial Catalog=master"))
        {
            master.Open();
            // Both databases are created in one batch on master. The "_B" database later receives
            // a table with the same name as the archive table.
            new SqlCommand("CREATE DATABASE [" + name + "]; CREATE DATABASE [" + name + "_B]", master).ExecuteNonQuery();
        }
        using var db = new SqlConnection(conn + ";Initial Catalog=" + name);
        db.Open();
        // One reading a minute from 10:00 to 10:03. The TT101 values 70.5, 72.5, 75 and 78 give
        // the summary figures asserted later: average 296 / 4 = 74, maximum 78, count 4.
        new SqlCommand("CREATE TABLE Readings (LogDateTime DATETIME, TT101 FLOAT, PT101 FLOAT, FT101 FLOAT)", db).ExecuteNonQuery();
        new SqlCommand("INSERT INTO Readings VALUES ('2026-01-01 10:00:00', 70.5, 1.2, 5), ('2026-01-01 10:01:00', 72.5, 1.4, 6), " +
            "('2026-01-01 10:02:00', 75, 1.6, 7), ('2026-01-01 10:03:00', 78, 1.8, 8)", db).ExecuteNonQuery();
        // The archive table, named by Archive(name), holds only the 10:00 reading with TT101 =
        // 70.5.
        new SqlCommand("CREATE TABLE [" + Archive(name) + "] (LogDateTime DATETIME, TT101 FLOAT); INSERT INTO [" + Archive(name) + "] VALUES ('2026-01-01 10:00:00', 70.5)", db).ExecuteNonQuery();
        // Rows 10:00 and 10:01 carry batch B-1, and rows 10:02 and 10:03 carry batch B-2. The
        // batch test types B-2 and expects only the later two rows.
        new SqlCommand("CREATE TABLE Batches (LogDateTime DATETIME, BatchNo NVARCHAR(20)); INSERT INTO Batches VALUES ('2026-01-01 10:00:00', 'B-1'), " +
            "('2026-01-01 10:01:00', 'B-1'), ('2026-01-01 10:02:00', 'B-2'), ('2026-01-01 10:03:00', 'B-2')", db).ExecuteNonQuery();
        // The second database gets an archive table of the same name with a single 10:05 row
        // valued 81. The archive report can show that row only by reading this database as well.
        using (var other = new SqlConnection(conn + ";Initial Catalog=" + name + "_B"))
        {
            other.Open();
            new SqlCommand("CREATE TABLE [" + Archive(name) + "] (LogDateTime DATETIME, TT101 FLOAT); INSERT INTO [" + Archive(name) + "] VALUES ('2026-01-01 10:05:00', 81)", other).ExecuteNonQuery();
        }
        // The caller stores this name as SourceDataBase and derives the archive table name from
        // it.
        return name;
    }

    /// <summary>
    /// Replaces the prefix only, so the eight-character suffix stays. For example,
    /// "WebReport_ab12cd34" becomes "Archive_ab12cd34".
    /// </summary>
    private static string Archive(string sourceDb) => sourceDb.Replace("WebReport_", "Archive_");

    /// <summary>
    /// Report 11: page header (company, report name, page number), a data table of the readings and a summary table
    /// (average, maximum, count of TT101). Report 12: a line chart of the three tags (primary axes P and P2 and the secondary one) on Letter paper. Report 13: the archive
    /// table of source 13, which polls every database holding it. All on the form of group 11.
    /// </summary>
    private static void AddReports(string configDb, string sourceDb)
    {
        // Opens the config database with the same password the fixture used when it created it.
        using var conn = new SQLiteConnection("data source =" + configDb + ";Password =" + WebAppFixture.DbPassword);
        conn.Open();
        // The rows link by id. Form settings for groups 11 and 12 lead to reports 11 to 15. Each
        // report has tables by section (PH is the page header, DS holds data tables), then cells,
        // controls and control tags that bind a cell to a Tag_Configuration row and so to a
        // Source_Config row. In report 14 the count is 4: the first condition "<> 4" fails, so ODD
        // is not used, and "<> 0" gives COUNTED; the second cell gives NOT EMPTY.
        string sql = @"
INSERT INTO Configuration_Setting (GroupId, SettingGroupCode, SettingCode, SrNo, ControlType, ControlText, DisplayControl, ControlDropDownValue) VALUES
  (11, 'A', 'ReportId', 1, 'TD', 'Report', 'Y', '11,12,13,14'),
  (11, 'A', 'FromDateTime', 2, 'DTT', 'From', 'Y', 'yyyy-MM-ddTHH:mm'),
  (11, 'A', 'ToDateTime', 3, 'DTT', 'To', 'Y', 'yyyy-MM-ddTHH:mm'),
  (11, 'B', 'btnShow', 1, 'BTN', 'Show report', 'Y', ''),
  (12, 'A', 'ReportId', 1, 'TD', 'Report', 'Y', '15'), (12, 'A', 'BatchId', 2, 'TXT', 'Batch', 'Y', ''), (12, 'A', 'BatchTime', 3, 'TXT', 'Batch time', 'Y', '');
INSERT INTO Source_Config (SourceId, SourceType, SourceAuthentication, SourceServer, SourcePort, SourceDataBase, SourceDataBase_Suffix, SourceUserName, SourcePassword,
  TableType, DataTable, DateTimeCol, CustomQuery, TimeOffset, PollSimilarDB, LogInterval, SourceFilter, RawData)
  VALUES (11, 'SQL', 'S', '127.0.0.1', '1433', @db, '', @user, @password, 'C', 'Readings', 'LogDateTime', '', 0, 1, 'S', '', 'N'),
  (13, 'SQL', 'S', '127.0.0.1', '1433', @db, '', @user, @password, 'C', @archive, 'LogDateTime', '', 0, 0, 'S', '', 'N');
-- Source 15: a batch table with a batch-number column and no batch-id column
INSERT INTO Source_Config (SourceId, SourceType, SourceAuthentication, SourceServer, SourcePort, SourceDataBase, SourceDataBase_Suffix, SourceUserName, SourcePassword,
  TableType, DataTable, DateTimeCol, TagValueCol, TagIdValueCol, CustomQuery, TimeOffset, PollSimilarDB, LogInterval, SourceFilter, RawData)
  VALUES (15, 'SQL', 'S', '127.0.0.1', '1433', @db, '', @user, @password, 'B', 'Batches', 'LogDateTime', 'BatchNo', '', '', 0, 1, 'S', '', 'N');
INSERT INTO Tag_Configuration (TagConfigId, SourceId, TagGroup, TagName, TagPath, TagId) VALUES (11, 11, 'B', 'TT101', 'TT101', 'TT101'), (12, 11, 'B', 'PT101', 'PT101', 'PT101'),
  (13, 13, 'B', 'TT101', 'TT101', 'TT101'), (14, 11, 'B', 'FT101', 'FT101', 'FT101'), (15, 15, 'B', 'BatchNo', 'BatchNo', 'BatchNo');
INSERT INTO Reports (ReportId, ReportName, ReportCode, ReportType, PaperOrientation, PageMarigns, PageSize, ESignatureLevel) VALUES
  (11, 'BOILER DAILY LOG', 'BDL', 'DL', 'P', '20,20,20,20', 'A4', 0), (12, 'BOILER TREND', 'BTR', 'DL', 'L', '20,20,20,20', 'Letter', 0),
  (13, 'BOILER ARCHIVE', 'BAR', 'DL', 'P', '20,20,20,20', 'A4', 0), (14, 'BOILER STATUS', 'BST', 'DL', 'P', '20,20,20,20', 'A4', 0),
  (15, 'BOILER BATCH', 'BBT', 'BH', 'P', '20,20,20,20', 'A4', 0);
INSERT INTO Reports_Tables (TableId, ReportId, ReportSection, TableSrNo, TableType, TableRows, TableCols, TableTitle, TitleFonts, TitleColor, TitleBgColor, TitleBorder, TtitleAlignment, SpacingBefore) VALUES
  (11, 11, 'PH', 1, 'STD', 1, 3, '', '', '', '', 0, 0, 0), (12, 11, 'DS', 1, 'DAT', 2, 3, 'READINGS', 'Arial, 10', 'Black', 'LightGray', 15, 32, 5),
  (13, 11, 'DS', 2, 'STD', 3, 2, '', '', '', '', 0, 0, 10), (14, 12, 'DS', 1, 'STD', 1, 1, '', '', '', '', 0, 0, 0),
  (15, 13, 'DS', 1, 'DAT', 2, 2, '', '', '', '', 0, 0, 0), (16, 14, 'DS', 1, 'STD', 1, 2, '', '', '', '', 0, 0, 0),
  (17, 15, 'DS', 1, 'DAT', 2, 2, '', '', '', '', 0, 0, 0);
INSERT INTO Reports_Tables_Cells (CellId, TableId, ReportId, RowNo, ColumnNo, RowType, CellWidth, CellHeight, CellAlignment, CellBorder, ColSpan, RowSpan, CellPadding) VALUES
  (101, 11, 11, 0, 0, 'H', 30, 20, 16, 15, 0, 0, ''), (102, 11, 11, 0, 1, 'H', 40, 20, 32, 15, 0, 0, ''), (103, 11, 11, 0, 2, 'H', 30, 20, 64, 15, 0, 0, ''),
  (104, 12, 11, 0, 0, 'H', 40, 0, 32, 15, 0, 0, ''), (105, 12, 11, 0, 1, 'H', 30, 0, 32, 15, 0, 0, ''), (106, 12, 11, 0, 2, 'H', 30, 0, 32, 15, 0, 0, ''),
  (107, 12, 11, 1, 0, 'D', 40, 0, 32, 15, 0, 0, ''), (108, 12, 11, 1, 1, 'D', 30, 0, 64, 15, 0, 0, ''), (109, 12, 11, 1, 2, 'D', 30, 0, 64, 15, 0, 0, ''),
  (110, 13, 11, 0, 0, 'H', 50, 0, 16, 15, 0, 0, ''), (111, 13, 11, 0, 1, 'H', 50, 0, 64, 15, 0, 0, ''), (112, 13, 11, 1, 0, 'H', 50, 0, 16, 15, 0, 0, ''),
  (113, 13, 11, 1, 1, 'H', 50, 0, 64, 15, 0, 0, ''), (114, 13, 11, 2, 0, 'H', 50, 0, 16, 15, 0, 0, ''), (115, 13, 11, 2, 1, 'H', 50, 0, 64, 15, 0, 0, ''),
  (116, 14, 12, 0, 0, 'H', 100, 300, 32, 15, 0, 0, ''), (117, 15, 13, 0, 0, 'H', 50, 0, 32, 15, 0, 0, ''), (118, 15, 13, 0, 1, 'H', 50, 0, 32, 15, 0, 0, ''),
  (119, 15, 13, 1, 0, 'D', 50, 0, 32, 15, 0, 0, ''), (120, 15, 13, 1, 1, 'D', 50, 0, 64, 15, 0, 0, ''),
  (121, 16, 14, 0, 0, 'H', 50, 0, 16, 15, 0, 0, ''), (122, 16, 14, 0, 1, 'H', 50, 0, 16, 15, 0, 0, ''),
  (123, 17, 15, 0, 0, 'H', 50, 0, 32, 15, 0, 0, ''), (124, 17, 15, 0, 1, 'H', 50, 0, 32, 15, 0, 0, ''),
  (125, 17, 15, 1, 0, 'D', 50, 0, 32, 15, 0, 0, ''), (126, 17, 15, 1, 1, 'D', 50, 0, 32, 15, 0, 0, '');
-- control types: 40 company name, 340 report name, 300 page number, 382 tag name text, 221 log date-time, 342 tag value, 120 graph
INSERT INTO Reports_Tables_Cells_Controls (ControlId, CellId, ReportId, ControlType) VALUES
  (101, 101, 11, 40), (102, 102, 11, 340), (103, 103, 11, 300), (104, 104, 11, 382), (105, 105, 11, 382), (106, 106, 11, 382),
  (107, 107, 11, 221), (108, 108, 11, 342), (109, 109, 11, 342), (110, 110, 11, 382), (111, 111, 11, 342), (112, 112, 11, 382),
  (113, 113, 11, 342), (114, 114, 11, 382), (115, 115, 11, 342), (116, 116, 12, 120), (117, 117, 13, 382), (118, 118, 13, 382),
  (119, 119, 13, 221), (120, 120, 13, 342), (121, 121, 14, 342), (122, 122, 14, 342), (123, 123, 15, 382), (124, 124, 15, 382), (125, 125, 15, 221), (126, 126, 15, 342);
-- ControlFormat of a number: decimals; ControlDataPosition: 23 row value, 21 average, 20 maximum, 22 count
INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlTagId, ControlId, ReportId, TagConfigId, TagType, ControlText, ControlFonts, ControlColor, ControlFormat, ControlVisibility, ControlDataPosition) VALUES
  (101, 101, 11, NULL, '', '', 'Arial, 9', 'Black', '', '1', 0), (102, 102, 11, NULL, '', '', 'Arial, 12, style=Bold', 'Black', '', '1', 0),
  (103, 103, 11, NULL, '', '', 'Arial, 8', 'Black', '', '1', 0), (104, 104, 11, NULL, '', 'DATE TIME', 'Arial, 9', 'Black', '', '1', 0),
  (105, 105, 11, NULL, '', 'TEMPERATURE', 'Arial, 9', 'Black', '', '1', 0), (106, 106, 11, NULL, '', 'PRESSURE', 'Arial, 9', 'Black', '', '1', 0),
  (107, 107, 11, NULL, '', '', 'Arial, 9', 'Black', 'dd/MM/yyyy HH:mm', '1', 23), (108, 108, 11, 11, 'N', '', 'Arial, 9', 'Black', '2', '1', 23),
  (109, 109, 11, 12, 'N', '', 'Arial, 9', 'Black', '2', '1', 23), (110, 110, 11, NULL, '', 'AVERAGE TEMPERATURE', 'Arial, 9', 'Black', '', '1', 0),
  (111, 111, 11, 11, 'N', '', 'Arial, 9', 'Black', '3', '1', 21), (112, 112, 11, NULL, '', 'MAXIMUM TEMPERATURE', 'Arial, 9', 'Black', '', '1', 0),
  (113, 113, 11, 11, 'N', '', 'Arial, 9', 'Black', '2', '1', 20), (114, 114, 11, NULL, '', 'READINGS COUNT', 'Arial, 9', 'Black', '', '1', 0),
  (115, 115, 11, 11, 'N', '', 'Arial, 9', 'Black', '0', '1', 22), (117, 117, 13, NULL, '', 'ARCHIVED AT', 'Arial, 9', 'Black', '', '1', 0),
  (118, 118, 13, NULL, '', 'TEMPERATURE', 'Arial, 9', 'Black', '', '1', 0), (119, 119, 13, NULL, '', '', 'Arial, 9', 'Black', 'dd/MM/yyyy HH:mm', '1', 23),
  (120, 120, 13, 13, 'N', '', 'Arial, 9', 'Black', '2', '1', 23), (123, 123, 15, NULL, '', 'BATCH TIME', 'Arial, 9', 'Black', '', '1', 0),
  (124, 124, 15, NULL, '', 'BATCH', 'Arial, 9', 'Black', '', '1', 0), (125, 125, 15, NULL, '', '', 'Arial, 9', 'Black', 'dd/MM/yyyy HH:mm', '1', 23),
  (126, 126, 15, 15, 'S', '', 'Arial, 9', 'Black', '', '1', 23);
INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlTagId, ControlId, ReportId, TagConfigId, ControlFonts, ControlColor, ControlFormat, ControlVisibility, GraphType, GraphTitle, Display_Legends, Axis_X_Title, Axis_X_Label_Angle, Axis_Y_P_Title, Axis_Y_S_Title) VALUES
  (116, 116, 12, NULL, 'Arial, 9', 'Black', 'HH:mm', '1', 'L', 'BOILER TREND', '1', 'TIME', 0, 'DEG C', 'BAR');
INSERT INTO Reports_Tables_Cells_Controls_Tags_Graph (GraphTagId, ControlTagId, ReportId, TagConfigId, Series_Title, Series_Axsis, Series_Color) VALUES
  (11, 116, 12, 11, 'TT101', 'P', '#FF0000'), (12, 116, 12, 12, 'PT101', 'S', '#0000FF'), (13, 116, 12, 14, 'FT101', 'P2', '#00A000');
-- Report 14: the readings count (4) under not-equal replacements: <> 4 first, then <> 0
INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlTagId, ControlId, ReportId, TagConfigId, TagType, ControlText, ControlFonts, ControlColor, ControlFormat, ControlVisibility, ControlDataPosition, ReplaceTextCondition) VALUES
  (121, 121, 14, 11, 'N', '', 'Arial, 9', 'Black', '0', '1', 22, '^ReportTag^.^{121}^ ^<>^ ^4^,^ODD^,^FieldValue^|^ReportTag^.^{121}^ ^<>^ ^0^,^COUNTED^,^FieldValue^'),
  (122, 122, 14, 11, 'N', '', 'Arial, 9', 'Black', '0', '1', 22, '^ReportTag^.^{122}^ ^<>^ ^0^,^NOT EMPTY^,^FieldValue^');";
        // All named parameters are bound once for the whole multi-statement batch. @db is used by
        // all three source rows, and @archive only by source 13.
        using var cmd = new SQLiteCommand(sql, conn);
        cmd.Parameters.AddWithValue("@db", sourceDb);
        cmd.Parameters.AddWithValue("@archive", Archive(sourceDb));
        cmd.Parameters.AddWithValue("@user", WebAppFixture.SqlUser);
        cmd.Parameters.AddWithValue("@password", WebAppFixture.SqlPassword);
        cmd.ExecuteNonQuery();
    }

    /// <summary>Opens the report-builder page of group 11 as the menu links it (or takes the page given), fills the form and submits it ("" = no report chosen); with a batch number, group 12's batch form.</summary>
    private HttpResponseMessage SubmitForm(string reportId, string from, string to, HttpClient browser = null, string page = null, string batch = null)
    {
        // A new cookie-keeping browser is used unless the caller passes one, for example to keep a
        // login session.
        browser ??= app.NewBrowser();
        // The page is fetched through the encrypted para query the menu builds: group 11, or group
        // 12 when a batch is given. A page passed by the caller skips the fetch, which lets a test
        // submit the form that an earlier post returned.
        page ??= browser.GetStringAsync("/Home/ReportBuilder?para=" + clsCryptography.Encrypt("GP=" + (batch == null ? GroupId : GroupId + 1) + "#PGP=0#PGNM=Boiler")).Result;
        // Copies every hidden input, HTML-decoded, so the post carries the fields the page put
        // there. The pattern only matches inputs written in the order type, name, value.
        var form = Regex.Matches(page, "<input type=\"hidden\" name=\"([^\"]+)\" value=\"([^\"]*)\"").ToDictionary(m => m.Groups[1].Value, m => WebUtility.HtmlDecode(m.Groups[2].Value));
        // The anti-forgery input is written as name, type, value, so it needs its own pattern. Its
        // value overwrites anything the hidden-field copy took.
        form["__RequestVerificationToken"] = Regex.Match(page, "name=\"__RequestVerificationToken\" type=\"hidden\" value=\"([^\"]+)\"").Groups[1].Value;
        // An empty id is the no-report case. Otherwise the report must be offered as an option, so
        // a missing report fails here rather than at the post.
        if (reportId != "") Assert.Contains("<option value=\"" + reportId + "\">", page);
        form["ReportId"] = reportId;
        form["FromDateTime"] = from;
        form["ToDateTime"] = to;
        // Sets BatchId to the typed batch number and leaves BatchTime empty.
        if (batch != null) (form["BatchId"], form["BatchTime"]) = (batch, "");
        // The response is returned as is. Browsers from NewBrowser do not follow redirects, so a
        // redirect shows up as its own status.
        return browser.PostAsync("/Home/ReportBuilder?handler=SaveData", new FormUrlEncodedContent(form)).Result;
    }

    /// <summary>
    /// Runs a command-line tool with each argument passed separately, so no shell quoting is
    /// needed. Only standard output is captured.
    /// </summary>
    private static string Run(string tool, params string[] args)
    {
        var start = new ProcessStartInfo(tool) { RedirectStandardOutput = true };
        foreach (string arg in args) start.ArgumentList.Add(arg);
        using var process = Process.Start(start);
        // All output is read before WaitForExit, so a large output cannot fill the pipe and stall
        // the tool.
        string output = process.StandardOutput.ReadToEnd();
        process.WaitForExit();
        return output;
    }

    private static string SavePdf(HttpResponseMessage response)
    {
        // Checking the status and the media type first makes an HTML error page fail with a clear
        // assertion instead of a broken PDF file.
        Assert.Equal(HttpStatusCode.OK, response.StatusCode);
        Assert.Equal("application/pdf", response.Content.Headers.ContentType.MediaType);
        // Each PDF gets a unique temporary file name, so tests never overwrite each other's files.
        string file = Path.Combine(Path.GetTempPath(), "report-" + Guid.NewGuid().ToString("N") + ".pdf");
        File.WriteAllBytes(file, response.Content.ReadAsByteArrayAsync().Result);
        return file;
    }

    [Fact]
    public void BuilderForm_GivesThePdf_WithPageHeaderTablesComputedValuesAndPageNumbers()
    {
        // -layout keeps the cells of a table row on one text line, which lets the patterns below
        // join cells with \s+. The "-" argument sends the text to standard output.
        string text = Run("pdftotext", "-layout", SavePdf(SubmitForm("11", "2026-01-01T09:59", "2026-01-01T11:00")), "-");
        // The page header table holds company name (control 40), report name (340) and page number
        // (300). All four readings fit on one page, so the footer reads "Page 1 of 1".
        Assert.Matches(@"COMPANY\s+BOILER DAILY LOG\s+Page 1 of 1", text);
        Assert.Matches(@"READINGS\s+DATE TIME\s+TEMPERATURE\s+PRESSURE", text);
        // Date cells use the format dd/MM/yyyy HH:mm and values use 2 decimals, so 70.5 prints as
        // 70.50 and 1.2 as 1.20. The period starts at 09:59, so the 10:00 row is included.
        Assert.Matches(@"01/01/2026 10:00\s+70\.50\s+1\.20", text);
        Assert.Matches(@"01/01/2026 10:03\s+78\.00\s+1\.80", text);
        // The average uses ControlFormat 3: 296 / 4 = 74.000. The maximum uses 2 decimals: 78.00.
        Assert.Matches(@"AVERAGE TEMPERATURE\s+74\.000", text);
        Assert.Matches(@"MAXIMUM TEMPERATURE\s+78\.00", text);
        // The count uses format 0. The "\n" requires the line to end right after 4.
        Assert.Matches(@"READINGS COUNT\s+4\n", text);
    }

    [Fact]
    public void NotEqualReplacement_ReplacesOnlyAValueThatDiffers()
    {
        // The count is 4, so "<> 4" leaves the first cell's value unchanged, the next condition
        // "<> 0" replaces it with COUNTED, and the second cell becomes NOT EMPTY.
        string text = Run("pdftotext", "-layout", SavePdf(SubmitForm("14", "2026-01-01T09:59", "2026-01-01T11:00")), "-");
        Assert.Matches(@"COUNTED\s+NOT EMPTY", text);
        Assert.DoesNotContain("ODD", text);
    }

    [Fact]
    public void SourcePollingSimilarDatabases_ReportsTheRowsOfEachDatabaseHoldingItsTable()
    {
        // The 10:00 row (70.50) comes from the main database and the 10:05 row (81.00) from the
        // "_B" database. Both fall inside the 09:59 to 11:00 period.
        string text = Run("pdftotext", "-layout", SavePdf(SubmitForm("13", "2026-01-01T09:59", "2026-01-01T11:00")), "-");
        Assert.Matches(@"01/01/2026 10:00\s+70\.50", text);
        Assert.Matches(@"01/01/2026 10:05\s+81\.00", text);
    }

    [Fact]
    public void BatchSourceWithoutBatchIdColumn_ReportsTheRowsOfTheBatchNumberTyped()
    {
        // Source 15 has a batch-number column and an empty TagIdValueCol. Typing B-2 must select
        // the 10:02 and 10:03 rows, and neither B-1 row may appear.
        string text = Run("pdftotext", "-layout", SavePdf(SubmitForm("15", "2026-01-01T09:59", "2026-01-01T11:00", batch: "B-2")), "-");
        Assert.Matches(@"01/01/2026 10:02\s+B-2", text);
        Assert.Matches(@"01/01/2026 10:03\s+B-2", text);
        Assert.DoesNotContain("B-1", text);
    }

    [Fact]
    public void LineChartControl_PutsTheChartImageOnALetterPage()
    {
        // The graph control (type 120) is the only cell of report 12.
        string pdf = SavePdf(SubmitForm("12", "2026-01-01T09:59", "2026-01-01T11:00"));
        // In pdfimages -list output this matches a row for page 1, image 0 of type image, with
        // width, height and rgb colour, so the chart is embedded as an image.
        Assert.Matches(@"\n\s+1\s+0\s+image\s+\d+\s+\d+\s+rgb", Run("pdfimages", "-list", pdf));
        // Letter is 612 x 792 points, so 792 x 612 confirms landscape orientation
        // (PaperOrientation L) as well as the paper size.
        Assert.Contains("792 x 612 pts (letter)", Run("pdfinfo", pdf));
    }

    [Fact]
    public void Unlicensed_ThePdfCarriesTheDemoWatermark()
    {
        // -raw, followed by removing all whitespace, lets the watermark match however the text is
        // split into lines or spaced.
        string text = Run("pdftotext", "-raw", SavePdf(SubmitForm("11", "2026-01-01T09:59", "2026-01-01T11:00")), "-");
        Assert.Contains("DEMOAPPPLICATION", Regex.Replace(text, @"\s", ""));
    }

    [Fact]
    public void PeriodWithoutData_GivesTheEmptyReport_AndTheEnginesMessageInItsLog()
    {
        // Taken one second before the request and in the format the filter compares against, so
        // the check looks only at log entries written since this test started.
        string since = DateTime.Now.AddSeconds(-1).ToString("yyyy-MM-dd HH:mm:ss");
        // This period holds none of the readings, so the source query returns no rows.
        string text = Run("pdftotext", "-layout", SavePdf(SubmitForm("11", "2025-01-01T09:59", "2025-01-01T11:00")), "-");
        // Headers still print, but no values appear. The average label is followed by the line
        // end, because the summary cell stays empty.
        Assert.Matches(@"READINGS\s+DATE TIME\s+TEMPERATURE\s+PRESSURE", text);
        Assert.DoesNotContain("70.50", text);
        Assert.Matches(@"AVERAGE TEMPERATURE\s*\n", text);

        // The engine's log is an XML file in Error_Log under the web application's binary folder.
        // Its name is "_11_" followed by today's date as yyyyMMdd.
        string log = Path.Combine(Path.GetDirectoryName(typeof(ClsDeclaration).Assembly.Location), "Error_Log", "_11_" + DateTime.Now.ToString("yyyyMMdd") + ".xml");
        var data = new System.Data.DataTable();
        data.ReadXml(log);
        // At least one entry written since the request must start with the engine's no-row-count
        // message.
        Assert.Contains(data.Select("LogDateTime >= '" + since + "'"), r => r["Error"].ToString().StartsWith("Source_DS.Tables[SourceId] has no Row Count"));
    }

    [Fact]
    public void NoReportChosen_ShowsThePagesError_WithStatus200()
    {
        // One browser is kept for both posts, so the second post uses the same session cookies as
        // the page that was returned.
        using var browser = app.NewBrowser();
        var response = SubmitForm("", "2026-01-01T09:59", "2026-01-01T11:00", browser);
        Assert.Equal(HttpStatusCode.OK, response.StatusCode);
        string page = response.Content.ReadAsStringAsync().Result;
        // The page shows the exception text from the missing report id and still returns status
        // 200, not an error status.
        Assert.Contains("<div class=\"error\">There is no row at position 0.</div>", page);
        // The form comes back with the group's controls, and a report chosen on it gives the PDF.
        Assert.Contains("name=\"hdn_GroupId\" value=\"11\"", page);
        // Passing the returned page reuses its hidden fields and anti-forgery token, which proves
        // that form can still produce the PDF.
        SavePdf(SubmitForm("11", "2026-01-01T09:59", "2026-01-01T11:00", browser, page));
    }

    [Fact]
    public void ViewedReport_IsWrittenToTheAuditTrail_WithTheUser()
    {
        using var browser = app.NewBrowser();
        // After logging in, the audit row records qa1 as the user.
        WebAppFixture.Login(browser, "qa1", "qa-pw");
        try
        {
            // Auditing is switched on only for this one submit. The finally block resets it to "N"
            // even when the submit fails, so other tests write no audit rows.
            app.SetAuditLog("Y");
            SavePdf(SubmitForm("11", "2026-01-01T09:59", "2026-01-01T11:00", browser));
        }
        finally { app.SetAuditLog("N"); }
        // AuditRows orders by LogAuditId, so Last() is the newest "View Report" row.
        var row = WebAppFixture.AuditRows("View Report").Last();
        Assert.Equal("qa1", row["UserName"]);
        // NewValue lists the submitted fields, with the date and time written with a space instead
        // of the form's "T".
        Assert.Contains("ReportId=11, FromDateTime=2026-01-01 09:59", row["NewValue"].ToString());
    }
}
