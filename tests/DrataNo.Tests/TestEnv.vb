Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What DrataNo's jobs need, made the way the programs have it: the config database from
''' Database/ConfigDB.sql (its first-start rows hold the report screen rows) where DrataNo's
''' settings name it, and a report designed as TalveTor's designer stores it. Message boxes are
''' answered (Yes/OK) and their texts kept in Messages.
''' </summary>
Public Module TestEnv

    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly BaseDir As String = AppDomain.CurrentDomain.BaseDirectory
    Private tmrDialogs As Timer

    ''' <summary>
    ''' DrataNo's settings, as its App.config gives them (the test host reads no config file of
    ''' this project), and a new config database there. Returns the folder
    ''' ApplicationSetup.FilePath names for saved reports.
    ''' </summary>
    Public Function NewConfigDatabase() As String
        ' As under Application.Run: window messages and worker completions on this thread. The culture is the
        ' program's own: Mono takes it from LANG, which .ci/run sets as the README's start commands do.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        strDBPath = Path.Combine(BaseDir, "TestDatabase") & Path.DirectorySeparatorChar
        strConfigDBName = "DrataNoConfigDB.db"
        strDBPassword = "TalveTorConfig"
        intApplicationType = 0
        strCachePath = Path.Combine(BaseDir, "TestCache") & Path.DirectorySeparatorChar
        If File.Exists(strDBPath & strConfigDBName) Then File.Delete(strDBPath & strConfigDBName)
        Directory.CreateDirectory(strDBPath)
        Exec(File.ReadAllText(Path.Combine(BaseDir, "Database", "ConfigDB.sql")))
        Dim strSaveFolder As String = Path.Combine(BaseDir, "Saved_" & Guid.NewGuid().ToString("N").Substring(0, 8))
        ' Five client installations (not "NA", which would end other processes of the test host's name).
        Exec("UPDATE ApplicationSetup SET ClientInstallation=@p0, FilePath=@p1, Display_DateTime='N'", clsCryptography.Encrypt("5"), strSaveFolder)
        ' As at a program start, no e-signature record is loaded yet.
        Reports_ESignature_Log = Nothing
        Messages.Clear()
        Return strSaveFolder
    End Function

    ''' <summary>Runs SQL on the config database; returns the last inserted row id.</summary>
    Public Function Exec(ByVal strQuery As String, ParamArray objValues() As Object) As Long
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand(strQuery, objConn)
                For i As Integer = 0 To objValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & i, objValues(i))
                Next
                objCmd.ExecuteNonQuery()
            End Using
            Return objConn.LastInsertRowId
        End Using
    End Function

    ''' <summary>A data-log report: company in the page header, its name in the report header, one label in the body.</summary>
    Public Function AddReport(ByVal strName As String, ByVal strOutput As String) As Long
        Dim lngReportId = Exec("INSERT INTO Reports (ReportName,ReportAlias,ReportCode,ReportType,ReportOutPut,PaperOrientation,PageMarigns,PageSize,RHControlFlow,DSControlFlow,RFControlFlow) VALUES (@p0,@p0,'RPT-01','DL',@p1,'P','20,20,90,40','A4','V','V','V')", strName, strOutput)
        AddLabelTable(lngReportId, "PH", modStructures.Control_Type.CompanyName, "")
        AddLabelTable(lngReportId, "RH", modStructures.Control_Type.ReportName, "")
        AddLabelTable(lngReportId, "DS", modStructures.Control_Type.TextLabel, "Boiler house readings")
        Return lngReportId
    End Function

    Private Sub AddLabelTable(ByVal lngReportId As Long, ByVal strSection As String, ByVal intControlType As Integer, ByVal strText As String)
        Dim lngTable = Exec("INSERT INTO Reports_Tables (ReportId,ReportSection,TableSrNo,TableNo,TableType,TableRows,TableCols,TableTitle,TableFlowBreak,SpacingBefore,SpacingAfter,PageBreakAfter,CustomFunction,CustomFunction_Parameter,SummarySectionDisplay) VALUES (@p0,@p1,1,'T1','STD',1,1,'','0',5,5,0,'','','')", lngReportId, strSection)
        Dim lngCell = Exec("INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,RowSpan,ColumnNo,ColSpan,RowType,CellBgColor,CellBorder,CellAlignment,CellWidth,CellHeight,CellPadding) VALUES (@p0,@p1,0,0,0,0,'H','White',15,32,100,0,'2,2,2,2')", lngTable, lngReportId)
        Dim lngControl = Exec("INSERT INTO Reports_Tables_Cells_Controls (CellId,ReportId,ControlType) VALUES (@p0,@p1,@p2)", lngCell, lngReportId, intControlType)
        Exec("INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,TagConfigId,TagType,ControlText,ControlColor,ControlFonts,ControlFormat,ControlVisibility,ControlDataPosition,DataPosition_Condition,ReplaceTextCondition,ReplaceFontCondition,ReplaceColorCondition) VALUES (@p0,@p1,0,'S',@p2,'#000000','Arial, 9pt','','1',@p3,'','','','')",
             lngControl, lngReportId, strText, CInt(modStructures.ControlDataPosition.Current_Value))
    End Sub

    ''' <summary>Processes window messages (timers, workers' completions) until the condition holds.</summary>
    Public Sub PumpUntil(ByVal fnDone As Func(Of Boolean), ByVal strWhat As String, Optional ByVal intSeconds As Integer = 60)
        WatchDialogs()
        Dim dtEnd = DateTime.Now.AddSeconds(intSeconds)
        While Not fnDone()
            If DateTime.Now > dtEnd Then Throw New TimeoutException(strWhat & " | messages: " & String.Join(" / ", Messages))
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Answers every message box with Yes (OK for the others) and keeps its text.</summary>
    Public Sub WatchDialogs()
        If tmrDialogs IsNot Nothing Then Exit Sub
        tmrDialogs = New Timer With {.Interval = 50}
        AddHandler tmrDialogs.Tick, Sub()
                                        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
                                            If frmOpen.GetType.Name <> "MessageBoxForm" OrElse Not frmOpen.Visible Then Continue For
                                            Dim objText = frmOpen.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            Messages.Add(If(objText IsNot Nothing, objText.GetValue(frmOpen) & "", frmOpen.Text))
                                            frmOpen.DialogResult = DialogResult.Yes
                                        Next
                                    End Sub
        tmrDialogs.Start()
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>Closes the program's windows without the builder's Application.Exit.</summary>
    Public Sub CloseForms()
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf frmOpen Is Report_Builder Then frmOpen.Hide() Else frmOpen.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Text of a PDF (poppler's pdftotext; the program writes some paths with backslashes).</summary>
    Public Function PdfText(ByVal strPdf As String) As String
        Dim objInfo As New ProcessStartInfo("pdftotext", """" & strPdf.Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using objProcess = Process.Start(objInfo)
            Dim strText = objProcess.StandardOutput.ReadToEnd()
            objProcess.WaitForExit()
            Return strText
        End Using
    End Function

End Module
