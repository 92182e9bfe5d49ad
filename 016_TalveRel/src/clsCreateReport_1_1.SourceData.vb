Imports System.ComponentModel
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class clsCreateReport_1_1

    ''' <summary>
    ''' Control types of event-table columns, as Control_Type values: the event start and end times and the tag
    ''' value computed over the event's window.
    ''' </summary>
    Private Enum EnumControlType As Integer
        DateTime = Control_Type.EventStartTime
        ''' <summary>
        ''' CreateEventTable compares column-name prefixes with this member's control type to find
        ''' the columns that take their value from the closing event row.
        ''' </summary>
        EndDateTime = Control_Type.EventEndTime
        Aggregate = Control_Type.ReportTag
    End Enum

    ''' <summary>
    ''' Reads the data of every source the report's tags name (Reports_Tag_DataTable) for the report period into
    ''' MySourceDataSet, one table per source named by its SourceId. A source that gives no data adds no table;
    ''' its error is appended to strSourceError.
    ''' </summary>
    Private Sub CollectSourceData(ByRef strSourceError As String)
        ' The DataSet is replaced on every call, so tables from an earlier report are dropped.
        ' Even the early exit below leaves an empty set rather than the old one.
        MySourceDataSet = New DataSet
        ' Nothing is collected for display format "P" or when the report has no tag rows.
        If ReportDisplayFormat = "P" OrElse Reports_Tag_DataTable Is Nothing OrElse Reports_Tag_DataTable.Rows.Count = 0 Then Exit Sub

        ' Batch times are used only for report type "BH" with a non-empty BatchStartTime;
        ' otherwise shift times if ShiftId is set, else FromDateTime and ToDateTime. No TimeOffSet
        ' is applied here. The PCS7 query builders compute their own offset window from
        ' ReportFormDataTable.
        If ReportFormDataTable.Rows(0)("ReportType").ToString = "BH" AndAlso ReportFormDataTable.Rows(0)("BatchStartTime").ToString <> String.Empty Then
            strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime"))
            strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime"))
        ElseIf ReportFormDataTable.Rows(0)("ShiftId").ToString <> String.Empty Then
            strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime"))
            strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime"))
        Else
            strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime"))
            strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime"))
        End If

        ' Taking distinct SourceIds means each source is read once, however many tags share it.
        MyDistinctSourceDataTable = Reports_Tag_DataTable.DefaultView.ToTable(True, "SourceId")
        For intSourceTableLoop = 0 To MyDistinctSourceDataTable.Rows.Count - 1
            Dim strSourceId As String = MyDistinctSourceDataTable.Rows(intSourceTableLoop)("SourceId").ToString
            ' Rows with an empty SourceId are skipped, and so is a source whose table was already
            ' added.
            If strSourceId = String.Empty OrElse MySourceDataSet.Tables.Contains(strSourceId) Then Continue For
            Try
                ' MyTempDataTable is the shared field that GetSourceRawDataTable and the query
                ' builders read the source's settings from, mostly from row 0. It must hold this
                ' source's tag rows before that call.
                MyTempDataTable = Reports_Tag_DataTable.Select("SourceId=" & strSourceId).CopyToDataTable
                strProgress = "COLLECTING DATA: " & MyTempDataTable.Rows(0)("SourceType").ToString
                UpdateProgressBar(-1, 100, objBackGroundWorker)
                ' strSourceError is passed ByRef, so connection failures and read errors from the
                ' call are added to the caller's text.
                Dim MySourceTable As DataTable = GetSourceRawDataTable(MyTempDataTable.Rows(0)("SourceType").ToString, strFromDateTime, strToDateTime, strSourceError)
                If Not MySourceTable Is Nothing Then
                    ' A DataTable can belong to only one DataSet, and Tables.Add throws for a
                    ' table already in another, so such a table is copied first.
                    If Not MySourceTable.DataSet Is Nothing Then MySourceTable = MySourceTable.Copy
                    ' The table is named after its SourceId so later steps can look it up by that
                    ' name.
                    MySourceTable.TableName = strSourceId
                    MySourceDataSet.Tables.Add(MySourceTable)
                End If
            Catch ex As Exception
                ' A failing source only adds its message and a log entry; the loop goes on with
                ' the next source.
                strSourceError &= ex.Message & vbNewLine
                WriteErrorLogFile("CollectSourceData:- SourceId " & strSourceId & vbNewLine & ex.Message)
            End Try
        Next
        MySourceDataSet.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Reads the tags of one source (the tag rows in MyTempDataTable) between two times: SQL sources through the
    ''' query the source's table type calls for (custom query, column table, WinCC or PCS7), historians through
    ''' clsOPCHDA, clsOPCDA and clsPROFICY_HISTORIAN_API. The result has a LogDateTime column and one column per tag.
    ''' </summary>
    Private Function GetSourceRawDataTable(ByVal strSourceType As String, ByVal strFrom As String, ByVal strTo As String, ByRef strSourceError As String) As DataTable
        Dim MyDataTable As DataTable = Nothing
        ' OutEx is a shared field; clearing it keeps an error left from an earlier call from being
        ' reported again.
        OutEx = Nothing
        Try
            ' The type is matched in upper case. A type with no Case here returns Nothing and
            ' records no error.
            Select Case strSourceType.ToUpper
                Case "SQL"
                    strSQLConnectionString = GetSqlconnectionString(MyTempDataTable.Rows(0)("SourceId").ToString, False, OutEx)
                    ' A custom query, with SQLWhereCaluse appended, takes precedence over the
                    ' table type. Then "WCC" and "PCS" get their own builders, and any other type
                    ' gets the column-table query sorted by LogDateTime. strFrom and strTo are
                    ' passed to none of these builders.
                    If MyTempDataTable.Rows(0)("CustomQuery").ToString <> String.Empty Then
                        strQuery = CustomQuery(MyTempDataTable.Rows(0)("CustomQuery").ToString) & SQLWhereCaluse()
                    ElseIf MyTempDataTable.Rows(0)("TableType").ToString = "WCC" Then
                        strQuery = WinCCTableSQlQuery()
                    ElseIf MyTempDataTable.Rows(0)("TableType").ToString = "PCS" Then
                        strQuery = PCS7TableSQlQuery()
                    Else
                        strQuery = ColumnTableSQlQuery() & " ORDER BY LogDateTime"
                    End If
                    MyDataTable = GetSQLDataTable(strQuery, strSQLConnectionString, False, OutEx)
                    ' Only WinCC results are reshaped. TimeStamp, ValueID and, when present,
                    ' RealValue are renamed to the LogDateTime, TagId and TagValue names that
                    ' Pivot is then given.
                    If MyDataTable IsNot Nothing AndAlso MyTempDataTable.Rows(0)("TableType").ToString = "WCC" Then
                        MyDataTable.Columns("TimeStamp").ColumnName = "LogDateTime"
                        If MyDataTable.Columns.Contains("RealValue") Then MyDataTable.Columns("RealValue").ColumnName = "TagValue"
                        MyDataTable.Columns("ValueID").ColumnName = "TagId"
                        MyDataTable = New Pivot(MyDataTable, objBackGroundWorker, 0).PivotData("LogDateTime", "TagValue", "TagId")
                    End If

                Case "OPC HDA"
                    clsHDA = New clsOPCHDA
                    ObjOPCHDAServer = clsHDA.ConnectOPCServer(MyTempDataTable.Rows(0)("SourceServer").ToString, False)
                    ' A failed connection is reported in strSourceError and returns Nothing at
                    ' once, before the OutEx handling at the end.
                    If ObjOPCHDAServer Is Nothing Then
                        strSourceError &= "OPC HDA server not connected: " & MyTempDataTable.Rows(0)("SourceServer").ToString & vbNewLine
                        Return Nothing
                    End If
                    MyDataTable = clsHDA.ReadTagValue(MyTempDataTable, strFrom, strTo, intLogInterval, ObjOPCHDAServer, objBackGroundWorker, String.Empty, False, String.Empty, OutEx)
                    ' The server object is released after the read, so every call opens a new
                    ' connection.
                    clsHDA.DisconnectOPCServer(ObjOPCHDAServer)
                    ObjOPCHDAServer = Nothing

                Case "OPC DA"
                    clsDA = New clsOPCDA
                    ObjOPCDAServer = clsDA.ConnectOPCServer(MyTempDataTable.Rows(0)("SourceServer").ToString, MyTempDataTable.Rows(0)("SourcePort").ToString, False)
                    If ObjOPCDAServer Is Nothing Then
                        strSourceError &= "OPC DA server not connected: " & MyTempDataTable.Rows(0)("SourceServer").ToString & vbNewLine
                        Return Nothing
                    End If
                    ' The OPC DA read takes only the tag rows and the server, with no time range,
                    ' and its result is pivoted on TagConfigId.
                    MyDataTable = New Pivot(clsDA.ReadTagValue(MyTempDataTable, ObjOPCDAServer), objBackGroundWorker, 0).PivotData("LogDateTime", "TagValue", "TagConfigId")
                    clsDA.DisconnectOPCServer(ObjOPCDAServer)
                    ObjOPCDAServer = Nothing

                Case "PROFICY HISTORIAN"
                    clsPROFICY_HISTORIAN = New clsPROFICY_HISTORIAN_API
                    ihuHandel = clsPROFICY_HISTORIAN.ConnectPROFICY_HISTORIANServer(MyTempDataTable.Rows(0)("SourceServer").ToString, MyTempDataTable.Rows(0)("SourceUserName").ToString, MyTempDataTable.Rows(0)("SourcePassword").ToString, False, OutEx)
                    ' A handle of zero or below is treated as a failed connection.
                    If ihuHandel <= 0 Then
                        strSourceError &= "Proficy Historian not connected: " & MyTempDataTable.Rows(0)("SourceServer").ToString & vbNewLine
                        Return Nothing
                    End If
                    MyDataTable = clsPROFICY_HISTORIAN.ReadTagValue(MyTempDataTable, strFrom, strTo, intLogInterval, ihuHandel, String.Empty, objBackGroundWorker, False, OutEx)
                    clsPROFICY_HISTORIAN.DisConnectPROFICY_HISTORIANServer(MyTempDataTable.Rows(0)("SourceServer").ToString, False)
                    ' Unlike the OPC DA branch, the pivot is skipped when the read returned
                    ' Nothing.
                    If MyDataTable IsNot Nothing Then MyDataTable = New Pivot(MyDataTable, objBackGroundWorker, 0).PivotData("LogDateTime", "TagValue", "TagConfigId")
            End Select
        Catch ex As Exception
            OutEx = ex
        End Try
        ' Errors reported by the helpers through OutEx and errors caught above end up here. They
        ' are appended and logged once, then OutEx is cleared. MyDataTable is still returned,
        ' possibly Nothing.
        If Not OutEx Is Nothing Then
            strSourceError &= OutEx.Message & vbNewLine
            WriteErrorLogFile("GetSourceRawDataTable:- " & strSourceType & vbNewLine & OutEx.Message)
            OutEx = Nothing
        End If
        Return MyDataTable
    End Function

    ''' <summary>
    ''' Draws the tables of MyReports_Tables (one report section) one below the other, or into objHorizontalTable
    ''' side by side when one is given. As the older clsCreateReport.ReportSectionTables, with the data of each table
    ''' taken from the collected source data.
    ''' </summary>
    Private Sub ReportSectionTables(ByVal ReportId As Integer, ByVal PdfWriter As PdfWriter, ByVal objHorizontalTable As PdfPTable)
        For intSourceTableLoop As Integer = 0 To MyReports_Tables.Rows.Count - 1
            strProgressSection = "PROCESSING DATA FOR:  - " & strReportSection
            UpdateProgressBar(-1, 100, objBackGroundWorker)
            ' Cancellation is checked once per table, so a table that is being drawn is finished
            ' first.
            If Not objBackGroundWorker Is Nothing AndAlso objBackGroundWorker.CancellationPending = True Then Exit Sub
            ' In section "DS" with BatchEvents set, only tables listed there are drawn. Wrapping
            ' both sides in commas makes the match whole-id: "3,7" becomes ",3,7,", which contains
            ' ",7," but not ",13,".
            If strReportSection = "DS" And Not ReportFormDataTable.Rows(0)("BatchEvents").ToString = String.Empty Then
                strTempString = ReportFormDataTable.Rows(0)("BatchEvents").ToString
                If ("," & strTempString & ",").Contains("," & MyReports_Tables.Rows(intSourceTableLoop)("TableId") & ",") = False Then Continue For
            End If
            ' In section "DS", when not in format "P", a graph filter option keeps DAT and SUT
            ' tables only if it contains "D" and STD tables only if it contains "G". Other table
            ' types are always drawn.
            If ReportFormDataTable.Rows(0)("GraphFilterOption") & "" <> String.Empty And ReportDisplayFormat <> "P" And strReportSection = "DS" Then
                If (MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "DAT" Or MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "SUT") And ReportFormDataTable.Rows(0)("GraphFilterOption").ToString.Contains("D") = False Then
                    Continue For
                ElseIf MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "STD" And ReportFormDataTable.Rows(0)("GraphFilterOption").ToString.Contains("G") = False Then
                    Continue For
                End If
            End If

            MyTableDataTable = TableDataTable(CLng(MyReports_Tables.Rows(intSourceTableLoop)("TableId")), MyReports_Tables.Rows(intSourceTableLoop)("TableType").ToString)
            objItextSharp = New clsiTextSharpClass(ReportId, strReportSection, PdfWriter, pdfDoc, ReportDisplayFormat, objBackGroundWorker, MyTableDataTable, Nothing)
            ' clsiTextSharpClass counts all the section's tables as Reports_Tables_DT holds them; a horizontal group
            ' is only some of them, so its table is found there by TableId.
            Dim intTableIndex As Integer = intSourceTableLoop
            If Not objHorizontalTable Is Nothing Then intTableIndex = Reports_Tables_DT.Select("ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'").ToList().FindIndex(Function(r) r("TableId").Equals(MyReports_Tables.Rows(intSourceTableLoop)("TableId")))
            ' SPT and DPT tables are written by clsiTextSharpClass itself. Other types return a
            ' table that gets its spacing here and is placed by IndentTable, either in the
            ' document or in the horizontal row.
            If MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "SPT" Then
                objItextSharp.CreateTable_Split(intTableIndex, MyTableDataTable, objHorizontalTable)
            ElseIf MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "DPT" Then
                objItextSharp.CreateTable_DatePivot(intTableIndex, MyTableDataTable, objHorizontalTable)
            Else
                objTable = objItextSharp.CreateTable(intTableIndex, MyTableDataTable)
                If Not objTable Is Nothing Then
                    objTable.SpacingAfter = CSng(Val(MyReports_Tables.Rows(intSourceTableLoop)("SpacingAfter").ToString))
                    objTable.SpacingBefore = CSng(Val(MyReports_Tables.Rows(intSourceTableLoop)("SpacingBefore").ToString))
                    IndentTable(pdfDoc, objTable, objHorizontalTable)
                End If
            End If
            ' Page breaks are honoured only outside a horizontal group, whose tables share one
            ' row.
            If objHorizontalTable Is Nothing AndAlso Val(MyReports_Tables.Rows(intSourceTableLoop)("PageBreakAfter").ToString) = 1 Then pdfDoc.NewPage()
            blnDataLoop = True
        Next
        ' The horizontal row is added to the document once, after all its tables have been placed
        ' in it.
        If Not objHorizontalTable Is Nothing Then pdfDoc.Add(objHorizontalTable)
    End Sub

    ''' <summary>
    ''' Lays the tables listed in objDataTable (TableId, CellWidth) side by side in one borderless row, as the
    ''' older clsCreateReport.HorizontalTable.
    ''' </summary>
    Private Sub HorizontalTable(ByVal objDataTable As DataTable, ByVal ReportId As Integer, ByVal PdfWriter As PdfWriter)
        Dim strTableIds As String = String.Empty
        ' The row has one column per listed table, and its width is the page width less 80.
        objHorizontalTable = New PdfPTable(objDataTable.Rows.Count)
        objHorizontalTable.TotalWidth = pdfDoc.PageSize.Width - 80
        ReDim dblTableWidth(objDataTable.Rows.Count - 1)
        dblTotalWidth = 0
        For indexLoop = 0 To objDataTable.Rows.Count - 1
            If Not strTableIds = String.Empty Then strTableIds &= ","
            ' Ids are quoted for the IN list, so tables 3 and 7 give "'3','7'".
            strTableIds &= "'" & objDataTable.Rows(indexLoop)("TableId") & "'"
            dblTableWidth(indexLoop) = CSng(Val(objDataTable.Rows(indexLoop)("CellWidth").ToString))
            dblTotalWidth += dblTableWidth(indexLoop)
        Next
        ' The CellWidth values are used both as the row's width percentage and as relative column
        ' widths. Widths of 40 and 50 give a row 90% wide, split in the ratio 4:5.
        objHorizontalTable.WidthPercentage = dblTotalWidth
        objHorizontalTable.SetWidths(dblTableWidth)
        objHorizontalTable.HorizontalAlignment = Rectangle.ALIGN_LEFT
        objHorizontalTable.DefaultCell.Border = Rectangle.NO_BORDER
        ' The shared MyReports_Tables now holds only this group's tables, ordered by TableSrNo,
        ' before ReportSectionTables walks them.
        MyReports_Tables = Reports_Tables_DT.Select("ReportId=" & ReportId & " And ReportSection='" & strReportSection & "' AND TableId in (" & strTableIds & ")", "TableSrNo").CopyToDataTable
        ReportSectionTables(ReportId, PdfWriter, objHorizontalTable)
    End Sub

    ''' <summary>
    ''' Turns the event rows of a source (Active=1 starts an event, Active=0 with the same EventAssociationID ends it)
    ''' into the rows of an EVT table: one column per configured column (named ControlType_ControlId from the row-1
    ''' cells), filled from the tag column each column's tag names. As the older clsCreateReport.CreateEventTable,
    ''' for the table with this TableId.
    ''' </summary>
    Private Function CreateEventTable(ByVal lngTableId As Long, ByVal TableDataTable As DataTable) As DataTable
        Dim EventDataTable As New DataTable, ColDT As DataTable, ActiveDT As DataTable, ColumnDT As DataTable = Nothing
        Dim drEvent As DataRow, intTableCols As Integer
        Try
            ' Empty input returns an empty table with no columns.
            If TableDataTable Is Nothing OrElse TableDataTable.Rows.Count = 0 Then Return EventDataTable
            ' TableCols limits the column scan. A TableId that is missing from Reports_Tables_DT
            ' makes the index throw, and the Catch then returns the empty table.
            intTableCols = CInt(Reports_Tables_DT.Select("TableId=" & lngTableId)(0)("TableCols"))
            strQuery = "SELECT RTC.ColumnNo,RTC.RowNo,RTCC.ControlId,RTCC.ControlType,RCCT.TagConfigId,TC.TagName FROM Reports_Tables_Cells_Controls_Tags RCCT 
                            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RCCT.ControlId=RTCC.ControlId
                            INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                            LEFT JOIN Tag_Configuration TC ON TC.TagConfigId=RCCT.TagConfigId
                            WHERE RTC.TableId=" & lngTableId
            ColDT = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Without configured cells the result has no columns.
            If ColDT Is Nothing OrElse ColDT.Rows.Count = 0 Then Return EventDataTable
            ' Columns are named from the row-1 cells, as ControlType_ControlId. A column number
            ' with no row-1 cell adds no column, and a name that appears twice is added once.
            For intCol = 0 To intTableCols - 1
                Dim drCol() As DataRow = ColDT.Select("RowNo=1 And ColumnNo=" & intCol)
                If drCol.Length = 0 Then Continue For
                strTempString = GetControlType(drCol(0)("ControlType")) & "_" & drCol(0)("ControlId")
                If Not EventDataTable.Columns.Contains(strTempString) Then EventDataTable.Columns.Add(strTempString)
            Next
            ' Each Active=1 row produces one event row.
            Dim drActive() As DataRow = TableDataTable.Select("Active=1")
            If drActive.Length = 0 Then Return EventDataTable
            ActiveDT = drActive.CopyToDataTable
            For intRow = 0 To ActiveDT.Rows.Count - 1
                drEvent = EventDataTable.NewRow
                ' The loop stops at whichever is smaller, TableCols or the number of columns
                ' created, so it never indexes past EventDataTable.
                For intCol = 0 To Math.Min(intTableCols, EventDataTable.Columns.Count) - 1
                    ' A column's tag is the first tag row of that ColumnNo with a non-empty
                    ' TagName, from any row of the cell grid. A column without one stays empty.
                    Dim drTag() As DataRow = ColDT.Select("TagName<>'' AND ColumnNo=" & intCol)
                    If drTag.Length = 0 Then Continue For
                    ' End-time columns read from the closing rows with the same
                    ' EventAssociationID, sorted descending on the tag's column. Of closing values
                    ' 10:05 and 10:09, the 10:09 one is used.
                    If EventDataTable.Columns(intCol).ColumnName.Split("_")(0) = GetControlType(EnumControlType.EndDateTime) Then
                        Dim drEnd() As DataRow = TableDataTable.Select("Active=0 AND EventAssociationID='" & ActiveDT.Rows(intRow)("EventAssociationID").ToString & "'", drTag(0)("TagName").ToString & " DESC")
                        ' Without a closing row the cell stays empty.
                        If drEnd.Length > 0 Then drEvent(intCol) = drEnd(0)(drTag(0)("TagName").ToString)
                    Else
                        ' All other columns take the tag's value from the starting row.
                        drEvent(intCol) = ActiveDT.Rows(intRow)(drTag(0)("TagName").ToString)
                    End If
                Next
                EventDataTable.Rows.Add(drEvent)
            Next
            EventDataTable.AcceptChanges()
        Catch ex As Exception
            ' Any error is logged, and the rows built up to that point are still returned.
            WriteErrorLogFile("CreateEventTable:- " & ex.Message)
        End Try
        Return EventDataTable
    End Function

End Class
