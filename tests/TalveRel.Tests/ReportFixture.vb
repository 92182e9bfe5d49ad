Imports System.ComponentModel
Imports System.Configuration
Imports System.Data.SQLite

''' <summary>
''' Makes what a report run needs, the way the programs have it: the config database from Database/ConfigDB.sql
''' at the place the settings name, a SQL Server database (on the SQL Server stand-in) with logged tag values,
''' and the Source_Config / Tag_Configuration rows pointing at it. Reports are designed with AddReport/AddTable/
''' AddCell rows as TalveTor's report designer stores them, loaded into the modDeclaration tables as DrataNo's
''' Report_Schedule loads them, and run through clsCreateReport_1_1.CreateReport.
''' </summary>
Public Class ReportFixture

    ''' <summary>
    ''' Name of the SQL Server database that holds ProcessLog; it is unique per fixture, so separate
    ''' runs do not share logged rows.
    ''' </summary>
    Public ReadOnly strLogDatabase As String
    ''' <summary>
    ''' Source_Config id of the SQL source pointing at that database; the three tag ids below belong
    ''' to it.
    ''' </summary>
    Public ReadOnly lngSourceId As Long
    Public ReadOnly lngTagTT101 As Long
    Public ReadOnly lngTagPT201 As Long
    Public ReadOnly lngTagShift As Long
    ''' <summary>
    ''' The day the three logged rows fall on; tests build their periods from it, e.g.
    ''' LogDay.AddHours(10) is 10:00.
    ''' </summary>
    Public Shared ReadOnly LogDay As New DateTime(2026, 12, 14)

    ''' <summary>
    ''' Order matters: strDBPath, strConfigDBName and strDBPassword are set before any helper call,
    ''' since every SQLite helper call below opens the file through those globals. After that come
    ''' the schema script, the logo, the company row, the SQL log database and the source and tag
    ''' rows.
    ''' </summary>
    Public Sub New()
        ' Unlike ConfigDatabase, this reads the settings through ConfigurationManager.AppSettings
        ' of the running configuration.
        Dim strFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ConfigDBPath"))
        strDBPath = strFolder & Path.DirectorySeparatorChar
        strConfigDBName = ConfigurationManager.AppSettings("ConfigDBName")
        strDBPassword = ConfigurationManager.AppSettings("ConfigDBPassword")
        ' A file left from an earlier run is deleted, so the script always starts from a new file.
        If File.Exists(strDBPath & strConfigDBName) Then File.Delete(strDBPath & strConfigDBName)
        Directory.CreateDirectory(strFolder)
        ' The new file is created and opened with the same password the helpers later use through
        ' strDBPassword.
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            ' The whole ConfigDB.sql goes in as one command, and ExecuteNonQuery runs its
            ' statements in turn.
            Using objCmd As New SQLiteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "ConfigDB.sql")), objConn)
                objCmd.ExecuteNonQuery()
            End Using
        End Using
        ' The logo the page header shows (clsPageHeader reads StartupPath\Logo\Logo_L.jpg).
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Logo"))
        ' A plain 60x30 filled bitmap, saved as JPEG, so the LeftLogo control has an image to
        ' place.
        Using bmpLogo As New Drawing.Bitmap(60, 30)
            Using g = Drawing.Graphics.FromImage(bmpLogo)
                g.Clear(Drawing.Color.SteelBlue)
            End Using
            bmpLogo.Save(Path.Combine(Application.StartupPath, "Logo", "Logo_L.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        ' The company name set here is what the header's CompanyName control prints, as the PDF
        ' test checks.
        UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET CompanyName='Sunrise Pharma Ltd', ApplicationName='Plant Reports'", strConfigDBName, False)

        ' The logged values: three one-minute rows of two tags and the shift.
        strLogDatabase = "TalveRelLog_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' CREATE DATABASE goes through master; the table is then made over a connection that names
        ' the new database.
        UpdateSQLTabelQuery("CREATE DATABASE [" & strLogDatabase & "]", SqlConn("master"), False)
        UpdateSQLTabelQuery("CREATE TABLE [dbo].[ProcessLog]([LogDateTime] [datetime] NULL, [TT101] [float] NULL, [PT201] [float] NULL, [SHIFT] [nvarchar](10) NULL)", SqlConn(strLogDatabase), False)
        ' Three rows one minute apart, from 10:00 to 10:02: TT101 21.5/22.75/24.25, PT201
        ' 1.15/1.5/1.75 and SHIFT A/B/C, the values the report tests read back.
        For Each strRow In {"'2026-12-14 10:00:00',21.5,1.15,'A'", "'2026-12-14 10:01:00',22.75,1.5,'B'", "'2026-12-14 10:02:00',24.25,1.75,'C'"}
            InsertSQLRecordQuery("INSERT INTO ProcessLog (LogDateTime,TT101,PT201,SHIFT) VALUES (" & strRow & ")", SqlConn(strLogDatabase), False)
        Next

        ' TableType C with DataTable ProcessLog and DateTimeCol LogDateTime name the log table and
        ' its time column; server, port and login come from the settings. The returned id is the
        ' key the tag rows reference.
        lngSourceId = InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword,TableType,DataTable,DateTimeCol,CustomQuery,TimeOffset,PollSimilarDB,SourceFilter) VALUES ('SQL','Process Log','S','" &
                                               ConfigurationManager.AppSettings("SqlServer") & "','" & ConfigurationManager.AppSettings("SqlPort") & "','" & strLogDatabase & "','" &
                                               ConfigurationManager.AppSettings("SqlUser") & "','" & ConfigurationManager.AppSettings("SqlPassword") & "','C','ProcessLog','LogDateTime','',0,1,'')", strConfigDBName, False)
        ' TagPath and TagId both match a ProcessLog column name.
        lngTagTT101 = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (" & lngSourceId & ",'SQL','Reactor Temperature','TT101','TT101')", strConfigDBName, False)
        lngTagPT201 = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (" & lngSourceId & ",'SQL','Reactor Pressure','PT201','PT201')", strConfigDBName, False)
        ' The shift tag reads the text column SHIFT; the bar chart test uses it for the
        ' categories.
        lngTagShift = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (" & lngSourceId & ",'SQL','Shift','SHIFT','SHIFT')", strConfigDBName, False)
    End Sub

    ''' <summary>
    ''' Builds a SQL-login connection string from the settings; in SqlClient, Connect Timeout=0
    ''' means waiting with no limit.
    ''' </summary>
    Public Function SqlConn(ByVal strDatabase As String) As String
        Return "Data Source=" & ConfigurationManager.AppSettings("SqlServer") & ";Initial Catalog=" & strDatabase & ";Persist Security Info=True;User ID=" &
            ConfigurationManager.AppSettings("SqlUser") & ";password=" & ConfigurationManager.AppSettings("SqlPassword") & ";Connect Timeout=0;"
    End Function

#Region "Report design rows, as the report designer stores them"

    ''' <summary>
    ''' Adds a Reports row with code RPT-01, type DL, paper P, size A4 and margins "20,20,90,40";
    ''' all three section flows start as V, which a test can change afterwards. Returns the new
    ''' ReportId.
    ''' </summary>
    Public Function AddReport(ByVal strName As String, Optional ByVal strOutput As String = "PDF") As Long
        Return InsertSQLLiteRecordQuery("INSERT INTO Reports (ReportName,ReportAlias,ReportCode,ReportType,ReportOutPut,PaperOrientation,PageMarigns,PageSize,RHControlFlow,DSControlFlow,RFControlFlow) VALUES ('" &
                                        strName & "','" & strName & "','RPT-01','DL','" & strOutput & "','P','20,20,90,40','A4','V','V','V')", strConfigDBName, False)
    End Function

    ''' <summary>
    ''' TableNo is "T" plus the serial number, e.g. serial 2 gives T2; TableFlowBreak starts as "0",
    ''' with spacing 5 before and after and no page break.
    ''' </summary>
    Public Function AddTable(ByVal lngReportId As Long, ByVal strSection As String, ByVal intSrNo As Integer, ByVal strType As String, ByVal intRows As Integer, ByVal intCols As Integer) As Long
        Return InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables (ReportId,ReportSection,TableSrNo,TableNo,TableType,TableRows,TableCols,TableTitle,TableFlowBreak,SpacingBefore,SpacingAfter,PageBreakAfter,CustomFunction,CustomFunction_Parameter,SummarySectionDisplay) VALUES (" &
                                        lngReportId & ",'" & strSection & "'," & intSrNo & ",'T" & intSrNo & "','" & strType & "'," & intRows & "," & intCols & ",'','0',5,5,0,'','','')", strConfigDBName, False)
    End Function

    ''' <summary>A cell with one control and its tag row (TagConfigId 0 for controls that show no tag).</summary>
    Public Function AddCell(ByVal lngReportId As Long, ByVal lngTableId As Long, ByVal intRow As Integer, ByVal intCol As Integer, ByVal intWidth As Integer,
                            ByVal intControlType As Control_Type, Optional ByVal strText As String = "", Optional ByVal lngTagConfigId As Long = 0,
                            Optional ByVal strFormat As String = "", Optional ByVal intDataPosition As ControlDataPosition = ControlDataPosition.Current_Value) As Long
        ' Row 0 cells get RowType H and all other rows D, so the first row of every table is the
        ' heading row; RowSpan and ColSpan are 0.
        Dim lngCellId = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,RowSpan,ColumnNo,ColSpan,RowType,CellBgColor,CellBorder,CellAlignment,CellWidth,CellHeight,CellPadding) VALUES (" &
                                                 lngTableId & "," & lngReportId & "," & intRow & ",0," & intCol & ",0,'" & IIf(intRow = 0, "H", "D") & "','White',15,32," & intWidth & ",0,'2,2,2,2')", strConfigDBName, False)
        ' The enum value is stored as its integer.
        Dim lngControlId = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells_Controls (CellId,ReportId,ControlType) VALUES (" & lngCellId & "," & lngReportId & "," & CInt(intControlType) & ")", strConfigDBName, False)
        ' TagType is N when a tag is given and S otherwise; the returned ControlTagId is the key
        ' AddGraphCell uses for its updates.
        Return InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,TagConfigId,TagType,ControlText,ControlColor,ControlFonts,ControlFormat,ControlVisibility,ControlDataPosition,DataPosition_Condition,ReplaceTextCondition,ReplaceFontCondition,ReplaceColorCondition) VALUES (" &
                                        lngControlId & "," & lngReportId & "," & lngTagConfigId & ",'" & IIf(lngTagConfigId > 0, "N", "S") & "','" & strText & "','#000000','Arial, 9pt','" & strFormat & "','1'," & CInt(intDataPosition) & ",'','','','')", strConfigDBName, False)
    End Function

    ''' <summary>A chart control (GraphType "L" line, "B" bar) with one series per tag, as uc_Graph saves it.</summary>
    Public Sub AddGraphCell(ByVal lngReportId As Long, ByVal lngTableId As Long, ByVal strGraphType As String, ByVal ParamArray lngTagConfigIds() As Long)
        ' The graph sits in cell 0,0 at full width, with HH:mm as its format.
        Dim lngControlTagId = AddCell(lngReportId, lngTableId, 0, 0, 100, Control_Type.Graph, "", 0, "HH:mm")
        ' The subquery walks from ControlTagId to ControlId to CellId to find the cell just made,
        ' and gives it a height of 220 so the chart has room.
        UpdateSQLLiteTabelQuery("UPDATE Reports_Tables_Cells SET CellHeight=220 WHERE CellId=(SELECT CellId FROM Reports_Tables_Cells_Controls RTCC INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlId=RTCC.ControlId WHERE ControlTagId=" & lngControlTagId & ")", strConfigDBName, False)
        ' Fills the chart's title, legend and axis settings, leaving the secondary axis title
        ' empty.
        UpdateSQLLiteTabelQuery("UPDATE Reports_Tables_Cells_Controls_Tags SET GraphType='" & strGraphType & "', GraphTitle='Reactor trend', Display_Legends='1', LegendFont='Arial, 8pt', LegendTextColor='#000000', Legend_Alignment='0', Legend_Border_Width=1, Ledgend_Border_Color='#000000', Legend_Display_Position='0'," &
                                "Axis_X_Title='Time', Axis_X_Title_Font='Arial, 8pt', Axis_X_Label_Font='Arial, 7pt', Axis_X_Label_Angle=0, Axis_X_MajorGrid_Interval=0, Axis_X_MinorGrid_Interval=0, Axis_Y_Label_Format='0'," &
                                "Axis_Y_P_Title='Value', Axis_Y_P_Title_Font='Arial, 8pt', Axis_Y_P_Label_Font='Arial, 7pt', Axis_Y_P_Limit_Display='0', Axis_Y_S_Title='', Axis_Y_S_Title_Font='Arial, 8pt', Axis_Y_S_Label_Font='Arial, 7pt', Axis_Y_S_Limit_Display='0'," &
                                "Upper_Safety_Limit_Title='', Lower_Safety_Limit_Title='' WHERE ControlTagId=" & lngControlTagId, strConfigDBName, False)
        ' Colours go by series index Mod 2, so a third series would reuse the first colour; each
        ' series goes on the primary axis P and is titled "Series n", with n counting from 1.
        Dim strColors() = {"#C00000", "#0070C0"}
        For intSeries = 0 To lngTagConfigIds.Length - 1
            InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells_Controls_Tags_Graph (ControlTagId,ReportId,TagConfigId,Series_Title,Series_Axsis,Series_Color) VALUES (" &
                                     lngControlTagId & "," & lngReportId & "," & lngTagConfigIds(intSeries) & ",'Series " & intSeries + 1 & "','P','" & strColors(intSeries Mod 2) & "')", strConfigDBName, False)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Loads the report's rows into the modDeclaration tables and fills ReportFormDataTable as Report_Schedule
    ''' does, then makes the report for the period as the scheduler does (CreateReport(id, "R", worker, True)).
    ''' Returns the file the engine wrote.
    ''' </summary>
    Public Function RunReport(ByVal lngReportId As Long, ByVal dtFrom As DateTime, ByVal dtTo As DateTime) As String
        ' Fills the module-wide tables the engine reads, then calls CreateReport; each call
        ' overwrites the previous report's tables, so two runs must not overlap.
        ApplicationSetup_DT = GetSQLiteDataTable("SELECT * FROM ApplicationSetup", strConfigDBName, False)
        ' Together with LogInterval "1 (min)" below, this sets the one-minute step that the OPC
        ' HDA test reads its values at.
        intLogInterval = 60
        Reports_DT = GetSQLiteDataTable("SELECT * FROM Reports where ReportId=" & lngReportId, strConfigDBName, False)
        Reports_Tables_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables where ReportId=" & lngReportId, strConfigDBName, False)
        Reports_Tables_Cells_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells where ReportId=" & lngReportId, strConfigDBName, False)
        Reports_Tables_Cells_Controls_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells_Controls where ReportId=" & lngReportId, strConfigDBName, False)
        ' Left joins keep control rows with no tag (TagConfigId 0) in the table, with null tag
        ' columns.
        Reports_Tables_Cells_Controls_Tags_DT = GetSQLiteDataTable("SELECT RTCCT.*,TC.TagName,TC.TagPath,TC.TagId,RTCC.CellId,TC.SourceId FROM Reports_Tables_Cells_Controls_Tags RTCCT Left Outer Join 
          Tag_Configuration TC on TC.TagConfigId=RTCCT.TagConfigId Left Outer Join Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
          where RTCCT.ReportId=" & lngReportId, strConfigDBName, False)
        Reports_Tables_Cells_Controls_Graph_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph where ReportId=" & lngReportId, strConfigDBName, False)
        ' Report_Schedule's tag query; RowNo/ColumnNo carry an alias so that SQLite's compound ORDER BY finds them.
        Reports_Tag_DataTable = GetSQLiteDataTable("SELECT RTCCT.ControlTagId,RTCCT.TagConfigId,RTCCT.UnitId,ControlType,TagPath,TagId,TagGroup,RTCCT.ControlText,
            SC.*,RT.*,RTC.RowNo AS RowNo,RTC.ColumnNo AS ColumnNo,RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId
            FROM Reports_Tables_Cells_Controls_Tags RTCCT 
            INNER JOIN Reports_Tables_Cells_Controls RTCC ON  RTCCT.ControlId=RTCC.ControlId
            INNER JOIN Reports_Tables_Cells RTC ON RTCC.CellId = RTC.CellId
            INNER JOIN Reports_Tables RT ON RTC.TableId = RT.TableId
            INNER JOIN Tag_Configuration TC ON RTCCT.TagConfigId = TC.TagConfigId
            INNER JOIN Source_Config SC ON SC.SourceId=TC.SourceId
            WHERE RTCC.ReportId=" & lngReportId & " AND (RTCCT.TagConfigId NOT NULL OR RTCCT.TagConfigId <> 0) And (RTCCT.UnitId Is NULL Or RTCCT.UnitId ='0' or RTCCT.UnitId='')
            UNION ALL SELECT RTCCG.GraphTagId,RTCCG.TagConfigId,RTCCT.UnitId,ControlType,TagPath,TagId,TagGroup,RTCCG.Series_Title,
            SC.*,RT.*,RTC.RowNo AS RowNo,RTC.ColumnNo AS ColumnNo,RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId
            FROM Reports_Tables_Cells_Controls_Tags_Graph RTCCG 
            INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlTagId=RTCCG.ControlTagId
            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
            INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
            INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
            INNER JOIN Tag_Configuration TC ON RTCCG.TagConfigId = TC.TagConfigId
            INNER JOIN Source_Config SC ON SC.SourceId=TC.SourceId
            WHERE RTCC.ReportId=" & lngReportId & " AND (RTCCG.TagConfigId NOT NULL OR RTCCG.TagConfigId <> 0) AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='') ORDER BY TableSrNo,RowNo,ColumnNo", strConfigDBName, False)

        ' CreateReportFormDataTable supplies the columns; one row is then added and filled the way
        ' the schedule screen fills it.
        CreateReportFormDataTable()
        ReportFormDataTable.Rows.Add()
        ' The dates pass through TranslateDateTime before they are stored.
        ReportFormDataTable.Rows(0)("FromDateTime") = TranslateDateTime(dtFrom)
        ReportFormDataTable.Rows(0)("ToDateTime") = TranslateDateTime(dtTo)
        ReportFormDataTable.Rows(0)("ReportId") = lngReportId
        ReportFormDataTable.Rows(0)("ReportType") = Reports_DT.Rows(0)("ReportType").ToString
        ReportFormDataTable.Rows(0)("ReportName") = Reports_DT.Rows(0)("ReportAlias").ToString
        ReportFormDataTable.Rows(0)("ReportCode") = Reports_DT.Rows(0)("ReportCode").ToString
        ' These filters are left empty, so no unit, shift, product or batch narrows the data.
        For Each strColumn In {"UnitId", "Sub_UnitId", "ProductId", "ShiftId", "TagConfigIds", "BatchStartTime", "BatchEndTime", "BatchEvents", "GraphFilterOption", "AddOn1"}
            ReportFormDataTable.Rows(0)(strColumn) = String.Empty
        Next
        ReportFormDataTable.Rows(0)("LogInterval") = "1 (min)"
        ReportFormDataTable.Rows(0)("LogIntervalType") = "M"
        ' AcceptChanges marks the filled row as unchanged before the engine reads it.
        ReportFormDataTable.AcceptChanges()

        ' CreateReport is handed a worker that reports progress and allows cancelling; it is never
        ' started here.
        Dim objWorker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
        ' "R" and True are the arguments the scheduler passes.
        Call New clsCreateReport_1_1().CreateReport(lngReportId, "R", objWorker, True)
        ' The engine leaves its output path in the global pdfPath, for XLS output too; backslashes
        ' become slashes so the path opens where "/" is the separator.
        Return pdfPath.Replace("\", "/")
    End Function

    ''' <summary>The images of a PDF (pdfimages -list, poppler-utils): one "width height" entry per image.</summary>
    Public Shared Function PdfImages(ByVal strPdf As String) As List(Of String)
        ' UseShellExecute False is required for redirecting standard output.
        Dim objInfo As New ProcessStartInfo("pdfimages", "-list """ & strPdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using objProcess = Process.Start(objInfo)
            Dim strLines = objProcess.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The output is read to its end before WaitForExit, so a full pipe cannot stall the
            ' child process.
            objProcess.WaitForExit()
            ' Skip(2) drops the two header lines; a line counts when its third field is "image",
            ' and its fourth and fifth fields are the width and height, e.g. "640 480".
            Return strLines.Skip(2).Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).Where(Function(p) p.Length > 4 AndAlso p(2) = "image").Select(Function(p) p(3) & " " & p(4)).ToList()
        End Using
    End Function

    ''' <summary>The text of a PDF, as pdftotext (poppler-utils) extracts it.</summary>
    Public Shared Function PdfText(ByVal strPdf As String, Optional ByVal blnRawNoSpaces As Boolean = False) As String
        ' -layout keeps column positions, which the regex checks rely on, while -raw keeps
        ' content-stream order; the trailing "-" sends the text to standard output.
        Dim objInfo As New ProcessStartInfo("pdftotext", IIf(blnRawNoSpaces, "-raw", "-layout") & " """ & strPdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using objProcess = Process.Start(objInfo)
            Dim strText = objProcess.StandardOutput.ReadToEnd()
            objProcess.WaitForExit()
            ' In raw mode all whitespace is removed, so text broken by spaces or line breaks is
            ' still found as one string.
            Return IIf(blnRawNoSpaces, String.Concat(strText.Where(Function(c) Not Char.IsWhiteSpace(c))), strText)
        End Using
    End Function

End Class

''' <summary>
''' xUnit makes one ReportFixture for every class in the "Reports" collection and runs those classes
''' one after another, so the globals the fixture sets are not used by two tests at once.
''' </summary>
<CollectionDefinition("Reports")>
Public Class ReportCollection
    Implements ICollectionFixture(Of ReportFixture)
End Class
