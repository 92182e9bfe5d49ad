' Tests of 006 modSQL (SQL Server) through the SQL Server stand-in of stubs/SqlServerStandIn, which .ci/run
' starts on 127.0.0.1:1433 with the login of stubs/SqlServerStandIn/logins.txt.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports RalraVan
Imports Xunit

Public Class ModSqlTests

    ''' <summary>A SQL-login connection string in the form GetSqlconnectionString builds from Source_Config.</summary>
    Private Shared Function ConnString(ByVal strDatabase As String, Optional ByVal strPassword As String = "StandIn#2026") As String
        Return "Data Source=127.0.0.1;Initial Catalog=" & strDatabase & ";Persist Security Info=True;User ID=sa;password=" & strPassword & ";Connect Timeout=0;"
    End Function

    ''' <summary>A new database with the print-log table as Report_Module_Setup scripts it.</summary>
    Private Shared Function NewLogDatabase() As String
        Dim strName As String = "ModSql_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The first 8 hex digits of a new GUID (format "N" has no hyphens) give a name unlikely to
        ' clash with other runs, e.g. ModSql_3f2a9c1b; each test calls this, so tests never share
        ' rows.
        Assert.Equal(1, UpdateSQLTabelQuery("CREATE DATABASE [" & strName & "]", ConnString("master"), False))
        ' The table is created over a connection string that names the new database, so it lands
        ' there and not in master, where the database itself had to be created.
        Assert.Equal(1, UpdateSQLTabelQuery("CREATE TABLE [dbo].[Log_Print](
	    [LogPrintId] [bigint] IDENTITY(1,1) NOT NULL,
	    [LogDate] [datetime] NULL,
	    [UserId] [bigint] NULL,
	    [LoginName] [nvarchar](50) NULL,
	    [ReportId] [bigint] NULL
    ) ON [PRIMARY]", ConnString(strName), False))
        Return strName
    End Function

    <Fact>
    Public Sub InsertUpdateAndReadBackARow()
        Dim strConn As String = ConnString(NewLogDatabase())

        ' InsertSQLRecordQuery returns a Long; in a fresh table the first IDENTITY(1,1) row gets
        ' 1, which the read-back below checks as LogPrintId.
        Assert.Equal(1L, InsertSQLRecordQuery("INSERT INTO Log_Print (LogDate,UserId,LoginName,ReportId) VALUES ('2026-12-15 10:00:00',1,'admin',7)", strConn, False))
        Assert.Equal(1, UpdateSQLTabelQuery("UPDATE Log_Print SET LoginName='operator' WHERE ReportId=7", strConn, False))

        ' TOP 1 with ORDER BY LogPrintId DESC takes the newest row for ReportId 7, and only one
        ' exists here.
        Dim dt As DataTable = GetSQLDataTable("SELECT TOP 1 * FROM [dbo].[Log_Print] WHERE ReportId=7 ORDER BY LogPrintId DESC", strConn, False)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("operator", dt.Rows(0)("LoginName"))
        ' Compared with a DateTime, so the text literal must have been stored as a datetime value
        ' and read back typed.
        Assert.Equal(New DateTime(2026, 12, 15, 10, 0, 0), dt.Rows(0)("LogDate"))
        Assert.Equal(1L, dt.Rows(0)("LogPrintId"))
    End Sub

    <Fact>
    Public Sub BadQueriesAndWrongPasswordAreReported()
        Dim strConn As String = ConnString(NewLogDatabase())
        Dim ex As Exception = Nothing

        ' A failing statement gives 0, and the server's message is left in the shared strSQlError,
        ' which is read straight after the call before another query can overwrite it.
        Assert.Equal(0, UpdateSQLTabelQuery("UPDATE Log_Missing SET LoginName='x'", strConn, False))
        Assert.StartsWith("Invalid object name 'Log_Missing'.", strSQlError)
        ' A bad column makes the insert return 0L, the Long counterpart of the update's 0.
        Assert.Equal(0L, InsertSQLRecordQuery("INSERT INTO Log_Print (NoSuchColumn) VALUES (1)", strConn, False))

        ' With a wrong password the table comes back as Nothing, and the optional ByRef argument
        ' hands back the exception, which must be a SqlException carrying the expected error
        ' number.
        Assert.Null(GetSQLDataTable("SELECT * FROM Log_Print", ConnString("master", "wrong"), False, ex))
        Assert.Equal(18456, DirectCast(ex, SqlException).Number)
    End Sub

    <Fact>
    Public Sub DatabaseListAsTheSqlSourceScreensReadIt()
        Dim strName As String = NewLogDatabase()

        ' Manual_Source's query for the database combo: user databases only, sorted by name.
        Dim dt As DataTable = GetSQLDataTable("SELECT name from sys.databases WHERE database_id > 4 Order By name", ConnString("master"), False)

        ' The rows are turned into a list of names so that both membership and order can be
        ' checked.
        Dim names = dt.Rows.Cast(Of DataRow)().Select(Function(r) r("name").ToString()).ToList()
        Assert.Contains(strName, names)
        ' database_id > 4 leaves out the system databases, master among them.
        Assert.DoesNotContain("master", names)
        ' The list must equal its own case-insensitive ordinal sort, so the server's ORDER BY name
        ' has to agree with that comparer for these names.
        Assert.Equal(names.OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToList(), names)
    End Sub

    <Fact>
    Public Sub BackupDatabaseWritesTheBackupFile()
        Dim strName As String = NewLogDatabase()
        ' A folder per database keeps the backup files of different runs apart.
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "ModSqlBackup_" & strName)
        Directory.CreateDirectory(strFolder)
        ' Report_Schedule's statement: the folder and file are joined with a backslash.
        Dim strFileName As String = strFolder & "\" & strName & "_122026.bak"

        ' BACKUP runs from master, and the path is handed to the server as text, so the server
        ' process itself must be able to write to that folder.
        Assert.Equal(1, UpdateSQLTabelQuery("BACKUP DATABASE [" & strName & "] TO DISK='" & strFileName & "'", ConnString("master"), False))

        ' The file is looked up through Path.Combine, so the backslash-joined name above has to
        ' resolve to the same file on the host that runs the test.
        Assert.True(New FileInfo(Path.Combine(strFolder, strName & "_122026.bak")).Length > 0)
    End Sub

End Class
