/// <summary>
/// Settings every web page, the API and DalroVex read. Program.cs fills them at start from
/// appsettings.json and the ApplicationSetup row of the config database.
/// </summary>
public static class ClsDeclaration
{
    public static string strDBPath = "";
    public static string strConfigDBName = "";
    public static string strDBPassword = "";
    public static string strCachePath = "";
    // "L" = licensed; nothing in this program proves a licence, so it stays unlicensed.
    public static string strApplicationLicense = "NL";
    public static string DisplayDateTime = "N";
    public static string EsignApplicable = "N";
    public static string AllowSave = "N";
    public static int EsignLevel = 0;
    public static long AuditSourceId = 0;
    // names and folders the report engine (015/017) reads
    public static string strBackLash = Path.DirectorySeparatorChar.ToString();
    public static string strWWWROOT = "wwwroot";
    public static string strImageFolder = "images";
    public static string strLogDateTimeColumn = "LogDateTime";
    public static string strTagConfigId = "TagConfigId";
    public static string strSourceId = "SourceId";
    public static string strValueColumnName = "TagValue";
    public static string strControlTypeColumn = "ControlType";
    public static string strColControlId = "ControlId";
    public static string strNumberControlType = "N";
    public static string strDateTimeControlType = "D";
}
