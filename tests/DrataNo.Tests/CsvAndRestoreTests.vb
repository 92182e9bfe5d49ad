''' <summary>
''' DrataNo's CSV scheduler (mode 2) and database restore (mode 3) with a source database on the SQL
''' Server stand-in (stubs/SqlServerStandIn, 127.0.0.1:1433, started by .ci/run): the schedule folder's
''' CSV files go into each source's data table by SqlBulkCopy; a backup made by BACKUP DATABASE is
''' restored over the database.
''' </summary>
Public Class CsvAndRestoreTests
    Implements IDisposable

    Private Const strPort As String = "1433"
    Private ReadOnly strDatabase As String = "DrataNoCsv_" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New()
        NewConfigDatabase()
        UpdateSQLTabelQuery("CREATE DATABASE [" & strDatabase & "]", Conn("master"), False)
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[BoilerLog]([LogId] [int] IDENTITY(1,1) NOT NULL, [LogDateTime] [datetime] NULL, [TT101] [float] NULL, [PT201] [decimal](10,2) NULL, [Shift] [varchar](10) NULL)", Conn(strDatabase), False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    Private Function Conn(ByVal strCatalog As String) As String
        Return "Data Source=127.0.0.1," & strPort & ";User ID=sa;password=StandIn#2026;Initial Catalog=" & strCatalog
    End Function

    Private Function AddSource(ByVal strTable As String) As Long
        Return Exec("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword,TableType,DataTable,DateTimeCol,TagValueCol,TagIdValueCol,CustomQuery,TimeOffset,PollSimilarDB) VALUES ('SQL','Boiler House','S','127.0.0.1',@p0,@p1,'sa','StandIn#2026','C',@p2,'LogDateTime','','','',0,0)", strPort, strDatabase, strTable)
    End Function

    <Fact>
    Public Sub CsvSchedulerLoadsTheFolderIntoTheSourceTableAndLogsAMissingTable()
        Dim strFolder = Path.Combine(BaseDir, "Csv_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Dim strFile = Path.Combine(strFolder, "boiler.csv")
        File.WriteAllText(strFile, "LogDateTime,TT101,PT201,Shift" & vbLf & "2026-01-05 08:00:00,20.5,1.25,A" & vbLf & "2026-01-05 09:00:00,21.75,1.5,B" & vbLf)
        ' The first source's table doesn't exist; the second source's takes the file.
        Dim strSources As String = AddSource("TurbineLog") & "," & AddSource("BoilerLog")
        Dim lngScheduleId = Exec("INSERT INTO Reports_Schedule (ScheduleName, ReportIds, FolderPath) VALUES ('Boiler CSV', @p0, @p1)", strSources, strFolder)

        ' As the task scheduler starts it: mode 2 in the program's settings, the schedule id as argument.
        DrataNoTests.RunScheduler(lngScheduleId, Path.Combine(BaseDir, "Tasks"), 2)

        Dim dtRows = GetSQLDataTable("SELECT LogDateTime, TT101, PT201, Shift FROM BoilerLog ORDER BY LogId", Conn(strDatabase), False)
        Assert.Equal(2, dtRows.Rows.Count)
        Assert.Equal({New DateTime(2026, 1, 5, 9, 0, 0), 21.75, 1.5D, "B"}, dtRows.Rows(1).ItemArray)
        Assert.True(File.Exists(Path.Combine(strFolder, "Done", "boiler.csv")))
        Dim strLog = File.ReadAllText(Path.Combine(BaseDir, "SYSTEM_DIAGNOSIS", "Schedule_" & Now.ToString("yyyyMMdd") & ".xml"))
        Assert.Contains("CSV NOT LOADED: " & strFile & " Cannot access destination table '[TurbineLog]'.", strLog)
        Assert.Contains("CSV LOADED: " & strFile & " ROWS:- 2", strLog)
    End Sub

    <Fact>
    Public Sub RestoreDataBasePutsTheBackupBackSoALaterRowIsGone()
        InsertSQLRecordQuery("INSERT INTO BoilerLog (LogDateTime,TT101) VALUES ('2026-01-05 08:00:00',20.5)", Conn(strDatabase), False)
        ' The backup as the scheduler's database backup (Report_Schedule) makes it; a row comes after it.
        Dim strBackup = Path.Combine(BaseDir, strDatabase & ".bak")
        UpdateSQLTabelQuery("BACKUP DATABASE [" & strDatabase & "] TO DISK='" & strBackup & "'", Conn(strDatabase), False)
        InsertSQLRecordQuery("INSERT INTO BoilerLog (LogDateTime,TT101) VALUES ('2026-01-05 09:00:00',21.75)", Conn(strDatabase), False)
        AddSource("BoilerLog")
        intApplicationType = 3

        Dim frmSplash As SplashScreen = modStartup.CreateStartupForm()
        frmSplash.Show()
        PumpUntil(Function() OpenForm(Of Restore_DataBase)() IsNot Nothing AndAlso Not frmSplash.Visible, "SplashScreen opens Restore_DataBase")
        Dim frmRestore = OpenForm(Of Restore_DataBase)()
        Assert.Equal(strDatabase, frmRestore.cmbSource.Text)
        frmRestore.txtBackupFile.Text = strBackup
        frmRestore.cmdRestore.PerformClick()

        Assert.Equal({"ARE YOU SURE YOU WANT TO RESTORE " & strDatabase & "?", "DATABASE RESTORED SUCCESSFULLY"}, Messages.ToArray)
        Dim dtRows = GetSQLDataTable("SELECT TT101 FROM BoilerLog", Conn(strDatabase), False)
        Assert.Equal({20.5}, dtRows.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))).ToArray)
    End Sub

End Class
