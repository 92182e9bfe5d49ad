' Renders configured column charts into iTextSharp images for report cells, and supplies helpers
' for chart label formatting, limit annotations, date-axis settings and preview sample data.
' Graph_Create_Bar_Chart builds a Chart from a control row and its series rows in the SQLite
' config database. It binds X/Y data either from generated preview tables or from the report's
' data table, sizes the chart from the cell and page, and returns it as an image made from PNG
' bytes. The methods share class-level state rather than passing it along: objChart is the chart
' that GenerateSafetyLine decorates, dr drives Y label formatting in objChart_FormatNumber, and
' the date-axis helper writes its results into the Graph interval fields. In preview mode
' (ReportDisplayFormat "P") data comes from generated tables instead of logged values.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing
Imports System.IO

Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modSQLServer
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modConnectionStrings
Imports DalviTor_2_2_Functions.modSpotLimits
Imports DalviTor_2_2_Functions.modDateFunctions

Partial Public Class clsiTextSharpClass

#Region "Supporting Functions"

#Region "Chart Functions"

    ''' <summary>
    ''' Handles the chart's number-formatting event for axis labels. The first block rewrites only
    ''' labels carrying the custom X format token. The second block then applies to every axis label
    ''' whenever dr's Axis_Y_Label_Format is above zero, so dr must hold the right row before the
    ''' chart renders.
    ''' </summary>
    Friend Sub objChart_FormatNumber(sender As Object, e As System.Windows.Forms.DataVisualization.Charting.FormatNumberEventArgs)
        If e.ElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.AxisLabels Then
            Select Case e.Format
                Case "MyAxisXCustomFormat"
                    ' Only for labels with this custom format. The value is a numeric date value,
                    ' shown as HH:mm.
                    e.LocalizedValue = DateTime.FromOADate(e.Value).ToString("HH:mm")
            End Select
        End If
        ' Codes 1-4 and 5-8 pick the same decimal count, 0 to 3; codes 5-8 also abbreviate large
        ' values. A code above 8 assigns nothing here, so intLabelFormat keeps whatever value it
        ' last held.
        If e.ElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.AxisLabels AndAlso dr.Item("Axis_Y_Label_Format") > 0 Then
            If dr.Item("Axis_Y_Label_Format") = 1 Or dr.Item("Axis_Y_Label_Format") = 5 Then
                intLabelFormat = 0
            ElseIf dr.Item("Axis_Y_Label_Format") = 2 Or dr.Item("Axis_Y_Label_Format") = 6 Then
                intLabelFormat = 1
            ElseIf dr.Item("Axis_Y_Label_Format") = 3 Or dr.Item("Axis_Y_Label_Format") = 7 Then
                intLabelFormat = 2
            ElseIf dr.Item("Axis_Y_Label_Format") = 4 Or dr.Item("Axis_Y_Label_Format") = 8 Then
                intLabelFormat = 3
            End If
            ' Example: code 6 with value 2500 gives 2500/1000 = 2.5 with one decimal, shown as
            ' "2.5k"; 3,200,000 gives "3.2M". The final TriState.False turns off digit grouping.
            If dr.Item("Axis_Y_Label_Format") > 4 AndAlso e.Value > 999 Then
                ' Exactly 1,000,000 takes the M branch, so format 5 shows it as "1M".
                If e.Value < CInt(1000000) Then
                    e.LocalizedValue = FormatNumber(e.Value / CInt(1000), intLabelFormat, TriState.UseDefault, TriState.UseDefault, TriState.False) + "k"
                ElseIf e.Value >= CInt(1000000) Then
                    e.LocalizedValue = FormatNumber(e.Value / CInt(1000000), intLabelFormat, TriState.UseDefault, TriState.UseDefault, TriState.False) + "M"
                End If
            Else
                ' Values whose text has more than two characters before the period are rounded to
                ' a whole number instead, so 123.45 shows as 123. Short values like 12.5, and
                ' values whose text has no period (IndexOf returns -1), get the chosen decimal
                ' count.
                If e.Value.ToString.IndexOf(".") > 2 Then
                    e.LocalizedValue = CInt(e.Value)
                Else
                    e.LocalizedValue = FormatNumber(e.Value, intLabelFormat, TriState.UseDefault, TriState.UseDefault, TriState.False)
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds one column chart for a report control and returns it as an iTextSharp image. It
    ''' returns Nothing if the series config can't be read or any step throws, and thrown errors are
    ''' logged first. MyControlDataRow supplies titles, legend, axis limits and the X-data tag,
    ''' MyCellDataRow supplies the cell size, and TableDataTable holds the values for non-preview
    ''' output.
    ''' </summary>
    Private Function Graph_Create_Bar_Chart(ByVal MyControlDataRow As DataRow, MyCellDataRow As DataRow, TableDataTable As DataTable) As iTextSharp.text.Image

        Try

            objChart = New Chart
            objChart.ChartAreas.Add(New ChartArea("ChartArea" & MyControlDataRow.Item("ControlId").ToString()))
            objChart.BorderlineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            objChart.Titles.Add(New Title(MyControlDataRow.Item("GraphTitle")))

            ' Reads one config row per series, keyed by the control's ControlTagId; each row gives
            ' the title, axis side, colour and the tag whose column feeds Y.
            MyTempDataTable = GetSQLiteDataTable("Select * From Reports_Tables_Cells_Controls_Tags_Graph WHERE ControlTagId=" & CLng(MyControlDataRow("ControlTagId")), strConfigDBName, True)
            If MyTempDataTable Is Nothing Then
                Graph_Create_Bar_Chart = Nothing
                Exit Function
            End If

            ' Series are added in row order, so objChart.Series(LoopIndex) is always the series
            ' just created.
            For LoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                objChart.Series.Add(New Series(MyTempDataTable.Rows(LoopIndex)("Series_Title")))
                objChart.Series(LoopIndex).ChartType = DataVisualization.Charting.SeriesChartType.Column
                If MyControlDataRow.Item("Display_Legends") = "1" Then
                    objChart.Series(LoopIndex).IsVisibleInLegend = True
                    objChart.Series(LoopIndex).LegendText = MyTempDataTable.Rows(LoopIndex)("Series_Title")
                Else
                    objChart.Series(LoopIndex).IsVisibleInLegend = False
                End If

                ' Any value other than "P" puts the series on the secondary Y axis, whose limits
                ' and title are set below.
                If MyTempDataTable.Rows(LoopIndex)("Series_Axsis") = "P" Then
                    objChart.Series(LoopIndex).YAxisType = DataVisualization.Charting.AxisType.Primary
                Else
                    objChart.Series(LoopIndex).YAxisType = DataVisualization.Charting.AxisType.Secondary
                End If

                objChart.Series(LoopIndex).Color = ColorTranslator.FromHtml(MyTempDataTable.Rows(LoopIndex)("Series_Color"))

                If ReportDisplayFormat = "P" Then
                    ' Preview mode binds fixed sample data, using column 0 as category labels and
                    ' column 1 as numbers.
                    MyDataTable_1 = GraphBarDataTable(LoopIndex)

                    xDataString = modReportFunctions.ColumnToStringArray(MyDataTable_1, 0)
                    yDataString = modReportFunctions.ColumnToNumberArray(MyDataTable_1, 1)
                    yData = Array.ConvertAll(yDataString, New Converter(Of String, Double)(AddressOf modReportFunctions.DoubleConverter))

                Else

                    ' The X categories come from the column named after the control's TagConfigId.
                    ' If no column has that name, the tag's TagPath from Tag_Configuration is
                    ' tried as the column name. The same X column is resolved again on each pass
                    ' of the loop.
                    ColCollection = TableDataTable.Columns
                    Try
                        intColIndex = ColCollection.IndexOf(MyControlDataRow.Item("TagConfigId").ToString)
                        If intColIndex < 0 Then
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & CLng(MyControlDataRow.Item("TagConfigId"))
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                            ' An empty lookup result makes Rows(0) throw, and the catch below
                            ' turns that into a logged Nothing result.
                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0)("TagPath").ToString)
                        End If

                        xDataString = modReportFunctions.ColumnToStringArray(TableDataTable, intColIndex)

                    Catch ex As Exception
                        modReportFunctions.WriteErrorLogFile("Graph_Create_Bar_Chart(0)" & vbCrLf & ex.Message)
                        Graph_Create_Bar_Chart = Nothing
                        Exit Function
                    End Try

                    Try
                        ' Y values use the same two-step lookup, but with this series row's own
                        ' TagConfigId, so each series can plot a different column against the
                        ' shared X categories.
                        intColIndex = ColCollection.IndexOf(MyTempDataTable.Rows(LoopIndex)("TagConfigId").ToString)
                        If intColIndex < 0 Then
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & CLng(MyTempDataTable.Rows(LoopIndex)("TagConfigId"))
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0)("TagPath").ToString)
                        End If

                        yDataString = modReportFunctions.ColumnToNumberArray(TableDataTable, intColIndex)
                        yData = Array.ConvertAll(yDataString, New Converter(Of String, Double)(AddressOf modReportFunctions.DoubleConverter))

                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Bar_Chart(1)" & vbNewLine & ex.Message)
                        Graph_Create_Bar_Chart = Nothing
                        Exit Function
                    End Try
                End If

                ' X labels and Y values are paired by position.
                objChart.Series(LoopIndex).Points.DataBindXY(xDataString, yData)
            Next

            ' The legend is added after the series; on this new chart it is the only legend, so
            ' Legends(0) refers to it.
            objChart.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend" & MyControlDataRow.Item("ControlId").ToString()))
            objChart.Legends(0).Docking = DataVisualization.Charting.Docking.Top

            With objChart.ChartAreas(0)

                .AxisX.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.NotSet
                .AxisY2.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.NotSet
                .AxisX.LabelStyle.Angle = -90

                .AxisX.IntervalOffset = 0
                .AxisX.IsStartedFromZero = False

                ' Limits are applied only when the flag is the string "1", and the stored text is
                ' converted to Double on assignment; without the flag the axis keeps its automatic
                ' range.
                If MyControlDataRow.Item("Axis_Y_P_Limit_Display") = "1" Then
                    .AxisY.Maximum = MyControlDataRow.Item("Axis_Y_P_Upper_Limt").ToString
                    .AxisY.Minimum = MyControlDataRow.Item("Axis_Y_P_Lower_Limt").ToString
                End If

                If MyControlDataRow.Item("Axis_Y_S_Limit_Display") = "1" Then
                    .AxisY2.Maximum = MyControlDataRow.Item("Axis_Y_S_Upper_Limt").ToString
                    .AxisY2.Minimum = MyControlDataRow.Item("Axis_Y_S_Lower_Limt").ToString
                End If

                .AxisX.Title = MyControlDataRow.Item("Axis_X_Title").ToString
                .AxisY.Title = MyControlDataRow.Item("Axis_Y_P_Title").ToString
                .AxisY2.Title = MyControlDataRow.Item("Axis_Y_S_Title").ToString

                'http://msdn.microsoft.com/en-us/library/dd489626.aspx
                .AxisX.MajorGrid.LineWidth = 0
                ' Both grid line widths are set to 0 here, which removes the major grid lines.
                .AxisY.MajorGrid.LineWidth = 0
            End With
            objChart.BorderlineColor = Color.White
            ' Width is the cell's percentage share of the printable width less 50, and height is
            ' 80% of the cell height. Example: a page width of 600 with margins of 50 each and
            ' CellWidth 40 gives (600-50-50-50)*0.4 = 180; CellHeight 250 gives 200.
            objChart.Width = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin - 50) * (MyCellDataRow.Item("CellWidth") / 100)
            objChart.Height = MyCellDataRow.Item("CellHeight") * 0.8

            Dim b As MemoryStream = New MemoryStream
            ' The chart is rendered to PNG in memory and iTextSharp builds the image from the
            ' stream's buffer; ScalePercent(100) keeps its native size.
            objChart.SaveImage(b, DataVisualization.Charting.ChartImageFormat.Png)

            Dim img As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(b.GetBuffer())

            img.ScalePercent(100)

            Return img

        Catch ex As Exception
            modReportFunctions.WriteErrorLogFile("Graph_Create_Bar_Chart" & vbCrLf & ex.Message)
            Graph_Create_Bar_Chart = Nothing
        Finally
            ' Runs on every exit, including the early Exit Function paths, so the shared chart is
            ' disposed even when Nothing is returned.
            If objChart IsNot Nothing Then objChart.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Adds a red dashed horizontal line at the limit value across the given chart area of
    ''' objChart, plus a red label at the same height. strSafety_Limit must convert with CDbl.
    ''' objChart must already have a first series with at least one point, because the label's X
    ''' anchor is that point's X value.
    ''' </summary>
    Friend Sub GenerateSafetyLine(ByVal objChartObject As ChartArea, strSafety_Limit_Title As String, strSafety_Limit As String)
        Dim MyLine As New HorizontalLineAnnotation
        MyLine.AxisX = objChartObject.AxisX
        MyLine.AxisY = objChartObject.AxisY

        'Line values
        MyLine.IsSizeAlwaysRelative = False
        ' The line is placed in Y-axis values; IsInfinitive stretches it across the whole area and
        ' ClipToChartArea keeps it inside the plot.
        MyLine.AnchorY = CDbl(strSafety_Limit)

        'Line appearance
        MyLine.IsInfinitive = True
        MyLine.ClipToChartArea = objChartObject.Name
        MyLine.LineColor = Color.Red
        MyLine.LineDashStyle = ChartDashStyle.Dash

        'Add annotation to the chart by using the selected ChartArea
        objChart.Annotations.Add(MyLine)

        Dim MyText As TextAnnotation = New TextAnnotation
        MyText.AxisX = objChartObject.AxisX
        MyText.AxisY = objChartObject.AxisY
        MyText.IsSizeAlwaysRelative = True
        MyText.AnchorY = CDbl(strSafety_Limit)
        MyText.AnchorX = objChart.Series(0).Points.First().XValue
        ' BottomLeft anchoring makes the text start at the first data point and sit above the
        ' line.
        MyText.AnchorAlignment = ContentAlignment.BottomLeft
        MyText.Text = strSafety_Limit_Title
        MyText.ClipToChartArea = objChartObject.Name
        MyText.ForeColor = Color.Red
        objChart.Annotations.Add(MyText)

    End Sub

    ''' <summary>
    ''' Chooses the X-axis date format and sets the shared GraphIntervalType, GraphInterval and
    ''' GraphChartValueType from the span between the two dates. Only the largest non-zero unit
    ''' decides the branch. For example, 1 year 11 months gives monthly "yyyy MMMM" labels, and 0
    ''' years, 0 months, 15 days gives day ticks every 5 with "dd/MM/yyyy".
    ''' </summary>
    Friend Function GetGraphXAxsisDateFromat(dtFromDateTime As Date, dtToDateTime As Date) As String
        'Changing DateTime FromDate, ToDate to DateDiff struc
        modReportFunctions.TimeSpanToDateParts(dtFromDateTime, dtToDateTime, intYears, intMonths, intDays, intHours, intMins)

        If intYears > 0 Then
            If intYears < 2 Then
                GraphIntervalType = 3 'months
                GetGraphXAxsisDateFromat = "yyyy MMMM"
            Else
                GraphIntervalType = 2 'years
                GetGraphXAxsisDateFromat = "yyyy"
            End If
            GraphChartValueType = 8
            GraphInterval = 1
        ElseIf intMonths > 0 Then
            ' A span of exactly one month uses the same interval type as the days branch below,
            ' with date-and-time labels.
            If intMonths = 1 Then
                GraphIntervalType = 5
                GetGraphXAxsisDateFromat = "dd/MM/yyyy HH:mm"
            Else
                GraphIntervalType = 3  'months
                GetGraphXAxsisDateFromat = "MMMM dd"
            End If
            GraphChartValueType = 8
            GraphInterval = 1
        ElseIf intDays > 0 Then
            ' Spans of 1 or 2 days keep the time in the label; 3 to 5 days step by one day, and 6
            ' or more step by five days.
            If intDays = 1 Then
                GraphInterval = 0
                GetGraphXAxsisDateFromat = "dd/MM/yyyy HH:mm"
            ElseIf intDays = 2 Then
                GraphInterval = 1
                GetGraphXAxsisDateFromat = "dd/MM/yyyy HH:mm"
            ElseIf intDays <= 5 Then
                GraphInterval = 1
                GetGraphXAxsisDateFromat = "dd/MM/yyyy"
            Else
                GraphInterval = 5
                GetGraphXAxsisDateFromat = "dd/MM/yyyy"
            End If
            GraphIntervalType = 5  'days
            GraphChartValueType = 8
        ElseIf intHours > 0 Then
            GraphIntervalType = 6 'Hours
            GetGraphXAxsisDateFromat = "HH:mm"
            GraphChartValueType = 10
            GraphInterval = 1 'Hour
        Else
            GraphIntervalType = 7 'Minutes
            GetGraphXAxsisDateFromat = "HH:mm"
            GraphChartValueType = 10
            GraphInterval = 5  'min
        End If
    End Function



#End Region

#Region "DataTable Functions"

    ''' <summary>
    ''' Builds preview sample data only: 51 rows (indices 0 to 50) one minute apart starting from
    ''' now. Each value is the minute of that row's time, 0 to 59, stored as text. In other display
    ''' formats it returns Nothing. The shared dtLastDateTime ends one minute past the last row.
    ''' </summary>
    Friend Function GraphDataTable(TagConfigId As Int64) As DataTable

        GraphDataTable = Nothing
        If ReportDisplayFormat = "P" Then 'If Table Preview
            GraphDataTable = New DataTable()
            GraphDataTable.Columns.Add("LogDateTime", System.Type.GetType("System.DateTime"))
            GraphDataTable.Columns.Add("TagValue", System.Type.GetType("System.String"))

            dtLastDateTime = Now
            For LoopIndex2 = 0 To 50

                GraphDataTable.Rows.Add()
                GraphDataTable.Rows(GraphDataTable.Rows.Count - 1).Item("LogDateTime") = modGeneralFunctions.TranslateDateTime(dtLastDateTime)
                GraphDataTable.Rows(GraphDataTable.Rows.Count - 1).Item("TagValue") = CInt((dtLastDateTime.Minute))
                dtLastDateTime = DateAdd(DateInterval.Minute, 1, dtLastDateTime)
            Next
            GraphDataTable.AcceptChanges()
        End If
    End Function

    ''' <summary>
    ''' Builds preview sample data for bar charts: three fixed area rows with numeric text values,
    ''' read by Graph_Create_Bar_Chart as labels and numbers. It returns Nothing outside preview
    ''' mode.
    ''' </summary>
    Private Function GraphBarDataTable(TagConfigId As Int64) As DataTable

        GraphBarDataTable = Nothing
        If ReportDisplayFormat = "P" Then 'If Table Preview
            GraphBarDataTable = New DataTable()
            GraphBarDataTable.Columns.Add("Area", System.Type.GetType("System.String"))
            GraphBarDataTable.Columns.Add("TagValue", System.Type.GetType("System.String"))

            dtLastDateTime = Now
            For LoopIndex2 = 0 To 2

                GraphBarDataTable.Rows.Add()
                If LoopIndex2 = 0 Then
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("Area") = "Compounding"
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("TagValue") = "996"

                ElseIf LoopIndex2 = 1 Then
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("Area") = "Filling Area"
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("TagValue") = "661"

                ElseIf LoopIndex2 = 2 Then
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("Area") = "Inspection Area"
                    GraphBarDataTable.Rows(GraphBarDataTable.Rows.Count - 1).Item("TagValue") = "996"

                End If
            Next
            GraphBarDataTable.AcceptChanges()
        End If
    End Function

#End Region


#End Region

End Class
