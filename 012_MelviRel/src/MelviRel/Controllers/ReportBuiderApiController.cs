/*
 * Serves the report builder's HTTP endpoints. It fills dropdown, text and grid controls from
 * stored control definitions, records multi-level e-signatures, writes audit entries, and lists
 * groups, shift times, tag labels and sign-in domains. Every reply except UserActivity's is a
 * CSData with a Message and a JSON string in Data. Control definitions and report setup come from
 * SQLite through clsSQLite, while signature logs sit in SQL Server, reached with the string from
 * GetEsignSqlconnectionString. EsignApproval validates the signer, and SaveEsignData then inserts
 * a level-1 E_Signature_Log row or raises an existing row one level. LoadEsignData lists rows
 * still below their maximum level.
 */
using System.Collections.Generic;
using System.Dynamic;
using System.Globalization;
using System.Linq;
using MelviRel.CustomClass;
using Peltetra_Enum;
using static DalroVex;
using SelveLor;
using static ClsDeclaration;
using System.Data.SQLite;
using System;
using System.Data;
using Microsoft.AspNetCore.Mvc;
using Microsoft.Data.SqlClient;
using Newtonsoft.Json;

namespace MelviRel.Controllers
{
    /// <summary>
    /// Every action below passes through CustomAuthorizationFilter before it runs. ASP.NET Core
    /// creates a controller instance per request by default, so the fields that follow are not
    /// shared between requests.
    /// </summary>
    [CustomAuthorizationFilter]
    public class ReportBuiderApiController : ControllerBase
    {
        /// <summary>
        /// SQLite helper used for every configuration query here. Its calls take a ref Exception,
        /// which callers inspect afterwards together with a possibly null result table.
        /// </summary>
        clsSQLite clsSQLite = new clsSQLite();
        /// <summary>
        /// Runs connection checks, queries and statements against the SQL Server signature-log
        /// database. It is always given the connection string from GetEsignSqlconnectionString.
        /// </summary>
        clsSQL clsSQL = new clsSQL();
        /// <summary>
        /// Supplies ReplaceStr1, which is applied to text values before they go into SQL or
        /// custom-function strings. It also supplies TranslateDateTime for log timestamps and
        /// WriteErrorLogFile for query failures.
        /// </summary>
        Functions Functions = new Functions();
        /// <summary>
        /// Filled through ref by DalroVex.ValidLoginCredentials in EsignApproval, and passed on to
        /// SaveEsignData on the login route.
        /// </summary>
        string strDisplayName = string.Empty;

        /// <summary>
        /// Fills a dropdown. It finds the posted ControlData field, reloads that control's stored
        /// row, and fills a table from a report source when SourceId is set, or else from the
        /// stored SqlQuery with its {placeholders} bound to posted form values. With only [Route]
        /// and no verb attribute, the action answers any HTTP method.
        /// </summary>
        [Route("ReportBuiderApi/PopulateDropdown")]
        public ActionResult PopulateDropdown([FromBody] List<FormFields> entityData)
        {
            // Starts as a non-null Exception. A null dt at the end therefore reports this object's
            // default message, unless a called helper has set the variable back to null; only in
            // that case is "DT Datatable Null" reached.
            Exception exception = new Exception();
            // Stays an empty table in two cases: when no ControlData field is posted, or when the
            // stored row has neither source nor query but does have a ControlDropdownValue. Such
            // requests get "[]" in Data and an empty Message.
            DataTable dt = new DataTable();
            CSData CSData = new CSData();
            DataTable DT_ControlData = new DataTable();
            string strResult = string.Empty;
            string strSqlQuery = "";
            string strCsarializedData = "";
            // Set once a source or query branch is taken. It gates the last branch below, which
            // marks a control that has no source, no query and no ControlDropdownValue as having
            // nothing to load.
            bool blncontrol;
            try
            {

                blncontrol = false;
                // The field name must match "ControlData" exactly, unlike the case-insensitive
                // placeholder lookups further down. Only the first such field is used.
                FormFields Item = entityData.Where(x => x.name == "ControlData").FirstOrDefault();
                if (Item != null)
                {
                    // The posted value is a single JSON object, so it is wrapped in brackets to
                    // form the array that DataTable deserialisation expects. For example,
                    // {"ConfigSettingId":"7"} becomes [{"ConfigSettingId":"7"}], which is one row
                    // with one column.
                    DT_ControlData = StoredControlData(JsonConvert.DeserializeObject<DataTable>("[" + Item.value + "]"));
                    // Null comes back when the posted value deserialised to null or when the
                    // stored-row lookup produced no table. A posted table without rows or without
                    // a ConfigSettingId column comes back empty and falls to the next branch.
                    if (DT_ControlData == null)
                    {
                        strResult = "ControlData is null";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    else if (DT_ControlData.Rows.Count == 0)
                    {
                        // Reached when the posted control carries no ConfigSettingId, or when the
                        // configuration database has no row for that id.
                        strResult = "ControlData Records Not Found";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    // Only the first stored row is read, here and in the branch tests below.
                    strSqlQuery = DT_ControlData.Rows[0]["SqlQuery"].ToString();
                    // A non-empty SourceId takes priority over any SqlQuery. Convert.ToInt64
                    // throws on non-numeric text, and the catch then returns that message.
                    if (DT_ControlData.Rows[0]["SourceId"].ToString() != "")
                    {
                        blncontrol = true;
                        clsCreateReport clsCreateReport = new clsCreateReport(entityData, true);
                        dt = clsCreateReport.GetSourceDataTable(Convert.ToInt64(DT_ControlData.Rows[0]["SourceId"].ToString()), entityData, ref exception);
                    }
                    else if (strSqlQuery != "" && DT_ControlData.Rows[0]["SourceId"].ToString() == "")
                    {
                        blncontrol = true;
                        // Each name GetvaluebetweenCurlybrace returns is used twice: as a form
                        // field name to look up, and as a {name} placeholder to replace in the
                        // query.
                        List<string> lstControls = DalroVex.GetvaluebetweenCurlybrace(strSqlQuery);
                        List<SQLiteParameter> lstParams = new List<SQLiteParameter>();
                        for (int i = 0; i < lstControls.Count; i++)
                        {
                            // Names are compared upper-cased, so {unitid} matches a field named
                            // UnitId. When several fields share a name, only the first one is
                            // bound.
                            FormFields Control = entityData.Where(x => x.name.ToUpper() == lstControls[i].ToUpper()).FirstOrDefault();
                            // The quoted form is replaced first so that its quotes disappear with
                            // it. For i = 0, "a='{X}'" becomes "a=@p0"; replacing the bare form
                            // first would leave "'@p0'", a string literal rather than a parameter.
                            // The second Replace handles placeholders written without quotes.
                            strSqlQuery = strSqlQuery.Replace("'{" + lstControls[i] + "}'", "@p" + i).Replace("{" + lstControls[i] + "}", "@p" + i);
                            // The posted value is bound as a parameter and never pasted into the
                            // SQL text. If no form field has the placeholder's name, Control is
                            // null, reading value throws, and the catch reports it.
                            lstParams.Add(new SQLiteParameter("@p" + i, Control.value));
                        }
                        // The query runs against the configuration SQLite database, not against a
                        // report data source.
                        dt = clsSQLite.GetSQLiteDataTable(strSqlQuery, lstParams.ToArray(), ref exception, strDBPath, strConfigDBName, strDBPassword);
                    }
                   else if (!blncontrol && DT_ControlData.Rows[0]["ControlDropdownValue"].ToString() == "")
                    {
                        dt = null;
                        exception = new Exception("DT Datatable Null Source Not available");
                    }
                    
                }
                // A null table with an exception gives that message with backslashes stripped. A
                // null table alone gives a fixed text. A filled table gives an empty message and
                // its rows as indented JSON.
                if (dt == null && exception != null)
                {
                    strResult = exception.Message.Replace("\\", "");
                }
                else if (dt == null)
                {
                    strResult = "DT Datatable Null";
                }
                else
                {
                    strResult = "";
                    strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                }
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                // The normal path returns the CSData object, but this catch returns it already
                // serialised. The client therefore receives a JSON string that itself contains the
                // object.
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

        // The control's row as stored in the configuration database: its SqlQuery and SourceId are run, so they are
        // not taken from the request, which names the control by its ConfigSettingId.
        private DataTable StoredControlData(DataTable PostedControlData)
        {
            // An error reported by the lookup stays in this local and is not passed on. Callers
            // see only a null or empty table.
            Exception exception = null;
            // Three cases skip the lookup. Null input returns null; no rows, or no ConfigSettingId
            // column, return an empty copy with the same columns. Callers turn both outcomes into
            // messages.
            if (PostedControlData == null || PostedControlData.Rows.Count == 0 || !PostedControlData.Columns.Contains("ConfigSettingId")) return PostedControlData?.Clone();
            // Only the first posted row's ConfigSettingId is used, and it is bound as a parameter.
            SQLiteParameter[] sqlParams = { new SQLiteParameter("@ConfigSettingId", PostedControlData.Rows[0]["ConfigSettingId"].ToString()) };
            // Returns exactly the three columns the callers read: SourceId, SqlQuery and
            // ControlDropdownValue.
            return clsSQLite.GetSQLiteDataTable("Select SourceId, SqlQuery, ControlDropdownValue from Configuration_Setting Where ConfigSettingId=@ConfigSettingId", sqlParams, ref exception, strDBPath, strConfigDBName, strDBPassword);
        }

        /// <summary>
        /// Same flow as PopulateDropdown, for a text control. It accepts POST only, has no
        /// ControlDropdownValue branch, and renames the result columns by position before
        /// serialising.
        /// </summary>
        [Route("ReportBuiderApi/GetTextData")]
        [HttpPost]
        public ActionResult GetTextData([FromBody] List<FormFields> entityData)
        {
            Exception exception = new Exception();
            DataTable dt = new DataTable();
            CSData CSData = new CSData();
            DataTable DT_ControlData = new DataTable();
            string strResult = string.Empty;
            string strSqlQuery = "";
            string strCsarializedData = "";

            try
            {
                FormFields Item = entityData.Where(x => x.name == "ControlData").FirstOrDefault();
                if (Item != null)
                {
                    DT_ControlData = StoredControlData(JsonConvert.DeserializeObject<DataTable>("[" + Item.value + "]"));
                    if (DT_ControlData == null)
                    {
                        strResult = "ControlData is null";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    else if (DT_ControlData.Rows.Count == 0)
                    {
                        strResult = "ControlData Records Not Found";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    strSqlQuery = DT_ControlData.Rows[0]["SqlQuery"].ToString();
                    // A SourceId still wins over a stored query. With neither, dt stays the empty
                    // table created above and "[]" is returned.
                    if (DT_ControlData.Rows[0]["SourceId"].ToString() != "")
                    {
                        clsCreateReport clsCreateReport = new clsCreateReport(entityData, true);
                        dt = clsCreateReport.GetSourceDataTable(Convert.ToInt64(DT_ControlData.Rows[0]["SourceId"].ToString()), entityData, ref exception);
                    }
                    else if (strSqlQuery != "" && DT_ControlData.Rows[0]["SourceId"].ToString() == "")
                    {
                        List<string> lstControls = DalroVex.GetvaluebetweenCurlybrace(strSqlQuery);
                        List<SQLiteParameter> lstParams = new List<SQLiteParameter>();
                        for (int i = 0; i < lstControls.Count; i++)
                        {
                            // Case-insensitive lookup. A placeholder with no matching field leaves
                            // Control null, and the catch reports the resulting error.
                            FormFields Control = entityData.Where(x => x.name.ToUpper() == lstControls[i].ToUpper()).FirstOrDefault();
                            strSqlQuery = strSqlQuery.Replace("'{" + lstControls[i] + "}'", "@p" + i).Replace("{" + lstControls[i] + "}", "@p" + i);
                            lstParams.Add(new SQLiteParameter("@p" + i, Control.value));
                        }
                        dt = clsSQLite.GetSQLiteDataTable(strSqlQuery, lstParams.ToArray(), ref exception, strDBPath, strConfigDBName, strDBPassword);
                    }
                }
                if (dt == null && exception != null)
                {
                    strResult = exception.Message.Replace("\\", "");
                }
                else if (dt == null)
                {
                    strResult = "DT Datatable Null";
                }
                else
                {
                    strResult = "";
                    // Renames every column by position so the client can read values without
                    // knowing the query's own column names. Columns Name and Qty, for example,
                    // become Col0 and Col1.
                    for (int i = 0; i < dt.Columns.Count; i++)
                    {
                        dt.Columns[i].ColumnName = "Col" + i.ToString();
                    }
                    strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                }
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

        /// <summary>
        /// Same flow as GetTextData, for a grid. It accepts POST only and returns the table with
        /// the query's own column names.
        /// </summary>
        [Route("ReportBuiderApi/GetDataTable")]
        [HttpPost]
        public ActionResult GetDataTable([FromBody] List<FormFields> entityData)
        {
            Exception exception = new Exception();
            DataTable dt = new DataTable();
            CSData CSData = new CSData();
            DataTable DT_ControlData = new DataTable();
            string strResult = string.Empty;
            string strSqlQuery = "";
            string strCsarializedData = "";

            try
            {
                FormFields Item = entityData.Where(x => x.name == "ControlData").FirstOrDefault();
                if (Item != null)
                {
                    DT_ControlData = StoredControlData(JsonConvert.DeserializeObject<DataTable>("[" + Item.value + "]"));
                    if (DT_ControlData == null)
                    {
                        strResult = "ControlData is null";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    else if (DT_ControlData.Rows.Count == 0)
                    {
                        strResult = "ControlData Records Not Found";
                        strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                        CSData.Message = strResult;
                        CSData.Data = strCsarializedData;
                        return Ok(CSData);
                    }
                    strSqlQuery = DT_ControlData.Rows[0]["SqlQuery"].ToString();
                    // A SourceId wins here as well. When both SourceId and SqlQuery are empty, the
                    // empty table from the start is returned as "[]".
                    if (DT_ControlData.Rows[0]["SourceId"].ToString() != "")
                    {
                        clsCreateReport clsCreateReport = new clsCreateReport(entityData, true);
                        dt = clsCreateReport.GetSourceDataTable(Convert.ToInt64(DT_ControlData.Rows[0]["SourceId"].ToString()), entityData, ref exception);
                    }
                    else if (strSqlQuery != "" && DT_ControlData.Rows[0]["SourceId"].ToString() == "")
                    {
                        List<string> lstControls = DalroVex.GetvaluebetweenCurlybrace(strSqlQuery);
                        List<SQLiteParameter> lstParams = new List<SQLiteParameter>();
                        for (int i = 0; i < lstControls.Count; i++)
                        {
                            FormFields Control = entityData.Where(x => x.name.ToUpper() == lstControls[i].ToUpper()).FirstOrDefault();
                            // Same quoted-then-bare replacement as in PopulateDropdown, so every
                            // placeholder ends up as a bound @p parameter.
                            strSqlQuery = strSqlQuery.Replace("'{" + lstControls[i] + "}'", "@p" + i).Replace("{" + lstControls[i] + "}", "@p" + i);
                            lstParams.Add(new SQLiteParameter("@p" + i, Control.value));
                        }
                        dt = clsSQLite.GetSQLiteDataTable(strSqlQuery, lstParams.ToArray(), ref exception, strDBPath, strConfigDBName, strDBPassword);
                    }
                }
                if (dt == null && exception != null)
                {
                    strResult = exception.Message.Replace("\\", "");
                }
                else if (dt == null)
                {
                    strResult = "DT Datatable Null";
                }
                else
                {
                    strResult = "";
                    strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                }
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

        /// <summary>
        /// Checks that the signer may sign, then records the signature. If the report table's Esign
        /// custom function accepts the application user, that user's group must match the group of
        /// the next level. Otherwise ValidLoginCredentials checks a domain login and decides
        /// blncansign. Status 0 means stored, and 1 means refused or failed. There is no catch, so
        /// an exception here propagates to the framework instead of becoming a CSData message.
        /// </summary>
        [Route("ReportBuiderApi/EsignApproval")]
        [HttpPost]
        public ActionResult EsignApproval([FromBody] List<FormFields> entityData)
        {
            // Starts as null and is passed by ref through every helper, so each later call can
            // overwrite an error left by an earlier one.
            Exception exception = null;
            clsCustomizeFunction objCustomFunctions = new clsCustomizeFunction();
            CSData CSData = new CSData();
            DataTable dt_ReportData = new DataTable();
            DataTable GetEsignData = null;
            DataTable DTReportTables = null;
            DataTable dtDomainUser = null;
            DataTable dtAppSetUp = null;
            string strResult = string.Empty;
            string strLogQuery = "2";
            string strQuery = string.Empty;
            string strSQLConn = string.Empty;
            string strMaxElevel = string.Empty;
            string strCsarializedData = string.Empty;
            // Every path below sets it: 1 for a refused user or group, otherwise the value
            // SaveEsignData returns.
            int intSucessStatus = 0;
            int intLogType = default;
            bool blnvalid;
            bool blnValiduserPlevel = false;
            bool blnValiduserElevel = false;
            bool blncansign = false;
            DataTable dt = null;
            DataTable dtRpt = null;
            DataTable DT_ApplicationSetup = null;
            DataTable dtEmailSchedulerDetails = null;
            long? Rid = 0;
            long? RUnitId = 0;
            long? RSubUnitId = 0;
            long? RProductId = 0;
            long? RShiftId = 0;
            string strmblno = string.Empty;
            string strpswd = string.Empty;
            string strSender = string.Empty;
            string strHost = string.Empty;
            bool blnsms = false;

            // Form fields as a table, from which DalroVex.Report_Filter_Params_Value reads report,
            // unit, product, shift and batch values by parameter name.
            dt_ReportData = DalroVex.ToDataTable(entityData);
            // Unlike ControlData, the Esigndata value is deserialised as sent, so it must already
            // be a JSON array. The request must carry this field, because its first row is read
            // unconditionally for the audit entry at the end.
            FormFields ItemControlData = entityData.Where(x => x.name == "Esigndata").FirstOrDefault();
            if (ItemControlData != null)
                GetEsignData = JsonConvert.DeserializeObject<DataTable>(ItemControlData.value);
            // Finds a table of the report whose CustomFunction contains "Esign". The ReportName
            // parameter carries the report's id, which is bound as @ReportId.
            strQuery = "SELECT * FROM Reports_Tables WHERE ReportId=@ReportId " +
                     "And CustomFunction Like '%Esign%'";
            SQLiteParameter[] ReportTablesParams = { new SQLiteParameter("@ReportId", DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString())) };
            DTReportTables = clsSQLite.GetSQLiteDataTable(strQuery, ReportTablesParams, ref exception, strDBPath, strConfigDBName, strDBPassword);
            // This assignment replaces any earlier text, whereas the custom-function error below
            // is appended on a new line.
            if (exception != null) strResult = exception.Message.Replace("\\", "");

            if (DTReportTables != null && DTReportTables.Rows.Count > 0)
            {
                // Only the first matching table's custom function is run.
                if (DTReportTables.Rows[0]["CustomFunction"].ToString() != string.Empty)
                {
                    objCustomFunctions.strCustomFuncName = DTReportTables.Rows[0]["CustomFunction"].ToString() ?? "";
                    // The parameter string is the stored parameter list, a comma, and the
                    // application user name passed through ReplaceStr1. For example, "A,B" and
                    // user1 give "A,B,user1".
                    objCustomFunctions.strCustomFuncParameter = DTReportTables.Rows[0]["CustomFunction_Parameter"].ToString() + "," + Functions.ReplaceStr1(GetEsignData.Rows[0]["ApplicationUserName"].ToString());

                    // Sets both validity flags by ref. When no Esign table exists, both stay false
                    // and the login route below is taken.
                    objCustomFunctions.EsignValidation(ref blnValiduserPlevel, ref blnValiduserElevel, ref exception);
                    if (exception != null) strResult = strResult + Environment.NewLine + exception.Message.Replace("\\", "");
                }
            }
            
            strMaxElevel = string.Empty;
            // Login route: collect the report filters, look up existing signature rows that match
            // them, and let ValidLoginCredentials judge the login against that data.
            if (!blnValiduserPlevel)
            {
                strQuery = "SELECT * FROM ApplicationSetup";
                dtAppSetUp = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
                if (exception != null) strResult = exception.Message.Replace("\\", "");
                dtDomainUser = null;
                // Each id is 0 when its parameter is empty. Non-numeric text makes Convert.ToInt64
                // throw, and with no catch here the exception leaves the action.
                Rid = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString())) : 0;
                RUnitId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.UnitId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.UnitId.ToString())) : 0;
                RSubUnitId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Sub_GroupUnitId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Sub_GroupUnitId.ToString())) : 0;
                RProductId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ProductId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ProductId.ToString())) : 0;
                RShiftId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Shift.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Shift.ToString())) : 0;
                // strpswd receives the BatchName value and strmblno the Batch_LotCode_Print value;
                // both select log rows by batch and lot below.
                strpswd = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.BatchName.ToString()) != string.Empty ? DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.BatchName.ToString()) : string.Empty;
                strmblno = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Batch_LotCode_Print.ToString()) != string.Empty ? DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Batch_LotCode_Print.ToString()) : string.Empty;
                // Comes from the EsignlogId parameter, and filters on LogInterval only when
                // ApplicationSetup enables LogIntervalFilter.
                Int64? rEsignLogid = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.EsignlogId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.EsignlogId.ToString())) : 0;
            
                strQuery = "SELECT * FROM E_Signature_Log ";
                if (dt_ReportData != null && dt_ReportData.Rows.Count > 0)
                {
                    // Rows are matched by batch, with lot added when present. When no batch is
                    // given, they are matched by the report's exact from and to date-times. Single
                    // quotes in batch and lot are doubled before going into the literal.
                    if (strpswd != string.Empty)
                    {
                        strQuery = strQuery + " WHERE BatchNo='" + strpswd?.Replace("'", "''") + "'";
                        if (strmblno != string.Empty) strQuery = strQuery + " AND LotNo='" + strmblno?.Replace("'", "''") + "'";
                    }
                    else
                    {
                        strQuery = strQuery + " WHERE FromDateTime='" + DalroVex.GetDateControlValue(entityData, Report_Parameters.FromDate.ToString(), ref exception) + "' " +
                                               "AND ToDateTime='" + DalroVex.GetDateControlValue(entityData, Report_Parameters.ToDate.ToString(), ref exception) + "'";
                        if (exception != null) strResult = exception.Message.Replace("\\", "");
                    }
                    // A chosen sub-unit replaces the unit filter; the unit is used only when no
                    // sub-unit was chosen.
                    if (RSubUnitId > 0) strQuery = strQuery + " AND Sub_UnitId=" + RSubUnitId;
                    else if (RUnitId > 0 && RSubUnitId == 0) strQuery = strQuery + " AND UnitId=" + RUnitId;
                    if (RProductId > 0) strQuery = strQuery + " AND ProductId=" + RProductId;
                    if (RShiftId > 0) strQuery = strQuery + " AND ShiftId=" + RShiftId;
                    // Reads the first ApplicationSetup row, so that table needs at least one row
                    // whenever a positive EsignlogId is posted.
                    if (rEsignLogid > 0 && dtAppSetUp.Rows[0]["LogIntervalFilter"].ToString() == "Y") strQuery = strQuery + " AND LogInterval='" + rEsignLogid + "'";
                    // The report filter is always added, so only this report's signatures count.
                    // The WHERE opened above lets every later clause start with AND.
                    strQuery = strQuery + " AND ReportId='" + Rid + "'";
                    strSQLConn = DalroVex.GetEsignSqlconnectionString(ref exception);
                    // If the connection string contains exactly "Connect Timeout = 0", which
                    // SqlClient treats as no limit, the reachability check uses 30 seconds
                    // instead. The query still uses the unchanged string. When the server is
                    // unreachable, dtDomainUser stays null.
                    blnsms = clsSQL.SQL_Connection_Check(strSQLConn.Replace("Connect Timeout = 0", "Connect Timeout = 30"), ref exception);
                    if (blnsms)
                    {
                        dtDomainUser = clsSQL.SQL_DataTable(strSQLConn, strQuery, ref exception);
                        // Logs the failure to file and continues, so validation then runs with
                        // whatever dtDomainUser holds.
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@SQL_DataTable@Reports_ESignature_Log", exception.Message, ref exception, strLogQuery, string.Empty, "clsCreateReport");
                    }
                } 
                // Passes the first Esigndata row's domain index, domain count, domain name, login
                // name and password. The call sets blnValiduserElevel, blncansign, intLogType and
                // strDisplayName by ref.
                DalroVex.ValidLoginCredentials(Convert.ToInt32(GetEsignData.Rows[0]["DomainSelIndex"].ToString()), Convert.ToInt32(GetEsignData.Rows[0]["DomainItemsCount"].ToString()), GetEsignData.Rows[0]["DomainName"].ToString(), GetEsignData.Rows[0]["LoginName"].ToString(), GetEsignData.Rows[0]["Loginpassword"].ToString(), dtDomainUser, dtAppSetUp, "UserGroup", ref intLogType, ref exception, ref blnValiduserElevel, ref blncansign, ref strDisplayName);
                if (exception != null) strResult = exception.Message.Replace("\\", "");
            }
            // Without a valid user, the signature is refused with "INVALID USER!" and status 1.
            if (blnValiduserElevel)
            {
                // Application-user route: compares the user's group with the ApplicationSetup
                // group for the level to be signed next. On the login route, blncansign already
                // holds ValidLoginCredentials' answer.
                if (blnValiduserPlevel)
                {
                    strQuery = "SELECT EsignatureGroup1,EsignatureGroup2,EsignatureGroup3 FROM ApplicationSetup";
                    DT_ApplicationSetup = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);

                    if (DT_ApplicationSetup != null && DT_ApplicationSetup.Rows.Count > 0)
                    {
                        // An empty or "0" EsignLogId means a new log, whose first level must be
                        // signed by EsignatureGroup1.
                        if (GetEsignData.Rows[0]["EsignLogId"].ToString() == "" || GetEsignData.Rows[0]["EsignLogId"].ToString() == "0")
                        {
                            if (GetEsignData.Rows[0]["ApplicationUserGroup"].ToString() == DT_ApplicationSetup.Rows[0]["EsignatureGroup1"].ToString())
                                blncansign = true;
                        }
                        else
                        {
                            strSQLConn = DalroVex.GetEsignSqlconnectionString(ref exception);
                            SqlParameter[] EsignLevelParams = { new SqlParameter("@ESignLogId", GetEsignData.Rows[0]["ESignLogId"].ToString()) };
                            // Reads the level the log has reached, plus one. A log at ESignLevel 1
                            // gives "2", so the user's group is compared with EsignatureGroup2. A
                            // null result leaves blncansign false.
                            strMaxElevel = clsSQL.ExecuteScalar("SELECT (ESignLevel+1) ESignLevel FROM E_Signature_Log WHERE ESignatureLogId=@ESignLogId", EsignLevelParams, ref exception, strSQLConn);
                            if (strMaxElevel != null)
                            {
                                // Only EsignatureGroup1 to EsignatureGroup3 are selected above, so
                                // this lookup covers the next levels 1 to 3.
                                if (GetEsignData.Rows[0]["ApplicationUserGroup"].ToString() == DT_ApplicationSetup.Rows[0]["EsignatureGroup" + strMaxElevel.ToString()].ToString())
                                    blncansign = true;
                            }
                        }
                    }
                }
                if (blncansign)
                {
                    // Login-route signers are saved with their display name and, through
                    // blnCustomAction false, with the LogInName field. Application users are saved
                    // with a blank name and the ApplicationUserName field.
                    if (!blnValiduserPlevel)
                        SaveEsignData(entityData, out intSucessStatus, out exception, strDisplayName, blnValiduserPlevel);
                    else
                        SaveEsignData(entityData, out intSucessStatus, out exception, " ", blnValiduserPlevel);
                }
                else
                {
                    intSucessStatus = 1;
                    strResult = "INVALID USER GROUP!";
                }
            }
            else
            {
                intSucessStatus = 1;
                strResult = "INVALID USER!";
            }
            // SaveEsignData reports success as an Exception whose message is "E-SIGNATURE DONE
            // SUCESSFULLY!", so this line appends that text too, after any earlier message.
            if (exception != null) strResult = strResult + Environment.NewLine + exception.Message.Replace("\\", "");
            // The audit entry is written for every outcome, accepted or refused. Its parameters
            // are the audit source id and the Esigndata login name.
            objCustomFunctions.strCustomFuncName = "ManageAuditLog";
            objCustomFunctions.strCustomFuncParameter = ClsDeclaration.AuditSourceId.ToString() + "," + GetEsignData.Rows[0]["LoginName"].ToString();
            objCustomFunctions.CustomizeAudit(dt_ReportData, "E-Signature", ref exception);
            CSData.Message = strResult;
            // Nothing fills strCsarializedData in this action, so Data is always empty; the client
            // reads Message and Status.
            CSData.Data = strCsarializedData;
            CSData.Status = intSucessStatus;
            return Ok(CSData);
        }


        /// <summary>
        /// Formats a value as "yyyy-MM-dd HH:mm:ss" in 24-hour time. Null gives null, and a value
        /// Convert.ToDateTime cannot read is replaced by the current time.
        /// </summary>
        public string TranslateDateTime(object strValue)
        {
            string strIn = null;
            if (strValue != null)
            {
                strIn = strValue.ToString();
            }
            if (strValue != null)
            {
                DateTime dt;
                try
                {
                    dt = Convert.ToDateTime(strValue);
                }
                catch
                {
                    dt = DateTime.Now;
                }
                // Each part except the year is left-padded to two digits by MakeString, so hour 9
                // and minute 7 give "09:07".
                strIn = dt.Year + "-" + MakeString(dt.Month.ToString(), 2) + "-" + MakeString(dt.Day.ToString(), 2) + " " +
                        MakeString(dt.Hour.ToString(), 2) + ":" + MakeString(dt.Minute.ToString(), 2) + ":" + MakeString(dt.Second.ToString(), 2);
            }
            return strIn;
        }

        /// <summary>
        /// Left-pads a string with zeros up to intLength characters and leaves longer strings
        /// unchanged. ("7", 2) gives "07" and ("123", 2) gives "123". A null string throws on
        /// Length.
        /// </summary>
        public string MakeString(string strString, int intLength)
        {
            int i;
            i = strString.Length;
            // Runs while the length is below intLength and adds one zero per pass. For "7" and 2,
            // i starts at 1, one zero is added, and i becomes 2, which ends the loop.
            while (i <= intLength - 1)
            {
                strString = "0" + strString;
                i++;
            }
            return strString;
        }

        /// <summary>
        /// Writes two audit records for a menu click: first a ManageAuditLog entry built from the
        /// posted fields, then a UserActivity entry with no data. Errors are collected but never
        /// reported, and the reply always carries an empty Message and Data.
        /// </summary>
        [Route("ReportBuiderApi/ManageAuditTrail")]
        [HttpPost]
        public ActionResult ManageAuditTrail([FromBody] List<FormFields> entityData)
        {
            Exception exception = null;
           clsCustomizeFunction clsAuditTrail = new clsCustomizeFunction();
            DataTable dt_ReportData = null;
            string strResult = string.Empty;

            dt_ReportData = DalroVex.ToDataTable(entityData);
            clsAuditTrail.strCustomFuncName = "ManageAuditLog";
            clsAuditTrail.strCustomFuncParameter = ClsDeclaration.AuditSourceId.ToString();
            clsAuditTrail.CustomizeAudit(dt_ReportData, "Menu Click", ref exception);

            clsAuditTrail.strCustomFuncName = "UserActivity";
            clsAuditTrail.strCustomFuncParameter = ClsDeclaration.AuditSourceId.ToString();
            // This second call overwrites whatever error the first one left in exception.
            clsAuditTrail.CustomizeAudit(null, string.Empty, ref exception);
            CSData CSData = new CSData();
            CSData.Message = "";
            CSData.Data = "";

            return Ok(CSData);
        }

        /// <summary>
        /// Records user activity under the audit source id and replies with an empty 200. Any error
        /// from CustomizeAudit is not reported.
        /// </summary>
        [Route("ReportBuiderApi/UserActivity")]
        [HttpGet]
        public ActionResult UserActivity()
        {
            Exception exception = null;
           clsCustomizeFunction clsAuditTrail = new clsCustomizeFunction();
           
            clsAuditTrail.strCustomFuncName = "UserActivity";
            clsAuditTrail.strCustomFuncParameter = ClsDeclaration.AuditSourceId.ToString();
            clsAuditTrail.CustomizeAudit(null, string.Empty, ref exception);

            return Ok();
        }

        /// <summary>
        /// Returns comment choices for an e-signature level, ordered by text. ApplicationSetup is
        /// loaded only when the caller passes none; if it is missing or empty, an empty table comes
        /// back without querying comments. If an exception is thrown, the result is null and the
        /// exception is returned through the ref parameter.
        /// </summary>
        public DataTable PopulateComments(DataTable DT_ApplicationSetup, int EsignLevel, ref Exception exception)
        {
            DataTable dt = new DataTable();
            string strQuery = "";
            try
            {
                exception = null;
                if (DT_ApplicationSetup == null)
                {
                    strQuery = "Select * from ApplicationSetup";
                    DT_ApplicationSetup = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
                }
                if (DT_ApplicationSetup == null) return dt;
                if (DT_ApplicationSetup.Rows.Count == 0) return dt;
                // The level is matched as a substring of Esignature_Group. Level 1 gives LIKE
                // '%1%', which also matches groups such as "12" or "21".
                strQuery = "Select CommentId,Comment FROM Esignature_Comment WHERE Esignature_Group LIKE '%" + EsignLevel + "%' ORDER BY Comment";
                dt = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
            }
            catch (Exception ex)
            {
                exception = ex;
                dt = null;
                return dt;
            }
            return dt;
        }
        /// <summary>
        /// Lists one group's signature logs that have not reached their maximum level. The list can
        /// be narrowed to one waiting level and to a FromDateTime range. The action also builds
        /// grid headers from the form saved with the first log, and returns the whole CSData
        /// already serialised as a JSON string.
        /// </summary>
        [Route("ReportBuiderApi/LoadEsignData")]
        [HttpGet]
        public ActionResult LoadEsignData(string GroupId, string Pending, int Level, string FromDate, string ToDate)
        {
            string _FromDate = "";
            string _ToDate = "";
            // Dates are used only when both are given. They arrive as "dd-MM-yyyy HH:mm" and are
            // rewritten day-last as "yyyy-MM-dd HH:mm", so that text comparison in SQL follows
            // time order. The empty catch keeps whatever converted before a failure: if only the
            // from date parses, the range below gets an empty upper bound.
            if (FromDate != null && ToDate != null)
            {
                try
                {
                    _FromDate = DateTime
                        .ParseExact(FromDate, "dd-MM-yyyy HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                        .ToString("yyyy-MM-dd HH:mm");
                    _ToDate = DateTime
                        .ParseExact(ToDate, "dd-MM-yyyy HH:mm", System.Globalization.CultureInfo.InvariantCulture)
                        .ToString("yyyy-MM-dd HH:mm");
                }
                catch (Exception ex)
                {
                }
            }

            // Pending "TRUE", in any letter case, clears the range so that all pending logs are
            // listed. Pending must be supplied, because a null value throws here outside any try.
            if (Pending.ToUpper() == "TRUE")
            {
                _FromDate = "";
                _ToDate = "";
            }
            DataTable dt = new DataTable();
            Exception exception = null;
            string strResult = string.Empty;
            CSData CSData = new CSData();
            string strCsarializedData = string.Empty;
            bool blnsqlconn = false;
            // If the connection string cannot be obtained, no check or query runs and only its
            // error message is returned.
            string strSQLConn = DalroVex.GetEsignSqlconnectionString(ref exception);
            if (exception == null)
                blnsqlconn = clsSQL.SQL_Connection_Check(strSQLConn.Replace("Connect Timeout = 0", "Connect Timeout = 30"), ref exception);
            if (blnsqlconn)
            {
                try
                {
                    // Max_ESignLevel <> ESignLevel keeps only logs still waiting for a signature.
                    // Quotes in GroupId are doubled before it is placed in the literal.
                    string strQuery = "SELECT ESignatureLogId,LogType,ReportName,ReportId,UnitId,Unit_Name,"
                                    + "Unit_Code,Unit_Desc,Sub_UnitId,Sub_Unit_Name,Sub_Unit_Code,Sub_Unit_Desc,ProductId,ProductName,"
                                    + "ProductCode,BatchId,BatchNo,BatchSize,BatchEvents,ShiftId,ShiftName,"
                                    + "TagConfigIds,GraphFilterOption,LogInterval,Addon1,Addon2,Addon3,Addon4,Addon5,Addon6,Addon7,FromDateTime,"
                                    + "ToDateTime,LogDateTime_L1,UserId_L1,UserName_L1,LoginName_L1,Comments_L1,"
                                    + "LogDateTime_L2,UserId_L2,UserName_L2,LoginName_L2,Comments_L2,"
                                    + "LogDateTime_L3,UserId_L3,UserName_L3,LoginName_L3,Comments_L3,LotId,LotNo,"
                                    + "CommentsCategory_L1,CommentsCategory_L2,"
                                    + "CommentsCategory_L3,JSONString,ESignLevel,Max_ESignLevel,GroupId "
                                    + "FROM E_Signature_Log where GroupId='" + GroupId?.Replace("'", "''") + "' and Max_ESignLevel<> ESignLevel";

                    // A Level of 0 or below lists every level; a positive Level keeps only logs
                    // whose current ESignLevel equals it.
                    if (Level > 0)
                    {
                        strQuery = strQuery + " And ESignLevel="+ Level;
                    }

                    // BETWEEN includes both ends of the converted range.
                    if (_FromDate != string.Empty && ToDate!=string.Empty)
                    {
                        strQuery = strQuery + " And FromDateTime Between '" + _FromDate + "' and '"+ _ToDate + "' ";
                    }

                    dt = clsSQL.SQL_DataTable(strSQLConn, strQuery, ref exception);
                    if (dt != null)
                        if (dt.Rows.Count > 0)
                        {
                            try
                            {
                                // Only the first log's saved form decides the headers for the
                                // whole list. SaveEsignData stores that form in JSONString as the
                                // posted field list without the Esigndata entry.
                                string strJSONString = dt.Rows[0]["JSONString"].ToString();
                                var dtReportparams = JsonConvert.DeserializeObject<DataTable>(strJSONString);
                                if (dtReportparams != null)
                                    if (dtReportparams.Rows.Count > 0)
                                    {
                                        // The saved list deserialises to a table with a "name"
                                        // column. The second column of the Form_Data entry holds
                                        // the control definitions as JSON.
                                        DataRow EsignRow = dtReportparams.AsEnumerable().Where(x => x.Field<string>("name") == "Form_Data").FirstOrDefault();
                                        if (EsignRow != null)
                                        {
                                            DataTable dtgroup = JsonConvert.DeserializeObject<DataTable>(EsignRow[1].ToString());
                                            if (dtgroup != null)
                                            {
                                                dynamic StudentInfo = new List<dynamic>();
                                                // Only controls flagged DisplayEsignHeader='Y'
                                                // become headers.
                                                DataRow[] dataRow = dtgroup.Select("DisplayEsignHeader='Y'");

                                                for (int i = 0; i < dataRow.Length; i++)
                                                {
                                                    dynamic HeeaderColumns = new ExpandoObject();
                                                    // Each header maps a control's SettingCode to the
                                                    // log column that holds its display text; for
                                                    // example, UnitId maps to Unit_Name and
                                                    // Batch_LotCode to LotNo. The control's ControlText
                                                    // becomes the header text, and codes outside these
                                                    // nine cases are skipped.
                                                    if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.UnitId.ToString())
                                                    {
                                                        HeeaderColumns.field = "Unit_Name";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.Sub_GroupUnitId.ToString())
                                                    {
                                                        HeeaderColumns.field = "Sub_Unit_Name";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.BatchId.ToString())
                                                    {
                                                        HeeaderColumns.field = "BatchNo";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.Batch_LotCode.ToString())
                                                    {
                                                        HeeaderColumns.field = "LotNo";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.ProductName.ToString())
                                                    {
                                                        HeeaderColumns.field = "ProductName";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.ShiftName.ToString())
                                                    {
                                                        HeeaderColumns.field = "ShiftName";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.AddonText1.ToString())
                                                    {
                                                        HeeaderColumns.field = "Addon1";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.AddonText2.ToString())
                                                    {
                                                        HeeaderColumns.field = "Addon2";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                    else if (dataRow[i]["SettingCode"].ToString() == Report_Parameters.AddonText3.ToString())
                                                    {
                                                        HeeaderColumns.field = "Addon3";
                                                        HeeaderColumns.visible = true;
                                                        HeeaderColumns.headerText = dataRow[i]["ControlText"].ToString();
                                                        StudentInfo.Add(HeeaderColumns);
                                                    }
                                                }

                                                // The headers go in Data_1 as a JSON array of
                                                // {field, visible, headerText} objects, separate
                                                // from the rows in Data.
                                                CSData.Data_1 = JsonConvert.SerializeObject(StudentInfo);
                                            }
                                        }
                                    }
                            }
                            catch (Exception ex)
                            {
                                // A malformed saved form only drops the headers. The rows are
                                // still returned with an empty Message, because dt is already set.
                                exception = ex;
                            }
                        }
                }
                catch (Exception ex)
                {
                    exception = ex;
                }
                if (dt == null && exception != null)
                {
                    strResult = exception.Message.Replace("\\", "");
                }
                else if (dt == null)
                {
                    strResult = "ESignData Datatable Null";
                }
                else
                {
                    strResult = "";
                    strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                }
            }
            else if (exception != null) strResult = exception.Message.Replace("\\", "");
            CSData.Message = strResult;
            CSData.Data = strCsarializedData;
            return Ok(JsonConvert.SerializeObject(CSData));

        }
        /// <summary>
        /// Writes the signature to E_Signature_Log on SQL Server. With no EsignLogId, it inserts a
        /// row signed at level 1, using unit, product and report data from SQLite. Otherwise it
        /// raises the existing row one level and fills that level's date, user and comment columns.
        /// SucessStatus becomes 0 only after exactly one affected row with no error, and even the
        /// success text travels as the exception.
        /// </summary>
        void SaveEsignData([FromBody] List<FormFields> entityData, out int SucessStatus, out Exception exception,
            string strDisplayName = " ", bool blnCustomAction = false)
        {
            exception = null;
            string strQuery = string.Empty;
            string strSQLConn = string.Empty;
            string RptName = string.Empty;
            string strBatchNo = string.Empty;
            string strBatchName = string.Empty;
            string strLotNo = string.Empty;
            string strGrade = string.Empty;
            string strJSONString = string.Empty;
            bool? blnsqlconn = false;
            long? Rid = 0;
            long? RUnitId = 0;
            long? RSubUnitId = 0;
            long? RProductId = 0;
            int intindex;

            DataTable dt = new DataTable();
            DataTable dt_ReportData = new DataTable();
            DataSet ds = new DataSet();
            // Stays 1 on every path that stores nothing, including an unreachable server, a
            // missing Esigndata field and a report id of 0.
            SucessStatus = 1;
            try
            {

                strSQLConn = DalroVex.GetEsignSqlconnectionString(ref exception);
                // Same 30-second reachability check as the other SQL Server calls; nothing is
                // written when it fails.
                blnsqlconn = clsSQL.SQL_Connection_Check(strSQLConn.Replace("Connect Timeout = 0", "Connect Timeout = 30"), ref exception);
                if (blnsqlconn == true)
                {
                    dt_ReportData = DalroVex.ToDataTable(entityData);

                    // When the Esigndata field is missing, or holds no rows, the method ends with
                    // status 1 and adds no error of its own.
                    FormFields ItemControlData = entityData.Where(x => x.name == "Esigndata").FirstOrDefault();
                    if (ItemControlData == null)
                        dt = null;
                    else
                        dt = JsonConvert.DeserializeObject<DataTable>(ItemControlData.value);


                    if (dt != null && dt.Rows.Count > 0)
                    {
                        if (dt.Rows[0]["EsignLogId"].ToString() == "" || dt.Rows[0]["EsignLogId"].ToString() == "0")
                        {
                            // Removes the Esigndata entry from the list that was passed in, so the
                            // caller's list loses it too. The JSON kept in the log therefore holds
                            // the form fields without the signer's login data.
                            intindex = entityData.FindIndex(x => x.name == "Esigndata");
                            if (intindex != -1) entityData.RemoveAt(intindex);
                            strJSONString = JsonConvert.SerializeObject(entityData);

                            Rid = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString())) : 0;
                            RUnitId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.UnitId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.UnitId.ToString())) : 0;
                            RSubUnitId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Sub_GroupUnitId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Sub_GroupUnitId.ToString())) : 0;
                            RProductId = DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ProductId.ToString()) != string.Empty ? Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ProductId.ToString())) : 0;
                            // A report id of 0 writes nothing and sets no message.
                            if (Rid > 0)
                            {

                                // Four statements in one batch give four result tables: the
                                // level-0 unit, the level-1 sub-unit, the product code and the
                                // report row.
                                strQuery = "SELECT UnitCode AS L1Code,UnitDesc AS L1Desc FROM Units WHERE (UnitId=" + RUnitId + " And GroupLevel =0)" +
                                                ";SELECT UnitCode AS L2Code,UnitDesc AS L2Desc FROM Units WHERE (UnitId=" + RSubUnitId + " And GroupLevel=1)" +
                                                ";SELECT ProductCode FROM Products WHERE ProductId=" + RProductId +
                                                ";SELECT * FROM Reports WHERE ReportId=" + Rid;
                                // A null result, or one with no tables, leads to "UNABLE TO GET
                                // REPORT DATA!" in the else below.
                                ds = clsSQLite.GetSQLiteDataSet(strQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
                                if (ds != null && ds.Tables.Count > 0)
                                {
                                    if (ds.Tables[0] != null && ds.Tables[0].Rows.Count > 0)
                                    {
                                        // strBatchNo and strBatchName receive the unit's code and
                                        // description, which are written to Unit_Code and
                                        // Unit_Desc. strLotNo and strGrade likewise carry the
                                        // sub-unit's code and description, and RptName carries the
                                        // product code.
                                        strBatchNo = Functions.ReplaceStr1(ds.Tables[0].Rows[0]["L1Code"].ToString());
                                        strBatchName = Functions.ReplaceStr1(ds.Tables[0].Rows[0]["L1Desc"].ToString());
                                    }
                                    if (ds.Tables[1] != null && ds.Tables[1].Rows.Count > 0)
                                    {
                                        strLotNo = Functions.ReplaceStr1(ds.Tables[1].Rows[0]["L2Code"].ToString());
                                        strGrade = Functions.ReplaceStr1(ds.Tables[1].Rows[0]["L2Desc"].ToString());
                                    }
                                    if (ds.Tables[2] != null && ds.Tables[2].Rows.Count > 0)
                                        RptName = Functions.ReplaceStr1(ds.Tables[2].Rows[0]["ProductCode"].ToString());


                                    // Values follow the column list by position, so adding or
                                    // moving a column means editing both lists together. LogType,
                                    // BatchSize, BatchEvents, TagConfigIds, GraphFilterOption and
                                    // LogInterval are written empty. Names come from the *_Print
                                    // parameters, and ReportId is inserted unquoted straight from
                                    // the ReportName parameter.
                                    strQuery = "INSERT INTO [E_Signature_Log] (" +
                                               "[LogType], [ReportName], [ReportId], [UnitId], [Unit_Name], [Unit_Code], [Unit_Desc], [Sub_UnitId], " +
                                               "[Sub_Unit_Name], [Sub_Unit_Code], [Sub_Unit_Desc], [ProductId], [ProductName], [ProductCode], [BatchId], " +
                                               "[BatchNo], [BatchSize], [BatchEvents], [ShiftId], [ShiftName], [TagConfigIds], [GraphFilterOption], " +
                                               "[LogInterval], [Addon1], [Addon2], [Addon3], [Addon4], [Addon5], [Addon6], [Addon7], [FromDateTime], " +
                                               "[ToDateTime], [LogDateTime_L1], [UserId_L1], [UserName_L1], [LoginName_L1], [Comments_L1], [LotId], [LotNo], [CommentsCategory_L1],[JSONString],[ESignLevel],[Max_ESignLevel],[GroupId])" +
                                               " VALUES ('','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName_Print.ToString())) + "'," + DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ReportName.ToString()) + "," + RUnitId + ",'" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.UnitId_Print.ToString())) + "','" + strBatchNo + "','" + strBatchName + "'," + RSubUnitId + ",'" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Sub_GroupUnitId_Print.ToString())) + "','" + strLotNo + "','" + strGrade + "'," + RProductId + ",'" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ProductName.ToString())) + "','" + RptName + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.BatchId.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.BatchName.ToString())) + "','','','" + DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Shift.ToString())?.Replace("'", "''") + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.ShiftName.ToString())) + "','','','','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText1_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText2_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText3_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText4_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText5_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText6_Print.ToString())) + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.AddonText7_Print.ToString())) + "'";
                                    // FromDateTime takes the first non-empty value of
                                    // RealFromDate, timefromDate and FromDate, read through
                                    // GetDateControlValue; ToDateTime below follows the same
                                    // order.
                                    if (DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.RealFromDate.ToString()) != string.Empty)
                                        strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.RealFromDate.ToString(), ref exception) + "'";
                                    else if (DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.timefromDate.ToString()) != string.Empty)
                                        strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.timefromDate.ToString(), ref exception) + "'";
                                    else
                                        strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.FromDate.ToString(), ref exception) + "'";
                                    if (DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.RealToDate.ToString()) != string.Empty)
                                        strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.RealToDate.ToString(), ref exception) + "'";
                                    else if (DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.timeToDate.ToString()) != string.Empty)
                                        strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.timeToDate.ToString(), ref exception) + "'";
                                    else strQuery = strQuery + ",'" + DalroVex.GetDateControlValue(entityData, Report_Parameters.ToDate.ToString(), ref exception) + "'";

                                    // The three level-1 user columns all get the same value:
                                    // LogInName on the login route, or ApplicationUserName when
                                    // blnCustomAction is set.
                                    if (blnCustomAction == false)
                                    {
                                        strQuery = strQuery + ",'" + Functions.TranslateDateTime(DateTime.Now) + "','" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) + "','" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) + "','" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) + "'";
                                    }
                                    else
                                    {
                                        strQuery = strQuery + ",'" + Functions.TranslateDateTime(DateTime.Now) + "','" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) + "','" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) + "','" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) + "'";
                                    }
                                    // Comments_L1 is empty when the posted Esigndata has no
                                    // CommentText column.
                                    if (dt.Columns.Contains("CommentText")) strQuery = strQuery + ",'" + Functions.ReplaceStr1(dt.Rows[0]["CommentText"].ToString()) + "'"; else strQuery += ",''";

                                    // LotId takes the raw Batch_LotCode value with quotes doubled,
                                    // and LotNo takes its printed form.
                                    strQuery = strQuery + ",'" + DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Batch_LotCode.ToString())?.Replace("'", "''") + "','" + Functions.ReplaceStr1(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.Batch_LotCode_Print.ToString())) + "'";

                                    // The category text is stored only when a category value was
                                    // chosen; a blank or all-space value gives an empty category.
                                    if (dt.Rows[0]["CommentSelectedValue"].ToString().Trim() != string.Empty)
                                        strQuery = strQuery + ",'" + Functions.ReplaceStr1(dt.Rows[0]["CommentSelectedText"].ToString()) + "'";
                                    else strQuery += ",''";
                                    // Ends the row with the saved form JSON, ESignLevel 1,
                                    // Max_ESignLevel from the report row's ESignatureLevel, and
                                    // GroupId from the EsignGroup parameter. GroupId must convert
                                    // with Convert.ToInt64. The report row must exist, otherwise
                                    // indexing Tables[3] throws into the catch.
                                    strQuery = strQuery + ",'" + Functions.ReplaceStr1(strJSONString) + "','1'," + ds.Tables[3].Rows[0]["ESignatureLevel"] + "," + Convert.ToInt64(DalroVex.Report_Filter_Params_Value(dt_ReportData, Report_Parameters.EsignGroup.ToString())) + ")";
                                    // Success needs exactly one affected row and no exception from
                                    // the call.
                                    if (clsSQL.SQL_ExcuteQuery(strSQLConn, strQuery, ref exception) == 1)
                                    {
                                        if (exception == null)
                                        {
                                            SucessStatus = 0;
                                            exception = new Exception("E-SIGNATURE DONE SUCESSFULLY!");
                                        }
                                    }
                                }
                                else exception = new Exception("UNABLE TO GET REPORT DATA!");
                            }
                        }
                        else
                        {
                            // Existing log: reads its current level, then signs the next one.
                            SqlParameter[] EsignLevelParams = { new SqlParameter("@ESignLogId", dt.Rows[0]["ESignLogId"].ToString()) };
                            string strLevel = clsSQL.ExecuteScalar("Select ESignLevel from E_Signature_Log where ESignatureLogId=@ESignLogId", EsignLevelParams, ref exception,
                                                                strSQLConn);
                            // An empty or "0" level starts at 1; otherwise the level rises by one.
                            // A log at 1 gets level 2 and fills LogDateTime_L2, UserId_L2,
                            // UserName_L2, LoginName_L2, Comments_L2 and CommentsCategory_L2. A
                            // null result converts to 0 and also gives 1.
                            if (strLevel == "" || strLevel == "0")
                                strLevel = "1";
                            else
                                strLevel = (Convert.ToInt16(strLevel) + 1).ToString();

                            // Column names are built from the level number, so only levels that
                            // have matching _L columns in E_Signature_Log can be written.
                            strQuery = "UPDATE E_Signature_Log SET [LogDateTime_L" + strLevel + "]='" +
                                      Functions.TranslateDateTime(DateTime.Now) + "'";
                            if (blnCustomAction == false)
                            {
                                strQuery = strQuery + ", [UserId_L" + strLevel + "] = '" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) +
                                         "', [UserName_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) + "'" +
                                         ", [LoginName_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["LogInName"].ToString()) + "'";
                            }
                            else
                            {
                                strQuery = strQuery + ", [UserId_L" + strLevel + "] = '" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) +
                                         "', [UserName_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) + "'" +
                                         ", [LoginName_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["ApplicationUserName"].ToString()) + "'";
                            }
                            if (dt.Columns.Contains("CommentText")) strQuery = strQuery + ", [Comments_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["CommentText"].ToString()) + "'"; else strQuery = strQuery + ", [Comments_L" + strLevel + "]=''";

                            if (dt.Rows[0]["CommentSelectedValue"].ToString().Trim() != string.Empty) strQuery = strQuery + ", [CommentsCategory_L" + strLevel + "]='" + Functions.ReplaceStr1(dt.Rows[0]["CommentSelectedText"].ToString()) + "'"; else strQuery = strQuery + ", [CommentsCategory_L" + strLevel + "]=''";
                            // ESignLevel becomes the level just signed. LoadEsignData compares it
                            // with Max_ESignLevel to decide whether the log is still pending.
                            strQuery = strQuery + ", ESignLevel =" + strLevel + " WHERE ESignatureLogId='" + dt.Rows[0]["ESignLogId"].ToString().Replace("'", "''") + "'";

                            if (clsSQL.SQL_ExcuteQuery(strSQLConn, strQuery, ref exception) == 1)
                            {
                                if (exception == null)
                                {
                                    SucessStatus = 0;
                                    exception = new Exception("E-SIGNATURE DONE SUCESSFULLY!");
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception, including a failed conversion, comes back through the out
                // parameter with status still 1.
                exception = ex;
            }
        }

        /// <summary>
        /// Lists every group with its level, parent, order, name, code and icon class, each row
        /// given the fixed PageUrl "/Home/ReportBuilder".
        /// </summary>
        [Route("ReportBuiderApi/PopulateGroup")]
        public ActionResult PopulateGroup()
        {
            Exception exception = new Exception();
            DataTable dt = new DataTable();
            CSData CSData = new CSData();
            DataTable DT_ControlData = new DataTable();
            string strResult = string.Empty;
            string strSqlQuery = string.Empty;
            string strCsarializedData = "";
            try
            {
                // Ordering by GroupLevel and then GroupCode puts all rows of one level before the
                // rows of the next.
                strSqlQuery = "select GroupId,GroupLevel,ParentGroupId,GroupSrno,GroupName, GroupCode,Fa_IconClass,'/Home/ReportBuilder' as PageUrl from groups Order by GroupLevel,GroupCode";

                dt = clsSQLite.GetSQLiteDataTable(strSqlQuery, null, ref exception, strDBPath, strConfigDBName, strDBPassword);

                // As in the data endpoints, exception starts non-null, so a null table normally
                // reports that default message.
                if (dt == null && exception != null)
                {
                    strResult = exception.Message.Replace("\\", "");
                }
                else if (dt == null)
                {
                    strResult = "DT Datatable Null";
                }
                else
                {
                    strResult = "";
                    strCsarializedData = JsonConvert.SerializeObject(dt, Formatting.Indented);
                }
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

        /// <summary>
        /// Turns a shift's "start^end" times and a date into start and end date-times formatted
        /// with ShiftFormat. The end moves to the next day when the shift crosses midnight. Errors,
        /// including a date that does not match DTFormat, come back in a serialised CSData.
        /// </summary>
        [Route("ReportBuiderApi/PopulateShiftTime")]
        public ActionResult PopulateShiftTime(string ShiftTime, string ShifDate, string DTFormat, string ShiftFormat)
        {
            Exception exception = new Exception();
            DataTable dt = new DataTable();
            CSData CSData = new CSData();

            string strResult = string.Empty;
            string strCsarializedData = "";
            try
            {              
                // The date is parsed before ShiftTime is checked, so a bad date is reported even
                // when the shift text is also missing.
                DateTime Date = DateTime.ParseExact(ShifDate, DTFormat, CultureInfo.InvariantCulture);
                if (ShiftTime == null)
                {
                    CSData.Message = "Shif time Is Null";
                    CSData.Data = strCsarializedData;
                    return Ok(CSData);
                }
                else if (ShiftTime == "")
                {
                    CSData.Message = "InValid Shif time";
                    CSData.Data = strCsarializedData;
                    return Ok(CSData);
                }

                    // Splits on "^". Fewer than two parts makes the indexing below throw into the
                    // catch.
                    string[] ShiftTimeList = ShiftTime.Split("^", StringSplitOptions.None);
                TimeSpan ts1 = TimeSpan.Parse(ShiftTimeList[0]);
                TimeSpan ts2 = TimeSpan.Parse(ShiftTimeList[1]);
                // A shift crossing midnight gives a negative span, so 24 hours are added:
                // "22:00^06:00" gives -16 h, which becomes 8 h. chunk.Hours is only the hours
                // part, so spans under an hour also get 24 hours added: "08:00^08:30" gives 24 h
                // 30 min, and equal times give 24 h.
                TimeSpan chunk = ts2 - ts1;
                if (chunk.Hours <= 0)
                    chunk = chunk + new TimeSpan(0, 24, 0, 0, 0);

                // The start takes the given date with the start's hour and minute; seconds are set
                // to 0.
                DateTime dt1 = new DateTime(Date.Year, Date.Month, Date.Day, Convert.ToInt16(ShiftTimeList[0].Split(':')[0]), Convert.ToInt16(ShiftTimeList[0].Split(':')[1]), 0);
                // The end is the start plus the span's total minutes, so "22:00^06:00" ends at
                // 06:00 on the next day.
                DateTime dt2 = Microsoft.VisualBasic.DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Minute, chunk.TotalMinutes, dt1);

                Dictionary<string, string> Data = new Dictionary<string, string>()
                {{"ShiftStartDate",Convert.ToDateTime(dt1).ToString(ShiftFormat)},
                 {"ShiftEndDate",Convert.ToDateTime(dt2).ToString(ShiftFormat)}
                };

                CSData.Message = strResult;
                CSData.Data = JsonConvert.SerializeObject(Data);
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }


        /// <summary>
        /// Builds the tag and event choice list for a report. It loads the report's tag rows
        /// through PopulateTagDataTable and keeps data-section rows for the chosen unit and
        /// product. Each row's text is replaced by its column's header label, or graph series get "
        /// (Trend) " appended. Each choice is returned as VALUEID
        /// "ColumnNo|RowNo|TableId|ControlTagId" with the label as NAME.
        /// </summary>
        [Route("ReportBuiderApi/PopulateTagsEvents")]
        public ActionResult PopulateTagsEvents([FromBody] List<FormFields> entityData)
        {
            Exception exception = new Exception();
            DataTable dt = new DataTable();
            DataTable DT_ReportConfig = new DataTable();
            DataTable dt_ReportData = new DataTable();
            DataTable DT_CloneTable = new DataTable();
            FormFields ControlData = new FormFields();
            CSData CSData = new CSData();
            string strResult = string.Empty;
            string strQry = string.Empty;
            string strwhere = "";
            string strQuery = "2";
            DataRow NewRow, NewRow1;
            DataTable DTSource = new DataTable();
            DataTable DTResult = new DataTable();
            DataTable DTColumns = new DataTable();
            DataTable DTRows = new DataTable();
            long RId = 0;
            long RUnitId = 0;
            long RSubUnitId = 0;
            long RShiftId = 0;
            long RProductId = 0;
            SelveLor.clsCreateReport objclsCreateReport;
            string strCsarializedData = string.Empty;

            try
            {
                if (entityData != null)
                    if (entityData.Count > 0)
                    {
                        // Ids come from form fields named after Report_Parameters, compared
                        // upper-cased. A missing or empty field leaves 0, and non-numeric text
                        // throws into the outer catch.
                        ControlData = entityData.Where(x => x.name.ToUpper() == Report_Parameters.ReportName.ToString().ToUpper()).FirstOrDefault();
                        if (ControlData != null)
                            RId = ControlData.value != string.Empty ? Convert.ToInt64(ControlData.value) : 0;

                        ControlData = entityData.Where(x => x.name.ToUpper() == Report_Parameters.UnitId.ToString().ToUpper()).FirstOrDefault();
                        if (ControlData != null)
                            RUnitId = ControlData.value != string.Empty ? Convert.ToInt64(ControlData.value) : 0;

                        ControlData = entityData.Where(x => x.name.ToUpper() == Report_Parameters.Sub_GroupUnitId.ToString().ToUpper()).FirstOrDefault();
                        if (ControlData != null)
                            RSubUnitId = ControlData.value != string.Empty ? Convert.ToInt64(ControlData.value) : 0;

                        ControlData = entityData.Where(x => x.name.ToUpper() == Report_Parameters.ProductId.ToString().ToUpper()).FirstOrDefault();
                        if (ControlData != null)
                            RProductId = ControlData.value != string.Empty ? Convert.ToInt64(ControlData.value) : 0;

                        clsCreateReport clsCreateReport = new clsCreateReport(entityData,true);
                        DTSource = clsCreateReport.PopulateTagDataTable(RId, ref exception);
                        // The error is kept in the message text, but processing continues when a
                        // table still came back.
                        if (exception != null) strResult = strResult + "PopulateTagDataTable " + exception.Message.ToString();

                        if (DTSource == null) dt = null;
                        else
                        {                            
                            try
                            {
                                // Only data-section rows ("DS") take part.
                                strQry = "ReportSection='DS'";
                                
                                // With both unit and sub-unit chosen, rows are filtered by the
                                // sub-unit id; with only a unit, by the unit id. A sub-unit
                                // without a unit applies no unit filter.
                                if (RSubUnitId > 0 && RUnitId > 0) strQry = strQry + " AND UnitId=" + RSubUnitId;
                                else if (RSubUnitId == 0 && RUnitId > 0) strQry = strQry + " AND UnitId=" + RUnitId;
                                
                                if (RProductId > 0) strQry = strQry + " AND ProductId=" + RProductId;
                                // CopyToDataTable throws when no rows match. The empty catch below
                                // then leaves dt as the empty table created at the start, which
                                // leads to the "not configured" message.
                                dt = (from rw in DTSource.Select(strQry) select rw).CopyToDataTable();

                                // One pass per distinct TableId.
                                DTColumns = dt.DefaultView.ToTable(true, "TableId");
                                for (int j = 0; j <= DTColumns.Rows.Count - 1; j++)
                                {
                                    // Sorted by ColumnNo, so the first row holds the table's
                                    // lowest column number, which is the lower bound for the label
                                    // query.
                                    DT_CloneTable = (from rw in dt.Select("TableId=" + DTColumns.Rows[j]["TableId"],"ColumnNo") select rw).CopyToDataTable();

                                    // First half: labels of data controls in row 0, from that
                                    // lowest column onward.
                                    strQry = @"Select DISTINCT ControlTagId,ControlText,RowNo,ColumnNo,ControlType,RTCCT.UnitId
                                           From Reports_Tables_Cells_Controls_Tags RTCCT
                                           INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
                                           INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                                           INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
                                           Where RT.TableId=" + DTColumns.Rows[j]["TableId"] + @" AND ReportSection ='DS' And (ControlType=" + (int)Report_Control_Type.DataControl +
                                                                ") AND ColumnNo >= " + DT_CloneTable.Rows[0]["ColumnNo"] + " AND RowNo=0";
                                    strQry = strQry + Environment.NewLine + @" UNION ALL";
                                    // Second half: series titles of graph controls. A UNION takes
                                    // its column names from the first SELECT, so GraphTagId and
                                    // Series_Title appear as ControlTagId and ControlText.
                                    strQry = strQry + Environment.NewLine + @"Select DISTINCT GraphTagId,Series_Title,RowNo,ColumnNo,ControlType,RTCCT.UnitId
                                            From Reports_Tables_Cells_Controls_Tags_Graph RTCCTG
                                            INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT
                                            ON RTCCTG.ControlTagId=RTCCT.ControlTagId
                                            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
                                            INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                                            INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
                                            Where RT.TableId=" + DTColumns.Rows[j]["TableId"] + @" AND ReportSection ='DS' And (ControlType=" + (int)Report_Control_Type.GraphControl +
                                                                ") AND ColumnNo >= " + DT_CloneTable.Rows[0]["ColumnNo"];
                                    // Wrapped in a subquery named MT so that one WHERE on UnitId
                                    // applies to both halves.
                                    strQry = "SELECT * FROM ( " + Environment.NewLine + strQry + Environment.NewLine + ")MT";
                                    strwhere = string.Empty;

                                    // Labels are looked up for the sub-unit, else for the unit,
                                    // else among labels with no unit.
                                    if (RSubUnitId > 0) strwhere = " WHERE (UnitId=" + RSubUnitId + ")";
                                    else if (RSubUnitId == 0 & RUnitId > 0) strwhere = " WHERE (UnitId=" + RUnitId + ")";
                                    else strwhere = " WHERE (UnitId IS NULL OR UnitId=0 OR UnitId='')";
                                    strwhere = strQry + strwhere + "  Order By RowNo,ColumnNo";
                                    DTRows = clsSQLite.GetSQLiteDataTable(strwhere, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
                                    if (exception != null) Functions.WriteErrorLogFile("PopulateTagsEvents@GetSQLiteDataTable", exception.Message, ref exception, strQuery, string.Empty, "clsCreateReport");
                                    // When no unit-specific labels exist, the labels with no unit
                                    // are tried instead.
                                    if (DTRows == null || DTRows.Rows.Count == 0)
                                    {
                                        strwhere = " WHERE (UnitId IS NULL OR UnitId=0 OR UnitId='')";
                                        strwhere = strQry + strwhere + "  Order By  RowNo,ColumnNo";
                                        DTRows = clsSQLite.GetSQLiteDataTable(strwhere, null, ref exception, strDBPath, strConfigDBName, strDBPassword);
                                        if (exception != null) Functions.WriteErrorLogFile("PopulateTagsEvents@GetSQLiteDataTable", exception.Message, ref exception, strQuery, string.Empty, "clsCreateReport");
                                    }
                                    if (DTRows != null)
                                    {
                                        for (int i = 0; i <= DTRows.Rows.Count - 1; i++)
                                        {
                                            try
                                            {
                                                // Graph labels are matched to a tag row by
                                                // ControlTagId, and data labels by column number. A
                                                // label with no match fails in the update below and
                                                // is skipped by the empty catch.
                                                if (Convert.ToInt32(DTRows.Rows[i]["ControlType"]) == (int)Report_Control_Type.GraphControl) NewRow = (from rw in dt.Select("TableId=" + DTColumns.Rows[j]["TableId"] + " And ControlTagId=" + DTRows.Rows[i]["ControlTagId"]) select rw).FirstOrDefault();
                                                else NewRow = (from rw in dt.Select("TableId=" + DTColumns.Rows[j]["TableId"] + " And ColumnNo=" + DTRows.Rows[i]["ColumnNo"]) select rw).FirstOrDefault();

                                                // A graph row keeps its own text and gains " (Trend)
                                                // " when the series has a title. A data row takes
                                                // the header label, with line breaks turned into
                                                // spaces.
                                                if (Convert.ToInt32(DTRows.Rows[i]["ControlType"]) == (int)Report_Control_Type.GraphControl)
                                                {
                                                    if ((DTRows.Rows[i]["ControlText"]?.ToString() ?? "") != string.Empty)
                                                        dt.Rows[dt.Rows.IndexOf(NewRow)]["ControlText"] = dt.Rows[dt.Rows.IndexOf(NewRow)]["ControlText"]?.ToString() + " (Trend) ";
                                                }
                                                else dt.Rows[dt.Rows.IndexOf(NewRow)]["ControlText"] = DTRows.Rows[i]["ControlText"].ToString().Replace(Environment.NewLine, " ") ?? "";
                                            }
                                            catch (Exception ex) { }
                                        }
                                    }
                                }
                            }
                            catch
                            {
                            }

                        }
                        // Also reached when no tag row matched the filters above.
                        if (dt == null || dt.Rows.Count == 0)
                        {
                            strResult = "TAG's HAS BEEN NOT CONFIGURED YET!" + Environment.NewLine + "PLEASE CONFIGURE INTO CONFIG APP";

                            CSData.Message = strResult;
                            CSData.Data = strCsarializedData;
                            return Ok(CSData);
                        }
                        DTResult.Columns.Add("VALUEID", typeof(string));
                        DTResult.Columns.Add("NAME", typeof(string));
                        // Only rows with text are offered, and texts containing "@Formula" are
                        // left out. VALUEID joins four values with "|": column 3, row 0, table 12
                        // and tag 45 give "3|0|12|45".
                        for (int i = 0, loopTo = dt.Rows.Count - 1; i <= loopTo; i++)
                        {
                            if ((dt.Rows[i]["ControlText"]?.ToString() ?? "") != string.Empty & !dt.Rows[i]["ControlText"].ToString().Contains("@Formula"))
                            {
                                NewRow1 = DTResult.NewRow();
                                NewRow1["VALUEID"] = dt.Rows[i]["ColumnNo"].ToString() + "|" + dt.Rows[i]["RowNo"].ToString() + "|" + dt.Rows[i]["TableId"].ToString() + "|" + dt.Rows[i]["ControlTagId"].ToString();
                                NewRow1["NAME"] = dt.Rows[i]["ControlText"]?.ToString() ?? "";
                                DTResult.Rows.Add(NewRow1);
                            }
                        }
                        DTResult.AcceptChanges();
                        // DTResult is created at the start and never set to null, so the last
                        // branch always runs. Message is therefore empty even when
                        // PopulateTagDataTable reported an error.
                        if (DTResult == null && exception != null)
                        {
                            strResult = exception.Message.Replace("\\", "");
                        }
                        else if (DTResult == null)
                        {
                            strResult = "DT Datatable Null";
                        }
                        else
                        {
                            strResult = "";
                            strCsarializedData = JsonConvert.SerializeObject(DTResult, Formatting.Indented);
                        }
                    }
                // Reached directly when entityData is null or empty, with an empty Message and
                // Data.
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

        /// <summary>
        /// Returns the domains a signer can choose, as VALUEID and NAME rows taken from the Value
        /// and Text of DalroVex.PopulateDomain's list.
        /// </summary>
        [Route("ReportBuiderApi/PopulateEsignDomain")]
        public ActionResult PopulateEsignDomain()
        {
            Exception exception = new Exception();
            CSData CSData = new CSData();
            string strResult = string.Empty;
            string strQuery = "2";
            DataTable DomainDT = new DataTable();
            DataTable DTResult = new DataTable();
            string strCsarializedData = "";
            DataRow NewRow1;
            List<Select_List> domainlist = new List<Select_List>();
            try
            {
                domainlist =DalroVex.PopulateDomain("Select Domain", ref strResult);
                DomainDT = DalroVex.ToDataTable(domainlist);
                if (DomainDT != null)
                {
                    // A single entry together with a message from PopulateDomain counts as
                    // failure. Only the message is returned, serialised as a string.
                    if (DomainDT.Rows.Count == 1 && strResult != string.Empty)
                    {
                        strCsarializedData = JsonConvert.SerializeObject(CSData, Formatting.Indented);
                        CSData.Message = strResult;
                        return Ok(JsonConvert.SerializeObject(CSData));
                    }
                    else if (DomainDT.Rows.Count > 1)
                    {
                        // With more than one entry, the list is returned and any message is only
                        // written to the error log.
                        if (strResult != string.Empty) Functions.WriteErrorLogFile("PopulateEsignDomain", strResult.ToString(), ref exception, strQuery, string.Empty, "clsCreateReport");
                        DTResult.Columns.Add("VALUEID", typeof(string));
                        DTResult.Columns.Add("NAME", typeof(string));
                        for (int i = 0; i < DomainDT.Rows.Count; i++)
                        {
                            NewRow1 = DTResult.NewRow();
                            NewRow1["VALUEID"] = DomainDT.Rows[i]["Value"].ToString();
                            NewRow1["NAME"] = DomainDT.Rows[i]["Text"]?.ToString() ?? "";
                            DTResult.Rows.Add(NewRow1);
                        };
                        DTResult.AcceptChanges();
                        strResult = "";
                        strCsarializedData = JsonConvert.SerializeObject(DTResult, Formatting.Indented);
                    }
                }

                // With no entries, or with one entry and no message, Data stays empty.
                CSData.Message = strResult;
                CSData.Data = strCsarializedData;
                return Ok(CSData);
            }
            catch (Exception ex)
            {
                CSData.Message = ex.Message;
                CSData.Data = strCsarializedData;
                return Ok(JsonConvert.SerializeObject(CSData));
            }
        }

    }
}
