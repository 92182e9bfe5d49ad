' Builds the data behind one report table. It gathers the tag ids that a table's formula
' conditions and control text refer to, computes aggregate values over logged source rows, and
' assembles the table's DataTable from one or more source tables in MySourceDataSet.
' TableDataTable_BAK finds the table's sources in Reports_Tag_DataTable and copies the start
' source. It then either merges first-row tag values from a second source (STD) or fills aggregate
' cells by filtering source rows by a time window and passing them to GetAggregateValue. The
' methods work through non-local fields such as strQuery, MyTempDataTable, MyTemp2DataTable and
' MyTemp3DataTable, so each call overwrites them, and report settings are read from the first row
' of ReportFormDataTable.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DalviTor_2_2_Functions

Partial Public Class clsCreateReport_1_1

#Region "Variable Declaration"

#End Region

#Region "Formula Tag Ids"
    ''' <summary>
    ''' Returns a comma-separated list of tag ids used by the table's controls, or Nothing. Ids from
    ''' condition formulas are deduplicated, then ids in braces inside control text are appended.
    ''' </summary>
    Private Function FormulaTagIds(ByVal lngTableId As Long) As String
        ' The "IS NOT NULL Or trim(...) <> ''" test also lets through conditions that are non-null
        ' but blank, so the loop below checks each column again for non-empty text.
        strQuery = "Select ReplaceColorCondition,ReplaceFontCondition,ReplaceTextCondition From            " & vbCrLf &
            "            Reports_Tables_Cells_Controls_Tags RTCCT " & vbCrLf &
            "            Inner Join Reports_Tables_Cells_Controls RTCC On RTCC.ControlId=RTCCT.ControlId" & vbCrLf &
            "            Inner Join Reports_Tables_Cells RTC On RTC.CellId=RTCC.CellId" & vbCrLf &
            "            Where RTC.TableId=" & lngTableId & vbCrLf &
            "            And ((ReplaceColorCondition IS NOT NULL Or trim(ReplaceColorCondition) <> '')" & vbCrLf &
            "            Or (ReplaceFontCondition IS NOT NULL Or trim(ReplaceFontCondition) <> '')" & vbCrLf &
            "            Or (ReplaceTextCondition IS NOT NULL Or trim(ReplaceTextCondition) <> ''))"
        ' Sub_UnitId takes precedence over UnitId, and rows with a null UnitId always match. When
        ' neither is set, no unit filter is added. Single quotes are doubled so the value stays
        ' one SQL literal.
        If ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty And ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "' Or UnitId is null)"
        ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
            strQuery = strQuery & " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "' Or UnitId is null)"
        End If
        MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        ' Reset because strFloatTagIds is a shared field that may still hold ids from an earlier
        ' call.
        strFloatTagIds = String.Empty
        If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
            For indexLoop1 = 0 To MyTempDataTable.Rows.Count - 1
                Try
                    If (MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition") & "" <> String.Empty) _
                        Or (MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition") & "" <> String.Empty) _
                        Or (MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition") & "" <> String.Empty) Then
                        strStringArray = Nothing
                        ' Only the first condition containing '~' is parsed, checked in the order
                        ' color, font, text. A row where none contains '~' leaves strStringArray
                        ' as Nothing and is skipped.
                        If (MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition") & "").ToString.Contains("~") Then
                            strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition").Split("|")
                        ElseIf (MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition") & "").ToString.Contains("~") Then
                            strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition").Split("|")
                        ElseIf (MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition") & "").ToString.Contains("~") Then
                            strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition").Split("|")
                        End If
                        If strStringArray Is Nothing Then Continue For
                        ' Each '|' segment is one formula definition, and each can contribute one
                        ' id.
                        For intLoop2 = 0 To strStringArray.Length - 1
                            ' A leading empty segment stops the scan of this whole row, not only
                            ' of that segment.
                            If strStringArray(0) = String.Empty Or strStringArray(0) = Nothing Then Exit For
                            strFormulaArray = strStringArray(intLoop2).Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                            ' Only the seventh '^' field is used, and the tag id is the part after
                            ' its first '~'. For example, a field of "A~101" adds 101. Empty
                            ' fields are removed, as ExecuteFormula reads them (a blank value is
                            ' stored as {EMPTY}). A segment that is too short or has no '~' in
                            ' that field is skipped.
                            If strFormulaArray.Length < 7 Then Continue For
                            strFormulaArray = strFormulaArray(6).Split("~")
                            If strFormulaArray.Length < 2 Then Continue For
                            ' Commas are wrapped around both sides so whole ids are compared. For
                            ' example, with "101,12" already gathered, ",101,12," contains ",12,"
                            ' and 12 is not added again, while 1 would still be added.
                            If Not ("," & strFloatTagIds & ",").Contains("," & strFormulaArray(1) & ",") Then
                                If strFloatTagIds <> String.Empty Then strFloatTagIds = strFloatTagIds & ","
                                strFloatTagIds = strFloatTagIds & strFormulaArray(1)
                            End If
                        Next
                    End If
                Catch ex As Exception
                    WriteErrorLogFile("FormulaTagIds" & vbCrLf & ex.Message)
                End Try
            Next
        End If
        ' Second pass: control text that is not empty, with the same unit filter as the first
        ' query.
        strQuery = "Select ControlText From Reports_Tables_Cells_Controls_Tags RTCCT
                    Inner Join Reports_Tables_Cells_Controls RTCC On RTCCT.ControlId=RTCC.ControlId
                    Inner Join Reports_Tables_Cells RTC On RTC.CellId=RTCC.CellId
                    Where RTC.TableId=" & lngTableId & " AND ControlText <> '' "
        If ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty And ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "' OR UnitId IS NULL )"
        ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
            strQuery = strQuery & " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "' OR UnitId IS NULL)"
        End If
        MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        ' When no control text matches, the ids gathered from the conditions are returned, or
        ' Nothing, not an empty string, when there are none.
        If (MyTempDataTable Is Nothing) OrElse (MyTempDataTable.Rows.Count = 0) Then Return If(strFloatTagIds = String.Empty, Nothing, strFloatTagIds)
        indexLoop1 = 0
        Do While (indexLoop1 <= MyTempDataTable.Rows.Count - 1)
            ' Errors in a row are ignored without logging here, unlike the first pass.
            Try
                If MyTempDataTable.Rows(indexLoop1)("ControlText").ToString.Contains("{") Then
                    ' For example, "Temp {12} and {15}" splits into "Temp ", "12} and " and "15}".
                    ' Only pieces containing '}' are used, and the text before each '}' gives 12
                    ' and 15.
                    strFormulaArray = MyTempDataTable.Rows(indexLoop1)("ControlText").Split(New String() {"{"}, StringSplitOptions.RemoveEmptyEntries)
                    For loppFormualIds = 0 To strFormulaArray.Length - 1
                        If strFormulaArray(loppFormualIds).Contains("}") Then
                            strStringArray = strFormulaArray(loppFormualIds).Split(New String() {"}"}, StringSplitOptions.RemoveEmptyEntries)
                            ' These ids are not deduplicated. If rows exist but none hold braces
                            ' and the first pass found nothing, an empty string is returned rather
                            ' than Nothing.
                            If strFloatTagIds <> String.Empty Then strFloatTagIds = strFloatTagIds + ","
                            strFloatTagIds = strFloatTagIds & strStringArray(0)
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            indexLoop1 += 1
        Loop
        If (Not IsNothing(MyTempDataTable)) Then
            MyTempDataTable.Dispose()
        End If
        Return strFloatTagIds
    End Function
#End Region

#Region "Get Aggregate Value"
    ''' <summary>
    ''' Reduces one column of MyDataTable, named by TagConfigId as text, to a single formatted
    ''' string. The reduction is chosen by the AggregateType code. On any error the value held so
    ''' far is returned, which is empty if the reduction itself failed.
    ''' </summary>
    Private Function GetAggregateValue(ByVal AggregateType As Integer, ByVal MyDataTable As DataTable, ByVal TagConfigId As Integer, ByVal TagType As String, ByVal TagValueFormat As String) As String
        Dim AggTagConfigId As Integer = TagConfigId
        Dim strTemp As String = String.Empty
        Try
            ' Codes: 19 min, 20 max, 21 average, 22 count, 18 sum, 8 last row; any other code
            ' takes the first row. Min, max and average throw on an empty table, so an empty
            ' string is returned.
            If AggregateType = 19 Then
                ' Field(Of Object) yields Nothing for DBNull, and CDbl(Nothing) is 0, so null
                ' cells take part as 0 in min, max, average and sum.
                strTemp = MyDataTable.AsEnumerable().Min(Function(row) CDbl(row.Field(Of Object)(AggTagConfigId.ToString))).ToString
            ElseIf AggregateType = 20 Then
                strTemp = MyDataTable.AsEnumerable().Max(Function(row) CDbl(row.Field(Of Object)(AggTagConfigId.ToString))).ToString
            ElseIf AggregateType = 21 Then
                strTemp = MyDataTable.AsEnumerable().Average(Function(row) CDbl(row.Field(Of Object)(AggTagConfigId.ToString))).ToString
            ElseIf AggregateType = 22 Then
                ' Counts only rows whose cell is not null.
                strTemp = MyDataTable.AsEnumerable().Count(Function(row) Not row.Field(Of Object)(AggTagConfigId.ToString) Is Nothing).ToString
            ElseIf AggregateType = 18 Then
                strTemp = MyDataTable.AsEnumerable().Sum(Function(row) CDbl(row.Field(Of Object)(AggTagConfigId.ToString))).ToString
            ElseIf AggregateType = 8 Then
                strTemp = MyDataTable.Rows(MyDataTable.Rows.Count - 1)(AggTagConfigId.ToString).ToString
            Else
                strTemp = MyDataTable.Rows(0)(AggTagConfigId.ToString).ToString
            End If
            ' Numeric tags are rounded and shown with TagValueFormat decimals and no digit
            ' grouping. For example, "12.3456" with format "2" becomes 12.35, then "12.35". A
            ' non-numeric format throws, and the unformatted aggregate is returned.
            If IsNumeric(strTemp) And TagType = "N" Then
                If CDbl(TagValueFormat) > 0 Then
                    strTemp = Round(CDbl(strTemp), CInt(TagValueFormat))
                End If
                strTemp = FormatNumber(strTemp, CInt(TagValueFormat), TriState.UseDefault, TriState.UseDefault, TriState.False)
            ElseIf IsDate(strTemp) And TagType = "S" Then
                strTemp = FormatDateTime(strTemp, TagValueFormat, "DTT")
            End If
        Catch ex As Exception
            WriteErrorLogFile("GetAggregateValue" & vbCrLf & ex.Message)
        Finally
            ' The table passed in is disposed here, so callers must not reuse it afterwards.
            If Not IsNothing(MyDataTable) Then MyDataTable.Dispose()
        End Try
        Return strTemp
    End Function

#End Region

#Region "Table DataTable"
    ''' <summary>
    ''' Builds the DataTable for a report table, or returns Nothing for display format "P", for a
    ''' table without tag rows, or for a single source missing from MySourceDataSet. An error is
    ''' logged, and whatever has already been assigned to the result is returned.
    ''' </summary>
    Public Function TableDataTable_BAK(lngTableId As Long, ByVal strTableType As String) As DataTable
        TableDataTable_BAK = Nothing
        If ReportDisplayFormat = "P" Then Exit Function
        Dim intStartDateTimeColumnNo As Integer = 0
        Dim intEndDateTimeColumnNo As Integer = 0
        Try
            strQuery = "TableId=" & lngTableId
            If Reports_Tag_DataTable.Select(strQuery).Count = 0 Then Exit Function
            ' Distinct SourceIds of the table's tags. More than one means a start source must be
            ' combined with others.
            MySourceDataTable = Reports_Tag_DataTable.Select(strQuery).CopyToDataTable.DefaultView.ToTable(True, "SourceId")
            If MySourceDataTable.Rows.Count > 1 Then
                ' The first tag row with StartSourceId > 0 names the start source whose copy
                ' becomes the result, or feeds CreateEventTable for EVT.
                MyTemp3DataTable = Reports_Tag_DataTable.Select(strQuery & " AND StartSourceId > 0").CopyToDataTable
                If strTableType = "EVT" Then
                    MyTemp3DataTable = MySourceDataSet.Tables(MyTemp3DataTable.Rows(0)("StartSourceId").ToString).Copy
                    TableDataTable_BAK = CreateEventTable(lngTableId, MyTemp3DataTable)
                Else
                    TableDataTable_BAK = MySourceDataSet.Tables(MyTemp3DataTable.Rows(0)("StartSourceId").ToString).Copy
                End If
                If strTableType = "STD" Then
                    If Not IsNothing(MyTemp2DataTable) Then MyTemp2DataTable = Nothing
                    ' This must run before MyTemp3DataTable is cleared on the next line, because
                    ' it still holds the tag rows that give StartSourceId. Only the first
                    ' non-start SourceId is then used as the second source.
                    MyTemp2DataTable = Reports_Tag_DataTable.Select(strQuery & " AND SourceId <>" & MyTemp3DataTable.Rows(0)("StartSourceId").ToString).CopyToDataTable
                    If Not IsNothing(MyTemp3DataTable) Then MyTemp3DataTable = Nothing
                    ' Exiting here returns the copied start table without the extra columns.
                    If Not MySourceDataSet.Tables.Contains(MyTemp2DataTable.Rows(0)("SourceId").ToString) Then Exit Function
                    MyTemp3DataTable = MySourceDataSet.Tables(MyTemp2DataTable.Rows(0)("SourceId").ToString).Copy
                    If Not IsNothing(MyTemp3DataTable) AndAlso MyTemp3DataTable.Rows.Count > 0 Then
                        If Not IsNothing(MyTemp2DataTable) AndAlso MyTemp2DataTable.Rows.Count > 0 Then
                            For indexLoop1 = 0 To MyTemp2DataTable.Rows.Count - 1
                                ' One column per tag, named control type, '_' and ControlId. Only
                                ' row 0 is filled, from row 0 of the second source.
                                TableDataTable_BAK.Columns.Add(GetControlType(MyTemp2DataTable.Rows(indexLoop1)("ControlType").ToString) & "_" & MyTemp2DataTable.Rows(indexLoop1)("ControlId").ToString)
                                Try
                                    If MyTemp2DataTable.Rows(indexLoop1)("TagId").ToString = String.Empty Then
                                        ' The bracketed TagConfigId is used as the column name
                                        ' when TagId is empty, otherwise TagId. If that lookup
                                        ' throws, the bare TagConfigId is tried, and a failure
                                        ' there reaches the outer handler.
                                        TableDataTable_BAK.Rows(0)(TableDataTable_BAK.Columns.Count - 1) = MyTemp3DataTable.Rows(0)("[" & MyTemp2DataTable.Rows(indexLoop1)("TagConfigId").ToString & "]")
                                    Else
                                        TableDataTable_BAK.Rows(0)(TableDataTable_BAK.Columns.Count - 1) = MyTemp3DataTable.Rows(0)(MyTemp2DataTable.Rows(indexLoop1)("TagId").ToString)
                                    End If
                                Catch ex As Exception
                                    TableDataTable_BAK.Rows(0)(TableDataTable_BAK.Columns.Count - 1) = MyTemp3DataTable.Rows(0)(MyTemp2DataTable.Rows(indexLoop1)("TagConfigId").ToString)
                                End Try
                            Next
                            TableDataTable_BAK.AcceptChanges()
                        End If
                    End If
                Else
                    ' Column names start with the control type before '_'. The start (90) and end
                    ' (91) columns are found before the scan, so an aggregate column may lie on
                    ' either side of them.
                    If strTableType = "EVT" Then
                        For loopColumns = 0 To TableDataTable_BAK.Columns.Count - 1
                            If TableDataTable_BAK.Columns(loopColumns).ToString.Split("_")(0) = GetControlType(90) Then
                                intStartDateTimeColumnNo = loopColumns
                            ElseIf TableDataTable_BAK.Columns(loopColumns).ToString.Split("_")(0) = GetControlType(91) Then
                                intEndDateTimeColumnNo = loopColumns
                            End If
                        Next
                    End If
                    ' Outside STD, every cell of a control-type-342 column that is empty is filled
                    ' with an aggregate over the logged rows of that column's source.
                    For loopRows = 0 To TableDataTable_BAK.Rows.Count - 1
                        For loopColumns = 0 To TableDataTable_BAK.Columns.Count - 1
                            If strTableType = "EVT" Then
                                If TableDataTable_BAK.Columns(loopColumns).ToString.Split("_")(0) = GetControlType(90) Then
                                    intStartDateTimeColumnNo = loopColumns
                                ElseIf TableDataTable_BAK.Columns(loopColumns).ToString.Split("_")(0) = GetControlType(91) Then
                                    intEndDateTimeColumnNo = loopColumns
                                End If
                            End If
                            If TableDataTable_BAK.Columns(loopColumns).ToString.Split("_")(0) = GetControlType(342) Then
                                If Not IsNothing(MyTemp2DataTable) Then MyTemp2DataTable = Nothing
                                If Not IsNothing(MyTemp3DataTable) Then MyTemp3DataTable = Nothing
                                ' The tag row is found by ColumnNo equal to the column index. No
                                ' match makes CopyToDataTable throw outside the inner Try, which
                                ' ends the whole build.
                                MyTemp2DataTable = Reports_Tag_DataTable.Select("TableId=" & lngTableId & " AND ColumnNo =" & loopColumns).CopyToDataTable
                                MyTemp3DataTable = MySourceDataSet.Tables(MyTemp2DataTable.Rows(0)("SourceId").ToString).Copy
                                If TableDataTable_BAK.Rows(loopRows)(loopColumns).ToString.Trim = String.Empty Then
                                    ' Window precedence: batch times for report type "BH", then
                                    ' shift times when a shift is set, then the event row's own
                                    ' start and end columns for EVT, then the report's From/To
                                    ' range. Both bounds are inclusive.
                                    If ReportFormDataTable.Rows(0)("ReportType") = "BH" And strTableType <> "EVT" Then
                                        strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0)("BatchStartTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0)("BatchEndTime").ToString & "')"
                                    ElseIf ReportFormDataTable.Rows(0)("ShiftId") & "" <> String.Empty And strTableType <> "EVT" Then
                                        strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0)("ShiftStartTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0)("ShiftEndTime").ToString & "')"
                                    Else
                                        If strTableType = "EVT" Then
                                            strQuery = "(LogDateTime >= '" & TableDataTable_BAK.Rows(loopRows)(intStartDateTimeColumnNo).ToString & "' AND LogDateTime <= '" & TableDataTable_BAK.Rows(loopRows)(intEndDateTimeColumnNo).ToString & "')"
                                        Else
                                            strQuery = "(LogDateTime >= '" & ReportFormDataTable.Rows(0)("FromDateTime").ToString & "' AND LogDateTime <= '" & ReportFormDataTable.Rows(0)("ToDateTime").ToString & "')"
                                        End If
                                    End If
                                    Try
                                        ' When no logged rows fall in the window, CopyToDataTable
                                        ' throws, so the cell is set to 0. ControlDataPosition
                                        ' gives the aggregate code.
                                        MyTemp3DataTable = MyTemp3DataTable.Select(strQuery).CopyToDataTable
                                        TableDataTable_BAK.Rows(loopRows)(loopColumns) = GetAggregateValue(MyTemp2DataTable.Rows(0)("ControlDataPosition"), MyTemp3DataTable, MyTemp2DataTable.Rows(0)("TagConfigId"), MyTemp2DataTable.Rows(0)("TagType").ToString, MyTemp2DataTable.Rows(0)("ControlFormat").ToString)
                                    Catch ex As Exception
                                        TableDataTable_BAK.Rows(loopRows)(loopColumns) = 0
                                        WriteErrorLogFile("TableDataTable Add Tag Value" & vbCrLf & ex.Message)
                                    End Try
                                End If
                            End If
                        Next
                    Next
                    TableDataTable_BAK.AcceptChanges()
                End If
            ElseIf MySourceDataSet.Tables.Contains(MySourceDataTable.Rows(0)("SourceId").ToString) Then
                TableDataTable_BAK = MySourceDataSet.Tables(MySourceDataTable.Rows(0)("SourceId").ToString).Copy
            End If
        Catch ex As Exception
            WriteErrorLogFile("TableDataTable" & vbCrLf & ex.Message)
        Finally
            ' Disposed and cleared because these are shared fields that would otherwise keep the
            ' copied tables alive after the call.
            If Not IsNothing(MyTemp2DataTable) Then
                MyTemp2DataTable.Dispose()
                MyTemp2DataTable = Nothing
            End If
            If Not IsNothing(MyTemp3DataTable) Then
                MyTemp3DataTable.Dispose()
                MyTemp3DataTable = Nothing
            End If
        End Try
    End Function

#End Region

End Class
