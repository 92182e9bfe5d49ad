' Renders a column (bar) chart for one report cell control as a PNG held in a MemoryStream.
' Graph_Create_Bar_Chart reads the control's series rows from
' Reports_Tables_Cells_Controls_Tags_Graph in the configuration SQLite database, adds one Column
' series per row, and binds each series to x labels and numeric y values. When ReportDisplayFormat
' is "P", the data comes from GraphBarDataTable, a fixed three-row table. Otherwise, x and y come
' from columns of the supplied TableDataTable, found by tag id or, failing that, by tag path.
' After the loop it sets the legend, axis titles, optional limits and size from the control and
' cell rows, saves the image and disposes the chart; errors are logged through WriteErrorLogFile
' and the caller gets Nothing.
Imports System.Drawing
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports System.Web.UI
Imports System.Linq
Imports System.Data.SqlClient
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms
Imports System.Math
Imports System.Web.UI.WebControls
Imports NPOI.XSSF.UserModel
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modConfigurations
Imports DalviTor_2_2_Functions.modFileFolders
Imports DalviTor_2_2_Custom.modDatabase
Imports DalviTor_2_2_Custom.modScheduledFunctions
Imports DalviTor_2_2_Functions


Partial Public Class clsCreateXLReport

#Region "Generic Class Variables"


    '--Created a new pdf document and Create a Writer to write the content.
#End Region
#Region "Graph Create Bar Chart"

    ''' <summary>
    ''' Builds one column chart image (PNG stream) for a report cell, one series per graph row configured for
    ''' the control. It returns Nothing when the graph rows can't be read, a y column lookup
    ''' fails, or any later step throws.
    ''' </summary>
    Private Function Graph_Create_Bar_Chart(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow, ByVal TableDataTable As DataTable) As MemoryStream
        ' Every failure path ends with Nothing: the nested catches return it directly, and the
        ' outer catch logs and falls through to the function's default Nothing.
        Try

            ' A fresh chart is created on each call and disposed in the Finally block, after the
            ' PNG has been written to its own stream.
            objChart = New System.Windows.Forms.DataVisualization.Charting.Chart()

            ' Create an area for the chart to be displayed in 
            objChart.ChartAreas.Add(New System.Windows.Forms.DataVisualization.Charting.ChartArea("ChartArea" & MyControlDataRow.Item("ControlId").ToString))

            objChart.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
            objChart.Titles.Add(New System.Windows.Forms.DataVisualization.Charting.Title(MyControlDataRow.Item("GraphTitle")))


            ' ControlTagId is concatenated straight into the SQL text. Each returned row becomes
            ' one series, so an empty result yields a chart with no series.
            MyTempDataTable = GetSQLiteDataTable("Select * From Reports_Tables_Cells_Controls_Tags_Graph WHERE ControlTagId=" & MyControlDataRow.Item("ControlTagId"), strConfigDBName, True, Nothing)
            ' Nothing means the read itself failed, so no chart is produced.
            If MyTempDataTable Is Nothing Then
                Return Nothing
            End If

            ' Series are added in row order to an empty collection, so Series(LoopIndex) always
            ' refers to the series just added.
            For LoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                ' ---Side starting the graph
                objChart.Series.Add(New System.Windows.Forms.DataVisualization.Charting.Series(MyTempDataTable.Rows(LoopIndex).Item("Series_Title")))
                objChart.Series(LoopIndex).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Column

                ' Only the exact text "1" shows the series in the legend; any other value hides
                ' it.
                If MyControlDataRow.Item("Display_Legends") = "1" Then
                    objChart.Series(LoopIndex).IsVisibleInLegend = True
                    objChart.Series(LoopIndex).LegendText = MyTempDataTable.Rows(LoopIndex).Item("Series_Title")
                Else
                    objChart.Series(LoopIndex).IsVisibleInLegend = False
                End If

                ' "P" puts the series on the primary y axis. Any other value, blank included, uses
                ' the secondary axis, whose limits and title come from the Axis_Y_S fields below.
                If MyTempDataTable.Rows(LoopIndex).Item("Series_Axsis") = "P" Then
                    objChart.Series(LoopIndex).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Primary
                Else
                    objChart.Series(LoopIndex).YAxisType = System.Windows.Forms.DataVisualization.Charting.AxisType.Secondary
                End If

                ' Series_Color is read as an HTML colour such as "#FF0000" or a named colour. Text
                ' that ColorTranslator can't parse throws and reaches the outer catch.
                objChart.Series(LoopIndex).Color = System.Drawing.ColorTranslator.FromHtml(MyTempDataTable.Rows(LoopIndex).Item("Series_Color"))

                ' In "P" mode the series data is the three-row table from GraphBarDataTable:
                ' column 0 gives the area labels and column 1 the values.
                If ReportDisplayFormat = "P" Then
                    MyDataTable_1 = GraphBarDataTable(LoopIndex)

                    xDataString = ColumnToStringArray(MyDataTable_1, 0)
                    yDataString = ColumnToNumberArray(MyDataTable_1, 1)
                    yData = Array.ConvertAll(yDataString, New Converter(Of String, Double)(AddressOf DoubleConverter))
                Else
                    ColCollection = TableDataTable.Columns
                    Try
                        '**X Axsis Tag Path
                        intColIndex = ColCollection.IndexOf(MyControlDataRow.Item("TagConfigId").ToString())
                        ' The x column is first looked up using the control's TagConfigId as a
                        ' column name; IndexOf returns -1 when no such column exists.
                        If intColIndex < 0 Then
                            ' As a fallback, the tag's TagPath is fetched and used as the column
                            ' name. If the query returns no rows, Rows(0) throws and the catch
                            ' below returns Nothing.
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & MyControlDataRow.Item("TagConfigId")
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0).Item("TagPath").ToString())
                        End If
                        xDataString = ColumnToStringArray(TableDataTable, intColIndex)
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Bar_Chart(0)" & vbNewLine & ex.Message)
                        Return Nothing
                    End Try
                    Try
                        '**Y Axsis Tag Path
                        intColIndex = ColCollection.IndexOf(MyTempDataTable.Rows(LoopIndex).Item("TagConfigId").ToString())
                        ' This is the same two-step lookup as for the x axis, but keyed on this
                        ' series row's TagConfigId, so each series can read a different column of
                        ' TableDataTable.
                        If intColIndex < 0 Then
                            strQuery = "Select TagPath From Tag_Configuration Where TagConfigId=" & MyTempDataTable.Rows(LoopIndex).Item("TagConfigId")
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                            intColIndex = ColCollection.IndexOf(MyDataTable_2.Rows(0).Item("TagPath").ToString())
                        End If
                        yDataString = ColumnToNumberArray(TableDataTable, intColIndex)
                        yData = Array.ConvertAll(yDataString, New Converter(Of String, Double)(AddressOf DoubleConverter))
                    Catch ex As Exception
                        WriteErrorLogFile("Graph_Create_Bar_Chart(1)" & vbNewLine & ex.Message)
                        Return Nothing
                    End Try
                    ' ---End Side starting the graph
                End If

                ' DataBindXY pairs labels and values by position, so x entry i is plotted with y
                ' entry i.
                objChart.Series(LoopIndex).Points.DataBindXY(xDataString, yData)


            Next
            ' Only one legend is added, after all series, so Legends(0) below is this legend.
            objChart.Legends.Add(New System.Windows.Forms.DataVisualization.Charting.Legend("Legend" & MyControlDataRow.Item("ControlId").ToString))
            objChart.Legends(0).Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Top

            With objChart.ChartAreas(0)
                .AxisX.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
                .AxisY2.MajorGrid.LineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
                ' An angle of -90 turns the x labels vertical, so long labels such as area names
                ' don't overlap.
                .AxisX.LabelStyle.Angle = -90
                .AxisX.IntervalOffset = 0
                .AxisX.IsStartedFromZero = False

                ' The limit strings are converted to Double on assignment, and non-numeric text
                ' throws to the outer catch. For example, upper "100" and lower "0" fix the
                ' primary axis to 0–100.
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

                .AxisX.MajorGrid.LineWidth = 0
                .AxisY.MajorGrid.LineWidth = 0
            End With

            objChart.BorderlineColor = System.Drawing.Color.White
            ' As the line chart, CellWidth is a percentage of 450, so a width of 40 gives 180.
            objChart.Width = 450 * (MyCellDataRow.Item("CellWidth") / 100)
            ' The height is 80% of the cell height; a CellHeight of 200 gives 160.
            objChart.Height = (MyCellDataRow.Item("CellHeight") * 0.8)

            Dim MyChartStreamImage As New MemoryStream
            objChart.SaveImage(MyChartStreamImage, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Png)


            Return MyChartStreamImage
        Catch ex As Exception
            WriteErrorLogFile("Graph_Create_Bar_Chart" & vbNewLine & ex.Message)
        Finally
            ' Dispose runs on every exit path, including the early Return Nothing branches.
            If objChart IsNot Nothing Then objChart.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing unless ReportDisplayFormat is "P". Otherwise it returns three rows with
    ''' String columns Area and TagValue, where TagValue holds numeric text that the caller converts
    ''' to Double.
    ''' </summary>
    Private Function GraphBarDataTable(ByVal TagConfigId As Long) As DataTable

        GraphBarDataTable = Nothing

        If ReportDisplayFormat = "P" Then
            GraphBarDataTable = New DataTable
            GraphBarDataTable.Columns.Add("Area", GetType(String))
            GraphBarDataTable.Columns.Add("TagValue", GetType(String))

            dtLastDateTime = Now

            ' Each pass appends one empty row and fills it, so Rows.Count - 1 addresses the row
            ' just added. Passes 0, 1 and 2 give Compounding 996, Filling Area 661 and Inspection
            ' Area 996.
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

            ' Marks the added rows as unchanged, so the returned table carries no pending row
            ' states.
            GraphBarDataTable.AcceptChanges()
        End If

        Return GraphBarDataTable

    End Function

#End Region
End Class
