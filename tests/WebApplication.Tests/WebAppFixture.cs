/*
 * Launches the built web application as a child dotnet process in a fresh temporary folder. The
 * folder holds a copied appsettings.json, a directory user file, and a password-protected SQLite
 * config database built from the schema script plus seed rows. The constructor then polls /Login
 * until the application answers. xUnit shares one instance across the "web" collection, and tests
 * take cookie-keeping browsers or Basic-auth API clients from it. A SQL Server log database is
 * created lazily, the first time SetAuditLog runs, from table definitions taken from setup source
 * files, and AuditRows reads it back. Dispose kills the process tree and deletes the folder.
 */
using System.Data.SQLite;
using System.Diagnostics;
using System.Net;
using System.Net.Http.Headers;
using System.Net.Sockets;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.SqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WebApplication.Tests;

/// <summary>
/// Starts the built web application (018_LannoVexPages/src/bin/...) as its own process on a free
/// 127.0.0.1 port, in a temporary folder holding its appsettings.json, a config database made from
/// Database/ConfigDB.sql plus the rows these tests need, and the directory stand-in's user file.
/// </summary>
public class WebAppFixture : IDisposable
{
    /// <summary>
    /// ApiUser and ApiPassword are NewApiClient's default credentials. DbPassword opens the config
    /// database both here and in the report tests.
    /// </summary>
    public const string ApiUser = "ReportApi", ApiPassword = "ReportApi#2025", DbPassword = "TalveTorConfig";
    // SQL Server stand-in (127.0.0.1:1433, login of stubs/SqlServerStandIn/logins.txt) holding the e-signature log.
    public const string SqlUser = "sa", SqlPassword = "StandIn#2026";
    /// <summary>
    /// Static, so one name holds for the whole test process and is shared by every fixture
    /// instance.
    /// </summary>
    public static readonly string EsignDatabase = "WebEsign_" + Guid.NewGuid().ToString("N").Substring(0, 8);

    public static readonly string RepoRoot = FindRepoRoot();
    /// <summary>
    /// The application runs with this folder as its working directory. The tests rely on it finding
    /// the config database and directory.json there.
    /// </summary>
    public readonly string Folder = Path.Combine(Path.GetTempPath(), "webapp-tests-" + Guid.NewGuid().ToString("N"));
    public readonly string BaseUrl;
    private readonly Process process;
    /// <summary>
    /// Lines arrive on two event threads, hence the lock. The collected text becomes the message
    /// when startup fails.
    /// </summary>
    private readonly StringBuilder output = new StringBuilder();

    static WebAppFixture()
    {
        // Off Windows, the SQLite assembly's request for the native library "e_sqlite3" loads
        // "sqlite3mc" instead, and connections with a Password go through that library. Returning
        // IntPtr.Zero for any other name leaves default resolution in place.
        if (!OperatingSystem.IsWindows())
            NativeLibrary.SetDllImportResolver(typeof(SQLiteConnection).Assembly, (name, assembly, path) =>
                name == "e_sqlite3" ? NativeLibrary.Load("sqlite3mc", assembly, path) : IntPtr.Zero);
    }

    public WebAppFixture()
    {
        Directory.CreateDirectory(Path.Combine(Folder, "Database"));
        // The application's build output is found through the location of one of its own
        // assemblies that the tests reference.
        string webOutput = Path.GetDirectoryName(typeof(ClsDeclaration).Assembly.Location);
        File.Copy(Path.Combine(webOutput, "appsettings.json"), Path.Combine(Folder, "appsettings.json"));
        // Users qa1 and sup1 belong to the groups QA and Supervisors. These match EsignatureGroup1
        // and EsignatureGroup2 in the config rows below.
        File.WriteAllText(Path.Combine(Folder, "directory.json"), @"{ ""Domain"": ""PLANT"", ""Trusts"": [ ""LAB"" ], ""Groups"": [ ""QA"", ""Supervisors"" ],
  ""Users"": [ { ""SamAccountName"": ""qa1"", ""Password"": ""qa-pw"", ""DisplayName"": ""QA One"", ""Groups"": [ ""QA"" ] },
               { ""SamAccountName"": ""sup1"", ""Password"": ""sup-pw"", ""DisplayName"": ""Supervisor One"", ""Groups"": [ ""Supervisors"" ] } ] }");
        CreateConfigDatabase(Path.Combine(Folder, "Database", "ConfigDB.db"));

        int port;
        // Binding to port 0 lets the operating system pick a free loopback port. The listener is
        // stopped at once, so the application can bind that port.
        var listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        BaseUrl = "http://127.0.0.1:" + port;

        // Both output streams are read asynchronously through events, so the child process never
        // blocks on a full pipe.
        var start = new ProcessStartInfo("dotnet") { WorkingDirectory = Folder, RedirectStandardOutput = true, RedirectStandardError = true };
        start.ArgumentList.Add(Path.Combine(webOutput, "DalviTor_2_3_WebApplication.dll"));
        start.ArgumentList.Add("--urls");
        start.ArgumentList.Add(BaseUrl);
        process = Process.Start(start);
        process.OutputDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
        process.ErrorDataReceived += (s, e) => { lock (output) output.AppendLine(e.Data); };
        process.BeginOutputReadLine();
        process.BeginErrorReadLine();
        using var client = new HttpClient();
        // Up to 100 attempts 200 ms apart, about 20 seconds in total. A refused connection
        // surfaces from .Result as an AggregateException and is retried. A process that has exited
        // ends the wait early, and the exception then shows its output.
        for (int i = 0; i < 100; i++)
        {
            try { if (client.GetAsync(BaseUrl + "/Login").Result.IsSuccessStatusCode) return; }
            catch (AggregateException) { }
            if (process.HasExited) break;
            Thread.Sleep(200);
        }
        throw new Exception("The web application did not start:\n" + output);
    }

    private static string FindRepoRoot()
    {
        // Walks up from the test binary folder until it reaches a folder containing All.slnx.
        string dir = AppContext.BaseDirectory;
        while (!File.Exists(Path.Combine(dir, "All.slnx"))) dir = Path.GetDirectoryName(dir);
        return dir;
    }

    public static string SqlConn(string database) =>
        "Data Source=127.0.0.1;Initial Catalog=" + database + ";User ID=" + SqlUser + ";Password=" + SqlPassword + ";TrustServerCertificate=True";

    /// <summary>The log database (EsignDatabase, also the audit source 21) with the tables TalveTor's Report_Module_Setup makes in it.</summary>
    public static readonly Lazy<bool> LogDatabase = new Lazy<bool>(() =>
    {
        // The CREATE TABLE text is taken from the setup source files, so the tables match what the
        // application's setup code would create.
        string vb = File.ReadAllText(Path.Combine(RepoRoot, "011_TalveTor", "src", "Report_Module_Setup.ESignatureTable.vb")) + File.ReadAllText(Path.Combine(RepoRoot, "011_TalveTor", "src", "Report_Module_Setup.LogServer.vb"));
        using (var master = new SqlConnection(SqlConn("master")))
        {
            master.Open();
            // The database must be created on master before a connection can name it as its
            // catalog.
            new SqlCommand("CREATE DATABASE [" + EsignDatabase + "]", master).ExecuteNonQuery();
        }
        using var db = new SqlConnection(SqlConn(EsignDatabase));
        db.Open();
        // For each table the pattern takes the text inside Return "CREATE TABLE [dbo].[name]...".
        // Singleline lets it span lines, and the lazy match stops at the first closing quote.
        // Lazy<bool> runs this once per process, and its value only serves as a trigger.
        foreach (string table in new[] { "E_Signature_Log", "Log_Audit" })
            new SqlCommand(Regex.Match(vb, "Return \"(CREATE TABLE \\[dbo\\]\\.\\[" + table + "\\].*?)\"", RegexOptions.Singleline).Groups[1].Value, db).ExecuteNonQuery();
        return true;
    });

    /// <summary>Sets ApplicationSetup.AuditLog ("Y" writes the audit trail) of the running program's config database.</summary>
    public void SetAuditLog(string flag)
    {
        // Reading Value creates the log database before auditing is switched on, because
        // AuditSourceId 21 points at it.
        _ = LogDatabase.Value;
        using var conn = new SQLiteConnection("data source =" + Path.Combine(Folder, "Database", "ConfigDB.db") + ";Password =" + DbPassword);
        conn.Open();
        // The statement has no WHERE clause, so it updates every ApplicationSetup row.
        var cmd = new SQLiteCommand("UPDATE ApplicationSetup SET AuditLog = @flag", conn);
        cmd.Parameters.AddWithValue("@flag", flag);
        cmd.ExecuteNonQuery();
    }

    /// <summary>The Log_Audit rows of the audit source with this Parameter (what was done), oldest first.</summary>
    public static List<System.Data.DataRow> AuditRows(string parameter)
    {
        var table = new System.Data.DataTable();
        // The query is parameterised and sorted by LogAuditId in ascending order, so callers take
        // the newest row with Last(). The adapter opens and closes its own connection.
        var select = new SqlDataAdapter("SELECT * FROM Log_Audit WHERE Parameter = @parameter ORDER BY LogAuditId", SqlConn(EsignDatabase));
        select.SelectCommand.Parameters.AddWithValue("@parameter", parameter);
        select.Fill(table);
        return table.Rows.Cast<System.Data.DataRow>().ToList();
    }

    /// <summary>The config database as the schema file makes it, with a menu group, its report form, units and e-signature setup.</summary>
    private static void CreateConfigDatabase(string file)
    {
        using var conn = new SQLiteConnection("data source =" + file + ";Password =" + DbPassword);
        conn.Open();
        // The whole schema script runs as one multi-statement command before any seed rows are
        // inserted.
        using (var cmd = new SQLiteCommand(File.ReadAllText(Path.Combine(RepoRoot, "Database", "ConfigDB.sql")), conn)) cmd.ExecuteNonQuery();
        // Seeds a menu tree (group 2 is a child of group 1) and units linked by UnitGroupId, one
        // of them naming a parent id (9) that has no unit. Group 2 has dropdowns whose queries
        // refer to other controls through {UnitId}. Group 4 has a row whose query names
        // NoSuchTable. Source 21 and ApplicationSetup point e-signature and audit at the log
        // database, with auditing off.
        string sql = @"
INSERT INTO Groups (GroupId, GroupSrno, GroupLevel, ParentGroupId, GroupName, GroupCode, Fa_IconClass) VALUES
  (1, 1, 0, 0, 'Production', 'PRD', 'fa fa-industry'), (2, 1, 1, 1, 'Batch Reports', 'BRP', 'fa fa-file'), (3, 2, 0, 0, 'Utilities', 'UTL', 'fa fa-bolt');
INSERT INTO Units (UnitId, GroupLevel, UnitGroupId, UnitName, UnitCode, UnitDesc) VALUES
  (1, 0, 0, 'Reactor Hall', 'RH', 'Reactor hall'), (2, 0, 0, 'Dryer Hall', 'DH', 'Dryer hall'),
  (3, 1, 1, 'Reactor R1', 'R1', 'Reactor one'), (4, 1, 1, 'Reactor R2', 'R2', 'Reactor two'), (5, 1, 2, 'Dryer D1', 'D1', 'Dryer one'),
  (6, 1, 9, 'Mixer''s Bay', 'MB', 'Mixer bay');
INSERT INTO Products (ProductId, ProductName, ProductCode) VALUES (1, 'Aspirin', 'ASP-01');
INSERT INTO Reports (ReportId, ReportName, ESignatureLevel) VALUES (1, 'Batch Summary', 2);
INSERT INTO Configuration_Setting (GroupId, SettingGroupCode, SettingCode, SrNo, ControlType, ControlText, DisplayControl, SqlQuery, Webmethod, PopluateOnload, ControlDropDownValue, DisplayEsignHeader) VALUES
  (2, 'A', 'UnitId', 1, 'TD', 'Unit', 'Y', 'SELECT UnitId, UnitName FROM Units WHERE GroupLevel=0 ORDER BY UnitId', 'PopulateDropdown', 'Y', '', 'Y'),
  (2, 'A', 'Sub_GroupUnitId', 2, 'TD', 'Sub unit', 'Y', 'SELECT UnitId, UnitName FROM Units WHERE UnitGroupId={UnitId} ORDER BY UnitId', 'PopulateDropdown', 'N', '', 'N'),
  (2, 'A', 'FromDate', 3, 'DTT', 'From', 'Y', '', '', 'N', 'dd-MM-yyyy HH:mm', 'N'),
  (2, 'A', 'ToDate', 4, 'DTT', 'To', 'Y', '', '', 'N', 'dd-MM-yyyy HH:mm', 'N'),
  (2, 'A', 'AddonText1', 5, 'TT', 'Operator note', 'Y', '', '', 'N', '', 'Y'),
  (3, 'A', 'ReportName', 1, 'TD', 'Report', 'Y', 'SELECT ReportId, ReportName FROM Reports', 'PopulateDropdown', 'Y', '', 'N');
INSERT INTO Configuration_Setting (ConfigSettingId, GroupId, SettingCode, ControlType, SqlQuery) VALUES
  (101, 4, 'UnitCode', 'TT', 'SELECT UnitCode, UnitName FROM Units WHERE UnitName=''{UnitName}'''), (102, 4, 'Broken', 'TD', 'SELECT UnitName FROM NoSuchTable');
INSERT INTO Esignature_Comment (Comment, Esignature_Group) VALUES ('Reviewed', '1'), ('Approved', '1,2'), ('Rejected', '2');
INSERT INTO Source_Config (SourceId, SourceType, SourceAuthentication, SourceServer, SourcePort, SourceDataBase, SourceUserName, SourcePassword)
  VALUES (21, 'SQL', 'S', '127.0.0.1', '1433', @db, @user, @password);
UPDATE ApplicationSetup SET ESignature = @esign, ESignatureLevel = 2, ESignatureComment1 = '1', EsignatureGroup1 = 'QA', EsignatureGroup2 = 'Supervisors',
  ValidateGroupLocal = 'N', LogIntervalFilter = 'N', SourceAuthentication = 'S', SourceServer = '127.0.0.1', SourceDataBase = @db,
  SourceUserName = @user, SourcePassword = @password, AuditSourceId = 21, AuditLog = 'N';";
        using var rows = new SQLiteCommand(sql, conn);
        // The ESignature flag is stored as the output of clsCryptography.Encrypt, not as plain
        // "Y".
        rows.Parameters.AddWithValue("@esign", clsCryptography.Encrypt("Y"));
        rows.Parameters.AddWithValue("@db", EsignDatabase);
        rows.Parameters.AddWithValue("@user", SqlUser);
        rows.Parameters.AddWithValue("@password", SqlPassword);
        rows.ExecuteNonQuery();
    }

    /// <summary>A client that keeps the session and TempData cookies and does not follow redirects.</summary>
    public HttpClient NewBrowser() =>
        new HttpClient(new HttpClientHandler { CookieContainer = new CookieContainer(), AllowAutoRedirect = false }) { BaseAddress = new Uri(BaseUrl) };

    /// <summary>A client that sends the API credentials of appsettings ApiAuthentication, as the pages' scripts do.</summary>
    public HttpClient NewApiClient(string user = ApiUser, string password = ApiPassword)
    {
        // The Basic header carries the Base64 of "user:password" in UTF-8. Tests can pass other
        // credentials to check rejection.
        var client = new HttpClient { BaseAddress = new Uri(BaseUrl) };
        client.DefaultRequestHeaders.Authorization = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes(user + ":" + password)));
        return client;
    }

    /// <summary>Posts the login form as the page sends it (domain list, hidden fields and anti-forgery token).</summary>
    public static HttpResponseMessage Login(HttpClient browser, string user, string password)
    {
        // Each login uses a fresh GET, so the token and the domain options match the current
        // session.
        string page = browser.GetStringAsync("/Login").Result;
        string token = Regex.Match(page, "name=\"__RequestVerificationToken\" type=\"hidden\" value=\"([^\"]+)\"").Groups[1].Value;
        // The option count and the index of PLANT are computed from the page, so the hidden fields
        // carry what the page's script would send. IndexOf gives -1 when PLANT is not offered.
        var options = Regex.Matches(page, "<option value=\"([^\"]*)\"").Select(m => m.Groups[1].Value).ToList();
        var form = new Dictionary<string, string>
        {
            ["__RequestVerificationToken"] = token, ["ddlDomain"] = "PLANT", ["LoginName"] = user, ["Loginpassword"] = password,
            ["hdnDomainName"] = "PLANT", ["hdnDomainItemsCount"] = options.Count.ToString(), ["hdnDomainSelIndex"] = options.IndexOf("PLANT").ToString()
        };
        // The response is returned unfollowed, so callers can inspect the redirect or error page
        // the login produces.
        return browser.PostAsync("/Login", new FormUrlEncodedContent(form)).Result;
    }

    /// <summary>Calls an API route and gives back its CSData (routes answer either the object or its JSON text).</summary>
    public static JObject Api(HttpClient api, string route, object body = null)
    {
        // No body means a GET; otherwise the body is posted as JSON. The route prefix is used
        // exactly as the application spells it.
        var response = body == null ? api.GetAsync("/ReportBuiderApi/" + route).Result
            : api.PostAsync("/ReportBuiderApi/" + route, new StringContent(JsonConvert.SerializeObject(body), Encoding.UTF8, "application/json")).Result;
        Assert.Equal(HttpStatusCode.OK, response.StatusCode);
        JToken result = JToken.Parse(response.Content.ReadAsStringAsync().Result);
        // A JSON string is parsed again as an object. Any other token is cast to JObject, so an
        // array answer throws.
        return result.Type == JTokenType.String ? JObject.Parse((string)result) : (JObject)result;
    }

    public void Dispose()
    {
        // Kill(true) ends the whole process tree. WaitForExit still runs when the process had
        // already exited. InvalidOperationException is raised when there is no process left to act
        // on.
        try { if (!process.HasExited) process.Kill(true); process.WaitForExit(5000); } catch (InvalidOperationException) { }
        // Recursive delete; an IOException leaves the folder in place instead of failing the run.
        try { Directory.Delete(Folder, true); } catch (IOException) { }
    }
}

/// <summary>
/// Classes marked [Collection("web")] share one WebAppFixture instance, and xUnit runs the tests of
/// one collection one at a time, not in parallel.
/// </summary>
[CollectionDefinition("web")]
public class WebCollection : ICollectionFixture<WebAppFixture> { }
