Imports System.Reflection

' Report design: Report_Config with uc_Reports, TableCellControlProperties, uc_Graph,
' CopySection and the preview; ConfigurationSettings with Configure; Report_Screen_Setup_Bak.
' Each screen is opened from the main window's menu and driven through its own controls.
Public Class ReportDesignTests

    ''' <summary>Lets the screens' timers and workers run until the condition holds (or 20 s pass).</summary>
    Private Shared Sub WaitFor(ByVal blnCondition As Func(Of Boolean))
        ' Polls every 20 ms while pumping the message loop, so the screens' timers and workers
        ' keep running on this thread.
        Dim dtEnd As Date = Now.AddSeconds(20)
        While Not blnCondition() AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' Checked once more after the loop, so a timeout fails here rather than in a later, less
        ' clear assert.
        Assert.True(blnCondition())
    End Sub

    ''' <summary>Exactly one row matches; else the failure shows the messages the screens gave.</summary>
    Private Shared Sub AssertOne(ByVal d As Dialogs, ByVal strQuery As String)
        ' The query text and every dialog message go into the failure text, so a missing row shows
        ' what the screens reported.
        Assert.True(Rows(strQuery).Rows.Count = 1, strQuery & " || " & String.Join(" | ", d.Messages))
    End Sub

    ''' <summary>Properties dialog (TableCellControlProperties) handler: sets the grid object's properties, presses OK.</summary>
    Private Shared Function SetProperties(ByVal objValues As Dictionary(Of String, Object)) As Func(Of Form, Boolean)
        ' The returned function is meant for d.Handler. It returns False for any form without a
        ' PropertyGrid and True once it has filled and confirmed one.
        Return Function(frm As Form)
                   Dim grdProps As PropertyGrid = frm.Controls.OfType(Of PropertyGrid).FirstOrDefault
                   If grdProps Is Nothing Then Return False
                   For Each objValue In objValues
                       ' Properties are set by reflection on the grid's SelectedObject. The name
                       ' must exist on that type, and the value must match the property's type:
                       ' SetValue rejects a mismatched type. That is why CellWidth is passed as a
                       ' Double, for example 33.0.
                       grdProps.SelectedObject.GetType.GetProperty(objValue.Key).SetValue(grdProps.SelectedObject, objValue.Value)
                   Next
                   ' The first Button in the dialog's Controls collection is taken as OK.
                   frm.Controls.OfType(Of Button).First.PerformClick()
                   ' Closes the dialog if pressing OK left it open.
                   If frm.Visible Then frm.Close()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Waits for Timer1 to finish loading the designer, then picks the DL report type, which every
    ''' test here uses.
    ''' </summary>
    Private Shared Function OpenDesigner(ByVal mdi As MDIParent1) As Report_Config
        Dim frm As Report_Config = OpenFromMenu(Of Report_Config)(mdi, "Report_Config")
        WaitFor(Function() Not frm.Timer1.Enabled)
        frm.cmbReportType.SelectedValue = "DL"
        Return frm
    End Function

    Private Shared Function ReportId(ByVal strName As String) As Long
        ' The name is concatenated into the SQL. If no report has that name, Rows(0) throws.
        Return CLng(Rows("SELECT ReportId FROM Reports WHERE ReportName='" & strName & "'").Rows(0)(0))
    End Function

    Private Shared Function Table(ByVal flpSection As FlowLayoutPanel, ByVal strType As String) As TableLayoutPanel
        ' Returns the last table in the section whose Tag matches, for example "STD" or "DAT".
        ' Every table in the section must carry a Tag, or ToString throws.
        Return flpSection.Controls.OfType(Of TableLayoutPanel).Last(Function(t) t.Tag.ToString = strType)
    End Function

    ''' <summary>A new report through uc_Reports (cmdReports), saved with btnSave.</summary>
    Private Shared Sub CreateReport(ByVal frm As Report_Config, ByVal strName As String)
        ' The uc_Reports editor is added to the designer's Controls, and Single requires exactly
        ' one of them.
        frm.cmdReports.PerformClick()
        Dim ucReport As uc_Reports = frm.Controls.OfType(Of uc_Reports).Single
        WaitFor(Function() Not ucReport.Timer1.Enabled)
        ucReport.txtReportName.Text = strName
        ucReport.txtReportSrNo.Text = "1"
        ucReport.txtReportAlias.Text = strName
        ucReport.txtReportCode.Text = strName
        ucReport.cmbPaperOrientation.SelectedIndex = 0
        ucReport.cmbPaperSize.Text = "A4"
        ucReport.txtPageMarginLeft.Text = "20" : ucReport.txtPageMarginRight.Text = "20"
        ucReport.txtPageMarginTop.Text = "20" : ucReport.txtPageMarginBottom.Text = "20"
        ucReport.optUnitNo.Checked = True
        ucReport.btnSave.PerformClick()
        ' A hidden editor after btnSave shows the save went through and the editor closed.
        Assert.False(ucReport.Visible)
    End Sub

    ''' <summary>Adds a control of the type with the text into the cell under the point of the table.</summary>
    Private Shared Sub AddControl(ByVal d As Dialogs, ByVal frm As Report_Config, ByVal objSender As Control, ByVal intType As Control_Type, ByVal strText As String, ByVal dblWidth As Double)
        ' A right press at (3,3) on the sender makes it the target of the context menu. The
        ' handler is set before mnuAddControl is clicked, because that click opens the properties
        ' dialog.
        frm.ControlMouseDown(objSender, New MouseEventArgs(MouseButtons.Right, 1, 3, 3, 0))
        d.Handler = SetProperties(New Dictionary(Of String, Object) From {{"ControlType", intType}, {"Text", strText}, {"CellWidth", dblWidth}})
        frm.mnuAddControl.PerformClick()
    End Sub

    <Fact>
    Public Sub ReportConfig_DesignReopenGraphPreviewCopyDelete()
        Using d As New Dialogs
            Dim mdi As MDIParent1 = LogIn("admin", "admin")
            Dim frm As Report_Config = OpenDesigner(mdi)
            CreateReport(frm, "RD_MAIN")
            Assert.Contains("RECORDS SAVED SUCESSFULLY", d.Messages)
            Dim lngReportId As Long = ReportId("RD_MAIN")
            ' Selecting the report in the list loads it into the designer.
            frm.lstReports.SelectedValue = lngReportId

            ' A standard table in the report header, one label with text in its first cell.
            frm.tbReport.SelectedTab = frm.tpRH
            ' The handler is set before cmdTable is clicked, since the click opens the properties
            ' dialog.
            d.Handler = SetProperties(New Dictionary(Of String, Object) From {{"RowCount", 1}, {"ColumnCount", 1}, {"Text", "HEADER TABLE"}, {"TableAlias", "HDR"}})
            frm.cmdTable.PerformClick()
            AssertOne(d, "SELECT * FROM Reports_Tables WHERE ReportId=" & lngReportId & " AND ReportSection='RH' AND TableType='STD' AND TableCols=1 AND TableTitle='HEADER TABLE'")
            ' The table itself is the sender; the point (3,3) falls in its first cell.
            AddControl(d, frm, Table(frm.flpRH, "STD"), Control_Type.TextLabel, "HELLO REPORT", 100)
            ' Each control row is joined to its tag row, where the text is kept.
            AssertOne(d, "SELECT * FROM Reports_Tables_Cells_Controls C JOIN Reports_Tables_Cells_Controls_Tags T ON T.ControlId=C.ControlId WHERE C.ReportId=" & lngReportId &
                         " AND C.ControlType=" & CInt(Control_Type.TextLabel) & " AND T.ControlText='HELLO REPORT'")

            ' Reopened, the designer rebuilds the layout from the database.
            frm.Close()
            ' Lets the closed designer finish closing before it is opened again.
            Application.DoEvents()
            frm = OpenDesigner(mdi)
            frm.lstReports.SelectedValue = lngReportId
            Dim tblHeader As TableLayoutPanel = Table(frm.flpRH, "STD")
            Assert.Equal(1, tblHeader.ColumnCount)
            ' The label sits as the first child of the cell at column 0, row 0.
            Assert.Equal("HELLO REPORT", tblHeader.GetControlFromPosition(0, 0).Controls(0).Text)

            ' A data table (cells for every row and column) with a tag control, and a chart with two series.
            Dim lngTag1 As Long = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId, TagName, TagPath) VALUES (0, 'RD_TAG1', 'P1')", strConfigDBName, False)
            Dim lngTag2 As Long = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId, TagName, TagPath) VALUES (0, 'RD_TAG2', 'P2')", strConfigDBName, False)
            frm.tbReport.SelectedTab = frm.tpDS
            ' The header table's alias is refused and the dialog stays open for another one.
            Dim blnOpenAfterRefusal As Boolean
            Dim objDataTableProps As Func(Of Form, Boolean) = SetProperties(New Dictionary(Of String, Object) From {{"RowCount", 2}, {"ColumnCount", 2}, {"TableAlias", "DATA"}})
            Dim blnTried As Boolean
            ' Two-pass handler. On the first call it sets the already-used alias HDR and posts the
            ' OK click with BeginInvoke, so the click runs inside the dialog's own loop after this
            ' returns False. Later calls return False until the refusal message has arrived. They
            ' then record whether the dialog is still open and apply the real values.
            d.Handler = Function(frmProps As Form)
                            Dim grdProps As PropertyGrid = frmProps.Controls.OfType(Of PropertyGrid).FirstOrDefault
                            If grdProps Is Nothing Then Return False
                            If Not blnTried Then
                                blnTried = True
                                grdProps.SelectedObject.GetType.GetProperty("TableAlias").SetValue(grdProps.SelectedObject, "HDR")
                                frmProps.BeginInvoke(New MethodInvoker(Sub() frmProps.Controls.OfType(Of Button).First.PerformClick()))
                                Return False
                            End If
                            If Not d.Messages.Any(Function(m) m.StartsWith("TABLE ALIAS ALREADY EXIST")) Then Return False
                            blnOpenAfterRefusal = frmProps.Visible
                            Return objDataTableProps(frmProps)
                        End Function
            frm.cmdDataTable.PerformClick()
            Assert.True(blnOpenAfterRefusal)
            ' The table is stored as a data table (DAT) with the DATA alias and two rows.
            AssertOne(d, "SELECT * FROM Reports_Tables WHERE ReportId=" & lngReportId & " AND TableType='DAT' AND TableAlias='DATA' AND TableRows=2")
            ' A 2×2 data table stores one cell row per row and column pair: 4 rows.
            Assert.Equal(4, Rows("SELECT C.* FROM Reports_Tables_Cells C JOIN Reports_Tables T ON T.TableId=C.TableId WHERE T.ReportId=" & lngReportId & " AND T.TableType='DAT'").Rows.Count)
            ' Both controls go in row 1, the second row: a tag in column 0 and a graph in column
            ' 1.
            AddControl(d, frm, Table(frm.flpDS, "DAT").GetControlFromPosition(0, 1), Control_Type.ReportTag, "", 50)
            AddControl(d, frm, Table(frm.flpDS, "DAT").GetControlFromPosition(1, 1), Control_Type.Graph, "", 50)
            AssertOne(d, "SELECT * FROM Reports_Tables_Cells_Controls WHERE ReportId=" & lngReportId & " AND ControlType=" & CInt(Control_Type.ReportTag))

            Dim lblGraph As Control = Table(frm.flpDS, "DAT").GetControlFromPosition(1, 1).Controls(0)
            ' Right-clicking the existing graph label and choosing Add Control opens the uc_Graph
            ' editor for it.
            frm.ControlMouseDown(lblGraph, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
            frm.mnuAddControl.PerformClick()
            Dim ucGraph As uc_Graph = frm.Controls.OfType(Of uc_Graph).Single
            WaitFor(Function() Not ucGraph.Timer1.Enabled)
            ucGraph.cmbGraphType.SelectedIndex = 0
            ucGraph.txtGraphTitle.Text = "RD CHART"
            ucGraph.txtAxis_X_Title.Text = "TIME"
            ucGraph.txtAxis_Y_P_Title.Text = "VALUE"
            ucGraph.tbGraph.SelectedTab = ucGraph.tpGraphTags
            ' Each tag becomes one series with its own title, colour index 1 and axis index 0.
            For Each lngTag As Long In {lngTag1, lngTag2}
                ucGraph.cmbTag.SelectedValue = lngTag
                ucGraph.txtSeries_Title.Text = "SERIES " & lngTag
                ucGraph.cmbSeries_Color.SelectedIndex = 1
                ucGraph.cmbSeries_Axsis.SelectedIndex = 0
                ucGraph.cmdAddTags.PerformClick()
            Next
            ucGraph.btnSave.PerformClick()
            ' The ControlId comes from the label name, for example lbl_12 gives 12.
            Dim dtChart As DataTable = Rows("SELECT T.ControlTagId FROM Reports_Tables_Cells_Controls_Tags T WHERE T.ControlId=" & lblGraph.Name.Replace("lbl_", "") & " AND T.GraphTitle='RD CHART' AND T.Axis_X_Title='TIME'")
            Assert.True(dtChart.Rows.Count = 1, String.Join(" | ", d.Messages))
            ' One graph row is expected per series added, so two for the two tags.
            Assert.Equal(2, Rows("SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph WHERE ReportId=" & lngReportId & " AND ControlTagId=" & dtChart.Rows(0)(0).ToString & " AND TagConfigId IN (" & lngTag1 & "," & lngTag2 & ")").Rows.Count)
            ucGraph.cmdClose.PerformClick()

            ' Preview: the report engine makes the PDF and the preview tab shows it.
            frm.tbReport.SelectedTab = frm.tpPreview
            ' The preview is built by bgPreviewReport, so the test waits until that worker is idle
            ' and the wait panel is gone.
            WaitFor(Function() Not frm.bgPreviewReport.IsBusy AndAlso Not frm.pnlWait.Visible)
            ' strPreviewFile is a private field, read by reflection to find the PDF the preview
            ' made.
            Dim strPreview As String = CStr(GetType(Report_Config).GetField("strPreviewFile", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
            Assert.True(File.Exists(strPreview), String.Join(" | ", d.Messages))
            ' pdftotext writes the text to standard output ("-") with -layout; backslashes in the
            ' path are turned into slashes.
            Dim objText As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & strPreview.Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' The output is read to the end before WaitForExit, so a full output pipe cannot block
            ' the child process.
            Dim strText As String = objText.StandardOutput.ReadToEnd()
            objText.WaitForExit()
            Assert.Contains("HEADER TABLE", strText)
            Assert.Contains("HELLO REPORT", strText)

            ' Copy the report header section to a second report, then delete the first with all its rows.
            frm.tbReport.SelectedTab = frm.tpRH
            ' The second report is created first, then the first report is selected again as the
            ' copy source.
            CreateReport(frm, "RD_COPY")
            Dim lngCopyId As Long = ReportId("RD_COPY")
            frm.lstReports.SelectedValue = lngReportId
            ' The copy menu is shown over the report header panel. Its DropDownItems carry the
            ' target report id in Tag, and Single picks the one for RD_COPY.
            frm.ContextDuplicate.Show(frm.flpRH, Drawing.Point.Empty)
            frm.mnuCopyDataLogReport.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) CLng(i.Tag) = lngCopyId).PerformClick()
            frm.ContextDuplicate.Close()
            Assert.Contains("SECTION COPIED SUCCESSFULLY", d.Messages)
            AssertOne(d, "SELECT * FROM Reports_Tables_Cells_Controls_Tags WHERE ReportId=" & lngCopyId & " AND ControlText='HELLO REPORT'")

            ' Deleting the selected first report must clear its rows from all six tables, while
            ' the copy keeps its table.
            frm.cmdDelete.PerformClick()
            For Each strTable As String In {"Reports", "Reports_Tables", "Reports_Tables_Cells", "Reports_Tables_Cells_Controls", "Reports_Tables_Cells_Controls_Tags", "Reports_Tables_Cells_Controls_Tags_Graph"}
                Assert.Equal(0, Rows("SELECT * FROM " & strTable & " WHERE ReportId=" & lngReportId).Rows.Count)
            Next
            AssertOne(d, "SELECT * FROM Reports_Tables WHERE ReportId=" & lngCopyId)
            frm.Close()
        End Using
    End Sub

    ''' <summary>SQL run on the SQL Server stand-in (127.0.0.1:1433).</summary>
    Private Shared Sub SqlRun(ByVal strDatabase As String, ByVal ParamArray strStatements() As String)
        ' One connection runs all statements in order. The first statement that throws stops the
        ' rest and fails the test.
        Using objConn As New Data.SqlClient.SqlConnection("Data Source=127.0.0.1;Initial Catalog=" & strDatabase & ";User ID=sa;password=StandIn#2026")
            objConn.Open()
            For Each strSQL As String In strStatements
                Using objCmd As New Data.SqlClient.SqlCommand(strSQL, objConn)
                    objCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>DrataNo as the task scheduler starts it: mode 1 in its settings (this config database), the schedule id as argument.</summary>
    Private Shared Sub RunScheduler(ByVal lngScheduleId As Long)
        Dim strBase As String = AppDomain.CurrentDomain.BaseDirectory
        ' DrataNo.exe.config is written next to the test binaries so DrataNo reads the same config
        ' database. It sets ApplicationType 1 and maps e_sqlite3 to libsqlcipher for Mono.
        File.WriteAllText(Path.Combine(strBase, "DrataNo.exe.config"), "<?xml version=""1.0"" encoding=""utf-8""?><configuration><appSettings>" &
            "<add key=""ConfigDBPath"" value=""" & strDBPath & """/><add key=""ConfigDBName"" value=""" & strConfigDBName & """/>" &
            "<add key=""ConfigDBPassword"" value=""" & strDBPassword & """/><add key=""ApplicationType"" value=""1""/><add key=""CachePath"" value=""Cache""/>" &
            "</appSettings><dllmap dll=""e_sqlite3"" target=""libsqlcipher.so.0""/></configuration>")
        ' Runs DrataNo under mono from the binaries folder, with the schedule id as its only
        ' argument.
        Dim objInfo As New ProcessStartInfo("mono", """" & Path.Combine(strBase, "DrataNo.exe") & """ " & lngScheduleId) With {.UseShellExecute = False, .WorkingDirectory = strBase}
        ' MONO_IOMAP=all makes Mono tolerate case and backslash differences in file paths.
        objInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        ' These variables are set only for the child process.
        objInfo.EnvironmentVariables("TASKSCHEDULER_STORE") = Path.Combine(strDBPath, "Tasks")
        Using objProcess As Process = Process.Start(objInfo)
            ' Waits at most 180000 ms, three minutes, before failing.
            Assert.True(objProcess.WaitForExit(180000), "DrataNo scheduler run did not end")
        End Using
    End Sub

    <Fact>
    Public Sub ReportDesign_CellTagsShowLoggedValuesInScheduledReport()
        ' Yesterday's logged values of three tags of a SQL source on the stand-in.
        Dim strLog As String = "RDLog_" & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' Yesterday in yyyy-MM-dd form, used in the SQL literals below.
        Dim strDay As String = Today.AddDays(-1).ToString("yyyy-MM-dd")
        ' The log database is created from master, since it does not exist yet.
        SqlRun("master", "CREATE DATABASE [" & strLog & "]")
        ' Two rows, at 10:00 and 10:01, each with a temperature, a pressure and a batch start
        ' time.
        SqlRun(strLog, "CREATE TABLE ProcessLog (LogDateTime datetime, TT101 float, PT201 float, BatchStart datetime)",
               "INSERT INTO ProcessLog VALUES ('" & strDay & " 10:00:00', 21.5, 1.26, '" & strDay & " 09:30:00')", "INSERT INTO ProcessLog VALUES ('" & strDay & " 10:01:00', 22.75, 1.44, '" & strDay & " 09:45:00')")
        Using d As New Dialogs
            ' The new source points at this database's ProcessLog table, with LogDateTime as its
            ' time column.
            Dim lngSource As Long = InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType, SourceAlias, SourceAuthentication, SourceServer, SourcePort, SourceDataBase, SourceUserName, SourcePassword, TableType, DataTable, DateTimeCol)" &
                " VALUES ('SQL', '" & strLog & "', 'S', '127.0.0.1', '1433', '" & strLog & "', 'sa', 'StandIn#2026', 'C', 'ProcessLog', 'LogDateTime')", strConfigDBName, False)
            ' Each tag's TagPath and TagId are the column name it reads, for example TT101; the
            ' tag names are "RD TT101" and so on.
            Dim lngTags() As Long = {"TT101", "PT201", "BatchStart"}.Select(Function(t) InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId, SourceType, TagName, TagPath, TagId) VALUES (" & lngSource & ", 'SQL', 'RD " & t & "', '" & t & "', '" & t & "')", strConfigDBName, False)).ToArray
            ' Each tag, its type and format (resolution 2 and 1, a date format) as the tag control's menu picks them.
            Dim strTypes() As String = {"N", "N", "D"}, strFormats() As String = {"2", "1", "dd-MM-yyyy HH:mm"}

            Dim frm As Report_Config = OpenDesigner(LogIn("admin", "admin"))
            CreateReport(frm, "RD_TAGS")
            Dim lngReportId As Long = ReportId("RD_TAGS")
            frm.lstReports.SelectedValue = lngReportId
            frm.tbReport.SelectedTab = frm.tpDS
            ' Two rows and three columns: row 0 holds the captions, row 1 the tag controls.
            d.Handler = SetProperties(New Dictionary(Of String, Object) From {{"RowCount", 2}, {"ColumnCount", 3}})
            frm.cmdDataTable.PerformClick()
            For intCol As Integer = 0 To 2
                AddControl(d, frm, Table(frm.flpDS, "DAT").GetControlFromPosition(intCol, 0), Control_Type.TextLabel, {"TEMPERATURE", "PRESSURE", "BATCH START"}(intCol), 33)
                ' For each column, a ReportTag control is added to row 1. A right-click on that
                ' new control, followed by ObjSubMenuItem, then opens its ucTagConfig editor.
                frm.ControlMouseDown(Table(frm.flpDS, "DAT").GetControlFromPosition(intCol, 1), New MouseEventArgs(MouseButtons.Right, 1, 3, 3, 0))
                d.Handler = SetProperties(New Dictionary(Of String, Object) From {{"ControlType", Control_Type.ReportTag}, {"CellWidth", 33.0}})
                frm.mnuAddControl.PerformClick()
                frm.ControlMouseDown(Table(frm.flpDS, "DAT").GetControlFromPosition(intCol, 1).Controls(0), New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
                frm.ObjSubMenuItem.PerformClick()
                Dim ucTag As ucTagConfig = frm.Controls.OfType(Of ucTagConfig).Single
                WaitFor(Function() Not ucTag.Timer1.Enabled)
                ucTag.cmbTag.SelectedValue = lngTags(intCol)
                ucTag.cmbTagType.SelectedValue = strTypes(intCol)
                ' A numeric format is chosen from the list by value; the date format is typed as
                ' text.
                If strTypes(intCol) = "N" Then ucTag.cmbFormat.SelectedValue = strFormats(intCol) Else ucTag.cmbFormat.Text = strFormats(intCol)
                ucTag.btnSave.PerformClick()
                ucTag.cmdClose.PerformClick()
            Next
            ' Only the two numeric tags are counted; the BatchStart tag is saved with type D.
            Assert.True(Rows("SELECT * FROM Reports_Tables_Cells_Controls_Tags WHERE ReportId=" & lngReportId & " AND TagType='N' AND TagConfigId IN (" & String.Join(",", lngTags) & ")").Rows.Count = 2, String.Join(" | ", d.Messages))
            ' Reopened, the picker shows the saved tag, type and format.
            frm.ControlMouseDown(Table(frm.flpDS, "DAT").GetControlFromPosition(1, 1).Controls(0), New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
            frm.ObjSubMenuItem.PerformClick()
            Dim ucReopened As ucTagConfig = frm.Controls.OfType(Of ucTagConfig).Single
            WaitFor(Function() Not ucReopened.Timer1.Enabled)
            ' CObj makes the expected array an Object array, so it compares with the SelectedValue
            ' objects.
            Assert.Equal({CObj(lngTags(1)), "N", "1"}, {ucReopened.cmbTag.SelectedValue, ucReopened.cmbTagType.SelectedValue, ucReopened.cmbFormat.SelectedValue})
            frm.Close()

            ' DrataNo's scheduler makes yesterday's report (06:00 to 06:00) from these rows.
            Dim strFolder As String = Path.Combine(strDBPath, "Scheduled_" & lngReportId)
            ' A daily schedule at 06:00 for this one report, with one day of data (DataDays 1).
            ' Its last run date is set to yesterday.
            Dim lngScheduleId As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports_Schedule (ScheduleName, ScheduleType, ScheduleDateTime, ReportType, ReportIds, DataDays, FolderPath, EmailOption, LastScheduleExecDate, CreateDate)" &
                " VALUES ('RD Daily', 'D', '06:00:00', 'DL', '" & lngReportId & "', 1, '" & strFolder & "', '0', '" & strDay & "', datetime('now','localtime'))", strConfigDBName, False)
            RunScheduler(lngScheduleId)
            ' Exactly one PDF named after the report must appear.
            Dim strPdf As String = Directory.GetFiles(strFolder, "RD_TAGS_*.pdf").Single
            Dim objText As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Splits on line feeds and collapses runs of spaces, so the comparison ignores column
            ' spacing.
            Dim strLines() As String = objText.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) String.Join(" ", l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries))).ToArray
            objText.WaitForExit()
            Dim strDate As String = Today.AddDays(-1).ToString("dd-MM-yyyy")
            ' Worked: 21.5 with resolution 2 gives 21.50, 22.75 stays 22.75, and 1.26 and 1.44
            ' with resolution 1 give 1.3 and 1.4. BatchStart is shown as dd-MM-yyyy HH:mm.
            Assert.Equal({"TEMPERATURE PRESSURE BATCH START", "21.50 1.3 " & strDate & " 09:30", "22.75 1.4 " & strDate & " 09:45"}, strLines.Take(3))
        End Using
    End Sub

    <Fact>
    Public Sub ReportDesign_HorizontalHeaderKeepsItsWidthsOnEveryLoad()
        Using d As New Dialogs
            Dim frm As Report_Config = OpenDesigner(LogIn("admin", "admin"))
            CreateReport(frm, "RD_HORIZONTAL")
            Dim lngReportId As Long = ReportId("RD_HORIZONTAL")
            frm.lstReports.SelectedValue = lngReportId
            frm.tbReport.SelectedTab = frm.tpRH
            ' Three one-cell tables, the middle one with a flow break.
            For Each enmBreak As Table_Flow_Break In {Table_Flow_Break.No, Table_Flow_Break.Yes, Table_Flow_Break.No}
                d.Handler = SetProperties(New Dictionary(Of String, Object) From {{"RowCount", 1}, {"ColumnCount", 1}, {"TableFlowBreak", enmBreak}})
                frm.cmdTable.PerformClick()
            Next
            ' OnMouseDown is protected, so Raise calls it to right-click the header panel and open
            ' the menu holding mnuHorizontal.
            Raise(frm.flpRH, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0))
            frm.mnuHorizontal.PerformClick()
            AssertOne(d, "SELECT * FROM Reports WHERE ReportId=" & lngReportId & " AND RHControlFlow='H'")

            ' Chosen again in the list ten times, the three tables come back as wide as the first time.
            Dim intWidths() As Integer = Nothing
            For intLoad As Integer = 1 To 10
                ' Clearing the selection first makes each pass a real selection change, so the
                ' report is reloaded every time.
                frm.lstReports.SelectedIndex = -1
                frm.lstReports.SelectedValue = lngReportId
                Application.DoEvents()
                Dim intNow() As Integer = frm.flpRH.Controls.OfType(Of TableLayoutPanel).Select(Function(t) t.Width).ToArray
                Assert.Equal(3, intNow.Length)
                ' The first load's widths become the reference that every later load must equal.
                If intWidths Is Nothing Then intWidths = intNow Else Assert.Equal(intWidths, intNow)
            Next
            frm.Close()
        End Using
    End Sub

    ''' <summary>Raises a protected event method of a control (a key press, a grid double-click).</summary>
    Private Shared Sub Raise(ByVal objControl As Control, ByVal strMethod As String, ByVal objArgs As EventArgs)
        ' NonPublic with Instance finds protected On... methods on the control's runtime type.
        objControl.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(objControl, {objArgs})
    End Sub

    ''' <summary>Configure dialog handler: fills the fields, saves, closes.</summary>
    Private Shared Function SaveConfigure(ByVal d As Dialogs, ByVal strRowNo As String, ByVal strText As String, Optional ByVal blnNew As Boolean = True) As Func(Of Form, Boolean)
        ' Returns False for forms that are not Configure; for a Configure form it returns True at
        ' once and does its work on a later tick.
        Return Function(frm As Form)
                   Dim frmConfigure As Configure = TryCast(frm, Configure)
                   If frmConfigure Is Nothing Then Return False
                   ' Saved after this tick, so the dialog's own loop shows (and d answers) its message box.
                   frmConfigure.BeginInvoke(Sub()
                                                Try
                                                    frmConfigure.txtSettingGroupCode.Text = strRowNo
                                                    frmConfigure.txtControlText.Text = strText
                                                    ' An edit keeps what the row holds: only a new row is given the rest.
                                                    If blnNew Then
                                                        frmConfigure.txtSrNo.Text = "2"
                                                        frmConfigure.cmbControlType.SelectedValue = "TT"
                                                        frmConfigure.txtTextLength.Text = "20"
                                                        frmConfigure.chkPartOfFileName.Checked = True
                                                    End If
                                                    frmConfigure.cmdSave.PerformClick()
                                                Catch ex As Exception
                                                    ' An exception is kept in d.Messages, so it appears
                                                    ' in later assert texts instead of being lost inside
                                                    ' the posted call.
                                                    d.Messages.Add(ex.ToString)
                                                Finally
                                                    ' Closed in Finally, so the modal Configure always
                                                    ' ends and the double-click that opened it returns.
                                                    frmConfigure.Close()
                                                End Try
                                            End Sub)
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub ConfigurationSettings_AddControlWithTypeThenChangeSettingGroup()
        Using d As New Dialogs
            Dim lngGroupId As Long = InsertSQLLiteRecordQuery("INSERT INTO Groups (GroupName, GroupCode, GroupLevel, ParentGroupId) VALUES ('RD_WEBFORM', 'RDW', 0, 0)", strConfigDBName, False)
            Dim frm As ConfigurationSettings = OpenFromMenu(Of ConfigurationSettings)(LogIn("admin", "admin"), "ConfigurationSettings")
            frm.cmbGroup.SelectedValue = lngGroupId
            ' FindStringExact selects the BatchId entry by its exact text.
            frm.cmbControl.SelectedIndex = frm.cmbControl.FindStringExact("BatchId")
            frm.cmdAdd.PerformClick()
            ' Base query for the new setting, reused below with extra conditions.
            Dim strSetting As String = "SELECT * FROM Configuration_Setting WHERE GroupId=" & lngGroupId & " AND SettingCode='BatchId'"
            Assert.True(Rows(strSetting).Rows.Count = 1, String.Join(" | ", d.Messages))

            d.Handler = SaveConfigure(d, "1", "BATCH NO")
            ' Double-clicking cell (3, 0) opens Configure for the first row.
            Raise(frm.grdControls, "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0))
            AssertOne(d, strSetting & " AND ControlType='TT' AND ControlText='BATCH NO' AND SettingGroupCode='1'")

            ' The same Configure window opens again filled with the row (a second watcher, as the first has done with it).
            Using d2 As New Dialogs
                ' Cleared so that only messages from this edit are counted.
                d.Messages.Clear()
                d2.Handler = SaveConfigure(d2, "3", "BATCH NUMBER", False)
                Raise(frm.grdControls, "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0))
                ' Across both watchers, exactly one message appears, and it is the update notice.
                Assert.Equal({"Record updated successfully"}, d.Messages.Concat(d2.Messages))
                ' The edit does not touch the length or the file-name flag, so the 20 and Y from
                ' the first save must still be stored.
                AssertOne(d2, strSetting & " AND ControlText='BATCH NUMBER' AND SettingGroupCode='3' AND ControlTextLength=20 AND Part_of_FileName='Y'")
            End Using
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Configure_DigitsOnlyAndTooltipHelp()
        Using d As New Dialogs
            Dim lngGroupId As Long = InsertSQLLiteRecordQuery("INSERT INTO Groups (GroupName, GroupCode, GroupLevel, ParentGroupId) VALUES ('RD_HELP', 'RDH', 0, 0)", strConfigDBName, False)
            Dim frm As ConfigurationSettings = OpenFromMenu(Of ConfigurationSettings)(LogIn("admin", "admin"), "ConfigurationSettings")
            frm.cmbGroup.SelectedValue = lngGroupId
            frm.cmbControl.SelectedIndex = frm.cmbControl.FindStringExact("LotId")
            frm.cmdAdd.PerformClick()
            ' Configure as ConfigurationSettings opens it for the row (modal): keys and help texts are tried inside.
            Dim lstSeen As New List(Of String)
            d.Handler = Function(frmOpen As Form)
                            Dim frmConfigure As Configure = TryCast(frmOpen, Configure)
                            If frmConfigure Is Nothing Then Return False
                            For Each txtNumber As TextBox In {frmConfigure.txtSrNo, frmConfigure.txtSettingGroupCode, frmConfigure.txtMinValue, frmConfigure.txtMaxValue, frmConfigure.txtTextLength}
                                ' For each box, a letter, a digit and a backspace (ChrW(8)) are
                                ' sent. Only the letter should come back Handled, giving
                                ' "TrueFalseFalse".
                                Dim objLetter As New KeyPressEventArgs("a"c), objDigit As New KeyPressEventArgs("7"c), objBack As New KeyPressEventArgs(ChrW(8))
                                For Each objKey In {objLetter, objDigit, objBack}
                                    Raise(txtNumber, "OnKeyPress", objKey)
                                Next
                                lstSeen.Add(txtNumber.Name & " " & objLetter.Handled & objDigit.Handled & objBack.Handled)
                            Next
                            ' Each help button should show the panel with its own text, and the
                            ' close button should hide the panel again.
                            For Each btnHelp As Button In {frmConfigure.TooltipPartofFileName, frmConfigure.TooltipPartofFolderName, frmConfigure.TooltipRowNo}
                                btnHelp.PerformClick()
                                lstSeen.Add(frmConfigure.pnlTooltips.Visible & " " & frmConfigure.txtTooltip.Text)
                                frmConfigure.cmdTooltipClose.PerformClick()
                                lstSeen.Add(frmConfigure.pnlTooltips.Visible.ToString)
                            Next
                            frmConfigure.Close()
                            Return True
                        End Function
            ' Configure opens modally, so the handler runs during this call and lstSeen is full
            ' once it returns.
            Raise(frm.grdControls, "OnCellDoubleClick", New DataGridViewCellEventArgs(3, 0))
            Assert.Equal({"txtSrNo", "txtSettingGroupCode", "txtMinValue", "txtMaxValue", "txtTextLength"}.Select(Function(n) n & " TrueFalseFalse").Concat(
                         {"True It should be part of FileName while saving report", "False", "True It should be part of directory name while saving report", "False", "True Row No. of control", "False"}), lstSeen)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReportScreenSetup_SetShownPanelsAndSave()
        Using d As New Dialogs
            Dim frm As Report_Screen_Setup_Bak = OpenFromMenu(Of Report_Screen_Setup_Bak)(LogIn("admin", "admin"), "Report_Screen_Setup_Bak")
            frm.cmbReportType.SelectedValue = "DL"
            Assert.False(frm.chk1.Checked)
            ' chk0 starts disabled in the shown DL setup.
            Assert.False(frm.chk0.Enabled)
            frm.chk1.Checked = True
            frm.txt1.Text = "Plant Unit"
            frm.txt0.Text = "From"
            frm.txt0_1.Text = "To"
            frm.cmdUpdate.PerformClick()
            Assert.Contains("RECORDS UPDATED SUCCESSFULLY", d.Messages)
            frm.Close()
            ' What Report_Builder (DrataNo) reads for a data log report: its Reports_Screen_Lookup rows, each with its Reports_Screen row.
            Dim dtScreen As DataTable = Rows("SELECT RSL.ControlCode, RS.ControlVisibleText, RS.ControlText FROM Reports_Screen_Lookup RSL" &
                " INNER JOIN Reports_Screen RS ON RS.ReportScreenLockUpId=RSL.ReportScreenLockUpId AND (',' || RS.ReportType || ',') LIKE '%,DL,%'" &
                " WHERE (',' || RSL.ReportType || ',') LIKE '%,DL,%' OR RSL.ReportType=''")
            ' Only rows marked visible are kept, keyed by control code. A repeated code among them
            ' would make ToDictionary throw.
            Dim objShown = dtScreen.Rows.Cast(Of DataRow).Where(Function(r) r("ControlVisibleText").ToString = "Y").ToDictionary(Function(r) r("ControlCode").ToString, Function(r) r("ControlText").ToString)
            Assert.Equal("Plant Unit", objShown("U"))
            Assert.Equal("From", objShown("FD"))
            Assert.Equal("To", objShown("TD"))
            ' PR must not be among the shown panels.
            Assert.False(objShown.ContainsKey("PR"))
        End Using
    End Sub

End Class
