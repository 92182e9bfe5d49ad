Imports Syncfusion.Windows.Forms.PdfViewer

''' <summary>
''' DrataNo's jobs from its start: SplashScreen (settings, licence checks) opens Report_Builder; the
''' builder's report request opens Report_Viewer, which runs the report engine and shows the PDF;
''' the viewer's Save and Print; Report_Schedule started by the task scheduler with a schedule id.
''' </summary>
Public Class DrataNoTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the folder that NewConfigDatabase writes into ApplicationSetup.FilePath; the save test
    ''' derives the expected file name from it through modFunctions.SaveFile.
    ''' </summary>
    Private ReadOnly strSaveFolder As String

    ''' <summary>
    ''' Each test builds a new config database and clears Messages, so rows, settings and message
    ''' texts from earlier tests don't carry over.
    ''' </summary>
    Public Sub New()
        strSaveFolder = NewConfigDatabase()
    End Sub

    ''' <summary>
    ''' CloseForms hides Report_Builder instead of disposing it and disposes every other open form,
    ''' so one test's windows aren't found by the next test's OpenForm calls.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>
    ''' Starts the program as its startup form does. The builder counts as ready only once it is
    ''' visible, the splash is hidden and the builder's Timer1 has switched itself off.
    ''' </summary>
    Friend Shared Function StartBuilder() As Report_Builder
        Dim frmSplash As SplashScreen = modStartup.CreateStartupForm()
        frmSplash.Show()
        PumpUntil(Function() OpenForm(Of Report_Builder)() IsNot Nothing AndAlso Not frmSplash.Visible, "SplashScreen opens Report_Builder")
        Dim frmBuilder = OpenForm(Of Report_Builder)()
        ' Timer1 going off marks the end of the builder's setup; clicking its buttons earlier
        ' would race that setup.
        PumpUntil(Function() Not frmBuilder.Timer1.Enabled, "Report_Builder set up")
        Return frmBuilder
    End Function

    ''' <summary>
    ''' Selects a data-log report by id and sets the From/To pickers. The list must hold more than
    ''' one item before it counts as filled.
    ''' </summary>
    Friend Shared Sub PickReport(ByVal frmBuilder As Report_Builder, ByVal lngReportId As Long, ByVal dtFrom As DateTime, ByVal dtTo As DateTime)
        frmBuilder.cmdDataLogReport.PerformClick()
        PumpUntil(Function() frmBuilder.cmbRN.Items.Count > 1, "report list of the data-log type")
        ' Items are read late-bound through their Value. If no item matches the id, FindIndex
        ' gives -1, and SelectedIndex -1 leaves no report selected.
        frmBuilder.cmbRN.SelectedIndex = frmBuilder.cmbRN.Items.Cast(Of Object).ToList.FindIndex(Function(i) CLng(i.Value) = lngReportId)
        frmBuilder.dtpFD.Value = dtFrom
        frmBuilder.dtpTD.Value = dtTo
    End Sub

    ''' <summary>
    ''' Waits up to 120 seconds instead of the default 60, until a visible Report_Viewer exists and
    ''' its PDF control reports at least one page. AndAlso keeps the page check from running while
    ''' the viewer is still Nothing.
    ''' </summary>
    Friend Shared Function GenerateInViewer(ByVal frmBuilder As Report_Builder) As Report_Viewer
        frmBuilder.btnReport.PerformClick()
        PumpUntil(Function() OpenForm(Of Report_Viewer)() IsNot Nothing AndAlso OpenForm(Of Report_Viewer)().PdfViewerControl1.PageCount > 0, "Report_Viewer shows the PDF", 120)
        Return OpenForm(Of Report_Viewer)()
    End Function

    ''' <summary>
    ''' Uses the first ToolStrip among the PDF control's direct child controls. It finds the button
    ''' by its item name; an unknown name gives Nothing and the click throws.
    ''' </summary>
    Friend Shared Sub ClickToolbar(ByVal frmViewer As Report_Viewer, ByVal strButton As String)
        Dim tsBar = frmViewer.PdfViewerControl1.Controls.OfType(Of ToolStrip).First
        tsBar.Items(strButton).PerformClick()
    End Sub

    <Fact>
    Public Sub StartChecksLicenceAndTagsAndOpensBuilderAsDemo()
        ' Two configured tags, so the start's tag count read below must come out as 2.
        Exec("INSERT INTO Tag_Configuration (TagName) VALUES ('TT101'), ('PT201')")
        Dim frmBuilder = StartBuilder()

        ' With this config database, the start leaves the licence value at "NL" and the builder
        ' labels the company as a demo.
        Assert.Equal("NL", strApplicationLicense)
        Assert.Equal(2, intConfiguredTagCount)
        Assert.Equal("COMPANY (DEMO APPLICATION)", frmBuilder.lblCompanyName.Text)
        ' The licence-user check lists this machine.
        Assert.Equal(1, GetSQLiteDataTable("SELECT * FROM ApplicationSetup_WebLicense", strConfigDBName, False).Rows.Count)
    End Sub

    <Fact>
    Public Sub GenerateRunsTheReportAndViewerShowsIt()
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = StartBuilder()
        PickReport(frmBuilder, lngReportId, Now.AddHours(-2), Now)

        Dim frmViewer = GenerateInViewer(frmBuilder)

        ' pdfPath is the file the report run wrote. Both the company-free report name and the body
        ' label must appear in its extracted text.
        Assert.Contains("Boiler Daily Log", PdfText(pdfPath))
        Assert.Contains("Boiler house readings", PdfText(pdfPath))
        Assert.Equal("Boiler Daily Log", ReportFormDataTable.Rows(0)("ReportName"))
    End Sub

    <Fact>
    Public Sub GenerateWithoutReportIsRefused()
        AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = StartBuilder()
        frmBuilder.cmdDataLogReport.PerformClick()
        PumpUntil(Function() frmBuilder.cmbRN.Items.Count > 1, "report list of the data-log type")

        ' No report is selected yet, so the click must stop with a message before any viewer
        ' opens.
        frmBuilder.btnReport.PerformClick()
        PumpUntil(Function() Messages.Count > 0, "refusal message")

        Assert.Equal("PLEASE SELECT REPORT FROM LIST", Messages(0))
        Assert.Null(OpenForm(Of Report_Viewer)())
    End Sub

    <Fact>
    Public Sub DemoRefusesXlsOlderThanSevenDaysAndAllowsRecentOnes()
        Dim lngReportId = AddReport("Boiler Excel Log", "XLS")
        Dim frmBuilder = StartBuilder()
        PickReport(frmBuilder, lngReportId, Now.AddDays(-10), Now)

        ' The From date lies 10 days back, past the 7-day demo limit, so the request is refused
        ' and no viewer appears.
        frmBuilder.btnReport.PerformClick()
        PumpUntil(Function() Messages.Count > 0, "demo message")
        Assert.Equal("APPLICATION RUNNING IN DEMO MODE." & vbCrLf & "CAN NOT ALLOW TO SEE REPORT BEFORE 7 DAYS.", Messages(0))
        Assert.Null(OpenForm(Of Report_Viewer)())

        ' The refusal moved the From date 6 days back: within the limit the report goes on.
        Messages.Clear()
        frmBuilder.btnReport.PerformClick()
        PumpUntil(Function() Messages.Count > 0, "demo message")
        Assert.Equal("APPLICATION RUNNING IN DEMO MODE." & vbCrLf & "CONTACT VENDOR TO ACTIVATE LICENSE AND AVOID THIS MESSAGE.", Messages(0))
        ' The second request goes on. The test waits only for ReportFormDataTable to hold the one
        ' requested report, not for a viewer.
        PumpUntil(Function() ReportFormDataTable IsNot Nothing AndAlso ReportFormDataTable.Rows.Count = 1 AndAlso CStr(ReportFormDataTable.Rows(0)("ReportName")) = "Boiler Excel Log", "report requested")
    End Sub

    <Fact>
    Public Sub ViewerSavesUnderSaveFileNameAndPrintChecksESignature()
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = StartBuilder()
        PickReport(frmBuilder, lngReportId, Now.AddHours(-2), Now)
        Dim frmViewer = GenerateInViewer(frmBuilder)

        ClickToolbar(frmViewer, "Save")
        PumpUntil(Function() Messages.Any(Function(m) m.StartsWith("FILE SAVED")), "save message")
        ' Called only after the save message appears, to get the path the save used and compare it
        ' with the message and the file bytes.
        Dim strSaved As String = modFunctions.SaveFile(strSaveFolder)
        Assert.Equal("FILE SAVED SUCESSFULLY AS " & strSaved, Messages.Last)
        ' The program writes some paths with backslashes; replacing them lets the file be read on
        ' this platform.
        Assert.Equal(File.ReadAllBytes(pdfPath.Replace("\", "/")), File.ReadAllBytes(strSaved))

        ' E-signature on and the report not signed: printing is refused before anything prints.
        ApplicationSetup_DT.Rows(0)("ESignature") = clsCryptography.Encrypt("Y")
        ' Cleared so that Messages(0) is the print reply and not the earlier save message.
        Messages.Clear()
        ClickToolbar(frmViewer, "Print")
        PumpUntil(Function() Messages.Count > 0, "e-signature message")
        Assert.Equal("WITHOUT E-SIGNATURE PRINT / SAVE NOT ALLOWED", Messages(0))
    End Sub

    ''' <summary>DrataNo as the task scheduler starts it: the mode (1 scheduler, 2 CSV scheduler) in its settings, the schedule id as argument.</summary>
    Friend Shared Sub RunScheduler(ByVal lngScheduleId As Long, ByVal strTaskStore As String, Optional ByVal intMode As Integer = 1)
        ' Writes the config file that the separate process reads. It carries the test's own config
        ' database path, name and password plus the mode, so the child process works on the same
        ' data as the test.
        File.WriteAllText(Path.Combine(BaseDir, "DrataNo.exe.config"),
            "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings>" &
            "<add key=""ConfigDBPath"" value=""" & strDBPath & """/><add key=""ConfigDBName"" value=""" & strConfigDBName & """/>" &
            "<add key=""ConfigDBPassword"" value=""" & strDBPassword & """/><add key=""ApplicationType"" value=""" & intMode & """/><add key=""CachePath"" value=""TestCache""/>" &
            "</appSettings></configuration>")
        ' Runs the program under Mono with the schedule id as its only argument. MONO_IOMAP=all
        ' lets Mono resolve Windows-style paths, and TASKSCHEDULER_STORE points the run at the
        ' given task folder.
        Dim objInfo As New ProcessStartInfo("mono", """" & Path.Combine(BaseDir, "DrataNo.exe") & """ " & lngScheduleId) With {.UseShellExecute = False, .WorkingDirectory = BaseDir}
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        objInfo.EnvironmentVariables("TASKSCHEDULER_STORE") = strTaskStore
        Using objProcess = Process.Start(objInfo)
            ' Allows three minutes. A hung run is killed and the test fails with a
            ' TimeoutException instead of blocking.
            If Not objProcess.WaitForExit(180000) Then
                objProcess.Kill()
                Throw New TimeoutException("DrataNo scheduler run did not end")
            End If
        End Using
    End Sub

    Private Function AddSchedule(ByVal lngReportId As Long, ByVal strFolder As String, ByVal dtLastRun As DateTime, ByVal dtCreated As DateTime, Optional ByVal strScheduleType As String = "D") As Long
        Return Exec("INSERT INTO Reports_Schedule (ScheduleName, ScheduleType, ScheduleDateTime, ReportType, ReportIds, DataDays, FolderPath, EmailOption, LastScheduleExecDate, CreateDate) VALUES ('Boiler Daily',@p4,'06:00:00','DL',@p0,1,@p1,'0',@p2,@p3)",
                    lngReportId.ToString, strFolder, TranslateDate(dtLastRun), TranslateDateTime(dtCreated), strScheduleType)
    End Function

    <Fact>
    Public Sub SchedulerMakesTheReportOfEachDaySinceTheLastRun()
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim strFolder = Path.Combine(BaseDir, "Scheduled_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim lngScheduleId = AddSchedule(lngReportId, strFolder, Now.AddDays(-2), Now)

        RunScheduler(lngScheduleId, Path.Combine(BaseDir, "Tasks"))

        ' Names start with the report name and then the yyyyMMdd period start, so sorting by name
        ' sorts by date.
        Dim strFiles = Directory.GetFiles(strFolder, "*.pdf").OrderBy(Function(f) f).ToArray
        Assert.Equal(2, strFiles.Length)
        ' The last run two days back gives two daily periods: (D-2 06:00 to D-1 06:00) and (D-1
        ' 06:00 to today 06:00). LastScheduleExecDate then moves to today 06:00.
        Assert.EndsWith("Boiler Daily Log_" & Now.AddDays(-2).ToString("yyyyMMdd") & "_0600_" & Now.AddDays(-1).ToString("yyyyMMdd") & "_0600.pdf", strFiles(0))
        Assert.Contains("Boiler Daily Log", PdfText(strFiles(1)))
        Assert.Equal(CDate(Now.ToString("yyyy-MM-dd") & " 06:00:00"), CDate(GetSQLiteDataTable("SELECT LastScheduleExecDate FROM Reports_Schedule", strConfigDBName, False).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub SchedulerThatNeverRanStartsFromItsCreateDate()
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim strFolder = Path.Combine(BaseDir, "Scheduled_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim lngScheduleId = Exec("INSERT INTO Reports_Schedule (ScheduleName, ScheduleType, ScheduleDateTime, ReportType, ReportIds, DataDays, FolderPath, EmailOption, CreateDate) VALUES ('Boiler Daily','D','06:00:00','DL',@p0,1,@p1,'0',@p2)",
                    lngReportId.ToString, strFolder, TranslateDateTime(Now.AddDays(-1)))

        RunScheduler(lngScheduleId, Path.Combine(BaseDir, "Tasks"))

        ' With no last run, the period starts at CreateDate's day. Created yesterday, that gives
        ' exactly one file, yesterday 06:00 to today 06:00.
        Assert.EndsWith("Boiler Daily Log_" & Now.AddDays(-1).ToString("yyyyMMdd") & "_0600_" & Now.ToString("yyyyMMdd") & "_0600.pdf", Directory.GetFiles(strFolder, "*.pdf").Single)
        Assert.Equal(CDate(Now.ToString("yyyy-MM-dd") & " 06:00:00"), CDate(GetSQLiteDataTable("SELECT LastScheduleExecDate FROM Reports_Schedule", strConfigDBName, False).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub MonthlySchedulerMakesTheReportOfEachMonthSinceTheLastRun()
        Dim lngReportId = AddReport("Boiler Monthly Log", "PDF")
        Dim strFolder = Path.Combine(BaseDir, "Scheduled_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim dtMonth As New Date(Now.Year, Now.Month, 1)
        ' The last run is the first day of the month two months back, so months M-2 and M-1 are
        ' both due.
        Dim lngScheduleId = AddSchedule(lngReportId, strFolder, dtMonth.AddMonths(-2), Now, "M")

        RunScheduler(lngScheduleId, Path.Combine(BaseDir, "Tasks"))

        Dim strFiles = Directory.GetFiles(strFolder, "*.pdf").OrderBy(Function(f) f).ToArray
        Assert.Equal(2, strFiles.Length)
        ' Each monthly file covers a whole calendar month, 00:00 of its first day to 23:59 of its
        ' last day. AddMonths(-1).AddDays(-1) is the last day of month M-2.
        Assert.EndsWith("Boiler Monthly Log_" & dtMonth.AddMonths(-2).ToString("yyyyMMdd") & "_0000_" & dtMonth.AddMonths(-1).AddDays(-1).ToString("yyyyMMdd") & "_2359.pdf", strFiles(0))
        Assert.EndsWith("Boiler Monthly Log_" & dtMonth.AddMonths(-1).ToString("yyyyMMdd") & "_0000_" & dtMonth.AddDays(-1).ToString("yyyyMMdd") & "_2359.pdf", strFiles(1))
        Assert.Equal(CDate(dtMonth.ToString("yyyy-MM-dd") & " 06:00:00"), CDate(GetSQLiteDataTable("SELECT LastScheduleExecDate FROM Reports_Schedule", strConfigDBName, False).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub UnlicensedScheduleOlderThanSevenDaysIsDeleted()
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim strFolder = Path.Combine(BaseDir, "Scheduled_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim strStore = Path.Combine(BaseDir, "Tasks_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strStore)
        ' A task file named after the schedule, which the run is expected to delete.
        File.WriteAllText(Path.Combine(strStore, "Boiler Daily"), "<Task />")
        ' Created 10 days ago and unlicensed, so the run removes the schedule instead of
        ' reporting. The output folder is never made.
        Dim lngScheduleId = AddSchedule(lngReportId, strFolder, Now.AddDays(-1), Now.AddDays(-10))

        RunScheduler(lngScheduleId, strStore)

        Assert.False(File.Exists(Path.Combine(strStore, "Boiler Daily")))
        Assert.False(Directory.Exists(strFolder))
    End Sub

End Class
