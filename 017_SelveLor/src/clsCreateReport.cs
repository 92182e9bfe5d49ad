/*
 * Builds the data behind one configured report and hands it to Report_Generation, which fills the
 * PDF document and workbook references it is given. The constructor reads the request's FormFields
 * into the filter properties. It then loads into Report_DS the report layout, the report's tag
 * rows, the filter parameters and, when required, an e-signature log, all from the SQLite
 * configuration store. CreateReport must run afterwards. For each distinct source it takes the
 * data from a compressed JSON cache file, or builds a SQL Server query for the source's TableType,
 * runs it, shapes the result and collects it in SourceDS. Instance fields such as MyTempDataTable,
 * Source_DT, strQuery, dr, Report_Filter_Params_DT and strFromDateTime act as shared scratch state
 * between these steps, so the helpers depend on this call order and calls on one instance must not
 * overlap.
 */
using Newtonsoft.Json;
using Syncfusion.Pdf;
using Syncfusion.XlsIO;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Globalization;
using System.IO.Compression;
using System.Net;

using static DalroVex;
using Peltetra_Enum;

using DalviTor;

namespace SelveLor
{
    /// <summary>
    /// One instance serves one report request: construct it with the request fields, then call
    /// CreateReport to get the outputs.
    /// </summary>
    public class clsCreateReport
    {
        #region Variables

        /// <summary>
        /// Configuration for the requested report. It holds the SQLite result sets in statement
        /// order, each named by its position through Peltetra_Enum.Report_Table, then Source_Data
        /// (tag rows), Report_Filter_Params (name/value filter rows) and, when validation applies,
        /// Reports_ESignature_Log. Code reads it both by enum index and by the literal positions 2
        /// to 7, so table order matters.
        /// </summary>
        private DataSet Report_DS;
        /// <summary>
        /// Fetched source data, one DataTable per SourceId with the SourceId as the table name. It
        /// is either deserialized from the cache file or built in CreateReport, then passed whole
        /// to Report_Generation.
        /// </summary>
        private DataSet SourceDS;
        private DataSet MyTempDataSet;
        /// <summary>
        /// Inside GetSourceDataTable this holds the Source_Config row of the source being read, and
        /// AppendBatchLastRecord reads its TimeOffSet from here. CreateReport reuses the field to
        /// carry the finished table before adding it to SourceDS.
        /// </summary>
        private DataTable Source_DT;
        /// <summary>
        /// Tag rows of the source currently being read, each joined with its Source_Config columns.
        /// CreateReport sets it before calling GetSourceDataTable, which passes it to the query
        /// builders; MergeDataTables_PCS and PivotTableSQlQuery also read the field directly.
        /// GetReportData reuses it briefly for unit and product lookups.
        /// </summary>
        private DataTable MyTempDataTable;
        private DataTable MyTemp3DataTable;
        private string[] strWhereFilterArray;
        private string strTempString;
        private string strTempString1;
        /// <summary>
        /// Rows kept by the in-memory where clause applied to PCS-family results in
        /// GetSourceDataTable.
        /// </summary>
        private DataRow[] drRows;
        private Pivot clsPivot;
        /// <summary>
        /// When true, CreateReport neither reads nor writes the JSON cache.
        /// </summary>
        private bool blnScheduleRequest = false;
        /// <summary>
        /// Loop counters kept as fields: intMainLoop is shared by CreateReport and GetReportData,
        /// intIndexLoop by the column, batch and WinCC query builders.
        /// </summary>
        private int intMainLoop = 0;
        private int intIndexLoop = 0;
        /// <summary>
        /// Scratch SQL text shared by many methods. Each builder resets and returns it, and
        /// GetSourceDataTable keeps rewriting it, so a builder's result has to be used before the
        /// next call overwrites it.
        /// </summary>
        private string strQuery = string.Empty;
        /// <summary>
        /// Start and end of the current data window as translated text. FetchFromAndToDateTime
        /// fills them through the builders, and GetSourceDataTable and AppendBatchLastRecord
        /// overwrite them.
        /// </summary>
        private string strFromDateTime = string.Empty;
        private string strToDateTime = string.Empty;
        private string strformjson = string.Empty;
        /// <summary>
        /// Base name for error-log files; GetReportData replaces it with the report code and id
        /// once the parameters are read.
        /// </summary>
        private string strErrorFileName = "2";
        /// <summary>
        /// Prefix for the performance log name; GetReportData appends ReportId, so report 42 gives
        /// Perfmnc_42.
        /// </summary>
        private string strPerformance_FileName = "Perfmnc_";
        private Exception exception = new Exception();

        private PdfDocument pdfDocument = null;
        private IWorkbook workbook = null;

        /// <summary>
        /// These helpers are static, so every instance of this class shares them.
        /// </summary>
        private static Functions Functions = new Functions();
        private static clsSQLite clsSQLite = new clsSQLite();
        private static clsSQL clsSQL = new clsSQL();

        private DataTable Distinct_Source_DT = new DataTable();
        private DataRow[] Source_DRS = null;
        /// <summary>
        /// Scratch row shared by Add_Report_Filter_Params, GetSourceDataTable,
        /// FactoryTalkScadaSQlQuery, CustomQuery and GetDateControlValue; each caller overwrites it
        /// before reading it.
        /// </summary>
        private DataRow dr = null;
        private FormFields[] report_Paras = null;
        /// <summary>
        /// Request fields passed to the constructor. It stays null when the list was null or empty,
        /// and then no method can resolve parameters from it.
        /// </summary>
        private List<FormFields> report_Para = null;

        /// <summary>
        /// Request fields as a table, read by SQLWhereCaluse, ValidateWhereFilterValue and
        /// GetWhereFilterValue. Only PivotTableSQlQuery, BatchDataTableSQlQuery, BatchTableSQlQuery
        /// and PCS7_AlarmEvent_TableSQlQuery refresh it from entityData. Other callers see the last
        /// value set, which at first is an empty table with no columns.
        /// </summary>
        private DataTable Report_Filter_Params_DT = new DataTable();
        /// <summary>
        /// Output of SQLWhereCaluse; PivotTableSQlQuery reads it back and extends it with the first
        /// SourceFilter segment.
        /// </summary>
        private string strWhereClause = string.Empty;
        /// <summary>
        /// The main, string-value and digital-value parts that PivotTableSQlQuery joins with UNION
        /// ALL.
        /// </summary>
        private string strDataTableQuery = string.Empty;
        private string strStringDataTableQuery = string.Empty;
        private string strDigitalDataTableQuery = string.Empty;
        #endregion

        #region Properties

        public long ReportId { set; get; }
        /// <summary>
        /// Unit ids for levels 1 to 5 from the request. A value of 0 means the level was not
        /// chosen. The most specific non-zero level decides which tag links and e-signature rows
        /// apply.
        /// </summary>
        public long L1Id { set; get; }
        public long L2Id { set; get; }
        public long L3Id { set; get; }
        public long L4Id { set; get; }
        public long L5Id { set; get; }
        public long ProductId { set; get; }
        public long ShiftId { set; get; }
        /// <summary>
        /// Sampling interval in seconds once GetReportData has run: an interval given in minutes is
        /// multiplied by 60, and the default is 60.
        /// </summary>
        public long LogInterval { set; get; }
        /// <summary>
        /// 'S' when the request interval is in seconds, 'M' when it was given in minutes and
        /// converted.
        /// </summary>
        public string LogIntervalType { set; get; }
        public string ReportCode { set; get; }

        #endregion

        /// <summary>
        /// Only a non-empty field list triggers loading. With null or empty input Report_DS stays
        /// null; a later CreateReport then fails inside its try block and returns that error
        /// through its exception output.
        /// </summary>
        public clsCreateReport(List<FormFields> entityData, bool IsAPICall = false)
        {
            if (entityData != null && entityData.Count > 0)
            {
                this.report_Para = entityData;
                this.GetReportData(IsAPICall);
            }
        }

        #region Create Reports

        /// <summary>
        /// Call this after construction. Every out value is reset first, so the caller always gets
        /// defined results. ErrorFileName is strErrorFileName plus an underscore, the year, the
        /// month and day through MakeString, and '.xml'. ESignApplicable is 'Y' only when the
        /// Reports row's ESignatureLevel is above 0. Reports_ESignature_Log is a copy of that table
        /// when GetReportData added it. Errors end up in the exception output instead of being
        /// thrown.
        /// </summary>
        public void CreateReport(out PdfDocument pdfDocument, out IWorkbook workbook, out Exception exception, out string ErrorFileName, out string ESignApplicable, out DataTable Reports_ESignature_Log, bool IsSchedular = false)
        {
            clsCustomizeFunction clsCstmz = new clsCustomizeFunction();
            pdfDocument = null;
            workbook = null;
            exception = null;
            ErrorFileName = strErrorFileName + "_" + DateTime.Now.Year.ToString() + Functions.MakeString(DateTime.Now.Month.ToString(), 2) + Functions.MakeString(DateTime.Now.Day.ToString(), 2) + ".xml";
            ESignApplicable = "N";
            Reports_ESignature_Log = null;
            try
            {
            // Two audit entries are written through clsCustomizeFunction before any data is read:
            // a 'View Report' entry carrying the filter parameters, then a user-activity entry.
            // Both use the ReportTable row's AuditSourceId.
            clsCstmz.strCustomFuncName = "ManageAuditLog";
            clsCstmz.strCustomFuncParameter = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["AuditSourceId"].ToString();
            clsCstmz.ErrorFileName = ErrorFileName;
            clsCstmz.CustomizeAudit(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Report_Filter_Params], "View Report", ref exception);
            clsCstmz.strCustomFuncName = "UserActivity";
            clsCstmz.strCustomFuncParameter = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["AuditSourceId"].ToString();
            clsCstmz.ErrorFileName = ErrorFileName;
            clsCstmz.CustomizeAudit(null, string.Empty, ref exception);
            if (Convert.ToInt64(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ESignatureLevel"]) > 0L) ESignApplicable = "Y";
            // Copying gives the caller a log table that is separate from Report_DS.
            if (Report_DS.Tables.Contains(Peltetra_Enum.Report_Table.Reports_ESignature_Log.ToString())) Reports_ESignature_Log = Report_DS?.Tables[(int)Peltetra_Enum.Report_Table.Reports_ESignature_Log].Copy(); else Reports_ESignature_Log = null;
                if (Report_DS != null && Report_DS.Tables.Count > 0)
                {
                    SourceDS = null;
                    // With DataCaching 'Y' the cache is tried first, except for scheduled requests
                    // and when the cache root directory does not exist. A failed read is only
                    // logged; SourceDS stays null, so the data is fetched live below.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["DataCaching"].ToString() == "Y")
                    {
                        if (Convert.ToBoolean(blnScheduleRequest) == false && Directory.Exists(ClsDeclaration.strCachePath)) SourceDS = GetSourceDataFromJSONFile(out exception);
                        if (exception != null) Functions.WriteErrorLogFile("GetSourceDataFromJSONFile", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    }
                    // Live path: one fetch per distinct SourceId among the report's tag rows.
                    if (SourceDS == null)
                    {
                        SourceDS = new DataSet();
                        // ToTable(true, "SourceId") gives one row per distinct SourceId, so tag
                        // rows with sources 2, 2 and 5 give two iterations.
                        Distinct_Source_DT = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].DefaultView.ToTable(true, "SourceId");
                        for (intMainLoop = 0; intMainLoop <= Distinct_Source_DT.Rows.Count - 1; intMainLoop++)
                        {
                            // Collects every tag row of this source from Source_Data.
                            Source_DRS = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("SourceId=" + Distinct_Source_DT.Rows[intMainLoop]["SourceId"]?.ToString());
                            if (Source_DRS != null && Source_DRS.Length > 0)
                            {
                                // The query builders read the shared MyTempDataTable field, so it
                                // must hold this source's tag rows before GetSourceDataTable runs.
                                if (MyTempDataTable != null) MyTempDataTable = null;
                                MyTempDataTable = Source_DRS.CopyToDataTable();
                                // PCS and raw-data sources keep one row per TagConfigId; for PCS
                                // each row later becomes a separate stored-procedure call.
                                // Grouping keeps the first row of each group in table order, so
                                // TagConfigIds 5, 5 and 7 become two rows, 5 and 7. A failure here
                                // ends CreateReport with the exception set and produces no report.
                                if (MyTempDataTable.Rows[0]["TableType"].ToString() == "PCS" || MyTempDataTable.Rows[0]["RawData"].ToString().ToUpper() == "Y")
                                {
                                    try
                                    {
                                        MyTempDataTable = MyTempDataTable.AsEnumerable().GroupBy(r => r.Field<long>("TagConfigId")).Select(rows => rows.OrderBy(r => r.Field<long>("TagConfigId")).First()).CopyToDataTable<DataRow>();
                                    }
                                    catch (Exception ex)
                                    {
                                        exception = ex; return;
                                    }
                                }
                                // Returns null when the source's connection test fails or an error
                                // occurs, and such a source is then missing from SourceDS. A
                                // returned table is named after its SourceId so it can be found by
                                // that id.
                                Source_DT = GetSourceDataTable(Convert.ToInt64(MyTempDataTable.Rows[0]["SourceId"]), report_Para, ref exception);
                                if (Source_DT != null)
                                {
                                    Source_DT.TableName = MyTempDataTable.Rows[0]["SourceId"].ToString();
                                    SourceDS.Tables.Add(Source_DT);
                                    Source_DT = null;
                                    SourceDS.AcceptChanges();
                                }
                            }
                        }
                        // Freshly fetched data is written to the cache under the same conditions
                        // as the read; a write error is only logged.
                        if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["DataCaching"].ToString() == "Y")
                        {
                            if (Convert.ToBoolean(blnScheduleRequest) == false && Directory.Exists(ClsDeclaration.strCachePath)) WriteSourceDataToJSONFile(out exception);
                            if (exception != null) Functions.WriteErrorLogFile("WriteSourceDataToJSONFile", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    // Report_Generation receives the layout, the source data and both log names,
                    // and fills the PDF and workbook references.
                    Report_Generation clsRG = new Report_Generation(Report_DS, SourceDS, strErrorFileName, strPerformance_FileName, ref exception);
                    clsRG.Generate_Report(ref pdfDocument, ref workbook, ref exception);
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            finally
            {
                if ((Source_DRS != null) && (Source_DRS.Length > 0))
                    Source_DRS = null;
            }
        }

        #endregion

        #region JSON File Creation

        /// <summary>
        /// Reverses WriteSourceDataToJSONFile. The path comes from DalroVex.GetFilePath, built from
        /// the cache root and the filter parameters, so requests with the same filters share one
        /// file. The file holds Base64 Deflate text. After inflating, each 'NULL' substring is
        /// replaced by two single quotes before Json.NET rebuilds the DataSet. Returns null when
        /// the file is missing or any step fails, which makes CreateReport fetch live data.
        /// </summary>
        private DataSet GetSourceDataFromJSONFile(out Exception exception)
        {
            exception = null;
            String strTempValue = string.Empty;
            DataSet DS = null;
            String strSourceData = string.Empty;
            try
            {
                strTempValue = DalroVex.GetFilePath(ClsDeclaration.strCachePath, Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.File_Extension.JSON, ref exception);
                if (exception != null) Functions.WriteErrorLogFile("GetSourceDataFromJSONFile@GetFilePath", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                if (File.Exists(strTempValue))
                {
                    // WebClient.DownloadString accepts a local file path and returns the file's
                    // text.
                    strSourceData = new WebClient().DownloadString(strTempValue);
                    strSourceData = UnZipString(strSourceData);
                    DS = JsonConvert.DeserializeObject<DataSet>(strSourceData.Replace("NULL", "''"));
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return DS;
        }

        /// <summary>
        /// Serializes SourceDS as indented JSON, compresses it with ZipString and writes the Base64
        /// text to the path that DalroVex.GetFilePath derives from the filter parameters. Errors
        /// are returned through exception instead of being thrown.
        /// </summary>
        private void WriteSourceDataToJSONFile(out Exception exception)
        {
            string strTempValue = string.Empty;
            StreamWriter DS_File = null;
            string strContent = string.Empty;
            exception = null;

            try
            {
                strTempValue = DalroVex.GetFilePath(ClsDeclaration.strCachePath, Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.File_Extension.JSON, ref exception);
                strContent = JsonConvert.SerializeObject(SourceDS, Formatting.Indented);
                strContent = ZipString(strContent);
                // File.CreateText overwrites any existing file with this name, so the cache always
                // holds the latest fetch for these filters.
                DS_File = File.CreateText(strTempValue);
                DS_File.WriteLine(strContent);
                DS_File.Close();
            }
            catch (Exception ex)
            {
                exception = ex;
            }
        }

        /// <summary>
        /// Deflate-compresses the text and returns it as Base64 so it can be stored in a text file.
        /// The StreamWriter and the DeflateStream must be disposed before stream.ToArray() runs, or
        /// the last compressed block is not flushed; the nested using blocks give that order.
        /// </summary>
        private string ZipString(string stringToZip)
        {
            string result = "";
            using (var stream = new MemoryStream())
            {
                using (var zipStream = new DeflateStream(stream, CompressionMode.Compress))
                {
                    using (var writer = new StreamWriter(zipStream, System.Text.Encoding.Default))
                    {
                        writer.Write(stringToZip);
                    }
                }
                result = Convert.ToBase64String(stream.ToArray());
            }
            return result;
        }

        /// <summary>
        /// Inverse of ZipString: decodes the Base64, inflates it and reads the result as UTF-8
        /// text. Input that is not valid Base64 or Deflate data throws to the caller, and
        /// GetSourceDataFromJSONFile catches it.
        /// </summary>
        private string UnZipString(string stringToUnZip)
        {
            string result = "";
            using (var stream = new MemoryStream(Convert.FromBase64String(stringToUnZip)))
            {
                using (DeflateStream zipStream = new DeflateStream(stream, CompressionMode.Decompress))
                {
                    using (var reader = new StreamReader(zipStream, System.Text.Encoding.UTF8))
                    {
                        result = reader.ReadToEnd();
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Builds a file path under RootPath from the readable filter values in
        /// Report_Filter_Params, creating each directory level along the way. The levels are the
        /// unit group name; then the L1 and L2 names when L2Id is set, or only the L1 name when
        /// just L1Id is set; then the product and shift names when their ids are set. The start
        /// stamp, end stamp and LogInterval follow, separated by underscores, then '.' and
        /// FileExtension.
        /// </summary>
        public string GetFilePath(string RootPath, string FileExtension, out Exception exception)
        {
            exception = null;
            string strPath = string.Empty;
            try
            {
                // Each segment has spaces replaced by underscores before
                // DalroVex.RemoveIllegalFileNameChars, so 'Line A' becomes 'Line_A' when nothing
                // else is removed.
                strPath = System.IO.Path.Combine(RootPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.UnitGroupName.ToString()).Replace(" ", "_"), ""));
                if (!Directory.Exists(strPath))
                    Directory.CreateDirectory(strPath);
                if (L2Id > 0L)
                {
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Replace(" ", "_"), ""));
                    if (!Directory.Exists(strPath))
                        Directory.CreateDirectory(strPath);
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_L2Id.ToString()).Replace(" ", "_"), ""));
                    if (!Directory.Exists(strPath))
                        Directory.CreateDirectory(strPath);
                }
                else if (L1Id > 0L)
                {
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_L1Id.ToString()).Replace(" ", "_"), ""));
                    if (!Directory.Exists(strPath))
                        Directory.CreateDirectory(strPath);
                }
                if (ProductId > 0L)
                {
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_ProductId.ToString()).Replace(" ", "_"), ""));
                    if (!Directory.Exists(strPath))
                        Directory.CreateDirectory(strPath);
                }
                if (ShiftId > 0L)
                {
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_ShiftId.ToString()).Replace(" ", "_"), ""));
                    if (!Directory.Exists(strPath))
                        Directory.CreateDirectory(strPath);
                }
                // The batch value becomes a final path segment and the lot is joined to it with an
                // underscore. Both are added only when non-empty, and neither is created as a
                // directory.
                if (!string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_"), "")))
                    strPath = System.IO.Path.Combine(strPath, DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString()).Replace(" ", "_"), ""));
                if (!string.IsNullOrEmpty(DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_"), "")))
                    strPath = strPath + "_" + DalroVex.RemoveIllegalFileNameChars(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.hdn_LotId.ToString()).Replace(" ", "_"), "");
                DateTime date1;
                // Start stamp source: batch start if present, else shift start, else FromDateTime.
                // If conversion fails, the current time is used so that a path is still produced.
                try
                {
                    if (!string.IsNullOrEmpty(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString()).ToString()))
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString()).ToString()));
                    else if (!string.IsNullOrEmpty(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.ShiftStartDateTime.ToString()).ToString()))
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.ShiftStartDateTime.ToString()).ToString()));
                    else
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.FromDateTime.ToString()).ToString()));
                }
                catch
                {
                    date1 = Convert.ToDateTime(Functions.TranslateDateTime(DateTime.Now));
                }
                // Stamp layout: day, month and year, an underscore, then hour and minute, each
                // passed through MakeString with the width shown.
                strPath = strPath + "_" + Functions.MakeString(date1.Day.ToString(), 2) + Functions.MakeString(date1.Month.ToString(), 2) + Functions.MakeString(date1.Year.ToString(), 4) + "_" + Functions.MakeString(date1.Hour.ToString(), 2) + Functions.MakeString(date1.Minute.ToString(), 2);
                // End stamp uses the same fallback order with batch end, shift end and ToDateTime.
                try
                {
                    if (!string.IsNullOrEmpty(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString()).ToString()))
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString()).ToString()));
                    else if (!string.IsNullOrEmpty(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.ShiftEndDateTime.ToString()).ToString()))
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.ShiftEndDateTime.ToString()).ToString()));
                    else
                        date1 = Convert.ToDateTime(Functions.TranslateDateTime(DalroVex.Report_Filter_Params_Value(Report_DS.Tables[(Int32)Peltetra_Enum.Report_Table.Report_Filter_Params], Peltetra_Enum.Report_Parameters.ToDateTime.ToString()).ToString()));
                }
                catch
                {
                    date1 = Convert.ToDateTime(Functions.TranslateDateTime(DateTime.Now));
                }
                strPath = strPath + "_" + Functions.MakeString(date1.Day.ToString(), 2) + Functions.MakeString(date1.Month.ToString(), 2) + Functions.MakeString(date1.Year.ToString(), 4) + "_" + Functions.MakeString(date1.Hour.ToString(), 2) + Functions.MakeString(date1.Minute.ToString(), 2);
                // An interval of 300 seconds with extension json ends the path in '_300.json'.
                strPath = strPath + "_" + LogInterval.ToString() + "." + FileExtension;
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strPath;
        }

        /// <summary>
        /// Returns a fixed two-column sample table (Name, Marks) of 100 rows, with names numbered 1
        /// to 100 and marks 500 to 599. It reads no report data.
        /// </summary>
        public DataTable GetStaticData()
        {
            string strData = "";

            Exception exception = new Exception();
            System.Data.DataTable dt = new System.Data.DataTable();

            string connectionstr = string.Empty;
            try
            {
                dt.Columns.Add("Name");
                dt.Columns.Add("Marks");

                for (int iCnt = 0; iCnt < 100; iCnt++)
                {
                    object[] newrow = { ("Alex" + (iCnt + 1).ToString()), 500 + iCnt };
                    dt.Rows.Add(newrow);
                }

                strData = Newtonsoft.Json.JsonConvert.SerializeObject(dt, Formatting.Indented);


                return dt;
            }
            catch (Exception)
            {
                return dt;
            }
        }
        #endregion

        #region Control Value Collections

        /// <summary>
        /// Fills the filter properties and Report_DS from the request, in this order. It reads ids
        /// and the log interval, rewrites date fields, deletes today's error log and loads the
        /// layout tables from SQLite. It then appends the Source_Data tag rows, drops unselected
        /// detail-section tables, adds unit and product descriptions to the filter table and stores
        /// it as Report_Filter_Params. Last, it loads the e-signature log when the report requires
        /// validation. With IsAPICall only ApplicationSetup and Reports are loaded, and the section
        /// filter and e-signature steps are skipped.
        /// </summary>
        private void GetReportData(bool IsAPICall)
        {
            DataTable Form_Data_DT = new DataTable();
            DataTable Source_Data_DT = new DataTable();
            DataTable ESignature_Log_DT = new DataTable();
            FormFields flds1 = new FormFields();
            int nExtractionRows = 0;
            string strConn = string.Empty;
            string strReportCode = string.Empty;
            string strErrorFile = string.Empty;
            bool? blnflag = false;
            try
            {
                if (report_Para != null && report_Para.Count > 0)
                {
                    // Form_Data_DT is the table form of the request fields; it is edited here and
                    // later stored as Report_Filter_Params.
                    Form_Data_DT = DalroVex.ToDataTable<FormFields>(report_Para);
                    if (Form_Data_DT != null && Form_Data_DT.Rows.Count > 0)
                    {
                        // Field names are matched case-insensitively against the enum names. A
                        // missing field or an empty value leaves the property at 0. A non-numeric
                        // value makes Convert.ToInt64 throw, which jumps to the outer catch and
                        // skips the rest of loading.
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.ReportId.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                ReportId = Convert.ToInt64(flds1.value);
                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.ReportCode.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            strReportCode = flds1.value;
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.L1Id.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                L1Id = Convert.ToInt64(flds1.value);
                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.L2Id.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                L2Id = Convert.ToInt64(flds1.value);

                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.L3Id.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                L3Id = Convert.ToInt64(flds1.value);

                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.L4Id.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                L4Id = Convert.ToInt64(flds1.value);

                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.L5Id.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                L5Id = Convert.ToInt64(flds1.value);

                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.ProductId.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                ProductId = Convert.ToInt64(flds1.value);
                            }
                        }
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.ShiftId.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            if (flds1.value != string.Empty)
                            {
                                ShiftId = Convert.ToInt64(flds1.value);

                            }
                        }
                        // Without an hdn_LogInterval field the interval is 60 seconds, whatever
                        // LogInterval says. With one, LogInterval (default 60) is taken as given;
                        // when hdn_LogInterval is 'MINS' in any case, the value is converted to
                        // seconds with type 'M'. Example: LogInterval 5 with 'Mins' gives 300 and
                        // 'M'; LogInterval 5 with any other unit gives 5 and 'S'.
                        flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.hdn_LogInterval.ToString().ToUpper()).FirstOrDefault();
                        if (flds1 != null)
                        {
                            LogIntervalType = "S";
                            LogInterval = 60;
                            FormFields fldlogInterval = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.LogInterval.ToString().ToUpper()).FirstOrDefault();
                            if (fldlogInterval != null)
                            {
                                LogInterval = fldlogInterval.value != string.Empty ? Convert.ToInt64(fldlogInterval.value) : 60L;
                            }
                            if (flds1.value != string.Empty)
                            {
                                if (flds1.value.ToUpper() == "MINS")
                                {
                                    LogIntervalType = "M";
                                    LogInterval = LogInterval * 60;
                                }
                            }
                        }
                        else
                        {
                            LogIntervalType = "S";
                            LogInterval = 60;
                        }
                        // Each field whose name contains TIME, except hidden hdn_ fields, gets its
                        // value replaced by GetDateControlValue's translated form. A field without
                        // a format setting gets the current time. Only Form_Data_DT is rewritten;
                        // report_Para keeps the raw text, which GetDateControlValue and
                        // CustomQuery parse again later.
                        List<FormFields> dtCtrls = report_Para.Where(x => x.name.ToUpper().Contains("TIME")).ToList();
                        if (dtCtrls != null && dtCtrls.Count > 0)
                        {
                            for (int ii = 0; ii < dtCtrls.Count; ii++)
                            {
                                if (!dtCtrls[ii].name.ToString().ToUpper().Contains("HDN_"))
                                {
                                    // Select matches the exact stored name. When nothing matches,
                                    // IndexOf returns -1 and the check skips the row.
                                    nExtractionRows = Form_Data_DT.Rows.IndexOf(Form_Data_DT.Select("name='" + dtCtrls[ii].name.ToString() + "'").FirstOrDefault());
                                    if (nExtractionRows > -1)
                                    {
                                        Form_Data_DT.Rows[nExtractionRows]["value"] = this.GetDateControlValue(dtCtrls[ii].name.ToString(), out exception);
                                    }
                                }
                            }
                            Form_Data_DT.AcceptChanges();
                        }
                        // The error-log name becomes the cleaned report code with spaces as
                        // underscores, plus ReportId. Code 'Daily Log' with id 42 gives
                        // 'Daily_Log_42' if ReplaceStr1 leaves the text as it is.
                        this.strErrorFileName = Functions.ReplaceStr1(strReportCode).Replace(" ", "_") + "_" + ReportId.ToString();
                        this.strPerformance_FileName = strPerformance_FileName + ReportId.ToString();
                        // Today's error file for that name is deleted, so the log holds only this
                        // run's entries.
                        strErrorFile = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + "\\Error_Log\\" + strErrorFileName + "_" + DateTime.Now.Year.ToString() + Functions.MakeString(DateTime.Now.Month.ToString(), 2) + Functions.MakeString(DateTime.Now.Day.ToString(), 2) + ".xml";
                        if (File.Exists(strErrorFile))
                            File.Delete(strErrorFile);
                    }
                    else
                    {
                        Functions.WriteErrorLogFile("GetReportData", "Report Builder Filter Parameters Not Found!", ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        return;
                    }
                }
                // The result sets come back in the order of these statements and are named by
                // position below. API calls load only ApplicationSetup and Reports; full loads add
                // the tables, cells, controls, control tags and graph tags.
                strQuery = "SELECT * FROM ApplicationSetup";
                strQuery = strQuery + ";SELECT * FROM Reports WHERE ReportId=" + ReportId.ToString();
                if (!IsAPICall)
                {
                    strQuery = strQuery + ";SELECT * FROM Reports_Tables WHERE ReportId=" + ReportId.ToString();
                    strQuery = strQuery + ";SELECT * FROM Reports_Tables_Cells WHERE ReportId=" + ReportId.ToString();
                    strQuery = strQuery + ";SELECT * FROM Reports_Tables_Cells_Controls WHERE ReportId=" + ReportId.ToString();
                    // Control tags are joined with Tag_Configuration for tag name, path and
                    // source, and with their control for the cell id. Left joins keep tag links
                    // whose tag or control row is missing.
                    strQuery = strQuery + ";SELECT RTCCT.*, TC.TagName, TC.TagPath, TC.TagId, RTCC.CellId, TC.SourceId FROM Reports_Tables_Cells_Controls_Tags RTCCT Left Outer Join Tag_Configuration TC on TC.TagConfigId=RTCCT.TagConfigId Left Outer Join Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId WHERE RTCCT.ReportId=" + ReportId.ToString();
                    strQuery = strQuery + ";SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph WHERE ReportId=" + ReportId.ToString();
                }
                // All statements run in one call against the configuration database, using the
                // path, name and password held in ClsDeclaration.
                Report_DS = clsSQLite.GetSQLiteDataSet(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataSet@ReportTable", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                // Names are assigned by comparing each position with the enum's numeric values, so
                // the enum order must match the statement order above.
                if (Report_DS != null && Report_DS.Tables.Count > 0)
                {
                    for (intMainLoop = 0; intMainLoop <= Report_DS.Tables.Count - 1; intMainLoop++)
                    {
                        if (intMainLoop == (int)Peltetra_Enum.Report_Table.ReportTable) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.ReportTable.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports_Tables) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports_Tables.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports_Tables_Cells) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports_Tables_Cells.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags.ToString();
                        else if (intMainLoop == (int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags_Graph) Report_DS.Tables[intMainLoop].TableName = Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags_Graph.ToString();
                    }
                }
                // Source_Data holds one row per tag the report uses, joined with its source
                // configuration. It is added right after the SQLite result sets, which in a full
                // load makes it table 7, the literal index Apply_Report_Tables_Filter uses.
                Source_Data_DT = PopulateTagDataTable(ReportId, ref exception);
                if (exception != null) Functions.WriteErrorLogFile("PopulateTagDataTable", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                if (Source_Data_DT != null)
                {
                    Report_DS.Tables.Add(Source_Data_DT);
                    Report_DS.Tables[Report_DS.Tables.Count - 1].TableName = Peltetra_Enum.Report_Table.Source_Data.ToString();
                    Report_DS.AcceptChanges();
                }
                // Runs before Report_Filter_Params is added, so the literal indices inside the
                // filter still point at the layout tables and Source_Data.
                if (Report_DS != null && Report_DS.Tables.Count > 0 && IsAPICall == false)
                {
                    Report_DS = Apply_Report_Tables_Filter(out exception);
                    if (exception != null) Functions.WriteErrorLogFile("Apply_Report_Tables_Filter", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                }
                // Each chosen level's code and description are looked up in Units, with GroupLevel
                // equal to the level minus one (L1 uses 0, L5 uses 4). They are appended as
                // name/value rows such as L1Code and L1Desc.
                if (Form_Data_DT != null && Form_Data_DT.Rows.Count > 0 && Report_DS != null)
                {
                    // MyTempDataTable is cleared before each lookup so that rows from the previous
                    // level are not appended a second time.
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    if (L1Id > 0)
                    {
                        strQuery = "SELECT UnitCode AS L1Code,UnitDesc AS L1Desc FROM Units WHERE (UnitId=" + L1Id.ToString() + " And GroupLevel =0)";
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@L1Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@L1Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    if (L2Id > 0)
                    {
                        strQuery = "SELECT UnitCode AS L2Code,UnitDesc AS L2Desc FROM Units WHERE (UnitId=" + L2Id.ToString() + " And GroupLevel=1)";
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@L2Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@L2Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    if (L3Id > 0)
                    {
                        strQuery = "SELECT UnitCode AS L3Code,UnitDesc AS L3Desc FROM Units WHERE (UnitId=" + L3Id.ToString() + " And GroupLevel=2)";
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@L3Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@L3Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    if (L4Id > 0)
                    {
                        strQuery = "SELECT UnitCode AS L4Code,UnitDesc AS L4Desc FROM Units WHERE (UnitId=" + L4Id.ToString() + " And GroupLevel=3)";
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@L4Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@L4Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    if (L5Id > 0)
                    {
                        strQuery = "SELECT UnitCode AS L5Code,UnitDesc AS L5Desc FROM Units WHERE (UnitId=" + L5Id.ToString() + " And GroupLevel=4)";
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@L5Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@L5Details", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    if (MyTempDataTable != null) MyTempDataTable = null;
                    // Product name and code are added the same way when a product was chosen.
                    if (ProductId > 0)
                    {
                        strQuery = "SELECT ProductName,ProductCode FROM Products WHERE ProductId=" + ProductId.ToString();
                        MyTempDataTable = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                        if (exception != null) Functions.WriteErrorLogFile("GetReportData@GetSQLiteDataTable@ProductDetails", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        if (MyTempDataTable != null && MyTempDataTable.Rows.Count > 0)
                        {
                            Form_Data_DT = Add_Report_Filter_Params(MyTempDataTable, Form_Data_DT, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("GetReportData@Add_Report_Filter_Params@ProductDetails", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    // The completed table joins Report_DS as Report_Filter_Params, the name that
                    // later lookups pass to Tables[string].
                    Form_Data_DT.AcceptChanges();
                    Report_DS.Tables.Add(Form_Data_DT);
                    Report_DS.Tables[Report_DS.Tables.Count - 1].TableName = Peltetra_Enum.Report_Table.Report_Filter_Params.ToString();
                    Report_DS.AcceptChanges();
                }
                // E-signature rows are loaded only for full loads where the ESignature flag,
                // decrypted through clsCryptography, and the ValidateESiganture flag are both 'Y'.
                if (Report_DS != null && Report_DS.Tables.Count > 0 && IsAPICall == false)
                {
                    if (clsCryptography.Decrypt(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["ESignature"].ToString()) == "Y")
                    {
                        if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["ValidateESiganture"].ToString() == "Y")
                        {
                            ESignature_Log_DT = null;
                            // Rows are matched on batch, and lot when given, if a batch id was
                            // sent; otherwise on the exact translated From and To times. The unit
                            // condition uses Sub_UnitId for level 2 or UnitId for level 1.
                            // Product, shift, the raw LogInterval text (only when the report's
                            // LogIntervalFilter is 'Y') and ReportId follow. Values are embedded
                            // as text with single quotes doubled.
                            strQuery = "SELECT * FROM E_Signature_Log ";
                            flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString().ToUpper()).FirstOrDefault();
                            if (flds1 != null && flds1.value != string.Empty)
                            {
                                strQuery = strQuery + " WHERE BatchNo='" + flds1.value.Replace("'", "''") + "'";
                                flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.hdn_LotId.ToString().ToUpper()).FirstOrDefault();
                                if (flds1 != null && flds1.value != string.Empty)
                                    strQuery = strQuery + " AND LotNo='" + flds1.value.Replace("'", "''") + "'";
                            }
                            else
                                strQuery = strQuery + " WHERE FromDateTime='" + Functions.TranslateDateTime(GetDateControlValue(Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), out exception)) +
                                    "' AND ToDateTime='" + Functions.TranslateDateTime(GetDateControlValue(Peltetra_Enum.Report_Parameters.ToDateTime.ToString(), out exception)) + "'";
                            // Only levels 1 and 2 matter here, the same two levels
                            // PopulateTagDataTable uses for graph tags.
                            if (L2Id > 0)
                                strQuery = strQuery + " AND Sub_UnitId=" + L2Id.ToString();
                            else if (L2Id == 0 && L1Id > 0)
                                strQuery = strQuery + " AND UnitId=" + L1Id.ToString();
                            if (ProductId > 0)
                                strQuery = strQuery + " AND ProductId=" + ProductId.ToString();
                            if (ShiftId > 0)
                                strQuery = strQuery + " AND ShiftId=" + ShiftId.ToString();
                            flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.LogInterval.ToString().ToUpper()).FirstOrDefault();
                            if (flds1 != null && flds1.value != string.Empty)
                                if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["LogIntervalFilter"].ToString() == "Y")
                                    strQuery = strQuery + " AND LogInterval='" + flds1.value.Replace("'", "''") + "'";
                            strQuery = strQuery + " AND ReportId='" + ReportId.ToString() + "'";
                            strConn = DalroVex.GetEsignSqlconnectionString(ref exception);
                            // The timeout change to 30 applies only to the connection test; the
                            // query itself runs on the unmodified connection string. Nothing is
                            // added when the server cannot be reached.
                            blnflag = clsSQL.SQL_Connection_Check(strConn.Replace("Connect Timeout = 0", "Connect Timeout = 30"), ref exception);
                            if (blnflag == true)
                            {
                                ESignature_Log_DT = clsSQL.SQL_DataTable(strConn, strQuery, ref exception);
                                if (exception != null) Functions.WriteErrorLogFile("GetReportData@SQL_DataTable@Reports_ESignature_Log", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                if (ESignature_Log_DT != null)
                                {
                                    Report_DS.Tables.Add(ESignature_Log_DT);
                                    Report_DS.Tables[Report_DS.Tables.Count - 1].TableName = Peltetra_Enum.Report_Table.Reports_ESignature_Log.ToString();
                                    Report_DS.AcceptChanges();
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are logged under this method's name; Report_DS keeps whatever was built
                // before the failure.
                Functions.WriteErrorLogFile("GetReportData", ex.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
            }
            finally
            {
                if (Form_Data_DT != null) Form_Data_DT = null;
                if (MyTempDataTable != null) MyTempDataTable = null;
            }
        }

        /// <summary>
        /// Appends one name/value row for every cell of dt to the filter table, using the column
        /// name as the name. A one-row table with L1Code 'A' and L1Desc 'Area' adds two rows. The
        /// same table object is changed and returned. A cell that is not a string makes the cast
        /// throw; rows added before that point stay, and the exception is returned.
        /// </summary>
        private DataTable Add_Report_Filter_Params(DataTable dt, DataTable Report_Filter_Params_DT, out Exception exception)
        {
            exception = null;
            DataTable Report_Filter_Params_DT_TEMP = Report_Filter_Params_DT;
            try
            {
                foreach (DataRow row in dt.Rows)
                {
                    foreach (DataColumn col in dt.Columns)
                    {
                        dr = Report_Filter_Params_DT_TEMP.NewRow();
                        dr["name"] = col.ColumnName;
                        dr["value"] = (string)row[col.ColumnName];
                        Report_Filter_Params_DT_TEMP.Rows.Add(dr);
                    }
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            finally
            {
                if (dt != null) dt = null;
            }
            return Report_Filter_Params_DT_TEMP;
        }

        /// <summary>
        /// - Populate Tag DataTable
        /// - ReportId will always pass
        /// - Based On L5Id,L4Id,L3Id,L2Id,L1Id Id will Fetch
        /// </summary>
        public DataTable PopulateTagDataTable(long? ReportId, ref Exception exception)
        {
            exception = null;
            DataTable MyTemp3DataTable = null;
            try
            {
                string strUnitsKey = string.Empty;
                string strUH = string.Empty;
                string strGraphUnitsKey = string.Empty;
                strQuery = "SELECT RTCCT.ControlTagId,RTCCT.TagConfigId,RTCCT.UnitId,RTCCT.ProductId,ControlType,TagPath,TagId,TagGroup,RTCCT.ControlText,SC.*,RT.*,RTC.RowNo,RTC.ColumnNo, " +
                    "RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId " +
                    "FROM Reports_Tables_Cells_Controls_Tags RTCCT " +
                    "INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCCT.ControlId = RTCC.ControlId " +
                    "INNER JOIN Reports_Tables_Cells RTC ON RTCC.CellId = RTC.CellId " +
                    "INNER JOIN Reports_Tables RT ON RTC.TableId = RT.TableId " +
                    "INNER JOIN Tag_Configuration TC ON RTCCT.TagConfigId = TC.TagConfigId " +
                    "INNER JOIN Source_Config SC ON SC.SourceId = TC.SourceId " +
                    "WHERE RTCC.ReportId = " + ReportId + " AND(RTCCT.TagConfigId NOT NULL OR RTCCT.TagConfigId<> 0)";

                // Example: L1Id 3, L2Id 7, other levels 0. The first three tests fail and the
                // fourth selects UnitId 7 or unassigned rows. With no level chosen, only unit-less
                // links remain.
                if (L5Id > 0)
                    strUnitsKey = strUnitsKey + " AND (RTCCT.UnitId=" + L5Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else if (L5Id == 0 && L4Id > 0)
                    strUnitsKey = strUnitsKey + " And (RTCCT.UnitId=" + L4Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else if (L4Id == 0 && L3Id > 0)
                    strUnitsKey = strUnitsKey + " And (RTCCT.UnitId=" + L3Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else if (L3Id == 0 && L2Id > 0)
                    strUnitsKey = strUnitsKey + " And (RTCCT.UnitId=" + L2Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else if (L2Id == 0 && L1Id > 0)
                    strUnitsKey = strUnitsKey + " And (RTCCT.UnitId=" + L1Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else
                    strUnitsKey = strUnitsKey + " And (RTCCT.UnitId IS NULL Or RTCCT.UnitId ='0' or RTCCT.UnitId='')";
                if (ProductId > 0)
                    strUnitsKey = strUnitsKey + " AND RTCCT.ProductId=" + ProductId.ToString();

                strUH = " Select RTCCG.GraphTagId,RTCCG.TagConfigId,RTCCT.UnitId,RTCCT.ProductId,ControlType,TagPath,TagId,TagGroup,RTCCG.Series_Title,SC.*,RT.*,RTC.RowNo," +
                    "RTC.ColumnNo,RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId " +
                    "FROM Reports_Tables_Cells_Controls_Tags_Graph RTCCG " +
                    "INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlTagId = RTCCG.ControlTagId " +
                    "INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId = RTCCT.ControlId " +
                    "INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId = RTCC.CellId " +
                    "INNER JOIN Reports_Tables RT ON RT.TableId = RTC.TableId " +
                    "INNER JOIN Tag_Configuration TC ON RTCCG.TagConfigId = TC.TagConfigId " +
                    "INNER JOIN Source_Config SC ON SC.SourceId = TC.SourceId " +
                    "WHERE RTCC.ReportId = " + ReportId + " AND(RTCCG.TagConfigId NOT NULL OR RTCCG.TagConfigId<> 0)";

                if (L2Id > 0)
                    strGraphUnitsKey = strGraphUnitsKey + " AND (RTCCT.UnitId=" + L2Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else if (L2Id == 0 && L1Id > 0)
                    strGraphUnitsKey = strGraphUnitsKey + " And (RTCCT.UnitId=" + L1Id.ToString() + " Or (RTCCT.UnitId IS NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))";
                else
                    strGraphUnitsKey = strGraphUnitsKey + " And (RTCCT.UnitId IS NULL Or RTCCT.UnitId ='0' or RTCCT.UnitId='')";
                if (ProductId > 0)
                    strGraphUnitsKey = strGraphUnitsKey + " AND RTCCT.ProductId=" + ProductId.ToString();

                MyTemp3DataTable = clsSQLite.GetSQLiteDataTable(strQuery + strUnitsKey + " UNION ALL " + strUH + strGraphUnitsKey, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                if (exception != null) Functions.WriteErrorLogFile("PopulateTagDataTable@GetSQLiteDataTable", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                // The retry needs an empty table; a null result from a failed query is returned as
                // it is.
                if (MyTemp3DataTable != null && MyTemp3DataTable.Rows.Count == 0)
                {
                    strUnitsKey = " AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='')";
                    strGraphUnitsKey = " AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='')";
                    MyTemp3DataTable = clsSQLite.GetSQLiteDataTable(strQuery + strUnitsKey + " UNION ALL " + strUH + strGraphUnitsKey, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                    if (exception != null) Functions.WriteErrorLogFile("PopulateTagDataTable@GetSQLiteDataTable@2", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return MyTemp3DataTable;
        }

        /// <summary>
        /// Get the Datatable by using  
        /// 1) SourceId
        /// 2) Report Filter Values - entityData
        /// </summary>
        public DataTable GetSourceDataTable(long? SourceId, List<FormFields> entityData, ref Exception exception)
        {
            exception = null;
            DataTable dt = null;
            DataTable dtChild = null;
            string strCon = string.Empty;
            DataTable mydt = new System.Data.DataTable();
            bool? blnflag = false;
            int nCount;
            DataView dtv = new DataView();
            try
            {
                // Later steps read TableType, CustomQuery, LogInterval, TimeOffset, PollSimilarDB
                // and the where fields from this row.
                strQuery = "SELECT * FROM Source_Config WHERE SourceId=" + SourceId;
                Source_DT = clsSQLite.GetSQLiteDataTable(strQuery, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
                if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@GetSQLiteDataTable@Source_Config_DT", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    strCon = DalroVex.GetSqlconnectionString(Source_DT, strErrorFileName, ref exception);
                    if (exception != null) Functions.WriteErrorLogFile("GetSqlconnectionString", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    // The 30-second timeout applies only to the test; all queries below use strCon
                    // unchanged.
                    blnflag = clsSQL.SQL_Connection_Check(strCon.Replace("Connect Timeout = 0", "Connect Timeout = 30"), ref exception);
                    if (exception != null) Functions.WriteErrorLogFile("GetSqlconnectionString@SQL_Connection_Check", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    if (blnflag == false) return null;
                    // A non-empty CustomQuery takes priority over TableType. Only the text before
                    // the first ';' is the main query; a second part runs after the main data and
                    // is merged into it. Otherwise TableType chooses the builder: C
                    // ColumnTableSQlQuery, FS FactoryTalkScadaSQlQuery, R PivotTableSQlQuery, B or
                    // BR in section DS BatchDataTableSQlQuery, other BR BatchTableSQlQuery, WCC
                    // WinCCTableSQlQuery, PCS PCS7TableSQlQuery, PCSA/PCSE
                    // PCS7_AlarmEvent_TableSQlQuery. Any other type falls back to a fixed Batch
                    // table query.
                    if (((string)Source_DT.Rows[0]["CustomQuery"]) != string.Empty)
                    {
                        strQuery = CustomQuery(Source_DT.Rows[0]["CustomQuery"].ToString().Split(';')[0], entityData, out exception);
                        if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@CustomQuery", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    }
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "C")
                        strQuery = ColumnTableSQlQuery(MyTempDataTable, entityData, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "FS")
                        strQuery = FactoryTalkScadaSQlQuery(MyTempDataTable, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "R")
                        strQuery = PivotTableSQlQuery(MyTempDataTable, entityData, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "B" || (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "BR" && Source_DT.Rows[0]["ReportSection"].ToString().ToUpper() == "DS"))
                        strQuery = BatchDataTableSQlQuery(MyTempDataTable, entityData, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "B" || (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "BR" && Source_DT.Rows[0]["ReportSection"].ToString().ToUpper() != "DS"))
                        strQuery = BatchTableSQlQuery(MyTempDataTable, entityData, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "WCC")
                        strQuery = WinCCTableSQlQuery(MyTempDataTable, entityData, out exception);
                    else if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "PCS")
                        strQuery = PCS7TableSQlQuery(MyTempDataTable, out exception);
                    else if ((Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "PCSA") || (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "PCSE"))
                        strQuery = PCS7_AlarmEvent_TableSQlQuery(MyTempDataTable, entityData, out exception);
                    else
                        strQuery = "SELECT StartDate Col0,EndDate Col1,BatchKey Col2,BatchNumber Col3 FROM Batch";

                    // Interval alignment needs a start anchor: batch start if the filter table has
                    // a BatchStartDateTime row, else shift start if it has a ShiftId row, else
                    // FromDateTime. This replaces the window start the builder computed.
                    if (dr != null) dr = null;
                    dr = Report_DS?.Tables[Peltetra_Enum.Report_Table.Report_Filter_Params.ToString()].Select("name='" + Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString() + "'")?.FirstOrDefault();
                    if (dr != null)
                        strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString(), out exception);
                    else
                    {
                        dr = Report_DS?.Tables[Peltetra_Enum.Report_Table.Report_Filter_Params.ToString()].Select("name='" + Peltetra_Enum.Report_Parameters.ShiftId.ToString() + "'")?.FirstOrDefault();
                        if (dr != null)
                            strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.ShiftStartDateTime.ToString(), out exception);
                        else
                            strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), out exception);
                    }
                    if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@Apply_LogInterval", exception.Message + " For SourceId:-" + SourceId + " Query:" + strQuery, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    // Alignment is skipped altogether when the filter table has a BatchTime row,
                    // for custom queries, and for the stored-procedure types WCC, PCS, PCSA and
                    // PCSE.
                    if (Report_DS?.Tables[Peltetra_Enum.Report_Table.Report_Filter_Params.ToString()].Select("name='" + Peltetra_Enum.Report_Parameters.BatchTime.ToString() + "'")?.FirstOrDefault() == null)
                    {
                        // Branch examples: a request of 300 seconds takes this branch; 60 seconds
                        // or less takes the second; 1 minute (LogInterval 60, type M) on a source
                        // whose LogInterval is 'S' takes the third. One minute on a source logging
                        // per minute matches none, and its rows are not thinned.
                        if (LogInterval > 60 && ((string)Source_DT.Rows[0]["CustomQuery"]) == string.Empty && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "WCC" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCS" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSA" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSE")
                        {
                            // Every filter below keeps a row only when its time equals the start
                            // of its bucket, DATEADD(SECOND, (DATEDIFF(SECOND, start, t) / N) * N,
                            // start). Integer division floors: with N 300 and start 08:00:00, a
                            // row at 08:07:00 maps to 08:05:00 and is dropped, while one at
                            // 08:05:00 maps to itself and is kept. Each Replace rewrites every
                            // 'SELECT LogDateTime' occurrence so that the row also carries
                            // RefDate, its bucket start.
                            if (strQuery.Contains("PIVOT"))
                            {
                                try
                                {
                                    // Source logging per minute: rows get a minute-resolution
                                    // RefDate for buckets of LogInterval/60 minutes and a row
                                    // number within each RefDate. Only the first row of each
                                    // bucket whose LogDT equals RefDate is kept, giving one row
                                    // per interval.
                                    if ((string)Source_DT.Rows[0]["LogInterval"] == "M")
                                    {
                                        strQuery = "SELECT *,DATEADD(MINUTE, (DATEDIFF(n, '" + strFromDateTime + "', LogDateTime) /" + (LogInterval / 60).ToString() + ") * " + (LogInterval / 60).ToString() + ", '" + strFromDateTime + "') as LogDT,ROW_NUMBER() OVER (PARTITION BY RefDate ORDER BY LogDateTime) AS R FROM ( " +
                                        System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                        "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) LogDateTime,FORMAT ( DATEADD(MINUTE,(DATEDIFF(MINUTE, '" + strFromDateTime + "', CONVERT(CHAR(16), LogDateTime,20)) /" + (LogInterval / 60).ToString() + "  ) * " + (LogInterval / 60).ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm' ) As RefDate ") + " ) LT ";

                                        strQuery = "SELECT * FROM ( " +
                                        System.Environment.NewLine + strQuery + " ) LT WHERE LogDT= RefDate And R=1 ";
                                    }
                                    else if (LogIntervalType == "M" && (string)Source_DT.Rows[0]["LogInterval"] == "S" && LogInterval >= 60)
                                    {
                                        // Minute request on a seconds source: times are cut to the
                                        // minute, and rows whose minute is a bucket start and
                                        // whose builder row number R is 1 are kept. A second
                                        // filter then checks the minute-truncated time against
                                        // second-level buckets of LogInterval. PivotTableSQlQuery
                                        // adds R in exactly this case.
                                        strQuery = "SELECT * FROM ( " +
                                        System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                        "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) LogDateTime,FORMAT ( DATEADD(MINUTE,(DATEDIFF(MINUTE, '" + strFromDateTime + "', CONVERT(CHAR(16), LogDateTime,20)) /" + (LogInterval / 60).ToString() + "  ) * " + (LogInterval / 60).ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm' ) As RefDate ") + " ) LT   WHERE CONVERT(CHAR(16), LogDateTime,20) = RefDate And R=1 ";

                                        strQuery = "SELECT * FROM ( " +
                                        System.Environment.NewLine + strQuery +
                                        " ) LT   WHERE CAST(CONVERT(CHAR(16), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', LOGDATETIME) /" + LogInterval.ToString() + ") *" + LogInterval.ToString() + ",'" + strFromDateTime + "' ) ";
                                    }
                                    else
                                    {
                                        // Otherwise the bucket test is appended straight to the
                                        // pivot query. It joins with AND when SourceFilter has a
                                        // non-empty second segment, because PivotTableSQlQuery
                                        // appends that segment after the pivot; otherwise it opens
                                        // a new WHERE.
                                        if (!string.IsNullOrEmpty(Source_DT.Rows[0]["SourceFilter"].ToString()) && !string.IsNullOrEmpty(Source_DT.Rows[0]["SourceFilter"].ToString().Split(';')[1]))
                                        {
                                            strQuery += " AND";
                                        }
                                        else
                                        {
                                            strQuery += " WHERE";
                                        }

                                        strQuery += " LOGDATETIME = DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', LOGDATETIME) /" + LogInterval.ToString() + ") *" + LogInterval.ToString() + ",'" + strFromDateTime + "')";
                                    }
                                }
                                catch
                                {
                                }
                            }
                            else
                            {
                                // Non-pivot queries, from column tables and batch queries, use a
                                // two-stage pattern: an inner RefDate match at minute or second
                                // resolution, then an outer equality with the seconds-based bucket
                                // start.
                                if ((string)Source_DT.Rows[0]["LogInterval"] == "M")
                                {
                                    strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                    "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) LogDateTime,FORMAT ( DATEADD(MINUTE,(DATEDIFF(MINUTE, '" + strFromDateTime + "', CONVERT(CHAR(16), LogDateTime,20)) /" + (LogInterval / 60).ToString() + "  ) * " + (LogInterval / 60).ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm' ) As RefDate ") + " ) LT   WHERE CONVERT(CHAR(16), LogDateTime,20) = RefDate ";

                                    strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery +
                                    " ) LT   WHERE CAST(CONVERT(CHAR(16), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', LOGDATETIME) /" + LogInterval.ToString() + ") *" + LogInterval.ToString() + ",'" + strFromDateTime + "' ) ";
                                }
                                else
                                {
                                    strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                    "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm:ss' ) LogDateTime,FORMAT ( DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', CONVERT(CHAR(19), LogDateTime,20)) /" + (LogInterval / 60).ToString() + "  ) * " + (LogInterval / 60).ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm:ss' ) As RefDate ") + " ) LT WHERE CONVERT(CHAR(19), LogDateTime,20) = RefDate";


                                    strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery +
                                    " ) LT  WHERE CAST(CONVERT(CHAR(19), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', LOGDATETIME) /" + LogInterval.ToString() + ") *" + LogInterval.ToString() + ",'" + strFromDateTime + "')";
                                }
                            }
                        }
                        else if ((LogIntervalType == "S" && LogInterval != 0 && LogInterval <= 60) && ((string)Source_DT.Rows[0]["CustomQuery"]) == string.Empty && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "WCC" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCS" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSA" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSE")
                        {

                            // Buckets of LogInterval seconds. The outer filter anchors at the
                            // start text cut to 16 characters plus ':00', which is the start of
                            // its minute when the text begins with a date-and-minute part of that
                            // length.
                            strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                    "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm:ss' ) LogDateTime,FORMAT ( DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', CONVERT(CHAR(19), LogDateTime,20)) /" + LogInterval.ToString() + "  ) * " + LogInterval.ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm:ss' ) As RefDate ") + " ) LT WHERE CONVERT(CHAR(19), LogDateTime,20) = RefDate";


                            strQuery = "SELECT * FROM ( " +
                            System.Environment.NewLine + strQuery +
                            " ) LT  WHERE LOGDATETIME = DATEADD(SECOND,(DATEDIFF(SECOND, CONVERT(CHAR(16), '" + strFromDateTime + "',20) + ':00', LOGDATETIME) /" + LogInterval.ToString() + ") * " + LogInterval.ToString() + ",CONVERT(CHAR(16),'" + strFromDateTime + "',20) + ':00')";
                        }
                        else if ((LogIntervalType == "M" && (string)Source_DT.Rows[0]["LogInterval"] == "S") && (LogInterval != 0 && LogInterval <= 60) && ((string)Source_DT.Rows[0]["CustomQuery"]) == string.Empty && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "WCC" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCS" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSA" && Source_DT.Rows[0]["TableType"].ToString().ToUpper() != "PCSE")
                        {
                            // Minute-level RefDate match for one-minute requests on
                            // seconds-logging sources, followed by the seconds-bucket check on the
                            // minute-truncated time.
                            strQuery = "SELECT * FROM ( " +
                                    System.Environment.NewLine + strQuery.Replace("SELECT LogDateTime",
                                    "SELECT FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) LogDateTime,FORMAT ( DATEADD(MINUTE,(DATEDIFF(MINUTE, '" + strFromDateTime + "', CONVERT(CHAR(16), LogDateTime,20)) /" + (LogInterval / 60).ToString() + "  ) * " + (LogInterval / 60).ToString() + ",'" + strFromDateTime + "'), 'yyyy-MM-dd HH:mm' ) As RefDate ") + " ) LT   WHERE CONVERT(CHAR(16), LogDateTime,20) = RefDate";
                            // R exists only in the output of the column-table and pivot builders,
                            // whose types 'C' and 'R' are compared case-sensitively here; only
                            // those get the first-row-per-minute condition.
                            if (Source_DT.Rows[0]["TableType"].ToString() == "R" || Source_DT.Rows[0]["TableType"].ToString() == "C")
                                strQuery = strQuery + " And R=1";

                            strQuery = "SELECT * FROM ( " +
                            System.Environment.NewLine + strQuery +
                            " ) LT   WHERE CAST(CONVERT(CHAR(16), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" + strFromDateTime + "', LOGDATETIME) /" + LogInterval.ToString() + ") *" + LogInterval.ToString() + ",'" + strFromDateTime + "' ) ";
                        }
                    }

                    // PollSimilarDB 0 repeats the query against every other ONLINE database on the
                    // server that has a dbo table with the source's DataTable name, joined by
                    // UNION ALL. The source's own SourceDataBase is skipped because the base query
                    // already reads it.
                    strTempString = string.Empty;
                    if (Convert.ToInt32(Source_DT.Rows[0]["PollSimilarDB"].ToString()) == 0)
                    {
                        strTempString = "SELECT name FROM   sys.databases WHERE  CASE WHEN state_desc = 'ONLINE' \r\n                        " +
                        "THEN OBJECT_ID(QUOTENAME(name) + '.[dbo].[" + Source_DT.Rows[0]["DataTable"]?.ToString() + "]', 'U') END IS NOT NULL";
                        mydt = clsSQL.SQL_DataTable(strCon, strTempString, ref exception);
                        strTempString = string.Empty;
                        if (mydt != null && mydt.Rows.Count > 0)
                        {
                            for (int nDbIndex = 0; nDbIndex < mydt.Rows.Count; nDbIndex++)
                            {
                                if (mydt.Rows[nDbIndex]["name"].ToString() == Source_DT.Rows[0]["SourceDataBase"].ToString())
                                    continue;
                                // Example: DataTable Log and another database Db2. The name Log
                                // inside '[Log]' becomes '[[Db2].dbo.[Log]]', and collapsing the
                                // doubled brackets gives '[Db2].dbo.[Log]'. Replace changes every
                                // occurrence of the table name in the query text.
                                strTempString1 = "[" + mydt.Rows[nDbIndex]["name"]?.ToString() + "].dbo.[" + Source_DT.Rows[0]["DataTable"]?.ToString() + "]";
                                if (strTempString != string.Empty) strTempString = strTempString + " UNION ALL " + System.Environment.NewLine;
                                strTempString = strTempString + strQuery.Replace(Source_DT.Rows[0]["DataTable"].ToString(), strTempString1);
                                strTempString = strTempString.Replace("[[", "[");
                                strTempString = strTempString.Replace("]]", "]");
                            }
                        }
                    }
                    if (strTempString != string.Empty)
                        strQuery = strQuery + System.Environment.NewLine + " UNION ALL " + strTempString;
                    // Builder queries are sorted by LogDateTime. Custom queries with a DateTimeCol
                    // are wrapped and sorted by that column unless they already contain ORDER BY.
                    // PCS queries get no ordering here. An ORDER BY placed after UNION ALL sorts
                    // the combined rows.
                    if ((!string.IsNullOrEmpty(Source_DT.Rows[0]["DateTimeCol"].ToString()) && string.IsNullOrEmpty(Source_DT.Rows[0]["CustomQuery"].ToString())) && !Source_DT.Rows[0]["TableType"].ToString().Contains("PCS"))
                    {
                        strQuery = strQuery + " Order By LogDateTime";
                    }
                    else
                    {
                        if (!string.IsNullOrEmpty(Source_DT.Rows[0]["DateTimeCol"].ToString()) && !string.IsNullOrEmpty(Source_DT.Rows[0]["CustomQuery"].ToString()))
                        {
                            if (!strQuery.ToUpper().Contains("ORDER BY"))
                            {
                                strQuery = "SELECT * FROM (" + System.Environment.NewLine + strQuery +
                                System.Environment.NewLine + " ) MT";
                                strQuery = strQuery + " ORDER BY " + Source_DT.Rows[0]["DateTimeCol"].ToString();
                            }
                        }
                    }
                    // PCS queries hold one EXEC per tag and therefore return one table per tag.
                    // MergeDataTables_PCS joins them on time into a single table with one column
                    // per tag, and TimeStamp is renamed so later steps find LogDateTime.
                    if (Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "PCS")
                    {
                        MyTempDataSet = clsSQL.SQL_DataSet(strCon, strQuery, ref exception);
                        if (MyTempDataSet != null && MyTempDataSet.Tables.Count > 0)
                        {
                            dt = MergeDataTables_PCS(MyTempDataSet, out exception);
                            dt.Columns["TimeStamp"].ColumnName = "LogDateTime";
                            dt.AcceptChanges();

                            if (MyTempDataSet != null)
                            {
                                MyTempDataSet.Dispose();
                                MyTempDataSet = null;
                            }

                            Functions.WriteErrorLogFile("Report Processing", string.Empty + " Merging Data Tables Of PCS Source Completed", ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                    else
                    {
                        // Every other type returns a single table; an error is logged together
                        // with the full query text.
                        dt = clsSQL.SQL_DataTable(strCon, strQuery, ref exception);
                        if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@SQL_DataTable", exception.Message + " For SourceId:-" + SourceId + " Query:" + strQuery.ToString(), ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    }

                    // Post-processing runs only when rows came back; an empty table is returned as
                    // it is.
                    if (dt != null && dt.Rows.Count > 0)
                    {
                        // The second custom-query segment runs on the same connection and is
                        // merged in, adding any columns the main result lacks
                        // (MissingSchemaAction.Add).
                        if ((Source_DT.Rows[0]["CustomQuery"].ToString().Split(';').Length > 1))
                        {
                            if (Source_DT.Rows[0]["CustomQuery"].ToString().Split(';')[1] != string.Empty)
                            {
                                strQuery = CustomQuery(Source_DT.Rows[0]["CustomQuery"].ToString().Split(';')[1], entityData, out exception);
                                if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@CustomQuery", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                dtChild = clsSQL.SQL_DataTable(strCon, strQuery, ref exception);
                                if (exception != null) Functions.WriteErrorLogFile("GetSourceDataTable@SQL_DataTable", exception.Message + " For SourceId:-" + SourceId + " Query:" + strQuery.ToString(), ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                            }
                            if (dtChild != null && dtChild.Rows.Count > 0)
                                dt.Merge(dtChild, false, MissingSchemaAction.Add);
                        }

                        // Batch reports on WCC sources with an interval above 1 second get the
                        // batch's final sample appended. This runs before the WCC renaming below,
                        // while dt still has the raw TimeStamp column names that the appended rows
                        // also carry.
                        if (Report_DS?.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportType"].ToString() == Peltetra_Enum.Report_Type.Batch && Source_DT.Rows[0]["TableType"].ToString().ToUpper() == "WCC" && LogInterval > 1)
                        {
                            dt = AppendBatchLastRecord(dt, strQuery, strCon, out exception);
                        }

                        // PCS-family results lose their Id column. When LogDateTime arrived as a
                        // double, meaning an OLE Automation date, it is rebuilt as a DateTime
                        // column placed first.
                        if (Source_DT.Rows[0]["TableType"].ToString() == "PCS" || Source_DT.Rows[0]["TableType"].ToString() == "PCSA"
                            || Source_DT.Rows[0]["TableType"].ToString() == "PCSE")
                        {

                            try
                            {
                                if (dt != null && dt.Rows.Count > 0)
                                {
                                    if (dt.Columns.Contains("Id"))
                                    {
                                        dt.Columns.Remove("Id");
                                    }


                                    if (dt.Columns.Contains("LogDateTime"))
                                    {

                                        // The conversion goes through a temporary LogDT column
                                        // because a DataColumn's type cannot be changed once it
                                        // holds rows.
                                        if (dt.Columns["LogDateTime"].DataType == typeof(double))
                                        {

                                            dt.Columns["LogDateTime"].ColumnName = "LogDT";
                                            dt.Columns.Add("LogDateTime", typeof(DateTime));
                                            foreach (DataRow drVal in dt.AsEnumerable())
                                            {
                                                drVal["LogDateTime"] = ToDateTime(drVal["LogDT"]);
                                            }

                                            dt.Columns.Remove("LogDT");
                                            dt.Columns["LogDateTime"].SetOrdinal(0);
                                            dt.AcceptChanges();

                                        }
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                Functions.WriteErrorLogFile("GetSourceDataTable@ADDTIMEOFFSETFORPCSSOURCE", "CONVERT COLUMN VALUE DOUBLE TO DATETIME FOR PCS" + strQuery.ToString() + " :" + ex.Message.ToString(), ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                            }

                            if (Source_DT != null && Source_DT.Rows.Count > 0)
                            {
                                try
                                {

                                    // For non-PCS sources whose SourceFilter contains '%START
                                    // BATCH%', the first row's Text5 has the ': Start batch' text
                                    // removed.
                                    if ((Source_DT.Rows[0]["TableType"].ToString() != "PCS") && (Source_DT.Rows[0]["SourceFilter"].ToString().Trim() != string.Empty) && Source_DT.Rows[0]["SourceFilter"].ToString().ToUpper().Contains("%START BATCH%"))
                                    {
                                        if (dt != null && dt.Rows.Count > 0)
                                        {
                                            dt.Rows[0]["Text5"] = dt.Rows[0]["Text5"].ToString().Replace(": Start batch", string.Empty);
                                            dt.AcceptChanges();
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    Functions.WriteErrorLogFile("GetSourceDataTable@REPLACESEQUENCEOPERATOR", ex.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                }

                                try
                                {
                                    // The configuration where clause is applied in memory.
                                    // Brackets are stripped from the clause and the tag columns
                                    // get a TId_ prefix so that DataTable.Select can evaluate it.
                                    // If no row matches, dt becomes null. Renaming with 'A'
                                    // afterwards restores bracketed names: '[12]' becomes 'TId_12'
                                    // and then '[12]' again.
                                    strQuery = SQLWhereCaluse(Source_DT, out exception);

                                    if (strQuery != string.Empty)
                                    {
                                        dt = Rename_DataTable_ColumnName(dt, "T");
                                        if (this.drRows != null) this.drRows = null;
                                        strQuery = strQuery.Replace("[", "").Replace("]", "");
                                        this.drRows = dt.Select(strQuery);
                                        if (this.drRows != null && this.drRows.Length > 0)
                                        {
                                            dt = this.drRows.CopyToDataTable();
                                            this.drRows = null;
                                        }
                                        else
                                        {
                                            dt = null;
                                        }

                                    }
                                }
                                catch (Exception ex)
                                {
                                    Functions.WriteErrorLogFile("GetSourceDataTable@SourceData", ex.Message.ToString() + " ADD TABLE WHERE CLAUSE FOR PCS :- " + strQuery.ToString(), ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                }

                                if (dt != null && dt.Columns.Count > 0)
                                {
                                    dt = Rename_DataTable_ColumnName(dt, "A");
                                    dt.AcceptChanges();
                                }
                            }
                        }
                        // WCC rows arrive in long form (TimeStamp, a value column, ValueID). After
                        // renaming to LogDateTime, TagValue and TagId, Pivot turns them into one
                        // column per TagId. The offset is negated, so TimeOffset 330 becomes -330.
                        // A renaming error is logged and the pivot still runs.
                        if (Source_DT.Rows[0]["TableType"].ToString() == "WCC")
                        {
                            if (dt != null)
                            {
                                try
                                {
                                    dt.Columns["TimeStamp"].ColumnName = "LogDateTime";
                                    if (dt.Columns.Contains("VariantValue"))
                                        dt.Columns["VariantValue"].ColumnName = "TagValue";
                                    else if (dt.Columns.Contains("RealValue"))
                                        dt.Columns["RealValue"].ColumnName = "TagValue";
                                    dt.Columns["ValueID"].ColumnName = "TagId";
                                }
                                catch (Exception ex)
                                {
                                    Functions.WriteErrorLogFile("GetSourceDataTable@PIVOTINGDATATABLEFORWINCC", ex.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                }

                                dt.AcceptChanges();

                                nCount = 0 - Convert.ToInt32(Source_DT.Rows[0]["TimeOffset"].ToString());
                                clsPivot = new Pivot(dt, nCount, ref exception);
                                dt = clsPivot.PivotData("LogDateTime", "TagValue", "TagId");
                                exception = clsPivot._FuncEx;
                            }
                        }
                        // Sorts by DateTimeCol when that column is among those whose first-row
                        // value parses as a date; the loop stops at the first match.
                        try
                        {
                            if (dt != null && dt.Rows.Count > 0)
                            {
                                for (int ir = 0; ir < dt.Columns.Count - 1; ir++)
                                {
                                    if (Is_Date(dt.Rows[0][ir].ToString()))
                                    {
                                        if (Source_DT.Rows[0]["DateTimeCol"].ToString() == dt.Columns[ir].ColumnName.ToString())
                                        {
                                            dtv = new DataView(dt);
                                            dtv.Sort = dt.Columns[ir].ToString();
                                            dt = dtv.ToTable();
                                            break;
                                        }
                                    }
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            Functions.WriteErrorLogFile("GetSourceDataTable@SORTINGDATATABLE", ex.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                    }
                }
                else
                    Functions.WriteErrorLogFile("GetSqlconnectionString@GetSQLiteDataTable", "Source Data Not Found!", ref exception, strErrorFileName, string.Empty, "clsCreateReport");
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return dt;
        }

        /// <summary>
        /// Column 0, the time column, is never renamed. 'T' strips brackets and adds the TId_
        /// prefix; 'A' turns the prefix back into '[' and appends ']'. Renaming errors are ignored,
        /// and the finally block returns a copy of dt, so the caller always gets a new table.
        /// </summary>
        private DataTable Rename_DataTable_ColumnName(DataTable dt, string strRenameType)
        {
            DataTable dt1 = null;
            dt1 = null;
            try
            {
                if (strRenameType == "T")
                {
                    for (int ir = 1; ir <= dt.Columns.Count - 1; ir++)
                        dt.Columns[ir].ColumnName = "TId_" + dt.Columns[ir].ColumnName.Replace("[", string.Empty).Replace("]", string.Empty).ToString();
                }
                else if (strRenameType == "A")
                {
                    for (int ir = 1; ir <= dt.Columns.Count - 1; ir++)
                        dt.Columns[ir].ColumnName = dt.Columns[ir].ColumnName.Replace("TId_", "[") + "]".ToString();
                }
            }
            catch (Exception)
            {
            }
            finally
            {

                dt1 = dt.Copy();
            }
            return dt1;
        }

        /// <summary>
        /// Text that parses as a double is read as an OLE Automation date: days counted from the
        /// base date in the code, with the fraction as part of a day, so 1.5 gives noon of the day
        /// after the base. Anything else goes through Convert.ToDateTime.
        /// </summary>
        DateTime ToDateTime(object timestamp)
        {
            double OADate;

            if (double.TryParse(Convert.ToString(timestamp), out OADate))
            {
                return new DateTime(1899, 12, 30).AddDays(OADate);
            }
            else
            {
                return Convert.ToDateTime(timestamp);
            }
        }

        /// <summary>
        /// Merge Each Columns into Single datatable
        /// </summary>
        private DataTable MergeDataTables_PCS(DataSet SourceDS, out Exception exception)
        {
            DataTable dtCurrent = null;
            exception = null;
            DataRow dr = null;
            long nTagId = 0;
            DataTable dr1 = new DataTable();
            DataTable dtTemp = null;
            string[] columns = new string[2];

            try
            {
                for (int i = 0; i < SourceDS.Tables.Count; i++)
                {
                    nTagId = 0;
                    dr = MyTempDataTable.Select("TagPath='" + SourceDS.Tables[i].Rows[0]["TagName"].ToString().Replace("SYSTEMARCHIVE\\", string.Empty).Replace("SystemArchive\\", string.Empty) + "'").FirstOrDefault();
                    if (dr != null)
                    {
                        nTagId = Convert.ToInt64(dr["TagConfigId"]);
                    }

                    if (SourceDS.Tables[i].Columns.Contains("Id"))
                    {
                        SourceDS.Tables[i].Columns.Remove("Id");
                    }

                    if (i == 0)
                    {
                        dr1 = CreateRequireDataTable(SourceDS.Tables[i], 0, nTagId);
                        dtCurrent = dr1.Copy();

                        columns[0] = "Timestamp";
                        columns[1] = "[" + nTagId + "]";
                        dtCurrent = dr1.Copy();
                        columns[0] = "Timestamp";
                        columns[1] = "[" + nTagId + "]";
                    }
                    else
                    {
                        SourceDS.Tables[i].Columns["ValueFloat"].ColumnName = "[" + nTagId + "]";


                        // columns lists the names kept from the join: Timestamp plus one '[id]'
                        // per table, growing by one entry per table.
                        Array.Resize(ref columns, i + 2);
                        columns[i + 1] = "[" + nTagId + "]";

                        if (dtTemp != null)
                        {
                            dtTemp.Dispose();
                        }
                        // dtTemp starts as an empty clone of the current result, receives the new
                        // tag's column and the joined rows, and then replaces dtCurrent.
                        dtTemp = dtCurrent.Clone();

                        try
                        {
                            var list1 = dtCurrent.Columns.Cast<DataColumn>()
                                        .Where(dc => columns.Contains(dc.ColumnName))
                                        .ToList();

                            var found = list1.Select(dc => dc.ColumnName)
                                        .ToList();

                            // toadd holds the new table's columns that appear in columns but not
                            // yet in the base, normally just its '[id]' column. dblValue supplies
                            // '0' for each of them when a timestamp has no match.
                            var toadd = SourceDS.Tables[i].Columns.Cast<DataColumn>()
                                        .Where(dc => columns.Contains(dc.ColumnName) && !found.Contains(dc.ColumnName))
                                        .ToList();

                            string[] dblValue = new string[toadd.Count()];
                            for (int ds = 0; ds < toadd.Count(); ds++)
                            {
                                dblValue[ds] = "0";
                            }

                            var newfoundnames = toadd.Select(dc => dc.ColumnName).ToList();

                            // Left outer join on Timestamp: the output keeps the base's timestamps
                            // and repeats a base row for each matching timestamp. Example: base
                            // rows (t1, 1) and (t2, 2) joined with a second tag's (t1, 5) give
                            // (t1, 1, 5) and (t2, 2, '0').
                            var rowsToAdd = dtCurrent.AsEnumerable()
                                  .GroupJoin(SourceDS.Tables[i].AsEnumerable(),
                                             rowLeft => rowLeft.Field<object>("Timestamp"),
                                             rowRight => rowRight.Field<object>("Timestamp"),
                                             (rowLeft, gj) => new { rowLeft, gj })
                                  .SelectMany(joined => joined.gj.DefaultIfEmpty(),
                                              (joined, subRight) => (from c1 in found select joined.rowLeft[c1])
                                              .Concat(subRight == null
                                                  ? (IEnumerable<object>)dblValue
                                                  : from c2 in newfoundnames select subRight[c2])
                                              .ToArray()
                                  );

                            foreach (var dc in toadd)
                            {
                                dtTemp.Columns.Add(dc.ColumnName, dc.DataType);
                            }

                            // BeginLoadData suspends notifications, index upkeep and constraints
                            // while the rows are added, and EndLoadData restores them.
                            dtTemp.BeginLoadData();
                            foreach (var row in rowsToAdd)
                            {
                                dtTemp.Rows.Add(row);
                            }
                            dtTemp.EndLoadData();

                            dtCurrent = dtTemp.Copy();
                        }
                        catch (Exception ex)
                        {
                            exception = ex;
                            return dtCurrent;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                exception = ex;
                return dtCurrent;
            }

            return dtCurrent;
        }

        /// <summary>
        /// Prepares the first PCS table as the merge base. It removes the string value, quality,
        /// unit, flags and name columns (each must exist, or Remove throws) and renames ValueFloat
        /// to '[id]'. The table is changed in place and returned. A TagIndex above 0 would also
        /// rename Timestamp, but MergeDataTables_PCS passes 0.
        /// </summary>
        private DataTable CreateRequireDataTable(DataTable Tag_DT, int TagIndex, long TagConfigId)
        {
            Tag_DT.Columns.Remove("StringValue");
            Tag_DT.Columns.Remove("Quality");
            Tag_DT.Columns.Remove("Unit");
            Tag_DT.Columns.Remove("Flags");
            Tag_DT.Columns.Remove("TagName");
            Tag_DT.Columns["ValueFloat"].ColumnName = "[" + TagConfigId.ToString() + "]";

            if (TagIndex > 0)
            {
                Tag_DT.Columns["Timestamp"].ColumnName = "Timestamp_" + TagConfigId.ToString();
            }

            return Tag_DT;
        }

        /// <summary>
        /// True when DateTime.TryParse accepts the text under the current culture;
        /// GetSourceDataTable uses it to find the date column before sorting.
        /// </summary>
        public bool Is_Date(string strDate)
        {
            bool Isn = false;
            DateTime value;
            try
            {
                Isn = DateTime.TryParse(strDate, out value);
                if (Isn)
                    return true;
                else
                    return false;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Query for tables with one column per tag. Each TagPath is listed once as '[path] AS
        /// [path]', and the DateTimeCol tag is shifted by TimeOffSet minutes. The inner query reads
        /// the table with NoLock and adds the configuration where clause only when all tag rows
        /// share one TableId, plus SourceFilter after its placeholders are replaced. The middle
        /// layer limits the shifted time to the report window. The outer layer numbers rows within
        /// each minute as R for interval alignment.
        /// </summary>
        private string ColumnTableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            string strColumns = string.Empty;
            strQuery = string.Empty;
            try
            {
                for (intIndexLoop = 0; intIndexLoop < Source_DT?.Rows.Count; intIndexLoop++)
                {
                    if (strColumns != string.Empty)
                        strColumns = strColumns + ",";
                    // When a column is already listed, the comma just added is trimmed off instead
                    // of repeating the column.
                    if (Source_DT.Rows[intIndexLoop]["TagPath"].ToString() == Source_DT.Rows[intIndexLoop]["DateTimeCol"].ToString())
                    {
                        if (!strColumns.Contains("[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]"))
                            strColumns = strColumns + " DateAdd(n, " + Source_DT.Rows[intIndexLoop]["TimeOffSet"].ToString() + ",[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]) as [" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]";
                        else
                            strColumns = strColumns.TrimEnd(',');
                    }

                    else
                    {
                        if (!strColumns.Contains("[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]"))
                            strColumns = strColumns + "[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "] AS [" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]";
                        else
                            strColumns = strColumns.TrimEnd(',');
                    }

                }
                strQuery = "SELECT DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + ",[LogDateTime]) as LogDateTime, " + strColumns + " FROM (";
                if (!DalroVex.ContainsSpecialChars(Source_DT?.Rows[0]["DateTimeCol"].ToString()))
                    strQuery = strQuery + "SELECT [" + Source_DT?.Rows[0]["DateTimeCol"].ToString() + "] as LogDateTime," + strColumns;
                else
                    strQuery = strQuery + "SELECT " + Source_DT?.Rows[0]["DateTimeCol"].ToString() + " as LogDateTime," + strColumns;
                strQuery = strQuery + " FROM [" + Source_DT?.Rows[0]["DataTable"].ToString() + "](NoLock)";
                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    if (Source_DT.DefaultView.ToTable(true, "TableId").Rows.Count == 1)
                        strQuery = strQuery + SQLWhereCaluse(Source_DT, out exception);
                    if (exception != null) Functions.WriteErrorLogFile("ColumnTableSQlQuery@SQLWhereCaluse", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    if ((Source_DT.Rows[0]["SourceFilter"].ToString() ?? "") != string.Empty)
                        strQuery = strQuery + CustomQuery(Source_DT.Rows[0]["SourceFilter"].ToString(), entityData, out exception);
                    if (exception != null) Functions.WriteErrorLogFile("ColumnTableSQlQuery@CustomQuery", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                }
                strQuery = strQuery + " )DT";
                FetchFromAndToDateTime(out strFromDateTime, out strToDateTime, out exception);
                // With TimeOffSet 330 the stored time plus 330 minutes is tested against the
                // window, matching the shifted LogDateTime the outer select returns.
                strQuery = strQuery + " WHERE (DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + ",[LogDateTime])  BETWEEN '" + strFromDateTime + "' AND '" + strToDateTime + "')";
                if (exception != null) Functions.WriteErrorLogFile("ColumnTableSQlQuery@GetDateControlValue", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                strQuery = "SELECT LogDateTime," + strColumns + ", ROW_NUMBER() OVER (PARTITION BY FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) ORDER BY LogDateTime) AS R FROM( " + strQuery + ") A";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Query for tables holding one row per tag and time, with Tag and Value columns. Each
        /// distinct TagPath becomes an entry in the Tag IN list and a pivot column aliased by its
        /// TagConfigId. Rows are limited to a one-minute timestep and the report window, then
        /// pivoted with Max(Value).
        /// </summary>
        private string FactoryTalkScadaSQlQuery(DataTable Source_DT, out Exception exception)
        {
            exception = null;
            string strColumns = string.Empty;
            string strColumn_Maxs = string.Empty;
            string strTagNames = string.Empty;
            strQuery = string.Empty;
            try
            {
                for (intIndexLoop = 0; intIndexLoop < Source_DT?.Rows.Count; intIndexLoop++)
                {
                    if (Source_DT.Rows[intIndexLoop]["TagPath"].ToString() != Source_DT.Rows[intIndexLoop]["DateTimeCol"].ToString())
                    {
                        if (!strColumns.Contains("[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]"))
                        {
                            if (strColumns != string.Empty)
                                strColumns = strColumns + ",";
                            strColumns = strColumns + "[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "] AS [" + Source_DT.Rows[intIndexLoop]["TagConfigId"].ToString() + "]";

                            if (strTagNames != string.Empty)
                                strTagNames = strTagNames + ",";
                            strTagNames = strTagNames + "'" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "'";
                        }
                        if (!strColumn_Maxs.Contains("[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]"))
                        {
                            if (strColumn_Maxs != string.Empty)
                                strColumn_Maxs = strColumn_Maxs + ",";
                            strColumn_Maxs = strColumn_Maxs + "[" + Source_DT.Rows[intIndexLoop]["TagPath"].ToString() + "]";
                        }
                    }
                }
                // When DateTimeCol is an expression rather than a plain name, a positive
                // TimeOffSet is subtracted and any other value is added as its absolute value. A
                // plain column is selected without an offset.
                if (DalroVex.ContainsSpecialChars(Source_DT.Rows[0]["DateTimeCol"].ToString()))
                {
                    if ((Int64)Source_DT?.Rows[0]["TimeOffSet"] > 0)
                        strQuery = "SELECT DateAdd(n, -" + Source_DT?.Rows[0]["TimeOffSet"].ToString() + "," + Source_DT.Rows[0]["DateTimeCol"].ToString() + ") AS LogDateTime";
                    else
                        strQuery = "SELECT DateAdd(n, " + Math.Abs(Convert.ToDecimal(Source_DT?.Rows[0]["TimeOffSet"])).ToString() + "," + Source_DT.Rows[0]["DateTimeCol"].ToString() + ") AS LogDateTime";
                }
                else
                    strQuery = "SELECT [" + Source_DT.Rows[0]["DateTimeCol"].ToString() + "] AS LogDateTime";
                strQuery = strQuery + ",Tag,Value FROM " + Source_DT.Rows[0]["DataTable"].ToString() + " WHERE Tag IN (" + strTagNames.ToString() + ") ";
                // Window: batch start and end for batch reports. Otherwise shift start and end
                // when the filter table has a non-empty ShiftId row, or From/To with both bounds
                // shifted by TimeOffSet minutes when there is no ShiftId row.
                if (Report_DS?.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportType"].ToString() == Peltetra_Enum.Report_Type.Batch)
                    strQuery = strQuery + " AND (" + Source_DT.Rows[0]["DateTimeCol"].ToString() + "  BETWEEN '" + GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString(), out exception) + "' AND '" + GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString(), out exception) + "')";
                else
                {
                    if (dr != null) dr = null;
                    dr = Report_DS.Tables[Peltetra_Enum.Report_Table.Report_Filter_Params.ToString()].Select("name='" + Peltetra_Enum.Report_Parameters.ShiftId.ToString() + "'").FirstOrDefault();
                    if (dr != null)
                    {
                        if ((dr["value"].ToString() ?? "") != string.Empty)
                            strQuery = strQuery + " AND (DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + "," + Source_DT.Rows[0]["DateTimeCol"].ToString() + ")  BETWEEN '" + GetDateControlValue(Peltetra_Enum.Report_Parameters.ShiftStartDateTime.ToString(), out exception) + "' AND '" + GetDateControlValue(Peltetra_Enum.Report_Parameters.ShiftEndDateTime.ToString(), out exception) + "')";
                    }
                    else
                        strQuery = strQuery + " AND (" + Source_DT.Rows[0]["DateTimeCol"].ToString() + "  BETWEEN DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + ",'" + GetDateControlValue(Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), out exception) + "') AND DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + ",'" + GetDateControlValue(Peltetra_Enum.Report_Parameters.ToDateTime.ToString(), out exception) + "'))";
                }
                if (exception != null) Functions.WriteErrorLogFile("FactoryTalkScadaSQlQuery@GetDateControlValue", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                strQuery = strQuery + " AND timestep = CAST('00:01:00' as time(0))";
                // The PIVOT output has one row per LogDateTime and one column per tag, named by
                // TagConfigId through strColumns.
                strQuery = "SELECT LogDateTime, " + strColumns + " FROM (" + strQuery + System.Environment.NewLine + ") MT PIVOT (Max(Value) FOR Tag IN (" + strColumn_Maxs + "))  As PVT";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Query for tables storing (time, tag id, value) rows. Distinct TagIds become IN-list
        /// entries and pivot columns aliased by TagConfigId, with ']' inside an id doubled so the
        /// bracketed name stays valid. The main, string and digital tables are combined with UNION
        /// ALL under the same where clause. The result is shifted by TimeOffSet, limited to the
        /// window and pivoted with Max(TagValue). Report_Filter_Params_DT is refreshed first
        /// because SQLWhereCaluse reads it.
        /// </summary>
        private string PivotTableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            string strColumn_Maxs = string.Empty;
            string strTagNames = string.Empty;
            string strColumns = string.Empty;
            strQuery = string.Empty;
            DataTable dtSource = new DataTable();
            try
            {
                Report_Filter_Params_DT = DalroVex.ToDataTable<FormFields>(entityData);
                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    if (dtSource != null) dtSource = null;
                    dtSource = Source_DT.DefaultView.ToTable(true, "TableId");
                    if (dtSource.Rows.Count == 1)
                        strWhereClause = SQLWhereCaluse(Source_DT, out exception);
                    if (dtSource != null) dtSource = null;
                    try
                    {
                        // The first SourceFilter segment, with placeholders filled, extends the
                        // where clause used by every union part. An error here is kept in
                        // exception and building continues.
                        if ((Source_DT.Rows[0]["SourceFilter"].ToString() ?? "") != string.Empty && Source_DT.Rows[0]["SourceFilter"].ToString().Split(';')[0] != string.Empty)
                            strWhereClause = strWhereClause + " " + CustomQuery(MyTempDataTable.Rows[0]["SourceFilter"].ToString().Split(';')[0], entityData, out exception);
                    }
                    catch (Exception ex)
                    {
                        exception = ex;
                    }
                    for (int ir = 0; ir < Source_DT.Rows.Count; ir++)
                    {
                        // The list is tested with commas added on both sides, so tag '1' is not
                        // mistaken for part of '12'.
                        if (!("," + strTagNames + ",").Contains(",'" + Source_DT.Rows[ir]["TagId"]?.ToString() + "',"))
                        {
                            if (strTagNames != string.Empty)
                                strTagNames = strTagNames + ",";
                            strTagNames = strTagNames + "'" + Source_DT.Rows[ir]["TagId"]?.ToString() + "'";
                            if (strColumns != string.Empty)
                                strColumns = strColumns + ",";
                            strColumns = strColumns + "[" + Source_DT.Rows[ir]["TagId"].ToString().Replace("]", "]]") + "] As [" + Source_DT.Rows[ir]["TagConfigId"]?.ToString() + "]";
                        }
                        if (!("," + strColumn_Maxs + ",").Contains(",[" + Source_DT.Rows[ir]["TagId"].ToString().Replace("]", "]]") + "],"))
                        {
                            if (strColumn_Maxs != string.Empty)
                                strColumn_Maxs = strColumn_Maxs + ",";
                            strColumn_Maxs = strColumn_Maxs + "[" + Source_DT.Rows[ir]["TagId"].ToString().Replace("]", "]]") + "]";
                        }
                    }
                }
                if (DalroVex.ContainsSpecialChars(Source_DT.Rows[0]["DateTimeCol"].ToString()))
                    strQuery = strQuery + "Select " + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + " As LogDateTime";
                else
                    strQuery = strQuery + "Select [" + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + "] As LogDateTime";
                strQuery = strQuery + ",[" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "]";
                // When a string table exists, values are cast to nvarchar(MAX) so the numeric and
                // string parts of the union share one value type.
                if ((Source_DT.Rows[0]["StringDataTable"]?.ToString() ?? "") != string.Empty)
                    strQuery = strQuery + ",Cast([" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "] As nvarchar(MAX)) As [" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "]";
                else
                    strQuery = strQuery + ",[" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "]";
                strDataTableQuery = strQuery + " FROM [" + Source_DT.Rows[0]["DataTable"]?.ToString() + "](nolock) ";
                strDataTableQuery = strDataTableQuery + " WHERE [" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] In (" + strTagNames + ")";
                strDataTableQuery = strDataTableQuery + " " + strWhereClause;
                strStringDataTableQuery = string.Empty;
                if ((Source_DT.Rows[0]["StringDataTable"]?.ToString() ?? "") != string.Empty)
                {
                    strStringDataTableQuery = System.Environment.NewLine + "UNION  ALL" + System.Environment.NewLine + strQuery + " FROM [" + Source_DT.Rows[0]["StringDataTable"]?.ToString() + "](nolock) ";
                    strStringDataTableQuery = strStringDataTableQuery + " WHERE [" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] In (" + strTagNames + ")";
                    strStringDataTableQuery = strStringDataTableQuery + " " + strWhereClause;
                }
                strDigitalDataTableQuery = string.Empty;
                if ((Source_DT.Rows[0]["DigitalDataTable"]?.ToString() ?? "") != string.Empty)
                {
                    strDigitalDataTableQuery = System.Environment.NewLine + "UNION  ALL" + System.Environment.NewLine + strQuery + " FROM [" + Source_DT.Rows[0]["DigitalDataTable"]?.ToString() + "](nolock) ";
                    strDigitalDataTableQuery = strDigitalDataTableQuery + " WHERE [" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] In (" + strTagNames + ")";
                    strDigitalDataTableQuery = strDigitalDataTableQuery + " " + strWhereClause;
                }
                strQuery = strDataTableQuery + strStringDataTableQuery + strDigitalDataTableQuery;

                // The wrapper gives every union part the common names LogDateTime, TagId and
                // TagValue that the PIVOT clause refers to.
                strQuery = " Select DateAdd(n, " + Source_DT.Rows[0]["TimeOffSet"].ToString() + ",LogDateTime) As LogDateTime\r\n                     ,[" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] as [TagId]\r\n                     ,[" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "] as TagValue FROM (" + strQuery + ") MT";
                FetchFromAndToDateTime(out strFromDateTime, out strToDateTime, out exception);
                strQuery = strQuery + " WHERE (DateAdd(n, " + Source_DT?.Rows[0]["TimeOffSet"].ToString() + ",[LogDateTime])  BETWEEN '" + strFromDateTime + "' AND '" + strToDateTime + "')";

                // The per-minute row number R is added only for seconds-logging sources on minute
                // requests of at least 60 seconds, the case in which GetSourceDataTable filters on
                // R=1.
                if ((Source_DT.Rows[0]["LogInterval"].ToString() ?? "") == "S" & LogInterval >= 60 & LogIntervalType == "M")
                {
                    strColumns = strColumns + ",ROW_NUMBER() OVER (PARTITION BY FORMAT ( LogDateTime, 'yyyy-MM-dd HH:mm' ) ORDER BY LogDateTime) AS R";
                }

                strQuery = " SELECT LogDateTime," + strColumns + " FROM (" + strQuery + System.Environment.NewLine +
                   ") FT  PIVOT (Max(TagValue) For [TagId] In (" + strColumn_Maxs + "))  As PVT";

                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    try
                    {
                        // Applied only when SourceFilter has a second segment and it is non-empty;
                        // if indexing or replacement fails, the empty catch keeps the pivot query
                        // unwrapped.
                        if ((Source_DT.Rows[0]["SourceFilter"].ToString() ?? "") != string.Empty && Source_DT.Rows[0]["SourceFilter"].ToString().Split(';')[1] != string.Empty)
                            strQuery = " SELECT * FROM ( " + strQuery + "  ) MQ " + CustomQuery(Source_DT.Rows[0]["SourceFilter"].ToString().Split(';')[1], entityData, out exception);
                    }
                    catch
                    {

                    }
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            finally
            {
                if (dtSource != null) dtSource.Dispose();
            }
            return strQuery;
        }

        /// <summary>
        /// Query returning the rows of the selected batch. Columns come from TagValueCol, or
        /// TagPath when that is empty, and the DateTimeCol tag is shifted by TimeOffSet. The
        /// configuration where clause is added when all rows share one TableId, and SourceFilter is
        /// appended as raw text without placeholder replacement.
        /// </summary>
        private string BatchDataTableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            int i = 0;
            string strColumns = string.Empty;
            strQuery = string.Empty;
            DataTable dtSource = new DataTable();
            try
            {
                Report_Filter_Params_DT = DalroVex.ToDataTable<FormFields>(entityData);
                for (intIndexLoop = 0; intIndexLoop < Source_DT?.Rows.Count; intIndexLoop++)
                {
                    if (strColumns != string.Empty)
                        strColumns = strColumns + ",";
                    if (Source_DT.Rows[intIndexLoop]["TagPath"].ToString() == Source_DT.Rows[intIndexLoop]["DateTimeCol"].ToString())
                        strColumns = strColumns + " DateAdd(n, " + Source_DT.Rows[intIndexLoop]["TimeOffSet"].ToString() + ",[" + Source_DT.Rows[intIndexLoop]["TagPath"] + "]) as [" + Source_DT.Rows[intIndexLoop]["TagPath"] + "]";
                    else
                    {
                        if ((Source_DT.Rows[intIndexLoop]["TagValueCol"].ToString() ?? "") != string.Empty)
                            strColumns = strColumns + Source_DT.Rows[intIndexLoop]["TagValueCol"];
                        else
                            strColumns = strColumns + Source_DT.Rows[intIndexLoop]["TagPath"];
                    }
                }
                strQuery = "Select DateAdd(n, " + Source_DT.Rows[0]["TimeOffSet"].ToString() + ",[LogDateTime]) As LogDateTime, " + strColumns + " FROM (";
                if (!DalroVex.ContainsSpecialChars(Source_DT?.Rows[0]["DateTimeCol"].ToString()))
                    strQuery = strQuery + "Select [" + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + "] As LogDateTime," + strColumns;
                else
                    strQuery = strQuery + "Select " + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + " As LogDateTime," + strColumns;
                strQuery = strQuery + " FROM [" + Source_DT.Rows[0]["DataTable"]?.ToString() + "](NoLock)";
                if (Report_Filter_Params_DT != null && Report_Filter_Params_DT.Rows.Count > 0)
                {
                    // With no TagIdValueCol, rows are matched on TagValueCol against the BatchId
                    // value; otherwise on TagIdValueCol against hdn_BatchId. Quotes in the value
                    // are doubled. A missing parameter row gives index -1, which throws and is
                    // returned as the exception.
                    if (Source_DT?.Rows[0]["TagIdValueCol"].ToString() == string.Empty)
                    {
                        i = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + Peltetra_Enum.Report_Parameters.BatchId.ToString() + "'").FirstOrDefault());
                        strQuery = strQuery + " WHERE [" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "] = '" + Report_Filter_Params_DT.Rows[i]["Value"]?.ToString().Replace("'", "''") + "'";
                    }
                    else
                    {
                        i = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString() + "'").FirstOrDefault());
                        strQuery = strQuery + " WHERE [" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] = '" + Report_Filter_Params_DT.Rows[i]["Value"]?.ToString().Replace("'", "''") + "'";
                    }
                }
                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    if (dtSource != null) dtSource = null;
                    dtSource = Source_DT.DefaultView.ToTable(true, "TableId");
                    if (dtSource.Rows.Count == 1)
                        strQuery = strQuery + " " + SQLWhereCaluse(Source_DT, out exception);
                    if (dtSource != null) dtSource.Dispose();
                    if ((Source_DT.Rows[0]["SourceFilter"].ToString() ?? "") != string.Empty)
                        strQuery = strQuery + " " + Source_DT.Rows[0]["SourceFilter"].ToString();
                }
                strQuery = strQuery + " )DT";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Same column and batch-matching rules as BatchDataTableSQlQuery, but the inner part is
        /// two TOP 1 selects joined by UNION ALL. The first is ordered by DateTimeCol ascending and
        /// the second descending, giving the batch's earliest and latest rows. The outer select
        /// applies TimeOffSet, and the where clause and SourceFilter are appended after the union.
        /// </summary>
        private string BatchTableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            string strColumns = string.Empty;
            int nRows = 0;
            strQuery = string.Empty;
            DataTable dtSource = new DataTable();
            try
            {
                Report_Filter_Params_DT = DalroVex.ToDataTable<FormFields>(entityData);
                for (intIndexLoop = 0; intIndexLoop < Source_DT?.Rows.Count; intIndexLoop++)
                {
                    if (strColumns != string.Empty)
                        strColumns = strColumns + ",";
                    if (Source_DT.Rows[intIndexLoop]["TagPath"].ToString() == Source_DT.Rows[intIndexLoop]["DateTimeCol"].ToString())
                        strColumns = strColumns + " DateAdd(n, " + Source_DT.Rows[intIndexLoop]["TimeOffSet"].ToString() + ",[" + Source_DT.Rows[intIndexLoop]["TagPath"] + "]) as [" + Source_DT.Rows[intIndexLoop]["TagPath"] + "]";
                    else
                    {
                        if ((Source_DT.Rows[intIndexLoop]["TagValueCol"].ToString() ?? "") != string.Empty)
                            strColumns = strColumns + Source_DT.Rows[intIndexLoop]["TagValueCol"];
                        else
                            strColumns = strColumns + Source_DT.Rows[intIndexLoop]["TagPath"];
                    }
                }
                // Pass 0 builds the ascending select and the UNION ALL joint; pass 1 builds the
                // descending select.
                for (int i = 0; i < 2; i++)
                {
                    if (!DalroVex.ContainsSpecialChars(Source_DT?.Rows[0]["DateTimeCol"].ToString()))
                        strQuery = strQuery + "SELECT Top 1 [" + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + "] as LogDateTime," + strColumns;
                    else
                        strQuery = strQuery + "SELECT Top 1 " + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + " as LogDateTime," + strColumns;
                    strQuery = strQuery + " FROM [" + Source_DT.Rows[0]["DataTable"]?.ToString() + "](NoLock)";
                    if (Source_DT?.Rows[0]["TagIdValueCol"].ToString() == string.Empty)
                    {
                        nRows = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + Peltetra_Enum.Report_Parameters.BatchId.ToString() + "'").FirstOrDefault());
                        strQuery = strQuery + " WHERE [" + Source_DT.Rows[0]["TagValueCol"]?.ToString() + "] = '" + Report_Filter_Params_DT.Rows[nRows]["Value"]?.ToString().Replace("'", "''") + "'";
                    }
                    else
                    {
                        nRows = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + Peltetra_Enum.Report_Parameters.hdn_BatchId.ToString() + "'").FirstOrDefault());
                        strQuery = strQuery + " WHERE [" + Source_DT.Rows[0]["TagIdValueCol"]?.ToString() + "] = '" + Report_Filter_Params_DT.Rows[nRows]["Value"]?.ToString().Replace("'", "''") + "'";
                    }

                    if (i == 0)
                    {
                        strQuery = strQuery + " ORDER BY [" + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + "] ASC";
                        strQuery = strQuery + System.Environment.NewLine + " UNION ALL " + System.Environment.NewLine;
                    }
                    else
                        strQuery = strQuery + " ORDER BY [" + Source_DT.Rows[0]["DateTimeCol"]?.ToString() + "] DESC";
                }
                strQuery = "SELECT DateAdd(n, " + Source_DT.Rows[0]["TimeOffSet"].ToString() + ",[LogDateTime]) as LogDateTime, " + strColumns + " FROM (" + strQuery;
                if (Source_DT != null && Source_DT.Rows.Count > 0)
                {
                    if (dtSource != null) dtSource = null;
                    dtSource = Source_DT.DefaultView.ToTable(true, "TableId");
                    if (dtSource.Rows.Count == 1)
                        strQuery = strQuery + " " + SQLWhereCaluse(Source_DT, out exception);
                    if (dtSource != null) dtSource.Dispose();
                    if ((Source_DT.Rows[0]["SourceFilter"].ToString() ?? "") != string.Empty)
                        strQuery = strQuery + " " + Source_DT.Rows[0]["SourceFilter"].ToString();
                }
                strQuery = strQuery + " )DT";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// EXEC of CC_SP_ReadTags with the distinct TagIds joined by ';', the window moved forward
        /// by TimeOffSet minutes, ascending TimeStamp order and TIMESTEP equal to LogInterval. The
        /// comma layout of this text matters, because AppendBatchLastRecord locates parameters by
        /// splitting it on commas.
        /// </summary>
        private string WinCCTableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            string strColumns = string.Empty;

            strQuery = string.Empty;

            try
            {

                for (intIndexLoop = 0; intIndexLoop < Source_DT?.Rows.Count; intIndexLoop++)
                {
                    // The list is tested with ';' added on both sides, so tags 4, 9, 4 give '4;9',
                    // and tag 4 is not found inside 14.
                    if (!(";" + strColumns + ";").Contains(";" + Source_DT.Rows[intIndexLoop]["TagId"].ToString() + ";"))
                    {
                        if (strColumns != string.Empty)
                            strColumns = strColumns + ";";
                        strColumns = strColumns + Source_DT.Rows[intIndexLoop]["TagId"];
                    }
                }
                FetchFromAndToDateTime(out strFromDateTime, out strToDateTime, out exception);
                strFromDateTime = Functions.TranslateDateTime(Convert.ToDateTime(strFromDateTime).AddMinutes(Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())));
                strToDateTime = Functions.TranslateDateTime(Convert.ToDateTime(strToDateTime).AddMinutes(Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())));
                strQuery = strQuery + "EXEC  [CC_SP_ReadTags]\r\n                    @List = N'" + strColumns + "',\r\n                    @TimeBegin = N'" + strFromDateTime + "',\r\n                    @TimeEnd = N'" + strToDateTime + "',\r\n                    @ORDERBYClause = N'TimeStamp ASC',\r\n                    @Timestep = N'TIMESTEP=" + LogInterval.ToString() + ",1',\r\n                    @Aggregationmode = 1;";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Emits one EXEC of [IS].[udsp_getTagTable] per tag row, so the batch returns one result
        /// set per tag for MergeDataTables_PCS. The window is moved back by TimeOffSet minutes, the
        /// opposite direction to the WinCC builder, and formatted by FormatDateTime with 'DTT'.
        /// </summary>
        private string PCS7TableSQlQuery(DataTable Source_DT, out Exception exception)
        {
            exception = null;

            string strColumns = string.Empty;
            strQuery = string.Empty;

            try
            {
                FetchFromAndToDateTime(out strFromDateTime, out strToDateTime, out exception);
                strFromDateTime = Functions.FormatDateTime(Convert.ToDateTime(strFromDateTime).AddMinutes(-Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())), "", "DTT");
                strToDateTime = Functions.FormatDateTime(Convert.ToDateTime(strToDateTime).AddMinutes(-Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())), "", "DTT");
                // The end is extended by one second.
                strToDateTime = Functions.FormatDateTime(Convert.ToDateTime(strToDateTime).AddSeconds(1), "", "DTT");
                for (int ir = 0; ir < Source_DT.Rows.Count; ir++)
                {
                    strColumns = Source_DT.Rows[ir]["TagId"].ToString();

                    strQuery = strQuery + "EXEC [IS].[udsp_getTagTable]\r\n\t\t                           @tagIds =  N'" + strColumns + "',\r\n\t\t                           @TimeBegin = N'" + strFromDateTime + "',\r\n                                   @TimeEnd = N'" + strToDateTime + "';";
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Emits one EXEC of [IS].[udsp_getMessageTable]. SourceFilter becomes the expression
        /// condition with {BatchId} replaced by the BatchId value, quotes doubled. The
        /// BadQualityValue column is passed as the project id, and the window is moved back by
        /// TimeOffSet. The language id is fixed at 1033 and the row limit at 5000.
        /// </summary>
        private string PCS7_AlarmEvent_TableSQlQuery(DataTable Source_DT, List<FormFields> entityData, out Exception exception)
        {
            exception = null;

            string strColumns = string.Empty;
            strQuery = string.Empty;
            int nRows = 0;
            try
            {
                Report_Filter_Params_DT = DalroVex.ToDataTable<FormFields>(entityData);
                FetchFromAndToDateTime(out strFromDateTime, out strToDateTime, out exception);
                strFromDateTime = Functions.FormatDateTime(Convert.ToDateTime(strFromDateTime).AddMinutes(-Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())), "", "DTT");
                strToDateTime = Functions.FormatDateTime(Convert.ToDateTime(strToDateTime).AddMinutes(-Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())), "", "DTT");
                nRows = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + Peltetra_Enum.Report_Parameters.BatchId.ToString() + "'").FirstOrDefault());
                // A missing BatchId row gives index -1, which throws; the exception is returned
                // and the query stays incomplete.
                strColumns = Source_DT.Rows[0]["SourceFilter"].ToString().Replace("{BatchId}", Report_Filter_Params_DT.Rows[nRows]["Value"].ToString().Replace("'", "''"));

                strQuery = strQuery + "EXEC [IS].[udsp_getMessageTable]\r\n\t\t                           @projectUID =  '" + Source_DT.Rows[0]["BadQualityValue"].ToString() + "',\r\n                                   @lcid = 1033,\r\n\t\t                           @timeBegin = N'" + strFromDateTime + "',\r\n                                   @timeEnd = N'" + strToDateTime + "',\r\n\t\t                           @ExpressionCondition='" + strColumns + "',\r\n                                   @maxcount = 5000;";
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strQuery;
        }

        /// <summary>
        /// Runs the WCC query again for a one-minute window at the batch end and appends the rows
        /// with the latest timestamp, so the last reading near the batch end is included. The
        /// window runs from the batch end shifted by TimeOffSet minus 59 seconds to that time plus
        /// one minute, with TIMESTEP forced to 1. Returns a copy of dt, or null on error.
        /// </summary>
        private DataTable AppendBatchLastRecord(DataTable dt, string strQuery, string strConn, out Exception exception)
        {
            DataTable dtTemp = null;
            exception = null;
            try
            {
                if (dt != null && dt.Rows.Count > 0)
                {
                    strToDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString(), out exception);
                    strToDateTime = Functions.TranslateDateTime(Convert.ToDateTime(strToDateTime).AddMinutes(Convert.ToInt32(Source_DT.Rows[0]["TimeOffSet"].ToString())));
                    strFromDateTime = Functions.TranslateDateTime(Convert.ToDateTime(strToDateTime).AddSeconds(-59));
                    strToDateTime = Functions.TranslateDateTime(Convert.ToDateTime(strToDateTime).AddMinutes(1));

                    // This relies on WinCCTableSQlQuery's layout: comma piece 1 holds @TimeBegin,
                    // piece 2 @TimeEnd and piece 4 "@Timestep = N'TIMESTEP=300" for an interval of
                    // 300. The text between the first quote pair replaces each time. Splitting
                    // piece 4 on '=' puts 300 in the third part, which becomes 1. Each Replace
                    // changes every occurrence of the old text.
                    string[] strTempValue = strQuery.Split(',');
                    string[] s;
                    if (strTempValue.Length > 0)
                    {
                        s = strTempValue[1].Split("'");
                        strQuery = strQuery.Replace(s[1], strFromDateTime);
                        s = strTempValue[2].Split("'");
                        strQuery = strQuery.Replace(s[1], strToDateTime);
                        s = strTempValue[4].Split('=');
                        strQuery = strQuery.Replace(strTempValue[4], strTempValue[4].Replace(s[2], "1"));
                    }
                    MyTemp3DataTable = clsSQL.SQL_DataTable(strConn, strQuery, ref exception);
                    if (exception != null) Functions.WriteErrorLogFile("GetReportData@SQL_DataTable@AppendBatchLastRecord", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                    if (MyTemp3DataTable != null && MyTemp3DataTable.Rows.Count > 0)
                    {
                        // Keeps all rows sharing the last row's TimeStamp, meaning every tag at
                        // the final sampled instant.
                        object lastTimeStamp = MyTemp3DataTable.Rows[MyTemp3DataTable.Rows.Count - 1]["TimeStamp"];
                        MyTemp3DataTable = MyTemp3DataTable.AsEnumerable().Where(r => Equals(r["TimeStamp"], lastTimeStamp)).CopyToDataTable();
                        dt.Merge(MyTemp3DataTable);
                        dt.AcceptChanges();
                    }
                    dtTemp = dt.Copy();
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return dtTemp;
        }

        /// <summary>
        /// Picks the report window: batch start and end for batch reports, shift start and end when
        /// ShiftId is set, otherwise From/To. Values come from GetDateControlValue, so a missing
        /// field or format gives the current time. The out parameters share names with the fields,
        /// and callers pass the fields themselves.
        /// </summary>
        private void FetchFromAndToDateTime(out string strFromDateTime, out string strEndDateTime, out Exception exception)
        {
            strFromDateTime = string.Empty;
            strEndDateTime = string.Empty;
            exception = null;
            try
            {
                if (Report_DS?.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportType"].ToString() == Peltetra_Enum.Report_Type.Batch)
                {
                    strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString(), out exception);
                    strEndDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString(), out exception);
                }
                else if (ShiftId > 0)
                {
                    strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.ShiftStartDateTime.ToString(), out exception);
                    strEndDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.ShiftEndDateTime.ToString(), out exception);
                }
                else
                {
                    strFromDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.FromDateTime.ToString(), out exception);
                    strEndDateTime = GetDateControlValue(Peltetra_Enum.Report_Parameters.ToDateTime.ToString(), out exception);
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
        }

        /// <summary>
        /// Builds up to four conditions from the first configuration row's WhereField1 to
        /// WhereField4. Each takes the form 'type open ( [field] op 'value' OR ''='value') close',
        /// where the OR term makes an empty resolved value match every row. Example: type AND,
        /// field Area, '=' and a value A1 (if ReplaceStr1 leaves it as it is) give " AND ( [Area] =
        /// 'A1' OR ''='A1')". The result is also stored in strWhereClause.
        /// </summary>
        private string SQLWhereCaluse(DataTable Source_DT, out Exception exception)
        {
            strWhereClause = string.Empty;
            exception = null;
            try
            {
                string s;
                for (int i = 1; i < 5; i++)
                {
                    s = string.Empty;
                    // The first empty WhereField ends the list, so later slots are ignored.
                    if ((Source_DT.Rows[0]["WhereField" + i.ToString()]?.ToString() ?? "") == string.Empty)
                        break;
                    // A condition whose filter parameter is empty or '0' is skipped without
                    // stopping the loop.
                    if (!ValidateWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()].ToString(), out exception))
                        continue;
                    s = s + " " + Source_DT.Rows[0]["WhereFieldType" + i.ToString()]?.ToString();
                    s = s + " " + Source_DT.Rows[0]["WhereOpenBracket" + i.ToString()]?.ToString();

                    s = s + " [" + Source_DT.Rows[0]["WhereField" + i.ToString()]?.ToString() + "]";
                    // Like forms put the value in place of the word 'like', so '%like%' with value
                    // A1 gives '%A1%'.
                    if ((Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "%like" || (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "like%" || (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "%like%")
                        s = s + " Like '" + (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "").ToString().Replace("like", Functions.ReplaceStr1(GetWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()].ToString()) ?? "")) + "'";
                    if ((Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "%not like" || (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "not like%" || Functions.ReplaceStr1(Source_DT.Rows[0]["WhereCondition" + i.ToString()].ToString() ?? "") == "%not like%")
                        s = s + " not like '" + (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "").ToString().Replace("not like", Functions.ReplaceStr1(GetWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()]?.ToString() ?? ""))) + "'";
                    if ((Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "=" | (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "<>")
                    {
                        s = s + " " + Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString();
                        s = s + " '" + Functions.ReplaceStr1(GetWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()].ToString()) ?? "") + "'";
                    }
                    if ((Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == ">" | (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "<")
                    {
                        s = s + " " + Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString();
                        s = s + " '" + Functions.ReplaceStr1(GetWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()].ToString()) ?? "") + "'";
                    }
                    if ((Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "in" | (Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString() ?? "") == "not in")
                    {
                        s = s + " " + Source_DT.Rows[0]["WhereCondition" + i.ToString()]?.ToString();
                        // 'in' and 'not in' use the raw filter text split on '^', not a parameter
                        // lookup: 'A^B' gives ('A','B').
                        s = s + " ('" + (Source_DT.Rows[0]["WhereFilter" + i.ToString()]?.ToString() ?? "").ToString().Replace("^", "','") + "')";
                    }

                    // The closing parenthesis here pairs with the one that the next line inserts
                    // before the field name.
                    s = s + " OR ''='" + Functions.ReplaceStr1(GetWhereFilterValue(Source_DT.Rows[0]["WhereFilter" + i.ToString()].ToString()) ?? "") + "')";
                    s = s.Replace(" [" + Source_DT.Rows[0]["WhereField" + i.ToString()]?.ToString() + "]", "( [" + Source_DT.Rows[0]["WhereField" + i.ToString()]?.ToString() + "]");
                    s = s + " " + Source_DT.Rows[0]["WhereCloseBracket" + i.ToString()]?.ToString();
                    strWhereClause = strWhereClause + " " + s;
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strWhereClause;
        }

        /// <summary>
        /// Resolves a where-filter. The text before the first '^' is looked up as a parameter name
        /// in Report_Filter_Params_DT and that row's value is returned. If no row matches, index -1
        /// throws, and the value is then read from drEvent's column named without braces, when
        /// drEvent is given. Otherwise the original filter text is returned, so a literal filter
        /// such as A1 is used as written.
        /// </summary>
        private string GetWhereFilterValue(string strWhereFilter, DataRow drEvent = null)
        {
            string strReturn = null;
            int nIndex = 0;

            strReturn = strWhereFilter;
            strWhereFilterArray = strWhereFilter.Split(new string[] { "^" }, StringSplitOptions.RemoveEmptyEntries);
            if (strWhereFilterArray.Length > 0)
            {
                try
                {
                    nIndex = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + strWhereFilterArray[0] + "'").FirstOrDefault());
                    strReturn = Report_Filter_Params_DT.Rows[nIndex]["value"].ToString() ?? "";
                }
                catch (Exception)
                {
                    try
                    {
                        if (drEvent != null)
                        {
                            strReturn = drEvent[strWhereFilterArray[0].Replace("{", "").Replace("}", "")].ToString() ?? "";
                        }
                    }
                    catch (Exception)
                    {

                    }
                }
            }
            return strReturn;
        }

        /// <summary>
        /// Returns false only when the found parameter row's cell in the column named after the
        /// parameter is empty or '0'. An empty filter returns true. Any lookup error also leaves
        /// true and comes back through exception.
        /// </summary>
        private bool ValidateWhereFilterValue(string strWhereFilter, out Exception exception)
        {
            bool blnReturn = true;
            int nIndex = 0;
            string[] strWhereFilterArray = strWhereFilter.Split(new char[] { '^' }, StringSplitOptions.RemoveEmptyEntries);
            exception = null;
            if (strWhereFilterArray.Length > 0)
            {
                try
                {
                    nIndex = Report_Filter_Params_DT.Rows.IndexOf(Report_Filter_Params_DT.Select("name='" + strWhereFilterArray[0] + "'").FirstOrDefault());
                    if (string.IsNullOrEmpty(Report_Filter_Params_DT.Rows[nIndex][strWhereFilterArray[0]].ToString()) || Report_Filter_Params_DT.Rows[nIndex][strWhereFilterArray[0]].ToString() == "0")
                    {
                        blnReturn = false;
                    }
                }
                catch (Exception ex)
                {
                    exception = ex;
                }
            }
            return blnReturn;
        }

        /// <summary>
        /// Fills the {Name} placeholders that DalroVex.GetvaluebetweenCurlybrace finds. A request
        /// field of that name is substituted through ReplaceControlValue. Otherwise a
        /// Report_Filter_Params row supplies the value, with quotes doubled and empty becoming 0.
        /// HdnRecordLimit falls back to the Reports column of that name, empty becoming 0, and any
        /// other name is removed. Without a Form_Data request field the lookup throws, and the text
        /// comes back unchanged with the exception set.
        /// </summary>
        private string CustomQuery(string CustQuery, List<FormFields> entityData, out Exception exception)
        {
            exception = null;
            string strTemp = string.Empty;
            string strTemp1 = string.Empty;
            DataTable Form_Data_DT = null;
            FormFields fcol;
            try
            {
                strTemp = CustQuery;
                if (entityData != null && entityData.Count > 0)
                {
                    fcol = entityData.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.Form_Data.ToString().ToUpper()).FirstOrDefault();
                    Form_Data_DT = Newtonsoft.Json.JsonConvert.DeserializeObject<DataTable>(fcol.value);
                    List<string> lstControls = DalroVex.GetvaluebetweenCurlybrace(CustQuery);
                    for (int i = 0; i < lstControls.Count; i++)
                    {
                        fcol = entityData.Where(x => x.name.ToUpper() == lstControls[i].ToUpper()).FirstOrDefault();
                        if (fcol != null)
                        {
                            if (Form_Data_DT != null && Form_Data_DT.Rows.Count > 0)
                            {
                                // The date format comes from the Form_Data settings row with a
                                // matching SettingCode. Its ' a' becomes ' tt', the .NET AM/PM
                                // specifier, so a format such as 'dd/MM/yyyy hh:mm a' works with
                                // ParseExact.
                                dr = Form_Data_DT.Select("SettingCode='" + lstControls[i].ToString() + "'").FirstOrDefault();
                                if (dr != null)
                                    strTemp1 = dr["ControlDropDownValue"].ToString().Replace(" a", " tt");
                            }

                            strTemp = ReplaceControlValue(fcol, strTemp, strTemp1, out exception);
                            if (exception != null) Functions.WriteErrorLogFile("CustomQuery@ReplaceControlData", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                        }
                        else
                        {
                            if (Report_DS != null && Report_DS.Tables.Count > 0)
                            {
                                if (dr != null) dr = null;
                                // Placeholders not sent in the request, such as the L1Code or
                                // ProductName rows added by GetReportData, are resolved from the
                                // filter table.
                                dr = Report_DS.Tables[Peltetra_Enum.Report_Table.Report_Filter_Params.ToString()].Select("name='" + lstControls[i].ToString() + "'").FirstOrDefault();
                                if (dr != null)
                                {
                                    strTemp = strTemp.Replace("{" + lstControls[i].ToString() + "}", dr["value"].ToString() != string.Empty ? Convert.ToString(dr["value"]).Replace("'", "''") : "0");
                                }
                                else
                                {
                                    if (Report_DS.Tables[Peltetra_Enum.Report_Table.Reports.ToString()].Columns.Contains(Peltetra_Enum.Report_Parameters.HdnRecordLimit.ToString()) && lstControls[i].ToString() == Peltetra_Enum.Report_Parameters.HdnRecordLimit.ToString())
                                        strTemp = strTemp.Replace("{" + Peltetra_Enum.Report_Parameters.HdnRecordLimit.ToString() + "}", Report_DS.Tables[Peltetra_Enum.Report_Table.Reports.ToString()].Rows[0][Peltetra_Enum.Report_Parameters.HdnRecordLimit.ToString()].ToString() != string.Empty ? Report_DS.Tables[Peltetra_Enum.Report_Table.Reports.ToString()].Rows[0][Peltetra_Enum.Report_Parameters.HdnRecordLimit.ToString()].ToString() : "0");
                                    else
                                        strTemp = strTemp.Replace("{" + lstControls[i].ToString() + "}", "");
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strTemp;
        }
        /// <summary>
        /// Date fields (From/To, batch start and end) are parsed with the given format in the
        /// invariant culture and inserted as a quoted translated date. L1Id to L5Id are inserted as
        /// numbers, 0 when empty. Anything else is inserted as text with single quotes doubled, or
        /// nothing when empty. A parse failure, including one caused by an empty format, leaves the
        /// placeholder in place and returns the exception.
        /// </summary>
        private string ReplaceControlValue(FormFields Ctrl, string CustQuery, string DateFieldFormat, out Exception exception)
        {
            exception = null;
            string strTemp = string.Empty;
            DateTime? SelectedDate = null;
            try
            {
                strTemp = CustQuery;
                if (Ctrl.name == Peltetra_Enum.Report_Parameters.FromDateTime.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.ToDateTime.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.BatchStartDateTime.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.BatchEndDateTime.ToString())
                {
                    SelectedDate = DateTime.ParseExact(Convert.ToString(Ctrl.value), DateFieldFormat, CultureInfo.InvariantCulture);

                    strTemp = strTemp.Replace("{" + Ctrl.name + "}", "'" + Functions.TranslateDateTime(SelectedDate) + "'");
                }
                else if (Ctrl.name == Peltetra_Enum.Report_Parameters.L1Id.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.L2Id.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.L3Id.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.L4Id.ToString() || Ctrl.name == Peltetra_Enum.Report_Parameters.L5Id.ToString())
                    strTemp = strTemp.Replace("{" + Ctrl.name + "}", (Ctrl.value != string.Empty ? Convert.ToInt64(Ctrl.value) : 0L).ToString());
                else
                    strTemp = strTemp.Replace("{" + Ctrl.name + "}", Ctrl.value != string.Empty ? Convert.ToString(Ctrl.value).Replace("'", "''") : string.Empty);
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strTemp;
        }

        /// <summary>
        /// Returns the translated current time unless the named field exists, the Form_Data
        /// settings give it a format (with ' a' turned into ' tt') and its value parses with that
        /// format. Names match case-insensitively. A parse error or a missing Form_Data field is
        /// returned through exception, and the current-time text is still returned.
        /// </summary>
        private string GetDateControlValue(string ControlName, out Exception exception)
        {
            exception = null;
            string DateFieldFormat = string.Empty;
            string strDate = string.Empty;
            DateTime SelectedDate = DateTime.Now;
            DataTable fromDataTable = null;
            FormFields flds;
            try
            {
                strDate = Functions.TranslateDateTime(SelectedDate);
                if (report_Para != null && report_Para.Count > 0)
                {
                    flds = report_Para.Where(x => x.name.ToUpper() == ControlName?.ToUpper())?.FirstOrDefault();
                    if (flds != null)
                    {
                        FormFields flds1 = report_Para.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.Form_Data.ToString().ToUpper()).FirstOrDefault();
                        fromDataTable = Newtonsoft.Json.JsonConvert.DeserializeObject<DataTable>(flds1.value);
                        if (fromDataTable != null && fromDataTable.Rows.Count > 0)
                        {
                            dr = fromDataTable.Select("SettingCode='" + flds.name + "'").FirstOrDefault();
                            if (dr != null)
                                DateFieldFormat = dr["ControlDropDownValue"].ToString().Replace(" a", " tt");
                        }

                        if (DateFieldFormat != string.Empty)
                        {
                            SelectedDate = DateTime.ParseExact(Convert.ToString(flds.value), DateFieldFormat, CultureInfo.InvariantCulture);
                            strDate = Functions.TranslateDateTime(SelectedDate);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return strDate;
        }

        #endregion

        /// <summary>
        /// Removes the detail-section ('DS') tables the user did not select, working on a copy of
        /// Report_DS. For each unselected table, its graph tags, control tags, controls and cells
        /// are removed first, then the table row, then its Source_Data rows. Any removal error
        /// returns the untouched Report_DS. Finally the remaining DS table with the highest
        /// TableSrNo gets PageBreakAfter '0'. Without a Form_Tables value nothing changes.
        /// </summary>
        private DataSet Apply_Report_Tables_Filter(out Exception exception)
        {
            exception = null;
            DataRow drTemp = null;
            DataRow[] drTemp1 = null, drTemp2 = null, drTemp3 = null, drTemp4 = null, drTemp5 = null;
            DataTable dtTemp = null;
            DataSet ds1 = Report_DS.Copy();
            string strTableId = string.Empty, strCellIds = string.Empty, strControlIds = string.Empty, strControlTagIds = string.Empty, strGraphTagIds = string.Empty;
            int nIndex = 0;
            FormFields fld;
            try
            {
                fld = report_Para?.Where(x => x.name.ToUpper() == Peltetra_Enum.Report_Parameters.Form_Tables.ToString().ToUpper()).FirstOrDefault();
                if (fld != null && fld.value != string.Empty)
                {
                    dtTemp = Newtonsoft.Json.JsonConvert.DeserializeObject<DataTable>(fld.value);
                    if (dtTemp != null && dtTemp.Rows.Count > 0)
                    {
                        // Form_Tables is JSON whose VALUEID column lists the selected TableIds as
                        // text. They are joined without quotes, so 3 and 8 give 'TableId NOT IN
                        // (3,8)'.
                        strTableId = string.Join(",", dtTemp.AsEnumerable().Select(r => r.Field<string>("VALUEID")).ToArray());
                        drTemp1 = Report_DS?.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables].Select("ReportSection='DS' AND TableId NOT IN (" + strTableId.ToString() + ")");
                        if (drTemp1 != null && drTemp1.Length > 0)
                            dtTemp = drTemp1.CopyToDataTable();
                        if (dtTemp != null && dtTemp.Rows.Count > 0)
                        {
                            foreach (DataRow drTable in dtTemp.Rows)
                            {
                                // Literal indices follow the full-load order: 2 Reports_Tables, 3
                                // cells, 4 controls, 5 control tags, 6 graph tags, 7 Source_Data.
                                drTemp2 = ds1?.Tables[3].Select("TableId=" + drTable["TableId"]?.ToString());
                                if (drTemp2 != null && drTemp2.Length > 0)
                                    strCellIds = string.Join(",", drTemp2.AsEnumerable().Select(r => r.Field<long>("CellId")).ToArray());
                                drTemp3 = ds1?.Tables[4].Select("CellId IN (" + strCellIds.ToString() + ")");
                                if (drTemp3 != null && drTemp3.Length > 0)
                                    strControlIds = string.Join(",", drTemp3.CopyToDataTable().AsEnumerable().Select(r => r.Field<long>("ControlId")).ToArray());
                                drTemp4 = ds1?.Tables[5].Select("ControlId IN (" + strControlIds.ToString() + ")");
                                if (drTemp4 != null && drTemp4.Length > 0)
                                    strControlTagIds = string.Join(",", drTemp4.CopyToDataTable().AsEnumerable().Select(r => r.Field<long>("ControlTagId")).ToArray());
                                drTemp5 = ds1?.Tables[6].Select("ControlTagId IN (" + strControlTagIds.ToString() + ")");
                                if (drTemp5 != null && drTemp5.Length > 0)
                                    strGraphTagIds = string.Join(",", drTemp5.CopyToDataTable().AsEnumerable().Select(r => r.Field<long>("GraphTagId")).ToArray());
                                if (strGraphTagIds != string.Empty)
                                    ds1 = RemoveDSRows(ds1, "GraphTagId", strGraphTagIds, 6, out exception);
                                if (exception != null)
                                {
                                    Functions.WriteErrorLogFile("RemoveDSRows_GraphTag", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                    return Report_DS;
                                }
                                if (strControlTagIds != string.Empty)
                                    ds1 = RemoveDSRows(ds1, "ControlTagId", strControlTagIds, 5, out exception);
                                if (exception != null)
                                {
                                    Functions.WriteErrorLogFile("RemoveDSRows_ControlTag", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                    return Report_DS;
                                }
                                if (strControlIds != string.Empty)
                                    ds1 = RemoveDSRows(ds1, "ControlId", strControlIds, 4, out exception);
                                if (exception != null)
                                {
                                    Functions.WriteErrorLogFile("RemoveDSRows_Control", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                    return Report_DS;
                                }
                                if (strCellIds != string.Empty)
                                    ds1 = RemoveDSRows(ds1, "CellId", strCellIds, 3, out exception);
                                if (exception != null)
                                {
                                    Functions.WriteErrorLogFile("RemoveDSRows_Cell", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                    return Report_DS;
                                }
                                // The table row itself is removed after its dependants;
                                // Source_Data rows (table 7) are then removed by the same
                                // control-tag ids.
                                drTemp = ds1.Tables[2].Select("ReportSection='DS' AND TableId=" + drTable["TableId"]?.ToString()).FirstOrDefault();
                                if (drTemp != null)
                                    ds1.Tables[2].Rows.Remove(drTemp);
                                if (strControlTagIds != string.Empty)
                                    ds1 = RemoveDSRows(ds1, "ControlTagId", strControlTagIds, 7, out exception);
                                if (exception != null)
                                {
                                    Functions.WriteErrorLogFile("RemoveDSRows_Tag_DataTable", exception.Message, ref exception, strErrorFileName, string.Empty, "clsCreateReport");
                                    return Report_DS;
                                }
                            }

                            try
                            {
                                dtTemp = ds1?.Tables[2];
                                // The remaining DS table with the highest TableSrNo gets
                                // PageBreakAfter '0'.
                                drTemp = dtTemp?.Select("ReportSection='DS'", "TableSrNo DESC").FirstOrDefault();
                                if (drTemp != null)
                                {
                                    nIndex = dtTemp.Rows.IndexOf(drTemp);
                                }
                                if (nIndex != -1)
                                    dtTemp.Rows[nIndex]["PageBreakAfter"] = "0";
                            }
                            catch (Exception ex)
                            {
                                exception = ex;
                            }
                            ds1?.AcceptChanges();
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                exception = ex;
            }
            finally
            {
                if (dtTemp != null) dtTemp = null;
            }
            return ds1;
        }

        /// <summary>
        /// Keeps only the rows of table TableId whose ColName is not in the comma-separated ColIds,
        /// by clearing the table and merging copies of the kept rows back. When no row remains, the
        /// table is simply cleared. Example: ids 1, 2 and 3 with ColIds '2' keep 1 and 3. The
        /// DataSet passed in is changed and returned.
        /// </summary>
        private DataSet RemoveDSRows(DataSet DS, string ColName, string ColIds, int TableId, out Exception exception)
        {
            exception = null;
            DataRow[] drTemp = null;
            DataTable dtTemp = null;
            DataSet DS1 = DS;
            try
            {
                drTemp = DS1?.Tables[TableId].Select(ColName + " NOT IN (" + ColIds.ToString() + ")");
                if (drTemp != null && drTemp.Length > 0)
                {
                    dtTemp = drTemp.CopyToDataTable();
                    DS1?.Tables[TableId].Clear();
                    DS1?.Tables[TableId].Merge(dtTemp);
                    DS1?.AcceptChanges();
                }
                else if (drTemp != null)
                {
                    DS1?.Tables[TableId].Clear();
                    DS1?.AcceptChanges();
                }
            }
            catch (Exception ex)
            {
                exception = ex;
            }
            return DS1;
        }

        #region Date Conversion Functions
        public string TranslateDateTime_BAK(object strValue,string DateTimeFormat)
        {
            string strReturnValue = null;

            if (strValue != null)
                strReturnValue = strValue.ToString();
            if (strValue != null)
            {
                try
                {
                    int nIndex = DateTimeFormat.IndexOf("yy");
                     nIndex = DateTimeFormat.IndexOf("YY");
                     nIndex = DateTimeFormat.IndexOf("YYYY");
                     nIndex = DateTimeFormat.IndexOf("yyyy");
                }
                catch 
                {
                    strReturnValue = (string)strValue;
                }
            }
            return strReturnValue;
        }
        #endregion
    }
}
