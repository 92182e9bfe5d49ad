/*
 * Builds a Syncfusion PDF from the report definition in Report_DS. The constructor reads the
 * report id and the level and product filter ids once. Generate_Report then creates the document
 * and records the page width. It registers PH and PF templates sized by Section_Height and draws
 * the RH table at the top of the first page. It passes the section to Data_Section and draws the
 * RF table five points below the last recorded position. Fields such as pdfPage, fltPageWidth and
 * pdfLayoutResult are working state shared with the rest of the class, so Generate_Report sets
 * them before the table builders run. Draft_WaterMark_Text picks the stamp text added to the
 * document template.
 */
using System;
using System.Data;
using System.Linq;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf.Graphics;
using Syncfusion.XlsIO;

namespace DalviTor
{
    /// <summary>
    /// Report_Generation core: the fields the other parts read, the constructor that clsCreateReport calls and
    /// Generate_Report, which lays the report out section by section (PH/PF templates, RH, DS, RF, watermark).
    /// </summary>
    public partial class Report_Generation
    {
        #region Fields
        /// <summary>
        /// Report_DS holds the definition tables, indexed by Report_Table. Source_DS is kept as
        /// passed.
        /// </summary>
        private DataSet Report_DS;
        private DataSet Source_DS;
        private string Error_File_Name = string.Empty;
        private Functions Functions = new Functions();
        /// <summary>
        /// A filter id that cannot be parsed stays 0, which Table_Cell_Settings reads as a level
        /// that is not set.
        /// </summary>
        private long ReportId, L1Id, L2Id, L3Id, L4Id, L5Id, ProductId;

        private PdfDocument pdfDocument;
        private PdfPage pdfPage;
        /// <summary>
        /// Position of the last drawn table. RF is placed below it.
        /// </summary>
        private PdfLayoutResult pdfLayoutResult;
        private PdfGridLayoutFormat pdfGridLayoutFormat = new PdfGridLayoutFormat();
        /// <summary>
        /// The 100% base for CellWidth percentages. It must be set before any table settings are
        /// built.
        /// </summary>
        private float fltPageWidth;

        private string strTemp = string.Empty, strTemp1 = string.Empty;
        /// <summary>
        /// When set, each entry maps an output column after the first to a stored ColumnNo, taken
        /// from the text before its first '|'.
        /// </summary>
        private string[] TagConfigIds;
        private char[] CommaSplit = new char[] { ',' };

        /// <summary>
        /// Per-column settings indexed by output column. Each call to Table_Cell_Settings replaces
        /// them, so they describe only the latest table.
        /// </summary>
        private object[] Table_Settings_PdfGridCellStyle, Table_Settings_TagConfigId, Table_Settings_ControlType, Table_Settings_Cell_DR, Table_Settings_Control_DRS, Table_Settings_Control_Tag_DRS;
        private float[] Table_Settings_Cell_Width;
        private PdfGridCellStyle[] Table_Settings_AligmentStyle;
        private string[] Table_Setting_ColumnName;
        private PdfGrid[] Report_Cell_Table;
        private PdfGridCellStyle[] Cell_PdfGridCellStyle;
        private int[] Cell_Control_Type, Cell_TagConfigId;
        private DataRow[] Cell_Control_Tag_DRS;

        private PdfGridCell PDF_Cell_GridCell;
        private Exception PDF_Cell_exception;
        private int PDF_Cell_CellControlsCount, PDF_Cell_Height;
        private DataRow PDF_Cell_Cell_DR, PDF_Cell_Control_DR, PDF_Cell_Tags_DR;
        private DataRow[] PDF_Cell_Tags_DRS;
        private int[] PDF_Cell_ControlType, PDF_Cell_TagConfigId;
        private PdfGridCellStyle[] PDF_Cell_Styles;
        private object PDF_Cell_ControlValue;

        private bool[] blnErrorFlag, blnFormatNOErrorFlag;
        /// <summary>
        /// IntPrevTableId lets the error flags reset only when the table changes. FilterColIndex -1
        /// means no ColumnNo mapping applies.
        /// </summary>
        private int IntPrevTableId, ColLoopIndex, RowLoopIndex, FilterColIndex = -1;
        private string FormulaErrorMessage = string.Empty, FormatNoErrorMessage = string.Empty;
        private DateTime ControlTagDateTime;
        private PdfTrueTypeFont Page_Number_Table_Fonts;
        private string[] BatchDetailsSplit = new string[3];
        #endregion

        /// <summary>
        /// A read failure is logged and returned through exception instead of thrown. The object
        /// still exists, and any ids not yet read stay 0.
        /// </summary>
        public Report_Generation(DataSet Report_DS, DataSet SourceDS, string Error_File_Name, string Performance_File_Name, ref Exception exception)
        {
            this.Report_DS = Report_DS;
            this.Source_DS = SourceDS;
            this.Error_File_Name = Error_File_Name;
            try
            {
                // Only the first Reports row is read. An empty table throws here into the catch.
                ReportId = Convert.ToInt64(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportId"]);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.L1Id.ToString()), out L1Id);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.L2Id.ToString()), out L2Id);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.L3Id.ToString()), out L3Id);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.L4Id.ToString()), out L4Id);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.L5Id.ToString()), out L5Id);
                long.TryParse(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.ProductId.ToString()), out ProductId);
            }
            catch (Exception ex)
            {
                exception = ex;
                Functions.WriteErrorLogFile("Report_Generation", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                exception = ex;
            }
        }

        /// <summary>
        /// Draws the report into a new PdfDocument: page settings of the Reports row, the PH and PF tables as page
        /// templates, then RH, DS and RF one below another, and the watermark of the licence check. The workbook is
        /// passed through as it is.
        /// </summary>
        public void Generate_Report(ref PdfDocument pdfDocument, ref IWorkbook workbook, ref Exception exception)
        {
            Exception ex1 = null;
            PdfGrid pdfGrid;
            try
            {
                DataRow Report_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0];
                pdfDocument = new PdfDocument();
                this.pdfDocument = pdfDocument;

                // PageMarigns: left,right,top,bottom (as the VB report engine reads it)
                PdfMargins pdfMargins = null;
                // For example, "10,10,20,20" gives margins of 10, 10, 20 and 20. Fewer than four
                // parts, or any non-numeric part, leaves pdfMargins null.
                string[] strMargins = (Report_DR["PageMarigns"]?.ToString() ?? "").Split(CommaSplit);
                if (strMargins.Length >= 4 && strMargins.Take(4).All(x => Functions.Is_Numeric(x)))
                    pdfMargins = new PdfMargins { Left = Convert.ToSingle(strMargins[0]), Right = Convert.ToSingle(strMargins[1]), Top = Convert.ToSingle(strMargins[2]), Bottom = Convert.ToSingle(strMargins[3]) };
                PdfSection pdfSection = Syncfusion_Functions.Create_pdfSection(pdfDocument, Report_DR["PageSize"]?.ToString(), Report_DR["PaperOrientation"]?.ToString(), pdfMargins, out ex1);
                // A section error is only logged, and the returned section is still used.
                if (ex1 != null) Functions.WriteErrorLogFile("Generate_Report@Create_pdfSection", ex1.Message, ref ex1, Error_File_Name, string.Empty, "Report_Generation");

                pdfPage = pdfSection.Pages.Add();
                // Cell widths are percentages of this client width, so it is read before any table
                // is built.
                fltPageWidth = pdfPage.GetClientSize().Width;

                // Each call overwrites ex1, so it holds only the latest section error.
                Create_Header_Footer("PH", Section_Height("PH"), out ex1);
                Create_Header_Footer("PF", Section_Height("PF"), out ex1);

                // Cleared so that a report with no RH table leaves both pdfLayoutResult and
                // RH_LayoutResult null.
                pdfLayoutResult = null;
                pdfGrid = Create_Report_Header_Footer("RH", 0, out ex1);
                if (pdfGrid != null) pdfLayoutResult = pdfGrid.Draw(pdfPage, new Syncfusion.Drawing.PointF(0, 0), pdfGridLayoutFormat);

                // Kept so that RF can fall back to the RH position when DS records none.
                PdfLayoutResult RH_LayoutResult = pdfLayoutResult;
                Data_Section("DS", pdfSection, out ex1);
                // Create_Report_Header_Footer starts a new position, so the DS position is kept for the RF table
                PdfLayoutResult DS_LayoutResult = pdfLayoutResult ?? RH_LayoutResult;
                pdfGrid = Create_Report_Header_Footer("RF", 0, out ex1);
                if (pdfGrid != null)
                {
                    // With no RH or DS position, RF starts 5 points from the top of the first
                    // page.
                    if (DS_LayoutResult == null) pdfGrid.Draw(pdfPage, new Syncfusion.Drawing.PointF(0, 5), pdfGridLayoutFormat);
                    else pdfGrid.Draw(DS_LayoutResult.Page, new Syncfusion.Drawing.PointF(0, DS_LayoutResult.Bounds.Bottom + 5), pdfGridLayoutFormat);
                }

                // Watermark as in the VB page header: unlicensed reports carry the demo text; the draft or
                // configured WaterMark text follows.
                string strDraftText = Draft_WaterMark_Text();
                // Any licence value other than "L" adds the demo stamp. A draft or configured text
                // adds a second stamp, so both can appear together.
                if (ClsDeclaration.strApplicationLicense != "L")
                    pdfDocument.Template.Stamps.Add(Create_WatermarkTemplate(pdfDocument, "DEMO APPPLICATION"));
                if (strDraftText != string.Empty)
                    pdfDocument.Template.Stamps.Add(Create_WatermarkTemplate(pdfDocument, strDraftText));
            }
            catch (Exception ex)
            {
                // A failure stops the remaining sections, but the document already created is
                // still returned through the ref parameter.
                exception = ex;
                Functions.WriteErrorLogFile("Generate_Report", ex.Message, ref ex1, Error_File_Name, string.Empty, "Report_Generation");
            }
        }

        /// <summary>Height of the PH or PF template: the tallest cell of each row of its tables (at least one text line).</summary>
        private float Section_Height(string ReportSection)
        {
            // Example: a PH table with two rows, where row 0 has cells of 20 and 12 and row 1 has
            // no cells. Row 0 gives 20, row 1 gives 16, and the result is 36 + 10 = 46.
            float fltHeight = 0;
            foreach (DataRow Table_DR in Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables].Select("ReportId=" + ReportId + " AND ReportSection='" + ReportSection + "'"))
                for (int i = 0; i < Convert.ToInt32(Table_DR["TableRows"]); i++)
                {
                    // 16 is the minimum row height, so shorter or non-numeric cell heights never
                    // lower it.
                    float fltRow = 16;
                    foreach (DataRow Cell_DR in Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId=" + Table_DR["TableId"] + " AND RowNo=" + i))
                        if (Functions.Is_Numeric(Cell_DR["CellHeight"])) fltRow = Math.Max(fltRow, Convert.ToSingle(Cell_DR["CellHeight"]));
                    fltHeight += fltRow;
                }
            // A section with no tables or no rows returns 0 without the 10-point allowance.
            return fltHeight == 0 ? 0 : fltHeight + 10;
        }

        /// <summary>"DRAFT MODE" while a report with e-signature levels is not fully signed and the draft flag is set, else the configured WaterMark.</summary>
        private string Draft_WaterMark_Text()
        {
            // Settings are read from the first row of this table. With no rows there is no
            // watermark.
            DataTable AppSetup_DT = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable];
            if (AppSetup_DT.Rows.Count == 0) return string.Empty;
            // The draft check runs only when the column exists and its first row holds "Y".
            if (AppSetup_DT.Columns.Contains("Display_Draft_Watermark") && AppSetup_DT.Rows[0]["Display_Draft_Watermark"].ToString() == "Y")
            {
                long lngLevel = 0;
                long.TryParse(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ESignatureLevel"]?.ToString(), out lngLevel);
                DataTable Log_DT = Report_DS.Tables.Contains(Peltetra_Enum.Report_Table.Reports_ESignature_Log.ToString()) ? Report_DS.Tables[Peltetra_Enum.Report_Table.Reports_ESignature_Log.ToString()] : null;
                // A required level of 0, or one that cannot be parsed, counts as signed. Otherwise
                // any log row at or above that level counts. For example, required level 2 with
                // logged levels 1 and 2 is signed, but with only level 1 it is a draft.
                bool blnSigned = lngLevel == 0 || (Log_DT != null && Log_DT.Columns.Contains("ESignLevel") && Log_DT.AsEnumerable().Any(r => Functions.Is_Numeric(r["ESignLevel"]) && Convert.ToInt64(r["ESignLevel"]) >= lngLevel));
                if (!blnSigned) return "DRAFT MODE";
            }
            // A missing WaterMark column gives no text, and a DBNull value converts to an empty
            // string.
            return AppSetup_DT.Columns.Contains("WaterMark") ? AppSetup_DT.Rows[0]["WaterMark"]?.ToString() ?? string.Empty : string.Empty;
        }
    }
}
