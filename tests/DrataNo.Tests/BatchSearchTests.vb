''' <summary>
''' Report_Builder's batch search: a batch report whose SQL source (on the SQL Server stand-in,
''' stubs/SqlServerStandIn) logs rows with batch id and number; the search lists the batches of the
''' From/To period, the batch chosen sets the start and end times, and its report is generated.
''' </summary>
Public Class BatchSearchTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on a fresh configuration
    ''' database, and Dispose closes the forms that test left open.
    ''' </summary>
    Public Sub New()
        NewConfigDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    <Fact>
    Public Sub SearchBatchListsTheBatchesOfThePeriodAndTheChosenOneSetsStartAndEnd()
        ' Initial Catalog is left empty so a database name can be appended: master to create the
        ' database, then the new database itself.
        Dim strConn As String = "Data Source=127.0.0.1;Persist Security Info=True;User ID=sa;password=StandIn#2026;Connect Timeout=0;Initial Catalog="
        ' An eight-character random suffix gives each run its own database.
        Dim strDatabase As String = "DrataNoBatch_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        UpdateSQLTabelQuery("CREATE DATABASE [" & strDatabase & "]", strConn & "master", False)
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[BatchLog]([LogDateTime] [datetime] NULL, [BatchId] [varchar](20) NULL, [BatchNo] [varchar](20) NULL, [TT101] [float] NULL)", strConn & strDatabase, False)
        Dim dtDay As Date = Now.Date.AddDays(-1)
        For Each strRow In {"'B-11','BATCH-11',20", "'B-12','BATCH-12',21"}
            For Each intHour In {8, 12}
                ' Rows of B-12 are shifted six hours, so B-11 logs at 08:00 and 12:00 of dtDay and
                ' B-12 at 14:00 and 18:00.
                Dim intOffset As Integer = If(strRow.Contains("B-12"), 6, 0)
                InsertSQLRecordQuery("INSERT INTO BatchLog (LogDateTime,BatchId,BatchNo,TT101) VALUES ('" & TranslateDateTime(dtDay.AddHours(intHour + intOffset)) & "'," & strRow & ")", strConn & strDatabase, False)
            Next
        Next
        ' A batch of the week before, outside the period.
        InsertSQLRecordQuery("INSERT INTO BatchLog (LogDateTime,BatchId,BatchNo,TT101) VALUES ('" & TranslateDateTime(dtDay.AddDays(-7)) & "','B-01','BATCH-01',19)", strConn & strDatabase, False)

        ' The source reads BatchLog with LogDateTime as the time, BatchNo as the shown value and
        ' BatchId as the id. The batch list's item texts and values below follow these columns.
        Dim lngSourceId = Exec("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword,TableType,DataTable,DateTimeCol,TagValueCol,TagIdValueCol,CustomQuery,TimeOffset,PollSimilarDB) VALUES ('SQL','Batch Log','S','127.0.0.1','1433',@p0,'sa','StandIn#2026','B','BatchLog','LogDateTime','BatchNo','BatchId','',0,0)", strDatabase)
        Dim lngReportId = AddReport("Batch Record", "PDF")
        Exec("UPDATE Reports SET ReportType='BH', SourceId=@p0 WHERE ReportId=@p1", lngSourceId, lngReportId)

        Dim frmSplash As SplashScreen = modStartup.CreateStartupForm()
        frmSplash.Show()
        ' The startup form opens Report_Builder and hides itself; the test waits for both before
        ' it uses the builder.
        PumpUntil(Function() OpenForm(Of Report_Builder)() IsNot Nothing AndAlso Not frmSplash.Visible, "SplashScreen opens Report_Builder")
        Dim frmBuilder = OpenForm(Of Report_Builder)()
        PumpUntil(Function() Not frmBuilder.Timer1.Enabled, "Report_Builder set up")
        frmBuilder.cmdBatchReport.PerformClick()
        ' Item 0 of the list is a leading row, so more than one item means the reports have
        ' loaded. Index 1 is the only report added.
        PumpUntil(Function() frmBuilder.cmbRN.Items.Count > 1, "report list of the batch type")
        frmBuilder.cmbRN.SelectedIndex = 1
        ' The period from dtDay to now covers both batches of yesterday and leaves out the one
        ' logged seven days earlier.
        frmBuilder.dtpFD.Value = dtDay
        frmBuilder.dtpTD.Value = Now

        frmBuilder.cmdSearchBatch.PerformClick()

        Assert.Empty(Messages)
        Assert.Equal({"BATCH-11", "BATCH-12"}, frmBuilder.cmbBHN.Items.Cast(Of Object).Skip(1).Select(Function(i) CStr(i.Text)).ToArray)
        ' Index 2 is BATCH-12, after the leading row and BATCH-11. Its start and end are its first
        ' and last log times, 14:00 and 18:00 of dtDay.
        frmBuilder.cmbBHN.SelectedIndex = 2
        Assert.Equal(TranslateDateTime(dtDay.AddHours(14)), frmBuilder.dtpST.Text)
        Assert.Equal(TranslateDateTime(dtDay.AddHours(18)), frmBuilder.dtpET.Text)
        Assert.Equal("B-12", CStr(frmBuilder.cmbBHN.SelectedItem.Value))

        ' The batch's report: its period passes the check against the actual batch span.
        DrataNoTests.GenerateInViewer(frmBuilder)
        Assert.Empty(Messages)
        ' The report's data carries the chosen batch's start time and number, not the period's.
        Assert.Equal(TranslateDateTime(dtDay.AddHours(14)), ReportFormDataTable.Rows(0)("BatchStartTime"))
        Assert.Equal("BATCH-12", ReportFormDataTable.Rows(0)("BatchNo"))
    End Sub

End Class
