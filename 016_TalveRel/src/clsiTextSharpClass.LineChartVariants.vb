' Two chart builders that turn a report control's configuration row into a PNG chart image for an
' iTextSharp PDF cell. Each one reads the control's series definitions from
' Reports_Tables_Cells_Controls_Tags_Graph in the config SQLite database and adds one chart series
' per row. Data is bound either from GraphDataTable for each tag (when ReportDisplayFormat is "P")
' or from a tag column of the passed table, and then the axes, optional Y limits and safety lines
' are styled. The chart is sized from the PDF page width and the cell's size, rendered to a memory
' stream and wrapped as an iTextSharp Image. Both write the shared class fields (objChart,
' MyTempDataTable, the date range and format), so each call replaces what the previous call left
' there.
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO
Imports DalviTor_2_2_Functions
Imports TalveRel.modReportFunctions
Partial Public Class clsiTextSharpClass

#Region "Clas Variable and Object's Declaration"

#End Region


#Region "Generate Line Chart iTextSharp"
   ''' <summary>
   ''' Builds a chart whose X axis is scaled by time. In table mode, X values come from column 0,
   ''' reformatted through strDateTimeFormat and TranslateDateTime into xData. These are computed
   ''' once, for the first series, and reused for every later series. Returns Nothing when
   ''' ControlTagId is not a whole number, when the series query returns Nothing, or on any
   ''' exception.
   ''' </summary>
   Private Function Graph_Create_Line_Chart_bak(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As Image
      Try

         ' Create main chart object
         objChart = New System.Windows.Forms.DataVisualization.Charting.Chart

         ' Add a chart area to use for drawing
         objChart.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea" & MyControlDataRow("ControlId").ToString))
         objChart.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
         ' Give a title to the chart
         objChart.Titles.Add(New System.Windows.Forms.DataVisualization.Charting.Title(MyControlDataRow("GraphTitle")))

         Dim SeriesTitle As String = String.Empty
         Dim ControlTagIdValue As Long
         ' Only a parsed Long goes into the query text: "12" yields "...WHERE ControlTagId=12",
         ' while "12a" stops here with Nothing.
         If Not Long.TryParse(MyControlDataRow("ControlTagId").ToString, ControlTagIdValue) Then
            Return Nothing
         End If
         MyTempDataTable = GetSQLiteDataTable("Select * From Reports_Tables_Cells_Controls_Tags_Graph WHERE ControlTagId=" & ControlTagIdValue.ToString, strConfigDBName, True, Nothing)
         If MyTempDataTable Is Nothing Then
            Return Nothing
         End If
         For i = 0 To MyTempDataTable.Rows.Count - 1
            ' Series are then addressed by title, so titles must be unique within a tag; a
            ' repeated title makes Series.Add throw and the whole chart comes back as Nothing.
            objChart.Series.Add(New System.Windows.Forms.DataVisualization.Charting.Series(MyTempDataTable.Rows(i).Item("Series_Title")))
            SeriesTitle = MyTempDataTable.Rows(i).Item("Series_Title")
            ' "L" gives a line one pixel wide and "B" a bar; any other code leaves the chart
            ' library's default series type.
            If MyControlDataRow("GraphType") = "L" Then
               objChart.Series(SeriesTitle).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
               objChart.Series(SeriesTitle).BorderWidth = 1
            ElseIf MyControlDataRow("GraphType") = "B" Then
               objChart.Series(SeriesTitle).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
            End If
            If MyControlDataRow("Display_Legends") = "1" Then
               objChart.Series(SeriesTitle).IsVisibleInLegend = True
               objChart.Series(SeriesTitle).LegendText = MyTempDataTable.Rows(i).Item("Series_Title")
            Else
               objChart.Series(SeriesTitle).IsVisibleInLegend = False
            End If
            ' Any Series_Axsis value other than "P", including an empty one, puts the series on
            ' the secondary Y axis.
            If MyTempDataTable.Rows(i).Item("Series_Axsis") = "P" Then
               objChart.Series(SeriesTitle).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
            Else
               objChart.Series(SeriesTitle).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
            End If
            ' Series_Color must be an HTML colour string such as "#FF0000"; a value that cannot be
            ' parsed throws and the chart is abandoned.
            objChart.Series(SeriesTitle).Color = System.Drawing.ColorTranslator.FromHtml(MyTempDataTable.Rows(i).Item("Series_Color"))
            ' "P" mode binds each series to its own tag data, with column 0 as X and column 1 as
            ' Y.
            If ReportDisplayFormat = "P" Then
               MyDataTable_1 = GraphDataTable(CLng(MyTempDataTable.Rows(i).Item("TagConfigId").ToString))
               objChart.Series(SeriesTitle).Points.DataBindXY(MyDataTable_1.Rows, MyDataTable_1.Columns(0).ColumnName, MyDataTable_1.Rows, MyDataTable_1.Columns(1).ColumnName)
               ' Only the first series sets the X range and label format, taken from its own first
               ' and last rows, so later series are plotted against that span; Series(0) is that
               ' first series.
               If i = 0 Then
                  dtFirsDateTime = CDate(MyDataTable_1.Rows(i).Item(0))
                  dtLastDateTime = CDate(MyDataTable_1.Rows(MyDataTable_1.Rows.Count - 1).Item(0))
                  strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                  objChart.Series(0).XValueType = GraphChartValueType
               End If
            Else
               ' The tag column may be named "[42]" or "42". If the bracketed name is missing, the
               ' lookup throws and the plain name is used instead.
               Try
                  strColName = TableDataTable.Columns("[" + MyTempDataTable.Rows(i).Item("TagConfigId").ToString + "]").ColumnName
               Catch ex As Exception
                  strColName = TableDataTable.Columns(MyTempDataTable.Rows(i).Item("TagConfigId").ToString).ColumnName
               End Try
               If i = 0 Then
                  dtFirsDateTime = CDate(TableDataTable.Rows(i).Item(0))
                  dtLastDateTime = CDate(TableDataTable.Rows(TableDataTable.Rows.Count - 1).Item(0))
                  ' A non-empty ControlFormat overrides the format that GetGraphXAxsisDateFromat
                  ' would pick from the date span.
                  If MyControlDataRow("ControlFormat").ToString <> "" Then
                     strDateTimeFormat = MyControlDataRow("ControlFormat").ToString
                  Else
                     strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                  End If
                  WriteErrorLogFile("Grpah Format:- " & strDateTimeFormat)
                  objChart.Series(0).XValueType = GraphChartValueType
                  ' xData gets one slot per table row and is filled only here, for the first
                  ' series; every tag column is bound against these same X values.
                  ReDim xData(TableDataTable.Rows.Count - 1)
                  ' The endpoints go through the same format round trip as the points, so the axis
                  ' Minimum and Maximum match the plotted X values; with "HH:mm", for example, a
                  ' 10:37:45 row loses its seconds before translation.
                  dtFirsDateTime = TranslateDateTime(Convert.ToDateTime(dtFirsDateTime).ToString(strDateTimeFormat))
                  dtLastDateTime = TranslateDateTime(Convert.ToDateTime(dtLastDateTime).ToString(strDateTimeFormat))
                  For j = 0 To TableDataTable.Rows.Count - 1
                     ' Cells that are not dates are skipped, so their xData slot keeps its default
                     ' value.
                     If IsDate(TableDataTable.Rows(j).Item(0)) Then
                        Try
                           xData(j) = TranslateDateTime(Convert.ToDateTime(TableDataTable.Rows(j).Item(0)).ToString(strDateTimeFormat))
                        Catch ex As Exception
                           ' If formatting or translation fails, the format is recomputed from the
                           ' range and the slot receives the formatted string itself instead of a
                           ' translated date.
                           strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                           xData(j) = Convert.ToDateTime(TableDataTable.Rows(j).Item(0)).ToString(strDateTimeFormat)
                           WriteErrorLogFile("Formating Date:- " & ex.Message)
                        End Try
                     End If
                  Next
               End If
               ' ColumnToNumberArray reads the tag column by ordinal as strings, and
               ' DoubleConverter turns each string into a Double, giving one Y value per row.
               yDataString = modReportFunctions.ColumnToNumberArray(TableDataTable, TableDataTable.Columns(strColName).Ordinal)
               yData = Array.ConvertAll(Of String, Double)(yDataString, AddressOf modReportFunctions.DoubleConverter)
               objChart.Series(SeriesTitle).Points.DataBindXY(xData, yData)
            End If
         Next

         ' The legend is docked at the top; the per-series IsVisibleInLegend flag set above
         ' decides which entries appear.
         objChart.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend" & MyControlDataRow("ControlId").ToString))
         objChart.Legends(0).Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top


         With objChart.ChartAreas(0)
            ' Set X and Y axis titles
            .AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
            .AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet

            ' Labels use the same format that is shown in the X-axis title, while the spacing
            ' comes from the class fields GraphInterval and GraphIntervalType.
            .AxisX.LabelStyle.Format = strDateTimeFormat
            .AxisX.Interval = GraphInterval
            .AxisX.IntervalType = GraphIntervalType
            .AxisX.IntervalOffset = 1
            .AxisX.LabelStyle.Angle = -90
            .AxisX.IsStartedFromZero = True
            ' Fixed Y limits apply only when the flag is "1"; a blank or non-numeric limit makes
            ' CDbl throw, and the chart returns Nothing.
            If MyControlDataRow("Axis_Y_P_Limit_Display") = "1" Then
               .AxisY.Maximum = CDbl(MyControlDataRow("Axis_Y_P_Upper_Limt").ToString)
               .AxisY.Minimum = CDbl(MyControlDataRow("Axis_Y_P_Lower_Limt").ToString)
            End If
            If MyControlDataRow("Axis_Y_S_Limit_Display") = "1" Then
               .AxisY2.Maximum = CDbl(MyControlDataRow("Axis_Y_S_Upper_Limt").ToString)
               .AxisY2.Minimum = CDbl(MyControlDataRow("Axis_Y_S_Lower_Limt").ToString)
            End If
            .AxisX.Title = MyControlDataRow("Axis_X_Title").ToString & " ( " & strDateTimeFormat & ")"
            .AxisY.Title = MyControlDataRow("Axis_Y_P_Title").ToString
            .AxisY2.Title = MyControlDataRow("Axis_Y_S_Title").ToString
            .AxisX.MajorGrid.LineWidth = 0
            .AxisY.MajorGrid.LineWidth = 0
            ' The X range is given as OLE Automation doubles, because DateTime X values are stored
            ' as doubles on the chart; the bounds come from the first series.
            .AxisX.Minimum = dtFirsDateTime.ToOADate
            .AxisX.Maximum = dtLastDateTime.ToOADate
         End With

         ' A safety line is drawn for each limit that has a non-empty title, using the stored
         ' limit value.
         If MyControlDataRow("Upper_Safety_Limit_Title") <> String.Empty Then
            GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Upper_Safety_Limit_Title"), MyControlDataRow("Upper_Safety_Limit"))
         End If
         If MyControlDataRow("Lower_Safety_Limit_Title") <> String.Empty Then
            GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Lower_Safety_Limit_Title"), MyControlDataRow("Lower_Safety_Limit"))
         End If
         objChart.BorderlineColor = System.Drawing.Color.White
         ' Usable page width minus 50, scaled by the CellWidth percentage; for a page 595 wide
         ' with margins of 36, CellWidth 50 gives (595-36-36-50)*0.5 = 236.5, stored as an integer
         ' width. The height is 80% of CellHeight.
         objChart.Width = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin - 50) * (MyCellDataRow("CellWidth") / 100)
         objChart.Height = MyCellDataRow("CellHeight") * 0.8

         Dim myMemoryStream As New MemoryStream
         ' The chart is rendered as PNG into memory, and the stream's buffer becomes the
         ' iTextSharp image at its native size.
         objChart.SaveImage(myMemoryStream, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Png)
         Dim MyImage1 As Image = Image.GetInstance(myMemoryStream.GetBuffer)
         MyImage1.ScalePercent(100)

         Return MyImage1
      Catch ex As Exception
         ' Any failure is logged under the base method name and becomes Nothing, so callers must
         ' handle a missing image.
         modReportFunctions.WriteErrorLogFile("Graph_Create_Line_Chart: -" & ex.Message)
         Return Nothing
      End Try
   End Function

#End Region

#Region "Generate Line Chart iTextSharp"
   ''' <summary>
   ''' Variant that binds column 0 directly as X values, with X indexed rather than scaled by time.
   ''' Axis labels are produced through the FormatNumber handler. Exceptions are logged and return
   ''' Nothing.
   ''' </summary>
   Private Function Graph_Create_Line_Chart_RND(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As Image
      Try
         ' Create main chart object
         objChart = New System.Windows.Forms.DataVisualization.Charting.Chart
         ' The FormatNumber handler is attached before any drawing, so it is in place when
         ' SaveImage renders the labels; the X label format below is the literal
         ' "MyAxisXCustomFormat" rather than a date pattern.
         AddHandler objChart.FormatNumber, AddressOf objChart_FormatNumber
         ' Add a chart area to use for drawing
         objChart.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea" & MyControlDataRow("ControlId").ToString))
         objChart.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
         ' Give a title to the chart
         objChart.Titles.Add(New System.Windows.Forms.DataVisualization.Charting.Title(MyControlDataRow("GraphTitle")))

         Dim ControlTagIdValue As Long
         ' As in the other variant, only a parsed Long reaches the SQL text; anything else returns
         ' Nothing.
         If Not Long.TryParse(MyControlDataRow("ControlTagId").ToString, ControlTagIdValue) Then
            Return Nothing
         End If
         MyTempDataTable = GetSQLiteDataTable("Select * From Reports_Tables_Cells_Controls_Tags_Graph WHERE ControlTagId=" & ControlTagIdValue.ToString, strConfigDBName, True, Nothing)
         If MyTempDataTable Is Nothing Then
            Return Nothing
         End If
         Dim yaxis As System.Windows.Forms.DataVisualization.Charting.Axis = objChart.ChartAreas(0).AxisX
         Dim delta As Double = 0.5
         ' Series here are addressed by index i, which follows the row order of the query result.
         For i = 0 To MyTempDataTable.Rows.Count - 1
            objChart.Series.Add(New System.Windows.Forms.DataVisualization.Charting.Series(MyTempDataTable.Rows(i).Item("Series_Title")))
            If i = 0 Then
               ' The date span always comes from TableDataTable, even in "P" mode, so the table
               ' needs at least one row; an empty table makes Rows(0) throw and the method returns
               ' Nothing.
               dtFirsDateTime = CDate(TableDataTable.Rows(0).Item(0))
               dtLastDateTime = CDate(TableDataTable.Rows(TableDataTable.Rows.Count - 1).Item(0))

               strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)

               ' A format without "dd" is treated as a span within one day (Time values, hourly
               ' intervals); otherwise DateTime values with daily intervals are used. The
               ' IntervalType is then set to Hours again a few lines below.
               If Not strDateTimeFormat.Contains("dd") Then
                  objChart.Series(0).XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.Time
                  objChart.ChartAreas(0).AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Hours
               Else
                  objChart.Series(0).XValueType = System.Windows.Forms.DataVisualization.Charting.ChartValueType.DateTime
                  objChart.ChartAreas(0).AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Days
               End If


               ' With indexed X values, points sit at equal spacing in row order regardless of the
               ' time between them; only series 0 is set this way.
               objChart.Series(0).IsXValueIndexed = True


               objChart.ChartAreas(0).AxisX.MinorGrid.Enabled = False
               objChart.ChartAreas(0).AxisX.MajorGrid.Enabled = True
               objChart.ChartAreas(0).AxisX.MinorTickMark.Enabled = True
               objChart.ChartAreas(0).AxisX.LabelStyle.Format = "MyAxisXCustomFormat"
               objChart.ChartAreas(0).AxisX.LabelStyle.Interval = 0
               objChart.ChartAreas(0).AxisX.LabelStyle.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Hours

               ' On an indexed axis, an Interval of 1 puts a label and grid step at every point.
               objChart.ChartAreas(0).AxisX.Interval = 1
               objChart.ChartAreas(0).AxisX.IntervalType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Hours
               objChart.ChartAreas(0).AxisX.IntervalOffsetType = System.Windows.Forms.DataVisualization.Charting.DateTimeIntervalType.Minutes
            End If
            If MyControlDataRow("GraphType") = "L" Then
               objChart.Series(i).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
               objChart.Series(i).BorderWidth = 1
            ElseIf MyControlDataRow("GraphType") = "B" Then
               objChart.Series(i).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Bar
            End If
            If MyControlDataRow("Display_Legends") = "1" Then
               objChart.Series(i).IsVisibleInLegend = True
               objChart.Series(i).LegendText = MyTempDataTable.Rows(i).Item("Series_Title")
            Else
               objChart.Series(i).IsVisibleInLegend = False
            End If
            If MyTempDataTable.Rows(i).Item("Series_Axsis") = "P" Then
               objChart.Series(i).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
            Else
               objChart.Series(i).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
            End If
            objChart.Series(i).Color = System.Drawing.ColorTranslator.FromHtml(MyTempDataTable.Rows(i).Item("Series_Color"))
            If ReportDisplayFormat = "P" Then
               ' "P" mode binds each series to its own tag data from GraphDataTable, with column 0
               ' as X and column 1 as Y.
               MyDataTable_1 = GraphDataTable(CLng(MyTempDataTable.Rows(i).Item("TagConfigId").ToString))
               objChart.Series(i).Points.DataBindXY(MyDataTable_1.Rows, MyDataTable_1.Columns(0).ColumnName, MyDataTable_1.Rows, MyDataTable_1.Columns(1).ColumnName)

               If i = 0 Then
                  dtFirsDateTime = CDate(MyDataTable_1.Rows(i).Item(0))
                  dtLastDateTime = CDate(MyDataTable_1.Rows(MyDataTable_1.Rows.Count - 1).Item(0))
               End If
            Else
               Try
                  ' This is the same bracketed-then-plain column lookup as in the time-scaled
                  ' variant.
                  strColName = TableDataTable.Columns("[" + MyTempDataTable.Rows(i).Item("TagConfigId").ToString + "]").ColumnName
               Catch ex As Exception
                  strColName = TableDataTable.Columns(MyTempDataTable.Rows(i).Item("TagConfigId").ToString).ColumnName
               End Try
               ' Table mode binds the raw rows directly: column 0 as X and the tag column as Y,
               ' with no date reformatting and no xData array.
               objChart.Series(i).Points.DataBindXY(TableDataTable.Rows, TableDataTable.Columns(0).ColumnName, TableDataTable.Rows, TableDataTable.Columns(strColName).ColumnName)

            End If
         Next

         objChart.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend" & MyControlDataRow("ControlId").ToString))
         objChart.Legends(0).Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top


         With objChart.ChartAreas(0)
            ' Set X and Y axis titles
            .AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
            .AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet

            ' An offset of 0, with IsStartedFromZero off, lets the indexed axis start at the first
            ' point instead of at zero.
            .AxisX.LabelStyle.Angle = -90
            .AxisX.IntervalOffset = 0
            .AxisX.IsStartedFromZero = False
            If MyControlDataRow("Axis_Y_P_Limit_Display") = "1" Then
               .AxisY.Maximum = CDbl(MyControlDataRow("Axis_Y_P_Upper_Limt").ToString)
               .AxisY.Minimum = CDbl(MyControlDataRow("Axis_Y_P_Lower_Limt").ToString)
            End If
            If MyControlDataRow("Axis_Y_S_Limit_Display") = "1" Then
               .AxisY2.Maximum = CDbl(MyControlDataRow("Axis_Y_S_Upper_Limt").ToString)
               .AxisY2.Minimum = CDbl(MyControlDataRow("Axis_Y_S_Lower_Limt").ToString)
            End If
            ' The title shows the format chosen from the table's date span in the first iteration.
            .AxisX.Title = MyControlDataRow("Axis_X_Title").ToString & " ( " & strDateTimeFormat & ")"
            .AxisY.Title = MyControlDataRow("Axis_Y_P_Title").ToString
            .AxisY2.Title = MyControlDataRow("Axis_Y_S_Title").ToString
            .AxisX.MajorGrid.LineWidth = 0
            .AxisY.MajorGrid.LineWidth = 0
         End With

         If MyControlDataRow("Upper_Safety_Limit_Title") <> String.Empty Then
            GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Upper_Safety_Limit_Title"), MyControlDataRow("Upper_Safety_Limit"))
         End If
         If MyControlDataRow("Lower_Safety_Limit_Title") <> String.Empty Then
            GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Lower_Safety_Limit_Title"), MyControlDataRow("Lower_Safety_Limit"))
         End If
         objChart.BorderlineColor = System.Drawing.Color.White
         ' The size uses the same page-width and cell-percentage rule as the time-scaled variant.
         objChart.Width = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin - 50) * (MyCellDataRow("CellWidth") / 100)
         objChart.Height = MyCellDataRow("CellHeight") * 0.8

         Dim myMemoryStream As New MemoryStream
         objChart.SaveImage(myMemoryStream, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Png)
         Dim MyImage1 As Image = Image.GetInstance(myMemoryStream.GetBuffer)
         MyImage1.ScalePercent(100)

         Return MyImage1
      Catch ex As Exception
         ' Errors are logged under this variant's own name, so they can be told apart from the
         ' time-scaled builder in the log.
         modReportFunctions.WriteErrorLogFile("Graph_Create_Line_Chart_RND: -" & ex.Message)
         Return Nothing
      End Try
   End Function

#End Region

End Class
