/*
 * Builds pieces of a PDF report from the tables in Report_DS: a chart drawn through an Excel
 * workbook and turned into a PdfBitmap, a one-cell grid that draws "Page X of Y" in a chosen cell
 * alignment, a rotated watermark template, and text replacement driven by condition strings.
 * Page_Number packs the font, color and alignment into the grid's DataMember.
 * Page_Number_Table_BeginCellLayout reads them back when the cell is laid out and places the text
 * with PageNumber_Text_Alignment, using alignment codes already mapped by
 * Itext_Aligment_Syncfusion. Report_Tag_Query builds the filter that Table_Cell_Control_Removal
 * uses to drop hidden controls, and Formula_Replacement tests conditions in order and passes
 * numeric results through Format_Number. The static strContentFonts field is shared state: the
 * chart code and the cell-layout handler write it, and Page_Number reads it.
 */
using System.IO.Compression;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf.Graphics;
using Syncfusion.Drawing;
using System.Data;
using System;


using Syncfusion.XlsIO;
using SkiaSharp;
using LiveChartsCore.Kernel;
using System.Runtime.Versioning;
using LiveChartsCore;
using System.Security.Cryptography;
using System.Linq;

namespace DalviTor
{
    /// <summary>
    /// Report_Generation
    /// </summary>
    public partial class Report_Generation
    {
        #region BAK
        /// <summary>
        /// Renders one graph control as a PdfBitmap. It selects the graph tag rows that share the
        /// control's ControlTagId and loads the table data. It then builds an Excel chart through
        /// Syncfusion_XLS_Chart, imports a projected data table into the sheet, sets up one series
        /// per tag row and saves the chart as an image. It returns null when no tag rows match,
        /// when the chart shape or data is missing, or when any step throws; failures are logged
        /// and reported through exception.
        /// </summary>
        private Syncfusion.Pdf.Graphics.PdfBitmap Create_Graph_bak(DataRow Table_DR, DataRow Table_Cell_DR, DataRow Table_Cell_Control_DR, DataRow Tables_Cells_Controls_Tags_DR, out Exception exception)
        {
            // exception stays null unless a logged failure sets it through the ref argument of
            // WriteErrorLogFile.
            exception = null;
            // This prefix goes into every log entry from this method, so a failing table can be
            // traced by its TableId and TableSrNo.
            string strErrorMsg = "Table Id: -" + Table_DR["TableId"].ToString() + ", SrNo: -" + Table_DR["TableSrNo"].ToString();
            DataRow[] _Tables_Cells_Controls_Tags_DRS = null;
            DataSet dsTemp = new DataSet();
            PdfBitmap pdfbmpTemp = null;
            DataTable dttblGraph_DT = new DataTable();
            String strTableName = string.Empty;
            DataRow _Controlling_Tag_DR;
            DataTable Test_DT = new DataTable();
            Syncfusion_XLS_Chart syncFusionChart;

            // 2.InitializeExcel Sheet
            ExcelEngine excel = null;
            IWorkbook workbook = null;
            IWorksheet sheet;
            IChartShape chartShape;
            IWorksheet chartWorkSheet;
            IApplication application;
            List<String> strTableColumns;
            int iSrNo, iTickcount;
            int iSeriesIterator, endRow;
            IChartSerie series = null;
            float Width;

            try
            {
                // Every graph tag row with this ControlTagId becomes one series, in the order
                // Select returns them. That order also decides which sheet column each series
                // reads.
                _Tables_Cells_Controls_Tags_DRS = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags_Graph].Select("ControlTagId=" + Tables_Cells_Controls_Tags_DR["ControlTagId"]?.ToString());
                if (_Tables_Cells_Controls_Tags_DRS != null)
                {
                    if (_Tables_Cells_Controls_Tags_DRS.Length > 0)
                    {
                        // A null result is only logged here. The chart is still created, but the
                        // data block below is skipped, so the method returns null.
                        dttblGraph_DT = Table_Data(Table_DR);
                        if (dttblGraph_DT == null)
                            this.Functions.WriteErrorLogFile("Create_Graph", strErrorMsg + Environment.NewLine + "Graph_DT is Null", ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        syncFusionChart = new Syncfusion_XLS_Chart();
                        #region Legends
                        if (Tables_Cells_Controls_Tags_DR["Display_Legends"]?.ToString() == "1")
                        {
                            syncFusionChart.Legend_Visible = true;

                            if (Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() == "0")
                                syncFusionChart.Legend_Position = ExcelLegendPosition.Top;
                            else if (Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() == "1")
                                syncFusionChart.Legend_Position = ExcelLegendPosition.Right;
                            else if (Tables_Cells_Controls_Tags_DR["Legend_Display_Position"]?.ToString() == "2")
                                syncFusionChart.Legend_Position = ExcelLegendPosition.Bottom;
                            else
                                syncFusionChart.Legend_Position = ExcelLegendPosition.Top;

                            // The legend font text is split on commas into name, size and style
                            // parts. It is stored in the shared static strContentFonts, which
                            // Page_Number later reads, before being turned into a PdfFont.
                            if (Tables_Cells_Controls_Tags_DR["LegendFont"]?.ToString() != string.Empty)
                            {
                                if (Tables_Cells_Controls_Tags_DR != null && Tables_Cells_Controls_Tags_DR["LegendFont"].ToString() != string.Empty)
                                    Report_Generation.strContentFonts = Tables_Cells_Controls_Tags_DR["LegendFont"].ToString().Split(',');
                                else
                                    Report_Generation.strContentFonts = "Arial, 9.75, style=Bold".Split(',');

                                syncFusionChart.Legend_Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                            }
                        }
                        #endregion - Legends
                        //Values Limit 
                        if (Tables_Cells_Controls_Tags_DR != null && Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]?.ToString() != Tables_Cells_Controls_Tags_DR["Axis_Y_S_Limit_Display"]?.ToString())
                        {
                            syncFusionChart.dblminValue = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_S_Limit_Display"]);
                            syncFusionChart.dblmaxValue = Convert.ToDouble(Tables_Cells_Controls_Tags_DR["Axis_Y_P_Upper_Limt"]);
                        }

                        if (Tables_Cells_Controls_Tags_DR != null && Tables_Cells_Controls_Tags_DR["Axis_X_Label_Angle"]?.ToString() != string.Empty)
                        {
                            try
                            {
                                // A bad angle is logged and skipped, so the chart is still drawn
                                // with the default label rotation.
                                syncFusionChart.LabelRotateAngle = Convert.ToInt32(Tables_Cells_Controls_Tags_DR["Axis_X_Label_Angle"]);
                            }
                            catch (Exception ex)
                            {
                                this.Functions.WriteErrorLogFile("Create_Graph(Axis_X_Label_Angle)", strErrorMsg + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                            }
                        }

                        // Creates the workbook, sheet and chart shape from the graph title, the
                        // axis titles and GraphType. The out values are used below only when
                        // chartShape is not null.
                        syncFusionChart.Create_Chart(
                              Tables_Cells_Controls_Tags_DR["GraphTitle"]?.ToString() ?? "",
                              Tables_Cells_Controls_Tags_DR["Axis_X_Title"]?.ToString() ?? "",
                              Tables_Cells_Controls_Tags_DR["Axis_Y_P_Title"]?.ToString() ?? "",
                              Tables_Cells_Controls_Tags_DR["GraphType"]?.ToString() ?? "",
                              out excel, out workbook, out sheet, out chartShape, out application, out exception);

                        // Both the chart shape and the data must exist. Otherwise nothing is
                        // rendered and null is returned.
                        if (chartShape != null && dttblGraph_DT != null)
                        {
                            strTableColumns = new List<String>();
                            // For each tag row, this finds its source tag by TagConfigId and asks
                            // Get_Tag_CoumnName which data column holds that tag, based on the
                            // first data row. An empty data table makes Rows[0] throw, so the
                            // catch logs the error and the method returns null.
                            foreach (DataRow Tables_Cells_Controls_Tags_DR_Iterator in _Tables_Cells_Controls_Tags_DRS)
                            {
                                _Controlling_Tag_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("TagConfigId=" + Tables_Cells_Controls_Tags_DR_Iterator["TagConfigId"].ToString()).FirstOrDefault();
                                strTableName = Get_Tag_CoumnName(dttblGraph_DT.Rows[0], Table_Cell_Control_DR, _Controlling_Tag_DR);
                                strTableColumns.Add(dttblGraph_DT.Columns[strTableName]?.ToString() ?? "");
                            }
                            // The first data column goes in front as the category column. The
                            // projected table is therefore laid out as the category followed by
                            // one column per tag row, in tag order.
                            strTableColumns.Insert(0, dttblGraph_DT.Columns[0].ColumnName);

                            // ToTable with distinct set to false keeps every row and only the
                            // listed columns, in list order.
                            dttblGraph_DT = dttblGraph_DT.DefaultView.ToTable(false, strTableColumns.ToArray());

                            // The import starts at the top-left cell with no header row, so sheet
                            // rows match data rows one to one. The used range then becomes the
                            // chart data, with each series read down a column.
                            sheet.ImportDataTable(dttblGraph_DT, false, 1, 1);
                            chartShape.DataRange = sheet.UsedRange;
                            chartShape.IsSeriesInRows = false;

                            iSeriesIterator = 0;
                            iSrNo = 1;
                            endRow = dttblGraph_DT.Rows.Count + 1;

                            // One category label is shown every iTickcount points. The count is
                            // rows divided by 30, raised to 5 when that gives 1 to 4, and set to 1
                            // for fewer than 30 rows. For example, 90 rows gives 3 and then 5, 20
                            // rows gives 1, and 300 rows keeps 10.
                            iTickcount = dttblGraph_DT.Rows.Count / 30;

                            if (iTickcount > 0 && iTickcount < 5)
                                iTickcount = 5;
                            else if (iTickcount == 0)
                                iTickcount = 1;

                            series = null;
                            #region Setting Series Primary & Secondary
                            foreach (DataRow dr in _Tables_Cells_Controls_Tags_DRS)
                            {
                                // Series are matched by position. The nth tag row sets up series
                                // n−1 and reads its values from sheet column index n, one past the
                                // series index, which steps over the category column placed first.
                                series = chartShape.Series[iSrNo - 1];

                                series.Values = sheet.Range[sheet.Columns[iSrNo].AddressLocal];
                                series.Name = dr["Series_Title"]?.ToString() ?? "";
                                // Series_Color codes are resolved through GetColorByCode. The next
                                // test moves any series whose axis text lacks a P, including an
                                // empty one, onto the secondary axis.
                                series.SerieFormat.LineProperties.LineColor = Syncfusion_Functions.GetColorByCode(dr["Series_Color"]?.ToString() ?? "");
                                // S - Secondary, P-Primary
                                if (!(dr["Series_Axsis"]?.ToString() ?? "").Contains("P"))
                                {
                                    //To assign the values to the axis
                                    series.UsePrimaryAxis = false;
                                }
                                iSrNo++;
                            }

                            if (_Tables_Cells_Controls_Tags_DRS.Length > 0)
                            {
                                // When at least one tag row asks for the secondary axis, both
                                // secondary axes are set to cross at their maximum.
                                var secondarySeries = _Tables_Cells_Controls_Tags_DRS.Where(x => x.Field<string>("Series_Axsis").Contains("S"));
                                if (secondarySeries != null)
                                    if (secondarySeries.Count() > 0)
                                    {
                                        chartShape.SecondaryValueAxis.IsMaxCross = true;
                                        chartShape.SecondaryCategoryAxis.IsMaxCross = true;
                                    }
                            }
                            #endregion - Setting Series Primary & Secondary

                            chartShape.PrimaryCategoryAxis.CategoryType = ExcelCategoryType.Automatic;
                            // Category labels are shown as day-month followed by the time.
                            chartShape.PrimaryCategoryAxis.NumberFormat = "dd-MM HH:mm:ss";

                            chartShape.PrimaryCategoryAxis.TickLabelSpacing = iTickcount;

                            // Width treats CellWidth as a percentage of fltPageWidth: a CellWidth
                            // of 40 on a page width of 500 gives 200. Height uses CellHeight as
                            // stored.
                            Width = fltPageWidth * (float)(Convert.ToSingle(Table_Cell_DR["CellWidth"]) * 0.01);
                            chartShape.Height = Convert.ToInt32(Table_Cell_DR["CellHeight"]);
                            chartShape.Width = Convert.ToInt32(Width);

                            // The chart image is written to memory and rewound to the start, so
                            // PdfBitmap reads it from the first byte.
                            MemoryStream stream = new MemoryStream();

                            chartShape.SaveAsImage(stream);
                            stream.Position = 0;

                            pdfbmpTemp = new PdfBitmap(stream);
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                // Logs the error with the table prefix and sets exception through the ref
                // argument. The bitmap is the last step, so a failure anywhere above returns null.
                this.Functions.WriteErrorLogFile("Create_Graph", strErrorMsg + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
            }
            return pdfbmpTemp;
        }
        #endregion - BAK

        /// <summary>
        /// Builds a one-row, one-column grid of width Colwidth for a page-number cell and returns
        /// it as object. The font text, color name and mapped alignment are packed into DataMember
        /// as "fonts|color|alignment", because the BeginCellLayout handler only gets the grid as
        /// sender and reads them back from there.
        /// </summary>
        private object Page_Number(float Colwidth, DataRow Table_Cell_DR, DataRow Tables_Cells_Controls_Tags_DR)
        {
            Exception exception = null;
            PdfGrid pdfGrid = new PdfGrid();
            try
            {
                strTemp = Tables_Cells_Controls_Tags_DR["ControlFonts"].ToString() + "|" + Tables_Cells_Controls_Tags_DR["ControlColor"].ToString() + "|" + //1
                    Itext_Aligment_Syncfusion(Convert.ToInt32(Table_Cell_DR["CellAlignment"]));

                // Page_Number_Table_Fonts is built from whatever strContentFonts holds at this
                // moment, not from ControlFonts.
                Page_Number_Table_Fonts = Syncfusion_Functions.GetFont(Report_Generation.strContentFonts, out exception);

                // The handler is attached before any layout, so it runs when the grid is drawn and
                // paints the page field into the cell.
                pdfGrid.BeginCellLayout += Page_Number_Table_BeginCellLayout;

                pdfGrid.DataMember = strTemp;
                pdfGrid.Columns.Add(1);
                pdfGrid.Rows.Add();
                pdfGrid.Columns[0].Width = Colwidth;
                // Cell background, alignment, border and padding come from the table cell row. If
                // CellAlignment or CellBorder is not numeric, the conversion throws, the catch
                // logs it, and the grid is returned without these settings.
                Syncfusion_Functions.Cell_Settings(pdfGrid.Rows[0].Cells[0], Table_Cell_DR["CellBgColor"].ToString() ?? "",
                    Itext_Aligment_Syncfusion(Convert.ToInt32(Table_Cell_DR["CellAlignment"])),
                     Convert.ToInt32(Table_Cell_DR["CellBorder"]), Table_Cell_DR["CellPadding"].ToString() ?? "", out exception, "Black", 0);

                Syncfusion_Functions.BolderStyle(pdfGrid.Rows[0].Cells[0].Style, 0, BolderColor: "Black"); //left
            }
            catch (Exception ex)
            {
                this.Functions.WriteErrorLogFile("Page_Number", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
            }
            return pdfGrid;
        }


        /// <summary>
        /// PageNumber_Text_Alignment
        /// </summary>
        /// <param name="CellAligment"></param>
        /// <param name="TextSize"></param>
        /// <param name="CellWidth"></param>
        /// <param name="CellHeight"></param>
        /// <param name="rect"></param>
        /// <param name="XPos"></param>
        /// <param name="YPos"></param>
        public void PageNumber_Text_Alignment(int CellAligment, SizeF TextSize, float CellWidth, float CellHeight, RectangleF rect, out float XPos, out float YPos)
        {
            // XPos is an offset from rect.X, while every branch replaces YPos with a value
            // measured from the cell's top rather than from rect.Y. Codes outside 1 to 9 leave
            // both at the rectangle's corner. Example for middle center (5): CellWidth 200, text
            // 60 wide and 10 high, rect.X 10 and height 30 give XPos 10+100−30=80 and YPos
            // 15−5=10.
            XPos = rect.X;
            YPos = rect.Y;

            //Top Left
            if (CellAligment == 1)
            {
                XPos += 0;
                YPos = 0;
            }
            //Top Center
            else if (CellAligment == 2)
            {
                XPos = XPos + (CellWidth / 2) - (TextSize.Width / 2);
                YPos = 0;
            }
            //Top Right
            else if (CellAligment == 3)
            {
                YPos = 0;
                // Top-right text keeps a gap of 2 units from the right edge; middle right has no
                // gap.
                XPos = XPos + (CellWidth - (TextSize.Width)) - 2;

            }
            //Middle Left
            else if (CellAligment == 4)
            {
                XPos = XPos + 1.5f;
                YPos = (rect.Height / 2) - (TextSize.Height / 2);

            }
            //Middle Center
            else if (CellAligment == 5)
            {
                XPos = XPos + (CellWidth / 2) - (TextSize.Width / 2);
                YPos = (rect.Height / 2) - (TextSize.Height / 2);
            }
            //Middle Right
            else if (CellAligment == 6)
            {
                XPos = XPos + (CellWidth - (TextSize.Width));
                YPos = (rect.Height / 2) - (TextSize.Height / 2);

            }
            //Bottom Left
            else if (CellAligment == 7)
            {
                XPos = XPos + 0;
                // Bottom left sits 2 units above the bottom edge. Bottom center and bottom right
                // use rect.Width rather than CellWidth, and the two are equal when the caller
                // passes the same cell bounds for both.
                YPos = (rect.Height - TextSize.Height) - 2;
            }
            //Bottom Center
            else if (CellAligment == 8)
            {
                XPos = XPos + (rect.Width / 2) - (TextSize.Width / 2);
                YPos = (rect.Height - TextSize.Height);
            }
            // Bottom right
            else if (CellAligment == 9)
            {
                XPos = XPos + (rect.Width- TextSize.Width) ;
                YPos = (rect.Height - TextSize.Height);
            }
        }

        private void pdfgrid_BeginPageLayout(object sender, BeginPageLayoutEventArgs e)
        {
        }

        /// <summary>
        /// Draws "Page X of Y" into the page-number cell. It reads the fonts, color and alignment
        /// from the DataMember string built by Page_Number, so the order of the parts in that
        /// string must stay in step with the indexes here. The composite field fills in the real
        /// page number and page count when it is drawn.
        /// </summary>
        private void Page_Number_Table_BeginCellLayout(object sender, PdfGridBeginCellLayoutEventArgs args)
        {
            Exception exception = null;

            int iCellAlignment;
            PdfSolidBrush brushWhite;

            String strPageNumber = string.Empty;
            String strColor = "Black";

            // Writes the split font text into the shared static strContentFonts, so later readers
            // of that field see this cell's font.
            strContentFonts = ((PdfGrid)sender).DataMember.ToString().Split('|')[0].Split(',');
            strColor = ((PdfGrid)sender).DataMember.ToString().Split('|')[1];
            iCellAlignment = Convert.ToInt32(((PdfGrid)sender).DataMember.ToString().Split('|')[2]);

            RectangleF rect = new RectangleF(args.Bounds.X, args.Bounds.Y, args.Bounds.Width, args.Bounds.Height);

            PdfFont fntTemp = Syncfusion_Functions.GetFont(Report_Generation.strContentFonts, out exception);

            // Color.FromName treats the stored color text as a color name.
            brushWhite = new PdfSolidBrush(new Syncfusion.Pdf.Graphics.PdfColor(Syncfusion.Drawing.Color.FromName(strColor)));
            PdfPageNumberField pageNumber = new PdfPageNumberField(fntTemp, brushWhite);
            PdfPageCountField count = new PdfPageCountField(fntTemp, brushWhite);
            PdfCompositeField compositeField = new PdfCompositeField(fntTemp, brushWhite, "Page {0} of {1}", new PdfAutomaticField[] { pageNumber, count });
            // "Page 100 of 100" is only used to measure the text for alignment, which leaves room
            // for three-digit numbers. The composite field still prints the real numbers.
            strPageNumber = "Page 100 of 100";

            SizeF size = fntTemp.MeasureString(strPageNumber);

            float xPos = rect.X;
            float yPos = rect.Y;

            // The helper sets the horizontal position; the text is drawn on the cell's top edge at
            // rect.Y.
            PageNumber_Text_Alignment(iCellAlignment, size, args.Bounds.Width, args.Bounds.Height, rect, out xPos, out yPos);

            compositeField.Draw(args.Graphics, new PointF(xPos, rect.Y));
        }

        #region Call Back_SfGrid_PageEvents
        private static void PdfGrid_BeginCellLayout(object sender, PdfGridBeginCellLayoutEventArgs args)
        {
            PdfFont fnt = new PdfStandardFont(PdfFontFamily.Helvetica, 10, PdfFontStyle.Bold);
        }

        void BeginCellEvent(object sender, PdfGridBeginCellLayoutEventArgs args)
        {
        }
        #endregion Call Back_SfGrid_PageEvents

        #region Helper
        /// <summary>
        /// Builds a foreground template that covers the first page's client area. The text is drawn
        /// in 50-point Helvetica, in red, at half transparency and rotated by −40 degrees about the
        /// page center. The document must already hold a page, because the size comes from
        /// Pages[0].
        /// </summary>
        private PdfPageTemplateElement Create_WatermarkTemplate(PdfDocument pdfDocument, string watermarkText)
        {
            PdfFont font = new PdfStandardFont(PdfFontFamily.Helvetica, 50);
            SizeF size = font.MeasureString(watermarkText);
            PdfPage page = pdfDocument.Pages[0];
            //Create watermark template with the page client size
            PdfPageTemplateElement background = new PdfPageTemplateElement(new RectangleF(0, 0, page.GetClientSize().Width, page.GetClientSize().Height), page);
            background.Dock = PdfDockStyle.Fill;

            // Foreground true places the template above the page content rather than behind it.
            background.Foreground = true;
            //Get the page graphics to draw
            PdfGraphics g = background.Graphics;

            float fltCenterX = background.Width / 2;
            float fltCenterY = background.Height / 2;

            // Saving the state first lets Restore undo the translation, transparency and rotation,
            // so later drawing on this template is unaffected.
            PdfGraphicsState graphicsState = g.Save();
            // Translating to the center first makes the rotation turn around that point. The text
            // is then drawn at minus half its measured size, so its middle sits on that point.
            g.TranslateTransform(fltCenterX, fltCenterY);
            g.SetTransparency(0.5f);
            g.RotateTransform(-40);
            //Draw the watermark text centred on the page
            background.Graphics.DrawString(watermarkText, font, PdfBrushes.Red, new PointF(-size.Width / 2, -size.Height / 2));
            g.Restore();

            return background;
        }

        /// <summary>
        /// Builds a DataTable.Select filter for one control's tag rows in this report. Only the
        /// deepest level id that is set is used, checked from L5Id down to L1Id, and rows with that
        /// unit or with no unit (null or '0') pass. For example, ReportId 7, ControlId 12, L5Id 0
        /// and L4Id 3 give "ReportId=7 AND ControlId=12 And (UnitId=3 Or (UnitId IS NULL Or
        /// UnitId='0' ))".
        /// </summary>
        private string Report_Tag_Query(DataRow Table_Cell_Control_DR)
        {
            string strQuery = "ReportId=" + ReportId + " AND ControlId=" + Table_Cell_Control_DR["ControlId"]?.ToString();

            if (L5Id > 0)
                strQuery = strQuery + " AND (UnitId=" + L5Id.ToString() + " Or (UnitId IS NULL Or UnitId='0' ))";
            else if (L5Id == 0 && L4Id > 0)
                strQuery = strQuery + " And (UnitId=" + L4Id.ToString() + " Or (UnitId IS NULL Or UnitId='0' ))";
            else if (L4Id == 0 && L3Id > 0)
                strQuery = strQuery + " And (UnitId=" + L3Id.ToString() + " Or (UnitId IS NULL Or UnitId='0'))";
            else if (L3Id == 0 && L2Id > 0)
                strQuery = strQuery + " And (UnitId=" + L2Id.ToString() + " Or (UnitId IS NULL Or UnitId='0' ))";
            else if (L2Id == 0 && L1Id > 0)
                strQuery = strQuery + " And (UnitId=" + L1Id.ToString() + " Or (UnitId IS NULL Or UnitId='0'))";
            else
                strQuery += " And (UnitId IS NULL Or UnitId ='0')";

            // A positive ProductId narrows the rows in the same way; otherwise the product is not
            // filtered.
            if (ProductId > 0)
                strQuery = strQuery + " And (ProductId=" + ProductId.ToString() + " Or (ProductId IS NULL Or ProductId='0'))";

            return strQuery;
        }

        /// <summary>
        /// Drops controls whose best-matching tag row has ControlVisibility 0. Arrays with one
        /// control or none are returned as given. Otherwise the result holds rows of a copied
        /// table, and any error returns the original array.
        /// </summary>
        private DataRow[] Table_Cell_Control_Removal(DataRow[] _Table_Cell_Control_DRS)
        {
            DataRow[] _Original_Table_Cell_Control_DRS = null;
            DataTable Table_Cell_Control_DT;
            DataRow Report_Tag_DR;
            string strQuery = string.Empty;
            Exception exception = null;

            if (_Table_Cell_Control_DRS.Length > 1)
            {
                try
                {
                    _Original_Table_Cell_Control_DRS = _Table_Cell_Control_DRS;
                    Table_Cell_Control_DT = _Table_Cell_Control_DRS.CopyToDataTable();

                    // Walks backward so that RemoveAt does not shift the rows still to be visited.
                    for (int iIterator = Table_Cell_Control_DT.Rows.Count - 1; iIterator >= 0; iIterator--)
                    {
                        strQuery = Report_Tag_Query(Table_Cell_Control_DT.Rows[iIterator]);
                        // Rows are sorted ascending by UnitId and the last one is taken, so the
                        // match with the highest UnitId decides, and a unit-specific row wins over
                        // one with UnitId 0. A control with no matching row is kept.
                        Report_Tag_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strQuery, "UnitId").LastOrDefault();
                        if (Report_Tag_DR != null)
                        {
                            if (Report_Tag_DR["ControlVisibility"].ToString() == "0")
                                Table_Cell_Control_DT.Rows.RemoveAt(iIterator);
                        }
                    }
                    // AcceptChanges commits the removals, so Select returns only the remaining
                    // rows.
                    Table_Cell_Control_DT.AcceptChanges();
                    _Table_Cell_Control_DRS = Table_Cell_Control_DT.Select();
                }
                catch (Exception ex)
                {
                    this.Functions.WriteErrorLogFile("Table_Cell_Control_Removal", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                    _Table_Cell_Control_DRS = _Original_Table_Cell_Control_DRS;
                }
            }
            return _Table_Cell_Control_DRS;
        }

        /// <summary>
        /// Maps stored cell alignment codes to the 1 to 9 codes that PageNumber_Text_Alignment
        /// handles: 4→3, 16→4, 32→5, 64→6, 256→7, 512→8 and 1024→9. Any other value, such as 1 or
        /// 2, passes through unchanged.
        /// </summary>
        private int Itext_Aligment_Syncfusion(int CellAligment)
        {
            if (CellAligment == 4)  //4	
                CellAligment = 3;
            else if (CellAligment == 16)    //16
                CellAligment = 4;
            else if (CellAligment == 32) //32
                CellAligment = 5;
            else if (CellAligment == 64) //64
                CellAligment = 6;
            else if (CellAligment == 256)    //256		
                CellAligment = 7;
            else if (CellAligment == 512)    //512		
                CellAligment = 8;
            else if (CellAligment == 1024)   //1024		
                CellAligment = 9;

            return CellAligment;
        }
        #endregion Helper

        #region FormulaReplacement
        /// <summary>
        /// Returns the replacement text of the first condition that matches Control_Value, or
        /// Control_Value itself; past the early return, a numeric result is then formatted.
        /// ReplaceCondition holds conditions separated by "|". Each condition splits on "^" with
        /// empty parts dropped, and needs at least nine parts: part 4 is the operator, part 6 the
        /// comparison value and part 8 the replacement. ConditionMatch tells whether any condition
        /// matched.
        /// </summary>
        private string Formula_Replacement(string Control_Value, string ReplaceCondition, DataRow Table_Cell_Control_DR,
            DataRow Tables_Cells_Controls_Tags_DR, out Boolean ConditionMatch, out string FormulaErrorMessage,
            DataRow Table_Data_DR = null, int RecordIndex = 0)
        {
            Exception ex = null;
            String _strFValue = Control_Value;
            String[] strRemoveQuotes = null;
            String[] _strsTemps = null;
            String[] _strsTemps2 = null;
            String strData = string.Empty;
            Double check1 = 0, check2 = 0;
            ConditionMatch = false;
            FormulaErrorMessage = string.Empty;
            Object TagData_Value = "";

            try
            {
                // Returns at once unless the condition text could match: it must hold an exact
                // "^value^," entry, a tag reference ending "}^,", a BETWEEN clause, or a condition
                // whose operator is not "=".
                if (!ReplaceCondition.Contains("^" + Control_Value + "^,") && !ReplaceCondition.ToUpper().Contains("}^,") && !ReplaceCondition.ToUpper().Contains("BETWEEN") && ReplaceCondition.Split('|').All(c => c == string.Empty || c.Contains("^=^")))
                    return _strFValue;

                // The early return above hands back Control_Value unformatted; only the path
                // through this loop reaches Format_Number.
                strRemoveQuotes = ReplaceCondition.Split('|');

                for (int iIterator = 0; iIterator < strRemoveQuotes.Length; iIterator++)
                {
                    if (strRemoveQuotes[iIterator] == string.Empty)
                        continue;

                    // Example: a condition whose parts split to [a, b, c, d, "%like%", f, "abc",
                    // h, "Alarm"] turns any value that contains abc, in any case, into Alarm.
                    _strsTemps2 = strRemoveQuotes[iIterator].Split('^', StringSplitOptions.RemoveEmptyEntries);
                    if (_strsTemps2.Length < 9)
                        continue;
                    // The comparison value is upper-cased and {EMPTY} is removed, in any case, so
                    // that a condition can test for an empty control value.
                    _strsTemps2[6] = _strsTemps2[6].ToString().ToUpper().Replace("{EMPTY}", string.Empty);

                    if (_strsTemps2 != null)
                    {
                        if (_strsTemps2.Length >= 6)
                        {
                            // A value in braces is a TagConfigId. The tag's path is looked up in
                            // Source_Data, and Control_Tag_Value fetches that tag's value to
                            // compare against. An unknown id sets FormulaErrorMessage and stops
                            // checking further conditions; non-numeric text inside the braces
                            // throws into the outer handler.
                            if (_strsTemps2[6].Contains("{") && _strsTemps2[6].Contains("}"))
                            {
                                if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("TagConfigId=" + Convert.ToInt32(_strsTemps2[6].Replace("{", "").Replace("}", "")).ToString()).Count() > 0)
                                {
                                    strData = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("TagConfigId=" + Convert.ToInt32(_strsTemps2[6].Replace("{", "").Replace("}", "")).ToString()).FirstOrDefault()["TagPath"].ToString();
                                    Control_Tag_Value(Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, RecordIndex, Convert.ToInt32(_strsTemps2[6].Replace("{", "").Replace("}", "")), out TagData_Value, out ex, Table_Data_DR, strData);
                                    // The cast needs Control_Tag_Value to return a string or null;
                                    // any other type throws into the outer handler.
                                    _strsTemps2[6] = (string)TagData_Value;
                                }
                                else
                                {
                                    FormulaErrorMessage = "Tag Not Found For Control Tag Id:" + Tables_Cells_Controls_Tags_DR["ControlTagId"].ToString();
                                    break;
                                }
                            }

                            // "=" matches on equality and "<>" on inequality, and the first matching
                            // condition wins because each match breaks the loop.
                            if ((_strsTemps2[4] == "=" && Control_Value.ToUpper().Equals(_strsTemps2[6].ToUpper())) || (_strsTemps2[4] == "<>" && !Control_Value.ToUpper().Equals(_strsTemps2[6].ToUpper())))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "%like") && Control_Value.ToUpper().EndsWith(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "%like%") && Control_Value.ToUpper().Contains(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "like%") && Control_Value.ToUpper().StartsWith(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "%not like") && !Control_Value.ToUpper().EndsWith(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "%not like%") && !Control_Value.ToUpper().Contains(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if ((_strsTemps2[4] == "not like%") && !Control_Value.ToUpper().StartsWith(_strsTemps2[6].ToUpper()))
                            {
                                _strFValue = _strsTemps2[8];
                                ConditionMatch = true;
                                break;
                            }
                            else if (_strsTemps2[4] == ">" || _strsTemps2[4] == "<")
                            {
                                //---------------------------------Numeric Comparisons--------------------										
                                if (Functions.Is_Numeric(Control_Value) && Functions.Is_Numeric(_strsTemps2[6]))
                                {
                                    // ">" and "<" compare as doubles only when both sides are
                                    // numeric. Otherwise the mismatch is logged and the loop
                                    // stops, keeping Control_Value.
                                    if (_strsTemps2[4] == ">" && Convert.ToDouble(Control_Value) > Convert.ToDouble(_strsTemps2[6]))
                                    {
                                        _strFValue = _strsTemps2[8];
                                        ConditionMatch = true;
                                        break;
                                    }
                                    else if (_strsTemps2[4] == "<" && Convert.ToDouble(Control_Value) < Convert.ToDouble(_strsTemps2[6]))
                                    {
                                        _strFValue = _strsTemps2[8];
                                        ConditionMatch = true;
                                        break;
                                    }
                                }
                                else
                                {
                                    _strFValue = Control_Value.ToString();
                                    strTemp = "ControlTagId:- " + Tables_Cells_Controls_Tags_DR["ControlTagId"].ToString() + ", Values are not Numeric CV:- " + Control_Value + ", Comp Val: -" + _strsTemps2[6];
                                    this.Functions.WriteErrorLogFile("Formula_Text_Replacement", strTemp, ref ex, Error_File_Name, string.Empty, "Report_Generation");
                                    break;
                                }
                            }
                            else if (_strsTemps2[4].ToUpper() == "between".ToUpper())
                            {
                                // BETWEEN takes "low&high" and includes both ends: "10&20" matches
                                // 10, 15 and 20. A bound that is not numeric keeps the earlier
                                // value of check1 or check2, which starts at 0 and carries over
                                // from a previous BETWEEN condition. A non-numeric control value
                                // never matches.
                                if (_strsTemps2[6] != string.Empty)
                                    if (_strsTemps2[6].Contains("&"))
                                    {
                                        if (Functions.Is_Numeric(Control_Value))
                                        {
                                            if (Functions.Is_Numeric(_strsTemps2[6].Split('&')[0]))
                                                check1 = Convert.ToDouble(_strsTemps2[6].Split('&')[0]);

                                            if (Functions.Is_Numeric(_strsTemps2[6].Split('&')[1]))
                                                check2 = Convert.ToDouble(_strsTemps2[6].Split('&')[1]);

                                            if (Convert.ToDouble(Control_Value) >= check1 && Convert.ToDouble(Control_Value) <= check2)
                                            {
                                                _strFValue = _strsTemps2[8];
                                                ConditionMatch = true;
                                                break;
                                            }
                                        }
                                    }
                            }
                        }
                    }
                }
                // Numeric results, matched or not, go through Format_Number using the control
                // row's ControlFormat.
                if (Functions.Is_Numeric(_strFValue))
                {
                    _strFValue = Format_Number(_strFValue, Table_Cell_Control_DR, out FormulaErrorMessage);
                }
            }
            catch (Exception exMain)
            {
                // Any exception is logged and the value reached so far is returned, which is
                // Control_Value unless a match was already recorded.
                this.Functions.WriteErrorLogFile("Formula_Text_Replacement", exMain.Message, ref ex, Error_File_Name, string.Empty, "Report_Generation");
            }
            return _strFValue;
        }

        /// <summary>
        /// Formats a numeric string by the row's ControlFormat code. Non-numeric input comes back
        /// unchanged, with an error message naming the row's TagConfigId.
        /// </summary>
        private string Format_Number(string TagData_Value, DataRow Tables_Cells_Controls_Tags_DR, out String FormatNoErrorMessage)
        {
            FormatNoErrorMessage = string.Empty;
            Exception exTemp;
            if (!Functions.Is_Numeric(TagData_Value))
            {
                FormatNoErrorMessage = "Tag Value is Not Numeric for TagConfigId:- " + Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() + " ,Tag Value:- " + TagData_Value;
                return TagData_Value;
            }
            try
            {
                // Formats 0 to 3 go to the shared formatter; 4, 5 and 6 truncate rather than
                // round, so 3.789 under format 5 becomes "3.78". Any other code leaves
                // the value as it is.
                if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlFormat"]) >= 0 && Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlFormat"]) <= 3)
                    TagData_Value = Functions.FormatNumbers(TagData_Value, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString());
                else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlFormat"]) == 4)
                {
                    // Format 4 keeps one decimal by truncating toward zero, so −2.57 becomes −2.5,
                    // not −2.6.
                    TagData_Value = string.Format("{0:0.0}", Math.Truncate(Convert.ToDecimal(TagData_Value) * 10) / 10);
                }
                else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlFormat"]) == 5)
                {
                    TagData_Value = string.Format("{0:0.00}", Math.Truncate(Convert.ToDecimal(TagData_Value) * 100) / 100);
                }
                else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlFormat"]) == 6)
                {
                    TagData_Value = string.Format("{0:0.000}", Math.Truncate(Convert.ToDecimal(TagData_Value) * 1000) / 1000);
                }
            }
            catch (Exception)
            {
            }
            // A conversion failure, such as a ControlFormat that is not a number, is swallowed,
            // and the value is returned as it stood before formatting.
            return TagData_Value;
        }

        #endregion FormulaReplacement
    }
}
