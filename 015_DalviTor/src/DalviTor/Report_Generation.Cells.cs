/*
 * Builds the PDF grid cells and source data for one configured report table, reading configuration
 * rows from Report_DS and measurement tables from Source_DS. Create_PDF_Cell finds a cell's
 * configuration row, sizes and styles the grid cell, then renders the cell's controls. One control
 * is written straight into the cell as text or a background image; several are laid out in a
 * nested grid. Table_HeaderData_Rows_Details lists a table's distinct row layouts, and Table_Data
 * gathers the table's source rows, merging several sources on LogDateTime. Each method catches its
 * own exceptions, logs them through Functions.WriteErrorLogFile and returns what it has built so
 * far.
 */
using System;
using System.Data;
using System.Linq;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Graphics;
using Syncfusion.Drawing;

namespace DalviTor
{
    public partial class Report_Generation
    {

        /// <summary>
        /// Create PDF Cell of Table Line, General Function - Column of Grid
        /// </summary>
        private PdfGridCell Create_PDF_Cell(PdfGrid pdfGrid, PdfGridRow pdfGridRow,
            int RowIndex, int ColIndex, int RecordIndex, DataRow Table_DR, out Exception exception,
            int FilterColIndex = -1)
        {
            // The context text is built before the try so the catch block can log it; it reports
            // the configured column number, which is FilterColIndex whenever one is given.
            string strInfo = "Table Id: -" + Table_DR["TableId"].ToString()
                    + ", SrNo: -" + Table_DR["TableSrNo"].ToString()
                    + ", RowNo: -" + RowIndex
                + ", ColNo: -" + (FilterColIndex != -1 ? FilterColIndex : ColIndex)
                + ", RecordNo: -" + RecordIndex;
            // Later calls to Cell_Settings, Controlvalue and GetFont overwrite this out value, so
            // after a normal return it holds the result of the last such call rather than the
            // first failure.
            exception = null;

            PdfGridCell pdfGridCell = new PdfGridCell();
            PdfGridCell pdfGridCellControl = new PdfGridCell();
            PdfGrid pdfGridControl = new PdfGrid();
            DataRow dr_Report_Table_Cell = null;
            DataRow[] dr_Control;


            #region "Variable"
            DataRow Tables_Cells_Controls_Tags_DR = null;
            object controlValue = null;
            string strControlQuery = string.Empty;
            string strCellColor = "White", strCellPadding = "0,0,0,0";
            int iControlRows = 0, iControlCols = 0, TableFontSize = 16;
            int Border = 5;
            string[] strReplace_Text, strReplace_FontValue,
            strReplace_ColorValue;
            bool blReplace;
            string replace_chk;
            int iFontIndex = 0;
            #endregion

            try
            {
                // The configuration is looked up by FilterColIndex when it is not -1, but the grid
                // column written below is always ColIndex, so one column's settings can be drawn
                // into another grid position; if several rows match, the first wins.
                dr_Report_Table_Cell = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId = " + Table_DR["TableId"] + " AND ColumnNo = " + (FilterColIndex != -1 ? FilterColIndex : ColIndex) + " AND RowNo = " + RowIndex).FirstOrDefault();
                if (dr_Report_Table_Cell == null)
                {
                    // With no configuration row the method returns a new, detached cell with an
                    // empty value, so the row's own cell and the column width are left untouched.
                    exception = new Exception("Table_Cell_DR Isnull" + Environment.NewLine + "TableId:- " + Table_DR["TableId"].ToString() + ", Row No:- " + RowIndex + ",ColNo:- " + (FilterColIndex != -1 ? FilterColIndex : ColIndex));
                    Functions.WriteErrorLogFile("Create_Data_Table", exception.Message, ref exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
                    pdfGridCell.Value = string.Empty;
                    return pdfGridCell;
                }

                // CellWidth is a percentage of the page width: a CellWidth of 25 on a page width
                // of 500 gives 500 * 0.25 = 125. It is set on every call, so the last cell built
                // in a column decides that column's width.
                pdfGrid.Columns[ColIndex].Width = fltPageWidth * (float)(Convert.ToSingle(dr_Report_Table_Cell["CellWidth"]) * 0.01);

                // From here on the row's own cell is styled in place, replacing the placeholder
                // created above.
                pdfGridCell = pdfGridRow.Cells[ColIndex];

                strCellColor = "White";
                // A DBNull CellBgColor gives an empty string, so White stays the default.
                if ((dr_Report_Table_Cell["CellBgColor"].ToString() ?? "") != string.Empty)
                    strCellColor = dr_Report_Table_Cell["CellBgColor"].ToString() ?? "";

                // This variable holds the value mapped from CellAlignment and is passed to
                // Cell_Settings in that position; 4 is used when CellAlignment is not numeric.
                TableFontSize = 4;
                if (dr_Report_Table_Cell["CellAlignment"] != null && Functions.Is_Numeric(dr_Report_Table_Cell["CellAlignment"]))
                    TableFontSize = Itext_Aligment_Syncfusion(Convert.ToInt32(dr_Report_Table_Cell["CellAlignment"]));

                Border = 5;
                if (dr_Report_Table_Cell["CellBorder"] != null && Functions.Is_Numeric(dr_Report_Table_Cell["CellBorder"]))
                    Border = Convert.ToInt32(dr_Report_Table_Cell["CellBorder"]);

                strCellPadding = "0,0,0,0";
                if ((dr_Report_Table_Cell["CellPadding"].ToString() ?? "") != string.Empty)
                    strCellPadding = dr_Report_Table_Cell["CellPadding"].ToString() ?? "";


                Syncfusion_Functions.Cell_Settings(pdfGridCell,
                    strCellColor, TableFontSize, Border, strCellPadding,
                    out exception, "Black", 0);

                // If the cell has no controls for this ReportId, it keeps its styling but gets no
                // value, and ColSpan and RowSpan are not applied, because both are set only inside
                // this block.
                dr_Control = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls].Select("ReportId = " + ReportId + " AND CellId=" + dr_Report_Table_Cell["CellId"]);
                if (dr_Control != null && dr_Control.Length != 0)
                {

                    // The three replacement arrays are sized after the removal step, so a
                    // control's position in the filtered array indexes its text, colour and font
                    // overrides. Entries stay null unless a replacement condition matches.
                    dr_Control = Table_Cell_Control_Removal(dr_Control);

                    strReplace_Text = new string[dr_Control.Length];

                    strReplace_ColorValue = new string[dr_Control.Length];

                    strReplace_FontValue = new string[dr_Control.Length];

                    if (dr_Control.Length > 1)
                    {
                        pdfGridControl = new PdfGrid();
                        // A ControlAlignment of "0" stacks controls vertically in one full-width
                        // column with one row per control. Any other value puts them side by side
                        // in a single row.
                        if (dr_Report_Table_Cell["ControlAlignment"].ToString() == "0")
                        {
                            pdfGridControl.Columns.Add(1);
                            pdfGridControl.Columns[0].Width = pdfGridCell.Width;

                            for (int iControl = 0; iControl < dr_Control.Length; iControl++)
                                pdfGridControl.Rows.Add();
                        }
                        else
                        {
                            pdfGridControl.Columns.Add(dr_Control.Length);
                            // Only the first column gets an explicit width, the cell width divided
                            // by the control count: a 120-wide cell with 3 controls gives 40.
                            pdfGridControl.Columns[0].Width = (float)((pdfGridCell.Width) / dr_Control.Length);
                            pdfGridControl.Rows.Add();
                        }
                    }

                    foreach (DataRow DR in dr_Control)
                    {
                        iFontIndex = Array.IndexOf(dr_Control, DR);
                        strControlQuery = Report_Tag_Query(DR);
                        // Sorting by UnitId and taking the last row picks the matching tag with
                        // the highest UnitId.
                        Tables_Cells_Controls_Tags_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strControlQuery, "UnitId").LastOrDefault();

                        // strContentFonts is a class field, so the font spec chosen here is still
                        // in it after the loop. A control without a tag falls back to the fixed
                        // spec in the else branch.
                        if (Tables_Cells_Controls_Tags_DR != null)
                            strContentFonts = (Tables_Cells_Controls_Tags_DR["ControlFonts"].ToString() ?? "").Split(',');
                        else
                            strContentFonts = "Arial, 9.75, style=Bold".Split(',');

                        // The value may be a PdfBitmap, which is checked after the loop for
                        // single-control cells.
                        controlValue = Controlvalue(Table_DR, dr_Report_Table_Cell, DR, Tables_Cells_Controls_Tags_DR, out exception,
                               RecordIndex, null, "");

                        // The font, colour and text conditions are each tested against the raw
                        // control value, not against replaced text. An override is stored only
                        // when Formula_Replacement sets blReplace and returns a non-empty string.
                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ReplaceFontCondition"]?.ToString() ?? "") != string.Empty)
                        {
                            strTemp = Formula_Replacement(controlValue?.ToString() ?? "", (Tables_Cells_Controls_Tags_DR["ReplaceFontCondition"]?.ToString() ?? "").ToString(),
                                         DR, Tables_Cells_Controls_Tags_DR, out blReplace, out replace_chk);

                            if (strTemp != string.Empty && blReplace)
                                strReplace_FontValue[iFontIndex] = strTemp;
                        }

                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ReplaceColorCondition"]?.ToString() ?? "") != string.Empty)
                        {
                            strTemp = Formula_Replacement(controlValue?.ToString() ?? "", (Tables_Cells_Controls_Tags_DR["ReplaceColorCondition"]?.ToString() ?? "").ToString(),
                                         DR, Tables_Cells_Controls_Tags_DR, out blReplace, out replace_chk);

                            if (strTemp != string.Empty && blReplace)
                                strReplace_ColorValue[iFontIndex] = strTemp;
                        }

                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ReplaceTextCondition"]?.ToString() ?? "") != string.Empty)
                        {
                            strTemp = Formula_Replacement(controlValue?.ToString() ?? "", (Tables_Cells_Controls_Tags_DR["ReplaceTextCondition"]?.ToString() ?? "").ToString(),
                                         DR, Tables_Cells_Controls_Tags_DR, out blReplace, out replace_chk);

                            if (strTemp != string.Empty && blReplace)
                                strReplace_Text[iFontIndex] = strTemp;
                        }
                        // A single control styles the outer cell directly. A replacement colour
                        // wins over the tag's ControlColor, and with neither the brush set by
                        // Cell_Settings is kept. The font is the replacement font or else the tag
                        // or fallback spec.
                        if (dr_Control.Length == 1)
                        {
                            if ((strReplace_ColorValue[0] ?? "") != string.Empty)
                                pdfGridCell.Style.TextBrush = new PdfSolidBrush(new PdfColor(Color.FromName(strReplace_ColorValue[0].ToString())));
                            else if (Tables_Cells_Controls_Tags_DR != null)
                                pdfGridCell.Style.TextBrush = new PdfSolidBrush(new PdfColor(Color.FromName(Tables_Cells_Controls_Tags_DR["ControlColor"].ToString())));

                            if ((strReplace_FontValue[0] ?? "") != string.Empty)
                                pdfGridCell.Style.Font = Syncfusion_Functions.GetFont((strReplace_FontValue[0]).Split(','), out exception);
                            else
                                pdfGridCell.Style.Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                        }
                        else
                        {
                            // The position is read before the counter advances, so the control at
                            // index k lands in row k when stacked or in column k when side by
                            // side. Nested cells take only replacement colours and fonts, not the
                            // tag's ControlColor or ControlFonts.
                            pdfGridCellControl = pdfGridControl.Rows[iControlRows].Cells[iControlCols];
                            if (dr_Report_Table_Cell["ControlAlignment"].ToString() == "0")
                                iControlRows++;
                            else
                                iControlCols++;

                            if ((strReplace_Text[iFontIndex] ?? "") != string.Empty)
                                pdfGridCellControl.Value = strReplace_Text[iFontIndex] ?? "";
                            else
                                pdfGridCellControl.Value = controlValue != null ? controlValue : string.Empty;

                            if ((strReplace_ColorValue[iFontIndex] ?? "") != string.Empty)
                                pdfGridCellControl.Style.TextBrush = new PdfSolidBrush(new PdfColor(Color.FromName(strReplace_ColorValue[iFontIndex].ToString())));

                            if ((strReplace_FontValue[iFontIndex] ?? "") != string.Empty)
                                pdfGridCellControl.Style.Font = Syncfusion_Functions.GetFont((strReplace_FontValue[iFontIndex]).Split(','), out exception);
                        }
                    }

                    if (dr_Control.Length == 1)
                    {
                        // An image result is detected by its full type name. It becomes the cell's
                        // background, and the value is cleared so no text is drawn over it.
                        if (controlValue != null && controlValue.GetType().FullName == "Syncfusion.Pdf.Graphics.PdfBitmap")
                        {

                            pdfGridCell.Style.BackgroundImage = ((PdfBitmap)controlValue);
                            pdfGridCell.Value = "";
                        }
                        else
                        {
                            if ((strReplace_Text[0] ?? "") != string.Empty)
                                pdfGridCell.Value = strReplace_Text[0] ?? "";
                            else
                                pdfGridCell.Value = controlValue != null ? controlValue : string.Empty;
                        }
                    }
                    else
                        pdfGridCell.Value = pdfGridControl;


                    // Spans are applied only when the configured value is positive; zero leaves
                    // the cell's default span.
                    if (Convert.ToInt32(dr_Report_Table_Cell["ColSpan"]) > 0)
                        pdfGridCell.ColumnSpan = Convert.ToInt32(dr_Report_Table_Cell["ColSpan"]);

                    if (Convert.ToInt32(dr_Report_Table_Cell["RowSpan"]) > 0)
                        pdfGridCell.RowSpan = Convert.ToInt32(dr_Report_Table_Cell["RowSpan"]);

                }//END Controls
            }
            catch (Exception ex)
            {
                // The failure is logged into the class field PDF_Cell_exception rather than the
                // out parameter, and the cell is returned with whatever styling was applied before
                // the error.
                Functions.WriteErrorLogFile("Create_PDF_Cell", strInfo + Environment.NewLine + ex.Message, ref PDF_Cell_exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
            }
            return pdfGridCell;
        }

        private DataTable Table_HeaderData_Rows_Details(DataRow Table_DR, DataTable Header_Data_Row_Details_DT)
        {
            string strInfo = string.Empty;

            Exception exception = null;

            strInfo = "Table Id: -" + Table_DR["TableId"].ToString()
            + ", SrNo: -" + Table_DR["TableSrNo"].ToString();

            try
            {
                // The distinct TableId, RowType and RowNo combinations give one row per configured
                // table row. If the table has no cells, CopyToDataTable throws on the empty
                // selection, the error is logged and the passed-in table is returned unchanged.
                Header_Data_Row_Details_DT = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId = " + Table_DR["TableId"].ToString()).CopyToDataTable().DefaultView.ToTable(true, new String[] { "TableId", "RowType", "RowNo" });
            }
            catch (Exception ex)
            {
                Functions.WriteErrorLogFile("Table_HeaderData_Rows_Details", strInfo + Environment.NewLine + ex.Message, ref exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
            }
            return Header_Data_Row_Details_DT;
        }

        private DataTable Table_Data(DataRow Table_DR)
        {

            DataTable dt = new DataTable();
            int iSourceId = 0;
            DataTable dttbl_Table_Data = null;
            DataRow[] drSource = null;
            DataRow[] drRows;
            Exception exception = null;
            string strInfo = string.Empty;


            try
            {
                strInfo = "Table Id: -" + Table_DR["TableId"].ToString()
                    + ", SrNo: -" + Table_DR["TableSrNo"].ToString();

                // The distinct SourceIds configured for this table decide the path. None returns
                // null, one returns that source table, and several are merged.
                drRows = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Source_Data].Select("TableId = " + Table_DR["TableId"].ToString());
                if (drRows != null && drRows.Length != 0)
                    dt = drRows.CopyToDataTable().DefaultView.ToTable(true, new String[] { "SourceId" });

                if (dt != null && dt.Rows.Count > 0)
                {
                    if (dt != null && dt.Rows.Count == 1)
                    {
                        iSourceId = Convert.ToInt32(dt.Rows[0]["SourceId"]);
                        // Source tables are named by their SourceId as a string; an id with no
                        // matching table leaves the result null.
                        if (Source_DS != null && Source_DS.Tables.Count > 0 && Source_DS.Tables.Contains(iSourceId.ToString()))
                            dttbl_Table_Data = Source_DS.Tables[iSourceId.ToString()];
                    }
                    else if (dt != null && dt.Rows.Count > 1)
                    {
                        // With several sources, a missing StartSourceId is only logged, and the
                        // method returns null.
                        if ((Table_DR["StartSourceId"]?.ToString() ?? "") == string.Empty)
                        {
                            Functions.WriteErrorLogFile("Table_Data", "Start SourceId not Configured", ref exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
                        }

                        else
                        {
                            //For 1st Source DT
                            if (Source_DS.Tables.Contains((Table_DR["StartSourceId"]?.ToString() ?? "").ToString()))

                                dttbl_Table_Data = Source_DS.Tables[(Table_DR["StartSourceId"]?.ToString() ?? "").ToString()];
                            else
                            {
                                Functions.WriteErrorLogFile("Table_Data", strInfo + Environment.NewLine + "Source Id:- " + (Table_DR["StartSourceId"]?.ToString() ?? "").ToString() + "  not present in Source Data", ref exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
                                // Returns null here because no base table has been assigned yet.
                                return dttbl_Table_Data; ///ERROR Return
                            }

                            // The base table is the DataTable held in Source_DS itself, not a
                            // copy, so the merges below change Source_DS. Keying it on LogDateTime
                            // makes Merge combine rows that share a timestamp.
                            if (dttbl_Table_Data != null) dttbl_Table_Data.PrimaryKey = new DataColumn[] { dttbl_Table_Data.Columns["LogDateTime"] };

                            if (dt != null && dt.Rows.Count > 0)
                                drSource = dt.Select("SourceId<>" + Table_DR["StartSourceId"]);

                            if (drSource != null && drSource.Length != 0)
                            {
                                foreach (DataRow DR in drSource)
                                {
                                    // A SourceId with no table in Source_DS is skipped. Otherwise
                                    // its table is keyed on LogDateTime too, so rows can be
                                    // matched by timestamp.
                                    if (Source_DS != null && Source_DS.Tables[DR["SourceId"].ToString()] != null)
                                        Source_DS.Tables[DR["SourceId"].ToString()].PrimaryKey = new DataColumn[] { Source_DS.Tables[DR["SourceId"].ToString()].Columns["LogDateTime"] };
                                    else
                                        continue;

                                    // MissingSchemaAction.Add brings in the other source's
                                    // columns. With preserveChanges false, incoming values
                                    // overwrite matching rows, and rows with new timestamps are
                                    // appended.
                                    dttbl_Table_Data.Merge(Source_DS.Tables[DR["SourceId"].ToString()], preserveChanges: false,
                                           missingSchemaAction: MissingSchemaAction.Add
                                        );
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure while setting keys or merging is logged, and the base table is
                // returned with whatever merges finished before the error.
                Functions.WriteErrorLogFile("Table_Data", strInfo + Environment.NewLine + ex.Message, ref exception, Error_File_Name: Error_File_Name, Header_Text: "Report_Generation");
            }
            return dttbl_Table_Data;
        }
    }
}
