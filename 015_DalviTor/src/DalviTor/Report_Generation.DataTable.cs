/*
 * Builds a Syncfusion PdfGrid for one report table described by a DataRow, and prepares the
 * per-column cell settings that its data rows are drawn with. Create_Data_Table loads the table's
 * data, sizes the grid from TableCols, and adds header rows for an optional title, an optional
 * group caption and each 'H' layout row. It then calls Table_Cell_Settings, which fills
 * class-level arrays indexed by column: widths, styles, control types, tag config ids, nested
 * grids and column names. Create_PDF_Cell_Table reads those arrays while each data row is added.
 * Loop indices, FilterColIndex and IntPrevTableId are class fields shared by these methods rather
 * than locals, so Table_Cell_Settings has to run before any data row is built.
 */
using System;
using System.Data;
using System.Linq;
using Peltetra_Enum;
using Syncfusion.Drawing;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf.Graphics;
using System.Net.Mail;
using Newtonsoft.Json;
using System.ComponentModel.Design;
using System.Runtime;


namespace DalviTor
{
    public partial class Report_Generation
    {

        #region 'Form of Table_Query As PdfGrid 
        /// <summary>
        /// Returns the grid even when something fails, so the caller always gets a grid object. The
        /// out exception is overwritten by several inner calls (Cell_Settings, GetFont,
        /// Create_PDF_Cell), so it holds whatever the last of them set, or the exception caught by
        /// the outer handler. GroupTableIndex only matters for group tables, where it decides
        /// whether column settings are rebuilt.
        /// </summary>
        private PdfGrid Create_Data_Table(DataRow Table_DR, string ReportSection, out Exception exception, DataTable _Table_Data_DT = null, int GroupTableIndex = -1)
        {
            exception = null;
            PdfGrid pdfGrid = new PdfGrid();
            PdfGridCell gridCell = new PdfGridCell();
            PdfGridRow header;
            DataTable Table_Data_DT = new DataTable();
            DataRow Table_Data_DR = null;
            int intRowCount = 0, intRowSpan = 1, intSettingClearRow = 0;
            int iTempControl = 0;
            DataTable Table_HeaderData_DT = null;
            try
            {
                // Standard tables skip data loading, so Table_Data_DT stays an empty DataTable and
                // the body later gets a single blank row.
                if (Table_DR["TableType"].ToString() != Peltetra_Enum.Table_Type.Std_Table)
                {
                    // A caller-supplied table is used in place of querying, but it is still
                    // disposed at the end of this method like a loaded one.
                    if (_Table_Data_DT == null)
                        Table_Data_DT = Table_Data(Table_DR);
                    else
                        Table_Data_DT = _Table_Data_DT;
                    // The first data row is handed to Table_Cell_Settings so it can resolve the
                    // data column name for each single-control cell.
                    if (Table_Data_DT != null && Table_Data_DT.Rows.Count > 0)
                        Table_Data_DR = Table_Data_DT.Rows[0];
                }
                // The layout rows are counted by RowType: 'H' rows become header rows and the
                // count of 'D' rows decides which layout row holds the cell settings.
                Table_HeaderData_DT = Table_HeaderData_Rows_Details(Table_DR, Table_HeaderData_DT);
                if (Table_HeaderData_DT != null)
                {
                    intRowCount = Table_HeaderData_DT.Select("RowType='H'").Length;
                    // iTempControl counts the extra header rows needed above the layout headers,
                    // one for a title and one for a group caption. For example, a title, a group
                    // column and two 'H' rows give four header rows, with the title at index 0,
                    // the group at index 1 and the layout headers at 2 and 3.
                    if ((Table_DR["TableTitle"]?.ToString() ?? "") != string.Empty) iTempControl += 1;
                    if ((Table_DR["GroupColumn"]?.ToString() ?? "") != string.Empty) iTempControl += 1;
                    intRowSpan = Table_HeaderData_DT.Select("RowType='D'").Length;
                    // With exactly one 'D' row, settings are read from RowNo equal to the header
                    // count, the layout row right after the headers. Two 'H' rows and one 'D' row
                    // therefore read RowNo 2; any other count reads RowNo 0.
                    if (intRowSpan == 1) intSettingClearRow = intRowCount;
                }
                pdfGrid.Columns.Add(Convert.ToInt32(Table_DR["TableCols"]));
                // Header rows, title and group rows included, are only added when at least one 'H'
                // row exists. RepeatHeader makes them appear again on each page the grid spans.
                if (intRowCount > 0)
                {
                    pdfGrid.Headers.Add(intRowCount + iTempControl);
                    pdfGrid.RepeatHeader = true;
                }
                if ((Table_DR["TableTitle"]?.ToString() ?? "") != string.Empty)
                {
                    // The title always occupies the first header row, and its single cell spans
                    // every column.
                    header = pdfGrid.Headers[0];
                    gridCell = header.Cells[0];
                    Syncfusion_Functions.Cell_Settings(gridCell, Table_DR["TitleBgColor"].ToString() ?? "", this.Itext_Aligment_Syncfusion(Convert.ToInt32(Table_DR["TtitleAlignment"])),
                                                       Convert.ToInt32(Table_DR["TitleBorder"]), "0,0,0,0", out exception, "Black", 0);
                    gridCell.Style.Font = Syncfusion_Functions.GetFont((Table_DR["TitleFonts"]?.ToString() ?? "").ToString().Split(","), out exception);
                    gridCell.Style.TextBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName(Table_DR["TitleColor"].ToString())));
                    gridCell.Value = Table_DR["TableTitle"]?.ToString() ?? "";
                    gridCell.ColumnSpan = Convert.ToInt32(Table_DR["TableCols"]);
                }
                if ((Table_DR["GroupColumn"]?.ToString() ?? "") != string.Empty)
                {
                    // The group caption goes in row iTempControl - 1, which is index 1 when a
                    // title precedes it and index 0 otherwise.
                    header = pdfGrid.Headers[iTempControl - 1];
                    gridCell = header.Cells[0];
                    // Empty group settings fall back to a White background, alignment code 4,
                    // border code 5 and Black text.
                    Syncfusion_Functions.Cell_Settings(gridCell, ((Table_DR["GroupBgColor"] != null && Table_DR["GroupBgColor"].ToString() != string.Empty) ?
                                   Table_DR["GroupBgColor"].ToString() ?? "" : "White"),
                                   this.Itext_Aligment_Syncfusion(
                                   Convert.ToInt32(((Table_DR["GroupAlignment"] != null && Table_DR["GroupAlignment"].ToString() != string.Empty) ? Table_DR["GroupAlignment"]
                                   : 4))),
                                   Convert.ToInt32(((Table_DR["GroupBorder"] != null && Table_DR["GroupBorder"].ToString() != string.Empty) ? Table_DR["GroupBorder"] : 5)), "0,0,0,0", out exception, "Black", 0);
                    gridCell.Style.Font = Syncfusion_Functions.GetFont((Table_DR["GroupFonts"]?.ToString() ?? "").ToString().Split(","), out exception);
                    gridCell.Style.TextBrush =
                    new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName((Table_DR["GroupColor"] != null && Table_DR["GroupColor"].ToString() != string.Empty) ? Table_DR["GroupColor"].ToString() : "Black")));
                    // The caption comes from the first data row. It uses the GroupAlias column's
                    // value when that value is non-empty, and otherwise the GroupColumn value. For
                    // example, if the alias column is blank in row 0, the GroupColumn value is
                    // shown instead.
                    if (Table_DR["GroupAlias"] != null && Table_DR["GroupAlias"].ToString() != string.Empty)
                        gridCell.Value = (Table_Data_DT.Rows[0][Table_DR["GroupAlias"]?.ToString() ?? ""]?.ToString() ?? "") != string.Empty ? Table_Data_DT.Rows[0][Table_DR["GroupAlias"]?.ToString() ?? ""] : Table_Data_DT.Rows[0][Table_DR["GroupColumn"]?.ToString() ?? ""]?.ToString() ?? "";
                    else if (Table_DR["GroupColumn"] != null && Table_DR["GroupColumn"].ToString() != string.Empty)
                        gridCell.Value = Table_Data_DT.Rows[0][Table_DR["GroupColumn"]?.ToString() ?? ""]?.ToString() ?? "";
                    else
                        gridCell.Value = string.Empty;
                    gridCell.ColumnSpan = Convert.ToInt32(Table_DR["TableCols"]);
                }
                // ColLoopIndex and RowLoopIndex are class fields, not locals. They are reset here
                // before the header loop and again before the data loop.
                ColLoopIndex = 0;
                RowLoopIndex = 0;
                for (RowLoopIndex = 0; RowLoopIndex < intRowCount; RowLoopIndex++)
                {
                    header = pdfGrid.Headers[RowLoopIndex + iTempControl];
                    for (ColLoopIndex = 0; ColLoopIndex < Convert.ToInt32(Table_DR["TableCols"]); ColLoopIndex++)
                    {
                        FilterColIndex = -1;
                        // When TagConfigIds is set, every column after the first maps to a layout
                        // column number, taken from the text before '|' in TagConfigIds[col - 1].
                        // An entry of "7|..." for column 1 makes it use layout ColumnNo 7. Column
                        // 0 always uses its own index.
                        if (TagConfigIds != null && TagConfigIds.Length > 0 && ColLoopIndex > 0)
                        {
                            FilterColIndex = Convert.ToInt32(TagConfigIds[ColLoopIndex - 1].Split("|")[0]);
                            // A header cell is only created when a layout cell with that mapped
                            // ColumnNo exists. Otherwise that grid cell is left as the empty
                            // default.
                            if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("ColumnNo=" + FilterColIndex.ToString()).Count() > 0)
                                gridCell = Create_PDF_Cell(pdfGrid, header, RowLoopIndex, ColLoopIndex, RowLoopIndex, Table_DR, out exception, FilterColIndex);
                        }
                        else
                            gridCell = Create_PDF_Cell(pdfGrid, header, RowLoopIndex, ColLoopIndex, RowLoopIndex, Table_DR, out exception, -1);
                    }
                }
                // For a group table, settings are only rebuilt when GroupTableIndex is 0, and
                // later groups reuse the arrays left by that call. With the default of -1, a group
                // table does not rebuild settings at all.
                if (Table_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Group_Table)
                {
                    if (GroupTableIndex == 0)
                        this.Table_Cell_Settings(Table_DR, intSettingClearRow, Table_Data_DR);
                }
                else
                    this.Table_Cell_Settings(Table_DR, intSettingClearRow, Table_Data_DR);
                ColLoopIndex = 0;
                RowLoopIndex = 0;
                if (Table_Data_DT != null && Table_Data_DT.Rows.Count > 0)
                {
                    DataRowCollection DRC = Table_Data_DT.Rows;
                    int temp = Table_Data_DT.Rows.Count;
                    object temp2 = Table_DR["TableCols"];
                    // The per-column error flag arrays are recreated, sized to TableCols, only
                    // when the table id changes. Repeated calls for the same table id, such as
                    // successive groups, keep their flags because the id is stored after the rows
                    // are built.
                    if (IntPrevTableId != Convert.ToInt32(Table_DR["TableId"]))
                    {
                        blnErrorFlag = new bool[Convert.ToInt32(Table_DR["TableCols"])];
                        blnFormatNOErrorFlag = new bool[Convert.ToInt32(Table_DR["TableCols"])];
                        IntPrevTableId = 0;
                    }
                    for (RowLoopIndex = 0; RowLoopIndex < temp; RowLoopIndex++)
                    {
                        header = null;
                        header = pdfGrid.Rows.Add();
                        ColLoopIndex = 0;
                        while (ColLoopIndex < Convert.ToInt32(Table_DR["TableCols"]))
                        {
                            try
                            {
                                // Column widths are applied once, on the first cell of the first
                                // row, from the widths Table_Cell_Settings computed. A column
                                // skipped there keeps a width of 0.
                                if (RowLoopIndex == 0 && ColLoopIndex == 0)
                                    if (Table_Settings_Cell_Width != null)
                                        for (int intWidthCol = 0; intWidthCol < Convert.ToInt32(Table_DR["TableCols"]); intWidthCol++)
                                            pdfGrid.Columns[intWidthCol].Width = Table_Settings_Cell_Width[intWidthCol];

                                // Each body cell is built from the settings row chosen above and
                                // the current data row.
                                gridCell = Create_PDF_Cell_Table(pdfGrid, header, intSettingClearRow, ColLoopIndex, RowLoopIndex, Table_DR, DRC[RowLoopIndex]);
                                // A cell whose value is the "{SUPRESSROW}" marker removes the row
                                // just added, which is always the last grid row. The break then
                                // skips that row's remaining columns.
                                if (gridCell.Value.ToString() == "{SUPRESSROW}")
                                {
                                    pdfGrid.Rows.RemoveAt(pdfGrid.Rows.Count - 1);
                                    break;
                                }
                            }
                            catch (Exception e5)
                            {
                                // A failure in one cell is logged, and the loop moves on to the
                                // next column, so one bad cell does not abort the table.
                                this.Functions.WriteErrorLogFile("Create_Data_Table (For Loop)", e5.Message, ref exception,Error_File_Name, string.Empty, "Report_Generation");
                            }
                            ColLoopIndex++;

                        }
                    }
                    // The table id is stored so that the next call can tell whether the error flag
                    // arrays must be reset.
                    IntPrevTableId = Convert.ToInt32(Table_DR["TableId"]);
                }
                else
                {
                    // With no data rows, one empty body row is added so the grid still has a body
                    // under its headers.
                    pdfGrid.Rows.Add();
                }
            }
            catch (Exception e)
            {
                // A failure outside the per-cell handler stops building, and the partly built grid
                // is still returned below.
                exception = e;
                this.Functions.WriteErrorLogFile("Create_Data_Table", e.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
            }
            if (Table_Data_DT != null) Table_Data_DT.Dispose();
            return pdfGrid;
        }
        /// <summary>
        /// For each column, finds the layout cell by TableId, ColumnNo and RowNo = RowIndex, and
        /// stores in class-level arrays everything the data rows need. That covers the width,
        /// padding, background, alignment and border style, and the visible controls with their
        /// fonts, colors, tag config ids and control types. A cell with one control is styled
        /// directly, while a cell with several gets a nested PdfGrid in Report_Cell_Table.
        /// </summary>
        private void Table_Cell_Settings(DataRow Table_DR, int RowIndex, DataRow Table_Data_DR = null)
        {
            Exception exception = null;
            int ColCount = Convert.ToInt32(Table_DR["TableCols"]);
            // Every settings array is reallocated on each call, so settings from a previous table
            // are replaced. A column that is skipped keeps null or zero entries.
            Table_Settings_PdfGridCellStyle = new object[ColCount];
            Table_Settings_TagConfigId = new object[ColCount];
            Table_Settings_ControlType = new object[ColCount];
            Table_Settings_Cell_Width = new float[ColCount];
            Table_Settings_Cell_DR = new object[ColCount];
            Table_Settings_Control_DRS = new object[ColCount];
            Table_Settings_Control_Tag_DRS = new object[ColCount];
            Table_Settings_AligmentStyle = new PdfGridCellStyle[ColCount];
            Table_Setting_ColumnName = new string[ColCount];
            Report_Cell_Table = new PdfGrid[ColCount];
            DataRow[] Rows = null;
            DataRow[] TableRows = null;
            DataRow DR;
            DataRow Temp_DR = null;
            DataTable Control_Tag_DT = new DataTable();
            string[] strPadding = null;
            int intAlignment = 0;
            int intBorderStyle = 0;
            string strBorderColor = "Black";
            string strFilter = string.Empty;
            string strErrorInfo = "Table Id: -" + Table_DR["TableId"].ToString() + ", SrNo: -" + Table_DR["TableSrNo"].ToString();
            PdfGridCellStyle AligmentStyle = null;
            DataTable FilteredData = new DataTable();
            try
            {
                // The unit filter uses the first level in the chain L5 to L1 that is positive.
                // Rows with a null or '0' UnitId match as defaults. For example, L5 = 0 and L4 =
                // 12 gives "ReportId=R And (UnitId=12 Or (UnitId IS NULL Or UnitId='0' ))". With
                // no positive level, only default rows match.
                strFilter = "ReportId=" + ReportId;
                if (L5Id > 0)
                    strFilter = strFilter + " AND (UnitId=" + L5Id + " Or (UnitId IS NULL Or UnitId='0' ))";
                else if (L5Id == 0 && L4Id > 0)
                    strFilter = strFilter + " And (UnitId=" + L4Id + " Or (UnitId IS NULL Or UnitId='0' ))";
                else if (L4Id == 0 && L3Id > 0)
                    strFilter = strFilter + " And (UnitId=" + L3Id + " Or (UnitId IS NULL Or UnitId='0'))";
                else if (L3Id == 0 && L2Id > 0)
                    strFilter = strFilter + " And (UnitId=" + L2Id + " Or (UnitId IS NULL Or UnitId='0' ))";
                else if (L2Id == 0 && L1Id > 0)
                    strFilter = strFilter + " And (UnitId=" + L1Id + " Or (UnitId IS NULL Or UnitId='0'))";
                else
                    strFilter = strFilter + " And (UnitId IS NULL Or UnitId ='0')";
                for (int ColLoopIndex = 0; ColLoopIndex < ColCount; ColLoopIndex++)
                {
                    // FilteredData starts as an empty copy of the tags table's schema for each
                    // column. It collects copies of the tag rows matched for that column's
                    // controls.
                    FilteredData = new DataTable();
                    FilteredData = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Clone();
                    FilterColIndex = -1;
                    if (TagConfigIds != null && TagConfigIds.Length > 0 && ColLoopIndex > 0)
                        FilterColIndex = Convert.ToInt32(TagConfigIds[ColLoopIndex - 1].Split("|")[0]);
                    // With TagConfigIds set, column 2 looks up ColumnNo from TagConfigIds[1],
                    // while column 0 always uses ColumnNo 0.
                    Table_Settings_Cell_DR[ColLoopIndex] = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId=" + Table_DR["TableId"]?.ToString() + " AND ColumnNo=" + (FilterColIndex != -1 ? FilterColIndex : ColLoopIndex) + " AND RowNo=" + RowIndex).FirstOrDefault();
                    // A missing layout cell is logged, and the column is skipped with width 0 and
                    // no style.
                    if (Table_Settings_Cell_DR[ColLoopIndex] == null)
                    {
                        exception = new Exception("Table_Settings_Cell_DR Isnull" + Environment.NewLine + "TableId:- " + Table_DR["TableId"].ToString() + ", Row No:- " + RowIndex + ",ColNo:- " + ColLoopIndex);
                        this.Functions.WriteErrorLogFile("Table_Cell_Settings", exception.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        continue;
                    }
                    DR = (DataRow)Table_Settings_Cell_DR[ColLoopIndex];
                    // CellWidth is a percentage of fltPageWidth. For example, 25 on a 500-point
                    // width gives 125.
                    Table_Settings_Cell_Width[ColLoopIndex] = fltPageWidth * (float)(Convert.ToSingle(DR["CellWidth"]) * 0.01);
                    try
                    {
                        // Padding is four comma-separated values, and an empty field or a parse
                        // error falls back to all zeros.
                        if ((DR["CellPadding"]?.ToString() ?? "") != string.Empty)
                            strPadding = (DR["CellPadding"]?.ToString() ?? "").ToString().Split(CommaSplit);
                        else
                            strPadding = "0,0,0,0".Split(CommaSplit);

                    }
                    catch (Exception e5)
                    {
                        this.Functions.WriteErrorLogFile("Cell_Style(CellPadding)", strErrorInfo + Environment.NewLine + e5.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        strPadding = "0,0,0,0".Split(CommaSplit);
                    }
                    AligmentStyle = new PdfGridCellStyle();
                    // A first padding value of "0" is replaced by 2, so "0,1,1,1" becomes 2,1,1,1
                    // and the all-zero fallback still leaves that side at 2.
                    AligmentStyle.CellPadding = new PdfPaddings((float)Convert.ToDouble((strPadding[0] == "0") ? "2" : strPadding[0]), (float)Convert.ToDouble(strPadding[1]),
                                     (float)Convert.ToDouble(strPadding[2]), (float)Convert.ToDouble(strPadding[3]));
                    try
                    {
                        if ((DR["CellBgColor"]?.ToString() ?? "") != string.Empty)
                            AligmentStyle.BackgroundBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName(DR["CellBgColor"]?.ToString() ?? "")));
                        else
                            AligmentStyle.BackgroundBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName("White")));
                    }
                    catch (Exception e5)
                    {
                        this.Functions.WriteErrorLogFile("Cell_Style(CellBgColor)", strErrorInfo + Environment.NewLine + e5.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        AligmentStyle.BackgroundBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName("White")));
                    }
                    // Alignment defaults to code 4 and is only replaced when CellAlignment is
                    // numeric. The numeric value is converted through Itext_Aligment_Syncfusion.
                    intAlignment = 4;
                    try
                    {
                        if (DR["CellAlignment"] != null && Functions.Is_Numeric(DR["CellAlignment"]?.ToString() ?? ""))
                            intAlignment = Itext_Aligment_Syncfusion(Convert.ToInt32(DR["CellAlignment"]));
                    }
                    catch (Exception e5)
                    {
                        this.Functions.WriteErrorLogFile("Cell_Style(CellAlignment)", strErrorInfo + Environment.NewLine + e5.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        AligmentStyle.BackgroundBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName("White")));
                    }
                    AligmentStyle = Syncfusion_Functions.Text_Alignment(AligmentStyle, intAlignment);
                    // The border defaults to code 5, and a numeric CellBorder replaces it. The
                    // border color stays Black.
                    intBorderStyle = 5;
                    try
                    {
                        if (DR["CellBorder"] != null && Functions.Is_Numeric(DR["CellBorder"]))
                            intBorderStyle = Convert.ToInt32(DR["CellBorder"]);
                    }
                    catch (Exception e5)
                    {
                        this.Functions.WriteErrorLogFile("Cell_Style(BolderStyle)", strErrorInfo + Environment.NewLine + e5.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                    }
                    Syncfusion_Functions.BolderStyle(AligmentStyle, intBorderStyle, strBorderColor);
                    // The controls in this cell are matched by ReportId and the cell's CellId.
                    // strTemp is a shared field reused for every filter string built here.
                    strTemp = "ReportId=" + ReportId + " AND CellId=" + DR["CellId"].ToString();
                    Table_Settings_Control_DRS[ColLoopIndex] = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls].Select(strTemp);
                    if (Table_Settings_Control_DRS[ColLoopIndex] != null && ((DataRow[])Table_Settings_Control_DRS[ColLoopIndex]).Length > 0)
                    { 
                            Rows = (DataRow[])Table_Settings_Control_DRS[ColLoopIndex];
                        if (Rows != null)
                        {
                            // With several controls, each one whose best-matching tag row has
                            // ControlVisibility "0" is dropped, and a control without any tag row
                            // is kept. The loop runs backwards so that RemoveAt does not shift
                            // rows not yet checked. If filtering throws, the unfiltered rows are
                            // restored.
                            if (Rows.Length > 1)
                            { //Remove Control
                                try
                                {
                                    TableRows = Rows;
                                    DataTable dt;
                                    dt = Rows.CopyToDataTable();
                                    for (int i = dt.Rows.Count - 1; i >= 0; i--)
                                    {
                                        strTemp = strFilter + " AND ControlId = '" + dt.Rows[i]["ControlId"].ToString() + "'";
                                        // Matches are sorted by UnitId and LastOrDefault takes the
                                        // last. A row whose UnitId sorts after the null or '0'
                                        // default rows therefore wins over them.
                                        Temp_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strTemp, "UnitId").LastOrDefault();//Order By
                                        if (Temp_DR != null)
                                        {
                                            if (Temp_DR["ControlVisibility"].ToString() == "0")
                                                dt.Rows.RemoveAt(i);
                                        }
                                    }
                                    dt.AcceptChanges();
                                    Rows = dt.Select();
                                }
                                catch (Exception exTable)
                                {
                                    this.Functions.WriteErrorLogFile("Table_Cell_Settings(Remove Controls)", strErrorInfo + Environment.NewLine + exTable.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                                    Rows = TableRows;
                                }
                            }
                            // New per-control arrays are sized to the remaining control count for
                            // each column. This gives each column's stored references their own
                            // arrays.
                            Cell_PdfGridCellStyle = new PdfGridCellStyle[Rows.Length];
                            Cell_Control_Type = new int[Rows.Length];
                            Cell_TagConfigId = new int[Rows.Length];
                            Cell_Control_Tag_DRS = new DataRow[Rows.Length];
                            // A single control's font and color are also copied into the cell's
                            // own style, so the plain cell text uses them directly.
                            if (Rows.Length == 1)
                            {
                                Cell_TagConfigId[0] = 0;
                                strTemp = strFilter + " AND ControlId = " + Rows[0]["ControlId"]?.ToString();
                                Temp_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strTemp, "UnitId").LastOrDefault();
                                if (Temp_DR != null)
                                {
                                    FilteredData.Rows.Add(Temp_DR.ItemArray);
                                    if ((Temp_DR["TagConfigId"]?.ToString() ?? "") != string.Empty && Functions.Is_Numeric(Temp_DR["TagConfigId"]?.ToString() ?? ""))
                                        Cell_TagConfigId[0] = Convert.ToInt32(Temp_DR["TagConfigId"]);
                                }
                                Cell_PdfGridCellStyle[0] = new PdfGridCellStyle();
                                if (Temp_DR != null && (Temp_DR["ControlFonts"].ToString() ?? "") != string.Empty)
                                    strContentFonts = (Temp_DR["ControlFonts"].ToString() ?? "").Split(CommaSplit);
                                else
                                    strContentFonts = "Arial, 9.75, style=Bold".Split(CommaSplit);
                                Cell_PdfGridCellStyle[0].Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                                AligmentStyle.Font = Cell_PdfGridCellStyle[0].Font;
                                if (Temp_DR != null && (Temp_DR["ControlColor"]?.ToString() ?? "") != string.Empty)
                                    Cell_PdfGridCellStyle[0].TextBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName(Temp_DR["ControlColor"].ToString())));
                                else
                                    Cell_PdfGridCellStyle[0].TextBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName("Black")));
                                AligmentStyle.TextBrush = Cell_PdfGridCellStyle[0].TextBrush;
                                if (Temp_DR != null && !(Temp_DR["TagConfigId"] == DBNull.Value))
                                    Cell_TagConfigId[0] = Convert.ToInt32(Temp_DR["TagConfigId"]);
                                Cell_Control_Type[0] = Convert.ToInt32(Rows[0]["ControlType"]);
                                Table_Settings_PdfGridCellStyle[ColLoopIndex] = Cell_PdfGridCellStyle;
                                Table_Settings_TagConfigId[ColLoopIndex] = Cell_TagConfigId;
                                Table_Settings_ControlType[ColLoopIndex] = Cell_Control_Type;
                                Table_Settings_Control_Tag_DRS[ColLoopIndex] = FilteredData;
                                Table_Settings_AligmentStyle[ColLoopIndex] = AligmentStyle;
                                // The data column name is resolved only when a first data row
                                // exists, and it stays empty otherwise.
                                if (Table_Data_DR != null)
                                    Table_Setting_ColumnName[ColLoopIndex] = Get_Tag_CoumnName(Table_Data_DR, Rows[0], Temp_DR);
                                else
                                    Table_Setting_ColumnName[ColLoopIndex] = string.Empty;
                            }
                            else
                            {
                                // Several controls are laid out in a nested grid inside the cell.
                                // If visibility filtering left zero controls, this branch produces
                                // a nested grid with no columns.
                                Report_Cell_Table[ColLoopIndex] = new PdfGrid();
                                // ControlAlignment "0" stacks the controls as rows in one column
                                // that is the full cell width. Any other value places them side by
                                // side in equal columns. For example, a 120-point cell with three
                                // controls gives three 40-point columns.
                                if (DR["ControlAlignment"].ToString() == "0")
                                {
                                    Report_Cell_Table[ColLoopIndex].Columns.Add(1);
                                    Report_Cell_Table[ColLoopIndex].Columns[0].Width = Table_Settings_Cell_Width[ColLoopIndex];
                                    for (int i = 0; i < Rows.Length; i++)
                                    {
                                        Report_Cell_Table[ColLoopIndex].Rows.Add();
                                        Cell_Control_Type[i] = Convert.ToInt32(Rows[i]["ControlType"]);
                                    }

                                }
                                else
                                {
                                    for (int i = 0; i < Rows.Length; i++)
                                    {
                                        Report_Cell_Table[ColLoopIndex].Columns.Add();
                                        Report_Cell_Table[ColLoopIndex].Columns[i].Width = Table_Settings_Cell_Width[ColLoopIndex] / Rows.Length;
                                        Cell_Control_Type[i] = Convert.ToInt32(Rows[i]["ControlType"]);
                                    }
                                }
                                // Each control gets its own tag config id, font and text color
                                // from its best-matching tag row, with the same defaults as the
                                // single-control case. Each also takes the cell's alignment.
                                for (int i = 0; i < Rows.Length; i++)
                                {
                                    Cell_TagConfigId[i] = 0;
                                    strTemp = strFilter + " AND ControlId = '" + Rows[i]["ControlId"].ToString() + "'";
                                    Temp_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strTemp, "UnitId").LastOrDefault();//Order By
                                    if (Temp_DR != null)
                                    {
                                        FilteredData.Rows.Add(Temp_DR.ItemArray);
                                        if ((Temp_DR["TagConfigId"]?.ToString() ?? "") != string.Empty && Functions.Is_Numeric(Temp_DR["TagConfigId"]?.ToString() ?? ""))
                                            Cell_TagConfigId[i] = Convert.ToInt32(Temp_DR["TagConfigId"]);
                                    }
                                    Cell_PdfGridCellStyle[i] = new PdfGridCellStyle();
                                    if (Temp_DR != null && (Temp_DR["ControlFonts"].ToString() ?? "") != string.Empty)
                                        strContentFonts = (Temp_DR["ControlFonts"].ToString() ?? "").Split(CommaSplit);
                                    else
                                        strContentFonts = "Arial, 9.75, style=Bold".Split(CommaSplit);
                                    Cell_PdfGridCellStyle[i].Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                                    if (Temp_DR != null && (Temp_DR["ControlColor"]?.ToString() ?? "") != string.Empty)
                                        Cell_PdfGridCellStyle[i].TextBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName(Temp_DR["ControlColor"].ToString())));
                                    else
                                        Cell_PdfGridCellStyle[i].TextBrush = new PdfSolidBrush(new PdfColor(Syncfusion.Drawing.Color.FromName("Black")));
                                    Syncfusion_Functions.Text_Alignment(Cell_PdfGridCellStyle[i], intAlignment);

                                }
                                Table_Settings_PdfGridCellStyle[ColLoopIndex] = Cell_PdfGridCellStyle;
                                Table_Settings_TagConfigId[ColLoopIndex] = Cell_TagConfigId;
                                Table_Settings_ControlType[ColLoopIndex] = Cell_Control_Type;
                                Table_Settings_Control_Tag_DRS[ColLoopIndex] = FilteredData;
                                Table_Settings_AligmentStyle[ColLoopIndex] = AligmentStyle;
                                // A multi-control cell has no single data column, so its column
                                // name is left empty.
                                Table_Setting_ColumnName[ColLoopIndex] = string.Empty;
                            }

                        }
                    }
                }
            }
            catch (Exception e5)
            {
                // A failure here stops the remaining columns, leaving the settings arrays only
                // partly filled for Create_PDF_Cell_Table to read.
                this.Functions.WriteErrorLogFile("Table_Cell_Settings", strErrorInfo + Environment.NewLine + e5.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
            }
        }



        #endregion

    }
}
