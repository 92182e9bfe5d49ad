' Draws one report cell's graph as a line or bar chart with the Windows Forms charting library and
' returns it as a PNG image in a MemoryStream. The X values come from the first column of the
' cell's table data. The series settings come from the configuration database, optionally narrowed
' by the report form's tag list. Axis codes P and S pick the primary and secondary Y axes, and P2,
' P3, S2 and S3 series get extra axes through CreateYAxis. The work runs through class fields
' (objChart, strDateTimeFormat, GraphChartValueType, xData, MyTempDataTable, strQuery), and
' ReportFormDataTable and ReportDisplayFormat must be filled before the call. Any failure is
' logged and Nothing is returned.
Imports System.Data.OleDb
Imports DalviTor_2_2_Functions.clsEvents
Imports DalviTor_2_2_Functions.clsReportGeneration
Imports System.IO
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports DalviTor_2_2_Functions.clsXLReportGeneration
Imports System.Data.SqlClient
Imports DalviTor_2_2_Functions.modDeclaration
Imports System.IO.File
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modConstants
Imports DalviTor_2_2_Functions.modListFunctions
Imports DalviTor_2_2_Functions.modStructures
Partial Public Class clsCreateXLReport

    ''' <summary>
    ''' Builds the chart in the shared objChart field, so the Finally block disposes it on every
    ''' path, including the early Return Nothing. The MemoryStream it returns has its position at
    ''' the end of the PNG data.
    ''' </summary>
    Private Function Graph_Create_Line_Chart(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As MemoryStream
        Try
            objChart = New Chart
            objChart.ChartAreas.Add(New ChartArea("ChartArea" & MyControlDataRow("ControlId").ToString))
            objChart.BorderlineDashStyle = ChartDashStyle.Solid
            objChart.Titles.Add(New Title(MyControlDataRow("GraphTitle")))
            ' Numbers on the chart are formatted by objChart_FormatNumber for as long as this
            ' chart exists.
            AddHandler objChart.FormatNumber, AddressOf objChart_FormatNumber

            'Set the legends
            objChart.Legends.Add(New Legend("Legend" & MyControlDataRow("ControlId").ToString))
            ' Docking, alignment and width are taken straight from the control row's columns and
            ' converted to the chart's enum and integer types. FromHtml reads the colour columns
            ' as HTML colour text such as "#FF0000".
            objChart.Legends(0).Docking = MyControlDataRow("Legend_Display_Position")
            objChart.Legends(0).Font = GetFonts(MyControlDataRow("LegendFont"), String.Empty)
            objChart.Legends(0).TitleForeColor = System.Drawing.ColorTranslator.FromHtml(MyControlDataRow("LegendTextColor"))
            objChart.Legends(0).Alignment = CType(MyControlDataRow("Legend_Alignment"), System.Drawing.StringAlignment)
            objChart.Legends(0).BorderWidth = CType(MyControlDataRow("Legend_Border_Width"), Integer)
            objChart.Legends(0).BorderColor = System.Drawing.ColorTranslator.FromHtml(MyControlDataRow("Ledgend_Border_Color"))

            ' The first column of TableDataTable is read as a time column and the first and last
            ' rows give the time range. An empty table throws here, and the outer Catch then
            ' returns Nothing.
            dtFirsDateTime = TableDataTable.Rows(0)(0)
            dtLastDateTime = TableDataTable.Rows(TableDataTable.Rows.Count - 1)(0)

            Dim strRowTypye As String
            ' With no ControlFormat, the X format is derived from the time range (row type "A")
            ' and GraphChartValueType keeps whatever value it already held. With a custom format
            ' (row type "C"), the value type is chosen from the format text.
            If MyControlDataRow("ControlFormat").ToString = String.Empty Then
                strRowTypye = "A"
                Dim strDateFormat As String
                strDateFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                strDateTimeFormat = strDateFormat
            Else
                strDateTimeFormat = MyControlDataRow("ControlFormat").ToString
                strRowTypye = "C"
                ' Day or minute-of-date patterns mean DateTime, otherwise Time. For example
                ' "dd-MM-yyyy" contains "dd", so it gives DateTime, while "HH:mm" only has "mm"
                ' after a colon, so it gives Time.
                If strDateTimeFormat.Contains("dd") Or (strDateTimeFormat.Contains("mm") And Not strDateTimeFormat.Contains(":mm")) Then
                    GraphChartValueType = ChartValueType.DateTime
                Else
                    GraphChartValueType = ChartValueType.Time
                End If
            End If
            ' xData holds one formatted X label per table row. Rows whose first cell is not a date
            ' stay Nothing, and a row whose formatting fails keeps its raw value after the error
            ' is logged.
            ReDim xData(TableDataTable.Rows.Count - 1)
            For i As Integer = 0 To TableDataTable.Rows.Count - 1  'Format X Axsis date string
                If IsDate(TableDataTable.Rows(i)(0)) Then
                    Try
                        xData(i) = FormatDateTime(TableDataTable.Rows(i)(0).ToString, strDateTimeFormat, "DTT")
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Line_Chart " & strRowTypye & ":-" & TableDataTable.Rows(i)(0).ToString & ex.Message)
                        xData(i) = TableDataTable.Rows(i)(0)
                    End Try
                End If
            Next

            ' The query gets every series configured for this control together with its tag.
            ' Plot_Axis starts as a copy of Series_Axsis so that it can be remapped below without
            ' losing the configured code.
            strQuery = "Select RTCCTG.*,TC.TagId,RTCCTG.Series_Axsis Plot_Axis,TC.TagPath From Reports_Tables_Cells_Controls_Tags_Graph RTCCTG
            Inner Join Tag_Configuration TC on TC.TagConfigId= RTCCTG.TagConfigId
            WHERE ControlTagId =" & MyControlDataRow("ControlTagId")

            'Check if any defined column in table filter is there then consider it only to diplay in grid
            If ReportFormDataTable.Rows(0)("TagConfigIds").ToString <> String.Empty Then
                ' TagConfigIds is a comma-separated list of pipe-separated entries. Field 2 is
                ' matched against this cell's TableId, and field 3 of each match is collected for
                ' the IN filter. For example "a|b|5|42,c|d|6|43" with TableId 5 adds " AND
                ' GraphTagId IN (42)". If nothing matches, no filter is added.
                strTemp = ReportFormDataTable.Rows(0)("TagConfigIds").ToString.Split(",")
                strTempString = String.Empty
                strTempString1 = String.Empty
                For LoopIndex4 = 0 To strTemp.Length - 1
                    strFormulaArray = strTemp(LoopIndex4).Split("|")

                    If strFormulaArray(2) = MyCellDataRow("TableId") Then
                        If strTempString <> String.Empty Then
                            strTempString = strTempString & ","
                        End If
                        If strTempString1 <> String.Empty Then
                            strTempString1 = strTempString1 & ","
                        End If
                        strTempString = strTempString & strFormulaArray(0)
                        strTempString1 = strTempString1 & strFormulaArray(3)
                    End If
                Next
                If strTempString1 <> String.Empty Then
                    strQuery = strQuery & " AND GraphTagId IN (" & strTempString1 & ")"
                End If
            End If
            ' The sort puts P before P2 and P3, and all P rows before S rows. Rows(0) is what
            ' picks the primary titles and limits below, while the secondary ones are found by
            ' searching for S2 or S3 rows.
            strQuery = strQuery & " ORDER BY Series_Axsis"
            ' A Nothing result ends the method with Nothing, and the chart is still disposed by
            ' Finally.
            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            If MyTempDataTable Is Nothing Then Return Nothing

            Try
                ' When no plain P series exists, the extra primary series are moved down so that
                ' one of them uses the main Y axis. Rows P2 and P3 become P and P2, and a lone P3
                ' becomes P. Otherwise a P3 with no P2 is moved to P2. S codes are never remapped,
                ' and any error here is swallowed, leaving Plot_Axis as loaded.
                If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                    For intLoop As Integer = 0 To MyTempDataTable.Rows.Count - 1
                        If MyTempDataTable.Rows(intLoop)("Series_Axsis").ToString = "P2" Then
                            MyTempDataTable.Rows(intLoop)("Plot_Axis") = "P"
                        ElseIf MyTempDataTable.Rows(intLoop)("Series_Axsis").ToString = "P3" Then
                            If MyTempDataTable.Select("Series_Axsis='P2'").Count = 0 Then
                                MyTempDataTable.Rows(intLoop)("Plot_Axis") = "P"
                            Else
                                MyTempDataTable.Rows(intLoop)("Plot_Axis") = "P2"
                            End If
                        End If
                    Next intLoop
                ElseIf MyTempDataTable.Select("Plot_Axis='P2'").Count = 0 AndAlso MyTempDataTable.Select("Plot_Axis='P3'").Count > 0 Then
                    For intLoop As Integer = 0 To MyTempDataTable.Rows.Count - 1
                        If MyTempDataTable.Rows(intLoop)("Plot_Axis").ToString = "P3" Then MyTempDataTable.Rows(intLoop)("Plot_Axis") = "P2"
                    Next intLoop
                End If
            Catch
            End Try
            'Set the axis
            With objChart.ChartAreas(0)
                .AxisX.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                .AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                .AxisX.LabelStyle.Format = strDateTimeFormat
                ' Labels are offset by one interval, and the interval count varies with the chart
                ' size instead of being fixed.
                .AxisX.IntervalOffset = 1
                .AxisX.LabelStyle.Angle = MyControlDataRow("Axis_X_Label_Angle")
                .AxisX.IsStartedFromZero = True
                .AxisX.MajorGrid.Interval = MyControlDataRow("Axis_X_MajorGrid_Interval")
                .AxisX.MinorGrid.Interval = MyControlDataRow("Axis_X_MinorGrid_Interval")
                .AxisX.IntervalAutoMode = IntervalAutoMode.VariableCount

                'Set the legends for Y Axis & Y2 Axis
                'Y Axis
                If MyControlDataRow("Axis_Y_P_Limit_Display") = "1" Then
                    ' With no P series, the limits come from Rows(0)'s code. For rows P2, P3 and
                    ' S, that is the P2 limit columns. Limit text is converted to Double when it
                    ' is assigned.
                    If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                        If MyTempDataTable.Rows(0)("Series_Axsis").ToString = "P2" Then
                            .AxisY.Maximum = MyControlDataRow("Axis_Y_P2_Upper_Limt").ToString
                            .AxisY.Minimum = MyControlDataRow("Axis_Y_P2_Lower_Limt").ToString
                        ElseIf MyTempDataTable.Rows(0)("Series_Axsis").ToString = "P3" Then
                            .AxisY.Maximum = MyControlDataRow("Axis_Y_P3_Upper_Limt").ToString
                            .AxisY.Minimum = MyControlDataRow("Axis_Y_P3_Lower_Limt").ToString
                        End If
                    Else
                        .AxisY.Maximum = MyControlDataRow("Axis_Y_P_Upper_Limt").ToString
                        .AxisY.Minimum = MyControlDataRow("Axis_Y_P_Lower_Limt").ToString
                    End If
                End If

                If MyControlDataRow("Axis_Y_S_Limit_Display") = "1" Then
                    'Y2 Axis
                    If MyTempDataTable.Select("Series_Axsis='S'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='S3'").Count > 0) Then
                        ' On the secondary side, S2 limits are preferred whenever any S2 row
                        ' exists, otherwise S3 is used.
                        If MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Then
                            .AxisY2.Maximum = MyControlDataRow("Axis_Y_S2_Upper_Limt").ToString
                            .AxisY2.Minimum = MyControlDataRow("Axis_Y_S2_Lower_Limt").ToString
                        ElseIf MyTempDataTable.Select("Series_Axsis='S3'").Count > 0 Then
                            .AxisY2.Maximum = MyControlDataRow("Axis_Y_S3_Upper_Limt").ToString
                            .AxisY2.Minimum = MyControlDataRow("Axis_Y_S3_Lower_Limt").ToString
                        End If
                    Else
                        .AxisY2.Maximum = MyControlDataRow("Axis_Y_S_Upper_Limt").ToString
                        .AxisY2.Minimum = MyControlDataRow("Axis_Y_S_Lower_Limt").ToString
                    End If
                End If

                .AxisX.Title = MyControlDataRow("Axis_X_Title").ToString

                ' The Y and Y2 titles follow the same choice as the limits above, so the axis
                ' title matches the series that end up on the main axes.
                If MyTempDataTable.Select("Series_Axsis='P'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='P2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='P3'").Count > 0) Then
                    If MyTempDataTable.Rows(0)("Series_Axsis").ToString = "P2" Then
                        .AxisY.Title = MyControlDataRow("Axis_Y_P2_Title").ToString
                    ElseIf MyTempDataTable.Rows(0)("Series_Axsis").ToString = "P3" Then
                        .AxisY.Title = MyControlDataRow("Axis_Y_P3_Title").ToString
                    End If
                Else
                    .AxisY.Title = MyControlDataRow("Axis_Y_P_Title").ToString
                End If

                If MyTempDataTable.Select("Series_Axsis='S'").Count = 0 AndAlso (MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Or MyTempDataTable.Select("Series_Axsis='S3'").Count > 0) Then
                    If MyTempDataTable.Select("Series_Axsis='S2'").Count > 0 Then
                        .AxisY2.Title = MyControlDataRow("Axis_Y_S2_Title").ToString
                    ElseIf MyTempDataTable.Select("Series_Axsis='S3'").Count > 0 Then
                        .AxisY2.Title = MyControlDataRow("Axis_Y_S3_Title").ToString
                    End If
                Else
                    .AxisY2.Title = MyControlDataRow("Axis_Y_S_Title").ToString
                End If

                ' Line width 0 hides the major grid lines of the X and primary Y axes.
                .AxisX.MajorGrid.LineWidth = 0
                .AxisY.MajorGrid.LineWidth = 0

                'Set the Font
                .AxisX.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_X_Label_Font"), String.Empty)
                .AxisY.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_Y_P_Label_Font"), String.Empty)
                .AxisY2.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_Y_S_Label_Font"), String.Empty)
                .AxisX.TitleFont = GetFonts(MyControlDataRow("Axis_X_Title_Font"), String.Empty)
                .AxisY.TitleFont = GetFonts(MyControlDataRow("Axis_Y_P_Title_Font"), String.Empty)
                .AxisY2.TitleFont = GetFonts(MyControlDataRow("Axis_Y_S_Title_Font"), String.Empty)

            End With
            ' One series is added per configuration row. Each row has its own Try, so a bad row is
            ' logged and the loop goes on. Series(LoopIndex) assumes that every earlier row added
            ' exactly one series.
            For LoopIndex As Integer = 0 To MyTempDataTable.Rows.Count - 1

                Try
                    ' Series names must be unique within a chart. A duplicate Series_Title gets
                    ' the row index appended to its name.
                    Dim strSeriesName As String = MyTempDataTable.Rows(LoopIndex)("Series_Title").ToString
                    If objChart.Series.IndexOf(strSeriesName) >= 0 Then strSeriesName = strSeriesName & "_" & LoopIndex
                    objChart.Series.Add(New Series(strSeriesName))

                    ' GraphType "L" gives thin lines and "B" gives bars. Any other value leaves
                    ' the series at the library's default chart type.
                    If MyControlDataRow("GraphType") = "L" Then
                        objChart.Series(LoopIndex).ChartType = DataVisualization.Charting.SeriesChartType.Line
                        objChart.Series(LoopIndex).BorderWidth = 1

                    ElseIf MyControlDataRow("GraphType") = "B" Then
                        objChart.Series(LoopIndex).ChartType = DataVisualization.Charting.SeriesChartType.Bar
                    End If

                    'Check if Legend display should be enabled
                    If MyControlDataRow("Display_Legends") = "1" Then
                        objChart.Series(LoopIndex).IsVisibleInLegend = True
                        objChart.Series(LoopIndex).LegendText = MyTempDataTable.Rows(LoopIndex)("Series_Title")
                    Else
                        objChart.Series(LoopIndex).IsVisibleInLegend = False
                    End If

                    ' Only the first letter decides the side, so P2 and P3 go on the primary axis
                    ' and S2 and S3 on the secondary until CreateYAxis adds their own axes. An
                    ' empty code makes Substring throw, and the row's Catch logs it.
                    If MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString.Substring(0, 1) = "P" Then
                        objChart.Series(LoopIndex).YAxisType = DataVisualization.Charting.AxisType.Primary
                    Else
                        objChart.Series(LoopIndex).YAxisType = DataVisualization.Charting.AxisType.Secondary
                    End If

                    'Set the color 
                    objChart.Series(LoopIndex).Color = System.Drawing.ColorTranslator.FromHtml(MyTempDataTable.Rows(LoopIndex)("Series_Color"))

                    ' In display format "P", each series is bound to its own data from
                    ' GraphDataTable, with column 0 as X and column 1 as Y. The first series also
                    ' recomputes the date range and format from that data into the shared fields.
                    If ReportDisplayFormat = "P" Then
                        MyDataTable_1 = GraphDataTable(CType(MyTempDataTable.Rows(LoopIndex)("TagConfigId").ToString, Long))
                        objChart.Series(LoopIndex).Points.DataBindXY(MyDataTable_1.Rows, MyDataTable_1.Columns(0).ColumnName, MyDataTable_1.Rows, MyDataTable_1.Columns(1).ColumnName)
                        If LoopIndex = 0 Then
                            dtFirsDateTime = MyDataTable_1.Rows(0)(0)
                            dtLastDateTime = MyDataTable_1.Rows(MyDataTable_1.Rows.Count - 1)(0)
                            Dim strDateFormat As String
                            strDateFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                            strDateTimeFormat = strDateFormat
                            objChart.Series(0).XValueType = GraphChartValueType
                        End If
                    Else
                        ' Otherwise every series shares the preformatted xData labels, and its Y
                        ' values come from the TableDataTable column that GetDataTableColumnName
                        ' picks for this row.
                        strColName = GetDataTableColumnName(MyTempDataTable.Rows(LoopIndex), TableDataTable, String.Empty, "")
                        objChart.Series(LoopIndex).XValueType = GraphChartValueType
                        objChart.Series(LoopIndex).Points.DataBindXY(xData, TableDataTable.Columns(0).ColumnName, TableDataTable.Rows, TableDataTable.Columns(strColName).ColumnName)
                    End If
                Catch ex As Exception
                    WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
                End Try
            Next LoopIndex
            ' Extra axes are needed only when some Plot_Axis is neither P nor S after remapping,
            ' for example P2 or S3.
            If MyTempDataTable.Select("Plot_Axis <> 'P' AND Plot_Axis <> 'S'").Count > 0 Then
                'Set the below characteristics for Secondary Yaxis
                Dim intYAxsisPosition As Long = 0
                Dim intlabelAngle As Long = 0
                Dim dblUpperLimit As Double = 0
                Dim dblLowerLimit As Double = 0
                Dim strLimitDisplay As String = "N"
                Dim strLabel As String = String.Empty
                ' ElementPosition values are percentages of the chart (x, y, width, height). A P3
                ' left after remapping means two extra primary axes, so the plot gets a wider left
                ' margin (13 instead of 9).
                If MyTempDataTable.Select("Plot_Axis='P3'").Count > 0 Then
                    objChart.ChartAreas(0).Position = New ElementPosition(13, 25, 120, 70)
                    objChart.ChartAreas(0).InnerPlotPosition = New ElementPosition(13, 5, 60, 70)
                Else
                    objChart.ChartAreas(0).Position = New ElementPosition(9, 25, 120, 70)
                    objChart.ChartAreas(0).InnerPlotPosition = New ElementPosition(9, 5, 60, 70)
                End If

                ' The loop starts at 1, so row 0, the lowest code after the sort, never gets an
                ' extra axis.
                For LoopIndex As Integer = 1 To MyTempDataTable.Rows.Count - 1
                    ' Only remapped rows carry Plot_Axis, so an empty one means the configured code.
                    Dim strPlotAxis As String = MyTempDataTable.Rows(LoopIndex)("Plot_Axis").ToString
                    If strPlotAxis = String.Empty Then strPlotAxis = MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString
                    ' Only two-character codes get an extra axis. A remapped row is judged by its
                    ' Plot_Axis but labelled by its configured code, so a P3 moved to P2 still
                    ' uses the Axis_Y_P3 title and limits.
                    If strPlotAxis.Length > 1 Then
                        If strLabel <> String.Empty Then
                            ' Each configured code gets only one extra axis, and later series with
                            ' the same code are skipped. For rows P, P2, P2 and S3, the first P2
                            ' gets position 5 and angle -3, the second P2 is skipped, and S3 gets
                            ' position 11 and angle -5.5, stored in the Long as -6.
                            If strLabel.Contains(MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString) Then
                                Continue For
                            End If
                        End If
                        If intYAxsisPosition = 0 Then
                            intYAxsisPosition = 5
                            intlabelAngle = -3
                            strLabel = MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString
                        Else
                            intYAxsisPosition = intYAxsisPosition + 6
                            intlabelAngle = intlabelAngle - 2.5
                            strLabel = strLabel & "," & MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString

                        End If
                        ' Whether limits show on an extra axis depends on the flag of its primary
                        ' or secondary side. The limit columns are looked up by the extra axis
                        ' name, for example Axis_Y_P3_Upper_Limt.
                        strLimitDisplay = "N"
                        ' The limit values keep their last assignment when the flag is off, but
                        ' they are then passed with strLimitDisplay "N".
                        If MyControlDataRow("Axis_Y_" & MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString.Substring(0, 1) & "_Limit_Display") = "1" Then
                            strLimitDisplay = "Y"
                            dblUpperLimit = MyControlDataRow("Axis_Y_" & MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString & "_Upper_Limt").ToString
                            dblLowerLimit = MyControlDataRow("Axis_Y_" & MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString & "_Lower_Limt").ToString
                        End If
                        CreateYAxis(objChart, objChart.ChartAreas(0), objChart.Series(LoopIndex), MyControlDataRow("Axis_Y_" & MyTempDataTable.Rows(LoopIndex)("Series_Axsis").ToString & "_Title").ToString, strLimitDisplay, dblUpperLimit, dblLowerLimit, intYAxsisPosition, intlabelAngle)
                    End If
                Next
            End If
            ' The axis scale is recalculated so that AxisY.Maximum and Minimum hold computed
            ' values before the safety limits are compared with them.
            objChart.ChartAreas(0).RecalculateAxesScale()

            'If want to display safety line define lower / Upper Limits
            If MyControlDataRow("Upper_Safety_Limit_Title") & "" <> String.Empty Then
                If Val(objChart.ChartAreas(0).AxisY.Maximum) < Val(MyControlDataRow("Upper_Safety_Limit")) Then
                    objChart.ChartAreas(0).AxisY.Maximum = (Val(MyControlDataRow("Upper_Safety_Limit")) + 10)
                    objChart.Update()

                End If
                GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Upper_Safety_Limit_Title"), MyControlDataRow("Upper_Safety_Limit"))
            End If

            If MyControlDataRow("Lower_Safety_Limit_Title") & "" <> String.Empty Then
                ' The lower side mirrors the upper one: a minimum of 0 with a lower limit of -20
                ' becomes -30, so the line stays inside the plot.
                If Val(objChart.ChartAreas(0).AxisY.Minimum) > Val(MyControlDataRow("Lower_Safety_Limit")) Then
                    objChart.ChartAreas(0).AxisY.Minimum = Val(MyControlDataRow("Lower_Safety_Limit")) - 10
                    objChart.Update()
                End If
                GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Lower_Safety_Limit_Title"), MyControlDataRow("Lower_Safety_Limit"))
            End If

            objChart.BorderlineColor = System.Drawing.Color.White
            ' CellWidth is a percentage of 450 pixels, so 80 gives 360 pixels wide.
            objChart.Width = 450 * (MyCellDataRow("CellWidth") / 100)
            ' The assembly's file version is read as one integer with its dots removed. Above
            ' 2207, the height is cut by 12 percent, so a CellHeight of 250 gives 220.
            If CType(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString.Replace(".", ""), Integer) > 2207 Then
                objChart.Height = MyCellDataRow("CellHeight") - ((MyCellDataRow("CellHeight") * 12) / 100)
            Else
                objChart.Height = MyCellDataRow("CellHeight")
            End If

            Dim MyMemoryStream As New MemoryStream
            ' The image is rendered while objChart is still alive, because Finally disposes it
            ' before the caller receives the stream.
            objChart.SaveImage(MyMemoryStream, DataVisualization.Charting.ChartImageFormat.Png)

            Dim myImage As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(MyMemoryStream.GetBuffer())
            myImage.ScalePercent(100)
            Return MyMemoryStream
        Catch ex As Exception
            ' Errors from anywhere outside the per-row and remap blocks end here as a log entry
            ' and a Nothing result.
            WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
            Return Nothing
        Finally
            If objChart IsNot Nothing Then objChart.Dispose()
        End Try
    End Function

End Class
