' Turns one report control into the text shown in its spreadsheet cell. StdControls branches on
' the numeric control type and pulls the value from shared class state: the first row of
' ApplicationSetup_DT, ReportFormDataTable or Reports_ESignature_Log, the data row and table
' passed in, or a source table in MySourceDataSet. ReportDisplayFormat steers most branches: with
' "P" they show a caption, a column name or the current time instead of data, and with "R" and no
' data row several show a blank or a fixed label. Data values then pass through rounding,
' truncation or date formatting chosen by the control's ControlFormat and TagType. Duration types
' 27, 223 and 92 also write their text back into ReportFormDataTable or the passed table and
' commit it, so a call changes state that other code can read.
Imports Siemens.OpcUA
Imports System.Security.Cryptography.X509Certificates
Imports Opc.Ua
Imports Opc.Ua.Client
Imports Opc.Ua.Configuration
Imports ClosedXML
Imports ClosedXML.Excel
Imports DalviTor_2_2_Functions
Imports Newtonsoft.Json
Imports DalviTor_2_2_Custom


Partial Public Class clsCreateXLReport

    ''' <summary>
    ''' Builds the display text for one control. intControlType picks the branch, and
    ''' MyControlDataRow supplies ControlText, ControlFormat, TagType, ControlId and related
    ''' settings. TableDataTableRow and TableDataTable give the current data row and its table for
    ''' per-row types, and RowIndex is that row's position. A control type that matches no branch
    ''' returns the empty string set at the start.
    ''' </summary>
    Private Function StdControls(intControlType As Integer, MyCellDataRow As DataRow, MyControlDataRow As DataRow, Optional TableDataTableRow As DataRow = Nothing, Optional TableDataTable As DataTable = Nothing, Optional RowIndex As Integer = 0) As String
        ' Holds the data column that the lookup for type 342 resolves. The aggregate step after
        ' the lookup reads it, so whatever it holds at that point decides which column is
        ' aggregated.
        Dim strColName As String = String.Empty
        Try
            ' strLabelText is a class field, not a local, so it is cleared here. This makes each
            ' &= below act as a plain assignment and keeps text from an earlier call out of the
            ' result.
            strLabelText = String.Empty
            If intControlType = 23 Then
                strLabelText = "  "
            ElseIf intControlType = 363 Then
                ' Turns the zero-based RowIndex into a one-based count: RowIndex 0 gives "1" and
                ' RowIndex 9 gives "10".
                strLabelText = (RowIndex + 1).ToString
            ElseIf intControlType = 40 Then
                ' Reads the first row of ApplicationSetup_DT. An empty table throws here, and the
                ' outer Catch turns that into "Tag Val Error".
                strLabelText &= ApplicationSetup_DT.Rows(0)("CompanyName")
            ElseIf intControlType = 0 Then
                strLabelText &= ApplicationSetup_DT.Rows(0)("ApplicationName")
            ElseIf intControlType = 340 Then
                ' Appending "" turns DBNull into an empty string, so a null column does not fail
                ' the string conversion. The same idiom recurs in the lookups below.
                strLabelText &= ReportFormDataTable.Rows(0)("ReportName") & ""
            ElseIf intControlType = 341 Then
                ' IIf evaluates both arguments before it chooses, so ReportFormDataTable.Rows(0)
                ' is read even when ReportDisplayFormat is "P" and the placeholder "ReportCode" is
                ' returned. If that table has no row, both modes fail into the outer Catch. The
                ' same holds for every IIf below.
                strLabelText = IIf(ReportDisplayFormat = "P", "ReportCode", ReportFormDataTable.Rows(0)("ReportCode") & "")
            ElseIf intControlType = 380 Then
                strLabelText = MyControlDataRow("ControlText") & ""
            ElseIf intControlType = 100 Then
                ' Formats the report's start time with the control's own ControlFormat. Type 381
                ' does the same with ToDateTime.
                strLabelText &= FormatDateTime(ReportFormDataTable.Rows(0)("FromDateTime"), MyControlDataRow("ControlFormat"), "DTT")
            ElseIf intControlType = 381 Then
                strLabelText &= FormatDateTime(ReportFormDataTable.Rows(0)("ToDateTime"), MyControlDataRow("ControlFormat"), "DTT")
            ElseIf intControlType = 400 Then
                ' Types 400 to 402, 368 to 370, 301 and 302 share one pattern. In "P" mode the
                ' column name itself is shown as a placeholder; otherwise the cell shows that
                ' column's value from the first report row.
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Name", ReportFormDataTable.Rows(0)("Unit_Name") & "")
            ElseIf intControlType = 401 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Code", ReportFormDataTable.Rows(0)("Unit_Code") & "")
            ElseIf intControlType = 402 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Unit_Desc", ReportFormDataTable.Rows(0)("Unit_Desc") & "")
            ElseIf intControlType = 368 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Name", ReportFormDataTable.Rows(0)("Sub_Unit_Name") & "")
            ElseIf intControlType = 369 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Code", ReportFormDataTable.Rows(0)("Sub_Unit_Code") & "")
            ElseIf intControlType = 370 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Sub_Unit_Desc", ReportFormDataTable.Rows(0)("Sub_Unit_Desc") & "")
            ElseIf intControlType = 301 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "ProductName", ReportFormDataTable.Rows(0)("ProductName") & "")
            ElseIf intControlType = 302 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "ProductCode", ReportFormDataTable.Rows(0)("ProductCode") & "")
            ElseIf intControlType = 41 Then
                strLabelText &= ReportFormDataTable.Rows(0)("CurrentUser") & ""
            ElseIf intControlType = 222 Then
                ' In "P" mode the fixed sample "1 (min)" is shown. Otherwise LogInterval is shown
                ' as stored, with no unit added.
                strLabelText = IIf(ReportDisplayFormat = "P", "1 (min)", ReportFormDataTable.Rows(0)("LogInterval") & "")
            ElseIf intControlType = 101 Then
                ' GetFormulaTagValue resolves the formula in ControlText against the current data
                ' row. objEvalProvider.Eval then computes the result from that text.
                strLabelText = GetFormulaTagValue(TableDataTableRow, MyControlDataRow("ControlText"))
                strLabelText = objEvalProvider.Eval(strLabelText)
                ' And, not AndAlso, is used, so TagType is read even when the text is not numeric.
                ' Numeric results with TagType "N" are rounded and then formatted. For
                ' ControlFormat 2, 1234.567 becomes 1234.57, and FormatNumber gives "1,234.57"
                ' with the current culture's separators.
                If IsNumeric(strLabelText) = True And MyControlDataRow("TagType") = "N" Then
                    If MyControlDataRow("ControlFormat") > 0 Then
                        strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow("ControlFormat")))
                    End If
                    strLabelText = FormatNumber(strLabelText, MyControlDataRow("ControlFormat"))
                ElseIf IsDate(strLabelText) = True And MyControlDataRow("TagType") = "S" Then
                    strLabelText = FormatDateTime(strLabelText, MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 342 Then
                ' Only visible controls get a value. When ControlVisibility is anything other than
                ' "1", the cell keeps the empty string set at the start of the method.
                If MyControlDataRow("ControlVisibility") & "" = "1" Then
                    If ReportDisplayFormat = "P" Then
                        ' In "P" mode the cell shows the ControlText caption, or "Tag Val" when
                        ' that caption is empty.
                        strLabelText = IIf(MyControlDataRow("ControlText") & "" = String.Empty, "Tag Val", MyControlDataRow("ControlText") & "")
                    ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                        strLabelText = " "
                    Else
                        ' The value is looked for in four places, in this order. First comes the
                        ' column that GetDataTableColumnName finds in the passed table, then a
                        ' column named from GetControlType(342) and the ControlId, then a "Value"
                        ' column, and last the table named by SourceId in MySourceDataSet. An
                        ' empty name means no column was found.
                        strColName = GetDataTableColumnName(MyControlDataRow, TableDataTable, String.Empty, "")
                        If strColName <> String.Empty Then
                            If Not IsDBNull(TableDataTableRow(strColName)) Then
                                strLabelText = TableDataTableRow(strColName)
                            Else
                                ' The log names the column, and the cell gets a single space
                                ' instead of failing the string conversion on DBNull.
                                WriteErrorLogFile("For " & strColName & " Tag : - NULL VALUE FOUND")
                                strLabelText = " "
                            End If
                        Else
                            ' The ControlId column is used only for the Sum_Value and Tag_Name
                            ' positions. For Min, Max, Avg or Count the lookup moves on to "Value"
                            ' or SourceId. Or evaluates both comparisons, not just the first.
                            If TableDataTableRow.Table.Columns.Contains(GetControlType(342) & "_" & MyControlDataRow("ControlId")) AndAlso (MyControlDataRow("ControlDataPosition") = ControlDataPosition.Sum_Value Or MyControlDataRow("ControlDataPosition") = ControlDataPosition.Tag_Name) Then
                                If Not IsDBNull(TableDataTableRow.Item(GetControlType(342) & "_" & MyControlDataRow("ControlId"))) Then
                                    strLabelText = TableDataTableRow.Item(GetControlType(342) & "_" & MyControlDataRow("ControlId"))
                                Else
                                    WriteErrorLogFile("For " & GetControlType(342) & "_" & MyControlDataRow("ControlId") & " Tag : - NULL VALUE FOUND")
                                    strLabelText = " "
                                End If
                            Else
                                If TableDataTableRow.Table.Columns.Contains("Value") Then
                                    strColName = "Value"
                                    If Not IsDBNull(TableDataTableRow("Value")) Then
                                        strLabelText = TableDataTableRow("Value")
                                    Else
                                        WriteErrorLogFile("For Value Tag : - NULL VALUE FOUND")
                                        strLabelText = " "
                                    End If
                                Else
                                    If MyControlDataRow.Table.Columns.Contains("SourceId") Then
                                        ' Switches to a copy of the source table named by
                                        ' SourceId. The parameters TableDataTable and
                                        ' TableDataTableRow are reassigned only inside this call,
                                        ' and the aggregates below then run over this copy.
                                        TableDataTable = MySourceDataSet.Tables(MyControlDataRow("SourceId").ToString()).Copy
                                        strColName = GetDataTableColumnName(MyControlDataRow, TableDataTable, String.Empty, "")
                                        If strColName <> String.Empty Then
                                            ' When RowIndex is past the end, the first row is
                                            ' used: with 3 source rows, RowIndex 5 reads row 0. A
                                            ' source table with no rows makes Rows(0) throw, which
                                            ' ends in the outer Catch.
                                            If RowIndex < TableDataTable.Rows.Count Then
                                                TableDataTableRow = TableDataTable.Rows(RowIndex)
                                            Else
                                                TableDataTableRow = TableDataTable.Rows(0)
                                            End If
                                            If Not IsDBNull(TableDataTableRow(strColName)) Then
                                                strLabelText = TableDataTableRow(strColName)
                                            Else
                                                WriteErrorLogFile("For " & strColName & " Tag : - NULL VALUE FOUND")
                                                strLabelText = " "
                                            End If
                                        Else
                                            WriteErrorLogFile("Tag Error: - TAG NOT FOUND")
                                            strLabelText = " "
                                        End If
                                    Else
                                        WriteErrorLogFile("Tag Error: - TAG NOT FOUND")
                                        strLabelText = " "
                                    End If
                                End If
                            End If
                        End If

                        ' The aggregate replaces the single value found above and runs over every
                        ' row of TableDataTable, which is the source copy when the SourceId path
                        ' was taken. It needs strColName, which is "Value" when the value came
                        ' from the "Value" column. When it came from the ControlId column, which
                        ' already holds each row's aggregate, strColName is empty, the lookup
                        ' throws and the cell shows "Tag Val Error". Min, Max and Average over a
                        ' column with no non-null values throw, while Sum gives 0.
                        If MyControlDataRow("ControlDataPosition") = ControlDataPosition.Min_Value Then
                            Try
                                ' The Where clause drops DBNull before CDbl runs, so nulls never
                                ' reach the conversion. A non-numeric text cell still makes CDbl
                                ' throw, and the cell shows "Tag Val Error".
                                strLabelText = (Aggregate VarDR1 In TableDataTable.AsEnumerable Where VarDR1(strColName) IsNot DBNull.Value Into Min(CDbl(VarDR1(strColName)))).ToString
                            Catch ex As Exception
                                WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & " ColName:" & strColName & " ControlId:" & MyControlDataRow("ControlId").ToString & vbCrLf & ex.Message)
                                strLabelText = "Tag Val Error"
                            End Try
                        ElseIf MyControlDataRow("ControlDataPosition") = ControlDataPosition.Max_Value Then
                            Try
                                ' Uses the same filtering as Min: values 4, DBNull and 9 give "9".
                                strLabelText = (Aggregate VarDR1 In TableDataTable.AsEnumerable Where VarDR1(strColName) IsNot DBNull.Value Into Max(CDbl(VarDR1(strColName)))).ToString
                            Catch ex As Exception
                                WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & " ColName:" & strColName & " ControlId:" & MyControlDataRow("ControlId").ToString & vbCrLf & ex.Message)
                                strLabelText = "Tag Val Error"
                            End Try
                        ElseIf MyControlDataRow("ControlDataPosition") = ControlDataPosition.Avg_Value Then
                            Try
                                ' Only the non-null numbers are averaged: 2, DBNull and 4 give
                                ' "3". The null is neither counted nor treated as zero.
                                strLabelText = (Aggregate VarDR1 In TableDataTable.AsEnumerable Where VarDR1(strColName) IsNot DBNull.Value Into Average(CDbl(VarDR1(strColName)))).ToString
                            Catch ex As Exception
                                WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & " ColName:" & strColName & " ControlId:" & MyControlDataRow("ControlId").ToString & vbCrLf & ex.Message)
                                strLabelText = "Tag Val Error"
                            End Try
                        ElseIf MyControlDataRow("ControlDataPosition") = ControlDataPosition.Sum_Value Then
                            Try
                                ' Sum uses the same filter, so 2, DBNull and 4 give "6".
                                strLabelText = (Aggregate VarDR1 In TableDataTable.AsEnumerable Where VarDR1(strColName) IsNot DBNull.Value Into Sum(CDbl(VarDR1(strColName)))).ToString
                            Catch ex As Exception
                                WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & " ColName:" & strColName & " ControlId:" & MyControlDataRow("ControlId").ToString & vbCrLf & ex.Message)
                                strLabelText = "Tag Val Error"
                            End Try
                        ElseIf MyControlDataRow("ControlDataPosition") = ControlDataPosition.Count_Value Then
                            Try
                                ' Count takes a condition instead of a Where filter. Every row is
                                ' tested and only non-null cells are counted, so 5 rows with 2
                                ' nulls give "3".
                                strLabelText = (Aggregate VarDR1 In TableDataTable.AsEnumerable Into Count(VarDR1(strColName) IsNot DBNull.Value)).ToString
                            Catch ex As Exception
                                WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & " ColName:" & strColName & " ControlId:" & MyControlDataRow("ControlId").ToString & vbCrLf & ex.Message)
                                strLabelText = "Tag Val Error"
                            End Try
                        End If

                        ' Applies to whatever text the lookup or the aggregate left, whether a
                        ' single value or an aggregate. ControlFormat 1 to 3 rounds, 4 to 6
                        ' truncates, 0 or below goes to FormatNumber, and above 6 leaves the text
                        ' unchanged.
                        If IsNumeric(strLabelText) = True And MyControlDataRow("TagType") = "N" Then
                            If MyControlDataRow("ControlFormat") > 0 AndAlso MyControlDataRow("ControlFormat") < 4 Then
                                ' Rounds to ControlFormat decimals before FormatNumber runs: 2.789
                                ' with format 2 becomes 2.79 and is shown as "2.79".
                                strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow("ControlFormat")))
                                strLabelText = FormatNumber(strLabelText, MyControlDataRow("ControlFormat"))
                            ElseIf MyControlDataRow("ControlFormat") > 3 Then
                                If MyControlDataRow("ControlFormat") = 4 Then
                                    ' Formats 4, 5 and 6 cut off to one, two or three decimals
                                    ' instead of rounding. With format 5, 2.789 becomes
                                    ' Truncate(278.9) = 278, then 2.78, shown as "2.78". -2.789
                                    ' becomes "-2.78", because Truncate moves toward zero.
                                    strLabelText = String.Format("{0:0.0}", (Math.Truncate(CDec(strLabelText) * 10) / 10))
                                ElseIf MyControlDataRow("ControlFormat") = 5 Then
                                    strLabelText = String.Format("{0:0.00}", (Math.Truncate(CDec(strLabelText) * 100) / 100))
                                ElseIf MyControlDataRow("ControlFormat") = 6 Then
                                    strLabelText = String.Format("{0:0.000}", (Math.Truncate(CDec(strLabelText) * 1000) / 1000))
                                End If
                            Else
                                ' Reached for ControlFormat 0 or below. Format 0 gives a whole
                                ' number, so 2.6 is shown as "3".
                                strLabelText = FormatNumber(strLabelText, MyControlDataRow("ControlFormat"))
                            End If
                        ElseIf IsDate(strLabelText) = True And (MyControlDataRow("TagType") = "S" Or MyControlDataRow("TagType") = "D") Then
                            ' Text that is also a plain number is left as it is. So is any date
                            ' when ControlFormat is empty.
                            If IsNumeric(strLabelText) = False AndAlso MyControlDataRow("ControlFormat") & "" <> String.Empty Then
                                strLabelText = FormatDateTime(strLabelText, MyControlDataRow("ControlFormat"), "DTT")
                            End If
                        End If
                    End If
                End If
            ElseIf intControlType = 1 Or intControlType = 2 Then
                ' Types 1 and 2 read the row's column whose name is the TagConfigId.
                ' ColCollection, intColIndex, strQuery and MyDataTable_2 are class fields shared
                ' with the rest of the class, not locals.
                If ReportDisplayFormat = "P" Then
                    strLabelText = "Tag Val"
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    ColCollection = TableDataTableRow.Table.Columns
                    Try
                        intColIndex = ColCollection.IndexOf(MyControlDataRow("TagConfigId").ToString)
                        If intColIndex < 0 Then
                            ' When no column is named after the TagConfigId, the TagPath from
                            ' Tag_Configuration in the configuration SQLite database is tried as
                            ' the column name. No matching configuration row makes Rows(0) throw.
                            ' A TagPath that is not a column leaves intColIndex at -1, so the read
                            ' below throws. Both cases end in the Catch.
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & MyControlDataRow("TagConfigId")
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, False, Nothing)
                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0)("TagPath").ToString)
                            If Not MyDataTable_2 Is Nothing Then
                                MyDataTable_2.Dispose()
                            End If
                        End If
                        ' A DBNull cell cannot be converted to String, so it also ends in the
                        ' Catch and the cell shows "Tag Val Error".
                        strLabelText = TableDataTableRow(intColIndex)
                        If IsNumeric(strLabelText) = True Then
                            ' Numeric values are formatted only when ControlFormat is not empty,
                            ' using the same round-then-FormatNumber pair as formulas.
                            If MyControlDataRow("ControlFormat") <> String.Empty Then
                                If MyControlDataRow("ControlFormat") > 0 Then
                                    strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlDataRow("ControlFormat")))
                                End If
                                strLabelText = FormatNumber(strLabelText, MyControlDataRow("ControlFormat"))
                            End If
                        ElseIf IsDate(strLabelText) = True Then
                            ' Date values are formatted here with no TagType check, unlike the
                            ' other data branches.
                            strLabelText = FormatDateTime(strLabelText, MyControlDataRow("ControlFormat"), "DTT")
                        End If
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Bar_Chart(0)" & vbCrLf & ex.Message)
                        strLabelText = "Tag Val Error"
                        ' This branch returns at once, so the caller gets "Tag Val Error".
                        Return strLabelText
                    End Try

                End If
            ElseIf intControlType = 364 Or intControlType = 365 Or intControlType = 366 Or intControlType = 367 Or intControlType = 371 Then
                ' Types 364, 365, 366, 367 and 371 are handed to GetMinMaxAvgSumMKTValue along
                ' with the whole table. This is the only use of MyCellDataRow in the method.
                strLabelText = GetMinMaxAvgSumMKTValue(MyCellDataRow, MyControlDataRow, TableDataTable, intControlType)
            ElseIf intControlType = 303 Then
                ' Shows the current time in every display mode.
                strLabelText &= FormatDateTime(Now.ToString, MyControlDataRow("ControlFormat"), "DTT").ToString
            ElseIf intControlType = 221 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now.ToString, MyControlDataRow("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    ' With "R" and no data row the cell shows " Log Date". Otherwise it shows the
                    ' row's LogDateTime column, formatted.
                    strLabelText = " Log Date"
                Else
                    strLabelText = FormatDateTime(TableDataTableRow("LogDateTime"), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 382 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Tag Name", ReportFormDataTable.Rows(0)("Tag_Name") & "")
            ElseIf intControlType = 20 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch No", ReportFormDataTable.Rows(0)("BatchNo") & "")
            ElseIf intControlType = 26 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Id", ReportFormDataTable.Rows(0)("BatchId") & "")
            ElseIf intControlType = 25 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Size", ReportFormDataTable.Rows(0)("BatchSize") & "")
            ElseIf intControlType = 24 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Batch Events Text", ReportFormDataTable.Rows(0)("BatchEvents_Text") & "")
            ElseIf intControlType = 21 Then
                If ReportDisplayFormat = "P" Then
                    ' In "P" mode, types 21 and 22, and likewise 361 and 362, show the current
                    ' time instead of the stored start or end time.
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0)("BatchStartTime"), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 22 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0)("BatchEndTime"), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 360 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Shift Name", ReportFormDataTable.Rows(0)("ShiftName") & "")
            ElseIf intControlType = 361 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime"), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 362 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    strLabelText = FormatDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime"), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 80 Then
                ' Types 80 to 88 read only the first row of Reports_ESignature_Log. They form
                ' three groups of date, login name and comments, one each for levels L1, L2 and
                ' L3. Two spaces stand for an empty value.
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0)("LogDateTime_L1")) Then
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0)("LogDateTime_L1"), MyControlDataRow("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    ' With no log rows, a date control shows the current time in "P" mode and two
                    ' spaces otherwise. FormatDateTime runs in both modes because IIf evaluates
                    ' both arguments.
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 81 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    ' An empty login name and a DBNull one both give two spaces, because & ""
                    ' turns DBNull into an empty string first.
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("LoginName_L1") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("LoginName_L1") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 82 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("Comments_L1") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("Comments_L1") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 83 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0)("LogDateTime_L2")) Then
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0)("LogDateTime_L2"), MyControlDataRow("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 84 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("LoginName_L2") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("LoginName_L2") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 85 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("Comments_L2") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("Comments_L2") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 86 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    If Not IsDBNull(Reports_ESignature_Log.Rows(0)("LogDateTime_L3")) Then
                        strLabelText = FormatDateTime(Reports_ESignature_Log.Rows(0)("LogDateTime_L3"), MyControlDataRow("ControlFormat"), "DTT")
                    Else
                        strLabelText = "  "
                    End If
                Else
                    strLabelText = IIf(ReportDisplayFormat = "P", FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT"), "  ")
                End If
            ElseIf intControlType = 87 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("LoginName_L3") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("LoginName_L3") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 88 Then
                If Not Reports_ESignature_Log Is Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                    strLabelText = IIf(Reports_ESignature_Log.Rows(0)("Comments_L3") & "" = String.Empty, "  ", Reports_ESignature_Log.Rows(0)("Comments_L3") & "")
                Else
                    strLabelText = "  "
                End If
            ElseIf intControlType = 3 Then
                ' Types 3 to 7 map in order to AddOn1 to AddOn5 of the first report row.
                strLabelText &= ReportFormDataTable.Rows(0)("AddOn1") & ""
            ElseIf intControlType = 4 Then
                strLabelText &= ReportFormDataTable.Rows(0)("AddOn2") & ""
            ElseIf intControlType = 5 Then
                strLabelText &= ReportFormDataTable.Rows(0)("AddOn3") & ""
            ElseIf intControlType = 6 Then
                strLabelText &= ReportFormDataTable.Rows(0)("AddOn4") & ""
            ElseIf intControlType = 7 Then
                strLabelText &= ReportFormDataTable.Rows(0)("AddOn5") & ""
            ElseIf intControlType = 89 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = "Event Name"
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = "Event Name"
                Else
                    ' The event column is named from GetControlType(89) and the ControlId. A
                    ' missing column or a DBNull value fails the read and ends in the outer Catch.
                    strLabelText = TableDataTableRow.Item(GetControlType(89) & "_" & MyControlDataRow("ControlId"))
                End If
            ElseIf intControlType = 90 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    ' Types 90 and 91 read their own columns, named the same way, and format them
                    ' as dates.
                    strLabelText = FormatDateTime(TableDataTableRow.Item(GetControlType(90) & "_" & MyControlDataRow("ControlId")), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 91 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                ElseIf ReportDisplayFormat = "R" And TableDataTableRow Is Nothing Then
                    strLabelText = " "
                Else
                    strLabelText = FormatDateTime(TableDataTableRow.Item(GetControlType(91) & "_" & MyControlDataRow("ControlId")), MyControlDataRow("ControlFormat"), "DTT")
                End If
            ElseIf intControlType = 27 Or intControlType = 223 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    If intControlType = 27 Then
                        ' Type 27 measures the batch and type 223 measures the report's from-to
                        ' range. Each end goes through TranslateDateTime and CDate first.
                        DateDuration = CDate(TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime"))).Subtract(CDate(TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime"))))
                    Else
                        DateDuration = CDate(TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime"))).Subtract(CDate(TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime"))))
                    End If
                    If MyControlDataRow("ControlFormat").ToString.Trim = "hh" Then
                        ' For "hh", "mm" and "ss" the cell shows the whole total. Convert.ToUInt64
                        ' rounds to the nearest value with ties to even, so 90 minutes with "hh"
                        ' is 1.5 hours and shows "2". An end more than half a unit before the
                        ' start gives a negative total that ToUInt64 rejects, and the cell shows
                        ' "Tag Val Error".
                        strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                    ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "mm" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                    ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "ss" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                    Else
                        ' The text built from the TimeSpan parts is stored in BatchDuration or
                        ' LogDateDuration below and shown in the cell. For 1 day 2 h 3 min 4 s
                        ' with "dd:hh:mm:ss" both are "1:02:03:04".
                        strLabelText = MyControlDataRow("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                    If intControlType = 27 Then
                        ' The result is written back to the first report row and committed with
                        ' AcceptChanges. For "hh", "mm" and "ss" the stored value is the whole
                        ' count, for example "2".
                        ReportFormDataTable.Rows(0)("BatchDuration") = strLabelText
                    Else
                        ReportFormDataTable.Rows(0)("LogDateDuration") = strLabelText
                    End If
                    ReportFormDataTable.AcceptChanges()
                    ' For other formats the label is rebuilt after storing, with Days left
                    ' unpadded: 30 hours with "dd:hh" shows "1:06".
                    If MyControlDataRow("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow("ControlFormat").ToString.Trim <> "ss" Then
                        strLabelText = MyControlDataRow("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                End If
            ElseIf intControlType = 92 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    ' ControlText holds two column names in braces, joined by a hyphen.
                    ' "{End}-{Start}" takes End minus Start from the current row. The split is on
                    ' every hyphen, so a column name that contains one would be cut apart.
                    DateDuration = CDate(TranslateDateTime(TableDataTableRow(MyControlDataRow("ControlText").ToString.Split("-")(0).Replace("{", String.Empty).Replace("}", String.Empty)))).Subtract(CDate(TranslateDateTime(TableDataTableRow(MyControlDataRow("ControlText").ToString.Split("-")(1).Replace("{", String.Empty).Replace("}", String.Empty)))))
                    If MyControlDataRow("ControlFormat").ToString.Trim = "hh" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                    ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "mm" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                    ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "ss" Then
                        strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                    Else
                        ' New DateTime(ticks) reads the duration as a date after year 1, so "dd"
                        ' here is a day of the month, one more than the whole days. A negative
                        ' duration throws and ends in "Tag Val Error".
                        strLabelText = New DateTime(DateDuration.Ticks).ToString(MyControlDataRow("ControlFormat"))
                    End If
                    ' This text is stored in the passed table's row at RowIndex, so the caller's
                    ' DataTable changes. For 1 day 2 h 3 min 4 s with "dd:hh:mm:ss", the stored
                    ' text is "02:02:03:04" while the cell text rebuilt just below is
                    ' "1:02:03:04".
                    TableDataTable.Rows(RowIndex).Item(GetControlType(92) & "_" & MyControlDataRow("ControlId")) = strLabelText
                    TableDataTable.AcceptChanges()
                    If MyControlDataRow("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow("ControlFormat").ToString.Trim <> "ss" Then
                        strLabelText = MyControlDataRow("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                    End If
                End If
            ElseIf intControlType = 383 Then
                If ReportDisplayFormat = "P" Then
                    strLabelText = FormatDateTime(Now, MyControlDataRow("ControlFormat"), "DTT")
                Else
                    If Not IsDBNull(ReportFormDataTable.Rows(0)("TotalEventDuration")) Then
                        ' TotalEventDuration must hold a TimeSpan value, and DBNull shows "0". The
                        ' cell text follows the same "hh", "mm", "ss" and Replace rules as type
                        ' 92, but nothing is written back.
                        DateDuration = ReportFormDataTable.Rows(0)("TotalEventDuration")
                        If MyControlDataRow("ControlFormat").ToString.Trim = "hh" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalHours)
                        ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "mm" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalMinutes)
                        ElseIf MyControlDataRow("ControlFormat").ToString.Trim = "ss" Then
                            strLabelText = Convert.ToUInt64(DateDuration.TotalSeconds)
                        Else
                            ' As with type 92, this DateTime text is replaced just below for any
                            ' format other than "hh", "mm" and "ss".
                            strLabelText = New DateTime(DateDuration.Ticks).ToString(MyControlDataRow("ControlFormat"))
                        End If
                        If MyControlDataRow("ControlFormat").ToString.Trim <> "hh" And MyControlDataRow("ControlFormat").ToString.Trim <> "mm" And MyControlDataRow("ControlFormat").ToString.Trim <> "ss" Then
                            strLabelText = MyControlDataRow("ControlFormat").ToString.Replace("dd", DateDuration.Days).Replace("hh", DateDuration.Hours.ToString("00")).Replace("mm", DateDuration.Minutes.ToString("00")).Replace("ss", DateDuration.Seconds.ToString("00"))
                        End If
                    Else
                        strLabelText = "0"
                    End If
                End If
            ElseIf intControlType = 224 Then
                ' Types 224 and 225 follow the same placeholder pattern as the unit and product
                ' types.
                strLabelText &= IIf(ReportDisplayFormat = "P", "Lot No", ReportFormDataTable.Rows(0)("LotNo") & "")
            ElseIf intControlType = 225 Then
                strLabelText &= IIf(ReportDisplayFormat = "P", "Lot Id", ReportFormDataTable.Rows(0)("LotId") & "")
            End If
        Catch ex As Exception
            ' Failures that reach here are logged, and the caller sees only "Tag Val Error".
            WriteErrorLogFile("Tag Val Error:-" & intControlType.ToString & vbCrLf & ex.Message)
            strLabelText = "Tag Val Error"
        End Try
        Return strLabelText
    End Function

End Class
