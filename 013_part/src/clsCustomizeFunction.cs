using System;
using System.ComponentModel;
using System.Reflection;
using System.Data;
using System.Transactions;
using System.Collections.Generic;
using System.Data.SQLite;
#if NETFRAMEWORK
using System.Data.SqlClient;
#else
using Microsoft.Data.SqlClient;
#endif

///Class Name must remain as "clsCustomizeFunction"
///Function name must equal to Custom Function mentioned in Reports
///Bellow are required parameters required for API
///Return of the function (if produces datatable it ll replace existing datatable)
///Optional Return Type DataTable.
///Before_Source/ After_Source/ Before_Printing/ While_Printing: Return type DataTable is optional.
///All the required data base values would be given as global variables.
///All the report designs are taken as DataSets. Based one datasets and table you can perform the operations.
///If you are returning any datatable in custom functions please maintain the datatable name and column name with same as provided in source table.


public class clsCustomizeFunction
{
    #region Global Memebers
    public string strCustomFuncName;
    public string strCustomFuncParameter;
    public string strReportId;
    public DataSet MySourceDataSet;
    public DataSet SourceDataDT;
    public DataSet clsReports_Tables;
    public DataSet clsReports_Tables_Cells;
    public DataSet clsReports_Tables_Cells_Controls;
    public DataTable clsReports_Tables_Cells_Controls_Tags;
    public DataTable Reports_Tag_DataTable;
    public BackgroundWorker objBackgroundWorker;
    public DataTable dtReportFormDataTable;
    public int intLogInterval;    
    public string ErrorFileName = String.Empty;
    /// <summary>The config database (folder ending with a separator, file name, password) the audit routine reads; each program sets them at start from its settings.</summary>
    public static string strDBPath = String.Empty, strConfigDBName = String.Empty, strDBPassword = String.Empty;
    #endregion

    #region Private Members
    private string AssemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name;    
    /// <summary>
    /// This instance is static, so every hook object shares the same error log helper.
    /// </summary>
    private static Functions Functions = new Functions();
    #endregion

    #region Contructor, Destructor
    public clsCustomizeFunction()
    {
    }
    #endregion

    #region Public Functions
    public static void Main()
    {
        #region Call Function To Execute Custom Business Function Dynamically
        try
        {
        }
        catch (Exception ex)
        {
            // An empty error file name is passed here, whereas the instance hooks pass
            // ErrorFileName.
            Functions.WriteErrorLogFile("Report Processing", "Custom Business Logic" + Environment.NewLine + ex.Message.ToString(), ref ex, string.Empty, string.Empty, "clsCustomizeFunction");
        }
        #endregion
    }

    public DataTable Before_Source()
    {
        DataTable Mydt = null;

        try
        {   //below codes dynamically calls the Before Source functions for Customize Report
            Type typeBefore_Source = GetType();
            // Only private or protected instance methods match these flags, so a public method
            // with the configured name is never found and the stage does nothing. A null name
            // throws and is logged; two overloads with the same name throw an ambiguous match and
            // are also logged.
            MethodInfo MethodInfoBefore_Source = typeBefore_Source.GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoBefore_Source != null)
            {
                // Every argument is passed as null, so the custom routine must cope with null
                // parameters and should read its inputs from the public fields instead. The array
                // length must equal the routine's parameter count or Invoke throws.
                object[] parametersBefore_Source = new object[MethodInfoBefore_Source.GetParameters().Length];
                // A void routine yields null here, meaning the existing table is kept. A routine
                // returning something other than a DataTable fails the cast and is logged, so the
                // stage returns null.
                Mydt = (DataTable)MethodInfoBefore_Source.Invoke(this, parametersBefore_Source);

            }
        }
        catch (Exception ex)
        {
            // An exception thrown inside the routine arrives wrapped by Invoke, so the logged
            // message belongs to the wrapper rather than the inner cause.
            Functions.WriteErrorLogFile("Report Processing", "Custom Before Source" + Environment.NewLine + ex.Message.ToString(), ref ex, ErrorFileName, string.Empty, "clsCustomizeFunction");
        }
        // Null means no replacement table, both when no routine matched and when it failed.
        return Mydt;
    }

    public DataTable After_Source()
    {

        DataTable Mydt = null;

        try
        {    //below codes dynamically calls the After Source functions for Customize Report
            Type typeAfter_Source = GetType();
            MethodInfo MethodInfoAfter_Source = typeAfter_Source.GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoAfter_Source != null)
            {
                object[] parametersAfter_Source = new object[MethodInfoAfter_Source.GetParameters().Length];
                Mydt = (DataTable)MethodInfoAfter_Source.Invoke(this, parametersAfter_Source);

            }
        }
        catch (Exception ex)
        {
            Functions.WriteErrorLogFile("Report Processing", "Custom After Source" + Environment.NewLine + ex.Message.ToString(), ref ex, ErrorFileName, string.Empty, "clsCustomizeFunction");
        }
        return Mydt;

    }

    public DataTable Before_Printing()
    {

        DataTable Mydt = null;

        try
        {   //below codes dynamically calls the Before Printing functions for Customize Report
            Type typeBefore_Printing = GetType();
            MethodInfo MethodInfoBefore_Printing = typeBefore_Printing.GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoBefore_Printing != null)
            {
                object[] parametersBefore_Printing = new object[MethodInfoBefore_Printing.GetParameters().Length];
                Mydt = (DataTable)MethodInfoBefore_Printing.Invoke(this, parametersBefore_Printing);

            }
        }
        catch (Exception ex)
        {
            Functions.WriteErrorLogFile("Report Processing", "Custom Before Printing" + Environment.NewLine + ex.Message.ToString(), ref ex, ErrorFileName, string.Empty, "clsCustomizeFunction");
        }
        return Mydt;

    }

    public DataTable While_Printing()
    {

        DataTable Mydt = null;

        try
        {   //below codes dynamically calls the While Printing functions for Customize Report
            Type typeWhile_Printing = GetType();
            MethodInfo MethodInfoWhile_Printing = typeWhile_Printing.GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoWhile_Printing != null)
            {
                object[] parametersWhile_Printing = new object[MethodInfoWhile_Printing.GetParameters().Length];
                Mydt = (DataTable)MethodInfoWhile_Printing.Invoke(this, parametersWhile_Printing);

            }
        }
        catch (Exception ex)
        {
            Functions.WriteErrorLogFile("Report Processing", "Custom While Printing" + Environment.NewLine + ex.Message.ToString(), ref ex, ErrorFileName, string.Empty, "clsCustomizeFunction");
        }
        return Mydt;

    }
    /// <summary>
    /// The audit routine may take three parameters (the parameter table, the tag name and an
    /// exception slot) or one (the exception slot). Any other count gets all nulls.
    /// </summary>
    public void CustomizeAudit(DataTable Report_Para_DT, string AuditTagName, ref Exception exception)
    {

        // The exception slot is cleared first; afterwards it holds what the audit routine
        // set in its own exception slot, or the failure thrown here.
        exception = null;
        try
        {
            Type typeAudit = GetType();
            // This uses the same lookup rules as the stage hooks, so the audit routine must also
            // be a non-public instance method.
            MethodInfo MethodInfoAudit = typeAudit.GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoAudit != null)
            {
                object[] parametersAudit = new object[MethodInfoAudit.GetParameters().Length];
                // The array is never null, so only the length checks below decide how it is
                // filled.
                if (parametersAudit != null)
                {
                    if (parametersAudit.Length == 3)
                    {
                        parametersAudit[0] = Report_Para_DT;
                        parametersAudit[1] = AuditTagName;
                        parametersAudit[2] = exception;                        
                    }
                    else if (parametersAudit.Length == 1)
                        parametersAudit[0] = exception;
                    
                }
                // No return value is read here, so an audit routine cannot replace data.
                MethodInfoAudit.Invoke(this, parametersAudit);
                if (parametersAudit.Length == 3) exception = parametersAudit[2] as Exception;
                else if (parametersAudit.Length == 1) exception = parametersAudit[0] as Exception;
                

            }
        }
        catch (Exception ex)
        {
            // A thrown failure is logged and passed back through the exception parameter.
            exception = ex;
            Functions.WriteErrorLogFile("Report Processing", "Customize Audit" + Environment.NewLine + ex.Message.ToString(), ref ex, ErrorFileName, string.Empty, "clsCustomizeFunction");            
        }
    }

    /// <summary>
    /// E-signature check: the custom routine may take (user-level flag, e-sign-level flag, exception slot) and set
    /// them; the flags it sets are handed back. A failure is logged and returned in exception.
    /// </summary>
    public void EsignValidation(ref bool blnValidUserPlevel, ref bool blnValidUserElevel, ref Exception exception)
    {
        exception = null;
        try
        {
            MethodInfo MethodInfoEsign = GetType().GetMethod(strCustomFuncName, BindingFlags.Instance | BindingFlags.NonPublic);
            if (MethodInfoEsign != null)
            {
                object[] parametersEsign = new object[MethodInfoEsign.GetParameters().Length];
                if (parametersEsign.Length == 3)
                {
                    parametersEsign[0] = blnValidUserPlevel;
                    parametersEsign[1] = blnValidUserElevel;
                }
                MethodInfoEsign.Invoke(this, parametersEsign);
                if (parametersEsign.Length == 3)
                {
                    blnValidUserPlevel = Convert.ToBoolean(parametersEsign[0]);
                    blnValidUserElevel = Convert.ToBoolean(parametersEsign[1]);
                    exception = parametersEsign[2] as Exception;
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
            Exception exLog = ex;
            Functions.WriteErrorLogFile("Report Processing", "Esign Validation" + Environment.NewLine + ex.Message.ToString(), ref exLog, ErrorFileName, string.Empty, "clsCustomizeFunction");
        }
    }

    /// <summary>
    /// Audit entry from the desktop programs: runs the "ManageAuditLog" audit routine (as CustomizeAudit) with the
    /// log text as tag name and "AuditSourceId,UserName" as parameter.
    /// </summary>
    public void CreateAuditLog(string LogStr, string AuditSourceId, string UserName)
    {
        Exception exception = null;
        strCustomFuncName = "ManageAuditLog";
        strCustomFuncParameter = AuditSourceId + "," + UserName;
        CustomizeAudit(null, LogStr, ref exception);
    }
    #endregion

    #region Audit Functions
    /// <summary>
    /// The audit routine the programs name for CustomizeAudit ("View Report", "Menu Click", "E-Signature", CreateAuditLog's
    /// text): one Log_Audit row (the table TalveTor's Report_Module_Setup makes in the audit database, with the columns
    /// UpdateUserAuditTrail writes) on the SQL source whose SourceId is the first part of strCustomFuncParameter, written only
    /// when ApplicationSetup.AuditLog is "Y". The user is the parameter's second part ("AuditSourceId,UserName"), else the
    /// parameter table's ApplicationUserName; the new value is the table's rows as "name=value", but for those holding a
    /// whole table as JSON (the form's Form_Data, the signer's Esigndata with the password). CustomizeAudit logs a failure and returns it.
    /// </summary>
    private void ManageAuditLog(DataTable Report_Para_DT, string AuditTagName, Exception exception)
    {
        string[] strParameter = (strCustomFuncParameter ?? String.Empty).Split(',');
        string strUserName = strParameter.Length > 1 ? strParameter[1] : String.Empty;
        List<string> lstNewValue = new List<string>();
        DataTable dtSource = new DataTable();
        using (SQLiteConnection objConfigConn = new SQLiteConnection("data source =" + strDBPath + strConfigDBName + ";Password =" + strDBPassword))
        using (SQLiteCommand objConfigCmd = new SQLiteCommand("SELECT SC.* FROM Source_Config SC, ApplicationSetup A WHERE SC.SourceId=@SourceId AND A.AuditLog='Y'", objConfigConn))
        {
            objConfigCmd.Parameters.AddWithValue("@SourceId", strParameter[0]);
            new SQLiteDataAdapter(objConfigCmd).Fill(dtSource);
        }
        if (dtSource.Rows.Count == 0) return;

        if (Report_Para_DT != null)
            foreach (DataRow drPara in Report_Para_DT.Rows)
            {
                string strValue = drPara["value"].ToString();
                if (drPara["name"].ToString() == "ApplicationUserName" && strUserName == String.Empty) strUserName = strValue;
                if (!strValue.StartsWith("[") && !strValue.StartsWith("{")) lstNewValue.Add(drPara["name"] + "=" + strValue);
            }
        string strNewValue = String.Join(", ", lstNewValue);

        DataRow drSource = dtSource.Rows[0];
        SqlConnectionStringBuilder objBuilder = new SqlConnectionStringBuilder();
        objBuilder.DataSource = drSource["SourceServer"] + (drSource["SourcePort"].ToString() == String.Empty || drSource["SourcePort"].ToString() == "1433" ? String.Empty : "," + drSource["SourcePort"]);
        objBuilder.InitialCatalog = drSource["SourceDataBase"].ToString();
        objBuilder.TrustServerCertificate = true;
        if (drSource["SourceAuthentication"].ToString() == "S")
        {
            objBuilder.UserID = drSource["SourceUserName"].ToString();
            objBuilder.Password = drSource["SourcePassword"].ToString();
        }
        else objBuilder.IntegratedSecurity = true;
        using (SqlConnection objConn = new SqlConnection(objBuilder.ConnectionString))
        using (SqlCommand objCmd = new SqlCommand("INSERT INTO Log_Audit (LogDate,UserId,LoginName,UserName,Parameter,OldValue,NewValue,Comments) VALUES (@LogDate,@UserId,@LoginName,@UserName,@Parameter,@OldValue,@NewValue,@Comments)", objConn))
        {
            objCmd.Parameters.AddWithValue("@LogDate", DateTime.Now);
            objCmd.Parameters.AddWithValue("@UserId", 0L);
            objCmd.Parameters.AddWithValue("@LoginName", strUserName);
            objCmd.Parameters.AddWithValue("@UserName", strUserName);
            // Parameter and NewValue are cut to the sizes of their Log_Audit columns (100 and 500).
            objCmd.Parameters.AddWithValue("@Parameter", AuditTagName.Length > 100 ? AuditTagName.Substring(0, 100) : AuditTagName);
            objCmd.Parameters.AddWithValue("@OldValue", String.Empty);
            objCmd.Parameters.AddWithValue("@NewValue", strNewValue.Length > 500 ? strNewValue.Substring(0, 500) : strNewValue);
            objCmd.Parameters.AddWithValue("@Comments", String.Empty);
            objConn.Open();
            objCmd.ExecuteNonQuery();
        }
    }
    #endregion
}
