/*
 * Runs SQLite statements against a database file whose path is built by joining a folder string
 * and a file name. Each public method opens its own connection from the path and optional
 * password, binds any supplied parameters by name and value, executes, and closes the connection
 * in finally. No connection or state is shared between calls. Failures are not thrown: they come
 * back through a returned or ref Exception, alongside a sentinel result such as null, 0 or an
 * empty string.
 */
using System;
using System.Data;
using System.Data.SQLite;

public class clsSQLite
{
    #region Connect To Database
    /// <summary>
    /// Opens and then closes a connection as a connectivity check, returning null on success or the
    /// caught exception, so callers test the result for null rather than catching.
    /// </summary>
    public Exception ConnectSQLiteDatbase(string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        try
        {
            // The parts are concatenated with no separator added, so "data/" plus "main.db" gives
            // "data/main.db" but "data" plus "main.db" gives "datamain.db".
            string dbPath = strDbPath + strActiveDB;
            SQLiteConnection conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();

            if (conn.State == System.Data.ConnectionState.Open)
            {
                conn.Close();
                conn.Dispose();
            }

            return null;
        }
        catch (Exception ex)
        {
            return ex;
        }
    }
    #endregion Connect To Database
    #region SQLite Tbl Management
    /// <summary>
    /// Runs a row-returning query and loads every result row into a DataTable. On failure it
    /// returns null and sets exception, otherwise it sets exception to null.
    /// </summary>
    public DataTable GetSQLiteDataTable(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        SQLiteConnection conn = null;
        SQLiteCommand cmd = null;
        DataTable dt = null;
        string dbPath = strDbPath + strActiveDB;
        try
        {
            conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();
            cmd = new SQLiteCommand(strQuery, conn);

            #region Sql Parameters
            // A null or empty array simply runs strQuery with no parameters bound; only
            // ParameterName and Value are copied from each supplied parameter.
            if (sqlParams != null && sqlParams.Length > 0)
            {
                foreach (var param in sqlParams)
                {
                    cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                }
            }

            #endregion Sql Parameters

            dt = new DataTable();
            // DataTable.Load consumes the reader returned by ExecuteReader.
            dt.Load(cmd.ExecuteReader());
            exception = null;
            return dt;
        }
        catch (Exception ex)
        {
            // The replacement exception carries only the original message with ":-" and the
            // database path appended, not the original exception as an inner exception.
            ex = new Exception($"{ex.Message}:-{dbPath}");
            exception = ex;
            return null;
        }
        finally
        {
            cmd?.Dispose();
            dt?.Dispose();
            if (conn != null)
            {
                if (conn.State == System.Data.ConnectionState.Open)
                    conn.Close();
            }
        }
    }
    /// <summary>
    /// Like GetSQLiteDataTable, but a data adapter fills a DataSet, so a query yielding several
    /// result sets produces several tables.
    /// </summary>
    public DataSet GetSQLiteDataSet(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        SQLiteConnection conn = null;
        SQLiteCommand cmd = null;
        SQLiteDataAdapter sda = null;
        DataSet ds = null;
        try
        {
            string dbPath = strDbPath + strActiveDB;
            conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();
            cmd = new SQLiteCommand(strQuery, conn);
            #region Sql Parameters
            if (sqlParams != null && sqlParams.Length > 0)
            {
                foreach (var param in sqlParams)
                {
                    cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                }
            }
            #endregion Sql Parameters

            sda = new SQLiteDataAdapter(cmd);
            ds = new DataSet();
            sda.Fill(ds);
            exception = null;
            return ds;
        }
        catch (Exception ex)
        {
            // Unlike the other query methods, this one passes the caught exception through
            // unchanged, without the path appended.
            exception = ex;
            return null;
        }
        finally
        {
            cmd?.Dispose();
            sda?.Dispose();
            ds?.Dispose();
            if (conn != null)
            {
                if (conn.State == System.Data.ConnectionState.Open)
                    conn.Close();
            }
        }
    }
    /// <summary>
    /// Returns 1 when the statement ran without an exception and 0 when it failed, so 1 does not
    /// indicate how many rows were changed.
    /// </summary>
    public int UpdateSQLLiteTabelQuery(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        SQLiteConnection conn = null;
        SQLiteCommand cmd = null;
        string dbPath = strDbPath + strActiveDB;
        try
        {


            conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();

            cmd = new SQLiteCommand(strQuery, conn);
            #region Sql Parameters
            if (sqlParams != null && sqlParams.Length > 0)
            {
                foreach (var param in sqlParams)
                {
                    cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                }
            }
            #endregion Sql Parameters

            // ExecuteScalar is used only to run the statement; its return value is discarded.
            cmd.ExecuteScalar();
            exception = null;
            return 1;
        }
        catch (Exception ex)
        {
            ex = new Exception($"{ex.Message}: - {dbPath}");
            exception = ex;
            return 0;
        }
        finally
        {
            cmd?.Dispose();
            if (conn != null)
            {
                if (conn.State == System.Data.ConnectionState.Open)
                    conn.Close();
            }
        }
    }
    /// <summary>
    /// Runs an insert inside a transaction and returns the rowid SQLite assigned, or 0 on failure.
    /// </summary>
    public long InsertSQLLiteRecordQuery(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        SQLiteConnection conn = null;
        SQLiteCommand cmd = null;
        SQLiteTransaction transaction = null;
        long lastSrno = 0;
        string dbPath = strDbPath + strActiveDB;

        try
        {
            conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();

            // The command is built on the same connection after the transaction begins, so the
            // insert belongs to that transaction.
            transaction = conn.BeginTransaction();
            cmd = new SQLiteCommand(strQuery, conn);

            #region Sql Parameters
            if (sqlParams != null && sqlParams.Length > 0)
            {
                foreach (var param in sqlParams)
                {
                    cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                }
            }
            #endregion Sql Parameters

            cmd.ExecuteScalar();
            // LastInsertRowId is read on the same connection before commit; because the connection
            // is new, it stays 0 if strQuery inserted nothing.
            lastSrno = conn.LastInsertRowId;

            transaction.Commit();

            exception = null;
            return lastSrno;
        }
        catch (Exception ex)
        {
            exception = ex;
            return 0;
        }
        finally
        {
            cmd?.Dispose();
            if (conn != null)
            {
                if (conn.State == System.Data.ConnectionState.Open)
                    conn.Close();
            }
        }
    }
    /// <summary>
    /// Returns the first column of the first row as text. Convert.ToString yields an empty string
    /// for a null result, so an empty string also comes back on failure, and only exception tells
    /// the two cases apart.
    /// </summary>
    public string ExecuteScalar(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        SQLiteConnection conn = null;
        SQLiteCommand cmd = null;
        string dbPath = strDbPath + strActiveDB;

        try
        {
            conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
            conn.Open();
            cmd = new SQLiteCommand(strQuery, conn);
            #region Sql Parameters
            if (sqlParams != null && sqlParams.Length > 0)
            {
                foreach (var param in sqlParams)
                {
                    cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                }
            }
            #endregion Sql Parameters

            object obj;
            obj = cmd.ExecuteScalar();
            exception = null;
            return Convert.ToString(obj);
        }
        catch (Exception ex)
        {
            ex = new Exception($"{ex.Message}: - {dbPath}");
            exception = ex;
            return "";
        }
        finally
        {
            cmd?.Dispose();
            if (conn != null)
            {
                if (conn.State == System.Data.ConnectionState.Open)
                    conn.Close();
            }
        }
    }
    /// <summary>
    /// Runs a non-query statement inside an explicit transaction, returning 1 after commit or 0
    /// after rollback, with exception cleared at entry.
    /// </summary>
    public int InsertTransactionQuery(string strQuery, SQLiteParameter[] sqlParams, ref Exception exception, string strDbPath, string strActiveDB, string strDBPassword = "")
    {
        exception = null;
        SQLiteConnection conn = null;
        SQLiteTransaction trans = null;
        string dbPath = strDbPath + strActiveDB;

        conn = new SQLiteConnection("data source =" + dbPath + ";Password =" + strDBPassword, true);
        conn.Open();
        // The using block disposes the transaction once the try, catch and finally below have
        // finished.
        using (trans = conn.BeginTransaction())
        {
            try
            {
                // The command runs strQuery with the given parameters attached. It still runs inside
                // trans because a connection carries only one transaction at a time.
                var cmd = conn.CreateCommand();
                cmd.CommandText = strQuery;
                if (sqlParams != null && sqlParams.Length > 0)
                {
                    foreach (var param in sqlParams)
                    {
                        cmd.Parameters.AddWithValue(param.ParameterName, param.Value);
                    }
                }
                // ExecuteNonQuery is called for its side effects; the affected-row count it
                // returns is not used.
                cmd.ExecuteNonQuery();

                trans.Commit();

                return 1;
            }
            catch (Exception ex)
            {
                exception = ex;
                // Rollback undoes any partial work by the statement before 0 is returned.
                trans.Rollback();
                return 0;
            }
            finally
            {
                // The finally runs before the using block disposes trans, so the connection is
                // closed while the transaction has already been committed or rolled back.
                if (conn != null)
                {
                    if (conn.State == System.Data.ConnectionState.Open)
                    {
                        conn.Close();
                    }
                }
            }
        }
    }
    #endregion SQLite Tbl Management
}
