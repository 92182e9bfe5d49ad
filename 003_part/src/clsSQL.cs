using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Data.SqlClient;
using System.Data;
using Microsoft.SqlServer.Management.Smo;
using Microsoft.SqlServer.Management;
using System.IO;
using Microsoft.SqlServer.Management.Smo.Wmi;

public class clsSQL
{
    /// <summary>
    /// Returns SQL DataBase existance status (Server connection)
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to test Connection</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Boolean value as true or flase as SQL Database exists</returns>
    public bool SQL_Connection_Check(string SQlConnectionString, ref Exception exception)
    {
        SqlConnection sqlConn = null;
        exception = null;
        try
        {
            // Opening and closing straight away tests that the server can be reached and the login
            // accepted; a failure is returned through exception, never thrown.
            sqlConn = new SqlConnection(SQlConnectionString);
            sqlConn.Open();
            sqlConn.Close();
            sqlConn.Dispose();
            return true;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return false;
        }
        finally 
        {
            if (sqlConn != null)
            {
                // Dispose also runs after the try block's own Dispose on success; disposing a
                // SqlConnection twice is allowed.
                if (sqlConn.State == ConnectionState.Open) sqlConn.Close();
                sqlConn.Dispose();  
            }
        }
    }


    /// <summary>
    /// Returns a SQLConnection using Connection string provided
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to create SQLConnection</param>
    /// <param name="exception">Returns Exceptions</param>
    /// <returns>Returns SQLConnection</returns>
    public SqlConnection SQL_Connection(string SQlConnectionString, ref Exception exception)
    {
        exception = null;
        try
        {
            // The open connection belongs to the caller, who must close and dispose it; on failure
            // null is returned and exception is set.
            SqlConnection sqlconn = new SqlConnection(SQlConnectionString);
            sqlconn.Open();
            return sqlconn;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return null;
        }
    }

    /// <summary>
    /// Executes a stored procedure using SQL Connector and returns an array of SqlParameter as Output Parameter.
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to Connect SQL Database</param>
    /// <param name="strStoredProc">Provide stored procedure to be executed</param>
    /// <param name="sqlParams">Provide SQL paramaters to pass</param>
    /// <param name="SQLConnection">Provide SQLConnection object to execute (optional, Use)</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns Sql Server Paramaters</returns>
    public SqlParameter[] SQL_ExecuteSP(string SQlConnectionString, string strStoredProc, SqlParameter[] sqlParams,ref Exception exception, SqlConnection? SQLConnection=null)
    {
        int i = 0;
        SqlConnection SQLConn = null;
        SqlCommand SQLcmd = null;
        SqlParameter[] Params=null;

        int j = 0;
        int startPos = -1;
        exception = null;

        if (SQLConnection != null) SQLConn = SQLConnection;
        else
        {
            //Open SQL Connection
            SQLConn = SQL_Connection(SQlConnectionString,ref exception);
            // SQL_Connection returns null whenever it sets an exception, so only the null result
            // is returned here.
            if (exception!=null)
            {
                if(SQLConn!=null)
                {
                    if (SQLConn.State == ConnectionState.Open) SQLConn.Close();
                    SQLConn.Dispose();
                }
                return null;
            } 
        }
        
        // A caller-supplied connection may arrive closed, so it is opened here and stays open
        // after the call.
        if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

        //Create new command to be executed
        SQLcmd = new SqlCommand(strStoredProc, SQLConn);
        // A timeout of zero lets the command run with no time limit.
        SQLcmd.CommandTimeout = 0;
        SQLcmd.CommandType = CommandType.StoredProcedure;

        string strParam = "";
        try
        {
            i = 0;
            if (sqlParams != null)
            {
                foreach (SqlParameter Param in sqlParams)
                {

                    // Only ParameterDirection.Output is counted; InputOutput and ReturnValue
                    // parameters do not set startPos or add to the count.
                    if (Param.Direction == ParameterDirection.Output)
                    {
                        if ( startPos == -1) startPos = i;
                        j++;
                    }
                    // The caller's SqlParameter objects are added to this command, so an array
                    // passed again to another command while this one still holds them is rejected
                    // by SqlClient.
                    SQLcmd.Parameters.Add(Param);
                    // Builds a text list of the parameter values to attach to the error message; an
                    // output parameter declared without a value adds an empty one.
                    strParam += "'" + Convert.ToString(Param.Value) + "',";
                    i++;
                }
            }


            //execute the command
            SQLcmd.ExecuteNonQuery();
            // startPos stays -1 when no parameter is Output.
            if (startPos >= 0)
            {
                // The array holds every parameter from the first Output one to the end.
                Params = new SqlParameter[SQLcmd.Parameters.Count - startPos];
                i = 0;
                // Copies from the first Output parameter to the end of the list, so the output
                // parameters are expected to come last; with eight parameters starting at index 5,
                // the result holds indexes 5 to 7.
                for (int ii = startPos; ii < SQLcmd.Parameters.Count; ii++) Params[ii - startPos] = SQLcmd.Parameters[ii];
                return Params;
            }
            return null;
        }
        catch (Exception Ex)
        {
            // The error message carries the procedure name and the quoted parameter values
            // collected so far, followed by the provider's message.
            exception = new Exception("ExecuteSP: - Execute " + strStoredProc + strParam + Environment.NewLine + Ex.Message);
            return null;
        }
        finally
        {
            // A connection passed in by the caller is left open for the caller to manage; only a
            // connection opened here is closed and disposed.
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if (SQLConn.State == ConnectionState.Open) SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
            if (SQLcmd!=null) SQLcmd.Dispose();
        }
    }

    /// <summary>
    /// Executes a SQL query using the specified connection string
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to connect to SQL Database</param>
    /// <param name="sql">Required SQL Query to be executed</param>
    /// <param name="SQLConnection">SQLConnection object</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns if Query was successful (1) or Unsuccessful (0)</returns>
    public int SQL_ExcuteQuery(string SQlConnectionString, string sql, ref Exception exception, SqlConnection? SQLConnection = null)
    {
        int status = 0;
        SqlConnection SQLConn = null;
        if (SQLConnection != null) SQLConn = SQLConnection;
        else
        {
            SQLConn = SQL_Connection(SQlConnectionString, ref exception);
            if (exception != null)
            {
                exception = new Exception("SQL_Connection:- " + exception.Message);
                return status;
            }
        }

        if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

        SqlCommand SQLcmd = new SqlCommand(sql, SQLConn);

        SQLcmd.CommandTimeout = 0;

        try
        {
            SQLcmd.ExecuteNonQuery();
            status = 1;
        }
        catch (Exception Ex)
        {            
            // The full SQL text is written into the error message.
            exception = new Exception("ExcuteNonSQL:- " + sql + Environment.NewLine + Ex.Message);
            return status;
        }
        finally
        {
            if (SQLcmd != null) SQLcmd.Dispose();
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if (SQLConn.State == ConnectionState.Open)  SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
        }
        // A result of 1 means ExecuteNonQuery finished without an exception, whatever number of
        // rows it changed.
        exception = null;
        return status;
    }

    /// <summary>
    /// Executes SQL query and returns a datatable using Sql Server Datat Adapter and Connection
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to connect to SQL Database</param>
    /// <param name="StrQry">Required SQL Query to execute</param>
    /// <param name="SQLConnection">SQLConnection object</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns DataTable</returns>
    public DataTable SQL_DataTable(string SQlConnectionString, string StrQry, ref Exception exception, SqlConnection? SQLConnection = null)
    {
        DataTable DT = new DataTable();
        SqlConnection SQLConn = null;
        DataSet DS = new DataSet();
        SqlDataAdapter SQLDA = new SqlDataAdapter();

        try
        {            
            if (SQLConnection != null) SQLConn = SQLConnection;
            else
            {
                SQLConn = SQL_Connection(SQlConnectionString, ref exception);
                if (exception!=null)
                {
                    exception = new Exception("SQL_Connection:- " + exception.Message);
                    return null;
                }
            }

            if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

            SQLDA = new SqlDataAdapter(StrQry, SQLConn);
            SQLDA.SelectCommand.CommandType = CommandType.Text;
            SQLDA.SelectCommand.CommandTimeout = 0;

            DT = new DataTable();
            // Fill opens and closes the connection itself only when it starts closed; because the
            // connection is already open here, it stays open until the finally block.
            SQLDA.Fill(DT);
            exception = null;
            return DT;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return null;
        }
        finally
        {
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if (SQLConn.State == ConnectionState.Open)  SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
            // The finally block disposes the table after the return value is chosen, but the
            // caller still gets the same DataTable object with its filled rows.
            if (DT != null) DT.Dispose();
            if (SQLDA != null) SQLDA.Dispose();
        }
    }

    /// <summary>
    /// Getdatatable method to get data by storedprocedure
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to connect to SQL Database</param>
    /// <param name="strStoredProc">Required stored procedure name for which data to retrieved</param>
    /// <param name="sqlparams">Stored procedure input parameters and values </param>
    /// <param name="SQLConnection">SQLConnection object</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns DataTable</returns>
    public DataTable SQL_DataTable_Parameters(string SQlConnectionString, string strStoredProc, SqlParameter[] sqlParams, ref Exception exception, SqlConnection? SQLConnection = null)
    {
        DataTable DT = new DataTable();
        SqlConnection SQLConn = null;
        DataSet DS = new DataSet();
        SqlDataAdapter SQLDA = new SqlDataAdapter();
        exception = null;

        try
        {
            if (SQLConnection != null) SQLConn = SQLConnection;
            else
            {
                SQLConn = SQL_Connection(SQlConnectionString, ref exception);
                if (exception != null)
                {
                    exception = new Exception("SQL_Connection:- " + exception.Message);
                    return null;
                }
            }

            if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

            SQLDA = new SqlDataAdapter(strStoredProc, SQLConn);
            SQLDA.SelectCommand.CommandType = CommandType.StoredProcedure;
            SQLDA.SelectCommand.CommandTimeout = 0;

            // A null parameter array runs the procedure with no parameters.
            if (sqlParams != null)
            {
                foreach (SqlParameter prams in sqlParams)
                    SQLDA.SelectCommand.Parameters.Add(prams);
            }

            DT = new DataTable();
            SQLDA.Fill(DT);
            // The parameters are removed after Fill so the caller's SqlParameter objects can be
            // added to another command later; on failure they stay attached to this command.
            SQLDA.SelectCommand.Parameters.Clear();
            return DT;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return null;
        }

        finally
        {
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if(SQLConn.State == ConnectionState.Open) SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
            if (DT != null) DT.Dispose();
            if (SQLDA != null) SQLDA.Dispose();
        }
    }

    /// <summary>
    /// Executes SQL query and returns DataSet using Sql Server Data Adapter and Connection string provided
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to connect to SQL Database</param>
    /// <param name="StrQry">Required SQL Query to execute</param>
    /// <param name="SQLConnection">SQLConnection object</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns DataSet filled</returns>
    public DataSet SQL_DataSet(string SQlConnectionString, string StrQry, ref Exception exception, SqlConnection? SQLConnection = null)
    {
        DataSet DS1 = new DataSet();
        SqlConnection SQLConn = null;
        DataSet DS = new DataSet();
        SqlDataAdapter SQLDA = new SqlDataAdapter();

        try
        {
            if (SQLConnection != null) SQLConn = SQLConnection;
            else
            {
                SQLConn = SQL_Connection(SQlConnectionString, ref exception);
                if (exception != null)
                {
                    exception = new Exception("SQL_Connection:- " + exception.Message);
                    return null;
                }
            }

            if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

            SQLDA = new SqlDataAdapter(StrQry, SQLConn);
            SQLDA.SelectCommand.CommandType = CommandType.Text;
            SQLDA.SelectCommand.CommandTimeout = 0;

            DS1 = new DataSet();
            // Each result set returned by the query becomes a separate table in the DataSet.
            SQLDA.Fill(DS1);
            exception = null;
            return DS1;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return null;
        }
        finally
        {
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if (SQLConn.State == ConnectionState.Open) SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
            if (DS1 != null) DS1.Dispose();
            if (SQLDA != null) SQLDA.Dispose();
        }
    }

    /// <summary>
    /// Getdataset method to get data using stored procedure
    /// </summary>
    /// <param name="SQlConnectionString">Connection string to connect to SQL Database</param>
    /// <param name="strStoredProc">Required stored procedure name for which data to retrieved</param>
    /// <param name="sqlparams">Stored procedure input parameters and values </param>
    /// <param name="SQLConnection">SQLConnection object</param>
    /// <param name="exception">Returns Exception</param>
    /// <returns>Returns DataSet</returns>
    public DataSet SQL_DataSet_Parameters(string SQlConnectionString, string strStoredProc, SqlParameter[] sqlParams, ref Exception exception, SqlConnection? SQLConnection = null)
    {
        DataSet DS1 = new DataSet();
        SqlConnection SQLConn = null;
        DataSet DS = new DataSet();
        SqlDataAdapter SQLDA = new SqlDataAdapter();
        exception = null;

        try
        {
            if (SQLConnection != null) SQLConn = SQLConnection;
            else
            {
                SQLConn = SQL_Connection(SQlConnectionString, ref exception);
                if (exception != null)
                {
                    exception = new Exception("SQL_Connection:- " + exception.Message);
                    return null;
                }
            }

            if (SQLConn!=null && SQLConn.State == ConnectionState.Closed) SQLConn.Open();

            SQLDA = new SqlDataAdapter(strStoredProc, SQLConn);
            SQLDA.SelectCommand.CommandType = CommandType.StoredProcedure;
            SQLDA.SelectCommand.CommandTimeout = 0;

            if (sqlParams != null)
            {
                foreach (SqlParameter prams in sqlParams)
                    SQLDA.SelectCommand.Parameters.Add(prams);
            }

            DS1 = new DataSet();
            SQLDA.Fill(DS1);
            // Removed so the caller's parameter objects are free for reuse; output values were
            // already written into them by Fill.
            SQLDA.SelectCommand.Parameters.Clear();
            return DS1;
        }
        catch (Exception Ex)
        {
            exception = Ex;
            return null;

        }
        finally
        {
            if (SQLConnection == null)
            {
                if (SQLConn != null)
                {
                    if(SQLConn.State == ConnectionState.Open) SQLConn.Close();
                    SQLConn.Dispose();
                }
            }
            if (DS1 != null) DS1.Dispose();
            if (SQLDA != null) SQLDA.Dispose();
        }
    }

    /// <summary>
    /// Returns Result of SQL query execuuted using Sqlconnection string provided
    /// </summary>
    /// <param name="strQuery">SQL Query to be executed</param>
    /// <param name="sqlParams">SQL Query parameters if used</param>
    /// <param name="exception">Returns Exceptions (out)</param>
    /// <param name="ConnectionString">Connection string for SQL Connection</param>
    /// <returns>Returns resultant string of query executed</returns>
    public string ExecuteScalar(string strQuery, SqlParameter[] sqlParams, ref Exception exception, string ConnectionString)
    {
        exception = null;
        SqlConnection myConnection = null;
        SqlCommand myCommand = null;
        try
        {
            myConnection = new SqlConnection(ConnectionString);
            myConnection.Open();
            myCommand = new SqlCommand(strQuery, myConnection);
            // Each parameter is rebuilt from only its name and value, so the direction, type and
            // size set by the caller are ignored, and output values are never written back to the
            // caller's objects.
            if(sqlParams != null && sqlParams.Length>0)
            {
                foreach(SqlParameter p in sqlParams)
                   myCommand.Parameters.AddWithValue(p.ParameterName, p.Value);
            }
            // Convert.ToString returns an empty string for a null result and for DBNull, so an
            // empty result can mean no row, a NULL value or a failure; check exception to tell
            // these apart.
            return Convert.ToString(myCommand.ExecuteScalar());
        }
        catch (Exception Ex)
        {
            // Only the message is kept; the inner exception and stack trace are dropped.
            exception = new Exception(Ex.Message + ": - ");
            return string.Empty;
        }
        finally
        {
            if (myCommand != null) myCommand.Dispose();
            if (myConnection != null)
            {
                // The connection is closed but not disposed.
                if (myConnection.State == ConnectionState.Open) myConnection.Close();
            }
        }
    }

    /// <summary>
    /// Gets the list of local MS SQL Server instance names.
    /// </summary>
    /// <returns>Returns List of SQL Server Instances Available</returns>
    public String[]? GetLocalSqlServerInstances(ref Exception exception)
    {
        exception = null;
        String[] instanceNames;
        try
        {
            // ManagedComputer with no arguments reads the instances registered on the local
            // machine through WMI, so it needs the SMO WMI provider and enough rights to query it.
            instanceNames = new ManagedComputer()
                               .ServerInstances
                               .Cast<ServerInstance>()
                               .Select(instance => string.IsNullOrEmpty(instance.Name) ? instance.Parent.Name : Path.Combine(instance.Parent.Name, instance.Name))
                               .ToArray();
        }
        catch (Exception ex)
        {
            exception = ex;
            // Null, not an empty array, marks a failure; an empty array means the query worked and
            // found no instances.
            instanceNames = null;
        }


        return instanceNames;
    }
}
