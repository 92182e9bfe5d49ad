Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Win32.TaskScheduler
Imports DalviTor_2_2_Class
Imports DalviTor_2_2_Class.modProjectFuntion
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.clsCryptography
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modSQL
Imports DalviTor_2_2_Functions.modSQLite

''' <summary>
''' Form with no interactive role. The Load handler reads the first command-line argument and
''' tmrLoad starts BackgroundWorker1. DoWork then runs a report schedule, a database backup or
''' archive, or an e-signature rerun, and RunWorkerCompleted exits the application. The fields below
''' are scratch state shared by these steps, so each method depends on values an earlier step has
''' already set.
''' </summary>
Public NotInheritable Class Report_Schedule

#Region "Declarations"

    ''' <summary>
    ''' Raw first command-line argument, a comma-separated list that DoWork splits into
    ''' strArguments. It stays Nothing when no argument is passed, and the Load handler then ends
    ''' the process.
    ''' </summary>
    Dim strArgumentsParameter As String
    Dim strQuery As String
    ''' <summary>
    ''' Start of the next period to run. DoWork seeds it from the stored last execution date, or
    ''' from the creation date, plus the schedule's time of day. It then moves it forward one period
    ''' after each lag iteration.
    ''' </summary>
    Dim strLastScheduleExecDate As String

    ''' <summary>
    ''' Holds the single Reports_Schedule row for the schedule id, and every read uses Rows(0). It
    ''' is not loaded in "ES" mode, so the code paths for that mode read the application setup and
    ''' the e-signature log row instead.
    ''' </summary>
    Dim Reports_Schedule_DT As DataTable
    Dim Reports_Modules_DT As DataTable
    Dim Reports_Screen_Lookup_DT As DataTable
    Dim Reports_Screen_DT As DataTable
    Dim Temp_DT As DataTable
    Dim Temp_1_DT As DataTable
    ''' <summary>
    ''' Holds different rows in each mode. For a report schedule, one row per detail (unit,
    ''' sub-unit, product, interval, add-ons), and each row yields its own report. In "ES" mode, the
    ''' single E_Signature_Log row loaded by DoWork. For a DBT archive, one row per table to purge.
    ''' </summary>
    Dim Reports_Schedule_Details_DT As DataTable
    Dim Shifts_DT As DataTable
    ''' <summary>
    ''' Ids split from the schedule's ReportIds column, or from the e-signature row's ReportId.
    ''' BackupDatabase reads the same array as source ids, so for DB schedules the column lists
    ''' Source_Config ids.
    ''' </summary>
    Dim strReportIds As String()
    ''' <summary>
    ''' Index 0 is either "ES" or the numeric schedule id. In "ES" mode, index 1 is the e-signature
    ''' log id. Otherwise, indexes 1 and 2 give a fixed from/to range with '#' in place of spaces.
    ''' An "M" at index 1 changes only the backup notification text. Any second part forces a single
    ''' pass.
    ''' </summary>
    Dim strArguments As String()
    ''' <summary>
    ''' Number of whole periods between the base date and today. The main loop runs once per period,
    ''' so a daily schedule last run three days ago produces three windows. It is 0 when the
    ''' schedule already ran today, and then nothing runs.
    ''' </summary>
    Dim intScheduleLag As Integer
    Dim intLagLoop As Integer
    ''' <summary>
    ''' Shared counter. GenerateReport uses it to walk detail rows, and BackupDatabase reuses it for
    ''' the backup command's result, so neither method may run inside the other's loop.
    ''' </summary>
    Dim intLoop As Integer
    Dim intShiftLoop As Integer
    Dim objReportViewer As Report_Viewer
    ''' <summary>
    ''' Window of the current lag iteration. GenerateReport receives it as its range, and
    ''' BackupDatabase reads the To value as the cut-off for purging archived rows.
    ''' </summary>
    Dim strReportFilterFromDateTime As String
    Dim strReportFilterToDateTime As String
    Dim strScheduleDateTime As String
    Dim strTagConfigIds As String
    Dim strFileName As String
    Dim strShiftFromDateTime As String
    Dim strShiftToDateTime As String
    ''' <summary>
    ''' A fresh worker is created for each CreateReport call and disposed as soon as that call
    ''' returns.
    ''' </summary>
    Dim objBackgroundWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' SendEmail recreates the client and message on every call and disposes both in its Finally
    ''' block, so neither survives between emails.
    ''' </summary>
    Dim SmtpServer As System.Net.Mail.SmtpClient
    Dim mail As System.Net.Mail.MailMessage
    Dim SMTP_Config_DT As DataTable
    Dim Emailaddr() As String
    ''' <summary>
    ''' File name without folder of the last copied report. MoveFile sets it just before SendEmail,
    ''' which uses it as the attachment's display name.
    ''' </summary>
    Dim strEmailFile As String
    Dim objAttachment As System.Net.Mail.Attachment
    ''' <summary>
    ''' Source row for the id being backed up. BackupDatabase reloads it for each id and disposes it
    ''' at the end of each pass.
    ''' </summary>
    Dim Source_Config_DT As DataTable
#End Region
    ''' <summary>
    ''' Only the first command-line argument is taken: the loop enables tmrLoad and exits on its
    ''' first item. Without any argument the timer is never enabled, and the End below stops the
    ''' process before the form is shown.
    ''' </summary>
    Private Sub Report_Schedule_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateScheduleLog("CSV SCHEDULE LOADED: " + TranslateDateTime(Now), "Schedule")
        Try
            ' Reset so the Nothing check below can detect the case where the loop body never ran.
            strArgumentsParameter = Nothing
            For Each s As String In My.Application.CommandLineArgs
                strArgumentsParameter = s.ToString()
                tmrLoad.Enabled = True
                Exit For
            Next
            ' End stops the process at once, so neither the worker nor RunWorkerCompleted runs in
            ' this case.
            If strArgumentsParameter Is Nothing Then
                UpdateScheduleLog("REPORT SCHEDULE UNABLE TO FIND SCHEDULEID AS PARAMETER", "Schedule")
                End
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The timer is disabled first so it fires only once. A second tick would call RunWorkerAsync
    ''' on a busy worker, which throws.
    ''' </summary>
    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        tmrLoad.Enabled = False
        Try
            ' Minimizes every open form so the unattended run keeps its window out of the way
            ' while the worker runs.
            For Each frm As Form In Application.OpenForms
                frm.WindowState = FormWindowState.Minimized
            Next
        Catch ex As Exception

        End Try


        UpdateScheduleLog("REPORT SCHEDULE ON: " + TranslateDateTime(Now) + " FOR:" + strArgumentsParameter, "Schedule")
        ' DoWork runs on a thread-pool thread. When it returns, even through an early Exit Sub,
        ' RunWorkerCompleted closes the application.
        BackgroundWorker1.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' The report's tags (Reports_Tag_DataTable: tag rows joined with their Source_Config) for the report in
    ''' Reports_DT and the unit, sub-unit and product of ReportFormDataTable, as both report engines read them.
    ''' Shared: the report builder fills the table the same way for its choices.
    ''' </summary>
    Friend Shared Sub PopulateTagDataTable()
        ' Local variable that shadows the class field of the same name, so the shared method keeps
        ' no state on the form.
        Dim strQuery As String
        Try
            '----------------------------- Populate Tag Table ----------------------------- 
            Dim Cond As String = String.Empty

            ' First half of the UNION: tags placed directly on controls of this report's table
            ' cells, joined through cell and table to Tag_Configuration and Source_Config. The
            ' inner joins drop tags whose configuration or source row is missing.
            strQuery = "SELECT RTCCT.ControlTagId,RTCCT.TagConfigId,RTCCT.UnitId,ControlType,TagPath,TagId,TagGroup,RTCCT.ControlText,
            SC.*,RT.*,RTC.RowNo,RTC.ColumnNo,RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId
            FROM Reports_Tables_Cells_Controls_Tags RTCCT 
            INNER JOIN Reports_Tables_Cells_Controls RTCC ON  RTCCT.ControlId=RTCC.ControlId
            INNER JOIN Reports_Tables_Cells RTC ON RTCC.CellId = RTC.CellId
            INNER JOIN Reports_Tables RT ON RTC.TableId = RT.TableId
            INNER JOIN Tag_Configuration TC ON RTCCT.TagConfigId = TC.TagConfigId
            INNER JOIN Source_Config SC ON SC.SourceId=TC.SourceId
            WHERE RTCC.ReportId=" & Reports_DT.Rows(0)("ReportId") & " AND (RTCCT.TagConfigId NOT NULL OR RTCCT.TagConfigId <> 0)"
            ' Unit scope: a sub-unit takes precedence over its unit. Rows with no unit (NULL, '0'
            ' or '') are always kept as shared tags. For example, with Sub_UnitId 5 and UnitId 2,
            ' only rows for unit 5 and rows with no unit are returned.
            If (ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty) Then
                Cond = Cond & " AND (RTCCT.UnitId=" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "
                Or (RTCCT.UnitId  Is NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))"
            ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                Cond = Cond & " And (RTCCT.UnitId=" & ReportFormDataTable.Rows(0)("UnitId") & "
                Or (RTCCT.UnitId  Is NULL Or RTCCT.UnitId='0' or RTCCT.UnitId=''))"
            Else
                ' When neither a unit nor a sub-unit is chosen, only tags with no unit remain.
                Cond = Cond & " And (RTCCT.UnitId Is NULL Or RTCCT.UnitId ='0' or RTCCT.UnitId='')"
            End If
            ' The product filter is added only when a product is set, and it has no fallback for
            ' tags without a product.
            If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                Cond = Cond & " AND RTCCT.ProductId=" & ReportFormDataTable.Rows(0)("ProductId")
            End If
            '----------------------------- Populate Graph Table -----------------------------
            Dim strGQuery As String = String.Empty
            ' Second half: graph series tags, joined back to the control tag they belong to.
            ' TagConfigId and Series_Title come from the graph row, while unit, product and format
            ' come from the parent RTCCT row.
            strGQuery += " SELECT RTCCG.GraphTagId,RTCCG.TagConfigId,RTCCT.UnitId,ControlType,TagPath,TagId,TagGroup,RTCCG.Series_Title,
            SC.*,RT.*,RTC.RowNo,RTC.ColumnNo,RT.ReportSection,RT.SummaryTableRows,SummarySectionDisplay,RTCCT.ControlFormat,RTCCT.ControlDataPosition,RTCCT.DataPosition_Condition,RTCCT.TagType,RTCCT.ControlId
            FROM Reports_Tables_Cells_Controls_Tags_Graph RTCCG 
            INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlTagId=RTCCG.ControlTagId
            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
            INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
            INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
            INNER JOIN Tag_Configuration TC ON RTCCG.TagConfigId = TC.TagConfigId
           INNER JOIN Source_Config SC ON SC.SourceId=TC.SourceId
            WHERE RTCC.ReportId=" & Reports_DT.Rows(0)("ReportId") & " AND (RTCCG.TagConfigId NOT NULL OR RTCCG.TagConfigId <> 0)"
            ' Must mirror Cond, because both halves filter on the same RTCCT alias and a different
            ' rule would mix graph and table tags of different scopes.
            Dim CondGraph As String = String.Empty

            If (ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty) Then
                CondGraph = CondGraph & " AND (RTCCT.UnitId=" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "
                Or (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId=''))"
            ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                CondGraph = CondGraph & " AND  (RTCCT.UnitId=" & ReportFormDataTable.Rows(0)("UnitId") & "
                Or (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId=''))"
            Else : CondGraph = CondGraph & " AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='')"
            End If
            If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                CondGraph = CondGraph & " AND RTCCT.ProductId=" & ReportFormDataTable.Rows(0)("ProductId")
            End If

            ' UNION ALL keeps duplicate rows. Both selects list the same columns in the same
            ' order, including SC.* and RT.*, which the union requires. The ORDER BY applies to
            ' the whole result, and TableSrNo comes from RT.*.
            Dim strFinalQuery As String = strQuery + Cond + " UNION ALL " + strGQuery + CondGraph + " ORDER BY TableSrNo,RowNo,ColumnNo"
            Reports_Tag_DataTable = GetSQLiteDataTable(strFinalQuery, strConfigDBName, intApplicationType <> 1)
            ' Fallback when the unit or product filter leaves nothing: the query is rerun with
            ' only tags that have no unit and with no product filter. This lets a unit without its
            ' own tags still get the generic layout.
            If Reports_Tag_DataTable.Rows.Count = 0 Then
                Cond = " AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='')"
                CondGraph = " AND (RTCCT.UnitId  IS NULL OR RTCCT.UnitId='0' or RTCCT.UnitId='')"
                strFinalQuery = strQuery + Cond + " UNION ALL " + strGQuery + CondGraph + " ORDER BY TableSrNo,RowNo,ColumnNo"
                Reports_Tag_DataTable = GetSQLiteDataTable(strFinalQuery, strConfigDBName, intApplicationType <> 1)
            End If
        Catch ex As Exception
            ' The scheduler (mode 1) runs unattended and shows no message: GenerateReport logs the failure and
            ' skips that report instead of building it without its tags.
            If intApplicationType = 1 Then Throw
            ' In interactive use the error is shown, and Reports_Tag_DataTable keeps whatever the
            ' failed call left in it.
            MsgBox(ex.Message, MsgBoxStyle.Information, "GETTING TAG DETAILS")
        End Try
    End Sub

    ''' <summary>
    ''' For each report id, loads that report's definition tables into the shared module tables and
    ''' fills Rows(0) of ReportFormDataTable with the run parameters. It then builds the report and
    ''' hands the output to MoveFile. There is one output per schedule detail row, or one with
    ''' default values when there are none. MyDataRow is a Shifts row or Nothing.
    ''' </summary>
    Private Sub GenerateReport(ByVal strFromDateTime As String, ByVal strToDateTIme As String, ByVal MyDataRow As DataRow)
        Try
            For intReportLoop As Integer = 0 To strReportIds.Length - 1
                ' The inner Try logs a failing report and continues with the next id, so one bad
                ' id does not stop the others.
                Try
                    UpdateScheduleLog("LOOP FOR Report:- " & strReportIds(intReportLoop).ToString(), "Schedule")
                    ' Every later read uses Rows(0). An id with no Reports row throws here and is
                    ' caught by the inner Catch.
                    Reports_DT = GetSQLiteDataTable("SELECT * FROM Reports where ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    Reports_Tables_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables where ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    Reports_Tables_Cells_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells where ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    Reports_Tables_Cells_Controls_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells_Controls where ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    Reports_Tables_Cells_Controls_Tags_DT = GetSQLiteDataTable("SELECT RTCCT.*,TC.TagName,TC.TagPath,TC.TagId,RTCC.CellId,TC.SourceId FROM Reports_Tables_Cells_Controls_Tags RTCCT Left Outer Join 
          Tag_Configuration TC on TC.TagConfigId=RTCCT.TagConfigId Left Outer Join Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId
          where RTCCT.ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    Reports_Tables_Cells_Controls_Graph_DT = GetSQLiteDataTable("SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph where ReportId=" & strReportIds(intReportLoop), strConfigDBName, True)
                    ' Must follow the Reports load, because the module row is found through that
                    ' report's ReportType. If no module matches, the ModuleName read below throws
                    ' and the report is skipped.
                    Reports_Modules_DT = GetSQLiteDataTable("SELECT * FROM Reports_Modules where ReportType='" & Reports_DT.Rows(0)("ReportType") & "'", strConfigDBName, True)
                    ' Every value is written to Rows(0), so an empty form table gets one blank row
                    ' first. The table itself comes from CreateReportFormDataTable in DoWork.
                    If Not ReportFormDataTable Is Nothing AndAlso ReportFormDataTable.Rows.Count = 0 Then ReportFormDataTable.Rows.Add()
                    ReportFormDataTable.Rows(0)("FromDateTime") = TranslateDateTime(strFromDateTime)
                    ReportFormDataTable.Rows(0)("ToDateTime") = TranslateDateTime(strToDateTIme)
                    ReportFormDataTable.Rows(0)("ReportId") = strReportIds(intReportLoop)
                    ReportFormDataTable.Rows(0)("ReportType") = Reports_DT.Rows(0)("ReportType").ToString
                    ReportFormDataTable.Rows(0)("ReportTypeTitle") = Reports_Modules_DT.Rows(0)("ModuleName") & ""
                    ReportFormDataTable.Rows(0)("ReportName") = Reports_DT.Rows(0)("ReportAlias").ToString
                    ReportFormDataTable.Rows(0)("ReportCode") = Reports_DT.Rows(0)("ReportCode").ToString
                    If Not Reports_Schedule_Details_DT Is Nothing Then Reports_Schedule_Details_DT.Dispose()
                    ' Only schedules reload details for their schedule id. In "ES" mode the
                    ' details remain the e-signature log row that DoWork loaded.
                    If strArguments(0) <> "ES" Then
                        strQuery = "SELECT * FROM Reports_Schedule_Details WHERE ScheduleId=" & Reports_Schedule_DT.Rows(0)("ScheduleId")
                        Reports_Schedule_Details_DT = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                    End If

                    If Not Reports_Schedule_Details_DT Is Nothing AndAlso Reports_Schedule_Details_DT.Rows.Count > 0 Then
                        ' Each detail row overwrites the same form row, so every field is cleared
                        ' before it is set. Otherwise a value left from the previous detail would
                        ' leak into the next report.
                        For intLoop = 0 To Reports_Schedule_Details_DT.Rows.Count - 1
                            'Unit
                            ReportFormDataTable.Rows(0)("UnitId") = String.Empty
                            ReportFormDataTable.Rows(0)("Unit_Name") = String.Empty
                            ReportFormDataTable.Rows(0)("Unit_Code") = String.Empty
                            ReportFormDataTable.Rows(0)("Unit_Desc") = String.Empty
                            ' An id is used only when it is non-empty and greater than zero.
                            ' DBNull & "" gives "", so AndAlso stops before DBNull is compared
                            ' with 0. A 0 leaves the fields blank.
                            If Reports_Schedule_Details_DT.Rows(intLoop)("UnitId") & "" <> String.Empty AndAlso Reports_Schedule_Details_DT.Rows(intLoop)("UnitId") > 0 Then
                                ReportFormDataTable.Rows(0)("UnitId") = Reports_Schedule_Details_DT.Rows(intLoop)("UnitId") & ""
                                ' If no Units row matches, UnitId stays set while the name, code
                                ' and description stay blank.
                                Temp_DT = GetSQLiteDataTable("SELECT * FROM Units WHERE UnitId=" & Reports_Schedule_Details_DT.Rows(intLoop)("UnitId"), strConfigDBName, True)
                                If Not Temp_DT Is Nothing AndAlso Temp_DT.Rows.Count > 0 Then
                                    ReportFormDataTable.Rows(0)("Unit_Name") = Temp_DT.Rows(0)("UnitName") & ""
                                    ReportFormDataTable.Rows(0)("Unit_Code") = Temp_DT.Rows(0)("UnitCode") & ""
                                    ReportFormDataTable.Rows(0)("Unit_Desc") = Temp_DT.Rows(0)("UnitDesc") & ""
                                End If
                                If Not Temp_DT Is Nothing Then Temp_DT.Dispose()
                            End If
                            'Sub Unit
                            ReportFormDataTable.Rows(0)("Sub_UnitId") = String.Empty
                            ' Sub-units are rows of the same Units table, looked up by the
                            ' sub-unit id.
                            ReportFormDataTable.Rows(0)("Sub_Unit_Name") = String.Empty
                            ReportFormDataTable.Rows(0)("Sub_Unit_Code") = String.Empty
                            ReportFormDataTable.Rows(0)("Sub_Unit_Desc") = String.Empty
                            If Reports_Schedule_Details_DT.Rows(intLoop)("Sub_UnitId") & "" <> String.Empty AndAlso Reports_Schedule_Details_DT.Rows(intLoop)("Sub_UnitId") > 0 Then
                                ReportFormDataTable.Rows(0)("Sub_UnitId") = Reports_Schedule_Details_DT.Rows(intLoop)("Sub_UnitId") & ""
                                Temp_DT = GetSQLiteDataTable("SELECT * FROM Units WHERE UnitId=" & Reports_Schedule_Details_DT.Rows(intLoop)("Sub_UnitId"), strConfigDBName, True)
                                If Not Temp_DT Is Nothing AndAlso Temp_DT.Rows.Count > 0 Then
                                    ReportFormDataTable.Rows(0)("Sub_Unit_Name") = Temp_DT.Rows(0)("UnitName") & ""
                                    ReportFormDataTable.Rows(0)("Sub_Unit_Code") = Temp_DT.Rows(0)("UnitCode") & ""
                                    ReportFormDataTable.Rows(0)("Sub_Unit_Desc") = Temp_DT.Rows(0)("UnitDesc") & ""
                                End If
                                If Not Temp_DT Is Nothing Then Temp_DT.Dispose()
                            End If

                            'Product
                            ReportFormDataTable.Rows(0)("ProductId") = String.Empty
                            ' Product name and code come from the Products row, with the same rule
                            ' for a zero or missing id.
                            ReportFormDataTable.Rows(0)("ProductName") = String.Empty
                            ReportFormDataTable.Rows(0)("ProductCode") = String.Empty
                            If Reports_Schedule_Details_DT.Rows(intLoop)("ProductId") & "" <> String.Empty AndAlso Reports_Schedule_Details_DT.Rows(intLoop)("ProductId") > 0 Then
                                ReportFormDataTable.Rows(0)("ProductId") = Reports_Schedule_Details_DT.Rows(intLoop)("ProductId") & ""
                                Temp_DT = GetSQLiteDataTable("SELECT * FROM Products WHERE ProductId=" & Reports_Schedule_Details_DT.Rows(intLoop)("ProductId"), strConfigDBName, True)
                                If Not Temp_DT Is Nothing AndAlso Temp_DT.Rows.Count > 0 Then
                                    ReportFormDataTable.Rows(0)("ProductName") = Temp_DT.Rows(0)("ProductName") & ""
                                    ReportFormDataTable.Rows(0)("ProductCode") = Temp_DT.Rows(0)("ProductCode") & ""
                                End If
                                If Not Temp_DT Is Nothing Then Temp_DT.Dispose()
                            End If


                            'Log Section
                            ReportFormDataTable.Rows(0)("LogSection") = String.Empty
                            ' TagConfigIds comes from the detail row, and Tag_Name is cleared for
                            ' each detail.
                            ReportFormDataTable.Rows(0)("TagConfigIds") = Reports_Schedule_Details_DT.Rows(intLoop)("TagConfigIds") & ""
                            ReportFormDataTable.Rows(0)("Tag_Name") = String.Empty
                            ' In "ES" mode the batch fields and their times come from the
                            ' e-signature log row. For schedules they are always cleared.
                            If strArguments(0) = "ES" Then
                                ReportFormDataTable.Rows(0)("BatchNo") = Reports_Schedule_Details_DT.Rows(intLoop)("BatchNo") & ""
                                ReportFormDataTable.Rows(0)("BatchId") = Reports_Schedule_Details_DT.Rows(intLoop)("BatchId") & ""
                                ReportFormDataTable.Rows(0)("BatchStartTime") = TranslateDateTime(Reports_Schedule_Details_DT.Rows(intLoop)("FromDateTime")) & ""
                                ReportFormDataTable.Rows(0)("BatchEndTime") = TranslateDateTime(Reports_Schedule_Details_DT.Rows(intLoop)("ToDateTime")) & ""
                            Else
                                ReportFormDataTable.Rows(0)("BatchNo") = String.Empty
                                ReportFormDataTable.Rows(0)("BatchId") = String.Empty
                                ReportFormDataTable.Rows(0)("BatchStartTime") = String.Empty
                                ReportFormDataTable.Rows(0)("BatchEndTime") = String.Empty
                            End If

                            ' Batch event, size and shift fields are cleared before the optional
                            ' shift is applied below.
                            ReportFormDataTable.Rows(0)("BatchEvents") = String.Empty
                            ReportFormDataTable.Rows(0)("BatchEvents_Text") = String.Empty
                            ReportFormDataTable.Rows(0)("BatchSize") = String.Empty
                            ReportFormDataTable.Rows(0)("ShiftId") = String.Empty
                            ReportFormDataTable.Rows(0)("ShiftName") = String.Empty
                            ReportFormDataTable.Rows(0)("ShiftStartTime") = String.Empty
                            ReportFormDataTable.Rows(0)("ShiftEndTime") = String.Empty

                            Try
                                ' For reports without shifts MyDataRow is Nothing, so the access
                                ' throws and the empty Catch leaves the shift fields blank. For
                                ' shift reports, the shift's own window becomes the shift start
                                ' and end.
                                If MyDataRow("ShiftId").ToString <> String.Empty Then
                                    ReportFormDataTable.Rows(0)("ShiftId") = MyDataRow("ShiftId")
                                    ReportFormDataTable.Rows(0)("ShiftName") = MyDataRow("ShiftName")
                                    ReportFormDataTable.Rows(0)("ShiftStartTime") = TranslateDateTime(strFromDateTime)
                                    ReportFormDataTable.Rows(0)("ShiftEndTime") = TranslateDateTime(strToDateTIme)
                                End If
                            Catch ex As Exception
                            End Try
                            'Log and Log Interval
                            If strArguments(0) <> "ES" Then
                                ' The interval is stored in seconds in intLogInterval. "M"
                                ' multiplies by 60, so a LogInterval of 5 gives 300. "S" uses the
                                ' value as it is. Any other type falls back to 1 second.
                                If Reports_Schedule_Details_DT.Rows(intLoop)("LogIntervalType") & "" = "M" Then
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = Reports_Schedule_Details_DT.Rows(intLoop)("LogIntervalType").ToString
                                    ReportFormDataTable.Rows(0)("LogInterval") = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                    intLogInterval = Val(Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")) * 60
                                ElseIf Reports_Schedule_Details_DT.Rows(intLoop)("LogIntervalType") & "" = "S" Then
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = Reports_Schedule_Details_DT.Rows(intLoop)("LogIntervalType").ToString
                                    ReportFormDataTable.Rows(0)("LogInterval") = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                    intLogInterval = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                Else
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = "S"
                                    ReportFormDataTable.Rows(0)("LogInterval") = 1
                                    intLogInterval = 1
                                End If
                            Else
                                ' In "ES" mode the interval is text carrying its unit. "Min" is
                                ' read with Val, so "5 Min" gives 5 and then 300 seconds. For
                                ' "Sec" the stored value is assigned unchanged. Anything else
                                ' becomes 1 second.
                                If Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval").ToString.Contains("Min") Then
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = "M"
                                    ReportFormDataTable.Rows(0)("LogInterval") = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                    intLogInterval = (Val(Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval"))) * 60
                                ElseIf Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval").ToString.Contains("Sec") Then
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = "S"
                                    ReportFormDataTable.Rows(0)("LogInterval") = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                    intLogInterval = Reports_Schedule_Details_DT.Rows(intLoop)("LogInterval")
                                Else
                                    ReportFormDataTable.Rows(0)("LogIntervalType") = "S"
                                    ReportFormDataTable.Rows(0)("LogInterval") = 1
                                    intLogInterval = 1
                                End If
                            End If

                            ' Marks the output as produced by the scheduler rather than by a
                            ' signed-in user.
                            ReportFormDataTable.Rows(0)("CurrentUser") = "Auto Schedule"
                            ReportFormDataTable.Rows(0)("GraphFilterOption") = Reports_Schedule_Details_DT.Rows(intLoop)("GraphFilterOption") & ""
                            ReportFormDataTable.Rows(0)("AddOn1") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn1") & ""
                            ReportFormDataTable.Rows(0)("AddOn2") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn2") & ""
                            ReportFormDataTable.Rows(0)("AddOn3") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn3") & ""
                            ReportFormDataTable.Rows(0)("AddOn4") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn4") & ""
                            ReportFormDataTable.Rows(0)("AddOn5") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn5") & ""
                            ReportFormDataTable.Rows(0)("AddOn6") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn6") & ""
                            ReportFormDataTable.Rows(0)("AddOn7") = Reports_Schedule_Details_DT.Rows(intLoop)("AddOn7") & ""
                            ReportFormDataTable.Rows(0)("LotNo") = String.Empty
                            ReportFormDataTable.Rows(0)("LotId") = String.Empty
                            ' Print time is taken for each report, so every detail row gets its
                            ' own timestamp.
                            ReportFormDataTable.Rows(0)("PrintDateTime") = TranslateDateTime(Now.ToString())
                            ' Order matters here. PopulateTagDataTable reads ReportId from
                            ' Reports_DT and the unit, sub-unit and product just written.
                            ' GetESignatureData reads the from/to, unit, product and shift fields.
                            ' Both must therefore run after the row is filled.
                            PopulateTagDataTable()
                            GetESignatureData()
                            UpdateScheduleLog("START REPORT " & Reports_DT.Rows(0)("ReportId").ToString, "Schedule")
                            ' The report is built synchronously with a fresh worker that is
                            ' disposed as soon as CreateReport returns. MoveFile runs right after
                            ' and acts only if a file now exists at pdfPath.
                            objBackgroundWorker = New System.ComponentModel.BackgroundWorker
                            Dim objCreateReport As New clsCreateReport_1_1
                            ' This call passes True as the last argument for detail rows, while
                            ' the default branch below passes False.
                            objCreateReport.CreateReport(CLng(Reports_DT.Rows(0)("ReportId")), "R", objBackgroundWorker, True)
                            If Not objBackgroundWorker Is Nothing Then objBackgroundWorker.Dispose()
                            objCreateReport = Nothing
                            ' Schedules copy to their own folder and email when EmailOption is
                            ' "1". "ES" reruns copy to the application's FilePath with "0", so
                            ' they never send email.
                            If strArguments(0) <> "ES" Then
                                MoveFile(Reports_Schedule_DT.Rows(0)("FolderPath").ToString, Reports_Schedule_DT.Rows(0)("EmailOption").ToString)
                            Else
                                MoveFile(ApplicationSetup_DT.Rows(0)("FilePath").ToString, "0")
                            End If

                            UpdateScheduleLog("END REPORT " & Reports_DT.Rows(0)("ReportId").ToString, "Schedule")
                        Next
                    Else
                        'Unit
                        ReportFormDataTable.Rows(0)("UnitId") = String.Empty
                        ' No detail rows: one report is built with blank unit, sub-unit, product
                        ' and batch fields and with the defaults set below.
                        ReportFormDataTable.Rows(0)("Unit_Name") = String.Empty
                        ReportFormDataTable.Rows(0)("Unit_Code") = String.Empty
                        ReportFormDataTable.Rows(0)("Unit_Desc") = String.Empty
                        'Sub Unit
                        ReportFormDataTable.Rows(0)("Sub_UnitId") = String.Empty
                        ReportFormDataTable.Rows(0)("Sub_Unit_Name") = String.Empty
                        ReportFormDataTable.Rows(0)("Sub_Unit_Code") = String.Empty
                        ReportFormDataTable.Rows(0)("Sub_Unit_Desc") = String.Empty
                        'Product
                        ReportFormDataTable.Rows(0)("ProductId") = String.Empty
                        ReportFormDataTable.Rows(0)("ProductName") = String.Empty
                        ReportFormDataTable.Rows(0)("ProductCode") = String.Empty
                        'Log Section
                        ReportFormDataTable.Rows(0)("LogSection") = String.Empty
                        ReportFormDataTable.Rows(0)("TagConfigIds") = String.Empty
                        ' Tag_Name takes strTagConfigIds, and TagConfigIds stays empty in this
                        ' branch.
                        ReportFormDataTable.Rows(0)("Tag_Name") = strTagConfigIds
                        'Batch Details
                        ReportFormDataTable.Rows(0)("BatchNo") = String.Empty
                        ReportFormDataTable.Rows(0)("BatchId") = String.Empty
                        ReportFormDataTable.Rows(0)("BatchStartTime") = String.Empty
                        ReportFormDataTable.Rows(0)("BatchEndTime") = String.Empty

                        ReportFormDataTable.Rows(0)("BatchEvents") = String.Empty
                        ReportFormDataTable.Rows(0)("BatchEvents_Text") = String.Empty
                        ReportFormDataTable.Rows(0)("BatchSize") = String.Empty
                        ReportFormDataTable.Rows(0)("ShiftId") = String.Empty
                        ReportFormDataTable.Rows(0)("ShiftName") = String.Empty
                        ReportFormDataTable.Rows(0)("ShiftStartTime") = String.Empty
                        ReportFormDataTable.Rows(0)("ShiftEndTime") = String.Empty

                        Try
                            ' Same shift handling as the detail branch, except the shift start and
                            ' end are stored as received and not passed through TranslateDateTime.
                            If MyDataRow("ShiftId").ToString <> String.Empty Then
                                ReportFormDataTable.Rows(0)("ShiftId") = MyDataRow("ShiftId")
                                ReportFormDataTable.Rows(0)("ShiftName") = MyDataRow("ShiftName")
                                ReportFormDataTable.Rows(0)("ShiftStartTime") = strFromDateTime
                                ReportFormDataTable.Rows(0)("ShiftEndTime") = strToDateTIme
                            End If
                        Catch ex As Exception
                        End Try

                        'Log and Log Interval
                        ReportFormDataTable.Rows(0)("LogIntervalType") = "M"
                        ' Default logging is every minute, so intLogInterval is 60 seconds, with
                        ' graph option "DG" and no add-on values.
                        ReportFormDataTable.Rows(0)("LogInterval") = "1 (In Min)"
                        intLogInterval = 60
                        ReportFormDataTable.Rows(0)("CurrentUser") = "Auto Schedule"
                        ReportFormDataTable.Rows(0)("GraphFilterOption") = "DG"
                        ReportFormDataTable.Rows(0)("AddOn1") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn2") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn3") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn4") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn5") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn6") = String.Empty
                        ReportFormDataTable.Rows(0)("AddOn7") = String.Empty
                        ReportFormDataTable.Rows(0)("LotNo") = String.Empty
                        ReportFormDataTable.Rows(0)("LotId") = String.Empty
                        ReportFormDataTable.Rows(0)("PrintDateTime") = TranslateDateTime(Now.ToString())


                        PopulateTagDataTable()
                        GetESignatureData()
                        objBackgroundWorker = New System.ComponentModel.BackgroundWorker
                        Dim objCreateReport As New clsCreateReport_1_1
                        objCreateReport.CreateReport(CLng(Reports_DT.Rows(0)("ReportId")), "R", objBackgroundWorker, False)
                        If Not objBackgroundWorker Is Nothing Then objBackgroundWorker.Dispose()
                        objCreateReport = Nothing
                        If strArguments(0) <> "ES" Then
                            MoveFile(Reports_Schedule_DT.Rows(0)("FolderPath").ToString, Reports_Schedule_DT.Rows(0)("EmailOption").ToString)
                        Else
                            MoveFile(ApplicationSetup_DT.Rows(0)("FilePath").ToString, "0")
                        End If
                    End If

                Catch ex As Exception
                    ' The log entry names the failing report id, and the loop then continues with
                    ' the next id.
                    UpdateScheduleLog("ERROR WHILE PROCESSING REPORT ID:- " & strReportIds(intReportLoop).ToString & vbCrLf & ex.Message.ToString, "Schedule")
                End Try
            Next
        Catch ex As Exception
            ' Reached only for failures outside the per-report Try, for example when strReportIds
            ' was never set.
            WriteErrorLogFile("GenerateReport Error " & ex.Message.ToString)
            UpdateScheduleLog("GenerateReport Error " & ex.Message.ToString, "Schedule")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the generated file at pdfPath into FolderPath under a name from SaveFile. The
    ''' extension becomes .xlsx when the report's output is not PDF, and the copy is emailed when
    ''' EmailOption is "1". If no file exists at pdfPath, nothing is copied and nothing is sent.
    ''' </summary>
    Private Sub MoveFile(ByVal FolderPath As String, ByVal EmailOption As String)
        If File.Exists(pdfPath) Then
            Try

                ' Creates the folder on first use so the copy below has a destination.
                If Not Directory.Exists(FolderPath) Then Directory.CreateDirectory(FolderPath)
                strFileName = modFunctions.SaveFile(FolderPath)
                ' An empty name from SaveFile means no copy and no email for this report.
                If strFileName <> String.Empty Then
                    ' Any file already at the target name is deleted before the copy, on top of
                    ' the copy's own overwrite flag.
                    If File.Exists(strFileName) Then File.Delete(strFileName)
                    ' Replace compares case-sensitively by default, so only a lower-case ".pdf" is
                    ' swapped. A name ending ".PDF" would keep its extension.
                    If Reports_DT.Rows(0)("ReportOutput").ToString.ToUpper <> "PDF" Then
                        strFileName = Replace(strFileName, ".pdf", ".xlsx")
                    End If
                    File.Copy(pdfPath, strFileName, True)
                    ' The last segment after the final backslash is the bare file name, which
                    ' SendEmail shows as the attachment name.
                    strEmailFile = strFileName.Split("\")(strFileName.Split("\").Length - 1)
                    If EmailOption = "1" Then
                        SendEmail(strFileName)
                    End If
                End If

            Catch ex As Exception
                UpdateScheduleLog("UNABLE TO COPY FILE" & ex.Message, "Schedule")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Resets the signature level and log id to 0 and clears Reports_ESignature_Log. Only when the
    ''' decrypted ESignature setting is "Y" does it copy the configured level and look up a matching
    ''' row in the SQL log database. A match requires the exact same from/to, unit scope, product,
    ''' shift and report id.
    ''' </summary>
    Private Sub GetESignatureData()
        ReportFormDataTable.Rows(0)("ESignatureLevel") = 0
        ReportFormDataTable.Rows(0)("ESignatureLogId") = 0
        Reports_ESignature_Log = Nothing
        If clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ESignature")).ToString = "Y" Then
            ReportFormDataTable.Rows(0)("ESignatureLevel") = ApplicationSetup_DT.Rows(0)("ESignatureLevel")
            strQuery = "SELECT * FROM E_Signature_Log "
            ' From and to must equal the stored values exactly after TranslateDateTime, so a
            ' window shifted by even a second finds no signature.
            strQuery += " WHERE FromDateTime='" & TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")) & "' AND ToDateTime='" & TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")) & "'"
            ' Same precedence as the tag filter: sub-unit first, otherwise unit. With neither set,
            ' no unit clause is added and rows for any unit can match.
            If Not ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
                strQuery += " AND Sub_UnitId=" & ReportFormDataTable.Rows(0)("Sub_UnitId")
            ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                strQuery += " AND UnitId=" & ReportFormDataTable.Rows(0)("UnitId")
            End If
            If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                strQuery += " AND ProductId=" & ReportFormDataTable.Rows(0)("ProductId")
            End If
            If ReportFormDataTable.Rows(0)("ShiftId") & "" <> String.Empty Then
                strQuery += " AND ShiftId=" & ReportFormDataTable.Rows(0)("ShiftId")
            End If
            strQuery += " AND ReportId='" & ReportFormDataTable.Rows(0)("ReportId") & "'"
            ' Sets strSQlConnectionString to the log database before it is used on the next line.
            Call GetLogSQLConnectionString()
            Reports_ESignature_Log = GetSQLDataTable(strQuery, strSQlConnectionString, False)
            ' The first matching row supplies the id. AcceptChanges commits the form row's edits
            ' so they no longer show as pending changes.
            If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                ReportFormDataTable.Rows(0)("ESignatureLogId") = Reports_ESignature_Log.Rows(0)("ESignatureLogId")
                ReportFormDataTable.AcceptChanges()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the lookup row for the control code, then an override row in Reports_Screen_DT by its
    ''' ReportScreenLockUpId. It returns the override's ControlVisibleText when one exists,
    ''' otherwise the lookup row's ControlVisible.
    ''' </summary>
    Private Function CheckControlVisibility(ByVal strControlType As String) As String
        ' This line sits outside the Try. An unknown code yields no rows, and CopyToDataTable
        ' throws on an empty sequence, so the exception reaches the caller.
        Temp_DT = Reports_Screen_Lookup_DT.Select("ControlCode='" & strControlType & "'").CopyToDataTable()
        Try
            ' A missing override makes CopyToDataTable throw, and the Catch turns that into
            ' Nothing so the lookup value is used instead.
            Temp_1_DT = Reports_Screen_DT.Select("ReportScreenLockUpId=" & Temp_DT.Rows(0)("ReportScreenLockUpId")).CopyToDataTable
        Catch ex As Exception
            Temp_1_DT = Nothing
        End Try

        If Not Temp_1_DT Is Nothing AndAlso Temp_1_DT.Rows.Count > 0 Then
            CheckControlVisibility = Temp_1_DT.Rows(0)("ControlVisibleText")
        Else
            CheckControlVisibility = Temp_DT.Rows(0)("ControlVisible").ToString
        End If
        If Not Temp_1_DT Is Nothing Then Temp_1_DT.Dispose()
        If Not Temp_DT Is Nothing Then Temp_DT.Dispose()
    End Function
    ''' <summary>
    ''' Sends the copied report to the schedule's comma-separated EmailAddress list using the first
    ''' SMTP_Config row. A missing or empty configuration is only logged. Every failure while
    ''' building or sending is logged, and no exception leaves this method.
    ''' </summary>
    Private Sub SendEmail(ByVal strEmailFilePath As String)
        SmtpServer = New System.Net.Mail.SmtpClient()
        mail = New System.Net.Mail.MailMessage()
        If SMTP_Config_DT Is Nothing Then
            UpdateScheduleLog("SMTP CONFIG NOT DEFINED", "Schedule")
        ElseIf SMTP_Config_DT.Rows.Count = 0 Then
            UpdateScheduleLog("SMTP CONFIG NOT CONFIGURED", "Schedule")
        Else
            ' Credentials are set only when SMTPAuthentication is "1". Otherwise the client's
            ' default credentials apply.
            If SMTP_Config_DT.Rows(0)("SMTPAuthentication").ToString = "1" Then
                SmtpServer.Credentials = New System.Net.NetworkCredential(SMTP_Config_DT.Rows(0)("SMTPUserName").ToString, SMTP_Config_DT.Rows(0)("SMTPPassword").ToString)
            End If

            ' Port and host are converted implicitly from the row's values. A non-numeric port
            ' throws here, outside the Try, so the exception reaches MoveFile's Catch.
            SmtpServer.Port = SMTP_Config_DT.Rows(0)("SMTPPort")
            SmtpServer.Host = SMTP_Config_DT.Rows(0)("SMTPAddress")
            If SMTP_Config_DT.Rows(0)("SMTPSSL").ToString = "1" Then
                SmtpServer.EnableSsl = True
            Else
                SmtpServer.EnableSsl = False
            End If
            ' Entries are split on commas only. An empty entry, such as one from a trailing comma,
            ' makes To.Add throw, so the mail is logged as failed and not sent.
            Emailaddr = Reports_Schedule_DT.Rows(0)("EmailAddress").ToString.Split(",")
            Try
                mail.From = New System.Net.Mail.MailAddress(SMTP_Config_DT.Rows(0)("SMTPEmail"), "System Email", System.Text.Encoding.UTF8)
                For x As Integer = 0 To Emailaddr.Length - 1
                    mail.To.Add(Emailaddr(x))
                Next
                mail.Subject = Reports_Schedule_DT.Rows(0)("EmailSubject").ToString
                mail.Body = Reports_Schedule_DT.Rows(0)("EmailContent").ToString & vbCrLf & vbCrLf & SMTP_Config_DT.Rows(0)("SMTPSignature").ToString
                ' Asks the server to report failed deliveries only.
                mail.DeliveryNotificationOptions = Net.Mail.DeliveryNotificationOptions.OnFailure
                ' The attachment is added only if the file still exists, so a missing file still
                ' sends the mail, just without it.
                If System.IO.File.Exists(strEmailFilePath) Then
                    objAttachment = New System.Net.Mail.Attachment(strEmailFilePath)
                    objAttachment.Name = strEmailFile
                    mail.Attachments.Add(objAttachment)
                End If
                SmtpServer.Send(mail)
            Catch ex As Exception
                UpdateScheduleLog("Error Sending Mail" & vbCrLf & ReplaceStr1(ex.Message), "Schedule")
            Finally
                ' Disposal runs whether sending succeeds or fails, which releases the client and
                ' the attachment's file handle.
                If Not SmtpServer Is Nothing Then SmtpServer.Dispose()
                If Not mail Is Nothing Then mail.Dispose()
                If Not objAttachment Is Nothing Then objAttachment.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Deletes the named task from the task scheduler's root folder. It returns "1" when there was
    ''' no error, including when no task matched, and otherwise the exception message. The name
    ''' match is case-insensitive, and the delete uses the name exactly as given.
    ''' </summary>
    Private Function DeleteTask(ByVal strTaskName As String) As String
        Dim strRetValue As String = "0"
        Dim ts As TaskService = Nothing
        Try
            ts = New TaskService

            Dim MyTask As Microsoft.Win32.TaskScheduler.Task = (From task As Microsoft.Win32.TaskScheduler.Task In
                                            ts.RootFolder.GetTasks()
            Where task.Name.ToLower() = strTaskName.ToLower
            Select task).FirstOrDefault

            If Not MyTask Is Nothing Then
                ts.RootFolder.DeleteTask(strTaskName)
            End If
            strRetValue = "1"

        Catch ex As Exception
            strRetValue = ex.Message
        Finally
            ' The service object is disposed on every path.
            If Not ts Is Nothing Then ts.Dispose()
        End Try
        Return strRetValue
    End Function
    ''' <summary>
    ''' Builds a SQL parameter. Size is skipped for NText. Decimal parameters always get precision
    ''' 16 and scale 4, so a value such as 123.45678 is sent with 4 decimal places.
    ''' </summary>
    Function GetSqlParameter(ByVal strParameterName As String, ByVal strValue As Object, ByVal dbType As SqlDbType, ByVal size As Integer, ByVal ParaDirection As ParameterDirection) As SqlClient.SqlParameter
        Dim objSqlParameter As New SqlClient.SqlParameter
        objSqlParameter.ParameterName = strParameterName
        If dbType <> SqlDbType.NText Then objSqlParameter.Size = size
        objSqlParameter.Value = strValue
        objSqlParameter.SqlDbType = dbType
        objSqlParameter.Direction = ParaDirection
        If dbType.ToString.ToUpper = "DECIMAL" Then
            objSqlParameter.Precision = 16
            objSqlParameter.Scale = 4
        End If
        Return objSqlParameter
    End Function
    ''' <summary>
    ''' Here strReportIds holds Source_Config ids. For each source it builds the connection, removes
    ''' the DB backup from two periods ago, names a file for the current period and runs BACKUP
    ''' DATABASE. On success it may call the custom notification. For DBT schedules it then purges
    ''' rows up to strReportFilterToDateTime. A failure for one source is logged and the next source
    ''' runs.
    ''' </summary>
    Private Sub BackupDatabase()
        Dim strTable As String = ""
        Dim ss As String()
        Dim rr As String()
        UpdateScheduleLog("STARTED BACKUP DATABASE", "Schedule")
        ' Cleared first so the Dispose at the end of each pass never touches a table left over
        ' from an earlier call.
        Source_Config_DT = Nothing
        For intSourceLoop As Integer = 0 To strReportIds.Length - 1
            Try
                'Getting Source Configuration
                Source_Config_DT = GetSQLiteDataTable("SELECT * FROM Source_Config WHERE SourceId=" & strReportIds(intSourceLoop), strConfigDBName, False)
                ' An unknown source id is logged and skipped.
                If Source_Config_DT Is Nothing OrElse Source_Config_DT.Rows.Count = 0 Then
                    UpdateScheduleLog("UNABLE TO FIND SOURCE ID:- " & strReportIds(intSourceLoop), "Schedule")
                    Continue For
                End If

                ' Points strSQlConnectionString at this source's server. The backup, the purge and
                ' the notification below all use it.
                strSQlConnectionString = GetSqlconnectionString(Source_Config_DT.Rows(0)("SourceId"), False)
                'GET FILE NAME
                If Reports_Schedule_DT.Rows(0)("ReportType") = "DB" Then
                    ' Only plain DB schedules rotate old files, so DBT archive backups are never
                    ' removed here.
                    DeleteOldFile(Reports_Schedule_DT.Rows(0)("FolderPath").ToString, Source_Config_DT.Rows(0)("SourceDataBase").ToString, Reports_Schedule_DT.Rows(0)("ScheduleType").ToString)
                End If
                ' The name is folder\database_stamp.bak with a day, month or year stamp. A rerun
                ' within the same period therefore targets the same file, which is deleted first.
                If Reports_Schedule_DT.Rows(0)("ScheduleType") = "D" Or Reports_Schedule_DT.Rows(0)("ScheduleType") = "W" Then
                    strFileName = Reports_Schedule_DT.Rows(0)("FolderPath").ToString & "\" & Source_Config_DT.Rows(0)("SourceDataBase").ToString & "_" & TranslateDate(Now, "DDMMYYYY") & ".bak"
                ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "M" Then
                    strFileName = Reports_Schedule_DT.Rows(0)("FolderPath").ToString & "\" & Source_Config_DT.Rows(0)("SourceDataBase").ToString & "_" & TranslateDate(Now, "MMYYYY") & ".bak"
                ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "Y" Then
                    strFileName = Reports_Schedule_DT.Rows(0)("FolderPath").ToString & "\" & Source_Config_DT.Rows(0)("SourceDataBase").ToString & "_" & TranslateDate(Now, "YYYY") & ".bak"
                End If
                If File.Exists(strFileName) Then
                    Try
                        File.Delete(strFileName)
                    Catch ex As Exception
                        UpdateScheduleLog("BACKUP FILE DELETE: -" & ex.Message, "Schedule")
                    End Try
                End If
                ' BACKUP DATABASE runs on the SQL server, so the TO DISK path is resolved on that
                ' machine, not where this program runs.
                strQuery = "BACKUP DATABASE [" & Source_Config_DT.Rows(0)("SourceDataBase") & "] TO DISK='" & strFileName & "'"
                intLoop = UpdateSQLTabelQuery(strQuery, strSQlConnectionString, False)
                ' A result of 1 from UpdateSQLTabelQuery is treated as success. Any other result
                ' skips the notification, the wait and the purge.
                If intLoop = 1 Then
                    If Reports_Schedule_DT.Rows(0)("ReportType") = "DB" Then
                        If Not Reports_Schedule_DT.Rows(0)("CustomFunction") & "" = String.Empty Then
                            ' The two calls differ only in the message text, chosen by an "M" in
                            ' the second argument.
                            If strArguments.Length > 1 AndAlso strArguments(1).ToString.ToUpper = "M" Then
                                Dim obj As DalviTor_2_2_BTR.clsBackup_Custom = New DalviTor_2_2_BTR.clsBackup_Custom(CStr(Reports_Schedule_DT.Rows(0)("CustomFunction")), "Database Backup Completed Successfully.", strSQlConnectionString, CInt(Source_Config_DT.Rows(0)("TimeOffset")))
                            Else
                                Dim obj As DalviTor_2_2_BTR.clsBackup_Custom = New DalviTor_2_2_BTR.clsBackup_Custom(CStr(Reports_Schedule_DT.Rows(0)("CustomFunction")), "Daily Database Backup Completed Successfully.", strSQlConnectionString, CInt(Source_Config_DT.Rows(0)("TimeOffset")))
                            End If
                        End If
                    End If
                    ' Waits before checking for the file. DBT archives then wait up to three more
                    ' times for the backup file to appear.
                    Delay(15)
                    If Reports_Schedule_DT.Rows(0)("ReportType") = "DBT" Then
                        For i As Integer = 1 To 3
                            If File.Exists(strFileName) Then
                                Exit For
                            End If
                            Delay(5)
                        Next
                    End If
                    ' The purge runs only when the backup file exists, so a failed or missing
                    ' backup never deletes source data.
                    If File.Exists(strFileName) Then
                        Try
                            If Reports_Schedule_DT.Rows(0)("ReportType") = "DBT" Then
                                If Not Reports_Schedule_Details_DT Is Nothing Then Reports_Schedule_Details_DT.Dispose()
                                ' For DBT, each detail row names a table in UnitId and its
                                ' date-time column in Sub_UnitId.
                                strQuery = "SELECT * FROM Reports_Schedule_Details WHERE ScheduleId=" & Reports_Schedule_DT.Rows(0)("ScheduleId")
                                Reports_Schedule_Details_DT = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                                If Reports_Schedule_Details_DT.Rows.Count = 0 Then
                                    ' With no detail rows, every user table of the source is
                                    ' listed in name order, and its name is put in UnitId.
                                    Reports_Schedule_Details_DT = GetSQLDataTable("SELECT name as UnitId FROM sys.Tables Order By name", strSQlConnectionString, False)
                                    ' Without details every table is cut by the source's date-time column.
                                    Reports_Schedule_Details_DT.Columns.Add("Sub_UnitId", GetType(String), "'" & Source_Config_DT.Rows(0)("DateTimeCol").ToString.Replace("'", "''") & "'")

                                End If
                                ' A CustomQuery replaces the per-table deletes. Its
                                ' {ScheduleDateTime} token becomes the cut-off. A plain query runs
                                ' as it is.
                                If Source_Config_DT.Rows(0)("CustomQuery").ToString <> String.Empty Then
                                    strQuery = Source_Config_DT.Rows(0)("CustomQuery").ToString.Replace("{ScheduleDateTime}", strReportFilterToDateTime)
                                    ' For EXEC text, the first word left after removing
                                    ' EXEC/EXECUTE is the procedure name, and the first
                                    ' comma-separated value after it, with quotes stripped,
                                    ' becomes @ScheduleDateTime. For example, "EXEC PurgeOld
                                    ' '{ScheduleDateTime}'" gives the procedure PURGEOLD and the
                                    ' cut-off as its parameter. The text is upper-cased first,
                                    ' which is why the upper-case token is replaced.
                                    If Source_Config_DT.Rows(0)("CustomQuery").ToString.ToUpper.Contains("EXEC") Then
                                        ss = Source_Config_DT.Rows(0)("CustomQuery").ToString.ToUpper.Replace("EXECUTE", "").Replace("EXEC", "").Trim.Split(" ")
                                        strTable = ss(0).Trim.ToString
                                        rr = Source_Config_DT.Rows(0)("CustomQuery").ToString.ToUpper.Replace("EXECUTE", "").Replace("EXEC", "").Replace(strTable, "").Replace("{SCHEDULEDATETIME}", strReportFilterToDateTime).Trim.Split(",")
                                        Dim SqlDataList As New List(Of SqlClient.SqlParameter)
                                        SqlDataList.Add(GetSqlParameter("@ScheduleDateTime", rr(0).Replace("'", ""), SqlDbType.DateTime, 25, ParameterDirection.Input))
                                        ' The procedure's @Message output comes back in strResult
                                        ' and is logged.
                                        SqlDataList.Add(GetSqlParameter("@Message", String.Empty, SqlDbType.NVarChar, 500, ParameterDirection.Output))
                                        Dim strResult As String = String.Empty
                                        ExecuteSP(strTable, SqlDataList.ToArray, strSQlConnectionString, strResult)
                                        UpdateScheduleLog("TRUNCATE DATABASE: Stored Procedure Return Message -" & strResult, "Schedule")
                                    Else
                                        UpdateSQLTabelQuery(strQuery, strSQlConnectionString, False)
                                    End If
                                Else
                                    If Reports_Schedule_Details_DT.Rows.Count > 0 Then
                                        For i As Integer = 0 To Reports_Schedule_Details_DT.Rows.Count - 1
                                            ' Deletes every row at or before the cut-off. For a
                                            ' table Log1 with column DT this runs DELETE FROM
                                            ' [Log1] WHERE DT <= 'cut-off'.
                                            strQuery = "DELETE FROM [" & Reports_Schedule_Details_DT.Rows(i)("UnitId") & "] WHERE " & Reports_Schedule_Details_DT.Rows(i)("Sub_UnitId") & " <= '" & strReportFilterToDateTime & "'"
                                            UpdateSQLTabelQuery(strQuery, strSQlConnectionString, False)
                                        Next
                                    End If
                                End If

                                ' A non-empty CustomFunction is called with the archive message
                                ' only after the purge has run.
                                If Not Reports_Schedule_DT.Rows(0)("CustomFunction") & "" = String.Empty Then
                                    Dim obj As DalviTor_2_2_BTR.clsBackup_Custom = New DalviTor_2_2_BTR.clsBackup_Custom(CStr(Reports_Schedule_DT.Rows(0)("CustomFunction")), "Scheduled Archive Completed Successfully.", strSQlConnectionString, CInt(Source_Config_DT.Rows(0)("TimeOffset")))
                                End If
                            End If
                        Catch ex As Exception
                            UpdateScheduleLog("TRUNCATE DATABASE: -" & ex.Message, "Schedule")
                        End Try
                    End If
                End If
            Catch ex As Exception
                UpdateScheduleLog("BackupDatabase SourceId:-" & strReportIds(intSourceLoop) & " " & ex.Message, "Schedule")
            End Try
            ' Disposed at the end of each pass, so the next id starts from a fresh load.
            If Not Source_Config_DT Is Nothing Then Source_Config_DT.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Deletes only the backup stamped exactly two periods before now: two days for D and W, two
    ''' months for M, two years for Y. A daily run on the 10th removes the file from the 8th. Files
    ''' from periods skipped by missed runs stay. An unknown type leaves the stamp empty, so the
    ''' name ends in "_.bak".
    ''' </summary>
    Private Sub DeleteOldFile(ByVal strFolderPath As String, ByVal strDBFileName As String, ByVal strScheduleType As String)
        Dim strFile As String = String.Empty
        Dim strDateTime As String = String.Empty
        Try
            If strScheduleType = "D" Or strScheduleType = "W" Then
                strDateTime = TranslateDate(Convert.ToDateTime(DateAdd(DateInterval.Day, -2, Now)), "DDMMYYYY")
            ElseIf strScheduleType = "M" Then
                strDateTime = TranslateDate(Convert.ToDateTime(DateAdd(DateInterval.Month, -2, Now)), "MMYYYY")
            ElseIf strScheduleType = "Y" Then
                strDateTime = TranslateDate(Convert.ToDateTime(DateAdd(DateInterval.Year, -2, Now)), "YYYY")
            End If
            strFile = strFolderPath & "\" & strDBFileName & "_" & strDateTime & ".bak"
            If File.Exists(strFile) Then
                File.Delete(strFile)
            End If
        Catch ex As Exception
            UpdateScheduleLog("OLD BACKUP FILE DELETE: -" & ex.Message, "Schedule")
        End Try
    End Sub
    ''' <summary>
    ''' Parses the argument, loads the application setup and either the schedule or the e-signature
    ''' log row, and computes how many periods are due. It then runs each period's backup, shift
    ''' reports or plain reports, and stores the new last execution date. Errors in one period are
    ''' logged and the next period still runs.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            ' An empty argument leaves strArguments Nothing. The next index then throws into the
            ' outer Catch, and the run ends with only the log entry.
            If strArgumentsParameter <> String.Empty Then
                strArguments = strArgumentsParameter.Split(",")
            End If
            UpdateScheduleLog("Scheduler Arguements :- " & strArgumentsParameter, "Schedule")
            'Application Setup
            ApplicationSetup_DT = GetSQLiteDataTable("Select * from ApplicationSetup", strConfigDBName, False)
            'Schedule
            If strArguments(0) = "ES" Then
                ' ApplicationSetup_DT is loaded just before this and read later by MoveFile and
                ' GetESignatureData. In "ES" mode the log id is parsed as Long, and a non-numeric
                ' id throws into the outer Catch.
                GetLogSQLConnectionString()
                strArguments(1) = Long.Parse(strArguments(1).ToString).ToString
                Reports_Schedule_Details_DT = GetSQLDataTable("select * from E_Signature_Log where ESignatureLogId=" & strArguments(1).ToString, strSQlConnectionString, False)
                ' The e-signature row's ReportId may list several ids, and each is rerun.
                strReportIds = Reports_Schedule_Details_DT.Rows(0)("ReportId").ToString.Split(",")
            Else
                ' Parsing normalizes the schedule id, so "007" becomes "7", and it rejects
                ' non-numeric text before it is placed in queries.
                strArguments(0) = Long.Parse(strArguments(0)).ToString
                Reports_Schedule_DT = GetSQLiteDataTable("Select * from Reports_Schedule Where ScheduleId=" & strArguments(0), strConfigDBName, False)
                ' A missing table and an empty result both stop here. RunWorkerCompleted still
                ' fires and closes the application.
                If Reports_Schedule_DT Is Nothing Then
                    UpdateScheduleLog("UNABLE TO GET SCHEDULE DETAILS FOR ID:- " & strArgumentsParameter, "Schedule")
                    Exit Sub
                End If
                If Not Reports_Schedule_DT Is Nothing Then
                    If Reports_Schedule_DT.Rows.Count = 0 Then
                        UpdateScheduleLog("SCHEDULE DATA NOT CONFIGURED FOR ID:- " & strArgumentsParameter, "Schedule")
                        Exit Sub
                    End If
                End If
            End If
            If strArguments(0) <> "ES" Then
                ' When the license value is "NL" and the schedule was created more than 7 days
                ' ago, its scheduled task is deleted and the process ends at once without running.
                If strApplicationLicense = "NL" Then
                    If DateDiff(DateInterval.Day, Convert.ToDateTime(TranslateDate(Reports_Schedule_DT.Rows(0)("CreateDate"))), Convert.ToDateTime(TranslateDate(Now))) > 7 Then
                        DeleteTask(Reports_Schedule_DT.Rows(0)("ScheduleName"))
                        UpdateScheduleLog("SCHEDULER DELETED DUE TO UNLICENSED TIME PERIOD IS OVER! " + vbCrLf & " SCHEDULER CREATE DATE:- " & Convert.ToDateTime(TranslateDate(Reports_Schedule_DT.Rows(0)("CreateDate"))) & " DELETE DATE:- " & Convert.ToDateTime(TranslateDate(Now)), "Schedule")
                        End
                    End If
                End If
                UpdateScheduleLog("SCHEDULE LOG STARTED FOR " & Reports_Schedule_DT.Rows(0)("ScheduleName"), "Schedule")
                strReportIds = Reports_Schedule_DT.Rows(0)("ReportIds").ToString.Split(",")
                ' The base date is the last execution date, or the creation date if the schedule
                ' has never run, combined with the schedule's time of day.
                If Reports_Schedule_DT.Rows(0)("LastScheduleExecDate") & "" <> String.Empty Then
                    strLastScheduleExecDate = TranslateDate(Reports_Schedule_DT.Rows(0)("LastScheduleExecDate")) + " " + TranslateTime(Reports_Schedule_DT.Rows(0)("ScheduleDateTime"))
                Else
                    strLastScheduleExecDate = TranslateDate(Reports_Schedule_DT.Rows(0)("CreateDate")) + " " + TranslateTime(Reports_Schedule_DT.Rows(0)("ScheduleDateTime"))
                End If
                UpdateScheduleLog("GET LastScheduleExecDate:- " & strLastScheduleExecDate.ToString, "Schedule")
                ' Counts period boundaries from the base date to today. D counts days, W counts
                ' calendar weeks ("ww"), M months and Y years. A daily schedule last run on the
                ' 1st and checked on the 4th gives 3.
                If Reports_Schedule_DT.Rows(0)("ScheduleType") = "D" Then
                    intScheduleLag = DateDiff(DateInterval.Day, Convert.ToDateTime(TranslateDate(strLastScheduleExecDate)), Convert.ToDateTime(TranslateDate(Now)))
                ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "W" Then
                    intScheduleLag = DateDiff("ww", Convert.ToDateTime(TranslateDate(strLastScheduleExecDate)), Convert.ToDateTime(TranslateDate(Now)))
                ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "M" Then
                    intScheduleLag = DateDiff(DateInterval.Month, Convert.ToDateTime(TranslateDate(strLastScheduleExecDate)), Convert.ToDateTime(TranslateDate(Now)))
                ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "Y" Then
                    intScheduleLag = DateDiff(DateInterval.Year, Convert.ToDateTime(TranslateDate(strLastScheduleExecDate)), Convert.ToDateTime(TranslateDate(Now)))
                End If
                UpdateScheduleLog("TOTAL MAIN LOOP:- " & intScheduleLag.ToString, "Schedule")
                ' Backups (DB and DBT) run once per invocation and use today as their base,
                ' whatever the lag.
                If Reports_Schedule_DT.Rows(0)("ReportType").ToString.Contains("DB") Then
                    intScheduleLag = 1
                    strLastScheduleExecDate = TranslateDate(Now)
                End If
            Else
                ' An "ES" rerun is a single pass over the signed window.
                intScheduleLag = 1
                strLastScheduleExecDate = TranslateDate(Now)
            End If

            KillAcrobat()
            ' The form table must exist before GenerateReport writes to Rows(0). SMTP settings are
            ' read once for all reports.
            CreateReportFormDataTable()
            SMTP_Config_DT = GetSQLiteDataTable("Select * from SMTP_Config", strConfigDBName, False)
            ' Any second argument, whether a manual range or an "M", forces exactly one pass.
            If strArguments.Length > 1 Then
                intScheduleLag = 1
            End If
            For intLagLoop = 1 To intScheduleLag
                Try
                    If strArguments(0) <> "ES" Then
                        UpdateScheduleLog("LOOP:- " & intLagLoop.ToString, "Schedule")

                        ' A manual range replaces the computed window. A part like "date#time"
                        ' becomes "date time" before it is translated.
                        If strArguments.Length > 2 Then
                            strReportFilterFromDateTime = TranslateDateTime(strArguments(1).ToString.Replace("#", " "))
                            strReportFilterToDateTime = TranslateDateTime(strArguments(2).ToString.Replace("#", " "))
                        Else
                            ' The window starts at the base date. D adds DataDays days, W adds 7
                            ' days, and Y adds one year.
                            strReportFilterFromDateTime = TranslateDateTime(strLastScheduleExecDate)
                            If Reports_Schedule_DT.Rows(0)("ScheduleType") = "D" Then
                                strReportFilterToDateTime = TranslateDateTime(DateAdd(DateInterval.Day, Reports_Schedule_DT.Rows(0)("DataDays"), Convert.ToDateTime(strReportFilterFromDateTime)))
                            ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "W" Then
                                strReportFilterToDateTime = TranslateDateTime(DateAdd(DateInterval.Day, 7, Convert.ToDateTime(strReportFilterFromDateTime)))
                            ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "M" Then
                                ' Monthly reports cover the whole calendar month containing the
                                ' start. A start on 15 Feb 2024 gives 1 Feb 00:00:00 to 29 Feb
                                ' 23:59:59. Monthly backups use a zero-length window.
                                If Not Reports_Schedule_DT.Rows(0)("ReportType").ToString.Contains("DB") Then
                                    strReportFilterToDateTime = TranslateDateTime(strReportFilterFromDateTime)
                                    strReportFilterFromDateTime = TranslateDateTime(New Date(Convert.ToDateTime(strReportFilterToDateTime).Year, Convert.ToDateTime(strReportFilterToDateTime).Month, 1))
                                    strReportFilterToDateTime = TranslateDateTime(New Date(Convert.ToDateTime(strReportFilterToDateTime).Year, Convert.ToDateTime(strReportFilterToDateTime).Month, Date.DaysInMonth(Convert.ToDateTime(strReportFilterToDateTime).Year, Convert.ToDateTime(strReportFilterToDateTime).Month), 23, 59, 59))
                                Else
                                    strReportFilterToDateTime = TranslateDateTime(strReportFilterFromDateTime)
                                End If
                            ElseIf Reports_Schedule_DT.Rows(0)("ScheduleType") = "Y" Then
                                strReportFilterToDateTime = TranslateDateTime(DateAdd(DateInterval.Year, 1, Convert.ToDateTime(strReportFilterFromDateTime)))
                            End If
                        End If
                        UpdateScheduleLog("LOOP FROM:- " & strReportFilterFromDateTime & " TO " & strReportFilterToDateTime, "Schedule")
                        ' "DB" also matches "DBT", so both run BackupDatabase. "SH" runs one
                        ' report per shift defined in Shifts. Any other type runs one report for
                        ' the whole window.
                        If Reports_Schedule_DT.Rows(0)("ReportType").ToString.Contains("DB") Then
                            BackupDatabase()
                        ElseIf Reports_Schedule_DT.Rows(0)("ReportType").ToString.Contains("SH") Then
                            Shifts_DT = GetSQLiteDataTable("SELECT * FROM Shifts", strConfigDBName, True)
                            For intShiftLoop = 0 To Shifts_DT.Rows.Count - 1
                                ' Each shift starts on the window's start date at the shift's
                                ' FromTime. GetShiftEndDate computes its end from both times.
                                strShiftFromDateTime = TranslateDate(strReportFilterFromDateTime) & " " & Shifts_DT.Rows(intShiftLoop)("FromTime")
                                strShiftToDateTime = GetShiftEndDate(strShiftFromDateTime, Shifts_DT.Rows(intShiftLoop)("FromTime"), Shifts_DT.Rows(intShiftLoop)("ToTime"))
                                GenerateReport(strShiftFromDateTime, strShiftToDateTime, Shifts_DT.Rows(intShiftLoop))
                            Next
                        Else
                            GenerateReport(strReportFilterFromDateTime, strReportFilterToDateTime, Nothing)
                        End If
                        ' The next base is one minute past the window end, keeping only its date.
                        ' A monthly window ending 29 Feb 23:59:59 moves to 1 Mar, and a daily
                        ' window ending 2 Mar 06:00 moves to 2 Mar with the schedule's time.
                        strLastScheduleExecDate = DateAdd(DateInterval.Minute, 1, Convert.ToDateTime(strReportFilterToDateTime))
                        strLastScheduleExecDate = TranslateDateTime(strLastScheduleExecDate)
                        If Reports_Schedule_DT.Rows(0)("ReportType").ToString.Contains("DBT") Then
                            ' DBT archives store the end of that day as their base, while other
                            ' types store the schedule's time of day.
                            strLastScheduleExecDate = TranslateDate(strLastScheduleExecDate) & " 23:59:59"
                        Else
                            strLastScheduleExecDate = TranslateDate(strLastScheduleExecDate) + " " + TranslateTime(Reports_Schedule_DT.Rows(0)("ScheduleDateTime"))
                        End If

                        ' Stored only after the last pass. If that pass throws before this line,
                        ' the old date stays, and the next run computes the same lag again.
                        If intLagLoop = intScheduleLag Then
                            UpdateSQLLiteTabelQuery("Update Reports_Schedule Set LastScheduleExecDate='" & strLastScheduleExecDate & "' Where ScheduleId=" & strArguments(0), strConfigDBName, True)
                        End If
                    Else
                        ' The rerun uses the window stored with the signature, so the regenerated
                        ' report matches what was signed.
                        UpdateScheduleLog("Esign FromDateTime :- " & Reports_Schedule_Details_DT.Rows(0)("FromDateTime").ToString, "Schedule")
                        UpdateScheduleLog("Esign ToDateTime :- " & Reports_Schedule_Details_DT.Rows(0)("ToDateTime").ToString, "Schedule")
                        GenerateReport(Reports_Schedule_Details_DT.Rows(0)("FromDateTime").ToString, Reports_Schedule_Details_DT.Rows(0)("ToDateTime").ToString, Nothing)
                    End If
                Catch ex As Exception
                    ' Logs the window that failed, and the loop moves on to the next period.
                    UpdateScheduleLog("ERROR PROCESSING :- REPORT FROM:- " & strReportFilterFromDateTime & " TO " & strReportFilterToDateTime, "Schedule")
                End Try
            Next
        Catch ex As Exception
            WriteErrorLogFile("Backgroundworker_Dowork Error " & ex.Message.ToString)
            UpdateScheduleLog("Backgroundworker_Dowork Error " & ex.Message.ToString, "Schedule")
        End Try
    End Sub
    ''' <summary>
    ''' Closing the application here ends the run after every DoWork outcome, so the program never
    ''' waits for user input.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Application.Exit()
    End Sub
End Class
