/*
 * Builds Excel-style charts with XlsIO for image export. Create_Chart creates the engine, a
 * one-sheet workbook with a PNG renderer and a chart, returns them all through out parameters,
 * then calls InitialiseChart to style the title, axes and legend from this class's public fields,
 * which must therefore be set before Create_Chart. CreateSeries then adds series that read labels
 * from column A and values from column B of the sheet, so the caller fills those cells. Errors
 * come back through out Exception parameters instead of being thrown.
 */
using Syncfusion.XlsIO;
using Syncfusion.XlsIORenderer;
using Syncfusion.Drawing;
using System;


/// <summary>
/// Name and value pair for one chart parameter.
/// </summary>
public class Chart_Settings
{
    public string Parameter { get; set; }
    public string ParameterValue { get; set; }
}


/// <summary>
/// One x value with two y values, marked serializable.
/// </summary>
[Serializable]
public class LineChartData
{
    public LineChartData(double xval, double yvalue1, double yvalue2)

    {
        Xvalue = xval;
        YValue1 = yvalue1;
        yValue2 = yvalue2;


    }

    public double Xvalue { get; set; }
    public double YValue1 { get; set; }
    public double yValue2 { get; set; }

}



public class Syncfusion_XLS_Chart
{
    /// <summary>
    /// The caller receives and owns the ExcelEngine, which is disposable and is not disposed here;
    /// on failure, out values built so far are kept and the rest stay null.
    /// </summary>
    public void Create_Chart(string ChartTitle, string XAxsis_Title, string YAxsis_Title, string Chart_Type, out ExcelEngine excelEngine, out IWorkbook workbook, out IWorksheet sheet, out IChartShape chartShape, out IApplication application, out Exception exception)
    {

        exception = null;
        excelEngine = null;
        workbook = null;
        sheet = null;
        application = null;
        chartShape = null;
        try
        {
            excelEngine = new ExcelEngine();

            //Initialize the IApplication object to create the IWorkBook instance.
            application = excelEngine.Excel;

            //Set the default version of the Excel file as Xlsx.
            application.DefaultVersion = ExcelVersion.Xlsx;

            //Create a new Workbook with a worksheet 
            workbook = application.Workbooks.Create(1);
            sheet = workbook.Worksheets[0];

            //Assign the IXlsIORenderer instance when converting to image
            application.XlsIORenderer = new XlsIORenderer();
            application.XlsIORenderer.ChartRenderingOptions.ImageFormat = ExportImageFormat.Png;

            //Initialize IChartShape instance to represent IChart.
            chartShape = sheet.Charts.Add();
            // Passes the same out exception through, so a failure inside InitialiseChart reaches
            // the caller even though nothing throws here.
            InitialiseChart(chartShape, ChartTitle, XAxsis_Title, YAxsis_Title, Chart_Type, out exception);

        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }
    public void InitialiseChart(IChartShape objChart, string ChartTitle, string XAxsis_Title, string YAxsis_Title, string Chart_Type, out Exception exception)
    {
        exception = null;
        try
        {
            if (objChart != null)
            {
                // Existing series are cleared first; only "L" and "B" change the chart type, and
                // any other code keeps the chart's current type.
                objChart.Series.Clear();
                if (Chart_Type == "L")
                    objChart.ChartType = ExcelChartType.Line;
                else if (Chart_Type == "B")
                    objChart.ChartType = ExcelChartType.Bar_Clustered;
                objChart.ChartTitle = ChartTitle;

                objChart.ChartTitleArea.FontName = ChartTitle_Font.FontFamilyName;
                objChart.ChartTitleArea.Size = ChartTitle_Font.Size;
                objChart.ChartTitleArea.Bold = ChartTitle_Font.Bold;

                objChart.PrimaryValueAxis.Title = YAxsis_Title;
                objChart.PrimaryValueAxis.Font.FontName = YAxis_Font.FontFamilyName;
                objChart.PrimaryValueAxis.Font.Size = YAxis_Font.Size;

                objChart.PrimaryCategoryAxis.Title = XAxsis_Title;
                objChart.PrimaryCategoryAxis.Font.FontName = XAxis_Font.FontFamilyName;
                objChart.PrimaryCategoryAxis.Font.Size = XAxis_Font.Size;
                // Bold is copied only when set, so false leaves the axis font's own bold setting.
                if (XAxis_Font.Bold)
                    objChart.PrimaryCategoryAxis.Font.Bold = XAxis_Font.Bold;
                // Angles above 90 are shifted into the negative range: the default 270 becomes
                // -90, while 45 stays 45.
                objChart.PrimaryCategoryAxis.TextRotationAngle = LabelRotateAngle > 90 ? LabelRotateAngle - 360 : LabelRotateAngle;
                objChart.PrimaryCategoryAxis.BaseUnitIsAuto = XAxis_AutoSize;
                objChart.HasLegend = Legend_Visible;
                objChart.Legend.Position = Legend_Position;
                objChart.Legend.IsVerticalLegend = Legend_VerticalLegend;

                // Legend_Font defaults to null, so unless the caller assigns it this line throws;
                // the catch records the error and all settings above stay applied.
                objChart.Legend.TextArea.FontName = Legend_Font.Name;
                objChart.Legend.TextArea.Size = Legend_Font.Size;
                objChart.Legend.TextArea.Bold = Legend_Font.Bold;
            }
        }
        catch (Exception ex)
        {
            exception = ex;

        }
    }
    /// <summary>
    /// Adds a named series, styles its line and binds it to the sheet: values from B1 to row
    /// RowsCount, and labels from A1 to the same row only when GraphRowIndex is 0. For RowsCount 10
    /// that is B1:B10 and A1:A10. The series is added before styling, so a later failure leaves it
    /// in the chart with the exception set.
    /// </summary>
    public void CreateSeries(IChartShape objChart, IWorksheet sheet, string SeriesName, string SeriesType, string AxsisType, string ColorCode, int RowsCount, int GraphRowIndex, out Exception exception)
    {
        exception = null;
        IChartSerie Serie1 = null;
        try
        {
            Serie1 = objChart.Series.Add(SeriesName);
            Serie1.SerieFormat.LineProperties.LineColor = Syncfusion_Functions.GetColorByCode(ColorCode);
            // The line pattern is picked from the series name, not its type; names other than
            // "CircleDot" and "Dot" get a solid line.
            if (SeriesName == "CircleDot")
                Serie1.SerieFormat.LineProperties.LinePattern = ExcelChartLinePattern.CircleDot;
            else if (SeriesName == "Dot")
                Serie1.SerieFormat.LineProperties.LinePattern = ExcelChartLinePattern.Dot;
            else if (SeriesName == "Solid")
                Serie1.SerieFormat.LineProperties.LinePattern = ExcelChartLinePattern.Solid;
            else
                Serie1.SerieFormat.LineProperties.LinePattern = ExcelChartLinePattern.Solid;


            // Only "L", "P" and "B" set a per-series type; other values keep the chart's type.
            if (SeriesType == "L")
                Serie1.SerieType = ExcelChartType.Line;
            else if (SeriesType == "P")
                Serie1.SerieType = ExcelChartType.Pie;
            else if (SeriesType == "B")
                Serie1.SerieType = ExcelChartType.Bar_Clustered;

            // An axis code without "P" moves the series to the secondary axis; a null code throws
            // here and is caught.
            if (AxsisType.Contains("P") == false)
                Serie1.UsePrimaryAxis = false;


            if (GraphRowIndex == 0)
                Serie1.CategoryLabels = sheet.Range["A1:A" + RowsCount.ToString()];
            Serie1.Values = sheet.Range["B1:B" + RowsCount.ToString()];

        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }
    public void StripLine(IChartShape objChart, double StartValue, double EndValue, string StripLineText, Syncfusion.Drawing.Color StripLineTextColor, Syncfusion.Drawing.Color LineColor, Syncfusion.Drawing.Font StripLineTextFont, out Exception exception, bool VerticalLine = false, double FixedWidth = 2)
    {
        exception = null;
        try
        {

        }
        catch (Exception ex)
        {
            exception = ex;
        }
    }
    public bool ShowToolTips = true;
    /// <summary>
    /// Settings that InitialiseChart copies onto a chart when it runs; changing them later has no
    /// effect until it runs again.
    /// </summary>
    public Syncfusion.Drawing.Font ChartTitle_Font = new Syncfusion.Drawing.Font("Arial", 10.25f);
    public bool YAxis_AutoSize = true;
    public Syncfusion.Drawing.Font YAxis_Font = new Syncfusion.Drawing.Font("Arial", 10.25f);

    public bool YAxis_DrawMinorGrid = false;
    public Syncfusion.Drawing.Color YAxis_MinorGridLineColor = Color.LightGray;
    public bool YAxis_DrawMajorGrid = false;
    public Syncfusion.Drawing.Color YAxis_MajorGridLineColor = Color.LightGray;
    public int YAxis_MajorGrid_TickInterval = 1;
    public double dblminValue = 0;
    public double dblmaxValue = 100;
    public bool XAxis_AutoSize = true;
    public bool XAxsis_DateTime = true;
    public int LabelRotateAngle = 270;
    public string DateTimeFormat = "dd-HH:mm:ss";
    public Syncfusion.Drawing.Font XAxis_Font = new Syncfusion.Drawing.Font("Arial", 6);
    public bool XAxis_DrawMinorGrid = false;
    public Syncfusion.Drawing.Color XAxis_MinorGridLineColor = Color.LightGray;
    public bool XAxis_DrawMajorGrid = false;
    public Syncfusion.Drawing.Color XAxis_MajorGridLineColor = Color.LightGray;
    /// <summary>
    /// Both are read when the object is built, so maxValue is five minutes after minValue.
    /// </summary>
    public DateTime minValue = DateTime.Now;
    public DateTime maxValue = DateTime.Now.AddMinutes(5);
    public bool Legend_Visible = true;
    public Syncfusion.Pdf.Graphics.PdfFont Legend_Font = null;
    public ExcelLegendPosition Legend_Position = ExcelLegendPosition.Bottom;

    public bool Legend_VerticalLegend = false;
    public bool Legend_IncludeInLayout = false;
    public int ItemsSize_W = 13;
    public int ItemsSize_H = 13;
    public bool Series_Symbol_Visible = false;
    public System.Drawing.Size SymbolSize = new System.Drawing.Size(25, 25);
    /// <summary>
    /// Syncfusion_Functions supplies the color parsing that CreateSeries uses.
    /// </summary>
    Functions Functions = new Functions();
    Syncfusion_Functions Syncfusion_Functions = new Syncfusion_Functions();

}
