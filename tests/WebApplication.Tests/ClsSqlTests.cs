// Tests of 003 clsSQL (Microsoft.Data.SqlClient) through the SQL Server stand-in of stubs/SqlServerStandIn,
// which .ci/run starts on 127.0.0.1:1433 (TLS with the certificate it makes and trusts) with the login of
// stubs/SqlServerStandIn/logins.txt. The connection strings carry no Encrypt setting, as the web code's don't.
using System;
using System.Data;
using Microsoft.Data.SqlClient;
using Xunit;

public class ClsSqlTests
{
    static string ConnString(string database, string password = "StandIn#2026") =>
        "Data Source=127.0.0.1;Initial Catalog=" + database + ";Persist Security Info=True;User ID=sa;Password=" + password + ";Connect Timeout = 0";

    /// <summary>A new database holding one E_Signature_Log row, written through clsSQL.SQL_ExcuteQuery.</summary>
    static string NewESignDatabase(clsSQL sql)
    {
        Exception ex = null;
        string name = "ClsSql_" + Guid.NewGuid().ToString("N").Substring(0, 8);
        Assert.Equal(1, sql.SQL_ExcuteQuery(ConnString("master"), "CREATE DATABASE [" + name + "]", ref ex));
        Assert.Equal(1, sql.SQL_ExcuteQuery(ConnString(name), "CREATE TABLE [dbo].[E_Signature_Log]([ESignatureLogId] [bigint] IDENTITY(1,1) NOT NULL, " +
            "[ReportId] [bigint] NULL, [FromDateTime] [datetime] NULL, [LoginName_L1] [nvarchar](100) NULL, [ESignLevel] [int] NULL) ON [PRIMARY]", ref ex));
        Assert.Equal(1, sql.SQL_ExcuteQuery(ConnString(name), "INSERT INTO [E_Signature_Log] (ReportId,FromDateTime,LoginName_L1,ESignLevel) VALUES (7,'2026-12-15 10:00:00','admin',1)", ref ex));
        return name;
    }

    [Fact]
    public void QueryToDataTableAndExecuteScalar()
    {
        var sql = new clsSQL();
        string conn = ConnString(NewESignDatabase(sql));
        Exception ex = null;

        DataTable dt = sql.SQL_DataTable(conn, "SELECT * FROM E_Signature_Log WHERE FromDateTime='2026-12-15 10:00:00' AND ReportId='7'", ref ex);
        Assert.Null(ex);
        Assert.Equal(1, dt.Rows.Count);
        Assert.Equal("admin", dt.Rows[0]["LoginName_L1"]);
        Assert.Equal(new DateTime(2026, 12, 15, 10, 0, 0), dt.Rows[0]["FromDateTime"]);

        // The e-signature approval's next-level lookup, with its parameter.
        string level = sql.ExecuteScalar("SELECT (ESignLevel+1) ESignLevel FROM E_Signature_Log WHERE ESignatureLogId=@ESignLogId",
            new[] { new SqlParameter("@ESignLogId", 1L) }, ref ex, conn);
        Assert.Null(ex);
        Assert.Equal("2", level);
    }

    [Fact]
    public void ConnectionCheckAcceptsTheLoginAndRefusesAWrongPassword()
    {
        var sql = new clsSQL();
        Exception ex = null;

        Assert.True(sql.SQL_Connection_Check(ConnString("master"), ref ex));
        Assert.Null(ex);

        Assert.False(sql.SQL_Connection_Check(ConnString("master", "wrong"), ref ex));
        Assert.Equal(18456, Assert.IsType<SqlException>(ex).Number);

        // A query's failed connection is reported without the connection string and its password.
        Assert.Null(sql.SQL_DataTable(ConnString("master", "Wrong#Pw1"), "SELECT 1", ref ex));
        Assert.StartsWith("SQL_Connection:- Login failed", ex.Message);
        Assert.DoesNotContain("Wrong#Pw1", ex.Message);
    }
}
