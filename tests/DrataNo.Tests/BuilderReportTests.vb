''' <summary>
''' Report_Builder as a user runs it from DrataNo's start: the first-start setup, the parameter rows of a
''' report type, reports of logged values (a SQL source on the SQL Server stand-in, stubs/SqlServerStandIn)
''' in PDF and Excel, and Print to the printer stand-in (CUPS with cups-pdf, started by .ci/run).
''' </summary>
Public Class BuilderReportTests
    Implements IDisposable

    ''' <summary>
    ''' Initial Catalog is left empty; callers append master or a database name.
    ''' </summary>
    Private Const strConn As String = "Data Source=127.0.0.1;Persist Security Info=True;User ID=sa;password=StandIn#2026;Connect Timeout=0;Initial Catalog="
    ''' <summary>
    ''' Yesterday at 10:00. The PDF asserts look for the times 10:00 and 10:02, which are the first
    ''' and third rows AddLogReports writes from this time.
    ''' </summary>
    Private ReadOnly dtLogStart As Date = Now.Date.AddDays(-1).AddHours(10)

    Public Sub New()
        NewConfigDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForms()
    End Sub

    ''' <summary>
    ''' Makes an empty database with the prefix plus eight random hex characters, created through
    ''' master, so tests never share one.
    ''' </summary>
    Private Function NewSqlDatabase(ByVal strPrefix As String) As String
        Dim strDatabase As String = strPrefix & Guid.NewGuid().ToString("N").Substring(0, 8)
        UpdateSQLTabelQuery("CREATE DATABASE [" & strDatabase & "]", strConn & "master", False)
        Return strDatabase
    End Function

    ''' <summary>One control with its tag row in a new cell of the table.</summary>
    Private Sub AddCell(ByVal lngReportId As Long, ByVal lngTableId As Long, ByVal intRow As Integer, ByVal intCol As Integer, ByVal intControlType As Integer, ByVal strText As String, Optional ByVal lngTagConfigId As Long = 0, Optional ByVal strFormat As String = "")
        ' Each insert's returned id keys the next row: cell, then its control, then the control's
        ' tag row. TagType is N when a tag is given and S for fixed text.
        Dim lngCell = Exec("INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,RowSpan,ColumnNo,ColSpan,RowType,CellBgColor,CellBorder,CellAlignment,CellWidth,CellHeight,CellPadding) VALUES (@p0,@p1,@p2,0,@p3,0,'D','White',15,32,33,0,'2,2,2,2')", lngTableId, lngReportId, intRow, intCol)
        Dim lngControl = Exec("INSERT INTO Reports_Tables_Cells_Controls (CellId,ReportId,ControlType) VALUES (@p0,@p1,@p2)", lngCell, lngReportId, intControlType)
        Exec("INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,TagConfigId,TagType,ControlText,ControlColor,ControlFonts,ControlFormat,ControlVisibility,ControlDataPosition,DataPosition_Condition,ReplaceTextCondition,ReplaceFontCondition,ReplaceColorCondition) VALUES (@p0,@p1,@p2,@p3,@p4,'#000000','Arial, 9pt',@p5,'1',0,'','','','')",
             lngControl, lngReportId, lngTagConfigId, If(lngTagConfigId > 0, "N", "S"), strText, strFormat)
    End Sub

    ''' <summary>
    ''' TableSrNo and TableNo are fixed, so each report built here gets one data table and one
    ''' footer table with the same numbering. The section and type come from the caller.
    ''' </summary>
    Private Function AddTable(ByVal lngReportId As Long, ByVal strSection As String, ByVal strType As String, ByVal intRows As Integer, ByVal intCols As Integer) As Long
        Return Exec("INSERT INTO Reports_Tables (ReportId,ReportSection,TableSrNo,TableNo,TableType,TableRows,TableCols,TableTitle,TableFlowBreak,SpacingBefore,SpacingAfter,PageBreakAfter,CustomFunction,CustomFunction_Parameter,SummarySectionDisplay) VALUES (@p0,@p1,2,'T2',@p2,@p3,@p4,'','0',5,5,0,'','','')", lngReportId, strSection, strType, intRows, intCols)
    End Function

    ''' <summary>
    ''' Logged values of TT101 and PT201 (three one-minute rows from dtLogStart) in a database on the stand-in,
    ''' its SQL source and tags; the reports log both tags by minute and carry a page number in the footer.
    ''' </summary>
    Private Function AddLogReports(ByVal ParamArray strOutputs() As String) As Long()
        Dim strDatabase = NewSqlDatabase("DrataNoLog_")
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[ProcessLog]([LogDateTime] [datetime] NULL, [TT101] [float] NULL, [PT201] [float] NULL)", strConn & strDatabase, False)
        ' Each entry is minute offset, TT101, PT201. For example, "1,22.75,1.5" logs 22.75 and 1.5
        ' at 10:01.
        For Each strRow In {"0,21.5,1.25", "1,22.75,1.5", "2,24.25,1.75"}
            Dim strValues = strRow.Split(","c)
            InsertSQLRecordQuery("INSERT INTO ProcessLog (LogDateTime,TT101,PT201) VALUES ('" & TranslateDateTime(dtLogStart.AddMinutes(CInt(strValues(0)))) & "'," & strValues(1) & "," & strValues(2) & ")", strConn & strDatabase, False)
        Next
        ' Unlike the batch source, no tag columns are named here. Each tag below gets TagName,
        ' TagPath and TagId all equal to a ProcessLog column name.
        Dim lngSourceId = Exec("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword,TableType,DataTable,DateTimeCol,CustomQuery,TimeOffset,PollSimilarDB,SourceFilter) VALUES ('SQL','Process Log','S','127.0.0.1','1433',@p0,'sa','StandIn#2026','C','ProcessLog','LogDateTime','',0,1,'')", strDatabase)
        ' @p1 appears three times, so one tag argument fills all three columns.
        Dim lngTags = {"TT101", "PT201"}.Select(Function(t) Exec("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (@p0,'SQL',@p1,@p1,@p1)", lngSourceId, t)).ToArray
        ' One report per output is returned, in argument order, so AddLogReports("PDF", "XLS")
        ' gives the PDF report at index 0 and the Excel one at index 1.
        Return strOutputs.Select(Function(strOutput)
                                     Dim lngReportId = AddReport("Reactor Log " & strOutput, strOutput)
                                     ' Two rows by three columns: row 0 holds the headings, row 1
                                     ' the time and the two tags that repeat for each logged row.
                                     Dim lngTable = AddTable(lngReportId, "DS", "DAT", 2, 3)
                                     AddCell(lngReportId, lngTable, 0, 0, modStructures.Control_Type.TextLabel, "Time")
                                     AddCell(lngReportId, lngTable, 0, 1, modStructures.Control_Type.TextLabel, "Temperature")
                                     AddCell(lngReportId, lngTable, 0, 2, modStructures.Control_Type.TextLabel, "Pressure")
                                     ' Format HH:mm turns 10:00:00 into 10:00, the text the PDF
                                     ' assert matches.
                                     AddCell(lngReportId, lngTable, 1, 0, modStructures.Control_Type.LogDateTime, "", 0, "HH:mm")
                                     ' With format 2 the PDF shows 21.5 as 21.50, while the Excel
                                     ' cell keeps 21.5, as the two sets of asserts show.
                                     AddCell(lngReportId, lngTable, 1, 1, modStructures.Control_Type.ReportTag, "", lngTags(0), "2")
                                     AddCell(lngReportId, lngTable, 1, 2, modStructures.Control_Type.ReportTag, "", lngTags(1), "2")
                                     ' The footer's PageNumber control has the text "Page ", and
                                     ' the PDF shows "Page 1 of 1" for the three rows.
                                     AddCell(lngReportId, AddTable(lngReportId, "PF", "STD", 1, 1), 0, 0, modStructures.Control_Type.PageNumber, "Page ")
                                     Return lngReportId
                                 End Function).ToArray
    End Function

    <Fact>
    Public Sub FirstStartColoursTheReportTypeButtons()
        Dim frmBuilder = DrataNoTests.StartBuilder()

        ' The first-start row's colours and fonts, down to the last button the setup sets.
        Assert.Equal("White", frmBuilder.cmdDataLogReport.ForeColor.Name)
        Assert.Equal("SteelBlue", frmBuilder.cmdDataLogReport.BackColor.Name)
        Assert.True(frmBuilder.cmdDataLogReport.Font.Bold)
        Assert.Equal("SteelBlue", frmBuilder.cmdClose.BackColor.Name)
    End Sub

    <Fact>
    Public Sub DataLogShowsTheReportListAndThePeriod()
        ' One report, so the report list has an entry after its leading row.
        AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = DrataNoTests.StartBuilder()

        frmBuilder.cmdDataLogReport.PerformClick()
        PumpUntil(Function() frmBuilder.cmbRN.Items.Count > 1, "report list of the data-log type")

        ' A visible panel can still sit in a zero-height layout row, so the row height from the
        ' table layout is checked as well as Visible and Height.
        Dim intHeights = frmBuilder.tblControls.GetRowHeights()
        For Each pnlRow As Panel In {frmBuilder.pnlFD, frmBuilder.pnlRN}
            Assert.True(pnlRow.Visible, pnlRow.Name)
            Assert.True(intHeights(frmBuilder.tblControls.GetRow(pnlRow)) > 0 AndAlso pnlRow.Height > 0, pnlRow.Name)
        Next
        Assert.True(frmBuilder.dtpTD.Visible)
    End Sub

    <Fact>
    Public Sub GenerateShowsTheLoggedValuesInPdfAndExcel()
        ' Both reports use the same logged database and layout; only the output differs.
        Dim lngReportIds = AddLogReports("PDF", "XLS")
        Dim frmBuilder = DrataNoTests.StartBuilder()
        ' What the viewer's CreateReport runs on: clsCreateReport_1_1 for the first-start row's version.
        Assert.NotEqual(String.Empty, CheckApplicationVersion("2.1.0.0"))

        ' The period from 10:00 to 10:02 takes in all three logged rows.
        DrataNoTests.PickReport(frmBuilder, lngReportIds(0), dtLogStart, dtLogStart.AddMinutes(2))
        DrataNoTests.GenerateInViewer(frmBuilder).Close()
        ' \s+ in the patterns allows any spacing between cells in the extracted text, for example
        ' "10:00  21.50  1.25".
        Dim strText = PdfText(pdfPath)
        Assert.Matches("10:00\s+21\.50\s+1\.25", strText)
        Assert.Matches("10:02\s+24\.25\s+1\.75", strText)
        Assert.Contains("Page 1 of 1", strText)

        DrataNoTests.PickReport(frmBuilder, lngReportIds(1), dtLogStart, dtLogStart.AddMinutes(2))
        ' The Excel report is made straight from the builder, with no viewer to close. The wait
        ' ends when pdfPath names the .xlsx file and no viewer is open, or fails after 120
        ' seconds.
        frmBuilder.btnReport.PerformClick()
        PumpUntil(Function() pdfPath.EndsWith(".xlsx") AndAlso OpenForm(Of Report_Viewer)() Is Nothing, "Excel report made", 120)
        ' Backslashes are turned into forward slashes so that a path built with \ still opens
        ' where / is the separator.
        Using wbReport As New ClosedXML.Excel.XLWorkbook(pdfPath.Replace("\", "/"))
            ' Cells are joined with "|", so the row 10:01 reads "...|22.75|1.5|...". The second
            ' assert has no trailing bar because 1.75 can be the last cell joined.
            Dim strCells = String.Join("|", wbReport.Worksheet(1).CellsUsed().Select(Function(c) c.GetFormattedString()))
            Assert.Contains("|21.5|1.25|", strCells)
            Assert.Contains("|24.25|1.75", strCells)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPrintsTheReportToThePrinterAndWritesLogPrint()
        ' The print log on, into the log database with the Log_Print table TalveTor's report module setup makes.
        Dim strDatabase = NewSqlDatabase("DrataNoAudit_")
        ' The Log_Print table goes into a new database that the setup below names as the log
        ' database.
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[Log_Print]([LogPrintId] [bigint] IDENTITY(1,1) NOT NULL, [LogDate] [datetime] NULL, [UserId] [bigint] NULL, [LoginName] [nvarchar](50) NULL, [UserName] [nvarchar](100) NULL, [ReportType] [nvarchar](10) NULL, [ReportId] [bigint] NULL, " &
            "[UnitId] [bigint] NULL, [Unit_Name] [nvarchar](100) NULL, [Unit_Code] [nvarchar](100) NULL, [Unit_Desc] [nvarchar](100) NULL, [Sub_UnitId] [bigint] NULL, [Sub_Unit_Name] [nvarchar](100) NULL, [Sub_Unit_Code] [nvarchar](100) NULL, [Sub_Unit_Desc] [nvarchar](100) NULL, " &
            "[ProductId] [bigint] NULL, [ProductName] [nvarchar](100) NULL, [ProductCode] [nvarchar](100) NULL, [BatchId] [nvarchar](200) NULL, [BatchNo] [nvarchar](200) NULL, [BatchSize] [nvarchar](100) NULL, [BatchEvents] [nvarchar](200) NULL, [ShiftId] [bigint] NULL, [ShiftName] [nvarchar](100) NULL, " &
            "[Addon1] [nvarchar](100) NULL, [Addon2] [nvarchar](100) NULL, [Addon3] [nvarchar](100) NULL, [Addon4] [nvarchar](100) NULL, [Addon5] [nvarchar](100) NULL, [Addon6] [nvarchar](100) NULL, [Addon7] [nvarchar](100) NULL, [FromDateTime] [datetime] NULL, [ToDateTime] [datetime] NULL) ON [PRIMARY]", strConn & strDatabase, False)
        ' PrintLog turned on, with the connection pointing at the new database passed as @p0.
        Exec("UPDATE ApplicationSetup SET PrintLog='Y', SourceServer='127.0.0.1', SourceDataBase=@p0, SourceUserName='sa', SourcePassword='StandIn#2026'", strDatabase)
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = DrataNoTests.StartBuilder()
        DrataNoTests.PickReport(frmBuilder, lngReportId, Now.AddHours(-2), Now)
        Dim frmViewer = DrataNoTests.GenerateInViewer(frmBuilder)
        ' cups-pdf writes each print as a PDF file into the printing user's ~/PDF.
        Dim strPrinted As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files already in the folder are listed first, so the poll below only picks up a file
        ' this print made.
        Dim lstBefore = If(Directory.Exists(strPrinted), Directory.GetFiles(strPrinted), {}).ToList

        DrataNoTests.ClickToolbar(frmViewer, "Print")

        Dim strPages As String = String.Empty
        ' A new file counts only once pdfinfo reads a page count, which covers a file cups-pdf is
        ' still writing. The wait fails after 60 seconds.
        PumpUntil(Function()
                      Dim strNew = If(Directory.Exists(strPrinted), Directory.GetFiles(strPrinted), {}).Except(lstBefore).FirstOrDefault
                      If strNew IsNot Nothing Then strPages = PdfPages(strNew)
                      Return strPages <> String.Empty
                  End Function, "print job on the printer stand-in", 60)
        ' The printed file has as many pages as the viewer shows.
        Assert.Equal(frmViewer.PdfViewerControl1.PageCount.ToString, strPages)
        Assert.Empty(Messages)
        Dim dtPrintLog = GetSQLDataTable("SELECT * FROM Log_Print", strConn & strDatabase, False)
        ' Exactly one log row per print, carrying the report id and the logged-in user.
        Assert.Equal(1, dtPrintLog.Rows.Count)
        Assert.Equal(lngReportId, CLng(dtPrintLog.Rows(0)("ReportId")))
        Assert.Equal(strLoginName, dtPrintLog.Rows(0)("LoginName"))
    End Sub

    <Fact>
    Public Sub PrintIsCancelledWhenThePrintLogCannotBeWritten()
        ' The print log on, into a log database without the Log_Print table, so the log row cannot be written.
        Exec("UPDATE ApplicationSetup SET PrintLog='Y', SourceServer='127.0.0.1', SourceDataBase=@p0, SourceUserName='sa', SourcePassword='StandIn#2026'", NewSqlDatabase("DrataNoAudit_"))
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim frmBuilder = DrataNoTests.StartBuilder()
        DrataNoTests.PickReport(frmBuilder, lngReportId, Now.AddHours(-2), Now)
        Dim frmViewer = DrataNoTests.GenerateInViewer(frmBuilder)
        ' Job count before the click, done jobs included, so any job the click adds would show as
        ' a difference.
        Dim intJobs As Integer = PrintJobs()

        DrataNoTests.ClickToolbar(frmViewer, "Print")

        ' No new printer job, and a message is raised for the failed log write.
        Assert.Equal(intJobs, PrintJobs())
        Assert.NotEmpty(Messages)
    End Sub

    <Fact>
    Public Sub SignedReportKeepsTheSetupsSaveRestriction()
        ' E-signature at one level and saving not allowed; the report of the period is already signed at that level.
        Dim strDatabase = NewSqlDatabase("DrataNoAudit_")
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[E_Signature_Log]([ESignatureLogId] [bigint] IDENTITY(1,1) NOT NULL, [ReportId] [bigint] NULL, [UnitId] [bigint] NULL, [Sub_UnitId] [bigint] NULL, [ProductId] [bigint] NULL, [ShiftId] [bigint] NULL, " &
            "[LogInterval] [nvarchar](4000) NULL, [FromDateTime] [datetime] NULL, [ToDateTime] [datetime] NULL, [LoginName_L1] [nvarchar](100) NULL, [LoginName_L2] [nvarchar](100) NULL, [LoginName_L3] [nvarchar](100) NULL)", strConn & strDatabase, False)
        ' ESignature is stored encrypted; the other settings are plain. Saving is not allowed, and
        ' signing is at level 1.
        Exec("UPDATE ApplicationSetup SET ESignature=@p1, ValidateESiganture='Y', ESignatureLevel=1, AllowSave='N', SourceServer='127.0.0.1', SourceDataBase=@p0, SourceUserName='sa', SourcePassword='StandIn#2026'", strDatabase, clsCryptography.Encrypt("Y"))
        Dim lngReportId = AddReport("Boiler Daily Log", "PDF")
        Dim dtFrom As Date = Now.Date.AddHours(6), dtTo As Date = Now.Date.AddHours(8)
        ' Signed at level 1 for exactly 06:00 to 08:00 today, the period picked below.
        InsertSQLRecordQuery("INSERT INTO E_Signature_Log (ReportId,FromDateTime,ToDateTime,LoginName_L1) VALUES (" & lngReportId & ",'" & TranslateDateTime(dtFrom) & "','" & TranslateDateTime(dtTo) & "','admin')", strConn & strDatabase, False)
        Dim frmBuilder = DrataNoTests.StartBuilder()
        DrataNoTests.PickReport(frmBuilder, lngReportId, dtFrom, dtTo)

        Dim frmViewer = DrataNoTests.GenerateInViewer(frmBuilder)

        ' The saving restriction holds for a signed report: Save stays hidden while Print stays
        ' visible.
        Assert.False(frmViewer.PdfViewerControl1.ToolbarSettings.SaveButton.IsVisible)
        Assert.True(frmViewer.PdfViewerControl1.ToolbarSettings.PrintButton.IsVisible)
    End Sub

    ''' <summary>Jobs the printer stand-in has taken, done ones included (CUPS's lpstat).</summary>
    Private Shared Function PrintJobs() As Integer
        ' -W all -o lists pending and completed jobs, one per line; empty lines are dropped before
        ' counting.
        Dim objInfo As New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using objProcess = Process.Start(objInfo)
            ' Standard output is read to its end before WaitForExit, so a full output pipe cannot
            ' block the process.
            Dim intJobs As Integer = objProcess.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
            objProcess.WaitForExit()
            Return intJobs
        End Using
    End Function

    ''' <summary>Page count of a finished PDF (poppler's pdfinfo), empty while it is still being written.</summary>
    Private Shared Function PdfPages(ByVal strPdf As String) As String
        ' The path is quoted so that spaces in it reach pdfinfo as one argument.
        Dim objInfo As New ProcessStartInfo("pdfinfo", """" & strPdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using objProcess = Process.Start(objInfo)
            Dim objMatch = Text.RegularExpressions.Regex.Match(objProcess.StandardOutput.ReadToEnd(), "Pages:\s+(\d+)")
            objProcess.WaitForExit()
            ' Until pdfinfo reports a Pages line, for example while the file is still incomplete,
            ' the empty result makes PumpUntil try again.
            Return If(objMatch.Success, objMatch.Groups(1).Value, String.Empty)
        End Using
    End Function

End Class
