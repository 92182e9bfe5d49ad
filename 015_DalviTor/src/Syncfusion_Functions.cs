/*
 * Helpers for building Syncfusion PDF content: page sections with paper size, orientation and
 * margins, grid cell styles from numeric alignment and border codes, TrueType fonts loaded from
 * system font data through SkiaSharp, colors resolved from names or HTML codes with fallbacks, and
 * a chart rendered through XlsIO into a PdfBitmap. Cell_Settings drives the styling path by
 * calling Text_Alignment and BolderStyle, and GetFont gets its font bytes from GetFontStream. Most
 * public methods report failure through an out Exception and still return what they built, which
 * may be null or partly configured, so callers must check that parameter.
 */
using SkiaSharp;
using Syncfusion.Drawing;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Graphics;
using Syncfusion.Pdf.Grid;
using Peltetra_Enum;
using System.Data;
using Syncfusion.XlsIO;
using System.Text.RegularExpressions;
using Syncfusion.XlsIORenderer;
using System;
using System.IO;

public class Syncfusion_Functions
{
    /// <summary>
    /// Adds a section and applies page settings; a null document returns null with no exception.
    /// The section is added before any setting is applied, so a failure partway leaves it in the
    /// document and it is still returned, with the exception set.
    /// </summary>
    public PdfSection Create_pdfSection(PdfDocument pdfDocument, string PageSize, string PageOrientation, PdfMargins pdfMargins, out Exception exception)
    {
        exception = null;
        PdfSection pdfSection = null;
        try
        {
            if (pdfDocument == null)
                return pdfSection;
            pdfSection = pdfDocument.Sections.Add();
            // A null size name falls back to A4; other unknown names also end up as A4 through
            // GetPaperSize's default.
            pdfSection.PageSettings.Size = PageSize == null ? GetPaperSize("A4") : GetPaperSize(PageSize);
            // Only "P" and "L" are recognised; any other value keeps the section's default
            // orientation.
            if (PageOrientation == "P")
                pdfSection.PageSettings.Orientation = PdfPageOrientation.Portrait;
            else if (PageOrientation == "L")
                pdfSection.PageSettings.Orientation = PdfPageOrientation.Landscape;
            // Without margins each side gets 25; given margins are copied side by side.
            pdfSection.PageSettings.Margins.Top = pdfMargins == null ? 25f : pdfMargins.Top;
            pdfSection.PageSettings.Margins.Bottom = pdfMargins == null ? 25f : pdfMargins.Bottom;
            pdfSection.PageSettings.Margins.Left = pdfMargins == null ? 25f : pdfMargins.Left;
            pdfSection.PageSettings.Margins.Right = pdfMargins == null ? 25f : pdfMargins.Right;
        }
        catch (Exception exception1)
        {
            exception = exception1;
        }
        return pdfSection;
    }
    /// <summary>
    /// Builds a one-column grid and subscribes the cell-layout handler below to it; rows are left
    /// for the caller to add.
    /// </summary>
    public PdfGrid Create_Page_Number(DataRow Tables_Cells_Controls_Tags_DR, out Exception exception)
    {
        PdfGrid pdfPageNoGrid = new PdfGrid();
        exception = null;

        try
        {
            pdfPageNoGrid.Columns.Add(1);
            pdfPageNoGrid.BeginCellLayout += pdfPageNoGrid_BeginCellLayout;
        }
        catch (Exception ex)
        {
            exception = ex;
        }

        return pdfPageNoGrid;
    }

    private void pdfPageNoGrid_BeginCellLayout(object sender, PdfGridBeginCellLayoutEventArgs args)
    {
        RectangleF pdfLayoutResult = new RectangleF(args.Bounds.X, args.Bounds.Y, args.Bounds.Width, args.Bounds.Height);
    }

  
    /// <summary>
    /// Builds a fresh style from a named background color, an alignment code, a border code and a
    /// four-number padding string, then replaces the cell's style with it. The style is assigned
    /// only as the last step, so any failure before that leaves the cell's old style in place and
    /// sets the exception.
    /// </summary>
    public PdfGridCell Cell_Settings(PdfGridCell pdfGridCell, string BgColor, int CellAligment, int CellBorder, string CellPadding, out Exception exception, string BorderColor = "Black", int CellRoation = 0)
    {
        exception = null;
        PdfGridCellStyle pdfGridCellStyle = new PdfGridCellStyle();
        // Null or empty padding becomes four zeros, which the loop below turns into 2 on every
        // side.
        CellPadding = CellPadding == null || Convert.ToString(CellPadding) == string.Empty ? "0,0,0,0" : CellPadding;
        float[] ContenCellPadding = new float[4];
        try
        {
            pdfGridCellStyle.BackgroundBrush = new PdfSolidBrush(new PdfColor(Color.FromName(BgColor)));
            Text_Alignment(pdfGridCellStyle, CellAligment);
            BolderStyle(pdfGridCellStyle, CellBorder, BorderColor);
            // Each entry is parsed in turn and a zero becomes 2, so "5,0,3,0" gives 5, 2, 3, 2;
            // fewer than four entries or an unparsable one throws, and the catch records it.
            for (int i = 0; i < 4; i++)
            {
                ContenCellPadding[i] = float.Parse(CellPadding.Split(',')[i]);
                if (ContenCellPadding[i] == 0)
                    ContenCellPadding[i] = 2;
            }
            pdfGridCellStyle.CellPadding = new PdfPaddings(ContenCellPadding[0], ContenCellPadding[1], ContenCellPadding[2], ContenCellPadding[3]);
            pdfGridCell.Style = pdfGridCellStyle;
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        return pdfGridCell;
    }

    /// <summary>
    /// The state saved first is restored after the translate and rotate, so those transforms do not
    /// carry over to later drawing on the page.
    /// </summary>
    private void Rotate_Text(string text, PointF position, float angle, PdfPage page)
    {
        PdfGraphicsState state = page.Graphics.Save();
        page.Graphics.TranslateTransform(position.X, position.Y);
        page.Graphics.RotateTransform(angle);
        page.Graphics.Restore(state);
    }
    /// <summary>
    /// Expects [family, size, optional style]. A third entry naming Bold gives Bold. Returns null,
    /// with the exception set, if the font cannot be built.
    /// </summary>
    public PdfTrueTypeFont GetFont(string[] ContentFonts, out Exception exception)
    {
        PdfFontStyle pdfFontStyle = PdfFontStyle.Regular;
        MemoryStream memory = null;
        PdfTrueTypeFont Font = null;
        exception = null;
        try
        {


            if (ContentFonts.Length > 2 && (ContentFonts[2] ?? string.Empty).Contains("Bold", StringComparison.OrdinalIgnoreCase))
                pdfFontStyle = PdfFontStyle.Bold;
            // A size that Functions.Is_Numeric rejects is cut down to the first number found in it
            // and written back into the caller's array, so "9.75pt" becomes "9.75".
            if (!Functions.Is_Numeric(ContentFonts?[1]))
                ContentFonts[1] = Regex.Match(ContentFonts[1], @"\d+\.*\d*").Value;
            memory = GetFontStream(ContentFonts[0]);
            // An unknown family falls back to Arial; if that also yields no data, Font stays null
            // and the method returns null without setting the exception.
            if (memory == null)
                memory = GetFontStream("Arial");
            if (memory != null)
            {
                memory.Position = 0;
                Font =   new PdfTrueTypeFont(memory, (float)Convert.ToDouble(ContentFonts[1]), pdfFontStyle);
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        finally { }
        return Font;
    }

    /// <summary>
    /// Renders a pie chart through a temporary XlsIO workbook to an image and wraps the image as a
    /// PdfBitmap for PDF drawing; if anything throws, null is returned with the exception set.
    /// </summary>
    public PdfBitmap Graph_Create(string ChartType, DataRow Graph_DR, DataTable Series_DT, DataSet Source_DS, out Exception exception)
    {
        PdfBitmap Graph = null;

        exception = null;
        bool success = true;

        try
        {
            using (ExcelEngine excelEngine = new ExcelEngine())
            {
                //Initialize the IApplication object to create the IWorkBook instance.
                IApplication application = excelEngine.Excel;

                //Set the default version of the Excel file as Xlsx.
                application.DefaultVersion = ExcelVersion.Xlsx;

                //Create a new Workbook with a worksheet 
                IWorkbook workbook = application.Workbooks.Create(1);
                IWorksheet worksheet = workbook.Worksheets[0];

                //Assign the IXlsIORenderer instance when converting to image
                application.XlsIORenderer = new XlsIORenderer();


                //Create an array of values to represent chart values.
                object[] values = new object[] { 2000, 1000, 1000 };

                //Create an array of strings to represent chart categories.
                object[] categoryNames = new object[] { "Total Income", "Expenses", "Profit" };

                //Initialize IChartShape instance to represent IChart.
                IChartShape chartShape = worksheet.Charts.Add();

                //Add a new pie series.
                IChartSerie serie = chartShape.Series.Add(ExcelChartType.Pie);

                //Specify the values for the chart series.
                serie.EnteredDirectlyValues = values;

                //Specify the category names for the chart series.
                serie.EnteredDirectlyCategoryLabels = categoryNames;

                // Only the ExcelEngine is disposed when the using block ends; this stream stays
                // open for the bitmap built from it and is rewound after saving so the bitmap
                // reads from its start.
                MemoryStream stream = new MemoryStream();

                chartShape.SaveAsImage(stream);
                stream.Position = 0; //Set the stream position to the beginning.

                Graph = new PdfBitmap(stream);

            }

        }
        catch (Exception ex)
        {
            exception = ex;
        }

        if (Chart_Type.Pie.ToString() == ChartType)
        {
            try { }
            catch (Exception ex)
            {
                exception = ex;
            }
        }
        return Graph;
    }

    /// <summary>
    /// Builds a 100-row sample table: row i holds the base time plus i+1 minutes and the value
    /// 500+i, so the first row is one minute past the base with 500 and the last is 100 minutes
    /// past with 599. An exception returns the rows added so far.
    /// </summary>
    public DataTable GetStaticData()
    {
        Exception outException = new Exception();
        DataTable dt = new DataTable();
        string Error_Field = string.Empty;

        try
        {
            dt.Columns.Add("LogDateTime", typeof(DateTime));
            dt.Columns.Add("Value", typeof(double));

            DateTime baseTime = Convert.ToDateTime("2025-02-20 00:00:00");

            for (int i = 0; i < 100; i++)
            {
                dt.Rows.Add(baseTime.AddMinutes(i + 1), 500 + i);
            }

            return dt;
        }
        catch (Exception)
        {
            return dt;
        }
    }

    /// <summary>
    /// Sizes are in points. Unknown names get 595 by 842 (A4).
    /// </summary>
    public SizeF GetPaperSize(string PaperSize)
    {
        // Matching is exact and case-sensitive, so "a4" or null keeps the default; "Note" is the
        // only size given as literal dimensions.
        SizeF sizeF = new SizeF(595, 842);
        if (PaperSize == "Letter")
            sizeF = PdfPageSize.Letter;
        else if (PaperSize == "Note")
            sizeF = new SizeF(540, 720);
        else if (PaperSize == "A4")
            sizeF = PdfPageSize.A4;
        return sizeF;
    }
    /// <summary>
    /// Asks SkiaSharp for the family in normal style, copies the typeface's full font data into a
    /// managed buffer and disposes the native stream. Returns null when no stream or an empty one
    /// comes back; the returned MemoryStream starts at position 0.
    /// </summary>
    public MemoryStream GetFontStream(string fontName)
    {

        SKTypeface typeface = SKTypeface.FromFamilyName(fontName, SKFontStyle.Normal);
        SKStreamAsset stream = typeface.OpenStream();
        MemoryStream memStream = null;
        if (stream != null && stream.Length > 0)
        {
            byte[] buffer = new byte[stream.Length];
            stream.Read(buffer, (int)stream.Length);
            stream.Dispose();
            memStream = new MemoryStream(buffer);            
        }
        return memStream;
    }

    /// <summary>
    /// Starts from white and replaces it only if both Functions lookups and the conversion succeed;
    /// any exception keeps white.
    /// </summary>
    public PdfColor GetPdfColor(string PaperColor)
    {
        System.Drawing.Color color = System.Drawing.Color.White;
        PdfColor pdcolor = new Syncfusion.Pdf.Graphics.PdfColor(color.R, color.G, color.B);
        {
            try
            {
                color = Functions.GetColorByCode(Functions.GetColorCodeByName(PaperColor));

                pdcolor = new Syncfusion.Pdf.Graphics.PdfColor(color.R, color.G, color.B);
            }
            catch
            {
                color = System.Drawing.Color.White;
            }
        }
        return pdcolor;
    }

    /// <summary>
    /// Parses an HTML color code or known color name with ColorTranslator.FromHtml; anything that
    /// throws gives black.
    /// </summary>
    public static Color GetColorByCode(string ColorCode)
    {
        Color color = Color.Black;
        try
        {
            color = ColorTranslator.FromHtml(ColorCode);
        }
        catch
        {

        }
        return color;
    }

    /// <summary>
    /// Codes 1 to 9 form a three-by-three grid read row by row: 1-3 top, 4-6 middle, 7-9 bottom,
    /// each row going left, center, right, so 6 gives right and middle. Any other code keeps the
    /// left and middle default. Word wrap is always on.
    /// </summary>
    public PdfGridCellStyle Text_Alignment(PdfGridCellStyle pdfGridCellStyle, int CellAligment)
    {
        PdfStringFormat stringFormat = new PdfStringFormat();
        stringFormat.Alignment = PdfTextAlignment.Left;
        stringFormat.LineAlignment = PdfVerticalAlignment.Middle;

        if (CellAligment == 1)
        {
            stringFormat.Alignment = PdfTextAlignment.Left;
            stringFormat.LineAlignment = PdfVerticalAlignment.Top;
        }
        else if (CellAligment == 2)
        {
            stringFormat.Alignment = PdfTextAlignment.Center;
            stringFormat.LineAlignment = PdfVerticalAlignment.Top;
        }
        else if (CellAligment == 3)
        {
            stringFormat.Alignment = PdfTextAlignment.Right;
            stringFormat.LineAlignment = PdfVerticalAlignment.Top;
        }
        //for mid
        else if (CellAligment == 4)
        {
            stringFormat.Alignment = PdfTextAlignment.Left;
            stringFormat.LineAlignment = PdfVerticalAlignment.Middle;
        }
        else if (CellAligment == 5)
        {
            stringFormat.Alignment = PdfTextAlignment.Center;
            stringFormat.LineAlignment = PdfVerticalAlignment.Middle;
        }
        else if (CellAligment == 6)
        {
            stringFormat.Alignment = PdfTextAlignment.Right;
            stringFormat.LineAlignment = PdfVerticalAlignment.Middle;
        }
        //for bottom
        else if (CellAligment == 7)
        {
            stringFormat.Alignment = PdfTextAlignment.Left;
            stringFormat.LineAlignment = PdfVerticalAlignment.Bottom;
        }
        else if (CellAligment == 8)
        {
            stringFormat.Alignment = PdfTextAlignment.Center;
            stringFormat.LineAlignment = PdfVerticalAlignment.Bottom;
        }
        else if (CellAligment == 9)
        {
            stringFormat.Alignment = PdfTextAlignment.Right;
            stringFormat.LineAlignment = PdfVerticalAlignment.Bottom;
        }
        stringFormat.WordWrap = PdfWordWrapType.Word;
        pdfGridCellStyle.StringFormat = stringFormat;

        return pdfGridCellStyle;
    }
    /// <summary>
    /// Every side starts as a transparent zero-width pen, then only the side the code names gets
    /// the given color: 1 top, 2 bottom, 4 left, 8 right, 15 all four. Any other code, such as 3,
    /// leaves every side transparent; 0 sets all sides to a transparent pen.
    /// </summary>
    public void BolderStyle(PdfGridCellStyle pdfGridCellStyle, int CellBorder, string BolderColor)
    {
        PdfBorders pdfBorders = new PdfBorders();
        PdfColor borderColor = (PdfColor)Color.FromName(BolderColor);
        PdfPen pdfPen = new PdfPen(borderColor);
        PdfPen pdfDefinePen = new PdfPen(Color.Transparent, 0);
        pdfBorders.Top = pdfDefinePen;
        pdfBorders.Bottom = pdfDefinePen;
        pdfBorders.Left = pdfDefinePen;
        pdfBorders.Right = pdfDefinePen;

        if (CellBorder == 0)//None     
        {
            borderColor = new PdfColor(Color.Transparent);
            pdfPen = new PdfPen(new PdfSolidBrush(borderColor));
            pdfBorders.All = pdfPen;
        }
        else if (CellBorder == 1)//"Top")
            pdfBorders.Top = pdfPen;
        else if (CellBorder == 2)//"Bottom")
            pdfBorders.Bottom = pdfPen;
        else if (CellBorder == 4)//"Left")
            pdfBorders.Left = pdfPen;
        else if (CellBorder == 8)//"Right")
            pdfBorders.Right = pdfPen;
        else if (CellBorder == 15)//All"
            pdfBorders.All = pdfPen;
        pdfGridCellStyle.Borders = pdfBorders;
    }
    /// <summary>
    /// Helper instance whose Is_Numeric, GetColorCodeByName and GetColorByCode back GetFont and
    /// GetPdfColor.
    /// </summary>
    private Functions Functions = new Functions();
}
