// Stand-in for Syncfusion.XlsIO and Syncfusion.XlsIORenderer (not served): the workbook, worksheet, range and
// chart members the report code calls. Workbooks and cells are ClosedXML's; a chart keeps its settings and
// SaveAsImage draws it with LiveCharts (SkiaSharp) from the worksheet values.
using System.Data;
using ClosedXML.Excel;
using LiveChartsCore;
using LiveChartsCore.SkiaSharpView;
using LiveChartsCore.SkiaSharpView.Painting;
using LiveChartsCore.SkiaSharpView.SKCharts;
using SkiaSharp;

namespace Syncfusion.XlsIO
{
    public enum ExcelVersion { Excel97to2003, Excel2007, Excel2010, Excel2013, Excel2016, Xlsx }
    public enum ExcelChartType { Line, Bar_Clustered, Column_Clustered, Pie }
    public enum ExcelChartLinePattern { Solid, Dash, Dot, CircleDot, DashDot }
    public enum ExcelLegendPosition { Bottom, Corner, Top, Right, Left }
    public enum ExcelCategoryType { Automatic, Category, Time }
    public enum ExportImageFormat { Png, Jpeg }

    public class ExcelEngine : IDisposable
    {
        public IApplication Excel { get; } = new IApplication();
        /// <summary>
        /// Dispose does nothing here, whereas the XlsIO ExcelEngine releases its resources when it
        /// is disposed.
        /// </summary>
        public void Dispose() { }
    }
    // The I-named types are the classes themselves here: the code only declares and calls them.
    public class IApplication
    {
        public ExcelVersion DefaultVersion { get; set; } = ExcelVersion.Xlsx;
        public IWorkbooks Workbooks { get; } = new IWorkbooks();
        public Syncfusion.XlsIORenderer.XlsIORenderer XlsIORenderer { get; set; }
    }
    public class IWorkbooks
    {
        public IWorkbook Create(int sheets)
        {
            var wb = new XLWorkbook();
            for (int i = 0; i < Math.Max(1, sheets); i++) wb.AddWorksheet("Sheet" + (i + 1));
            return new IWorkbook(wb);
        }
    }
    public class IWorkbook
    {
        internal readonly XLWorkbook Book;
        internal IWorkbook(XLWorkbook book) { Book = book; Worksheets = new IWorksheets(this); }
        public IWorksheets Worksheets { get; }
        public void SaveAs(Stream stream) => Book.SaveAs(stream);
    }
    public class IWorksheets
    {
        private readonly IWorkbook wb;
        internal IWorksheets(IWorkbook wb) { this.wb = wb; }
        public IWorksheet this[int index] => new IWorksheet(wb.Book.Worksheet(index + 1));
    }
    public class IRange
    {
        internal readonly IXLRange Range;
        internal IRange(IXLRange range) { Range = range; }
        public string AddressLocal => Range.RangeAddress.ToStringRelative();
    }
    public class IRanges
    {
        private readonly IXLWorksheet ws;
        internal IRanges(IXLWorksheet ws) { this.ws = ws; }
        public IRange this[string address] => new IRange(ws.Range(address));
    }
    public class IColumns
    {
        private readonly IXLWorksheet ws;
        internal IColumns(IXLWorksheet ws) { this.ws = ws; }
        public IRange this[int index]
        {
            get
            {
                int last = Math.Max(1, ws.LastRowUsed()?.RowNumber() ?? 1);
                return new IRange(ws.Range(1, index + 1, last, index + 1));
            }
        }
    }
    public class IWorksheet
    {
        internal readonly IXLWorksheet Sheet;
        internal IWorksheet(IXLWorksheet sheet) { Sheet = sheet; Range = new IRanges(sheet); Columns = new IColumns(sheet); Charts = new IChartShapes(this); }
        public IRanges Range { get; }
        public IColumns Columns { get; }
        public IChartShapes Charts { get; }
        public IRange UsedRange => new IRange(Sheet.RangeUsed() ?? Sheet.Range("A1:A1"));
        public int ImportDataTable(DataTable table, bool isFieldNameShown, int firstRow, int firstColumn)
        {
            int r = firstRow;
            if (isFieldNameShown)
            {
                for (int c = 0; c < table.Columns.Count; c++) Sheet.Cell(r, firstColumn + c).Value = table.Columns[c].ColumnName;
                r++;
            }
            foreach (DataRow row in table.Rows)
            {
                for (int c = 0; c < table.Columns.Count; c++) Sheet.Cell(r, firstColumn + c).Value = XLCellValue.FromObject(row[c] == DBNull.Value ? null : row[c]);
                r++;
            }
            return table.Rows.Count;
        }
    }
    public class IChartShapes
    {
        private readonly IWorksheet ws;
        internal IChartShapes(IWorksheet ws) { this.ws = ws; }
        /// <summary>
        /// The worksheet does not keep the returned chart, so SaveAs never writes it. In XlsIO,
        /// Charts.Add puts the chart on the sheet and it is saved with the workbook.
        /// </summary>
        public IChartShape Add() => new IChartShape(ws);
    }
    public class IFont
    {
        public string FontName { get; set; } = "Arial";
        public double Size { get; set; } = 10;
        public bool Bold { get; set; }
    }
    public class IChartAxis
    {
        public string Title { get; set; }
        public IFont Font { get; } = new IFont();
        public int TextRotationAngle { get; set; }
        public bool BaseUnitIsAuto { get; set; }
        public bool IsMaxCross { get; set; }
        public ExcelCategoryType CategoryType { get; set; }
        public string NumberFormat { get; set; }
        public int TickLabelSpacing { get; set; }
    }
    public class IChartLegend
    {
        public ExcelLegendPosition Position { get; set; }
        public bool IsVerticalLegend { get; set; }
        public IFont TextArea { get; } = new IFont();
    }
    public class IChartLineProperties
    {
        public System.Drawing.Color LineColor { get; set; }
        public ExcelChartLinePattern LinePattern { get; set; }
    }
    public class IChartSerieFormat { public IChartLineProperties LineProperties { get; } = new IChartLineProperties(); }
    public class IChartSerie
    {
        public string Name { get; set; }
        public ExcelChartType SerieType { get; set; }
        public bool UsePrimaryAxis { get; set; } = true;
        public IRange Values { get; set; }
        public IRange CategoryLabels { get; set; }
        public object[] EnteredDirectlyValues { get; set; }
        public object[] EnteredDirectlyCategoryLabels { get; set; }
        public IChartSerieFormat SerieFormat { get; } = new IChartSerieFormat();
    }
    public class IChartSeries : List<IChartSerie>
    {
        public IChartSerie Add(string name) { var s = new IChartSerie { Name = name }; Add(s); return s; }
        public IChartSerie Add(ExcelChartType type) { var s = new IChartSerie { SerieType = type }; Add(s); return s; }
    }
    public class IChartShape
    {
        private readonly IWorksheet ws;
        private IRange dataRange;
        internal IChartShape(IWorksheet ws) { this.ws = ws; }
        public IChartSeries Series { get; } = new IChartSeries();
        public ExcelChartType ChartType { get; set; } = ExcelChartType.Line;
        public string ChartTitle { get; set; }
        public IFont ChartTitleArea { get; } = new IFont();
        public IChartAxis PrimaryValueAxis { get; } = new IChartAxis();
        public IChartAxis PrimaryCategoryAxis { get; } = new IChartAxis();
        public IChartAxis SecondaryValueAxis { get; } = new IChartAxis();
        public IChartAxis SecondaryCategoryAxis { get; } = new IChartAxis();
        public bool HasLegend { get; set; } = true;
        public IChartLegend Legend { get; } = new IChartLegend();
        /// <summary>
        /// This value is stored but never read. The DataRange setter always makes one series per
        /// column, whereas XlsIO takes the series from rows when this is true.
        /// </summary>
        public bool IsSeriesInRows { get; set; }
        public int Height { get; set; } = 300;
        public int Width { get; set; } = 500;
        /// <summary>Setting the data range makes one series per column after the first (the categories).</summary>
        public IRange DataRange
        {
            get => dataRange;
            set
            {
                dataRange = value;
                Series.Clear();
                var r = value.Range;
                int cols = r.ColumnCount();
                var categories = new IRange(r.Column(1).AsRange());
                for (int c = 2; c <= cols; c++)
                    Series.Add(new IChartSerie { Name = "Series" + (c - 1), SerieType = ChartType, Values = new IRange(r.Column(c).AsRange()), CategoryLabels = categories });
            }
        }
        private static object[] Read(IRange range) => range?.Range.Cells().Select(c => c.Value.IsNumber ? (object)c.Value.GetNumber() : c.Value.ToString()).ToArray();

        /// <summary>
        /// This stub always writes PNG, whatever the renderer's ImageFormat says. It also draws no
        /// chart title, legend, fonts or line patterns, all of which the XlsIO renderer honours.
        /// </summary>
        public void SaveAsImage(Stream stream)
        {
            ISeries[] series = Series.Select(s =>
            {
                var values = (s.EnteredDirectlyValues ?? Read(s.Values) ?? Array.Empty<object>()).Select(v => double.TryParse(Convert.ToString(v), out var d) ? d : 0d).ToArray();
                var color = s.SerieFormat.LineProperties.LineColor;
                var paint = new SolidColorPaint(color.IsEmpty ? SKColors.SteelBlue : new SKColor(color.R, color.G, color.B)) { StrokeThickness = 2 };
                if ((s.SerieType == ExcelChartType.Pie) || ChartType == ExcelChartType.Pie)
                    return (ISeries)new PieSeries<double> { Values = new[] { values.Sum() }, Name = s.Name };
                if (s.SerieType == ExcelChartType.Bar_Clustered || s.SerieType == ExcelChartType.Column_Clustered)
                    return new ColumnSeries<double> { Values = values, Name = s.Name, Fill = paint, ScalesYAt = s.UsePrimaryAxis ? 0 : 1 };
                return new LineSeries<double> { Values = values, Name = s.Name, Stroke = paint, Fill = null, GeometrySize = 0, ScalesYAt = s.UsePrimaryAxis ? 0 : 1 };
            }).ToArray();
            var first = Series.FirstOrDefault();
            var labels = (first?.EnteredDirectlyCategoryLabels ?? Read(first?.CategoryLabels) ?? Array.Empty<object>()).Select(v => Convert.ToString(v)).ToArray();
            InMemorySkiaSharpChart chart;
            if (ChartType == ExcelChartType.Pie || Series.All(s => s.SerieType == ExcelChartType.Pie))
            {
                series = Series.SelectMany(s => (s.EnteredDirectlyValues ?? Read(s.Values) ?? Array.Empty<object>()).Select((v, i) =>
                    (ISeries)new PieSeries<double> { Values = new[] { double.TryParse(Convert.ToString(v), out var d) ? d : 0d }, Name = i < labels.Length ? labels[i] : s.Name })).ToArray();
                chart = new SKPieChart { Series = series, Width = Width, Height = Height };
            }
            else
            {
                var ys = new List<Axis> { new Axis { Name = PrimaryValueAxis.Title } };
                if (Series.Any(s => !s.UsePrimaryAxis)) ys.Add(new Axis { Name = SecondaryValueAxis.Title, Position = LiveChartsCore.Measure.AxisPosition.End });
                chart = new SKCartesianChart
                {
                    Series = series, Width = Width, Height = Height,
                    XAxes = new[] { new Axis { Name = PrimaryCategoryAxis.Title, Labels = labels, LabelsRotation = PrimaryCategoryAxis.TextRotationAngle } },
                    YAxes = ys.ToArray(),
                };
            }
            using var image = chart.GetImage();
            using var data = image.Encode(SKEncodedImageFormat.Png, 100);
            data.SaveTo(stream);
        }
    }
}
namespace Syncfusion.XlsIORenderer
{
    public class ChartRenderingOptions { public Syncfusion.XlsIO.ExportImageFormat ImageFormat { get; set; } }
    public class XlsIORenderer { public ChartRenderingOptions ChartRenderingOptions { get; } = new ChartRenderingOptions(); }
}
