' Builds the DataTable behind one report table from the per-source tables in MySourceDataSet, and
' reads OPC HDA history for one source, in time chunks when the range is large. TableDataTable
' uses the tag rows in Reports_Tag_DataTable to pick a base source table by StartSourceId. It then
' widens that table in one of three ways: STD tables get single-value columns, EVT tables get
' aggregate cells computed per event row, and other types merge every source by LogDateTime. Both
' methods share class-level fields such as strQuery, MyTemp2DataTable, MyTemp3DataTable and
' MySourceDataTable, so each call overwrites what the previous one left there.
Imports System.ComponentModel
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.clsCryptography

Partial Public Class clsCreateReport_1_1

    ''' <summary>
    ''' Returns a copy of a source table, never the table held in MySourceDataSet, so added columns
    ''' and values do not change the cached source data. It returns Nothing when the display format
    ''' is "P", when the table has no tag rows, or when an error occurs before the base table is
    ''' copied.
    ''' </summary>
    Public Function TableDataTable(ByVal lngTableId As Long, ByVal strTableType As String) As DataTable
        TableDataTable = Nothing
        If ReportDisplayFormat = "P" Then
        Else
            Dim DateTimeColumnIndex As Integer = 0
            Dim EndDateTimeColumnIndex As Integer = 0
            Try
                strQuery = "TableId=" & lngTableId.ToString

                ' No tag rows for this table means there is nothing to build, and the result stays
                ' Nothing.
                If Reports_Tag_DataTable.Select(strQuery).Count = 0 Then Exit Function

                ' Distinct SourceIds of this table's tags; more than one row means the table mixes
                ' data from several sources.
                MySourceDataTable = Reports_Tag_DataTable.Select(strQuery).CopyToDataTable.DefaultView.ToTable(True, "SourceId")
                If MySourceDataTable.Rows.Count > 1 Then 'If have data from Server or Source
                    ' The first row with a positive StartSourceId chooses the base table. If no
                    ' such row exists, CopyToDataTable throws and the outer handler logs it.
                    MyTemp3DataTable = Reports_Tag_DataTable.Select(strQuery & " AND StartSourceId > 0").CopyToDataTable
                    If strTableType = "EVT" Then
                        MyTemp3DataTable = MySourceDataSet.Tables(MyTemp3DataTable.Rows(0).Item("StartSourceId").ToString).Copy

                        TableDataTable = CreateEventTable(lngTableId, MyTemp3DataTable)
                    Else
                        ' The base table is copied before columns are added to it.
                        TableDataTable = MySourceDataSet.Tables(MyTemp3DataTable.Rows(0).Item("StartSourceId").ToString).Copy
                    End If

                    If strTableType = "STD" Then
                        If Not IsNothing(MyTemp2DataTable) Then MyTemp2DataTable = Nothing
                        ' Tag rows from every source other than the base. Only the SourceId of the
                        ' first of these rows is used to read the values below.
                        MyTemp2DataTable = Reports_Tag_DataTable.Select(strQuery & " AND SourceId <>" & MyTemp3DataTable.Rows(0).Item("StartSourceId").ToString).CopyToDataTable
                        If Not IsNothing(MyTemp3DataTable) Then MyTemp3DataTable = Nothing

                        ' If that source table is not loaded, the base copy is returned without
                        ' the extra columns, and Finally still disposes the temp tables.
                        If Not MySourceDataSet.Tables.Contains(MyTemp2DataTable.Rows(0).Item("SourceId").ToString) Then Exit Function
                        MyTemp3DataTable = MySourceDataSet.Tables(MyTemp2DataTable.Rows(0).Item("SourceId").ToString).Copy
                        If Not IsNothing(MyTemp3DataTable) AndAlso MyTemp3DataTable.Rows.Count > 0 Then
                            If Not IsNothing(MyTemp2DataTable) Then
                                If MyTemp2DataTable.Rows.Count > 0 Then
                                    For indexLoop1 = 0 To MyTemp2DataTable.Rows.Count - 1
                                        ' Each tag row adds one column, named by its control type
                                        ' prefix, "_" and its ControlId. Its value is written only
                                        ' into row 0 and is taken from row 0 of the other source,
                                        ' so both tables need at least one row.
                                        TableDataTable.Columns.Add(GetControlType(MyTemp2DataTable.Rows(indexLoop1).Item("ControlType").ToString) & "_" & MyTemp2DataTable.Rows(indexLoop1).Item("ControlId").ToString)
                                        Try
                                            ' With no TagId the source column is looked up as the
                                            ' bracketed TagConfigId. Otherwise the TagId itself
                                            ' names the column.
                                            If MyTemp2DataTable.Rows(indexLoop1).Item("TagId").ToString = String.Empty Then
                                                TableDataTable.Rows(0).Item(TableDataTable.Columns.Count - 1) = MyTemp3DataTable.Rows(0).Item("[" & MyTemp2DataTable.Rows(indexLoop1).Item("TagConfigId").ToString & "]")
                                            Else
                                                TableDataTable.Rows(0).Item(TableDataTable.Columns.Count - 1) = MyTemp3DataTable.Rows(0).Item(MyTemp2DataTable.Rows(indexLoop1).Item("TagId").ToString)
                                            End If
                                        Catch ex As Exception
                                            ' If the first lookup fails, the unbracketed
                                            ' TagConfigId is tried. A second failure leaves this
                                            ' handler and goes to the outer catch.
                                            TableDataTable.Rows(0).Item(TableDataTable.Columns.Count - 1) = MyTemp3DataTable.Rows(0).Item(MyTemp2DataTable.Rows(indexLoop1).Item("TagConfigId").ToString)
                                        End Try
                                    Next

                                    ' Accepting changes leaves the filled row in the Unchanged
                                    ' state for later consumers of the table.
                                    TableDataTable.AcceptChanges()
                                End If
                            End If
                        End If
                    Else
                        If strTableType = "EVT" Then
                            ' The DateTime and EndDateTime column indexes are found before the
                            ' scan, so an aggregate column may lie on either side of them.
                            For ColNo = 0 To TableDataTable.Columns.Count - 1
                                ' Columns are recognised by the text before the first "_", which
                                ' matches the control type prefix used in column names.
                                If TableDataTable.Columns(ColNo).ToString.Split("_")(0) = GetControlType(EnumControlType.DateTime) Then
                                    DateTimeColumnIndex = ColNo
                                ElseIf TableDataTable.Columns(ColNo).ToString.Split("_")(0) = GetControlType(EnumControlType.EndDateTime) Then
                                    EndDateTimeColumnIndex = ColNo
                                End If
                            Next
                            ' Every cell of every event row is visited, but only aggregate columns
                            ' are computed.
                            For RowNo = 0 To TableDataTable.Rows.Count - 1
                                For ColNo = 0 To TableDataTable.Columns.Count - 1
                                    If strTableType = "EVT" Then
                                        If TableDataTable.Columns(ColNo).ToString.Split("_")(0) = GetControlType(EnumControlType.DateTime) Then
                                            DateTimeColumnIndex = ColNo
                                        ElseIf TableDataTable.Columns(ColNo).ToString.Split("_")(0) = GetControlType(EnumControlType.EndDateTime) Then
                                            EndDateTimeColumnIndex = ColNo
                                        End If
                                    End If

                                    If TableDataTable.Columns(ColNo).ToString.Split("_")(0) = GetControlType(EnumControlType.Aggregate) Then
                                        If Not IsNothing(MyTemp2DataTable) Then MyTemp2DataTable = Nothing
                                        If Not IsNothing(MyTemp3DataTable) Then MyTemp3DataTable = Nothing

                                        ' The tag row is found by ColumnNo equal to the column's
                                        ' position, so the configured column numbers must match
                                        ' the column order of the event table.
                                        MyTemp2DataTable = Reports_Tag_DataTable.Select("TableId=" & lngTableId.ToString & " AND ColumnNo =" & ColNo).CopyToDataTable
                                        MyTemp3DataTable = MySourceDataSet.Tables(MyTemp2DataTable.Rows(0).Item("SourceId").ToString).Copy

                                        ' Cells that already hold a value are kept. Only empty or
                                        ' blank cells are computed.
                                        If TableDataTable.Rows(RowNo)(ColNo).ToString.Trim = String.Empty Then
                                            ' Within this branch strTableType is always "EVT", so
                                            ' the batch and shift windows are not taken. The
                                            ' window is each row's own DateTime-to-EndDateTime
                                            ' span.
                                            If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" And strTableType <> "EVT" Then
                                                strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0).Item("BatchStartTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0).Item("BatchEndTime").ToString & "')"
                                            ElseIf ReportFormDataTable.Rows(0).Item("ShiftId") & "" <> String.Empty And strTableType <> "EVT" Then
                                                strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0).Item("ShiftStartTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0).Item("ShiftEndTime").ToString & "')"
                                            Else
                                                If strTableType = "EVT" Then
                                                    ' Example: a row with DateTime 08:00 and EndDateTime
                                                    ' 08:30 filters the source to LogDateTime values
                                                    ' from 08:00 to 08:30 inclusive, compared as
                                                    ' DataTable expression literals. A missing DateTime
                                                    ' or EndDateTime column leaves index 0 in use.
                                                    strQuery = "(LogDateTime >= '" & TableDataTable.Rows(RowNo)(DateTimeColumnIndex).ToString & "' AND LogDateTime <= '" & TableDataTable.Rows(RowNo)(EndDateTimeColumnIndex).ToString & "')"
                                                Else
                                                    strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0).Item("FromDateTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0).Item("ToDateTime").ToString & "')"
                                                End If
                                            End If

                                            Try
                                                ' If no source rows fall in the window,
                                                ' CopyToDataTable throws, and the cell gets 0
                                                ' through the handler below.
                                                MyTemp3DataTable = MyTemp3DataTable.Select(strQuery).CopyToDataTable
                                                TableDataTable.Rows(RowNo)(ColNo) = GetAggregateValue(MyTemp2DataTable.Rows(0).Item("ControlDataPosition"), MyTemp3DataTable, MyTemp2DataTable.Rows(0).Item("TagConfigId"), MyTemp2DataTable.Rows(0).Item("TagType").ToString, MyTemp2DataTable.Rows(0).Item("ControlFormat").ToString)
                                            Catch ex As Exception
                                                ' Any failure to filter or aggregate writes 0 rather
                                                ' than leaving the cell empty, so the cell is not
                                                ' retried in later passes.
                                                TableDataTable.Rows(RowNo)(ColNo) = 0
                                                WriteErrorLogFile("TableDataTable Add Tag Value" & vbNewLine & ex.Message)
                                            End Try
                                        End If
                                    End If
                                Next
                            Next

                            TableDataTable.AcceptChanges()
                        Else
                            Try
                                ' MyTemp3DataTable still holds the StartSourceId rows here, so
                                ' this drops the base source from the distinct source list.
                                MySourceDataTable = MySourceDataTable.Select("SourceId<>" & MyTemp3DataTable.Rows(0).Item("StartSourceId").ToString).CopyToDataTable
                                ' Keying on LogDateTime makes Merge join rows by timestamp.
                                ' Example: two sources each with a 10:00 row give one 10:00 row
                                ' holding both sets of columns, and a timestamp found in only one
                                ' source gives a row with DBNull in the other columns.
                                TableDataTable.PrimaryKey = New DataColumn() {TableDataTable.Columns("LogDateTime")}

                                For SourceDataTableIndex = 0 To MySourceDataTable.Rows.Count - 1
                                    ' The key is set on the shared dataset table itself and stays
                                    ' there after this call. Duplicate LogDateTime values make
                                    ' this throw, which leads to the fallback below.
                                    MySourceDataSet.Tables(MySourceDataTable.Rows(SourceDataTableIndex).Item("SourceId").ToString).PrimaryKey = New DataColumn() {MySourceDataSet.Tables(MySourceDataTable.Rows(SourceDataTableIndex).Item("SourceId").ToString).Columns("LogDateTime")}
                                    ' MissingSchemaAction.Add creates the incoming source's
                                    ' columns. With preserveChanges False, incoming values replace
                                    ' values in columns of the same name.
                                    TableDataTable.Merge(MySourceDataSet.Tables(MySourceDataTable.Rows(SourceDataTableIndex).Item("SourceId").ToString), False, MissingSchemaAction.Add)
                                Next
                            Catch ex As Exception
                                ' On any merge failure the result falls back to the base source
                                ' alone, discarding any partial merge.
                                TableDataTable = MySourceDataSet.Tables(MyTemp3DataTable.Rows(0).Item("StartSourceId").ToString).Copy
                                WriteErrorLogFile("TableDataTable_MultiSource" & vbNewLine & ex.Message)
                            End Try
                        End If

                    End If
                Else
                    ' With a single source the table is a plain copy, or Nothing if that source
                    ' was never loaded.
                    If MySourceDataSet.Tables.Contains(MySourceDataTable.Rows(0).Item("SourceId").ToString) Then TableDataTable = MySourceDataSet.Tables(MySourceDataTable.Rows(0).Item("SourceId").ToString).Copy
                End If

            Catch ex As Exception
                WriteErrorLogFile("TableDataTable" & vbNewLine & ex.Message)
            Finally
                ' Finally also runs on the Exit Function paths above, so the shared temp tables
                ' are released on every return.
                If Not IsNothing(MyTemp2DataTable) Then
                    MyTemp2DataTable.Dispose()
                    MyTemp2DataTable = Nothing
                End If

                If Not IsNothing(MyTemp3DataTable) Then
                    MyTemp3DataTable.Dispose()
                    MyTemp3DataTable = Nothing
                End If
            End Try
        End If
    End Function
    ''' <summary>
    ''' Reads history for the source described in row 0 of MyTempDataTable over the report's
    ''' FromDateTime to ToDateTime. When the expected sample count exceeds SplitDataLimit, the range
    ''' is read in consecutive chunks and the rows are merged. The FromDate and ToDate arguments are
    ''' overwritten in the chunked path and ignored otherwise.
    ''' </summary>
    Private Function GetSplitingData(FromDate As String, ToDate As String) As DataTable
        GetSplitingData = Nothing

        Dim ts As TimeSpan
        Dim LogDataCount As Long = 0

        Try
            If Not IsNothing(MyTemp3DataTable) Then MyTemp3DataTable = Nothing
            ' The span is taken from the report row, not from the arguments.
            ts = CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"))).Subtract(CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))))

            If ReportFormDataTable.Rows(0).Item("LogIntervalType").ToString = "M" Then
                ' intLogInterval is treated as seconds. Example: a 24-hour span of 1440 minutes at
                ' a 60-second interval gives 1440 / 1 = 1440 expected samples.
                LogDataCount = ts.TotalMinutes / (intLogInterval / 60)
            Else
                LogDataCount = ts.TotalSeconds / intLogInterval
            End If

            ' At or below the limit the whole range is read in one request.
            If LogDataCount > MyTempDataTable.Rows(0).Item("SplitDataLimit") Then
                Dim SplitDataTimes As Integer
                ' Number of chunks. Example: 1440 / 500 = 2.88, which rounds up to 3.
                SplitDataTimes = Math.Ceiling(LogDataCount / CDbl(MyTempDataTable.Rows(0).Item("SplitDataLimit")))
                FromDate = TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))

                If ReportFormDataTable.Rows(0).Item("LogIntervalType").ToString = "M" Then
                    ' Each chunk covers SplitDataLimit samples. Example: a limit of 500 at 60
                    ' seconds makes each chunk 500 minutes long, so the first chunk runs from
                    ' 00:00 to 08:20.
                    ToDate = TranslateDateTime(DateAdd(DateInterval.Minute, MyTempDataTable.Rows(0).Item("SplitDataLimit") * (intLogInterval / 60), CDate(FromDate)))
                Else
                    ToDate = TranslateDateTime(DateAdd(DateInterval.Second, MyTempDataTable.Rows(0).Item("SplitDataLimit") * intLogInterval, CDate(FromDate)))
                End If

                ' Continuing the example, the chunks run 00:00–08:20, 08:21–16:41 and 16:42–01:02.
                ' The last end is requested as computed and is not cut back to the report's
                ' ToDateTime.
                For SplitTimeindex = 0 To SplitDataTimes - 1
                    If SplitTimeindex > 0 Then
                        If ReportFormDataTable.Rows(0).Item("LogIntervalType").ToString = "M" Then
                            ' Starting one minute (or one second) after the previous end keeps a
                            ' boundary sample from being read twice.
                            FromDate = TranslateDateTime(DateAdd(DateInterval.Minute, 1, CDate(ToDate)))
                            ToDate = TranslateDateTime(DateAdd(DateInterval.Minute, MyTempDataTable.Rows(0).Item("SplitDataLimit") * (intLogInterval / 60), CDate(FromDate)))
                        Else
                            FromDate = TranslateDateTime(DateAdd(DateInterval.Second, 1, CDate(ToDate)))
                            ToDate = TranslateDateTime(DateAdd(DateInterval.Second, MyTempDataTable.Rows(0).Item("SplitDataLimit") * intLogInterval, CDate(FromDate)))
                        End If
                    End If

                    ' A fresh connection is made per chunk, because the server object is disposed
                    ' and cleared at the end of each pass.
                    If ObjOPCHDAServer Is Nothing Then ObjOPCHDAServer = clsHDA.ConnectOPCServer(MyTempDataTable.Rows(0).Item("SourceServer"), True)

                    If ObjOPCHDAServer.IsConnected = False Then
                        ' A failed connection ends the call and returns whatever chunks were
                        ' merged so far, or Nothing.
                        Exit Function
                    ElseIf ObjOPCHDAServer.IsConnected = True Then
                        MyTemp3DataTable = clsHDA.ReadTagValue(MyTempDataTable, FromDate, ToDate, intLogInterval, ObjOPCHDAServer, objBackGroundWorker, String.Empty, False, String.Empty, OutEx)
                        If OutEx IsNot Nothing Then
                            ' A log entry is written for every read, with the error text or an
                            ' empty message. It records the whole report range, not the chunk's
                            ' range.
                            WriteErrorLogFileXml("Source Data", "OPC HDA", "Get Source DataTable", Encrypt(MyTempDataTable.Rows(0).Item("SourceServer").ToString), Encrypt(strQuery), TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "," & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")), OutEx.Message)
                            OutEx = Nothing
                        Else
                            WriteErrorLogFileXml("Source Data", "OPC HDA", "Get Source DataTable", Encrypt(MyTempDataTable.Rows(0).Item("SourceServer").ToString), Encrypt(strQuery), TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "," & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")), String.Empty)
                        End If
                    End If

                    ' The first non-empty chunk is copied as the result and later chunks are
                    ' merged into it. Empty chunks are skipped.
                    If Not IsNothing(MyTemp3DataTable) AndAlso MyTemp3DataTable.Rows.Count > 0 Then
                        If Not IsNothing(GetSplitingData) Then
                            GetSplitingData.Merge(MyTemp3DataTable)
                        Else
                            GetSplitingData = MyTemp3DataTable.Copy
                        End If
                        MyTemp3DataTable = Nothing
                    End If

                    clsHDA.DisconnectOPCServer(ObjOPCHDAServer)
                    If ObjOPCHDAServer IsNot Nothing Then
                        ObjOPCHDAServer.Dispose()
                        ObjOPCHDAServer = Nothing
                    End If

                    ' An optional pause between chunk requests, taken from the source's
                    ' SplitDataDelay setting.
                    If MyTempDataTable.Rows(0).Item("SplitDataDelay") > 0 Then Delay(MyTempDataTable.Rows(0).Item("SplitDataDelay"))
                Next
            Else
                ' The single-request path uses ObjOPCHDAServer as it stands and neither connects
                ' nor disconnects it here.
                GetSplitingData = clsHDA.ReadTagValue(MyTempDataTable, TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")), TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")), intLogInterval, ObjOPCHDAServer, objBackGroundWorker, String.Empty, False, String.Empty, OutEx)
                If OutEx IsNot Nothing Then
                    WriteErrorLogFileXml("Source Data", "OPC HDA", "Get Source DataTable", Encrypt(MyTempDataTable.Rows(0).Item("SourceServer").ToString), Encrypt(strQuery), TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "," & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")), OutEx.Message)
                    OutEx = Nothing
                Else
                    WriteErrorLogFileXml("Source Data", "OPC HDA", "Get Source DataTable", Encrypt(MyTempDataTable.Rows(0).Item("SourceServer").ToString), Encrypt(strQuery), TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "," & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")), String.Empty)
                End If
            End If
        Catch ex As Exception
            ' On an exception the chunks merged before the failure are returned.
            WriteErrorLogFile("GetSplitingData" & vbNewLine & ex.Message)
        End Try
    End Function
End Class
