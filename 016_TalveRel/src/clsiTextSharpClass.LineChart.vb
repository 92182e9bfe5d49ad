' Builds a line or bar chart image for one report cell and returns it as an iTextSharp image, or
' Nothing if it fails. The control row supplies titles, legend, axis, grid and safety-limit
' settings. The data table supplies the X timestamps in column 0. A SQLite query returns one
' configuration row per series; rows remapped between axis codes are carried in Plot_Axis. The
' chart is drawn into a shared field, rendered to PNG, and disposed in the Finally block. Several
' class fields (dr, objChart, the date and format fields, the temp strings) are overwritten on
' each call, so calls must not overlap.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Web

Imports System.Drawing.Printing
Imports System.Reflection
Imports DalviTor_2_2_Functions.modReportFunctions
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Custom.modCustomFunctions
Imports DalviTor_2_2_Custom.modSQLite
Imports System.Web.HttpUtility

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Takes the graph control row, the table cell row (TableId, CellWidth, CellHeight) and the
    ''' data table whose first column holds the timestamps. Returns an image sized to the cell, or
    ''' Nothing when the series query returns no table or any step outside the per-series loop
    ''' throws. Configuration, axis assignment, series binding, extra axes, safety lines and
    ''' rendering must run in this order, because later steps read the axis scale and series list
    ''' built by earlier ones.
    ''' </summary>
    Private Function Graph_Create_Line_Chart(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As iTextSharp.text.Image
        ' The outer Try turns any unhandled failure into a logged error and a Nothing result. This
        ' includes an empty TableDataTable, where Rows(0) throws.
        Try
            '*********************************************************************************;
            ' This Procedure Create Graph to Report 
            '*********************************************************************************;

            If dr IsNot Nothing Then dr = Nothing
            ' The class field dr is pointed at this call's control row, replacing any row left
            ' from an earlier chart.
            dr = MyControlDataRow


            '****************************************************************************************
            ' Create New Chart
            '****************************************************************************************
            objChart = New Chart
            '****************************************************************************************
            ' Create Chart Area
            '****************************************************************************************
            objChart.ChartAreas.Add(New ChartArea("ChartArea" & MyControlDataRow.Item("ControlId").ToString))

            ' A solid border style is set here, and the border colour is set to white just before
            ' rendering.
            objChart.BorderlineDashStyle = ChartDashStyle.Solid
            '****************************************************************************************
            ' Add Titel Charts
            '****************************************************************************************
            objChart.Titles.Add(New Title(CStr(MyControlDataRow.Item("GraphTitle"))))
            '****************************************************************************************
            ' add dot when value less than 1
            '****************************************************************************************
            AddHandler objChart.FormatNumber, AddressOf objChart_FormatNumber
            '****************************************************************************************
            ' Create Legend
            '****************************************************************************************
            objChart.Legends.Add(New Legend("Legend" & MyControlDataRow.Item("ControlId").ToString))
            '****************************************************************************************
            ' Legend Position
            '****************************************************************************************
            objChart.Legends.Item(0).Docking = MyControlDataRow.Item("Legend_Display_Position")
            '****************************************************************************************
            ' Legend Font And its Attributes
            '****************************************************************************************
            objChart.Legends.Item(0).Font = GetFonts(CStr(MyControlDataRow.Item("LegendFont")), String.Empty)
            '****************************************************************************************
            ' Legend foreground color
            '****************************************************************************************
            objChart.Legends.Item(0).TitleForeColor = System.Drawing.ColorTranslator.FromHtml(CStr(MyControlDataRow.Item("LegendTextColor")))
            '****************************************************************************************
            ' Legend Alignment
            '****************************************************************************************
            objChart.Legends.Item(0).Alignment = MyControlDataRow.Item("Legend_Alignment")
            '****************************************************************************************
            ' Legend Border Width
            '****************************************************************************************
            objChart.Legends.Item(0).BorderWidth = MyControlDataRow.Item("Legend_Border_Width")
            '****************************************************************************************
            ' Legend Border Color
            '****************************************************************************************
            objChart.Legends.Item(0).BorderColor = System.Drawing.ColorTranslator.FromHtml(CStr(MyControlDataRow.Item("Ledgend_Border_Color")))
            '****************************************************************************************
            ' Find First and last Datetime from the table
            '****************************************************************************************
            dtFirsDateTime = CDate(TableDataTable.Rows(0).Item(0))
            ' The first and last rows are taken as the time span, which assumes the rows are in
            ' time order. With one row, first and last are the same timestamp.
            dtLastDateTime = CDate(TableDataTable.Rows(TableDataTable.Rows.Count - 1).Item(0))
            '****************************************************************************************
            'When control format is set in report management use it as custom date time format, otherwise find the format automatically
            '****************************************************************************************
            Dim DatetimeMode As String
            ' A non-empty ControlFormat selects custom mode "C"; otherwise mode "A" derives
            ' the format from the first and last times. The mode letter is logged on errors, and
            ' in preview mode "A" lets the first series' range reset the axis label format.
            If CStr(MyControlDataRow.Item("ControlFormat").ToString) <> String.Empty Then
                ' The stored format is used as given for both the label text and the axis label
                ' format.
                strDateTimeFormat = CStr(MyControlDataRow.Item("ControlFormat").ToString)
                ' Custom mode: the X axis label format stays fixed even in preview mode.
                DatetimeMode = "C"
                ' And binds tighter than Or, so DateTime is chosen when the format has dd, or has
                ' mm without :mm. For example, "HH:mm" contains mm but also :mm and no dd, so it
                ' gets Time. "dd/MM HH:mm" contains dd, so it gets DateTime.
                If strDateTimeFormat.Contains("dd") Or strDateTimeFormat.Contains("mm") And strDateTimeFormat.Contains(":mm") = False Then
                    ' Used later as the XValueType of the bound series.
                    GraphChartValueType = ChartValueType.DateTime
                Else
                    ' Any custom format failing the test above, such as "HH:mm:ss", is treated as
                    ' time of day.
                    GraphChartValueType = ChartValueType.Time
                End If
            Else
                ' Automatic mode leaves GraphChartValueType at whatever value the field already
                ' holds.
                DatetimeMode = "A"
                ' The helper picks a label format from the span between the first and last
                ' timestamps.
                strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
            End If

            ' One X label per data row. Rows whose first column is not a date leave their slot as
            ' Nothing, so positions still line up with the Y values.
            xData = New String((TableDataTable.Rows.Count - 1)) {}
            ' Converts each timestamp into the label text used as the X value of bound series
            ' outside preview mode.
            For intTemp As Integer = 0 To TableDataTable.Rows.Count - 1
                If IsDate(TableDataTable.Rows(intTemp).Item(0)) = True Then
                    Try
                        ' The "DTT" argument is passed with the chosen format; the result is the
                        ' display string for that row.
                        xData(intTemp) = modReportFunctions.FormatDateTime(TableDataTable.Rows(intTemp).Item(0).ToString, strDateTimeFormat, "DTT")

                    Catch ex As Exception
                        ' The log line carries the mode letter and the raw value so a bad format
                        ' can be traced to custom or automatic mode.
                        WriteErrorLogFile("Graph_Create_Line_Chart " & DatetimeMode & ":-" & TableDataTable.Rows(intTemp).Item(0).ToString & ex.Message)
                        ' On a formatting error the raw cell value is kept, so the point still
                        ' gets an X label.
                        xData(intTemp) = TableDataTable.Rows(intTemp).Item(0)
                    End Try
                End If
            Next

            '****************************************************************************************
            ' Query String
            '****************************************************************************************
            strQuery = "Select RTCCTG.*,TC.TagId,RTCCTG.Series_Axsis Plot_Axis,TC.TagPath From Reports_Tables_Cells_Controls_Tags_Graph RTCCTG" & vbCrLf &
            "            Inner Join Tag_Configuration TC on TC.TagConfigId= RTCCTG.TagConfigId" & vbCrLf &
            "            WHERE ControlTagId =" & MyControlDataRow.Item("ControlTagId")

            ' TagConfigIds is a comma list of pipe-separated entries. Field 2 is the table id and
            ' field 3 is the graph tag id used to filter series. For example, with TableId 3, the
            ' entry "7|a|3|12" adds 12 to the filter.
            If ReportFormDataTable.Rows(0).Item("TagConfigIds").ToString <> String.Empty Then
                ' Splitting on "," gives one entry per tag configuration. An entry with fewer than
                ' three pipe fields throws on the index below, and the outer Catch handles it.
                strTemp = ReportFormDataTable.Rows(0).Item("TagConfigIds").ToString.Split(",")
                strTempString = String.Empty
                strTempString1 = String.Empty
                ' TagId find from Formated String ,
                For LoopIndex4 = 0 To strTemp.Length - 1
                    strFormulaArray = strTemp(LoopIndex4).Split("|")

                    ' Only entries belonging to this cell's table are collected; others are
                    ' skipped.
                    If strFormulaArray(2) = MyCellDataRow.Item("TableId") Then
                        ' A comma is added before every value except the first, building a plain
                        ' list such as "12,15".
                        If strTempString <> String.Empty Then strTempString = strTempString & ","
                        If strTempString1 <> String.Empty Then strTempString1 = strTempString1 & ","
                        strTempString = strTempString & strFormulaArray(0)
                        ' Field 3 is collected into the list that goes into the IN clause.
                        strTempString1 = strTempString1 & strFormulaArray(3)
                    End If
                Next
                ' If no entry matched this table, no GraphTagId filter is added and every graph
                ' tag of the control is queried.
                If strTempString1 <> String.Empty Then strQuery = strQuery & " AND GraphTagId IN (" & strTempString1 & ")"
            End If
            ' Sorting on the axis code puts P before P2, P3 and S. Row 0 therefore holds the
            ' lowest code, and the primary axis limit and title choices below read Rows(0) on
            ' that basis, while the secondary ones search for S2 or S3 rows.
            strQuery = strQuery & " ORDER BY Series_Axsis"

            ' One row per series, carrying the series title, colour, axis code and TagConfigId.
            MyTempDataTable = modSQLite.GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            ' A Nothing table ends the method with Nothing; the Finally block still disposes the
            ' chart.
            If MyTempDataTable Is Nothing Then
                Return Nothing
            End If

            ' Errors during axis remapping are swallowed, so the chart is still drawn with the
            ' configured codes.
            Try
                ' With no plain P series but some P2 or P3 series, the lowest code is promoted
                ' onto the primary axis. For example, P2 and P3 rows become P and P2; a lone P3
                ' becomes P.
                If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                    For j As Integer = 0 To MyTempDataTable.Rows.Count - 1
                        ' Only Plot_Axis is rewritten; Series_Axsis keeps the configured code for
                        ' limit and title lookups.
                        If MyTempDataTable.Rows(j).Item("Series_Axsis").ToString = "P2" Then
                            MyTempDataTable.Rows(j).Item("Plot_Axis") = "P"
                        ElseIf MyTempDataTable.Rows(j).Item("Series_Axsis").ToString = "P3" Then
                            ' P3 moves down to P only when no P2 exists to take that place.
                            If MyTempDataTable.Select("Series_Axsis='P2'").Count = 0 Then
                                MyTempDataTable.Rows(j).Item("Plot_Axis") = "P"
                            Else
                                MyTempDataTable.Rows(j).Item("Plot_Axis") = "P2"
                            End If
                        End If
                    Next
                ElseIf MyTempDataTable.Select("Plot_Axis='P2'").Count = 0 AndAlso MyTempDataTable.Select("Plot_Axis='P3'").Count > 0 Then
                    ' When a P exists but no P2, any P3 is moved to P2 so the extra axes stay
                    ' contiguous.
                    For j As Integer = 0 To MyTempDataTable.Rows.Count - 1
                        If MyTempDataTable.Rows(j).Item("Plot_Axis").ToString = "P3" Then
                            MyTempDataTable.Rows(j).Item("Plot_Axis") = "P2"
                        End If
                    Next
                End If
            Catch

            End Try

            '****************************************************************************************
            ' Graph Axix and Y Limit
            '****************************************************************************************
            With objChart.ChartAreas.Item(0)
                '****************************************************************************************
                ' Axis Label Style Set
                '****************************************************************************************
                If CDbl(MyControlDataRow.Item("Axis_X_MajorGrid_Interval")) > 0 Then
                    ' A positive major grid interval turns on dashed grid lines on all three axes.
                    .AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Dash
                    .AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Dash
                    .AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.Dash
                Else
                    ' A zero or negative interval leaves the dash style unset; a zero interval
                    ' also sets the line width to 0 further down.
                    .AxisX.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                    .AxisY.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                    .AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                End If
                '****************************************************************************************
                ' X Axis Options
                '****************************************************************************************
                .AxisX.LabelStyle.Format = strDateTimeFormat
                ' The X label format set just above is replaced in preview mode automatic mode
                ' once the first series is bound.
                .AxisX.IntervalOffset = 1.0
                ' The label angle comes straight from the control row and must convert to an
                ' integer.
                .AxisX.LabelStyle.Angle = CInt(MyControlDataRow.Item("Axis_X_Label_Angle"))
                .AxisX.IsStartedFromZero = True
                ' Major and minor grid intervals come from the control row as doubles. A value of
                ' 0 lets the chart choose.
                .AxisX.MajorGrid.Interval = CDbl(MyControlDataRow.Item("Axis_X_MajorGrid_Interval"))
                .AxisX.MinorGrid.Interval = CDbl(MyControlDataRow.Item("Axis_X_MinorGrid_Interval"))
                ' VariableCount lets the chart change the number of labels as the axis width
                ' changes.
                .AxisX.IntervalAutoMode = IntervalAutoMode.VariableCount
                '****************************************************************************************
                ' Y Axis Options
                '****************************************************************************************
                If MyControlDataRow.Item("Axis_Y_P_Limit_Display") = "1" Then
                    ' When no series uses plain P, row 0 holds the lowest code (P2 or P3) because
                    ' of the ORDER BY. That code's limits are applied to the left axis.
                    If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                        If MyTempDataTable.Rows(0).Item("Series_Axsis").ToString = "P2" Then
                            ' The limits are stored as text and converted to Double when assigned,
                            ' so a non-numeric value throws into the outer Catch.
                            .AxisY.Maximum = MyControlDataRow.Item("Axis_Y_P2_Upper_Limt").ToString
                            .AxisY.Minimum = MyControlDataRow.Item("Axis_Y_P2_Lower_Limt").ToString
                        ElseIf MyTempDataTable.Rows(0).Item("Series_Axsis").ToString = "P3" Then
                            .AxisY.Maximum = MyControlDataRow.Item("Axis_Y_P3_Upper_Limt").ToString
                            .AxisY.Minimum = MyControlDataRow.Item("Axis_Y_P3_Lower_Limt").ToString
                        End If
                    Else
                        ' The normal case uses the P limits whenever a P series exists, or when no
                        ' P2 or P3 exists either.
                        .AxisY.Maximum = MyControlDataRow.Item("Axis_Y_P_Upper_Limt").ToString
                        .AxisY.Minimum = MyControlDataRow.Item("Axis_Y_P_Lower_Limt").ToString
                    End If
                End If
                ' Secondary limits are applied only when their display flag is "1".
                If MyControlDataRow.Item("Axis_Y_S_Limit_Display") = "1" Then
                    ' With no plain S series, the right axis borrows the S2 limits if any S2
                    ' series exists, otherwise the S3 limits.
                    If MyTempDataTable.Select("Series_Axsis='S'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='S3'").Count > 0) Then
                        ' Unlike the primary side, this searches for S2 rather than reading row 0,
                        ' because S codes sort after the P codes.
                        If MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Then
                            .AxisY2.Maximum = MyControlDataRow.Item("Axis_Y_S2_Upper_Limt").ToString
                            .AxisY2.Minimum = MyControlDataRow.Item("Axis_Y_S2_Lower_Limt").ToString
                        ElseIf MyTempDataTable.Select("Series_Axsis='S3'").Count > 0 Then
                            .AxisY2.Maximum = MyControlDataRow.Item("Axis_Y_S3_Upper_Limt").ToString
                            .AxisY2.Minimum = MyControlDataRow.Item("Axis_Y_S3_Lower_Limt").ToString
                        End If
                    Else
                        ' Plain S limits are used when an S series exists or no S2 and S3 series
                        ' exist.
                        .AxisY2.Maximum = MyControlDataRow.Item("Axis_Y_S_Upper_Limt").ToString
                        .AxisY2.Minimum = MyControlDataRow.Item("Axis_Y_S_Lower_Limt").ToString
                    End If
                End If
                '****************************************************************************************
                ' X Axis Title
                '****************************************************************************************
                .AxisX.Title = MyControlDataRow.Item("Axis_X_Title").ToString
                '****************************************************************************************
                ' Y Left Axis Title
                '****************************************************************************************
                If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                    ' Same choice as the limits: the left title follows the code of row 0 when
                    ' plain P is absent.
                    If MyTempDataTable.Rows(0).Item("Series_Axsis").ToString = "P2" Then
                        .AxisY.Title = MyControlDataRow.Item("Axis_Y_P2_Title").ToString
                    ElseIf MyTempDataTable.Rows(0).Item("Series_Axsis").ToString = "P3" Then
                        .AxisY.Title = MyControlDataRow.Item("Axis_Y_P3_Title").ToString
                    End If
                Else
                    .AxisY.Title = MyControlDataRow.Item("Axis_Y_P_Title").ToString
                End If
                '****************************************************************************************
                ' Y Right Axis Title
                '****************************************************************************************
                If MyTempDataTable.Select("Series_Axsis='S'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='S3'").Count > 0) Then
                    ' The right title prefers S2 over S3, matching the secondary limit choice.
                    If MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Then
                        .AxisY2.Title = MyControlDataRow.Item("Axis_Y_S2_Title").ToString
                    ElseIf MyTempDataTable.Select("Series_Axsis='S3'").Count > 0 Then
                        .AxisY2.Title = MyControlDataRow.Item("Axis_Y_S3_Title").ToString
                    End If
                Else
                    ' When no S series exists at all, the S title is still set on the secondary
                    ' axis.
                    .AxisY2.Title = MyControlDataRow.Item("Axis_Y_S_Title").ToString
                End If
                '****************************************************************************************
                ' Axis Color
                '****************************************************************************************
                If CDbl(MyControlDataRow.Item("Axis_X_MajorGrid_Interval")) = 0 Then
                    ' A zero major interval hides the grid by setting line width 0. Negative
                    ' values fall to the LightGray branch.
                    .AxisX.MajorGrid.LineWidth = 0
                    .AxisY.MajorGrid.LineWidth = 0
                    .AxisY2.MajorGrid.LineWidth = 0
                Else
                    .AxisX.MajorGrid.LineColor = Color.LightGray
                    .AxisY.MajorGrid.LineColor = Color.LightGray
                    .AxisY2.MajorGrid.LineColor = Color.LightGray
                End If
                '****************************************************************************************
                ' Axis Label fonts
                '****************************************************************************************
                .AxisX.LabelStyle.Font = GetFonts(CStr(MyControlDataRow.Item("Axis_X_Label_Font")), String.Empty)
                ' Label fonts are resolved from the stored font strings through GetFonts, once per
                ' axis.
                .AxisY.LabelStyle.Font = GetFonts(CStr(MyControlDataRow.Item("Axis_Y_P_Label_Font")), String.Empty)
                .AxisY2.LabelStyle.Font = GetFonts(CStr(MyControlDataRow.Item("Axis_Y_S_Label_Font")), String.Empty)
                '****************************************************************************************
                ' Axis Font 
                '****************************************************************************************

                .AxisX.TitleFont = GetFonts(CStr(MyControlDataRow.Item("Axis_X_Title_Font")), String.Empty)
                ' Title fonts use separate font strings from the label fonts.
                .AxisY.TitleFont = GetFonts(CStr(MyControlDataRow.Item("Axis_Y_P_Title_Font")), String.Empty)
                .AxisY2.TitleFont = GetFonts(CStr(MyControlDataRow.Item("Axis_Y_S_Title_Font")), String.Empty)
            End With

            ' Each series row is added and bound inside its own Try, so one bad series is logged
            ' and the rest are still drawn.
            With objChart
                ' Series are added in query order, so Series(intTemp) is always the series just
                ' added for row intTemp.
                For intTemp As Integer = 0 To MyTempDataTable.Rows.Count - 1
                    Try
                        ' Series are reached by the row index of MyTempDataTable, so the nth
                        ' row must map to the nth series. Chart series names must be unique,
                        ' so a repeated Series_Title gets a generated series name; the legend
                        ' text still uses the title.
                        .Series.Add(New Series(If(.Series.IsUniqueName(CStr(MyTempDataTable.Rows(intTemp).Item("Series_Title"))), CStr(MyTempDataTable.Rows(intTemp).Item("Series_Title")), .Series.NextUniqueName())))
                        ' "L" gives thin lines and "B" gives horizontal bars. Any other value
                        ' keeps the chart's default series type.
                        If MyControlDataRow.Item("GraphType") = "L" Then
                            .Series(intTemp).ChartType = SeriesChartType.Line
                            .Series(intTemp).BorderWidth = 1
                        ElseIf MyControlDataRow.Item("GraphType") = "B" Then
                            .Series(intTemp).ChartType = SeriesChartType.Bar
                        End If

                        ' Display_Legends "1" shows every series in the legend under its
                        ' configured title.
                        If MyControlDataRow.Item("Display_Legends") = "1" Then
                            .Series(intTemp).IsVisibleInLegend = True
                            .Series(intTemp).LegendText = CStr(MyTempDataTable.Rows(intTemp).Item("Series_Title"))
                        Else
                            .Series(intTemp).IsVisibleInLegend = False
                        End If

                        ' Only the first letter of Series_Axsis decides which side a series is
                        ' drawn on. For example, P3 goes on the primary axis and S2 on the
                        ' secondary; extra axes are added later.
                        If MyTempDataTable.Rows(intTemp).Item("Series_Axsis").ToString.Substring(0, 1) = "P" Then
                            .Series(intTemp).YAxisType = AxisType.Primary
                        Else
                            .Series(intTemp).YAxisType = AxisType.Secondary
                        End If

                        ' The colour is an HTML colour string, such as "#FF0000" or a named
                        ' colour.
                        .Series(intTemp).Color = ColorTranslator.FromHtml(CStr(MyTempDataTable.Rows(intTemp).Item("Series_Color")))

                        ' In preview mode ("P") each series binds to its own table from
                        ' GraphDataTable, keyed by TagConfigId. Otherwise all series share the
                        ' formatted X labels and the report table.
                        If ReportDisplayFormat = "P" Then
                            ' The TagConfigId text must convert to Long; a blank value throws and
                            ' only this series is skipped.
                            MyDataTable_1 = GraphDataTable(CLng(MyTempDataTable.Rows(intTemp).Item("TagConfigId").ToString))
                            ' Column 0 supplies X and column 1 supplies Y for every row of the
                            ' series table.
                            .Series(intTemp).Points.DataBindXY(MyDataTable_1.Rows, MyDataTable_1.Columns(0).ColumnName, MyDataTable_1.Rows, MyDataTable_1.Columns(1).ColumnName)
                            ' Only the first series resets the time span and the X label format in
                            ' preview mode.
                            If intTemp = 0 Then
                                ' Rows(intTemp) is row 0 here, because this branch runs only when
                                ' intTemp is 0.
                                dtFirsDateTime = CDate(MyDataTable_1.Rows(intTemp).Item(0))
                                dtLastDateTime = CDate(MyDataTable_1.Rows(MyDataTable_1.Rows.Count - 1).Item(0))
                                ' The format is recomputed from the first series' own time span,
                                ' which can differ from the report table span.
                                strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                                ' In custom mode the control format already set on the axis is
                                ' kept.
                                If DatetimeMode = "A" Then .ChartAreas(0).AxisX.LabelStyle.Format = strDateTimeFormat
                                ' Only series 0 gets the value type in preview mode.
                                .Series(0).XValueType = GraphChartValueType
                            End If
                        Else
                            ' Finds the data table column that holds this series' values.
                            strColName = GetDataTableColumnName(MyTempDataTable.Rows(intTemp), TableDataTable, String.Empty, "")
                            .Series(intTemp).XValueType = GraphChartValueType
                            ' The X values are the formatted label strings from xData, one per
                            ' data row. The Y values come from the matching column of the same
                            ' rows.
                            .Series(intTemp).Points.DataBindXY(xData, TableDataTable.Columns(0).ColumnName, TableDataTable.Rows, TableDataTable.Columns(strColName).ColumnName)
                        End If

                    Catch ex As Exception
                        ' The per-series error is logged, and the loop moves on to the next series
                        ' row.
                        WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
                    End Try

                Next
            End With

            '***************************************************************************************
            ' Add Y Axis if
            '***************************************************************************************
            If MyTempDataTable.Select("Plot_Axis <> 'P' AND Plot_Axis <> 'S'").Count > 0 Then
                ' OffsetX and OffsetY step each extra axis further out, so several extra axes
                ' don't overlap.
                Dim OffsetX As Long = 0
                Dim OffsetY As Long = 0
                Dim dbUpperlimit As Double = 0
                Dim dbLowerLimit As Double = 0
                ' "Y" tells CreateYAxis to apply the limits passed with it; "N" leaves its scale
                ' automatic.
                Dim strDisplayYAxisMinMax As String = "N"
                ' A comma list of axis codes already drawn, so each extra axis code is created
                ' once.
                Dim strYAxisDisplayed As String = String.Empty
                ' A P3 extra axis needs more room on the left, so the plot area starts at 13
                ' instead of 9.
                If MyTempDataTable.Select("Plot_Axis='P3'").Count > 0 Then
                    ' ElementPosition values are percentages of the chart: X, Y, width, height.
                    objChart.ChartAreas.Item(0).Position = New ElementPosition(13, 25, 120, 70)
                    objChart.ChartAreas.Item(0).InnerPlotPosition = New ElementPosition(13, 5, 60, 70)
                Else
                    ' With only P2, S2 or S3 extra axes, the left offset is 9.
                    objChart.ChartAreas.Item(0).Position = New ElementPosition(9, 25, 120, 70)
                    objChart.ChartAreas.Item(0).InnerPlotPosition = New ElementPosition(9, 5, 60, 70)
                End If

                ' The loop starts at row 1 because row 0 holds the lowest axis code after sorting
                ' and is already on the main axis.
                For j As Integer = 1 To MyTempDataTable.Rows.Count - 1
                    ' Only remapped rows carry Plot_Axis (the table's own column, stored empty, keeps
                    ' the name and the aliased copy comes back as Plot_Axis1), so an empty one means
                    ' the configured code.
                    Dim strPlotAxis As String = MyTempDataTable.Rows(j).Item("Plot_Axis").ToString
                    ' An empty Plot_Axis falls back to the configured code, so plain P and S rows
                    ' keep length 1 and are skipped.
                    If strPlotAxis = String.Empty Then strPlotAxis = MyTempDataTable.Rows(j).Item("Series_Axsis").ToString
                    ' Only two-character codes such as P2 or S3 get an extra axis.
                    If strPlotAxis.Length > 1 Then
                        '*********************************************************************************************;
                        'To validate P2, P3,S2, S3 axis is created or not 
                        '*********************************************************************************************;
                        If strYAxisDisplayed <> String.Empty Then
                            ' Contains matches substrings of the comma list. For example, after
                            ' "P2" is drawn, another P2 series is skipped here.
                            If strYAxisDisplayed.Contains(MyTempDataTable.Rows(j).Item("Series_Axsis").ToString) = True Then
                                Continue For
                            End If
                        End If
                        If OffsetX = 0 Then
                            ' The first extra axis starts at 5 across and −3 down.
                            OffsetX = 5
                            OffsetY = -3
                            strYAxisDisplayed = MyTempDataTable.Rows(j).Item("Series_Axsis").ToString
                        Else
                            ' Each further extra axis moves 6 further across and 2.5 further down.
                            OffsetX = OffsetX + 6
                            ' OffsetY is a Long, so −5.5 is stored as −6 (VB rounds halves to
                            ' even).
                            OffsetY = OffsetY - 2.5
                            strYAxisDisplayed = strYAxisDisplayed & "," & MyTempDataTable.Rows(j).Item("Series_Axsis").ToString
                        End If
                        '*********************************************************************************************;
                        'To get  P2, P3,S2, S3 axis Minand max value
                        '*********************************************************************************************;
                        strDisplayYAxisMinMax = "N"
                        ' The display flag is looked up by the axis letter alone. For example, S3
                        ' reads Axis_Y_S_Limit_Display, while the limits below read the
                        ' S3-specific columns.
                        If MyControlDataRow.Item("Axis_Y_" & MyTempDataTable.Rows(j).Item("Series_Axsis").ToString.Substring(0, 1) & "_Limit_Display") = "1" Then
                            strDisplayYAxisMinMax = "Y"
                            ' The limit text is converted to Double on assignment. When the flag
                            ' is not "1", the previous limits stay in the variables but are passed
                            ' with "N".
                            dbUpperlimit = MyControlDataRow.Item("Axis_Y_" & MyTempDataTable.Rows(j).Item("Series_Axsis").ToString & "_Upper_Limt").ToString
                            dbLowerLimit = MyControlDataRow.Item("Axis_Y_" & MyTempDataTable.Rows(j).Item("Series_Axsis").ToString & "_Lower_Limt").ToString
                        End If
                        ' Series(j) is row j's series, because series were added in row order. The
                        ' title column is built from the full code, such as Axis_Y_S2_Title.
                        CreateYAxis(objChart, objChart.ChartAreas(0), objChart.Series.Item(j), MyControlDataRow.Item("Axis_Y_" & MyTempDataTable.Rows(j).Item("Series_Axsis").ToString & "_Title").ToString, strDisplayYAxisMinMax, dbUpperlimit, dbLowerLimit, OffsetX, OffsetY)
                    End If
                Next
            End If

            '****************************************************************************************
            ' Re aligmnet Horizontal Y axis 
            '****************************************************************************************
            objChart.ChartAreas.Item(0).RecalculateAxesScale()
            '****************************************************************************************
            ' Add Upper Safety Line
            '****************************************************************************************
            If MyControlDataRow.Item("Upper_Safety_Limit_Title") & "" <> String.Empty Then
                ' The axis maximum is read after RecalculateAxesScale. If the upper safety limit
                ' is above it, the axis is raised to 10 above the limit. For example, a maximum of
                ' 100 with a limit of 120 gives 130.
                If Val(objChart.ChartAreas.Item(0).AxisY.Maximum) < Val(MyControlDataRow.Item("Upper_Safety_Limit")) Then
                    ' Val turns a blank or non-numeric limit into 0.
                    objChart.ChartAreas.Item(0).AxisY.Maximum = Val(MyControlDataRow.Item("Upper_Safety_Limit")) + 10
                    objChart.Update()
                End If
                ' GenerateSafetyLine draws the titled line at the limit on the primary axis area.
                GenerateSafetyLine(objChart.ChartAreas.Item(0), CStr(MyControlDataRow.Item("Upper_Safety_Limit_Title")), CStr(MyControlDataRow.Item("Upper_Safety_Limit")))
            End If
            '****************************************************************************************
            ' Add Lower Safety Line
            '****************************************************************************************
            If MyControlDataRow.Item("Lower_Safety_Limit_Title") & "" <> String.Empty Then
                ' The mirror case: a lower limit below the axis minimum lowers the axis to 10
                ' below it. For example, a minimum of 0 with a limit of −5 gives −15.
                If Val(objChart.ChartAreas.Item(0).AxisY.Minimum) > Val(MyControlDataRow.Item("Lower_Safety_Limit")) Then
                    objChart.ChartAreas.Item(0).AxisY.Minimum = Val(MyControlDataRow.Item("Lower_Safety_Limit")) - 10
                    objChart.Update()
                End If
                ' Lower line drawn after any axis change so it falls inside the visible range.
                GenerateSafetyLine(objChart.ChartAreas.Item(0), CStr(MyControlDataRow.Item("Lower_Safety_Limit_Title")), CStr(MyControlDataRow.Item("Lower_Safety_Limit")))
            End If


            ' A white borderline on a white page hides the chart border.
            objChart.BorderlineColor = Color.White
            ' The width is the usable page width, less 50 points, times the cell's width
            ' percentage. For example, 500 usable points at CellWidth 50 gives 225.
            objChart.Width = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin - 50) * (MyCellDataRow.Item("CellWidth") / 100)
            ' The file version of the executing assembly, with dots removed, is read as one
            ' integer.
            Dim Verrsion As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion.ToString.Replace(".", "")
            ' Builds at or above 2200 shrink the chart to 88% of the cell height. For example, a
            ' cell of 200 gives 176; older builds use the full height.
            If CInt(Verrsion) >= 2200 Then
                objChart.Height = MyCellDataRow.Item("CellHeight") - (((MyCellDataRow.Item("CellHeight") * 12)) / 100)
            Else
                objChart.Height = (MyCellDataRow.Item("CellHeight"))
            End If

            ' The chart is rendered to an in-memory PNG, so no file is written.
            Dim stream As New MemoryStream
            objChart.SaveImage(stream, ChartImageFormat.Png)
            ' GetInstance reads the PNG from the stream's underlying byte buffer.
            Dim img As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(stream.GetBuffer)
            ' 100% keeps the image at its pixel size in the PDF.
            img.ScalePercent(100)
            ' The Finally block still runs after this return and disposes the chart.
            Return img

        Catch ex As Exception
            ' Errors are logged, and callers must handle a Nothing image.
            WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
            ' Callers must be ready for Nothing here as well as from the empty-query return above.
            Return Nothing
        Finally
            ' The chart is disposed after every call, whether it succeeds, fails or returns early;
            ' the PNG bytes were copied out before this.
            If objChart IsNot Nothing Then objChart.Dispose()
        End Try

    End Function

End Class
