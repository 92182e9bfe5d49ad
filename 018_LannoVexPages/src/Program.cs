using System.Data;
using System.Data.SQLite;
using System.Runtime.InteropServices;
using Localisation.Services;

// The menu partial's code is a compiled Razor view class (Shared/_TopLayoutMenu.cshtml.cs); register it under its view path.
[assembly: Microsoft.AspNetCore.Razor.Hosting.RazorCompiledItem(typeof(LannoVex.Pages.Shared.Pages_Shared__TopLayoutMenu), "mvc.1.0.view", "/Pages/Shared/_TopLayoutMenu.cshtml")]

// System.Data.SQLite asks for e_sqlite3; off Windows SQLite3 Multiple Ciphers (package SQLite3MC.PCLRaw.lib) serves it,
// as for the desktop programs (the config database has a password).
if (!OperatingSystem.IsWindows())
    NativeLibrary.SetDllImportResolver(typeof(SQLiteConnection).Assembly, (name, assembly, path) =>
        name == "e_sqlite3" ? NativeLibrary.Load("sqlite3mc", assembly, path) : IntPtr.Zero);

var builder = WebApplication.CreateBuilder(args);
builder.Services.AddRazorPages();
// The pages' scripts read the API's CSData with its own property names (Message, Data, ...).
builder.Services.AddControllers().AddNewtonsoftJson(options => options.SerializerSettings.ContractResolver = new Newtonsoft.Json.Serialization.DefaultContractResolver());
builder.Services.AddLocalization(options => options.ResourcesPath = "Resources");
builder.Services.AddSingleton<CommonLocalizationService>();
builder.Services.AddSession();
builder.Services.AddMemoryCache();
builder.Services.AddHttpContextAccessor();

// Settings: where the config database is, its password, the cache folder.
IConfiguration settings = builder.Configuration;
string root = builder.Environment.ContentRootPath;
ClsDeclaration.strDBPath = Path.GetFullPath(settings["ConfigDBFolder"] ?? "", root) + Path.DirectorySeparatorChar;
ClsDeclaration.strConfigDBName = settings["ConfigDBName"];
ClsDeclaration.strDBPassword = settings["ConfigDBPassword"];
clsCustomizeFunction.strDBPath = ClsDeclaration.strDBPath; clsCustomizeFunction.strConfigDBName = ClsDeclaration.strConfigDBName; clsCustomizeFunction.strDBPassword = ClsDeclaration.strDBPassword;
ClsDeclaration.strCachePath = Path.GetFullPath(settings["CacheFolder"] ?? "Cache", root) + Path.DirectorySeparatorChar;
Directory.CreateDirectory(ClsDeclaration.strCachePath);

// The ApplicationSetup row: clock, save, e-signature and audit settings. The licence flag stays "NL": nothing here proves a licence.
Exception setupError = null;
DataTable setup = new clsSQLite().GetSQLiteDataTable("SELECT * FROM ApplicationSetup", null, ref setupError, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
if (setup != null && setup.Rows.Count > 0)
{
    DataRow row = setup.Rows[0];
    ClsDeclaration.DisplayDateTime = row["Display_DateTime"].ToString();
    ClsDeclaration.AllowSave = row["AllowSave"].ToString();
    ClsDeclaration.EsignLevel = int.TryParse(row["ESignatureLevel"].ToString(), out int level) ? level : 0;
    ClsDeclaration.AuditSourceId = long.TryParse(row["AuditSourceId"].ToString(), out long audit) ? audit : 0;
    try { ClsDeclaration.EsignApplicable = clsCryptography.Decrypt(row["ESignature"].ToString()) == "Y" ? "Y" : "N"; } catch (Exception) { }
}
else Console.Error.WriteLine("Config database: " + setupError?.Message);

var app = builder.Build();
app.UseStaticFiles();
app.UseRouting();
app.UseSession();
app.MapControllers();
app.MapRazorPages();
app.MapGet("/", () => Results.Redirect("/Login"));
app.Run();
