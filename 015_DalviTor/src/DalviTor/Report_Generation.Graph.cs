/*
 * Builds a line chart image for one graph control of a report table and returns it as a Syncfusion
 * PDF bitmap, or null. Create_Graph selects the series configuration rows for the tag's
 * ControlTagId and loads the table's data through Table_Data. It cuts that data down to a leading
 * time column plus one column per series, then sets the title, legend, a time X axis and the Y
 * axes from the tag row's settings. Y axes share one array, with primary ("P…") slots first and
 * secondary ("S…") slots after them, and each series picks its slot through ScalesYAt. The chart
 * is drawn by SkiaSharp into a PNG memory stream that feeds the bitmap; a failure outside the
 * per-series loop is logged and leaves the result null.
 */
using System.Data;
using System.Drawing;
using LiveChartsCore.SkiaSharpView;
using LiveChartsCore.SkiaSharpView.Painting;
using LiveChartsCore.SkiaSharpView.SKCharts;
using LiveChartsCore.SkiaSharpView.VisualElements;
using DalviTor;

namespace DalviTor;
public partial class Report_Generation
{
    /// <summary>
    /// Create_Graph
    /// Create Graph for Line chart   
    ///        
    /// Table_DR -    TablesDataSet.TablesRow
    /// Table_Cell_DR -    Tables_CellsDataSet.Tables_CellsRow
    /// Table_Cell_Control_DR -    Tables_Cells_ControlsDataSet.Tables_Cells_ControlsRow
    /// Tables_Cells_Controls_Tags_DR -    Tables_Cells_Controls_TagsDataSet.Tables_Cells_Controls_TagsRow
    /// </summary>
    /// <returns>PdfImage</returns>
    private Syncfusion.Pdf.Graphics.PdfBitmap Create_Graph(
            DataRow Table_DR,
            DataRow Table_Cell_DR,
            DataRow Table_Cell_Control_DR,
            DataRow Tables_Cells_Controls_Tags_DR,
            out Exception exception)
    {
        // An out parameter must be assigned before any return, so it starts null; the logger below
        // receives it by ref. strErr names the table in every log message this method writes.
        exception = null;
        string strErr = "Table Id: -" + Table_DR["TableId"].ToString() +
          ", SrNo: -" + Table_DR["TableSrNo"].ToString();
        // Each selected row configures one series: its tag, title, colour and the axis code in
        // Series_Axsis.
        DataRow[] Series_Config_DRs = null;
        DataRow[] Series_Config_DRs_Temp;
        DataSet DS = new DataSet();
        // Stays null unless the chart is rendered at the very end, so every early exit and every
        // caught exception returns null.
        Syncfusion.Pdf.Graphics.PdfBitmap Graph_Bitmap = null;
        DataTable Graph_DT = new DataTable();
        // Holds the data column name resolved for each series tag, one at a time, while the table
        // is trimmed.
        string? strTag_CoumnName = string.Empty;
        DataRow Dr;
        DataTable Graph_3D_DT = new DataTable();

        // The chart is rendered off screen from code; nothing shows it, and it is only saved to a
        // stream at the end.
        SKCartesianChart Chart = new SKCartesianChart();
        Live_Chart Live_Chart = new Live_Chart();

        LabelVisual title = new LabelVisual();
        // Y-axis slot passed to ScalesYAt; it is set again for every series in the loop.
        int iYAxis_Index = 0;

        // Start puts an axis on the left, End on the right; each series resets this from its axis
        // code.
        LiveChartsCore.Measure.AxisPosition enumYAxis_Position = LiveChartsCore.Measure.AxisPosition.Start;
        Color Serries_Color;
        string? strString = string.Empty;
        SolidColorPaint SolidColorPaint = null;
        SolidColorPaint SolidColorPaint1 = null;
        // Any exception in here that the inner handlers do not catch goes to the outer catch,
        // which logs it and returns null.
        try
        {
            //Get Series Configration
            Series_Config_DRs = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags_Graph].Select("ControlTagId=" + Tables_Cells_Controls_Tags_DR["ControlTagId"]?.ToString());
            // With no series configured nothing is drawn, and the method returns null without
            // logging.
            if (Series_Config_DRs != null && Series_Config_DRs.Length > 0)
            {
                //Get datatable
                Graph_DT = Table_Data(Table_DR);

                // A null table is logged but not returned on; the Graph_DT check further down
                // skips the chart, so the result is still null.
                if (Graph_DT == null)
                    Functions.WriteErrorLogFile(nameof(Create_Graph), strErr + Environment.NewLine + "Graph_DT is Null", ref exception, Error_File_Name, String.Empty, nameof(Report_Generation));

                // A missing title becomes an empty string, so the label is set even when no title
                // is configured.
                title.Text = Tables_Cells_Controls_Tags_DR["GraphTitle"]?.ToString() ?? "";
                title.TextSize = 12;
                title.Padding = new LiveChartsCore.Drawing.Padding(15);
                Chart.Title = title;

                //Legend
                if ((Tables_Cells_Controls_Tags_DR["Display_Legends"]?.ToString() ?? "") == "1")
                {
                    // The chain below sets LegendPosition in every branch: "0" gives Top, "1"
                    // Right, "2" Bottom, and any other value Top.
                    Chart.LegendPosition = Live_Chart.Legend_Position;
                    if ((Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() ?? "") == "0")
                        Chart.LegendPosition = LiveChartsCore.Measure.LegendPosition.Top;
                    else if ((Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() ?? "") == "1")
                        Chart.LegendPosition = LiveChartsCore.Measure.LegendPosition.Right;
                    else if ((Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() ?? "") == "2")
                        Chart.LegendPosition = LiveChartsCore.Measure.LegendPosition.Bottom;
                    else
                        Chart.LegendPosition = LiveChartsCore.Measure.LegendPosition.Top;

                    // Font settings are comma-separated as name, size, style; only the second part
                    // is read, as the size.
                    if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["LegendFont"]?.ToString() ?? "") != String.Empty)
                        strContentFonts = (Tables_Cells_Controls_Tags_DR["LegendFont"].ToString() ?? "").Split(',');
                    else
                        strContentFonts = "Arial, 9.75, style=Bold".Split(',');

                    // Worked example with the default font: the split gives " 9.75",
                    // Convert.ToSingle accepts the leading space, and the legend text size becomes
                    // 9.75. Any "pt" suffix is stripped first, so "9.75pt" gives the same result.
                    Chart.LegendTextSize = (float)Convert.ToDouble(
                        Convert.ToSingle(strContentFonts[1].Replace("pt", string.Empty)));
                    // The colour code goes through GetColorByCode, and an empty setting falls back
                    // to "#000000".
                    if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["LegendTextColor"].ToString() ?? "") != String.Empty)
                        Serries_Color = Functions.GetColorByCode(Tables_Cells_Controls_Tags_DR["LegendTextColor"].ToString() ?? "");
                    else
                        Serries_Color = Functions.GetColorByCode("#000000");
                    // Only the red, green and blue parts are copied, so the SkiaSharp colour is
                    // fully opaque.
                    Chart.LegendTextPaint = new SolidColorPaint(new SkiaSharp.SKColor(Serries_Color.R, Serries_Color.G, Serries_Color.B));
                }

                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]?.ToString() ?? "") != (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Limit_Display"]?.ToString() ?? ""))
                {
                }

                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_X_Label_Angle"]?.ToString() ?? "") != String.Empty)
                {
                    try
                    {

                    }
                    catch (Exception ex)
                    {
                        Functions.WriteErrorLogFile("Create_Graph(Axis_X_Label_Angle)", strErr + Environment.NewLine + ex.Message, ref exception, Error_File_Name, String.Empty, nameof(Report_Generation));
                    }
                }
                // Graph_DT is null when Table_Data returned null, and the whole chart-building
                // block is skipped.
                if (null != Chart && null != Graph_DT)
                {
                    #region Delete Invalid tags data and re-arrange table

                    // The column list is built in series order, because the k-th series reads
                    // column k+1 of the rebuilt table.
                    List<string> Tags = new List<string>();
                    //Remove all unwanted tag columns from the datatable and add required tag columns
                    foreach (DataRow DR in Series_Config_DRs)
                    {
                        // FirstOrDefault yields null when no source row has this TagConfigId; that
                        // null is passed on to Get_Tag_CoumnName.
                        Dr = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("TagConfigId=" + DR["TagConfigId"].ToString()).FirstOrDefault();
                        // The first data row is passed in, so a table with no rows throws here,
                        // and the outer catch returns null.
                        strTag_CoumnName =
                            Get_Tag_CoumnName(Graph_DT.Rows[0], Table_Cell_Control_DR, Dr);

                        // Only tags that resolve to a name add a column, so one skipped tag moves
                        // every later series one column to the left.
                        if (strTag_CoumnName != string.Empty)
                            Tags.Add(Graph_DT.Columns[strTag_CoumnName]?.ToString() ?? "");
                    }
                    // The first column of the data is kept at position 0 as the X value, and the
                    // tag columns follow it.
                    Tags.Insert(0, Graph_DT.Columns[0].ColumnName);
                    // ToTable with distinct set to false keeps every row and returns only the
                    // listed columns, in the listed order.
                    Graph_DT = Graph_DT.DefaultView.ToTable(false, Tags.ToArray());
                    #endregion

                    // X axis title and label fonts fall back to the same default as the legend
                    // when their settings are empty.
                    if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_X_Title_Font"]?.ToString() ?? "") != string.Empty)
                        strX_axisTitleFonts = Tables_Cells_Controls_Tags_DR["Axis_X_Title_Font"].ToString() ?? "";
                    else
                        strX_axisTitleFonts = "Arial, 9.75, style=Bold";

                    if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_X_Label_Font"]?.ToString() ?? "") != string.Empty)
                        strX_axisLabelFonts = Tables_Cells_Controls_Tags_DR["Axis_X_Label_Font"].ToString() ?? "";
                    else
                        strX_axisLabelFonts = "Arial, 9.75, style=Bold";

                    // CreatePaint turns each whole font string into a paint; the numeric size is
                    // parsed separately below.
                    SolidColorPaint = ChartPaintHelper.CreatePaint(strX_axisTitleFonts);
                    SolidColorPaint1 = ChartPaintHelper.CreatePaint(strX_axisLabelFonts);

                    // definition x axis with tags
                    var dtaxis = new DateTimeAxis(TimeSpan.FromMinutes(1), date => date.ToString("HH:mm:ss"))
                    {

                        NamePaint = SolidColorPaint,
                        NameTextSize = (float)Convert.ToDouble(strX_axisTitleFonts.ToString().Split(",")[1].Replace("pt", "")),
                        Name = Tables_Cells_Controls_Tags_DR["Axis_X_Title"].ToString(),
                        LabelsPaint = SolidColorPaint1,
                        TextSize = (float)Convert.ToDouble(strX_axisLabelFonts.ToString().Split(",")[1].Replace("pt", "")),
                        Labels = Graph_DT.AsEnumerable().Where(x => this.Functions.Is_Numeric(x[1])).Select(x => this.Functions.FormatDateTime(x[0], Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "", "DTT")).ToArray(),
                        LabelsRotation = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_X_Label_Angle"]),
                        UnitWidth = 600000000, // 1 minute
                        TicksPaint = new SolidColorPaint(SkiaSharp.SKColors.Black) { StrokeThickness = 2 },
                        IsVisible = true
                    };
                    // Only one X axis is configured, and it carries the time labels built from
                    // column 0.
                    Chart.XAxes = new List<LiveChartsCore.SkiaSharpView.Axis> {
                        dtaxis
                    };

                    // The Y axis counts decide the length of the axes array and where the
                    // secondary slots start, which is at iY1axis_Count.
                    int iYaxis_Count = 0;
                    int iY1axis_Count = 0;
                    int iY2axis_Count = 0;
                    Boolean bY1 = false;
                    Boolean bY2 = false;

                    // This finds numbered primary codes such as "P1" or "P2" and leaves out plain
                    // "P". If there are none, the chart uses one fixed primary axis (bY1).
                    // CopyToDataTable needs at least one row, which the earlier length check
                    // guarantees.
                    Series_Config_DRs_Temp = Series_Config_DRs.CopyToDataTable().Select("Series_Axsis<>'P' AND Series_Axsis like 'P%'");
                    if (Series_Config_DRs_Temp == null || Series_Config_DRs_Temp.Length == 0)
                    {
                        iY1axis_Count = 1;
                        bY1 = true;
                    }
                    else
                    {
                        // Counts distinct primary codes, plain "P" included. For example, rows P,
                        // P2, P2 give the distinct codes P and P2, so 2 primary slots.
                        Series_Config_DRs_Temp = Series_Config_DRs
                        .GroupBy(r => r["Series_Axsis"])
                        .Select(g => g.First())
                        .Where(r => r.Field<string>("Series_Axsis").StartsWith("P"))
                        .ToArray();

                        if (Series_Config_DRs_Temp != null && Series_Config_DRs_Temp.Length > 0)
                            iY1axis_Count = Series_Config_DRs_Temp.Count();
                    }


                    // Numbered secondary codes are detected the same way, leaving plain "S" out.
                    Series_Config_DRs_Temp = Series_Config_DRs.CopyToDataTable().Select("Series_Axsis<>'S' AND Series_Axsis like 'S%'");
                    if (Series_Config_DRs_Temp == null || Series_Config_DRs_Temp.Length == 0)
                    {
                        // With no numbered secondary code, a plain "S" alone gives one fixed
                        // secondary axis (bY2). With no S code at all there are no secondary
                        // slots.
                        Series_Config_DRs_Temp = Series_Config_DRs
                        .GroupBy(r => r["Series_Axsis"])
                        .Select(g => g.First())
                        .Where(r => r.Field<string>("Series_Axsis").StartsWith("S"))
                        .ToArray();
                        if (Series_Config_DRs_Temp != null && Series_Config_DRs_Temp.Length > 0)
                        {
                            iY2axis_Count = 1;
                            bY2 = true;
                        }

                    }
                    else
                    {
                        // Unlike the primary count, this counts every S row rather than distinct
                        // codes, so rows S1, S2, S2 reserve 3 slots.
                        Series_Config_DRs_Temp = Series_Config_DRs.CopyToDataTable().Select("Series_Axsis like 'S%'");
                        if (Series_Config_DRs_Temp != null && Series_Config_DRs_Temp.Length > 0)
                            iY2axis_Count = Series_Config_DRs_Temp.Count();
                    }

                    // For example, 2 primary and 1 secondary slot give an array of 3, where index
                    // 2 is the secondary axis.
                    iYaxis_Count = iY1axis_Count + iY2axis_Count;

                    // Slots that no branch below fills stay null in this array.
                    LiveChartsCore.Kernel.Sketches.ICartesianAxis[] axes = new LiveChartsCore.Kernel.Sketches.ICartesianAxis[iYaxis_Count];

                    // Fixed primary axis: one left-hand axis in slot 0 with light grey grid lines,
                    // shared by every P series.
                    if (bY1)
                    {
                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title_Font"]?.ToString() ?? "") != string.Empty)
                            strY_axisTitleFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title_Font"].ToString() ?? "";
                        else
                            strY_axisTitleFonts = "Arial, 9.75, style=Bold";

                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Label_Font"]?.ToString() ?? "") != string.Empty)
                            strY_axisLabelFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Label_Font"].ToString() ?? "";
                        else
                            strY_axisLabelFonts = "Arial, 9.75, style=Bold";

                        SolidColorPaint = ChartPaintHelper.CreatePaint(strY_axisTitleFonts);
                        SolidColorPaint1 = ChartPaintHelper.CreatePaint(strY_axisLabelFonts);

                        // iYAxis_Index is still 0 at this point, so this is the same slot that the
                        // limits below write to.
                        axes[iYAxis_Index] =
                            new LiveChartsCore.SkiaSharpView.Axis
                            {

                                NamePaint = SolidColorPaint,
                                NameTextSize = (float)Convert.ToDouble(strY_axisTitleFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                                Name = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title"]?.ToString() ?? "",
                                LabelsPaint = SolidColorPaint1,
                                TextSize = (float)Convert.ToDouble(strY_axisLabelFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                                Position = LiveChartsCore.Measure.AxisPosition.Start,
                                SeparatorsPaint = new SolidColorPaint(SkiaSharp.SKColors.LightGray) { StrokeThickness = 0.5F },
                            };


                        // Set Y axis limit
                        if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]?.ToString() ?? "").ToString() != (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Lower_Limt"]?.ToString() ?? "").ToString())
                        {
                            // Limits apply only when the upper and lower settings differ as text;
                            // both empty counts as equal and leaves autoscaling. For example,
                            // lower "" and upper "50" set only MaxLimit = 50.
                            if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P_Lower_Limt"]?.ToString() ?? "") != string.Empty)
                                axes[0].MinLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_P_Lower_Limt"]);
                            if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]?.ToString() ?? "") != string.Empty)
                                axes[0].MaxLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]);
                            else
                                axes[0].MaxLimit = null;
                        }
                    }

                    // The fixed secondary axis is written to the first slot after the primary ones,
                    // on the right.
                    if (bY2)
                    {
                        // The secondary axis reads its own S font settings and falls back to the
                        // same default font string.
                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title_Font"]?.ToString() ?? "") != string.Empty)
                            strY_axisTitleFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title_Font"].ToString() ?? "";
                        else
                            strY_axisTitleFonts = "Arial, 9.75, style=Bold";

                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Label_Font"]?.ToString() ?? "") != string.Empty)
                            strY_axisLabelFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Label_Font"].ToString() ?? "";
                        else
                            strY_axisLabelFonts = "Arial, 9.75, style=Bold";



                        SolidColorPaint = ChartPaintHelper.CreatePaint(strY_axisTitleFonts);
                        SolidColorPaint1 = ChartPaintHelper.CreatePaint(strY_axisLabelFonts);

                        // This axis sits on the right and hides its grid lines, so only the
                        // primary axis draws them.
                        axes[iY1axis_Count] =
                        new Axis
                        {

                            NamePaint = SolidColorPaint,
                            NameTextSize = (float)Convert.ToDouble(strY_axisTitleFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                            Name = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title"]?.ToString() ?? "",
                            LabelsPaint = SolidColorPaint1,
                            TextSize = (float)Convert.ToDouble(strY_axisLabelFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                            Position = LiveChartsCore.Measure.AxisPosition.End,
                            ShowSeparatorLines = false,
                            SeparatorsPaint = new SolidColorPaint(SkiaSharp.SKColors.LightGray) { StrokeThickness = 0.5F },

                        };

                        // Set Y axis limit
                        if ((Tables_Cells_Controls_Tags_DR["Axis_Y_S_Upper_Limt"]?.ToString() ?? "").ToString() != (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Lower_Limt"]?.ToString() ?? "").ToString())
                        {
                            // Unlike the primary axis, an empty upper limit here leaves MaxLimit
                            // as it was, without clearing it.
                            if ((Tables_Cells_Controls_Tags_DR["Axis_Y_S_Lower_Limt"]?.ToString() ?? "") != string.Empty)
                                axes[iY1axis_Count].MinLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_S_Lower_Limt"]);
                            if ((Tables_Cells_Controls_Tags_DR["Axis_Y_S_Upper_Limt"]?.ToString() ?? "") != string.Empty)
                                axes[iY1axis_Count].MaxLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_S_Upper_Limt"]);
                        }
                    }

                    // Both arrays have one entry per data column after the time column, which caps
                    // how many series can be stored.
                    var series = new LiveChartsCore.ISeries[Graph_DT.Columns.Count - 1];
                    int SerriesRowIndex=0;
                    // These are the series given to the chart; an entry stays null when its config
                    // row fails or is skipped.
                    LiveChartsCore.SkiaSharpView.LineSeries<double>[] line_series = new LiveChartsCore.SkiaSharpView.LineSeries<double>[Graph_DT.Columns.Count - 1];
                    int iYAxis_index = 0, iPaxis_count = 0, iSaxis_count = 0;

                    foreach (DataRow DR in Series_Config_DRs)
                    {
                        try
                        {
                            // The row's position in the config array is both the series slot and
                            // the data column offset (position + 1).
                            SerriesRowIndex = Series_Config_DRs.IndexOf(DR);

                            // Config rows beyond the available data columns are dropped. For
                            // example, 4 rows over 3 data columns plot only the first 3.
                            if (SerriesRowIndex >= (Graph_DT.Columns.Count - 1))
                            {
                                break;
                            }

                            // Each series colour comes from its own config row, using the same
                            // code-to-colour conversion as the legend.
                            Serries_Color = Functions.GetColorByCode(DR["Series_Color"].ToString() ?? "");
                            // Plain "P" maps to axis 0 and "P2" to 1; "S" and "S1" map to the first
                            // secondary axis, which follows the primary ones.
                            if ((DR["Series_Axsis"]?.ToString() ?? "") == "P" || (DR["Series_Axsis"]?.ToString() ?? "") == "S")
                                iYAxis_Index = 0;
                            else
                                iYAxis_Index = Convert.ToInt16(DR["Series_Axsis"].ToString().Replace("P", string.Empty).Replace("S", string.Empty)) - 1;
                            // This adds an offset for S codes, so the secondary slots are placed
                            // after all primary ones.
                            if ((DR["Series_Axsis"]?.ToString() ?? "").Contains("S")) iYAxis_Index += iY1axis_Count;

                            // Any code without a P, including S codes, places the axis on the
                            // right.
                            if ((DR["Series_Axsis"]?.ToString() ?? "").ToString().Contains("P"))
                                enumYAxis_Position = LiveChartsCore.Measure.AxisPosition.Start;
                            else
                                enumYAxis_Position = LiveChartsCore.Measure.AxisPosition.End;

                            // ToArray runs the filter right away, so the lambdas read the current
                            // SerriesRowIndex and not a later one. Only numeric cells are kept,
                            // and markers and area fill are turned off, so only the line is drawn.
                            line_series[SerriesRowIndex] =
                               new LiveChartsCore.SkiaSharpView.LineSeries<double>
                               {
                                   LineSmoothness = 1d,
                                   Name = DR["Series_Title"]?.ToString() ?? "",
                                   Values = Graph_DT.AsEnumerable().Where(x => this.Functions.Is_Numeric(x[SerriesRowIndex+1])).Select(x => System.Convert.ToDouble(x[SerriesRowIndex + 1])).ToArray(),
                                   Stroke = new SolidColorPaint(new SkiaSharp.SKColor(Serries_Color.R, Serries_Color.G, Serries_Color.B)),
                                   GeometryFill = null,
                                   GeometryStroke = null,
                                   Fill = null,
                                   ScalesYAt = iYAxis_Index
                               };
                            // Create new additional Y axis in case of new Y Axis implementation
                            if (!bY1 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("P"))
                            {
                                // Numbered primaries: removing "P" leaves the axis number. Plain
                                // "P" leaves an empty string and maps to slot 0 with the plain
                                // title setting, while "P3" maps to slot 2 and reads
                                // Axis_Y_P3_Title.
                                strTemp = (DR["Series_Axsis"]?.ToString() ?? "").ToString().Replace("P", string.Empty);
                                if (strTemp == string.Empty)
                                {
                                    iYAxis_index = 0;
                                    strTemp1 = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title"]?.ToString() ?? "";
                                }
                                else
                                {
                                    iYAxis_index = Convert.ToInt32(strTemp) - 1;
                                    strTemp1 = Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Title"]?.ToString() ?? "";
                                }

                                // Every numbered primary axis uses the one pair of primary font
                                // settings, whatever its number.
                                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title_Font"]?.ToString() ?? "") != string.Empty)
                                    strY_axisTitleFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title_Font"].ToString() ?? "";
                                else
                                    strY_axisTitleFonts = "Arial, 9.75, style=Bold";

                                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_P_Label_Font"]?.ToString() ?? "") != string.Empty)
                                    strY_axisLabelFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_P_Label_Font"].ToString() ?? "";
                                else
                                    strY_axisLabelFonts = "Arial, 9.75, style=Bold";

                                SolidColorPaint = ChartPaintHelper.CreatePaint(strY_axisTitleFonts);
                                SolidColorPaint1 = ChartPaintHelper.CreatePaint(strY_axisLabelFonts);

                            }
                            else if (bY1 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("P"))
                            {
                                // With a fixed primary axis, every P series points at slot 0,
                                // which was already built above.
                                iYAxis_index = 0;
                            }

                            if (!bY1 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("S"))
                            {
                                // This branch depends on bY1 and not on bY2, so it runs for S
                                // series whenever the primaries are numbered.
                                strTemp = (DR["Series_Axsis"]?.ToString() ?? "").ToString().Replace("S", string.Empty);
                                if (strTemp == string.Empty)
                                {
                                    // Secondary slots are placed after all primary ones. With two
                                    // primary axes, plain "S" takes slot 2 and "S2" slot 2 + 2 - 1 = 3.
                                    iYAxis_index = iY1axis_Count;
                                    // Plain "S" uses the unnumbered secondary title setting, and a
                                    // numbered code reads Axis_Y_S<n>_Title.
                                    strTemp1 = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title"]?.ToString() ?? "";
                                }
                                else
                                {
                                    iYAxis_index = iY1axis_Count + Convert.ToInt32(strTemp) - 1;
                                    strTemp1 = Tables_Cells_Controls_Tags_DR["Axis_Y_S" + strTemp + "_Title"]?.ToString() ?? "";
                                }
                                // Secondary axes built here use the S font settings for both title
                                // and labels.
                                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title_Font"]?.ToString() ?? "") != string.Empty)
                                    strY_axisTitleFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Title_Font"].ToString() ?? "";
                                else
                                    strY_axisTitleFonts = "Arial, 9.75, style=Bold";

                                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["Axis_Y_S_Label_Font"]?.ToString() ?? "") != string.Empty)
                                    strY_axisLabelFonts = Tables_Cells_Controls_Tags_DR["Axis_Y_S_Label_Font"].ToString() ?? "";
                                else
                                    strY_axisLabelFonts = "Arial, 9.75, style=Bold";

                                SolidColorPaint = ChartPaintHelper.CreatePaint(strY_axisTitleFonts);
                                SolidColorPaint1 = ChartPaintHelper.CreatePaint(strY_axisLabelFonts);
                            }
                            else if (bY1 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("S"))
                            {
                                iSaxis_count = iYaxis_Count - iY1axis_Count;
                            }

                            // When no axis title is configured, the series title is used as the
                            // axis title.
                            if (strTemp1 == string.Empty)
                                strTemp1 = (DR["Series_Title"]?.ToString() ?? "");

                            // && binds tighter than ||, so an axis is built here for P series with
                            // numbered primaries, or for S series with no fixed secondary axis. A
                            // later series on the same slot replaces the axis built for an earlier
                            // one.
                            if (!bY1 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("P") || 
                                !bY2 && (DR["Series_Axsis"]?.ToString() ?? "").Contains("S"))
                            {
                                // Only slot 0 draws grid lines (thickness 0.5); other slots get
                                // thickness 0, so extra axes add no grid lines.
                                axes[iYAxis_index] =
                               new Axis
                               {
                                   NamePaint = SolidColorPaint,
                                   NameTextSize = (float)Convert.ToDouble(strY_axisTitleFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                                   Name = strTemp1,
                                   ShowSeparatorLines = true,
                                   LabelsPaint = SolidColorPaint1,
                                   TextSize = (float)Convert.ToDouble(strY_axisLabelFonts.ToString().Split(",")[1].Replace("pt", string.Empty)),
                                   Position = enumYAxis_Position,
                                   SeparatorsPaint = new SolidColorPaint(SkiaSharp.SKColors.LightGray) { StrokeThickness = (iYAxis_index == 0 ? 0.5F : 0) },
                               };

                                // Set Y axis limit
                                if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Upper_Limt"]?.ToString() ?? "").ToString() != (Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Lower_Limt"]?.ToString() ?? "").ToString())
                                {
                                    // The limit columns are named from "Axis_Y_P" plus this
                                    // series' number; for example, suffix 2 reads
                                    // Axis_Y_P2_Lower_Limt and Axis_Y_P2_Upper_Limt. A column
                                    // missing from the tag row throws, and the catch below handles
                                    // it.
                                    if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Lower_Limt"]?.ToString() ?? "") != string.Empty)
                                        axes[iYAxis_index].MinLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Lower_Limt"]);
                                    if ((Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Upper_Limt"]?.ToString() ?? "") != string.Empty)
                                        axes[iYAxis_index].MaxLimit = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_P" + strTemp + "_Upper_Limt"]);
                                    else
                                        axes[iYAxis_index].MaxLimit = null;
                                }
                            }
                        }
                        catch (System.Exception ex)
                        {
                            // A failing series is logged and the loop moves on to the next config
                            // row, leaving that series slot empty instead of stopping the chart.
                            this.Functions.WriteErrorLogFile("Create_Graph (For Loop)", strErr + Environment.NewLine + Environment.NewLine + ex.Message,
                               ref exception, Error_File_Name, String.Empty, nameof(Report_Generation));
                        }
                    }

                    // The axes and series are given to the chart only after the loop, so every
                    // ScalesYAt index refers to this final array.
                    Chart.YAxes = axes;
                    Chart.Series = line_series;
                    MemoryStream chartImage = new MemoryStream();
                    // The chart is drawn straight into the memory stream as PNG with quality 80.
                    Chart.SaveImage(chartImage, SkiaSharp.SKEncodedImageFormat.Png, 80);
                    // Rewinding is needed because saving leaves the stream at its end, and the
                    // bitmap would otherwise read from there.
                    chartImage.Position = 0;
                    Graph_Bitmap = new Syncfusion.Pdf.Graphics.PdfBitmap(chartImage);
                }
            }
        }
        catch (Exception ex)
        {

            // The error is logged with the table identity, and the exception out parameter is
            // passed by ref to the logger.
            Functions.WriteErrorLogFile(nameof(Create_Graph), strErr + Environment.NewLine + Environment.NewLine + ex.Message,
               ref exception, Error_File_Name, String.Empty, nameof(Report_Generation));
        }

        // Null unless rendering finished; errors inside the series loop alone still return a
        // bitmap.
        return Graph_Bitmap;
    }
}
