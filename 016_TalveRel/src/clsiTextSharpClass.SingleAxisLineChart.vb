Imports System.Data
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modSQLite
Imports System.Windows.Forms.DataVisualization.Charting
Imports DalviTor_2_2_Functions
Partial Public Class clsiTextSharpClass

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Procedure Name                Graph_Create_Line_Chart_Before_Multiple_YAxis 
    ' Purpose of Procedure          Creates a chart image for a given cell 
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Graph_Create_Line_Chart_Before_Multiple_YAxis(ByVal MyControlDataRow As DataRow, _
                                                  ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As Image
        Try
            objChart = New Chart
            ' Only one chart area is created, and the rest of the code addresses it as
            ' ChartAreas(0).
            objChart.ChartAreas.Add(New ChartArea("ChartArea" & MyControlDataRow("ControlId").ToString))
            objChart.BorderlineDashStyle = ChartDashStyle.Solid

            ' Setting the title of a chart
            objChart.Titles.Add(New Title(MyControlDataRow("GraphTitle")))

            ' Adding a legend
            objChart.Legends.Add(New Legend("Legend" & MyControlDataRow("ControlId").ToString))
            ' These settings are cast straight from the row, so a DBNull or an invalid value
            ' throws and the method returns Nothing.
            objChart.Legends(0).Docking = MyControlDataRow("Legend_Display_Position")
            objChart.Legends(0).Font = GetFonts(MyControlDataRow("LegendFont"))
            objChart.Legends(0).TitleForeColor = System.Drawing.ColorTranslator.FromHtml(MyControlDataRow("LegendTextColor"))
            objChart.Legends(0).Alignment = MyControlDataRow("Legend_Alignment")
            objChart.Legends(0).BorderWidth = MyControlDataRow("Legend_Border_Width")
            objChart.Legends(0).BorderColor = System.Drawing.ColorTranslator.FromHtml(MyControlDataRow("Ledgend_Border_Color"))

            ' THis changes are need to be done to read the the date formate entered by the user to be used on the X Axis data
            dtFirsDateTime = TableDataTable.Rows(0)(0)
            dtLastDateTime = TableDataTable.Rows(TableDataTable.Rows.Count - 1)(0)
            ' Looping though the data - Converting it into the string
            Dim strExceptionString As String
            ' With no ControlFormat, the format is derived from the time span. The "A" or "C"
            ' marker tags error log lines with which path chose the format.
            If MyControlDataRow("ControlFormat").ToString = "" Then
                strExceptionString = "A"
                strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
            Else
                strExceptionString = "C"
                strDateTimeFormat = MyControlDataRow("ControlFormat").ToString
                ' A format containing "dd", or "mm" not preceded by ":", is treated as carrying a
                ' date part and uses DateTime. For example, "dd-MM HH:mm" gives DateTime, while
                ' "HH:mm" gives Time.
                If strDateTimeFormat.Contains("dd") Or (strDateTimeFormat.Contains("mm") And Not strDateTimeFormat.Contains(":mm")) Then
                    GraphChartValueType = ChartValueType.DateTime ' - Setting which will be used on the X Axis type
                Else
                    GraphChartValueType = ChartValueType.Time
                End If

            End If
            ' xData is indexed like the table rows because points pair X and Y by position. Rows
            ' whose first column is not a date leave their slot as Nothing.
            ReDim xData(TableDataTable.Rows.Count - 1)
            For LoopIndex As Integer = 0 To TableDataTable.Rows.Count - 1
                ' Checking if the thing to be get added to a date column to be ensured that it is a date before changing it to a date time format
                If IsDate(TableDataTable.Rows(LoopIndex)(0)) Then
                    Try
                        xData(LoopIndex) = modReportFunctions.FormatDateTime(TableDataTable.Rows(LoopIndex)(0).ToString, strDateTimeFormat, "DTT")
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Line_Chart " & strExceptionString & ":-" & TableDataTable.Rows(LoopIndex)(0).ToString & ex.Message)
                        ' If formatting fails, the raw value is used, so the point is still
                        ' plotted.
                        xData(LoopIndex) = TableDataTable.Rows(LoopIndex)(0)
                    End Try
                End If
            Next
            ' Specifying some options for the axis X
            With objChart.ChartAreas(0)
                .AxisX.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                .AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.NotSet
                .AxisX.LabelStyle.Format = strDateTimeFormat ' "dd-MM:hh:mm"
                .AxisX.IntervalOffset = 1
                .AxisX.LabelStyle.Angle = MyControlDataRow("Axis_X_Label_Angle")
                .AxisX.IsStartedFromZero = True
                .AxisX.MajorGrid.Interval = MyControlDataRow("Axis_X_MajorGrid_Interval")
                .AxisX.MinorGrid.Interval = MyControlDataRow("Axis_X_MinorGrid_Interval")
                .AxisX.IntervalAutoMode = IntervalAutoMode.VariableCount
                ' Fixed axis limits are applied only when the flag is "1"; otherwise the axis
                ' scales to the data.
                If MyControlDataRow("Axis_Y_P_Limit_Display") = "1" Then
                    .AxisY.Maximum = MyControlDataRow("Axis_Y_P_Upper_Limt").ToString
                    .AxisY.Minimum = MyControlDataRow("Axis_Y_P_Lower_Limt").ToString
                End If
                If MyControlDataRow("Axis_Y_S_Limit_Display") = "1" Then
                    .AxisY2.Maximum = MyControlDataRow("Axis_Y_S_Upper_Limt").ToString
                    .AxisY2.Minimum = MyControlDataRow("Axis_Y_S_Lower_Limt").ToString
                End If
                .AxisX.Title = MyControlDataRow("Axis_X_Title").ToString
                .AxisY.Title = MyControlDataRow("Axis_Y_P_Title").ToString
                .AxisY2.Title = MyControlDataRow("Axis_Y_S_Title").ToString
                ' A width of 0 hides the major grid lines.
                .AxisX.MajorGrid.LineWidth = 0
                .AxisY.MajorGrid.LineWidth = 0
                .AxisX.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_X_Label_Font"))
                .AxisY.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_Y_P_Label_Font"))
                .AxisY2.LabelStyle.Font = GetFonts(MyControlDataRow("Axis_Y_S_Label_Font"))
                .AxisX.TitleFont = GetFonts(MyControlDataRow("Axis_X_Title_Font"))
                .AxisY.TitleFont = GetFonts(MyControlDataRow("Axis_Y_P_Title_Font"))
                .AxisY2.TitleFont = GetFonts(MyControlDataRow("Axis_Y_S_Title_Font"))
            End With

            ' Getting the Graph Data 
            strQuery = "Select RTCCTG.*,TC.TagId From Reports_Tables_Cells_Controls_Tags_Graph RTCCTG" & vbCrLf & _
            "            Inner Join Tag_Configuration TC on TC.TagConfigId= RTCCTG.TagConfigId" & vbCrLf & _
            "            WHERE ControlTagId =" & MyControlDataRow("ControlTagId")
            ' If the report form data tag configurations are provided then the table tag should also be configured otherwise that will be skipped
            ' To get the graph details depending on the table
            If ReportFormDataTable.Rows(0)("TagConfigIds").ToString <> String.Empty Then
                ' Each comma-separated entry is split on "|" and must have at least four fields.
                ' Field 2 is matched against TableId, and field 3 is collected as a GraphTagId.
                ' For example, "a|b|7|12" with TableId 7 adds 12. An entry with fewer fields
                ' throws, and the method returns Nothing.
                strTemp = ReportFormDataTable.Rows(0)("TagConfigIds").ToString.Split(",")
                strTempString = String.Empty
                strTempString1 = String.Empty
                For LoopIndex4 = 0 To strTemp.Length - 1
                    strFormulaArray = strTemp(LoopIndex4).Split("|")
                    If strFormulaArray(2) = MyCellDataRow("TableId") Then
                        If strTempString <> String.Empty Then strTempString &= ","
                        If strTempString1 <> String.Empty Then strTempString1 &= ","
                        strTempString &= strFormulaArray(0)
                        strTempString1 &= strFormulaArray(3)
                    End If
                Next
                ' To select only those data that is required to display on the report
                If strTempString1 <> String.Empty Then
                    strQuery &= " AND GraphTagId IN (" & strTempString1 & ")"
                End If
            End If
            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
            ' With no graph configuration, no image is produced.
            If MyTempDataTable Is Nothing Then Return Nothing
            For LoopIndex As Integer = 0 To MyTempDataTable.Rows.Count - 1
                Try
                    ' Each series is later addressed by LoopIndex, so the series count has to
                    ' match the row index. Each series gets a name built from LoopIndex, which
                    ' is always unique, and the title is shown through LegendText.
                    objChart.Series.Add(New Series("Series" & LoopIndex.ToString))
                    If MyControlDataRow("GraphType") = "L" Then
                        objChart.Series(LoopIndex).ChartType = SeriesChartType.Line
                        objChart.Series(LoopIndex).BorderWidth = 1
                    ElseIf MyControlDataRow("GraphType") = "B" Then
                        objChart.Series(LoopIndex).ChartType = SeriesChartType.Bar
                    End If

                    ' The graph was always showing the legends even if the graph display legends was kept to 0 for the graph
                    If MyControlDataRow("Display_Legends") = "1" Then
                        objChart.Series(LoopIndex).IsVisibleInLegend = True
                        objChart.Series(LoopIndex).LegendText = MyTempDataTable.Rows(LoopIndex)("Series_Title")
                    Else
                        objChart.Series(LoopIndex).IsVisibleInLegend = False
                    End If
                    If MyTempDataTable.Rows(LoopIndex)("Series_Axsis") = "P" Then
                        objChart.Series(LoopIndex).YAxisType = AxisType.Primary
                    Else
                        objChart.Series(LoopIndex).YAxisType = AxisType.Secondary
                    End If
                    objChart.Series(LoopIndex).Color = System.Drawing.ColorTranslator.FromHtml(MyTempDataTable.Rows(LoopIndex)("Series_Color"))
                    ' If the value in the cell is formatted using the * wild character and marked by the p then we need to add the following block of code to it
                    ' Start
                    If ReportDisplayFormat = "P" Then
                        ' GraphDataTable supplies X in column 0 and Y in column 1.
                        MyDataTable_1 = GraphDataTable(MyTempDataTable.Rows(LoopIndex)("TagConfigId").ToString)
                        objChart.Series(LoopIndex).Points.DataBindXY(MyDataTable_1.Rows, MyDataTable_1.Columns(0).ColumnName, MyDataTable_1.Rows, MyDataTable_1.Columns(1).ColumnName)
                        ' Only the first series sets the date range and value type from its own
                        ' data table.
                        If LoopIndex = 0 Then
                            dtFirsDateTime = CDate(MyDataTable_1.Rows(LoopIndex)(0))
                            dtLastDateTime = CDate(MyDataTable_1.Rows(MyDataTable_1.Rows.Count - 1)(0))
                            strDateTimeFormat = GetGraphXAxsisDateFromat(dtFirsDateTime, dtLastDateTime)
                            If MyControlDataRow("ControlFormat").ToString = "" Then objChart.ChartAreas(0).AxisX.LabelStyle.Format = strDateTimeFormat
                            objChart.Series(0).XValueType = GraphChartValueType
                        End If
                        ' End
                    Else
                        ' The column is looked up under four names in turn: "[TagConfigId]",
                        ' TagConfigId, "[TagId]" and then TagId. A name that is not found makes
                        ' .ColumnName throw, which moves on to the next name. If all four fail,
                        ' the error reaches the series Catch below and the series is left without
                        ' points.
                        Try
                            strColName = TableDataTable.Columns("[" & MyTempDataTable.Rows(LoopIndex)("TagConfigId").ToString & "]").ColumnName
                        Catch ex As Exception
                            Try
                                strColName = TableDataTable.Columns(MyTempDataTable.Rows(LoopIndex)("TagConfigId").ToString).ColumnName
                            Catch Innerex As Exception
                                Try
                                    strColName = TableDataTable.Columns("[" & MyTempDataTable.Rows(LoopIndex)("TagId").ToString & "]").ColumnName
                                Catch InInnerex As Exception
                                    strColName = TableDataTable.Columns(MyTempDataTable.Rows(LoopIndex)("TagId").ToString).ColumnName
                                End Try
                            End Try
                        End Try
                        objChart.Series(LoopIndex).XValueType = GraphChartValueType
                        objChart.Series(LoopIndex).Points.DataBindXY(xData, TableDataTable.Columns(0).ColumnName, TableDataTable.Rows, TableDataTable.Columns(strColName).ColumnName)
                    End If
                Catch ex As Exception

                    WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
                End Try
            Next
            ' This fills in the auto-scaled axis limits from the bound points, so the safety-limit
            ' checks below compare against real values.
            objChart.ChartAreas(0).RecalculateAxesScale()

            ' Appending "" turns a DBNull title into an empty string, so a null title draws no
            ' line.
            If MyControlDataRow("Upper_Safety_Limit_Title") & "" <> String.Empty Then
                ' If the upper limit lies above the axis, the axis is raised to limit plus 10. For
                ' example, with an axis maximum of 80 and a limit of 95, the maximum becomes 105.
                ' Val reads text that is not numeric as 0.
                If Val(objChart.ChartAreas(0).AxisY.Maximum) < Val(MyControlDataRow("Upper_Safety_Limit")) Then
                    objChart.ChartAreas(0).AxisY.Maximum = Val(MyControlDataRow("Upper_Safety_Limit")) + 10
                    objChart.Update()
                End If
                GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Upper_Safety_Limit_Title"), MyControlDataRow("Upper_Safety_Limit"))
            End If
            If MyControlDataRow("Lower_Safety_Limit_Title") & "" <> String.Empty Then
                ' This mirrors the upper check. With an axis minimum of 20 and a limit of 5, the
                ' minimum becomes -5.
                If Val(objChart.ChartAreas(0).AxisY.Minimum) > Val(MyControlDataRow("Lower_Safety_Limit")) Then
                    objChart.ChartAreas(0).AxisY.Minimum = Val(MyControlDataRow("Lower_Safety_Limit")) - 10
                    objChart.Update()
                End If
                GenerateSafetyLine(objChart.ChartAreas(0), MyControlDataRow("Lower_Safety_Limit_Title"), MyControlDataRow("Lower_Safety_Limit"))
            End If

            ' The width below is the page width less both margins and 50, taken as a percentage by
            ' CellWidth. For example, a page of 595 with margins of 36 and CellWidth 50 gives
            ' (595-72-50)*0.5 = 236.5.
            objChart.BorderlineColor = System.Drawing.Color.White

            ' Modified the width of the graph
            objChart.Width = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin - 50) * (MyCellDataRow("CellWidth") / 100)


            ' The height is taken from CellHeight as is, without page scaling.
            objChart.Height = MyCellDataRow("CellHeight")

            Dim MyStream As New MemoryStream
            objChart.SaveImage(MyStream, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Png)

            Dim MyGraphImage As Image = Image.GetInstance(MyStream.GetBuffer())
            ' At 100 percent, the image keeps the chart's pixel size in PDF units.
            MyGraphImage.ScalePercent(100)
            Return MyGraphImage
        Catch ex As Exception
            ' Any failure outside the series loop is logged and returns Nothing, so callers must
            ' handle a missing image.
            WriteErrorLogFile("Graph_Create_Line_Chart:-" & ex.Message)
            Return Nothing
        Finally
            If objChart IsNot Nothing Then objChart.Dispose()
        End Try
    End Function

End Class
