' Produces the text for one summary cell of a report: the minimum, maximum, average, sum or mean
' kinetic temperature of a tag's readings, or, for types 372 and 373, the timestamp of the row
' that holds the minimum or maximum. In "P" display mode it returns only a label. Otherwise it
' resolves the tag configuration for the cell and reduces the source DataTable to rows with
' numeric values in the tag's column. It then tries up to six candidate column names until the
' aggregate succeeds, and formats the result by the tag's ControlFormat. Working values live in
' shared fields (MyDataTable_1, MyDataTable_2, strQuery, strColName, MyColName, strType,
' DR_LogdateTimeCol), so each call overwrites them. Every failure jumps to ZExit and returns a
' short error label in place of a value.
Imports System.Windows.Forms
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Custom.clsCustomFunctions
Imports DalviTor_2_2_Functions.modDeclaration
Imports TalveRel.modIHUFunctions
Imports DalviTor_2_2_Functions.clsSQLCommands
Partial Public Class clsiTextSharpClass
    ''' <summary>
    ''' SummaryType selects the result: 364 to 367 give min, max, average and sum, 371 gives MKT,
    ''' and 372 or 373 give the timestamp of the min or max. The body never reads strOutPutType.
    ''' Reassigning TableDataTable only replaces the local reference with filtered copies.
    ''' </summary>
    Private Function GetMinMaxAvgSumMKTValue(MyCellDataRow As DataRow, MyControlDataRow As DataRow, TableDataTable As DataTable, SummaryType As Integer, Optional strOutPutType As String = "V") As String
        GetMinMaxAvgSumMKTValue = String.Empty
        ' In "P" mode any SummaryType other than the five listed, including 372 and 373, returns
        ' "DNA" unchanged.
        Dim strValue As String = "DNA"
        If ReportDisplayFormat = "P" Then
            If SummaryType = 364 Then
                strValue = "Min Value"
            ElseIf SummaryType = 365 Then
                strValue = "Max Value"
            ElseIf SummaryType = 366 Then
                strValue = "Avg Value"
            ElseIf SummaryType = 367 Then
                strValue = "Sum Value"
            ElseIf SummaryType = 371 Then
                strValue = "MKT Value"
            End If
        Else

            ' In the "DS" section the tag is found by walking from this cell to the last data row
            ' of the same column in its table. Other sections take the tag straight from the
            ' control row.
            If strReportSection = "DS" Then

                Try
                    ' CopyToDataTable throws when Select matches no rows, so this Try turns a
                    ' missing cell record into the "SC Error" label.
                    MyDataTable_1 = clsReports_Tables_Cells.Select("CellId=" & MyCellDataRow("CellId")).CopyToDataTable
                Catch ex As Exception
                    WriteErrorLogFile("SC Error" & vbNewLine & ex.Message)
                    strValue = "SC Error"
                    GoTo ZExit
                End Try
                intColNo = MyDataTable_1.Rows(0).Item("ColumnNo").ToString
                Try
                    MyDataTable_2 = clsReports_Tables.Select("TableId=" & MyCellDataRow("TableId")).CopyToDataTable
                Catch ex As Exception
                    WriteErrorLogFile("SC Error" & vbNewLine & ex.Message)
                    strValue = "SC Error"
                    GoTo ZExit
                End Try

                ' When the table's summary section display is "B" or "BS", the summary rows are
                ' skipped. For example, TableRows 12 and SummaryTableRows 2 give row 9. Otherwise
                ' the row is TableRows - 1, which gives 11 for the same table. In the first case
                ' TableRows is read from the last matching table row.
                If MyDataTable_2.Rows(0).Item("SummarySectionDisplay") = "B" Or MyDataTable_2.Rows(0).Item("SummarySectionDisplay") = "BS" Then
                    intRowNo = Convert.ToInt32(MyDataTable_2.Rows(MyDataTable_2.Rows.Count - 1).Item("TableRows") - 1 - MyDataTable_2.Rows(0).Item("SummaryTableRows"))
                Else
                    intRowNo = MyDataTable_2.Rows(0).Item("TableRows") - 1
                End If
                Try
                    ' MyDataTable_2 is reused here to hold the cell at that row in the same column
                    ' and table. Its CellId leads to the control, and the control's ControlId
                    ' leads to the tags.
                    MyDataTable_2 = clsReports_Tables_Cells.Select("ColumnNo=" & MyDataTable_1.Rows(0).Item("ColumnNo") & " And RowNo=" & intRowNo & " And TableId=" & MyDataTable_1.Rows(0).Item("TableId")).CopyToDataTable
                Catch ex As Exception
                    WriteErrorLogFile("SC TC Error" & vbNewLine & ex.Message)
                    strValue = "SC TC Error"
                    GoTo ZExit
                End Try

                Try
                    MyDataTable_1 = clsReports_Tables_Cells_Controls.Select("CellId=" & MyDataTable_2.Rows(0).Item("CellId")).CopyToDataTable
                Catch ex As Exception
                    WriteErrorLogFile("SC TCC Error" & vbNewLine & ex.Message)
                    strValue = "SC TCC Error"
                    GoTo ZExit
                End Try

                Try
                    ' Tag filter: with no report UnitId, only unit-less tags match. With a
                    ' Sub_UnitId, tags for that sub-unit or unit-less tags match. Otherwise tags
                    ' for the UnitId or unit-less tags match. A ProductId, when set, must match
                    ' exactly. Sorting by ControlTagId and then TagConfigId descending decides
                    ' which tag ends up in Rows(0), the only row used afterwards.
                    strQuery = ("ControlId=" & MyDataTable_1.Rows(0).Item("ControlId"))
                    If ReportFormDataTable.Rows(0).Item("UnitId") & "" = String.Empty Then
                        strQuery = strQuery & " And (UnitId Is NULL Or UnitId=0)"
                    ElseIf ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" <> String.Empty Then
                        strQuery = strQuery & " And (UnitId='" & ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                    ElseIf ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0).Item("UnitId") <> String.Empty Then
                        strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0).Item("UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                    End If
                    If ReportFormDataTable.Rows(0).Item("ProductId") & "" <> String.Empty Then
                        strQuery = strQuery & " AND ProductId='" & ReportFormDataTable.Rows(0).Item("ProductId") & "'"
                    End If
                    MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " ControlTagId Desc,TagConfigId DESC").CopyToDataTable
                Catch ex As Exception
                    ' When the scoped filter finds no tag or throws, the lookup is retried with
                    ' tags that have neither a unit nor a product.
                    Try
                        strQuery = ("ControlId=" & MyDataTable_1.Rows(0).Item("ControlId"))
                        strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
                        strQuery = strQuery & " AND (ProductId IS NULL or ProductId=0)"
                        MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " ControlTagId Desc,TagConfigId DESC").CopyToDataTable
                    Catch ex1 As Exception
                        WriteErrorLogFile("SC TC Error" & vbNewLine & ex.Message)
                        strValue = "SC TC Error"
                        GoTo ZExit
                    End Try
                End Try

            Else
                ' This path has no Try, so a ControlTagId with no matching tag throws to the
                ' caller instead of returning a label.
                strQuery = ("ControlTagId=" & MyControlDataRow("ControlTagId"))
                MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " ControlTagId Desc,TagConfigId DESC").CopyToDataTable
            End If

            strTempString = String.Empty
            ' strType is "E" for a SQL-sourced tag whose TableType is not "WCC", and "S"
            ' otherwise. It decides how GetDataTableColumnName resolves the column, and which
            ' column later supplies the timestamp: "LogDateTime" for "S", the tag's DateTimeCol
            ' for "E". If no tag definition is found, strType is not reset here and keeps whatever
            ' value it held before.
            MyColName = Reports_Tag_DataTable.Select("TagConfigId = " & MyDataTable_2.Rows(0).Item("TagConfigId")).FirstOrDefault
            If MyColName IsNot Nothing Then
                If MyColName("SourceType").ToString = "SQL" And MyColName("TableType") <> "WCC" Then
                    strType = "E"
                Else
                    strType = "S"
                End If
            End If
            strColName = GetDataTableColumnName(MyDataTable_2.Rows(0), TableDataTable, strType)
            If strColName <> String.Empty Then
                Try
                    ' Only when MyDataTable_4 (filled outside this method) names a QUADANO_PROCESS
                    ' custom function: the first "|"-separated parameter that contains "CF"
                    ' supplies, up to its first comma, a flag column name. For example,
                    ' "A,1|CF5,x" gives "CF5". Rows whose flag equals "1" are dropped. Any failure
                    ' in this step is swallowed and the table is left unfiltered.
                    If MyDataTable_4 IsNot Nothing Then
                        If MyDataTable_4.Rows.Count > 0 Then
                            If MyDataTable_4.Rows(0).Item("CustomFunction") & "" <> String.Empty Then
                                If TableDataTable IsNot Nothing Then
                                    If MyDataTable_4.Rows(0).Item("CustomFunction").ToString.ToUpper.Contains("QUADANO_PROCESS") Then
                                        strTempString2 = MyDataTable_4.Rows(0).Item("CustomFunction_Parameter").ToString
                                        For l = 0 To strTempString2.Split("|").Length() - 1
                                            If strTempString2.Split("|")(l).ToUpper.Contains("CF") Then
                                                strTempString2 = strTempString2.Split("|")(l).Split(",")(0)
                                                Exit For
                                            End If
                                        Next
                                        TableDataTable = (From row In TableDataTable
                                                          Where Not (row.Item("[" & strTempString2 & "]").ToString.Trim.Equals("1"))
                                                         ).CopyToDataTable
                                        strTempString2 = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    strTempString2 = Nothing
                End Try

                ' Nulls and non-numeric values are removed so that every remaining row converts to
                ' Double during the aggregate. Select fails on some column names, and
                ' CopyToDataTable fails when no row survives. The fallback retries the numeric
                ' filter, adding brackets to the name where it has none. If that also fails, the
                ' message ends the call with "Summary Error", which includes the case where every
                ' value is non-numeric.
                Try
                    TableDataTable = TableDataTable.Select(strColName & " IS NOT NULL").CopyToDataTable
                    TableDataTable = (From row In TableDataTable
                                      Where IsNumeric(row.Item(strColName).ToString.Trim)).CopyToDataTable
                Catch ex As Exception
                    Try
                        If strColName.Contains("[") Or strColName.Contains("]") Then
                            TableDataTable = (From row In TableDataTable
                                              Where IsNumeric(row.Item(strColName).ToString.Trim)).CopyToDataTable
                        Else
                            TableDataTable = (From row In TableDataTable
                                              Where IsNumeric(row.Item("[" & strColName & "]").ToString.Trim)).CopyToDataTable
                        End If
                    Catch ex1 As Exception
                        strTempString = ex1.Message
                    End Try
                End Try
            End If
            If strTempString <> String.Empty Then
                WriteErrorLogFile("Removing Null Value" & vbNewLine & strTempString)
                strValue = "Summary Error"
                GoTo ZExit
            End If

            If CLng(FileVersionInfo.GetVersionInfo(Application.StartupPath & "\TalveRel.dll").FileVersion.ToString.Replace(".", "")) > 2209 Then
                Try
                    TableDataTable.AsEnumerable.ToList().ForEach(Sub(row)
                                                                     If IsNumeric(row.Item(strColName)) Then
                                                                         If MyColName("ControlFormat") > 0 AndAlso MyColName("ControlFormat") < 4 Then
                                                                             row.Item(strColName) = Math.Round(CDbl(row.Item(strColName)), CInt(MyColName("ControlFormat")))
                                                                             row.Item(strColName) = FormatNumber(row.Item(strColName), MyColName("ControlFormat"), , , TriState.False)
                                                                         ElseIf MyColName("ControlFormat") > 3 Then
                                                                             If MyColName("ControlFormat") = 4 Then
                                                                                 row.Item(strColName) = String.Format("{0:0.0}", Math.Truncate(CDec(row.Item(strColName)) * 10) / 10)
                                                                             ElseIf MyColName("ControlFormat") = 5 Then
                                                                                 row.Item(strColName) = String.Format("{0:0.00}", Math.Truncate(CDec(row.Item(strColName)) * 100) / 100)
                                                                             ElseIf MyColName("ControlFormat") = 6 Then
                                                                                 row.Item(strColName) = String.Format("{0:0.000}", Math.Truncate(CDec(row.Item(strColName)) * 1000) / 1000)
                                                                             End If
                                                                         Else
                                                                             row.Item(strColName) = FormatNumber(row.Item(strColName), MyColName("ControlFormat"), , , TriState.False)
                                                                         End If
                                                                     End If
                                                                 End Sub)
                Catch ex As Exception
                    ' A formatting failure is only logged, and the aggregate then runs on whatever
                    ' values the rows hold.
                    WriteErrorLogFile("Formatting Source Datatable Column Value" & vbNewLine & ex.Message.ToString)
                End Try
            End If

            ' The candidate names are tried in this order: bracketed TagPath, TagPath,
            ' TagConfigId, bracketed TagConfigId, TagId and bracketed TagId. A pass changes
            ' strColName only when that name exists, otherwise it keeps the previous name, which
            ' is first set by GetDataTableColumnName. The first pass that doesn't throw leaves at
            ' Exit For. A throw goes to ZContinue and the next name. If all six throw, only the
            ' last message is kept.
            For LoopIndex6 = 1 To 6
                Try
                    strTempString = String.Empty
                    If LoopIndex6 = 1 Then
                        If TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0).Item("TagPath").ToString & "]") Then
                            strColName = "[" & MyDataTable_2.Rows(0).Item("TagPath").ToString & "]"
                        End If
                    End If
                    If LoopIndex6 = 2 Then
                        If TableDataTable.Columns.Contains(MyDataTable_2.Rows(0).Item("TagPath").ToString) Then
                            strColName = MyDataTable_2.Rows(0).Item("TagPath").ToString
                        End If
                    End If
                    If LoopIndex6 = 3 Then
                        If TableDataTable.Columns.Contains(MyDataTable_2.Rows(0).Item("TagConfigId").ToString) Then
                            strColName = MyDataTable_2.Rows(0).Item("TagConfigId").ToString
                        End If
                    End If
                    If LoopIndex6 = 4 Then
                        If TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0).Item("TagConfigId").ToString & "]") Then
                            strColName = "[" & MyDataTable_2.Rows(0).Item("TagConfigId").ToString & "]"
                        End If
                    End If
                    If LoopIndex6 = 5 Then
                        If TableDataTable.Columns.Contains(MyDataTable_2.Rows(0).Item("TagId").ToString) Then
                            strColName = MyDataTable_2.Rows(0).Item("TagId").ToString
                        End If
                    End If
                    If LoopIndex6 = 6 Then
                        If TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0).Item("TagId").ToString & "]") Then
                            strColName = "[" & MyDataTable_2.Rows(0).Item("TagId").ToString & "]"
                        End If
                    End If

                    ' Each cell's trimmed text is parsed as Double. strTempString1 holds the label
                    ' returned if every pass fails. On an empty table, Min, Max and Average throw,
                    ' while Sum returns 0.
                    If SummaryType = 364 Then
                        strTempString1 = "Min Error"
                        strValue = TableDataTable.AsEnumerable.Min(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                    ElseIf SummaryType = 365 Then
                        strTempString1 = "Max Error"
                        strValue = TableDataTable.AsEnumerable.Max(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                    ElseIf SummaryType = 366 Then
                        strTempString1 = "Avg Error"
                        strValue = TableDataTable.AsEnumerable.Average(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                    ElseIf SummaryType = 367 Then
                        strTempString1 = "Sum Error"
                        strValue = TableDataTable.AsEnumerable.Sum(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                    ElseIf SummaryType = 371 Then
                        strTempString1 = "MKT Error"
                        ' Mean kinetic temperature from Celsius readings. Each row adds
                        ' exp(-10000/(T+273.15)), and the mean of that sum is turned back into
                        ' degrees. For a constant 25: -ln(mean) = 33.54, 10000/33.54 = 298.15,
                        ' minus 273.15 = 25.
                        strValue = TableDataTable.AsEnumerable.Sum(Function(x) Math.Exp(-10000 / (Convert.ToDouble(x.Item(strColName).ToString.Trim) + 273.15))).ToString
                        ' The sum text is compared with 0 by implicit conversion. A zero sum, for
                        ' example from an empty table, returns 0 rather than taking the log of
                        ' zero. Whenever the sum is positive, Rows.Count is non-zero.
                        If strValue > 0 Then
                            Try
                                dblTempValue = -(Math.Log(strValue / TableDataTable.Rows.Count))
                                dblTempValue = 10000 / dblTempValue
                                dblTempValue = dblTempValue - 273.15
                                strValue = dblTempValue.ToString
                            Catch ex As Exception
                                strValue = 0
                                WriteErrorLogFile("CACLULATING MKT VALUE" & vbNewLine & ex.Message)
                            End Try
                        Else
                            strValue = 0
                        End If
                    ElseIf SummaryType = 372 Or SummaryType = 373 Then
                        If SummaryType = 372 Then
                            strValue = TableDataTable.AsEnumerable.Min(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                        ElseIf SummaryType = 373 Then
                            strValue = TableDataTable.AsEnumerable.Max(Function(x) Convert.ToDouble(x.Item(strColName).ToString.Trim)).ToString
                        End If

                        ' Formatting the extreme value with the same ControlFormat rules as the
                        ' source rows makes its text equal to the stored cell text, which the
                        ' string comparison in the Select below depends on.
                        If CLng(FileVersionInfo.GetVersionInfo(Application.StartupPath & "\TalveRel.dll").FileVersion.ToString.Replace(".", "")) > 2209 Then
                            If IsNumeric(strValue) Then
                                If MyColName("ControlFormat") > 0 AndAlso MyColName("ControlFormat") < 4 Then
                                    strValue = Math.Round(CDbl(strValue), CInt(MyColName("ControlFormat")))
                                    strValue = FormatNumber(strValue, MyColName("ControlFormat"), , , TriState.False)
                                ElseIf MyColName("ControlFormat") > 3 Then
                                    If MyColName("ControlFormat") = 4 Then
                                        strValue = String.Format("{0:0.0}", Math.Truncate(CDec(strValue) * 10) / 10)
                                    ElseIf MyColName("ControlFormat") = 5 Then
                                        strValue = String.Format("{0:0.00}", Math.Truncate(CDec(strValue) * 100) / 100)
                                    ElseIf MyColName("ControlFormat") = 6 Then
                                        strValue = String.Format("{0:0.000}", Math.Truncate(CDec(strValue) * 1000) / 1000)
                                    End If
                                Else
                                    strValue = FormatNumber(strValue, MyColName("ControlFormat"), , , TriState.False)
                                End If
                            End If
                        End If
                        If strColName <> String.Empty Then
                            ' A purely numeric column name is handled by renaming the columns with
                            ' mode "T". The filter then uses "TId_" plus the bare number, and mode
                            ' "A" is applied afterwards. Sorting by the tag's DateTimeCol,
                            ' ascending by default, decides which matching row FirstOrDefault
                            ' returns.
                            If IsNumeric(strColName.Replace("[", "").Replace("]", "")) Then
                                TableDataTable = Rename_DataTable_ColumnName(TableDataTable, "T")
                                Dim NewName As String = "TId_" & strColName.Replace("[", "").Replace("]", "")
                                DR_LogdateTimeCol = TableDataTable.Select("TId_" & strColName.Replace("[", "").Replace("]", "") & "='" & strValue & "'", MyColName("DateTimeCol").ToString).FirstOrDefault
                                TableDataTable = Rename_DataTable_ColumnName(TableDataTable, "A")
                            Else
                                ' Non-numeric column names are compared numerically row by row,
                                ' and the first match in table order wins.
                                DR_LogdateTimeCol = (From row In TableDataTable
                                                     Where Convert.ToDouble(row.Item(strColName)) = strValue
                                                     Select row).FirstOrDefault
                            End If

                            ' When no row matches, strValue keeps the numeric extreme and is
                            ' formatted as a number below.
                            If DR_LogdateTimeCol IsNot Nothing Then
                                If strType = "S" Then
                                    strValue = DR_LogdateTimeCol("LogDateTime").ToString
                                Else
                                    strValue = DR_LogdateTimeCol(MyColName("DateTimeCol").ToString).ToString
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    strTempString = ex.Message
                    GoTo ZContinue
                End Try
                Exit For
ZContinue:
            Next
            ' Reached only when every one of the six passes threw. The last error is logged and
            ' the aggregate's error label is returned.
            If strTempString <> String.Empty Then
                WriteErrorLogFile(strTempString1 & vbNewLine & strTempString)
                strValue = strTempString1
                GoTo ZExit
            End If

            If IsNumeric(strValue) Then

                ' The final formatting uses ControlFormat from the tag row in MyDataTable_2, with
                ' the same rules as the source values: 1 to 3 round, 4 to 6 truncate, and other
                ' values go to FormatNumber without grouping.
                If MyDataTable_2.Rows(0).Item("ControlFormat") > 0 AndAlso MyDataTable_2.Rows(0).Item("ControlFormat") < 4 Then
                    strValue = Math.Round(CDbl(strValue), CInt(MyDataTable_2.Rows(0).Item("ControlFormat")))
                    strValue = FormatNumber(strValue, MyDataTable_2.Rows(0).Item("ControlFormat"), , , TriState.False)
                ElseIf MyDataTable_2.Rows(0).Item("ControlFormat") > 3 Then
                    If MyDataTable_2.Rows(0).Item("ControlFormat") = 4 Then
                        strValue = String.Format("{0:0.0}", Math.Truncate(CDec(strValue) * 10) / 10)
                    ElseIf MyDataTable_2.Rows(0).Item("ControlFormat") = 5 Then
                        strValue = String.Format("{0:0.00}", Math.Truncate(CDec(strValue) * 100) / 100)
                    ElseIf MyDataTable_2.Rows(0).Item("ControlFormat") = 6 Then
                        strValue = String.Format("{0:0.000}", Math.Truncate(CDec(strValue) * 1000) / 1000)
                    End If
                Else
                    strValue = FormatNumber(strValue, MyDataTable_2.Rows(0).Item("ControlFormat"), , , TriState.False)
                End If
            Else
                ' Text that isn't numeric is a timestamp from type 372 or 373. It is re-read from
                ' the matched row and formatted with the control row's ControlFormat and the "DTT"
                ' option.
                If strType = "S" Then
                    strValue = FormatDateTime(DR_LogdateTimeCol("LogDateTime"), MyControlDataRow("ControlFormat"), "DTT")
                Else
                    strValue = FormatDateTime(DR_LogdateTimeCol(MyColName("DateTimeCol").ToString), MyControlDataRow("ControlFormat"), "DTT")
                End If
            End If

            strValue = strValue
        End If
' Every error path jumps here, so the caller receives either the formatted result or a short label
' such as "SC Error", "Summary Error" or "Min Error".
ZExit:
        Return strValue
    End Function
End Class
