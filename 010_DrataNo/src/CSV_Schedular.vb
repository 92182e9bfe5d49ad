Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Mode 2, started by the task scheduler with a schedule id: the CSV files in the schedule's
''' FolderPath are loaded into the data table of each source named in its ReportIds
''' (Source_Config.DataTable), and each loaded file is moved to the folder's "Done" subfolder.
''' The run is logged in the schedule log and the program ends.
''' </summary>
Public Class CSV_Schedular
    Inherits Form

    ''' <summary>
    ''' Firing 100 ms after Load lets the form finish loading before the import starts; the tick
    ''' handler disables the timer, so it runs once.
    ''' </summary>
    Friend WithEvents tmrLoad As New Timer With {.Interval = 100}

    Public Sub New()
        ShowInTaskbar = False
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub CSV_Schedular_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateScheduleLog("CSV SCHEDULE LOADED: " + TranslateDateTime(Now), "Schedule")
        tmrLoad.Enabled = True
    End Sub

    Private Sub tmrLoad_Tick(sender As Object, e As EventArgs) Handles tmrLoad.Tick
        tmrLoad.Enabled = False
        Try
            If My.Application.CommandLineArgs.Count = 0 Then
                UpdateScheduleLog("CSV SCHEDULE UNABLE TO FIND SCHEDULEID AS PARAMETER", "Schedule")
            Else
                ' Only the text before the first comma of the first argument is the schedule id,
                ' e.g. "42,7" gives 42; a non-numeric id makes CLng throw, and the catch below
                ' logs the error.
                ImportFiles(CLng(My.Application.CommandLineArgs(0).Split(","c)(0)))
            End If
        Catch ex As Exception
            UpdateScheduleLog("CSV SCHEDULE ERROR: " & ex.Message, "Schedule")
        End Try
        ' Reached after success, a missing argument or an error, so each start of the program
        ' makes exactly one run.
        Application.Exit()
    End Sub

    Private Sub ImportFiles(ByVal lngScheduleId As Long)
        Dim dtSchedule As DataTable = GetConfigDataTable("SELECT * FROM Reports_Schedule WHERE ScheduleId=@p0", lngScheduleId)
        If dtSchedule.Rows.Count = 0 Then
            UpdateScheduleLog("SCHEDULE DATA NOT CONFIGURED FOR ID:- " & lngScheduleId, "Schedule")
            Exit Sub
        End If
        Dim strFolder As String = dtSchedule.Rows(0)("FolderPath") & ""
        ' A missing folder ends the run without a log entry.
        If Not Directory.Exists(strFolder) Then Exit Sub
        ' Val reads each comma-separated id as a number, so a blank or non-numeric part becomes 0
        ' and is skipped when no source has that id.
        For Each strSourceId As String In (dtSchedule.Rows(0)("ReportIds") & "").Split(","c)
            Dim dtSource As DataTable = GetConfigDataTable("SELECT * FROM Source_Config WHERE SourceId=@p0", Val(strSourceId))
            If dtSource.Rows.Count = 0 Then Continue For
            Dim strConnection As String = GetSqlconnectionString(dtSource.Rows(0)("SourceId").ToString, False)
            ' The folder is read again for each source, so a file that one source has loaded and
            ' moved is not seen by later sources, while a file that failed is tried again with the
            ' next source.
            For Each strFile As String In Directory.GetFiles(strFolder, "*.csv")
                Try
                    Dim dtData As DataTable = CSVToDataTable(strFile, ",")
                    ' Columns are mapped by name, so each CSV header has to match a column of the
                    ' destination table.
                    Using objCopy As New SqlBulkCopy(strConnection) With {.DestinationTableName = "[" & dtSource.Rows(0)("DataTable").ToString & "]"}
                        For Each objColumn As DataColumn In dtData.Columns
                            objCopy.ColumnMappings.Add(objColumn.ColumnName, objColumn.ColumnName)
                        Next
                        objCopy.WriteToServer(dtData)
                    End Using
                    ' CreateDirectory does nothing when Done already exists, so it is safe to call
                    ' for every file.
                    Directory.CreateDirectory(Path.Combine(strFolder, "Done"))
                    File.Move(strFile, Path.Combine(strFolder, "Done", Path.GetFileName(strFile)))
                    UpdateScheduleLog("CSV LOADED: " & strFile & " ROWS:- " & dtData.Rows.Count, "Schedule")
                Catch ex As Exception
                    UpdateScheduleLog("CSV NOT LOADED: " & strFile & " " & ex.Message, "Schedule")
                End Try
            Next
        Next
    End Sub

End Class
