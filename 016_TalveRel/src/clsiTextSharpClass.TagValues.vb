' Helpers for a PDF report builder that work on the shared report tables, computing a column
' summary value, resolving {tag} formulas against a data row, tracking merged table cells and
' adding extra Y axes to charts. They read and overwrite class-wide fields such as strQuery,
' MyDataTable_1, MyDataTable_2 and MyRowColSpanDataTable rather than locals, so calls must not
' interleave. RowSpanColSpan_Create_DT must run before RowSpanColSpan_Add_Rows or either SkipCell
' check. GetFormulaTagValue depends on GetTagValue for each token, and both CreateYAxis routines
' expect a chart that already holds the given area and series.
Imports System.Data.OleDb
Imports DalviTor_2_2_Functions.modEnums
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modReportFunctions
Imports DalviTor_2_2_Functions.modGlobalFunctions
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports System.Windows.Forms.DataVisualization.Charting
Imports DalviTor_2_2_Custom.modCustomReportFunctions

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' With "T", every column except index 0 loses its square brackets and gains a "TId_" prefix;
    ''' with "A", "TId_" becomes "[" and "]" is appended, so "[12]" becomes "TId_12" and then "[12]"
    ''' again. Any other code leaves names alone. The passed table is renamed in place, and the
    ''' Finally block returns a copy of it even when a rename throws partway, so names may be half
    ''' converted.
    ''' </summary>
    Private Function Rename_DataTable_ColumnName(ByVal dt As DataTable, ByVal strRenameType As String) As DataTable
        Rename_DataTable_ColumnName = Nothing
        Try
            If strRenameType = "T" Then
                For x As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(x).ColumnName = "TId_" & dt.Columns(x).ColumnName.Replace("[", String.Empty).Replace("]", String.Empty).ToString
                Next
            ElseIf strRenameType = "A" Then
                For x As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(x).ColumnName = dt.Columns(x).ColumnName.Replace("TId_", "[") & "]".ToString()
                Next
            End If
        Catch ex As Exception

        Finally
            Rename_DataTable_ColumnName = dt.Copy()
        End Try
    End Function

    ''' <summary>
    ''' Walks from the data cell to the header cell (RowNo 1) of its column, then to that cell's
    ''' control, then to the newest matching tag configuration. It sums that tag's column over
    ''' TableDataTable and turns the sum into a formatted figure. Each lookup that finds no rows
    ''' makes CopyToDataTable throw, so the method logs the error and returns a short error code
    ''' string in place of a number.
    ''' </summary>
    Private Function GetColMTKValue(ByVal MyCellDataRow As DataRow, ByVal MyControlDataRow As DataRow, ByVal TableDataTable As DataTable) As String

        GetColMTKValue = "DNA"

        If ReportDisplayFormat = "P" Then
            GetColMTKValue = "MTK Value"
        End If

        Try
            MyDataTable_1 = clsReports_Tables_Cells.Select("CellId=" & MyCellDataRow("CellId")).CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("SC Error" & vbNewLine & ex.Message)
            GetColMTKValue = "SC Error"
            Exit Function
        End Try

        intColNo = MyDataTable_1.Rows(0)("ColumnNo").ToString

        Try
            MyDataTable_2 = clsReports_Tables_Cells.Select("ColumnNo=" & MyDataTable_1.Rows(0)("ColumnNo") & " And RowNo=1 And TableId=" & MyDataTable_1.Rows(0)("TableId")).CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("SC TC Error" & vbNewLine & ex.Message)
            GetColMTKValue = "SC TC Error"
            Exit Function
        End Try

        Try
            MyDataTable_1 = clsReports_Tables_Cells_Controls.Select("CellId=" & MyDataTable_2.Rows(0)("CellId")).CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("SC TCC Error" & vbNewLine & ex.Message)
            GetColMTKValue = "SC TCC Error"
            Exit Function
        End Try

        Try

            strQuery = "ControlId=" & MyDataTable_1.Rows(0)("ControlId")

            ' An empty UnitId restricts tags to those with no unit. Otherwise a Sub_UnitId takes
            ' precedence over UnitId, and tags with no unit still match.
            If ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then
                strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
            ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
            ElseIf ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
            End If

            If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                strQuery = strQuery & " AND ProductId='" & ReportFormDataTable.Rows(0)("ProductId") & "'"
            End If

            ' Sorting by TagConfigId descending means Rows(0) is the highest matching
            ' configuration id when several tags qualify.
            MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " TagConfigId DESC").CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("SC TC Error" & vbNewLine & ex.Message)
            GetColMTKValue = "SC TC Error"
            Exit Function
        End Try

        strColName = "[" & MyDataTable_2.Rows(0)("TagConfigId").ToString() & "]"

        Try

            ' The bracketed column name is tried first; if the table uses plain names, the retry
            ' below sums the column named by the bare id. Any value that is not a number fails the
            ' whole sum.
            dblTempValue = CDbl(TableDataTable.AsEnumerable().Sum(Function(x) Convert.ToDouble(x(strColName).ToString().Trim())).ToString())

        Catch ex As Exception

            Try
                dblTempValue = CDbl(TableDataTable.AsEnumerable().Sum(Function(x) Convert.ToDouble(x(MyDataTable_2.Rows(0)("TagConfigId").ToString()).ToString().Trim())).ToString())
            Catch exx As Exception
                WriteErrorLogFile("MKT Sum Error" & vbNewLine & exx.Message)
                GetColMTKValue = "MKT Sum Error"
                Exit Function
            End Try

        End Try

        ' The mean is the sum divided by the row count of MyMKTDataTable, followed by -ln(mean),
        ' then 1000 divided by that, minus 273. Example: a sum of 0.06 over 2 rows gives a mean of
        ' 0.03, -ln 0.03 = 3.507, 1000/3.507 = 285.2, and 285.2 - 273 = 12.2. A sum of zero or
        ' less returns 0, which also keeps Math.Log away from non-positive input.
        If dblTempValue > 0 Then
            dblTempValue = -Math.Log(dblTempValue / MyMKTDataTable.Rows.Count)
            dblTempValue = 1000 / dblTempValue
            dblTempValue = dblTempValue - 273
            GetColMTKValue = dblTempValue.ToString()
        Else
            GetColMTKValue = 0
        End If

        ' ControlFormat gives the number of decimals. FormatNumber is called with grouping off, so
        ' 1234.567 with 2 decimals becomes "1234.57" without a thousands separator. Error strings
        ' are not numeric and skip this step.
        If IsNumeric(GetColMTKValue) Then
            If MyDataTable_2.Rows(0)("ControlFormat") > 0 Then GetColMTKValue = Math.Round(CDbl(GetColMTKValue), CInt(MyDataTable_2.Rows(0)("ControlFormat")))
            GetColMTKValue = FormatNumber(GetColMTKValue, MyDataTable_2.Rows(0)("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
        End If

    End Function

    Public Function ReplaceCondition(strReplaceCondtion As String, strColName As String) As String
        Try
            Return strColName
        Catch ex As Exception
            Return strColName
        End Try
    End Function

    ''' <summary>
    ''' Each {…} token is matched lazily, so "{12}+{13}" gives two tokens rather than one spanning
    ''' both. Each token is resolved through GetTagValue with its braces removed, and every
    ''' occurrence of it is replaced by that value. For example, "{12}*2" with column "[12]" = 5
    ''' becomes "5*2". A formula with no braces comes back unchanged, and any exception returns an
    ''' empty string.
    ''' </summary>
    Private Function GetFormulaTagValue(ByVal TableDataTableRow As DataRow, ByVal strFormula As String) As String
        GetFormulaTagValue = String.Empty
        Try

            regex = New Regex("\{.*?\}")

            matches = regex.Matches(strFormula)

            ReDim strTagArray(matches.Count - 1)
            ReDim strTagValueArray(matches.Count - 1)

            For LoopIndex5 = 0 To matches.Count - 1
                strTagArray(LoopIndex5) = matches(LoopIndex5).Value
                strTagValueArray(LoopIndex5) = GetTagValue(TableDataTableRow, strTagArray(LoopIndex5).Replace("{", String.Empty).Replace("}", String.Empty))
                strFormula = strFormula.Replace(strTagArray(LoopIndex5), strTagValueArray(LoopIndex5))
            Next

            Return strFormula

        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' A trimmed, case-insensitive "BATCHDURATION" reads the batch duration from the report form
    ''' row instead of the data row. Otherwise the bracketed column "[id]" is tried first, then the
    ''' bare column name, where &amp; "" turns DBNull into an empty string. If both fail, the error
    ''' is logged and a single space is returned so a formula substitution still produces text.
    ''' </summary>
    Private Function GetTagValue(ByVal TableDataTableRow As DataRow, ByVal intTagId As String) As String

        GetTagValue = String.Empty

        Try
            Try
                If intTagId.ToString().Trim().ToUpper() = "BATCHDURATION" Then
                    strLabelText = ReportFormDataTable.Rows(0)("BatchDuration").ToString()
                Else
                    strLabelText = TableDataTableRow("[" & intTagId & "]")
                End If
            Catch ex As Exception
                Try
                    strLabelText = TableDataTableRow(intTagId) & ""
                Catch exx As Exception
                    WriteErrorLogFile("Tag Error:- " & exx.Message)
                    strLabelText = " "
                End Try
            End Try
            Return strLabelText
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the table that records, for each cell that spans rows or columns, how many of the
    ''' covered cells have been consumed so far.
    ''' </summary>
    Private Sub RowSpanColSpan_Create_DT()

        ' Create table for RowSpan and ColSpan 
        MyRowColSpanDataTable = New DataTable
        MyRowColSpanDataTable.Columns.Add("Id", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("TableId", GetType(Integer))
        MyRowColSpanDataTable.Columns.Add("RowNo", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("ColumnNo", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("RowSpan", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("ColSpan", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("RowSpanCount", GetType(Short))
        MyRowColSpanDataTable.Columns.Add("ColSpanCount", GetType(Short))

    End Sub

    ''' <summary>
    ''' Id is set to the new row's index so the SkipCell checks can reach the row again through
    ''' Rows(Id). This only holds while rows are appended and never removed. Both counts start at 1
    ''' because the spanning cell itself occupies the first position.
    ''' </summary>
    Private Sub RowSpanColSpan_Add_Rows(MyTempDataRow As DataRow)
        MyRowColSpanDataTable.Rows.Add()
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("Id") = MyRowColSpanDataTable.Rows.Count() - 1
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("TableId") = MyTempDataRow("TableId")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("RowSpan") = MyTempDataRow("RowSpan")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("ColSpan") = MyTempDataRow("ColSpan")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("RowNo") = MyTempDataRow("RowNo")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("ColumnNo") = MyTempDataRow("ColumnNo")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("RowSpanCount") = 1
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count() - 1)("ColSpanCount") = 1
        MyRowColSpanDataTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Finds the nearest row above in the same column and table with a positive RowSpan. If that
    ''' span is not yet used up and the current control is an image, the span's count is incremented
    ''' and True is returned. Example: RowSpan 3 at row 2 skips rows 3 and 4 (count 1→2→3), and row
    ''' 5 is drawn because 3 &lt; 3 fails. When no spanning row exists, CopyToDataTable throws and
    ''' the result stays False.
    ''' </summary>
    Private Function RowSpan_SkipCell(MyTempDataRow As DataRow, MyControlDataRow As DataRow)
        RowSpan_SkipCell = False
        Try
            strQuery = "ColumnNo=" & MyTempDataRow("ColumnNo") & " And RowNo < " & MyTempDataRow("RowNo") & " AND TableId=" & MyTempDataRow("TableId") & " And RowSpan > 0 "

            MyTempRowColDataTable = MyRowColSpanDataTable.Select(strQuery, "RowNo Desc").CopyToDataTable()
            If MyTempRowColDataTable.Rows(0)("RowSpanCount") < MyTempRowColDataTable.Rows(0)("RowSpan") And MyControlDataRow("ControlType") = Control_Type.Image Then
                MyRowColSpanDataTable.Rows(MyTempRowColDataTable.Rows(0)("Id"))("RowSpanCount") = MyTempRowColDataTable.Rows(0)("RowSpanCount") + 1
                MyRowColSpanDataTable.AcceptChanges()

                RowSpan_SkipCell = True
            End If
        Catch ex As Exception

        End Try

        If Not MyTempRowColDataTable Is Nothing Then MyTempRowColDataTable.Dispose()

    End Function

    ''' <summary>
    ''' Mirrors RowSpan_SkipCell along a row: it takes the nearest column to the left with a
    ''' positive ColSpan and consumes one of its positions for each image cell it skips.
    ''' </summary>
    Private Function ColSpan_SkipCell(MyTempDataRow As DataRow, MyControlDataRow As DataRow)
        ColSpan_SkipCell = False
        Try
            strQuery = "RowNo=" & MyTempDataRow("RowNo") & " And ColumnNo < " & MyTempDataRow("ColumnNo") & " AND TableId=" & MyTempDataRow("TableId") & " And ColSpan > 0 "
            MyTempRowColDataTable = MyRowColSpanDataTable.Select(strQuery, "ColumnNo Desc").CopyToDataTable()
            If MyTempRowColDataTable.Rows(0)("ColSpanCount") < MyTempRowColDataTable.Rows(0)("ColSpan") And MyControlDataRow("ControlType") = Control_Type.Image Then
                MyRowColSpanDataTable.Rows(MyTempRowColDataTable.Rows(0)("Id"))("ColSpanCount") = MyTempRowColDataTable.Rows(0)("ColSpanCount") + 1
                MyRowColSpanDataTable.AcceptChanges()
                ColSpan_SkipCell = True
            End If
        Catch ex As Exception
        End Try

        If Not MyTempRowColDataTable Is Nothing Then MyTempRowColDataTable.Dispose()

    End Function

    ''' <summary>
    ''' Moves the series onto a transparent area aligned with the given area, with all of its axes
    ''' hidden. A second area then carries a transparent, legend-free copy of the points so only its
    ''' titled Y axis shows. That second area is shifted left by axisOffset while its inner plot
    ''' moves right by labelsSize, placing the axis beside the plot. Limits are applied only to the
    ''' visible axis here.
    ''' </summary>
    Public Sub CreateYAxis_OLD(ByVal chart As Chart, ByVal area As ChartArea, ByVal series As Series, ByVal strTitle As String, ByVal strDisplayLimit As String, ByVal dblUpperLimit As Double, ByVal dblLowerLimit As Double, ByVal axisOffset As Single, ByVal labelsSize As Single)
        Dim ca As ChartArea = chart.ChartAreas.Add("ChartArea_" + series.Name)
        ca.BackColor = Color.Transparent
        ca.BorderColor = Color.Transparent
        ca.Position.FromRectangleF(area.Position.ToRectangleF())
        ca.InnerPlotPosition.FromRectangleF(area.InnerPlotPosition.ToRectangleF())
        ca.AxisX.MajorGrid.Enabled = False
        ca.AxisX.MajorTickMark.Enabled = False
        ca.AxisX.LabelStyle.Enabled = False
        ca.AxisY.MajorGrid.Enabled = False
        ca.AxisY.MajorTickMark.Enabled = False
        ca.AxisY.LabelStyle.Enabled = False

        ca.AxisY.IsStartedFromZero = area.AxisY.IsStartedFromZero

        series.ChartArea = ca.Name

        ' series.ChartArea was just set, so this area's name is "AxisY_ChartArea_" plus the series
        ' name. Names built from series.Name must not already exist in the chart.
        Dim ca2 As ChartArea = chart.ChartAreas.Add("AxisY_" + series.ChartArea)
        ca2.BackColor = Color.Transparent
        ca2.BorderColor = Color.Transparent
        ca2.Position.FromRectangleF(chart.ChartAreas(series.ChartArea).Position.ToRectangleF())
        ca2.InnerPlotPosition.FromRectangleF(chart.ChartAreas(series.ChartArea).InnerPlotPosition.ToRectangleF())

        Dim s2 As Series = chart.Series.Add(series.Name + "_Copy")
        s2.ChartType = series.ChartType
        ' Only the first Y value of each point is copied, which is enough to drive the second
        ' area's automatic scale.
        For Each p As DataPoint In series.Points
            s2.Points.AddXY(p.XValue, p.YValues(0))
        Next

        s2.IsVisibleInLegend = False
        s2.Color = Color.Transparent
        s2.BorderColor = Color.Transparent
        s2.ChartArea = ca2.Name

        ca2.AxisX.LineWidth = 0
        ca2.AxisX.MajorGrid.Enabled = False
        ca2.AxisX.MajorTickMark.Enabled = False
        ca2.AxisX.LabelStyle.Enabled = False

        ca2.AxisY.MajorGrid.Enabled = False
        ca2.AxisY.IsStartedFromZero = area.AxisY.IsStartedFromZero

        ca2.AxisY.LabelStyle.Font = area.AxisY.LabelStyle.Font

        ca2.AxisY.Title = strTitle

        If strDisplayLimit = "Y" Then
            ca2.AxisY.Maximum = dblUpperLimit
            ca2.AxisY.Minimum = dblLowerLimit
        End If

        ca2.Position.X -= axisOffset
        ca2.InnerPlotPosition.X += labelsSize

    End Sub

    ''' <summary>
    ''' Follows the same two-area layout as CreateYAxis_OLD. When strDisplayLimit is "Y", the same
    ''' limits go to both the plotting area and the axis area, so the drawn series lines up with the
    ''' labelled scale. Starting from zero is turned off so a lower limit above zero is honoured.
    ''' </summary>
    Public Sub CreateYAxis(ByVal chart As Chart, ByVal area As ChartArea, ByVal series As Series, ByVal strTitle As String, ByVal strDisplayLimit As String, ByVal dblUpperLimit As Double, ByVal dblLowerLimit As Double, ByVal axisOffset As Single, ByVal labelsSize As Single)
        Dim ca As ChartArea = chart.ChartAreas.Add("ChartArea_" + series.Name)
        ca.BackColor = Color.Transparent
        ca.BorderColor = Color.Transparent
        ca.Position.FromRectangleF(area.Position.ToRectangleF())
        ca.InnerPlotPosition.FromRectangleF(area.InnerPlotPosition.ToRectangleF())
        ca.AxisX.MajorGrid.Enabled = False
        ca.AxisX.MajorTickMark.Enabled = False
        ca.AxisX.LabelStyle.Enabled = False
        ca.AxisY.MajorGrid.Enabled = False
        ca.AxisY.MajorTickMark.Enabled = False
        ca.AxisY.LabelStyle.Enabled = False

        If strDisplayLimit = "Y" Then
            ca.AxisY.Maximum = dblUpperLimit
            ca.AxisY.Minimum = dblLowerLimit
            ca.AxisY.IsStartedFromZero = False

            ca.RecalculateAxesScale()
        Else
            ca.AxisY.IsStartedFromZero = area.AxisY.IsStartedFromZero
        End If

        series.ChartArea = ca.Name

        Dim ca2 As ChartArea = chart.ChartAreas.Add("AxisY_" + series.ChartArea)
        ca2.BackColor = Color.Transparent
        ca2.BorderColor = Color.Transparent
        ca2.Position.FromRectangleF(chart.ChartAreas(series.ChartArea).Position.ToRectangleF())
        ca2.InnerPlotPosition.FromRectangleF(chart.ChartAreas(series.ChartArea).InnerPlotPosition.ToRectangleF())

        Dim s2 As Series = chart.Series.Add(series.Name + "_Copy")
        s2.ChartType = series.ChartType
        For Each p As DataPoint In series.Points
            s2.Points.AddXY(p.XValue, p.YValues(0))
        Next

        s2.IsVisibleInLegend = False
        s2.Color = Color.Transparent
        s2.BorderColor = Color.Transparent
        s2.ChartArea = ca2.Name

        ca2.AxisX.LineWidth = 0
        ca2.AxisX.MajorGrid.Enabled = False
        ca2.AxisX.MajorTickMark.Enabled = False
        ca2.AxisX.LabelStyle.Enabled = False

        ca2.AxisY.MajorGrid.Enabled = False

        ca2.AxisY.LabelStyle.Font = area.AxisY.LabelStyle.Font

        ca2.AxisY.Title = strTitle
        ' The title font is copied from the source area along with the label font, so the extra
        ' axis matches the chart's main Y axis.
        ca2.AxisY.TitleFont = area.AxisY.TitleFont

        If strDisplayLimit = "Y" Then
            ca2.AxisY.Maximum = dblUpperLimit
            ca2.AxisY.Minimum = dblLowerLimit
            ca2.AxisY.IsStartedFromZero = False
            ca2.RecalculateAxesScale()
        Else
            ca2.AxisY.IsStartedFromZero = area.AxisY.IsStartedFromZero
        End If

        ' Position values are percentages of the chart. With an area X of 10 and axisOffset 4, the
        ' axis area starts at 6, and adding labelsSize to the inner plot X keeps the plot aligned
        ' while leaving room for the labels.
        ca2.Position.X -= axisOffset
        ca2.InnerPlotPosition.X += labelsSize

    End Sub

End Class
