/*
 * Builds a LiveCharts cartesian chart that renders through SkiaSharp and takes its title and
 * legend look from this class's public settings fields. Callers set the fields first, then call
 * Create_Line_Chart, which returns the chart and any error through out parameters instead of
 * throwing.
 */
using System;
using Syncfusion.Drawing;


using LiveChartsCore;
using LiveChartsCore.SkiaSharpView;
using LiveChartsCore.SkiaSharpView.SKCharts;
using LiveChartsCore.SkiaSharpView.VisualElements;

using Syncfusion.Pdf;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf.Graphics;

using SkiaSharp;


public class Live_Chart
{
    public void Create_Line_Chart(string ChartTitle, string XAxsis_Title, string YAxsis_Title, string Chart_Type, out SKCartesianChart objChart, out Exception exception)
    {
        exception = null;
        // Both out values are assigned before the try block, so the caller gets a non-null chart
        // even when setup stops part way.
        objChart = new SKCartesianChart();
        LabelVisual labelVisual = new LabelVisual();

        try
        {
            labelVisual.Text = ChartTitle;
            // Takes the point size of ChartTitle_Font, which is 10.25 by default.
            labelVisual.TextSize = ChartTitle_Font.Size;
            labelVisual.Padding = new LiveChartsCore.Drawing.Padding(15);

            objChart.Title = labelVisual;
            objChart.LegendPosition = Legend_Position;
            // Legend_Font starts as null, so it needs a font assigned before this call; otherwise
            // reading Size throws and the error comes back in exception.
            objChart.LegendTextSize = Legend_Font.Size;
            objChart.LegendTextPaint = new LiveChartsCore.SkiaSharpView.Painting.SolidColorPaint(SKColors.Black);

        }
        catch (Exception ex)
        {
            exception = ex;
        }

    }

    public bool ShowToolTips = true;

    //--- Title Properties ---//
    public Font ChartTitle_Font = new Font("Arial", 10.25f);

    //--- Y Axxxis Properties ---//
    public bool YAxis_AutoSize = true;
    public Font YAxis_Font = new Font("Arial", 10.25f);

    public bool YAxis_DrawMinorGrid = false;
    public Color YAxis_MinorGridLineColor = Color.LightGray;
    public bool YAxis_DrawMajorGrid = false;
    public Color YAxis_MajorGridLineColor = Color.LightGray;
    public int YAxis_MajorGrid_TickInterval = 1;
    /// <summary>
    /// The default Y range runs from 0 to 100.
    /// </summary>
    public Double dblminValue = 0;
    public Double dblmaxValue = 100;
    //---  X Axxxis Properties ---//
    public bool XAxis_AutoSize = true;
    public bool XAxsis_DateTime = true;
    public int LabelRotateAngle = 270;
    /// <summary>
    /// Gives the day of the month, then the time, so the 5th at 14:07:09 shows as "05-14:07:09".
    /// </summary>
    public string DateTimeFormat = "dd-HH:mm:ss";
    public Font XAxis_Font = new Font("Arial", 6);

    public bool XAxis_DrawMinorGrid = false;
    public Color XAxis_MinorGridLineColor = Color.LightGray;
    public bool XAxis_DrawMajorGrid = false;
    public Color XAxis_MajorGridLineColor = Color.LightGray;

    /// <summary>
    /// The default X window lasts five minutes and starts when the object is created.
    /// </summary>
    public DateTime minValue = DateTime.Now;
    public DateTime maxValue = DateTime.Now.AddMinutes(5);

    //--- Legend Properties ---//
    public bool Legend_Visible = true;
    public PdfFont Legend_Font = null;
    public LiveChartsCore.Measure.LegendPosition Legend_Position = LiveChartsCore.Measure.LegendPosition.Top;
    public bool Legend_VerticalLegend = false;
    public bool Legend_IncludeInLayout = false;
    public int ItemsSize_W = 13;
    public int ItemsSize_H = 13;

    //--- Series Properties ---//
    public bool Series_Symbol_Visible = false;
    public System.Drawing.Size SymbolSize = new System.Drawing.Size(25, 25);

    Functions Functions = new Functions();
}
