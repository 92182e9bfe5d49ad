using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.SqlClient;
using System.Data;
using System.Data.SQLite;
using System.DirectoryServices.ActiveDirectory;
using System.Net;
using System.Globalization;
using System.DirectoryServices.AccountManagement;
using System.Runtime.Serialization.Json;
using System.Reflection;
using System.Configuration;
using System.IO.Compression;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

/// <summary>
/// The class declares no fields of its own; shared settings come from the appsettings file and from
/// ClsDeclaration static members, so none of its methods depends on an earlier call to another.
/// </summary>
public class DalroVex
{
    // Class FormFields
    public class FormFields
    {
        /// <summary>
        /// Matches the "name" column of the parameter table, so ToListof&lt;FormFields&gt; fills it
        /// by column name; lookups elsewhere compare it case-insensitively.
        /// </summary>
        public string name { get; set; }
        /// <summary>
        /// Holds the parameter's text; for the Form_Data entry it carries a JSON array that is
        /// deserialized into a DataTable of setting rows.
        /// </summary>
        public string value { get; set; }
    }

    /// <summary>
    /// Item shape for a drop-down list; PopulateDomain marks only its leading placeholder entry as
    /// Selected.
    /// </summary>
    public class Select_List
    {
        /// <summary>
        /// PopulateDomain gives the placeholder an empty Value and every other entry the same text
        /// as its Text.
        /// </summary>
        public string Value { get; set; }
        public string Text { get; set; }
        public bool Selected { get; set; }
    }

    /// <summary>
    /// Reads the ApiAuthentication section of appsettings.json and takes credentials by position,
    /// not by key: the first property's value becomes the user name and the last property's value
    /// the password. With a single property both outputs get that same value. A missing file or
    /// malformed JSON throws out of the method, since nothing here catches.
    /// </summary>
    public static void GetAuthorizationDetails(ref string username, ref string password)
    {
        // Reset first so a missing section still leaves both outputs empty rather than holding the
        // caller's earlier values.
        username = string.Empty;
        password = string.Empty;
        string fileName = Path.Combine(Directory.GetCurrentDirectory(), "appsettings.json");
        string jsonString = File.ReadAllText(fileName);
        dynamic obj = JsonConvert.DeserializeObject<JObject>(jsonString);
        if (obj != null)
        {
            if (obj.ContainsKey("ApiAuthentication") == true)
            {   
                // First of the section object is its first JProperty, and First of that property
                // is its value token; the cast to JValue throws when that value is an object or
                // array instead of a scalar.
                username = ((JValue)((JContainer)((JContainer)obj["ApiAuthentication"]).First).First).Value.ToString();
                // Last gives the final property of the section; its Value must also be a scalar
                // for the JValue cast to succeed.
                password = ((JValue)((JProperty)((JContainer)obj["ApiAuthentication"]).Last).Value).Value.ToString();
            }
        }
    }
    /// <summary>
    /// Returns the text inside each brace pair, in order of appearance. The lazy pattern stops at
    /// the first closing brace, so "a{x}b{y}" gives "x" and "y", and "{p{q}}" gives one match
    /// "{p{q}" that trims to "p{q". A brace pair spanning a line break is not matched, because "."
    /// does not match a newline.
    /// </summary>
    public static List<string> GetvaluebetweenCurlybrace(string data)
    {
        List<string> MatchesList = new List<string>();
        string rg = @"\{.*?\}";
        Regex rx = new Regex(rg);
        MatchCollection matches = rx.Matches(data);
        foreach (Match match in matches)
        {
            // TrimStart and TrimEnd strip every leading "{" and trailing "}", not just one, so
            // "{}" yields an empty entry instead of being skipped.
            MatchesList.Add(match.Value.TrimStart('{').TrimEnd('}'));

        }
        return MatchesList;

    }

    /// <summary>
    /// Looks up a top-level string setting in appsettings.json by key; a setting whose value is
    /// "Reports" gives "Reports" followed by the platform directory separator. The key match is
    /// case-sensitive, as JObject property names are compared exactly.
    /// </summary>
    public static string GetPeltetraFolderName(string DataFolderName, bool AppendSlash = true)
    {
        string strPeltetraFolderName = string.Empty;

        string fileName = Path.Combine(Directory.GetCurrentDirectory(), "appsettings.json");
        string jsonString = File.ReadAllText(fileName);
        // JObject.Parse throws when the file's root is not a JSON object; the exception is not
        // caught here.
        JObject JSonData = JObject.Parse(File.ReadAllText(fileName));
        if (JSonData != null)
        {
            // An empty object skips the lookup and returns an empty string; the (string) casts
            // below throw when the setting is an object or array rather than a string or null.
            if (JSonData.Count > 0)
            {
                // The folder is returned only for a non-empty setting, with a trailing path separator
                // unless AppendSlash is false. A missing key gives an empty string.
                if (JSonData.ContainsKey(DataFolderName)) if (!string.IsNullOrEmpty((string)JSonData[DataFolderName])) strPeltetraFolderName = (string)JSonData[DataFolderName] + (AppendSlash ? Path.DirectorySeparatorChar.ToString() : "");
            }
        }
        return strPeltetraFolderName;
    }

    /// <summary>
    /// Tests the string against a fixed character set; the brackets of the constant are ordinary
    /// members, so "[" and "]" count as special too. For example "a-b" and "x.y" return true, while
    /// "ab_c" and "a b" return false because underscore and space are not in the set. A null
    /// argument throws.
    /// </summary>
    public static bool ContainsSpecialChars(string s)
    {
        const string SpecialCharList = "[~`!@#$%^&*()-+=|{}':;.,<>/?]";
        // IndexOfAny returns -1 only when none of the characters occur, so negating that
        // comparison yields true on the first hit.
        return !(s.IndexOfAny(SpecialCharList.ToCharArray()) == -1);
    }
    /// <summary>
    /// Returns the "value" of the first row whose "name" equals Parameter, as text; the table must
    /// have both columns. A null or empty table, a missing row, or any failure, including a
    /// Parameter containing a single quote that breaks the filter expression, gives an empty
    /// string, so callers such as GetFilePath cannot tell an absent parameter from an empty one.
    /// </summary>
    public static string Report_Filter_Params_Value(DataTable Para_DT, string Parameter)
    {
        DataRow dr = null;
        string values = string.Empty;
        try
        {
            if (Para_DT != null && Para_DT.Rows.Count > 0)
                dr = Para_DT.Select("name='" + Parameter + "'").FirstOrDefault(); ;
            // A DBNull cell converts to an empty string here.
            if (dr != null) values = dr["value"].ToString() ?? "";
        }
        catch (Exception ex)
        {

        }
        return values;
    }

    /// <summary>
    /// Turns a date control's submitted text into the application's date form. It finds the control
    /// in report_Para by case-insensitive name, reads the matching setting row from the Form_Data
    /// JSON by SettingCode, and uses that row's ControlDropDownValue as the exact parse format.
    /// When no format is found, or any step fails, the result stays the current time passed through
    /// Functions.TranslateDateTime, and a failure is also reported through exception.
    /// </summary>
    public static string GetDateControlValue(List<FormFields> report_Para, string ControlName, ref Exception exception)
    {
        exception = null;
        Functions Functions = new Functions();
        string ControlDropDownValue = string.Empty;
        string processeddate = string.Empty;
        DateTime Datevalue = DateTime.Now;
        DataTable DTSource = null;
        FormFields Objcheck, Objcheck1;
        DataRow drSource = null;
        try
        {

            // Default result computed up front, so every early exit and every caught error still
            // returns a value based on the current time.
            processeddate = Functions.TranslateDateTime(Datevalue);
            if (report_Para != null && report_Para.Count > 0)
            {
                // ToUpper on both sides makes the name match case-insensitive; the first match
                // wins.
                Objcheck = report_Para != null ? report_Para.Where(x => x.name.ToUpper() == ControlName?.ToUpper()).FirstOrDefault() : null;
                if (Objcheck != null)
                {
                    // A missing Form_Data entry leaves Objcheck1 null, and reading its value
                    // throws; the catch below turns that into the returned exception with the
                    // default date.
                    Objcheck1 = report_Para != null ? report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.Form_Data.ToString().ToUpper()).FirstOrDefault() : null;
                    DTSource = JsonConvert.DeserializeObject<DataTable>(Objcheck1.value.ToString());
                    if (DTSource != null && DTSource.Rows.Count > 0)
                    {
                        // The setting row is found through the control's name exactly as stored in
                        // report_Para.
                        drSource = DTSource.Select("SettingCode='" + Objcheck.name + "'").FirstOrDefault();
                        // Replacing " a" with " tt" turns an AM/PM marker written as "a" into the
                        // .NET designator, so "dd/MM/yyyy hh:mm a" becomes "dd/MM/yyyy hh:mm tt"
                        // and "02:15 PM" in the value parses to hour 14. Only an "a" preceded by a
                        // space is changed.
                        if (drSource != null) ControlDropDownValue = drSource["ControlDropDownValue"].ToString().Replace(" a", " tt");
                    }

                    // Without a format the submitted text is never parsed and the default stays.
                    if (ControlDropDownValue != string.Empty)
                    {
                        // ParseExact with the invariant culture requires the text to match the
                        // format exactly; a mismatch throws and is captured, leaving the default.
                        Datevalue = DateTime.ParseExact(Convert.ToString(Objcheck.value), ControlDropDownValue, System.Globalization.CultureInfo.InvariantCulture);
                        processeddate = Functions.TranslateDateTime(Datevalue);
                    }
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        return processeddate;
    }

    /// <summary>
    /// Builds a DataTable named after T with one column per public instance property and one row
    /// per item, in list order. Columns are added by name only, so each has the default string type
    /// and values are stored in that form; a null property value becomes DBNull. A null list
    /// throws.
    /// </summary>
    public static DataTable ToDataTable<T>(List<T> items)
    {
        DataTable dataTable = new DataTable(typeof(T).Name);
        //Get all the properties
        PropertyInfo[] Props = typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance);
        // Column order follows the order GetProperties returns, and row values are filled by the
        // same index, so the two stay aligned.
        foreach (PropertyInfo prop in Props)
        {
            //Setting column names as Property names
            dataTable.Columns.Add(prop.Name);
        }
        foreach (T item in items)
        {
            var values = new object[Props.Length];
            for (int i = 0; i < Props.Length; i++)
            {
                //inserting property values to datatable rows
                values[i] = Props[i].GetValue(item, null);
            }
            // Rows.Add places values by position, matching the column order created above.
            dataTable.Rows.Add(values);
        }
        return dataTable;
    }

    /// <summary>
    /// Creates one T per row through its parameterless constructor and copies each cell into the
    /// public property of the same name. Properties without a column, or whose cell is DBNull, keep
    /// their defaults. No type conversion is done, so a cell whose type differs from the
    /// property's, such as an int cell for a string property, makes SetValue throw.
    /// </summary>
    public static List<T> ToListof<T>(DataTable dt)
    {
        // Column names are gathered once; the list Contains check is case-sensitive, so a property
        // is filled only when its name matches a column exactly.
        var columnNames = dt.Columns.Cast<DataColumn>()
            .Select(c => c.ColumnName)
            .ToList();
        var ObjectProperties = typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance);
        var TypedList = dt.AsEnumerable().Select(dataRow =>
        {
            var Object_of_TypedList = Activator.CreateInstance<T>();
            // The DBNull check runs per row, so the same property can be set on one object and
            // left at its default on another.
            foreach (var properties in ObjectProperties.Where(properties => columnNames.Contains(properties.Name) && dataRow[properties.Name] != DBNull.Value))
            {
                properties.SetValue(Object_of_TypedList, dataRow[properties.Name], null);
            }
            return Object_of_TypedList;
        }).ToList();
        return TypedList;
    }

    /// <summary>
    /// Builds a SQL Server connection string from the first row of ApplicationSetup in the
    /// configuration SQLite database, using the path, name and password held in ClsDeclaration.
    /// SourceAuthentication "S" selects a SQL login with the stored user name and password; any
    /// other value selects Windows integrated security. Unlike GetSqlconnectionString, no port is
    /// added to the server name. An empty or failed read returns an empty string.
    /// </summary>
    public static string GetEsignSqlconnectionString(ref Exception exception)
    {
        exception = null;
        clsSQLite clsSQLite = new clsSQLite();
        string strReturn = string.Empty;
        string Query = string.Empty;
        DataTable dt = new DataTable();
        try
        {
            Query = "SELECT * FROM ApplicationSetup";
            // clsSQLite may set exception itself; the method carries on and returns an empty
            // string when no rows come back.
            dt = clsSQLite.GetSQLiteDataTable(Query, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
            if (dt != null && dt.Rows.Count > 0)
            {
                // Connect Timeout = 0 places no limit on the wait when opening. The (string) casts
                // throw on DBNull cells, which the catch records as the exception.
                if ((string)dt.Rows[0]["SourceAuthentication"] == "S") strReturn = "Data Source=" + (string)dt.Rows[0]["SourceServer"] + ";Initial Catalog=" + (string)dt.Rows[0]["SourceDataBase"] + "; Persist Security Info = True;TrustServerCertificate=True; User ID = " + (string)dt.Rows[0]["SourceUserName"] + "; password = " + (string)dt.Rows[0]["SourcePassword"] + "; Connect Timeout = 0;";
                else strReturn = "Data Source=" + (string)dt.Rows[0]["SourceServer"] + ";Initial Catalog=" + (string)dt.Rows[0]["SourceDataBase"] + ";Integrated Security=SSPI;Persist Security Info = False;Trusted_Connection=Yes;";
            }
        }
        catch (Exception Ex)
        {
            exception = Ex;
        }
        finally
        {
            // The table is disposed in finally so it is released on both the success and the error
            // path.
            if (dt != null) dt.Dispose();
        }
        return strReturn;
    }

    /// <summary>
    /// Builds a SQL Server connection string from the first row of Source_DT, which must hold the
    /// Source* columns read below. A port of exactly "1433" leaves the server name alone; any other
    /// port is appended after a comma, so server "SRV" with port "1500" becomes "SRV,1500". When
    /// SourceDataBase_Suffix is set, the server is queried for the newest user database whose name
    /// begins with that text, and its name replaces the catalog, falling back to SourceDataBase.
    /// </summary>
    public static string GetSqlconnectionString(DataTable Source_DT, string strErrorFileName, ref Exception exception)
    {
        exception = null;
        clsSQLite clsSQLite = new clsSQLite();
        clsSQL clsSQL = new clsSQL();
        Functions Functions = new Functions();
        DataTable dt = null;
        string strReturn = string.Empty;
        string strSourceServer = string.Empty;
        string Qsql_Source_Database = string.Empty;
        try
        {
            // An empty Source_DT makes Rows[0] throw; the catch below records it and the result
            // stays empty.
            if ((string)Source_DT.Rows[0]["SourcePort"] == "1433") strSourceServer = (string)Source_DT.Rows[0]["SourceServer"];
            else strSourceServer = (string)Source_DT.Rows[0]["SourceServer"] + "," + (string)Source_DT.Rows[0]["SourcePort"];
            // The SQL-login form has Connect Timeout = 0, no limit on the wait when opening; the
            // integrated form sets no timeout and keeps the provider default.
            if ((string)Source_DT.Rows[0]["SourceAuthentication"] == "S") strReturn = "Data Source=" + strSourceServer + ";Initial Catalog=" + (string)Source_DT.Rows[0]["SourceDataBase"] + "; Persist Security Info = True;TrustServerCertificate=True; User ID = " + (string)Source_DT.Rows[0]["SourceUserName"] + "; password = " + (string)Source_DT.Rows[0]["SourcePassword"] + "; Connect Timeout = 0;";
            else strReturn = "Data Source=" + strSourceServer + ";Initial Catalog=" + (string)Source_DT.Rows[0]["SourceDataBase"] + ";Integrated Security=SSPI;Persist Security Info = False;TrustServerCertificate=True;";

            // Get Suffix parameters for Source DataBase
            if ((string)Source_DT.Rows[0]["SourceDataBase_Suffix"] != string.Empty)
            {
                // The catalog is switched to master for the lookup query; this Replace depends on
                // the exact "Initial Catalog=<db>;" text built just above, so any change to that
                // format must be mirrored here and in the two Replace calls that follow.
                strReturn = strReturn.Replace("Initial Catalog=" + (string)Source_DT.Rows[0]["SourceDataBase"] + ";", "Initial Catalog=Master;");
                // A database_id above 4 skips the built-in system databases, and the newest by
                // create_date is taken. Doubling single quotes keeps the value inside the LIKE
                // literal; for example "Plant" with databases Plant_01 and a newer Plant_02 yields
                // Plant_02.
                Qsql_Source_Database = "SELECT TOP 1 Name FROM sys.databases WHERE database_id > 4 AND name LIKE '" + Source_DT.Rows[0]["SourceDataBase_Suffix"].ToString().Replace("'", "''") + "%' order by create_date desc";
                dt = clsSQL.SQL_DataTable(strReturn, Qsql_Source_Database, ref exception);
                // A failed lookup is written to strErrorFileName and the method continues; the
                // fallback below then restores the configured database.
                if (exception != null) Functions.WriteErrorLogFile("GetSqlconnectionString@GetSQLiteDataTable@Source_Suffix", exception.Message, ref exception, strErrorFileName);
                // Both branches swap the master catalog back out, to the found database or to
                // SourceDataBase.
                if (dt != null && dt.Rows.Count > 0) strReturn = strReturn.Replace("Initial Catalog=Master;", "Initial Catalog=" + (string)dt.Rows[0]["Name"] + ";");
                else strReturn = strReturn.Replace("Initial Catalog=Master;", "Initial Catalog=" + (string)Source_DT.Rows[0]["SourceDataBase"] + ";");
            }

        }
        catch (Exception Ex)
        {
            exception = Ex;
        }
        finally
        {
            if (dt != null) dt = null;
        }
        return strReturn;
    }

    /// <summary>
    /// True when the text parses as a date under the current culture, so the same string can pass
    /// on one machine and fail on another; null or empty returns false, and TryParse itself does
    /// not throw on bad text.
    /// </summary>
    public static bool Is_Date(string strDate)
    {
        try
        {
            if (string.IsNullOrEmpty(strDate))
                return false;

            DateTime d;
            return DateTime.TryParse(strDate, out d);
        }
        catch
        {
            return false;
        }
    }

    /// <summary>
    /// Builds the domain drop-down: a selected placeholder with an empty value, then each domain of
    /// the current forest, then the target of each trust of the current domain, and last this
    /// computer's host name. Each stage has its own try, so a failure in one still lets later
    /// stages add entries; Returnmsg keeps only the most recent failure, prefixed with the step
    /// trail. A trusted domain may also appear among the forest domains, so names can repeat.
    /// ValidLoginCredentials relies on the host name being the last entry.
    /// </summary>
    public static List<Select_List> PopulateDomain(string strSelectText, ref string Returnmsg)
    {
        Returnmsg = "";
        List<Select_List> Domain_List = new List<Select_List>();
        string strStep = string.Empty;
        // The placeholder sits at index 0, so real entries start at index 1.
        Domain_List.Add(new Select_List { Text = strSelectText, Value = "", Selected = true });

        //Find Current Forest
        try
        {
            // The forest stage assigns strStep while later stages append to it, so a later error
            // message shows how far every stage got.
            strStep = "Forest Step 1 ";
            using (var UserForest = Forest.GetCurrentForest())
            {
                strStep = "Forest Step 2 ";
                foreach (Domain Dom in UserForest.Domains)
                {
                    strStep = "Forest Step 3 ";
                    Domain_List.Add(new Select_List { Text = Dom.Name, Value = Dom.Name });
                }
            }
        }
        catch (Exception Ex)
        {
            Returnmsg = strStep + Ex.Message.ToString();
        }

        //Find Current Domain
        try
        {
            strStep += " Domain Step 1 ";
            Domain CurrentDomain = System.DirectoryServices.ActiveDirectory.Domain.GetCurrentDomain();
            strStep += " Domain Step 2 ";

            strStep += " Domain Step 3 ";
            // A failure here keeps the entries already added by the forest stage and skips only
            // the trust targets.
            TrustRelationshipInformationCollection TrustRelationships = CurrentDomain.GetAllTrustRelationships();
            strStep += " Domain Step 4 ";
            foreach (TrustRelationshipInformation Trust in TrustRelationships)
            {
                strStep += " Domain Step 5 ";
                Domain_List.Add(new Select_List { Text = Trust.TargetName, Value = Trust.TargetName });
            }
        }
        catch (Exception Ex)
        {
            Returnmsg = strStep + Ex.Message.ToString();
        }

        try
        {
            strStep += " Dns Step 1 ";
            // Host name added last; its index equals DomainItemsCount - 1 when the caller passes
            // this list's count to ValidLoginCredentials.
            Domain_List.Add(new Select_List { Text = Dns.GetHostName().ToString(), Value = Dns.GetHostName().ToString() });
        }
        catch (Exception Ex)
        {
            Returnmsg = strStep + Ex.Message.ToString();
        }

        return Domain_List;
    }

    /// <summary>
    /// Checks a login against machine or domain accounts and then against the signature groups in
    /// AppSetup_DT. For any validation type other than "USER", the group list comes from
    /// EsignatureGroup1, 2 or 3 according to which signer slots of Reports_ESignature_Log are
    /// already filled. The outcome is reported through ValidtionUser, ValidtionUserGroup and
    /// strDisplayName, and each failure, whether a wrong password, a missing group or a thrown
    /// error, is reported through exception rather than thrown. AppSetup_DT must have at least one
    /// row.
    /// </summary>
    public static void ValidLoginCredentials(int DomainSelectedItem, int DomainItemsCount, string strDomainName, string LoginName, string LoginPassword, DataTable Reports_ESignature_Log, DataTable AppSetup_DT, string strValidationType, ref int intStep, ref Exception exception, ref bool ValidtionUser, ref bool ValidtionUserGroup, ref string strDisplayName)
    {
        // Outputs are reset so an early return never leaves values from a previous call.
        exception = null;
        intStep = 0;
        ValidtionUser = false;
        ValidtionUserGroup = false;
        strDisplayName = string.Empty;
        string strEmail = string.Empty;
        string ProcessUserGroup = string.Empty;
        int Seq = 0;
        int EsignatureGroupId = 1;
        try
        {
            if (strValidationType.ToString() != "USER")
            {
                if (Reports_ESignature_Log != null && Reports_ESignature_Log.Rows.Count > 0)
                {
                    // Seq becomes the next signature level only while the current level is below
                    // the maximum: EsignLevel 1 with Max_ESignLevel 3 gives 2, while level 3 of 3
                    // leaves 0. With no log rows it is 1.
                    if (Convert.ToInt32(Reports_ESignature_Log.Rows[0]["EsignLevel"].ToString()) < Convert.ToInt64(Reports_ESignature_Log.Rows[0]["Max_ESignLevel"].ToString())) Seq = Convert.ToInt32(Reports_ESignature_Log.Rows[0]["EsignLevel"].ToString()) + 1;
                }
                else Seq = 1;
                // Group 1 is the default, kept for the first signature and whenever the configured
                // signature level is 1 or lower.
                ProcessUserGroup = Convert.ToString(AppSetup_DT.Rows[0]["EsignatureGroup1"].ToString() ?? "");
                // With a log row and more than one configured level, the first empty signer slot
                // picks the group: an empty LoginName_L2 selects group 2, otherwise an empty
                // LoginName_L3 selects group 3; when both are filled group 1 stays.
                if (Reports_ESignature_Log != null && Reports_ESignature_Log.Rows.Count > 0 && Convert.ToInt32(AppSetup_DT.Rows[0]["ESignatureLevel"]) > 1)
                {
                    var LoginName_L2 = Reports_ESignature_Log.Rows[0]["LoginName_L2"].ToString() ?? "";
                    var LoginName_L3 = Reports_ESignature_Log.Rows[0]["LoginName_L3"].ToString() ?? "";
                    if (string.IsNullOrEmpty(LoginName_L2))
                    {
                        ProcessUserGroup = AppSetup_DT.Rows[0]["EsignatureGroup2"].ToString() ?? "";
                        EsignatureGroupId = 2;
                    }
                    else if (string.IsNullOrEmpty(LoginName_L3))
                    {
                        ProcessUserGroup = AppSetup_DT.Rows[0]["EsignatureGroup3"].ToString() ?? "";
                        EsignatureGroupId = 3;
                    }
                }
            }
            // The last drop-down entry, added by PopulateDomain as the host name, selects the
            // local machine's accounts; any other index selects the domain named by strDomainName.
            // With 4 items, index 3 is local and index 1 is a domain.
            var contextType = DomainSelectedItem == DomainItemsCount - 1 ? "L" : "D";
            var domainContextType = contextType == "L" ? ContextType.Machine : ContextType.Domain;
            using var pc = new PrincipalContext(domainContextType, strDomainName);
            // The account is found by SAM account name before the password is checked, so an
            // unknown name and a wrong password give different messages.
            using var user = UserPrincipal.FindByIdentity(pc, IdentityType.SamAccountName, LoginName);
            if (user == null)
            {
                exception = new Exception("LoginValidation - INVALID USER NAME");
                return;
            }

            if (!pc.ValidateCredentials(LoginName, LoginPassword))
            {
                ValidtionUser = false;
                exception = new Exception("LoginValidation - INVALID USER PASSWORD");
                return;
            }

            // ValidtionUser stays true from here even if the group check below fails.
            ValidtionUser = true;
            // strEmail receives the principal's Name property.
            strEmail = user.Name;
            strDisplayName = user.DisplayName;

            // Groups are a comma list, so " Admins, ,QA " gives "Admins" and "QA". When no group
            // names are configured, as for type "USER", neither loop below finds a match and the
            // call ends with the group exception after a valid password.
            var requiredGroups = ProcessUserGroup.Split(',')
                .Select(g => g.Trim())
                .Where(g => !string.IsNullOrWhiteSpace(g))
                .ToList();

            ValidtionUserGroup = false;
            // ValidateGroupLocal "Y" checks membership in groups looked up on the local machine;
            // any other value compares the names of the user's own groups with the configured
            // list.
            bool useTokenBasedValidation = (AppSetup_DT.Rows[0]["ValidateGroupLocal"].ToString() ?? "") == "Y";
            if (!useTokenBasedValidation)
            {
                // The first group whose name matches a configured name, ignoring case, ends the
                // loop.
                foreach (var principal in user.GetGroups())
                {
                    if (principal is Principal grp && requiredGroups.Any(rg => string.Equals(rg, grp.Name, StringComparison.OrdinalIgnoreCase)))
                    {
                        ValidtionUserGroup = true;
                        break;
                    }
                }
            }
            else
            {
                using var ctx = new PrincipalContext(ContextType.Machine);
                foreach (var groupName in requiredGroups)
                {
                    // A configured group name that does not exist on the machine is skipped rather
                    // than treated as a failure.
                    using var group = GroupPrincipal.FindByIdentity(ctx, groupName);
                    if (group != null && user.IsMemberOf(group))
                    {
                        ValidtionUserGroup = true;
                        break;
                    }
                }
            }
            if (!ValidtionUserGroup)
            {
                exception = new Exception("LoginValidation - INVALID USER GROUP");
                return;
            }
        }
        catch (Exception Ex)
        {
            // A thrown error, such as an unreachable domain, is wrapped with its message and the
            // intStep value; outputs set before the error keep their values.
            exception = new Exception("LoginValidation Exception - " + Ex.Message.ToString() + "  PrincipalContext:" + intStep.ToString());
        }
    }


    /// <summary>
    /// Appends one line to a fixed log file, using text as a composite format string whose {0} is
    /// replaced by the current time in "dd/MM/yyyy hh:mm:ss tt" form, so "{0} started" becomes the
    /// timestamp followed by " started". Any failure, including a FormatException from other braces
    /// in text or a missing folder, is ignored.
    /// </summary>
    public static void WriteToFile(string text)
    {
        string path = @"C:\ServiceLogIIS.txt";
        try
        {

            // The true argument appends, creating the file when it does not exist.
            using (StreamWriter writer = new StreamWriter(path, true))
            {
                writer.WriteLine(string.Format(text, DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt")));
                writer.Close();
            }
        }
        catch
        {
        }
    }

    /// <summary>
    /// Deletes files in the Error_Log folder beside the executing assembly whose creation time is
    /// more than 10 days before now. The first failure, such as a missing folder or a locked file,
    /// stops the loop and is returned through exception, so later files stay.
    /// </summary>
    public static void DeleteLogFile(ref Exception exception)
    {
        exception = null;
        string filepath = string.Empty;
        try
        {
            filepath = (Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)) + "\\Error_Log\\";
            var files = Directory.GetFiles(filepath);
            foreach (var file in files)
            {
                FileInfo f = new FileInfo(file);
                // Creation time, not last write time, decides age, so a file still being appended
                // to is removed 10 days after it was first created.
                if (f.CreationTime < DateTime.Now.AddDays(-10)) f.Delete();
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }

    /// <summary>
    /// Removes every character that is invalid in a file name or a path on the current platform, or
    /// replaces each with replacement. On Windows, "A/B:C" gives "ABC", or "A_B_C" with "_" as
    /// replacement. Null input throws.
    /// </summary>
    public static string RemoveIllegalFileNameChars(string input, string replacement = "")
    {
        var regexSearch = new string(Path.GetInvalidFileNameChars()) + new string(Path.GetInvalidPathChars());
        // Regex.Escape lets a backslash in the set be matched literally instead of escaping the
        // next character of the class.
        var r = new Regex(string.Format("[{0}]", Regex.Escape(regexSearch)));
        return r.Replace(input, replacement);
    }

    /// <summary>
    /// Builds the full output file path for a report from the parameter table DTEntityData and
    /// creates its folder. When any Form_Data setting row has Part_of_FileName "Y", folders and
    /// name parts come from the flagged rows in SrNo order; otherwise a fixed layout is used: root,
    /// page, L1/L2, product and shift folders, then a name from batch, lot, start and end times and
    /// the log interval. Any uncaught failure, including a missing Form_Data entry, is returned
    /// through exception with an empty path.
    /// </summary>
    public static string GetFilePath(string RootPath, DataTable DTEntityData, string FileExtension, ref Exception exception)
    {
        exception = null;
        clsSQLite clsSQLite = new clsSQLite();
        Functions Functions = new Functions();
        FormFields Source = new FormFields();
        DataRow dr, dr1;
        string strFileName = string.Empty;
        string strFilePath = string.Empty;
        string strFileNamePath = string.Empty;
        string strInterval_Unit = string.Empty;
        string strQuery = string.Empty;
        string strValue = string.Empty;
        long L1Id = 0;
        long L2Id = 0;
        long ProductId = 0;
        long ShiftId = 0;
        long Interval_in_Second = 0;
        // Default filter date is the current time; date segments that cannot be parsed fall back
        // to it, and the value carries over from one date row to the next.
        DateTime dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now));
        bool FileNameEntityFound = false;
        DataTable DT_Source = null;
        try
        {
            if (DTEntityData != null && DTEntityData.Rows.Count > 0)
            {
                // Get Ids of L1, L2, Product, Shift
                var report_Para = ToListof<FormFields>(DTEntityData);
                // Ids are parsed with Convert.ToInt16, so a value above 32767 or non-numeric text
                // throws and ends the method through the outer catch. Only positive ids add path
                // parts.
                if (Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.L1Id.ToString()) != "") L1Id = Convert.ToInt16(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.L1Id.ToString()));
                if (Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.L2Id.ToString()) != "") L2Id = Convert.ToInt16(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.L2Id.ToString()));
                if (Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ProductId.ToString()) != "") ProductId = Convert.ToInt16(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ProductId.ToString()));
                if (Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftId.ToString()) != "") ShiftId = Convert.ToInt16(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftId.ToString()));
                // CopyToDataTable throws when no row matches, so a table without a Form_Data entry
                // goes straight to the outer catch with an empty result.
                DT_Source = DTEntityData.Select("name='" + Peltetra_Enum.Report_Parameters.Form_Data.ToString() + "'").CopyToDataTable();
                if (DT_Source != null && DT_Source.Rows.Count > 0)
                {
                    // The Form_Data value is a JSON array whose elements must carry SettingCode,
                    // SrNo and the two flag columns read below.
                    DT_Source = JsonConvert.DeserializeObject<DataTable>(DT_Source.Rows[0]["value"].ToString());
                    if (DT_Source != null && DT_Source.Rows.Count > 0)
                    {
                        // Check Any Entity Part Of File Name Found
                        if (DT_Source.Select("Part_of_FileName='Y'").Count() > 0)
                        {
                            FileNameEntityFound = true;
                            strFilePath = RootPath;
                            // Flagged rows sorted by SrNo, so segments are appended in configured
                            // order: L1 (SrNo 1, folder flag) and ShiftId (SrNo 2, file flag) give
                            // RootPath/<L1 text> and a file name of the shift text.
                            DT_Source = DT_Source.Select("Part_of_FileName='Y' OR Part_of_FolderName='Y'", "SrNo").CopyToDataTable();
                            if (DT_Source != null && DT_Source.Rows.Count > 0)
                            {
                                strQuery = "SELECT Part_of_FolderName FROM Groups WHERE GroupId=@GroupId";
                                // The group's Part_of_FolderName setting from the configuration
                                // database decides whether the page name becomes the first folder
                                // under RootPath.
                                strValue = clsSQLite.ExecuteScalar(strQuery, new SQLiteParameter[] { new SQLiteParameter("@GroupId", Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_GroupId.ToString())) }, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName);
                                // In every text segment spaces become underscores and illegal
                                // characters are stripped.
                                if (strValue != string.Empty && strValue == "Y") strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdnPageName.ToString()).Replace(" ", "_")));
                                // Building File Path and File Name
                                for (int i = 0; i < DT_Source.Rows.Count; i++)
                                {
                                    // L1 contributes only when its id is positive, and uses the
                                    // hdn_L1Id text rather than the numeric id; L2 and shift
                                    // follow the same rule below.
                                    if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.L1Id.ToString() && L1Id > 0)
                                    {
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            // Parts of the file name are joined with "_", with no
                                            // separator before the first.
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.L2Id.ToString() && L2Id > 0)
                                    {
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L2Id.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L2Id.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ProductId.ToString() && ProductId > 0)
                                    {
                                        // The product segment uses the ProductName text.
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ProductName.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ProductName.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ShiftId.ToString() && ShiftId > 0)
                                    {
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ShiftId.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ShiftId.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.BatchId.ToString())
                                    {
                                        // Batch, lot and report segments need no id, but are
                                        // skipped when their cleaned text is empty, so no empty
                                        // folder or doubled "_" appears.
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_")).ToString())) strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_")).ToString()))
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.LotId.ToString())
                                    {
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_")).ToString())) strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_")).ToString()))
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ReportId.ToString())
                                    {
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ReportId.ToString()).Replace(" ", "_")).ToString())) strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ReportId.ToString()).Trim().Replace(" ", "_")));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y" && !string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ReportId.ToString()).Replace(" ", "_")).ToString()))
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ReportId.ToString()).Trim().Replace(" ", "_"));
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.BatchStartTime.ToString())
                                    {
                                        try
                                        {
                                            // The date is read only when the parameter has text;
                                            // otherwise the previous dtFilterDate is used.
                                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.BatchStartTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.BatchStartTime.ToString(), ref exception)));
                                        }
                                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                                        // Date segments are day, month and year, then "_" and the
                                        // 24-hour hour and minute, each passed through
                                        // Functions.MakeString with second arguments 2, 2, 4, 2
                                        // and 2.
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.BatchEndTime.ToString())
                                    {
                                        try
                                        {
                                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.BatchEndTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.BatchEndTime.ToString(), ref exception)));
                                        }
                                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ShiftStartTime.ToString())
                                    {
                                        try
                                        {
                                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftStartTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ShiftStartTime.ToString(), ref exception)));
                                        }
                                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ShiftEndTime.ToString())
                                    {
                                        try
                                        {
                                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftEndTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ShiftEndTime.ToString(), ref exception)));
                                        }
                                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.ToDateTime.ToString())
                                    {
                                        // No local catch here, so a conversion failure ends the
                                        // whole call through the outer catch with an empty path.
                                        dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ToDateTime.ToString(), ref exception)));
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.FromDateTime.ToString())
                                    {
                                        dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), ref exception)));
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2));
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                                        }
                                    }
                                    else if (DT_Source.Rows[i]["SettingCode"].ToString() == Peltetra_Enum.Report_Parameters.LogInterval_S.ToString())
                                    {
                                        // The interval is filled only when an rbtLINTS row exists;
                                        // otherwise it stays 0.
                                        dr = DTEntityData.Select("name='" + Peltetra_Enum.Report_Parameters.rbtLINTS.ToString() + "'").FirstOrDefault();
                                        if (dr != null)
                                        {
                                            strInterval_Unit = "S";
                                            Interval_in_Second = 60;
                                            dr1 = DTEntityData.Select("name='" + Peltetra_Enum.Report_Parameters.LogInterval_S.ToString() + "'").FirstOrDefault();
                                            // An empty LogInterval_S value keeps the 60-second
                                            // default.
                                            if (dr1 != null) Interval_in_Second = dr1["value"].ToString() != string.Empty ? Convert.ToInt64(dr1["value"]) : 60;
                                            if (dr["value"].ToString() != string.Empty)
                                            {
                                                // "MINS" as the unit converts minutes to seconds, so
                                                // a value of 5 gives 300.
                                                if (dr["value"].ToString().ToUpper() == "MINS")
                                                {
                                                    strInterval_Unit = "M";
                                                    Interval_in_Second = Interval_in_Second * 60;
                                                }
                                            }
                                        }
                                        if (DT_Source.Rows[i]["Part_of_FolderName"].ToString().ToUpper() == "Y") strFilePath = Path.Combine(strFilePath, Interval_in_Second.ToString());
                                        if (DT_Source.Rows[i]["Part_of_FileName"].ToString().ToUpper() == "Y")
                                        {
                                            if (strFileName != string.Empty) strFileName += "_";
                                            strFileName += Interval_in_Second.ToString();
                                        }
                                    }
                                }
                                // Folder and name are joined with "/", whatever the platform
                                // separator.
                                strFileNamePath = strFilePath + "/" + strFileName + "." + FileExtension;
                                // Only the folder is created, along with any missing parents; the
                                // file itself is left to the caller.
                                if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                            }
                        }
                    }
                    // Building Default File Path and File Name
                    if (!FileNameEntityFound)
                    {
                        // The page folder comes first, named from hdnPageName.
                        strFilePath = Path.Combine(RootPath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdnPageName.ToString()).Replace(" ", "_")));
                        if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                        // Same interval rule as the configurable layout.
                        dr = DTEntityData.Select("name='" + Peltetra_Enum.Report_Parameters.rbtLINTS.ToString() + "'").FirstOrDefault();
                        if (dr != null)
                        {
                            strInterval_Unit = "S";
                            Interval_in_Second = 60;
                            dr1 = DTEntityData.Select("name='" + Peltetra_Enum.Report_Parameters.LogInterval_S.ToString() + "'").FirstOrDefault();
                            if (dr1 != null) Interval_in_Second = dr1["value"].ToString() != string.Empty ? Convert.ToInt64(dr1["value"]) : 60;
                            if (dr["value"].ToString() != string.Empty)
                            {
                                if (dr["value"].ToString().ToUpper() == "MINS")
                                {
                                    strInterval_Unit = "M";
                                    Interval_in_Second = Interval_in_Second * 60;
                                }
                            }
                        }
                        // A positive L2 id adds both the L1 and L2 folders, even when L1Id is 0;
                        // with only L1 just its folder is added.
                        if (L2Id > 0)
                        {
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Replace(" ", "_")));
                            if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L2Id.ToString()).Replace(" ", "_")));
                            if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                        }
                        else if (L1Id > 0)
                        {
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Replace(" ", "_")));
                            if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                        }
                        if (ProductId > 0)
                        {
                            // Unlike the configurable layout, this folder uses the ProductId value
                            // rather than the product name.
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ProductId.ToString()).Replace(" ", "_")));
                            if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                        }
                        if (ShiftId > 0)
                        {
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_ShiftId.ToString()).Replace(" ", "_")));
                            if (!Directory.Exists(strFilePath)) Directory.CreateDirectory(strFilePath);
                        }

                        // The batch becomes the first part of the file name, not a folder, because
                        // no directory is created for it. Without a batch, the separator starts a file
                        // name that begins with "_" or the lot.
                        if (!string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_"))))
                        {
                            strFilePath = Path.Combine(strFilePath, DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_")));
                        }
                        else strFilePath += Path.DirectorySeparatorChar;
                        // The lot follows the batch or separator with "_", so batch "B1" and lot
                        // "L7" give ".../B1_L7".
                        if (!string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_")))) strFilePath += "_" + DalroVex.RemoveIllegalFileNameChars(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_"));

                        try
                        {
                            // if Batch start time empty then take Shift start time otherwise take from date 
                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.BatchStartTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.BatchStartTime.ToString(), ref exception)));
                            else if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftStartTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ShiftStartTime.ToString(), ref exception)));
                            else dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), ref exception)));
                        }
                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                        // Start segment appended to the name part, so "B1_L7" becomes "B1_L7_"
                        // followed by the date segment.
                        strFilePath += "_" + Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);

                        // if Batch end time empty then take Shift end time otheriwse to date time
                        try
                        {
                            if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.BatchEndTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.BatchEndTime.ToString(), ref exception)));
                            else if (!string.IsNullOrEmpty(Report_Filter_Params_Value(DTEntityData, Peltetra_Enum.Report_Parameters.ShiftEndTime.ToString()))) dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ShiftEndTime.ToString(), ref exception)));
                            else dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.GetDateControlValue(report_Para, Peltetra_Enum.Report_Parameters.ToDateTime.ToString(), ref exception)));
                        }
                        catch { dtFilterDate = Convert.ToDateTime(Functions.TranslateDateTime(System.DateTime.Now)); }
                        strFilePath += "_" + Functions.MakeString(dtFilterDate.Day.ToString(), 2) + Functions.MakeString(dtFilterDate.Month.ToString(), 2) + Functions.MakeString(dtFilterDate.Year.ToString(), 4) + "_" + Functions.MakeString(dtFilterDate.Hour.ToString(), 2) + Functions.MakeString(dtFilterDate.Minute.ToString(), 2);
                        // The name ends with the interval in seconds; with no rbtLINTS row it is
                        // 0, so the file ends "_0." followed by the extension.
                        strFileNamePath = strFilePath + "_" + Interval_in_Second.ToString() + "." + FileExtension;
                    }
                }

            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        return strFileNamePath;
    }

    /// <summary>
    /// Returns the COMPUTERNAME environment variable; the result is null when the variable is not
    /// set.
    /// </summary>
    public static string GetPCName(ref Exception exception)
    {
        string hostName = string.Empty;
        exception = null;
        try
        {
            hostName = Environment.GetEnvironmentVariable("COMPUTERNAME");
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        return hostName;
    }

    /// <summary>
    /// Resolves this host's addresses and keeps the last IPv4 one, since the loop overwrites ip
    /// without stopping; an empty string means no IPv4 address was found or resolution failed.
    /// </summary>
    public static string GetLocalIPAddress(ref Exception exception)
    {
        string ip = string.Empty;
        exception = null;
        try
        {
            var host = Dns.GetHostEntry(Dns.GetHostName());
            foreach (var ip1 in host.AddressList)
            {
                if (ip1.AddressFamily == System.Net.Sockets.AddressFamily.InterNetwork)
                {
                    ip = ip1.ToString();
                }
            }

        }
        catch (Exception ex)
        {
            exception = ex;
        }
        return ip;
    }

    /// <summary>
    /// Parses a query-style string "k=v&amp;k=v&amp;k=v" by position, ignoring the keys: the first
    /// value is the user name, the second the group, the third the signature-validation flag, which
    /// defaults to "Y". For example "u=user1&amp;g=QA" gives "user1", "QA" and "Y".
    /// </summary>
    public static void GetLoginDetails(string LoginDetails, ref string AppUserName, ref string AppUserGroup, ref string ESignValidation, ref Exception exception)
    {
        exception = null;
        AppUserName = string.Empty;
        AppUserGroup = string.Empty;
        ESignValidation = "Y";
        try
        {
            // A null LoginDetails is not equal to string.Empty, so Split throws and the catch
            // reports it.
            if (LoginDetails != string.Empty)
            {
                // Empty segments from doubled or trailing "&" are dropped; a segment without "="
                // makes x[1] throw, so all three outputs keep their defaults. A value containing
                // "=" keeps only the text before its second "=".
                var keyValueStrings = LoginDetails.Split('&').Where(x => !string.IsNullOrEmpty(x)).Select(x => x.Split('=')).Select(x => new Tuple<string, string>(x[0], x[1])).ToList();
                if (keyValueStrings.Count > 0)
                {
                    AppUserName = keyValueStrings[0].Item2;
                }
                if (keyValueStrings.Count > 1)
                {
                    AppUserGroup = keyValueStrings[1].Item2;
                }
                if (keyValueStrings.Count > 2)
                {
                    ESignValidation = keyValueStrings[2].Item2;
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }

    /// <summary>
    /// Serializes dtSource to indented JSON, compresses it with ZipString and writes the Base64
    /// text to a new file in ClsDeclaration.strCachePath, named by the current time to the second.
    /// Two calls within the same second target the same name, and CreateText overwrites. The path
    /// is concatenated directly, so strCachePath must end with a separator.
    /// </summary>
    public static void WriteSourceDataToJSONFile(DataTable dtSource, ref Exception exception)
    {
        exception = null;
        string fileName = string.Empty;
        StreamWriter objWrite;
        string inJson = string.Empty;
        try
        {
            fileName = ClsDeclaration.strCachePath + DateTime.Now.ToString("yyyy_MM_dd_HHmmss") + ".json";
            inJson = JsonConvert.SerializeObject(dtSource, Newtonsoft.Json.Formatting.Indented);
            // Complress string before Save 
            inJson = ZipString(inJson);

            // Json Data Save to File
            objWrite = File.CreateText(fileName);
            // WriteLine adds a line break after the Base64 text, which a reader must trim before
            // decoding.
            objWrite.WriteLine(inJson);
            objWrite.Close();
        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }

    /// <summary>
    /// Compresses text with raw Deflate, without a GZip or zlib header, using the platform default
    /// encoding, and returns Base64. Reading it back needs a DeflateStream in Decompress mode and
    /// the same encoding.
    /// </summary>
    static string ZipString(string stringToZip)
    {
        var result = "";
        using (var memoryStream = new MemoryStream())
        {
            // Disposing the writer and deflate stream before ToArray flushes the final compressed
            // block; reading the buffer inside the inner using would return incomplete data.
            // Disposing also closes memoryStream, which ToArray still allows.
            using (var deflateStream = new DeflateStream(memoryStream, CompressionMode.Compress))
            using (var writer = new StreamWriter(deflateStream, Encoding.Default))
            {
                writer.Write(stringToZip);
            }

            result = Convert.ToBase64String(memoryStream.ToArray());
        }
        return result;
    }

}
