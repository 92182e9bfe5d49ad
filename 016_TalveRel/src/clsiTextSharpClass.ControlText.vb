' Turns one report control, chosen by a numeric control type, into the text that the PDF layout
' prints for it. StdControls reads the control's settings from MyControlDataRow (ControlText,
' ControlFormat, TagType, TagConfigId and others). It takes header values from row 0 of
' ReportFormDataTable, ApplicationSetup_DT and Reports_ESignature_Log, and takes per-row values
' from TableDataTableRow or aggregates over TableDataTable. When ReportDisplayFormat is "P", many
' types return placeholder text or the current time instead of data. The result passes through the
' class-level strLabelText, which is cleared first and returned at the end; duration types also
' write their text back into ReportFormDataTable or TableDataTable.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports DalviTor_2_2_Functions
Imports ProficyDataExport

Partial Public Class clsiTextSharpClass

#Region " Use ItextSharp to create pdf "

#Region " Standard Controls and Text "

    ''' <summary>
    ''' Returns the display text for one control. intControlType selects one branch of a long
    ''' If/ElseIf chain, and a type that matches no branch returns an empty string. MyCellDataRow is
    ''' used only by GetMinMaxAvgSumMKTValue. TableDataTableRow is the data row being printed, and
    ''' TableDataTable is the whole data set, used for aggregates and for the EventDuration
    ''' write-back. RowIndex is the zero-based position of the row, used for the running row number
    ''' and for that write-back. Any exception inside the method is logged with the control type and
    ''' ControlId and becomes "Tag Val Error".
    ''' </summary>
    Private Function StdControls(ByVal intControlType As Integer, ByVal MyCellDataRow As DataRow, ByVal MyControlDataRow As DataRow, Optional ByVal TableDataTableRow As DataRow = Nothing, Optional ByVal TableDataTable As DataTable = Nothing, Optional ByVal RowIndex As Integer = 0) As String

        ' Holds the data column name found for a 342/344 tag. The aggregate queries read the same
        ' name later, so it must be set before them; it stays empty when only the ControlId-based
        ' column matched.
        Dim strColName As String = String.Empty

        ' Every branch below writes strLabelText. Errors that no inner Try catches reach the
        ' single Catch at the end, so one bad control prints "Tag Val Error" instead of stopping
        ' the whole PDF.
        Try
            ' strLabelText is shared at class level, and many branches append with &=. Without
            ' this reset, the text of the previous control would be prefixed to this one.
            strLabelText = String.Empty

            ' A label of type 23 returns two spaces rather than an empty string.
            If intControlType = 23 Then ' label
                strLabelText = "  "

            ElseIf intControlType = 363 Then
                ' RowIndex is zero-based, so the first data row prints "1", the second "2", and so
                ' on.
                strLabelText = (RowIndex + 1).ToString()
            ElseIf intControlType = 40 Then
                ' Appending an Object to the empty string converts the setup value to text. Row 0
                ' of ApplicationSetup_DT must exist, or the outer Catch returns "Tag Val Error".
                strLabelText &= ApplicationSetup_DT.Rows(0).Item("CompanyName")
            ElseIf intControlType = 0 Then
                strLabelText &= ApplicationSetup_DT.Rows(0).Item("ApplicationName")
            ElseIf intControlType = 340 Then
                ' Concatenating with "" turns a DBNull cell into empty text instead of throwing.
                ' The same idiom is used throughout for ReportFormDataTable and e-signature cells.
                strLabelText &= ReportFormDataTable.Rows(0).Item("ReportName") & ""
            ElseIf intControlType = 341 Then
                ' IIf always evaluates both arguments, so ReportFormDataTable must have a row 0
                ' even in the "P" display format, where only the literal text is shown.
                strLabelText = IIf(ReportDisplayFormat = "P", "ReportCode", ReportFormDataTable.Rows(0).Item("ReportCode") & "")
            ElseIf intControlType = 380 Then
                strLabelText = MyControlDataRow.Item("ControlText") & ""
            ElseIf intControlType = 100 Then
                ' The From and To date types (100 and 381) format the report-level range with the
                ' control's own ControlFormat through the class's three-argument FormatDateTime.
                strLabelText &= FormatDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
            ElseIf intControlType = 381 Then
                strLabelText &= FormatDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"), MyControlDataRow.Item("ControlFormat"), "DTT")

            ElseIf intControlType = 400 Then
                ' The unit, sub-unit and product types (400–402, 368–370, 301, 302) all follow one
                ' pattern: the literal column name in the "P" format, otherwise the report-level
                ' value, or empty text if it is DBNull.
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Name", ReportFormDataTable.Rows(0).Item("Unit_Name") & "")
            ElseIf intControlType = 401 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Code", ReportFormDataTable.Rows(0).Item("Unit_Code") & "")
            ElseIf intControlType = 402 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Desc", ReportFormDataTable.Rows(0).Item("Unit_Desc") & "")
            ElseIf intControlType = 368 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Name", ReportFormDataTable.Rows(0).Item("Sub_Unit_Name") & "")
            ElseIf intControlType = 369 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Code", ReportFormDataTable.Rows(0).Item("Sub_Unit_Code") & "")
            ElseIf intControlType = 370 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Desc", ReportFormDataTable.Rows(0).Item("Sub_Unit_Desc") & "")

            ElseIf intControlType = 301 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "ProductName", ReportFormDataTable.Rows(0).Item("ProductName") & "")
            ElseIf intControlType = 302 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "ProductCode", ReportFormDataTable.Rows(0).Item("ProductCode") & "")

            ElseIf intControlType = 41 Then

                ' The current user is read from the report row and has no "P" placeholder, so it
                ' prints the stored value in every display format.
                strLabelText &= ReportFormDataTable.Rows(0).Item("CurrentUser") & ""
            ElseIf intControlType = 222 Then
                ' In the "P" format this shows the fixed text "1 (min)"; otherwise it shows the
                ' stored LogInterval, or empty text if that is DBNull.
                strLabelText = IIf(ReportDisplayFormat = "P", "1 (min)", ReportFormDataTable.Rows(0).Item("LogInterval") & "")
            ElseIf intControlType = 101 Then
                ' Tag value
                strLabelText = GetFormulaTagValue(TableDataTableRow, MyControlDataRow.Item("ControlText"))
                ' The formula text that GetFormulaTagValue builds from the current row and
                ' ControlText is evaluated here. The result is then formatted by the same rules as
                ' a direct tag value below.
                strLabelText = objEvalProvider.Eval(strLabelText)
                ' Numeric formatting applies only when the result is numeric and TagType is "N".
                ' Because And is not short-circuiting, TagType is read even when the text is not
                ' numeric.
                If IsNumeric(strLabelText) And MyControlDataRow.Item("TagType") = "N" Then
                    ' ControlFormat 1 to 3 means round to that many decimals, then format without
                    ' digit grouping. For example, 1234.567 with format 2 rounds to 1234.57 and
                    ' prints "1234.57", not "1,234.57".
                    If MyControlDataRow.Item("ControlFormat") > 0 AndAlso MyControlDataRow.Item("ControlFormat") < 4 Then
                        strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow.Item("ControlFormat")))
                        strLabelText = FormatNumber(strLabelText, MyControlDataRow.Item("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    ElseIf MyControlDataRow.Item("ControlFormat") > 3 Then
                        If MyControlDataRow.Item("ControlFormat") = 4 Then
                            strLabelText = String.Format("{0:0.0}", Math.Truncate(CDec(strLabelText) * 10) / 10)
                        ElseIf MyControlDataRow.Item("ControlFormat") = 5 Then
                            strLabelText = String.Format("{0:0.00}", Math.Truncate(CDec(strLabelText) * 100) / 100)
                        ElseIf MyControlDataRow.Item("ControlFormat") = 6 Then
                            strLabelText = String.Format("{0:0.000}", Math.Truncate(CDec(strLabelText) * 1000) / 1000)
                        End If
                    Else
                        ' A ControlFormat of 0 or below goes straight to FormatNumber. With 0, the
                        ' value 3.6 prints as "4".
                        strLabelText = FormatNumber(strLabelText, MyControlDataRow.Item("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    End If
                ElseIf IsDate(strLabelText) And MyControlDataRow.Item("TagType") = "S" Then
                    ' For TagType "S", text that parses as a date is reformatted with
                    ' ControlFormat; any other text is returned as evaluated.
                    strLabelText = FormatDateTime(strLabelText, MyControlDataRow.Item("ControlFormat"), "DTT")
                End If

            ElseIf intControlType = 342 OrElse intControlType = 344 Then
                ' A 342/344 control whose ControlVisibility is not "1" keeps the empty text from
                ' the reset above.
                If MyControlDataRow.Item("ControlVisibility") & "" = "1" Then
                    If ReportDisplayFormat = "P" Then
                        ' In the "P" format, the control's own ControlText is shown, or "Tag Val"
                        ' when ControlText is empty.
                        strLabelText = IIf(MyControlDataRow.Item("ControlText") & "" = String.Empty, "Tag Val", MyControlDataRow.Item("ControlText") & "")
                    Else
                        ' In the "R" format with no data row (a header or footer pass), a single
                        ' space is returned. Every other path below needs TableDataTableRow to be
                        ' set.
                        If ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                            strLabelText = " "
                        Else
                            ' Column names are tried in a fixed order, and the first one that
                            ' exists wins: "[TagConfigId]", "TId_TagConfigId", the bare
                            ' TagConfigId, TagPath, "[TagPath]", TagId, then "[TagId]". Changing
                            ' the order changes which column is read when a table holds more than
                            ' one of these names.
                            If TableDataTableRow.Table.Columns.Contains("[" + MyControlDataRow.Item("TagConfigId").ToString + "]") Then
                                strColName = "[" + MyControlDataRow.Item("TagConfigId").ToString + "]"
                            ElseIf TableDataTableRow.Table.Columns.Contains("TId_" + MyControlDataRow.Item("TagConfigId").ToString) Then
                                strColName = "TId_" + MyControlDataRow.Item("TagConfigId").ToString
                            ElseIf TableDataTableRow.Table.Columns.Contains(MyControlDataRow.Item("TagConfigId").ToString) Then
                                strColName = MyControlDataRow.Item("TagConfigId").ToString
                            ElseIf TableDataTableRow.Table.Columns.Contains(MyControlDataRow.Item("TagPath")) Then
                                strColName = MyControlDataRow.Item("TagPath")
                            ElseIf TableDataTableRow.Table.Columns.Contains("[" & MyControlDataRow.Item("TagPath") & "]") Then
                                strColName = "[" & MyControlDataRow.Item("TagPath") & "]"
                            ElseIf TableDataTableRow.Table.Columns.Contains(MyControlDataRow.Item("TagId")) Then
                                strColName = MyControlDataRow.Item("TagId")
                            ElseIf TableDataTableRow.Table.Columns.Contains("[" & MyControlDataRow.Item("TagId") & "]") Then
                                strColName = "[" & MyControlDataRow.Item("TagId") & "]"
                            End If

                            ' Tag value
                            If strColName <> String.Empty Then
                                ' A DBNull cell is logged with the column name and printed as a
                                ' single space instead of being converted to text.
                                If Not IsDBNull(TableDataTableRow.Item(strColName)) Then
                                    strLabelText = TableDataTableRow.Item(strColName)
                                Else
                                    WriteErrorLogFile("For " + strColName + " Tag : - NULL VALUE FOUND")
                                    strLabelText = " "
                                End If

                            ElseIf TableDataTableRow.Table.Columns.Contains(GetControlType(342) + "_" & MyControlDataRow.Item("ControlId")) Then
                                If Not IsDBNull(TableDataTableRow.Item(GetControlType(342) + "_" & MyControlDataRow.Item("ControlId"))) Then
                                    strLabelText = TableDataTableRow.Item(GetControlType(342) + "_" & MyControlDataRow.Item("ControlId"))
                                Else
                                    WriteErrorLogFile("For " + GetControlType(342) + "_" & MyControlDataRow.Item("ControlId") & " Tag : - NULL VALUE FOUND")
                                    strLabelText = " "
                                End If

                            ElseIf TableDataTableRow.Table.Columns.Contains("Value") Then
                                strColName = "Value"
                                If Not IsDBNull(TableDataTableRow.Item("Value")) Then
                                    strLabelText = TableDataTableRow.Item("Value")
                                Else
                                    WriteErrorLogFile("For Value Tag : - NULL VALUE FOUND")
                                    strLabelText = " "
                                End If
                            Else
                                ' With no matching column at all, the error is logged and a single
                                ' space is printed. An aggregate setting still runs afterwards
                                ' with an empty column name.
                                WriteErrorLogFile("Tag Error: - TAG NOT FOUND")
                                strLabelText = " "
                            End If

                            ' Tag Total 
                            If MyControlDataRow.Item("ControlDataPosition") = ControlDataPosition.Min_Value Then
                                Try
                                    ' Field(Of Double) needs the column to hold Double values, and
                                    ' Min, Max and Average throw on an empty sequence. Either
                                    ' failure is logged here and printed as "Tag Val Error", while
                                    ' Sum of no rows gives "0".
                                    strLabelText = TableDataTable.AsEnumerable().Where(Function(x) Not x.IsNull(strColName)).Min(Function(y) y.Field(Of Double)(strColName)).ToString()
                                Catch ex As Exception
                                    WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ColName:" + strColName + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
                                    strLabelText = "Tag Val Error"
                                End Try
                            ElseIf MyControlDataRow.Item("ControlDataPosition") = ControlDataPosition.Max_Value Then
                                Try
                                    strLabelText = TableDataTable.AsEnumerable().Where(Function(x) Not x.IsNull(strColName)).Max(Function(y) y.Field(Of Double)(strColName)).ToString()
                                Catch ex As Exception
                                    WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ColName:" + strColName + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
                                    strLabelText = "Tag Val Error"
                                End Try
                            ElseIf MyControlDataRow.Item("ControlDataPosition") = ControlDataPosition.Avg_Value Then
                                Try
                                    strLabelText = TableDataTable.AsEnumerable().Where(Function(x) Not x.IsNull(strColName)).Average(Function(y) y.Field(Of Double)(strColName)).ToString()
                                Catch ex As Exception
                                    WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ColName:" + strColName + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
                                    strLabelText = "Tag Val Error"
                                End Try
                            ElseIf MyControlDataRow.Item("ControlDataPosition") = ControlDataPosition.Sum_Value Then
                                Try
                                    strLabelText = TableDataTable.AsEnumerable().Where(Function(x) Not x.IsNull(strColName)).Sum(Function(y) y.Field(Of Double)(strColName)).ToString()
                                Catch ex As Exception
                                    WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ColName:" + strColName + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
                                    strLabelText = "Tag Val Error"
                                End Try
                            ElseIf MyControlDataRow.Item("ControlDataPosition") = ControlDataPosition.Count_Value Then
                                Try
                                    ' Count only counts non-null cells and never reads them as
                                    ' Double, so it works on a column of any type.
                                    strLabelText = TableDataTable.AsEnumerable().Count(Function(x) Not x.IsNull(strColName)).ToString()
                                Catch ex As Exception
                                    WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ColName:" + strColName + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
                                    strLabelText = "Tag Val Error"
                                End Try
                            End If

                            ' The aggregate or row value then goes through the same ControlFormat
                            ' rules as the formula type 101, with rounding for 1 to 3 and
                            ' truncation for 4 to 6.
                            If IsNumeric(strLabelText) And MyControlDataRow.Item("TagType") = "N" Then
                                If MyControlDataRow.Item("ControlFormat") > 0 AndAlso MyControlDataRow.Item("ControlFormat") < 4 Then
                                    strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow.Item("ControlFormat")))
                                    strLabelText = FormatNumber(strLabelText, MyControlDataRow.Item("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                ElseIf MyControlDataRow.Item("ControlFormat") > 3 Then
                                    If MyControlDataRow.Item("ControlFormat") = 4 Then
                                        strLabelText = String.Format("{0:0.0}", Math.Truncate(CDec(strLabelText) * 10) / 10)
                                    ElseIf MyControlDataRow.Item("ControlFormat") = 5 Then
                                        strLabelText = String.Format("{0:0.00}", Math.Truncate(CDec(strLabelText) * 100) / 100)
                                    ElseIf MyControlDataRow.Item("ControlFormat") = 6 Then
                                        strLabelText = String.Format("{0:0.000}", Math.Truncate(CDec(strLabelText) * 1000) / 1000)
                                    End If
                                Else
                                    strLabelText = FormatNumber(strLabelText, MyControlDataRow.Item("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                End If
                            ElseIf IsDate(strLabelText) And (MyControlDataRow.Item("TagType") = "S" Or MyControlDataRow.Item("TagType") = "D") Then
                                If IsNumeric(strLabelText) = False AndAlso MyControlDataRow.Item("ControlFormat") & "" <> String.Empty Then
                                    strLabelText = FormatDateTime(strLabelText, MyControlDataRow.Item("ControlFormat"), "DTT")
                                End If
                            End If
                        End If
                    End If
                End If

            ElseIf intControlType = 1 Or intControlType = 2 Then
                ' Types 1 and 2 show "Tag Val" in the "P" format, and a single space in the "R"
                ' format when there is no row.
                If ReportDisplayFormat = "P" Then
                    strLabelText = "Tag Val"
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    ' The column index is cached in the class-level intColIndex and ColCollection,
                    ' so each call recomputes it from this row's table.
                    ColCollection = TableDataTableRow.Table.Columns
                    Try

                        ' Lookup is first by the TagConfigId text as a column name. IndexOf
                        ' returns -1 when it is absent, which triggers the fallback lookup through
                        ' the configuration database.
                        intColIndex = ColCollection.IndexOf(MyControlDataRow.Item("TagConfigId").ToString)
                        If intColIndex < 0 Then
                            ' CLng forces TagConfigId to a whole number before it is put into the
                            ' query text. The TagPath read from Tag_Configuration is then used as
                            ' the column name.
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & CLng(MyControlDataRow.Item("TagConfigId"))
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, False, Nothing)
                            ' If the query returns no row, or the TagPath column is also absent,
                            ' Rows(0) or Item(-1) throws. The local Catch then logs the error and
                            ' returns "Tag Val Error" at once.
                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0).Item("TagPath").ToString)
                            If MyDataTable_2 IsNot Nothing Then MyDataTable_2.Dispose()
                        End If
                        strLabelText = TableDataTableRow.Item(intColIndex)
                        If IsNumeric(strLabelText) Then
                            ' Here ControlFormat is compared as text. An empty format leaves
                            ' numbers unformatted, 0 skips rounding but still formats with no
                            ' decimals, and a positive value rounds before formatting.
                            If MyControlDataRow.Item("ControlFormat") <> String.Empty Then
                                If MyControlDataRow.Item("ControlFormat") > 0 Then
                                    strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow.Item("ControlFormat")))
                                End If
                                strLabelText = FormatNumber(strLabelText, MyControlDataRow.Item("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                            End If
                        ElseIf IsDate(strLabelText) Then
                            ' Non-numeric text that parses as a date is reformatted with
                            ' ControlFormat whatever the TagType is.
                            strLabelText = FormatDateTime(strLabelText, MyControlDataRow.Item("ControlFormat"), "DTT")
                        End If
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Bar_Chart(0)" + vbCrLf + ex.Message)
                        strLabelText = "Tag Val Error"
                        Return strLabelText
                    End Try
                End If

            ElseIf intControlType = 364 Or intControlType = 365 Or intControlType = 366 Or intControlType = 367 Or intControlType = 371 Then
                ' These aggregate types are computed by GetMinMaxAvgSumMKTValue, which is passed
                ' "V" here and "D" for 372 and 373, over the whole TableDataTable.
                strLabelText = GetMinMaxAvgSumMKTValue(MyCellDataRow, MyControlDataRow, TableDataTable, intControlType, "V")
            ElseIf intControlType = 372 Or intControlType = 373 Then
                strLabelText = GetMinMaxAvgSumMKTValue(MyCellDataRow, MyControlDataRow, TableDataTable, intControlType, "D")
            ElseIf intControlType = 303 Then
                ' PrintDateTime is passed as text (ToString) rather than as the raw cell, and the
                ' formatted result is appended to the cleared text.
                strLabelText &= FormatDateTime(ReportFormDataTable.Rows(0).Item("PrintDateTime").ToString, MyControlDataRow.Item("ControlFormat"), "DTT").ToString

            ElseIf intControlType = 221 Then
                If ReportDisplayFormat = "P" Then
                    ' In the "P" format the current time stands in for the row's timestamp. In the
                    ' "R" format without a row, the header text "Log Date" is shown instead.
                    strLabelText = FormatDateTime(Now.ToString, MyControlDataRow.Item("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = "Log Date"
                Else
                    ' The data row must have a LogDateTime column. If it is missing, the outer
                    ' Catch prints "Tag Val Error".
                    strLabelText = FormatDateTime(TableDataTableRow.Item("LogDateTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 382 Then
                ' Tag name and the batch fields (382, 20, 26, 25, 24) follow the same pattern: the
                ' literal caption in the "P" format, otherwise the report-level value, or empty
                ' text if it is DBNull.
                strLabelText &= IIf(ReportDisplayFormat = "P", "Tag Name", ReportFormDataTable.Rows(0).Item("Tag_Name") & "")
            ElseIf intControlType = 20 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch No", ReportFormDataTable.Rows(0).Item("BatchNo") & "")
            ElseIf intControlType = 26 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Id", ReportFormDataTable.Rows(0).Item("BatchId") & "")
            ElseIf intControlType = 25 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Size", ReportFormDataTable.Rows(0).Item("BatchSize") & "")
            ElseIf intControlType = 24 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Events Text", ReportFormDataTable.Rows(0).Item("BatchEvents_Text") & "")
            ElseIf intControlType = 21 Then
                If ReportDisplayFormat = "P" Then
                    ' Batch and shift start and end times show the current time in the "P" format.
                    ' Otherwise they format the report-level value, which must be a valid date or
                    ' the outer Catch takes over.
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 22 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 360 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Shift Name", ReportFormDataTable.Rows(0).Item("ShiftName") & "")
            ElseIf intControlType = 361 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 362 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If

                ' ''Esignature controls
            ElseIf intControlType = 80 Then ' LogDateTime_L1
                ' Each e-signature type reads only row 0 of Reports_ESignature_Log. A missing or
                ' empty log shows two spaces.
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L1")) Then
                        ' A DBNull signature time also shows two spaces. Only the "P" format with
                        ' no log rows shows the current time.
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L1"), MyControlDataRow.Item("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 81 ' LoginName_L1
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    ' Empty or DBNull names and comments become two spaces. This keeps the printed
                    ' cell from being empty, which matches the label and missing-log cases.
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 82 ' Comments_L1
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("Comments_L1") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("Comments_L1") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 83 ' LogDateTime_L2
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L2")) Then
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L2"), MyControlDataRow.Item("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 84 ' LoginName_L2
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 85 ' Comments_L2
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("Comments_L2") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("Comments_L2") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 86 ' LogDateTime_L3
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L3")) Then
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0).Item("LogDateTime_L3"), MyControlDataRow.Item("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 87 ' LoginName_L3
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("LoginName_L3") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("LoginName_L3") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 88 ' Comments_L3
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("Comments_L3") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("Comments_L3") & "")
                Else
                    strLabelText = "  "
                End If

            ElseIf intControlType = 3 Then
                ' The five add-on types (3 to 7) copy AddOn1 to AddOn5 from the report row with no
                ' "P" placeholder.
                strLabelText &= ReportFormDataTable.Rows(0).Item("AddOn1") & ""
            ElseIf intControlType = 4 Then
                strLabelText &= ReportFormDataTable.Rows(0).Item("AddOn2") & ""
            ElseIf intControlType = 5 Then
                strLabelText &= ReportFormDataTable.Rows(0).Item("AddOn3") & ""
            ElseIf intControlType = 6 Then
                strLabelText &= ReportFormDataTable.Rows(0).Item("AddOn4") & ""
            ElseIf intControlType = 7 Then
                strLabelText &= ReportFormDataTable.Rows(0).Item("AddOn5") & ""

            ElseIf intControlType = 89 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = "Event Name"
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = "Event Name"
                Else
                    ' The event name is read from this control's own data column,
                    ' GetControlType(89) & "_" & ControlId. If that column is missing, the outer
                    ' Catch takes over.
                    strLabelText = TableDataTableRow.Item(GetControlType(89) + "_" & MyControlDataRow.Item("ControlId"))
                End If
                ' StartDateTime End DateTime
            ElseIf intControlType = 90 Then ' EventStartTime
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                ElseIf Not IsDBNull(ReportFormDataTable.Rows(0).Item("EventStartTime")) AndAlso ReportFormDataTable.Rows(0).Item("EventStartTime").ToString() <> String.Empty Then
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("EventStartTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    strLabelText = FormatDateTime(TableDataTableRow.Item(GetControlType(90) + "_" & MyControlDataRow.Item("ControlId")), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 91 Then ' EventEndTime
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                ElseIf Not IsDBNull(ReportFormDataTable.Rows(0).Item("EventEndTime")) AndAlso ReportFormDataTable.Rows(0).Item("EventEndTime").ToString() <> String.Empty Then
                    ' Event end time uses the same order of preference as the start time: "P"
                    ' placeholder first, then the report-level value, then a blank with no row,
                    ' then the row column.
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("EventEndTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    strLabelText = FormatDateTime(TableDataTableRow.Item(GetControlType(91) + "_" & MyControlDataRow.Item("ControlId")), MyControlDataRow.Item("ControlFormat"), "DTT")
                End If

            ElseIf intControlType = 27 Or intControlType = 223 Then ' BatchDuration LogDateDuration
                ' ''Batch Duration Total End Time - Start Time
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    If intControlType = 27 Then
                        ' The batch duration is BatchEndTime minus BatchStartTime, and the log
                        ' duration is ToDateTime minus FromDateTime. Each value is passed through
                        ' TranslateDateTime and CDate first.
                        DateDuration = CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime"))).Subtract(CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime"))))
                    Else
                        DateDuration = CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"))).Subtract(CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))))
                    End If
                    ' A bare "hh", "mm" or "ss" prints the whole duration in that unit.
                    ' Convert.ToUInt64 rounds half to even, so 90 minutes with "hh" prints "2" and
                    ' 150 minutes prints "2". A negative duration overflows UInt64 and ends in
                    ' "Tag Val Error".
                    If MyControlDataRow.Item("ControlFormat").ToString.Trim = "hh" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                    ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "mm" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                    ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "ss" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                    Else
                        ' This text, built from the TimeSpan parts as the shown text is, is what
                        ' gets stored in ReportFormDataTable.
                        strLabelText = MyControlDataRow.Item("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                    If intControlType = 27 Then
                        ' The computed text is saved into the report row so that other code
                        ' reading BatchDuration or LogDateDuration sees it.
                        ReportFormDataTable.Rows(0).Item("BatchDuration") = strLabelText
                    Else
                        ReportFormDataTable.Rows(0).Item("LogDateDuration") = strLabelText
                    End If
                    ' AcceptChanges commits the written cell, so the report row is not left marked
                    ' as modified.
                    ReportFormDataTable.AcceptChanges()
                    If MyControlDataRow.Item("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "ss" Then
                        ' The shown text is rebuilt by swapping the tokens for the real parts, as
                        ' the stored text is. Days are not padded; hours, minutes
                        ' and seconds get two digits. For 1 day 2 h 3 min 4 s with "dd:hh:mm:ss"
                        ' the result is "1:02:03:04".
                        strLabelText = MyControlDataRow.Item("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                End If

            ElseIf intControlType = 92 Then ' EventDuration
                ' ''Event Duration Total End Time - Start Time
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    ' ControlText names two row columns separated by "-", with braces removed. The
                    ' first column minus the second gives the duration, so "{End}-{Start}" reads
                    ' columns End and Start. A column name containing "-" would be split wrongly.
                    DateDuration = CDate(TranslateDateTime(TableDataTableRow.Item(MyControlDataRow.Item("ControlText").ToString.Split("-")(0).Replace("{", String.Empty).Replace("}", String.Empty)))).Subtract(CDate(TranslateDateTime(TableDataTableRow.Item(MyControlDataRow.Item("ControlText").ToString.Split("-")(1).Replace("{", String.Empty).Replace("}", String.Empty)))))
                    If MyControlDataRow.Item("ControlFormat").ToString.Trim = "hh" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                    ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "mm" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                    ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "ss" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                    Else
                        ' For a custom format, the duration's ticks are formatted as a DateTime,
                        ' and that text is what gets stored. "dd" there is the day of the month,
                        ' so 1 day 2 h with "dd:hh" is stored as "02:02", while the text returned
                        ' after the token replacement below is "1:02".
                        strLabelText = New DateTime(DateDuration.Ticks).ToString(MyControlDataRow.Item("ControlFormat"))
                    End If
                    ' The text is written into this control's column in the row at RowIndex.
                    ' RowIndex must therefore point to the same row as TableDataTableRow, and
                    ' TableDataTable must be supplied.
                    TableDataTable.Rows(RowIndex).Item(GetControlType(92) + "_" & MyControlDataRow.Item("ControlId")) = strLabelText
                    TableDataTable.AcceptChanges()
                    If MyControlDataRow.Item("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "ss" Then
                        strLabelText = MyControlDataRow.Item("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                End If

            ElseIf intControlType = 383 Then ' TotalEventDuration
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    If Not IsDBNull(ReportFormDataTable.Rows(0).Item("TotalEventDuration")) Then
                        ' TotalEventDuration must hold a TimeSpan-compatible value. A DBNull cell
                        ' prints "0" instead of a duration.
                        DateDuration = ReportFormDataTable.Rows(0).Item("TotalEventDuration")
                        If MyControlDataRow.Item("ControlFormat").ToString.Trim = "hh" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                        ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "mm" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                        ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "ss" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                        Else
                            strLabelText = New DateTime(DateDuration.Ticks).ToString(MyControlDataRow.Item("ControlFormat"))
                        End If
                        If MyControlDataRow.Item("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "ss" Then
                            ' For custom formats, the shown total is built by token replacement
                            ' with days unpadded, as for the batch duration. The "hh", "mm" and
                            ' "ss" totals are kept as computed above.
                            strLabelText = MyControlDataRow.Item("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                        End If
                    Else
                        strLabelText = "0"
                    End If
                End If

            ElseIf intControlType = 224 Then
                ' Lot number and lot id show their captions in the "P" format, otherwise the
                ' report-level value, or empty text if it is DBNull.
                strLabelText &= IIf(ReportDisplayFormat = "P", "Lot No", ReportFormDataTable.Rows(0).Item("LotNo") & "")
            ElseIf intControlType = 225 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Lot Id", ReportFormDataTable.Rows(0).Item("LotId") & "")

            ElseIf intControlType = 93 Then ' CommentsCategory_L1
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    ' The comment category for each signature level follows the same row 0 and
                    ' two-space rules as the other e-signature fields.
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L1") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L1") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 94 ' CommentsCategory_L2
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L2") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L2") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 95 ' CommentsCategory_L3
                If Not Reports_ESignature_Log Is Nothing AndAlso Not Reports_ESignature_Log.Rows.Count <= 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L3") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0).Item("CommentsCategory_L3") & "")
                Else
                    strLabelText = "  "
                End If

            ElseIf intControlType = 304 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    ' When PhaseStartTime or PhaseEndTime is DBNull or empty, no branch assigns
                    ' text, so the empty string from the reset is returned.
                    If Not IsDBNull(ReportFormDataTable.Rows(0).Item("PhaseStartTime")) AndAlso ReportFormDataTable.Rows(0).Item("PhaseStartTime").ToString() <> String.Empty Then
                        strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("PhaseStartTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                    End If
                End If
            ElseIf intControlType = 305 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    If Not IsDBNull(ReportFormDataTable.Rows(0).Item("PhaseEndTime")) AndAlso ReportFormDataTable.Rows(0).Item("PhaseEndTime").ToString() <> String.Empty Then
                        strLabelText = FormatDateTime(ReportFormDataTable.Rows(0).Item("PhaseEndTime"), MyControlDataRow.Item("ControlFormat"), "DTT")
                    End If
                End If
            ElseIf intControlType = 306 Then ' PhaseDuration
                ' ''Duration Total End Time - Start Time
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow.Item("ControlFormat"), "DTT")
                Else
                    If Not IsDBNull(ReportFormDataTable.Rows(0).Item("PhaseDuration")) Then
                        ' PhaseDuration is read as a stored TimeSpan and printed by the same rules
                        ' as TotalEventDuration, including "0" for DBNull.
                        DateDuration = ReportFormDataTable.Rows(0).Item("PhaseDuration")
                        If MyControlDataRow.Item("ControlFormat").ToString.Trim = "hh" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                        ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "mm" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                        ElseIf MyControlDataRow.Item("ControlFormat").ToString.Trim = "ss" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                        Else
                            strLabelText = New DateTime(DateDuration.Ticks).ToString(MyControlDataRow.Item("ControlFormat"))
                        End If
                        If MyControlDataRow.Item("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow.Item("ControlFormat").ToString.Trim <> "ss" Then
                            strLabelText = MyControlDataRow.Item("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                        End If
                    Else
                        strLabelText = "0"
                    End If
                End If
            End If

        Catch ex As Exception
            ' This catch-all covers errors the inner blocks do not handle, such as a missing
            ' ReportFormDataTable row or a bad date. It logs the control type and ControlId and
            ' returns "Tag Val Error" in place of the text.
            WriteErrorLogFile("Tag Val Error:-" + intControlType.ToString + " ControlId:" + MyControlDataRow.Item("ControlId").ToString + vbCrLf + ex.Message)
            strLabelText = "Tag Val Error"
        End Try

        ' strLabelText is returned on every path, including after the outer Catch. Only the local
        ' Catch in the type 1 and 2 branch returns earlier.
        Return strLabelText

    End Function

#End Region

#End Region

End Class
