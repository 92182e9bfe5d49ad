/*
 * Lays out configured report sections into a Syncfusion PDF. Data_Section reads one section's
 * table definitions from Report_DS in TableSrNo order and builds each as a PdfGrid according to
 * its TableType. It draws them one below another, chaining each draw from the shared
 * pdfLayoutResult field and adding pages to the given section when PageBreakAfter asks for it.
 * Create_Header_Footer nests a section's standard tables in a one-column grid and attaches it as
 * the document's top or bottom page template, while Create_Report_Header_Footer returns a grid
 * instead. Create_Std_Table reads per-cell rows from Reports_Tables_Cells, so rewriting those rows
 * changes what it draws.
 */
using LiveChartsCore;
using LiveChartsCore.SkiaSharpView;
using LiveChartsCore.SkiaSharpView.Painting;
using Newtonsoft.Json;
using SkiaSharp;
using System;
using System.Collections.Generic;
using System.Data;
using Syncfusion.Drawing;
using System.Linq;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Grid;
using Syncfusion.Pdf.Graphics;

namespace DalviTor;
public partial class Report_Generation
{
    #region PDF Report Generation
    /// <summary>
    /// Draws every table configured for ReportSection onto the current page, continuing below the
    /// last drawn grid. When pdfLayoutResult is null the first draw uses pdfPage, so pdfPage must
    /// already hold a page. Each helper call overwrites exception, so after return it reflects the
    /// last helper call or the outer catch.
    /// </summary>
    private void Data_Section(string ReportSection, PdfSection pdfSection, out Exception exception)
    {
        exception = null;
        PdfGrid pdfTableElement = null;
        // Holds the CustomFunction_Parameter of the last MERGETABLE table. Item [1] of this
        // comma-separated value is the partner TableId and item [2] is the link column name. It
        // stays set for every later table in the loop.
        string strPreviousTableId = string.Empty;
        string strColName = string.Empty;
        string strColValue = string.Empty;
        int intGrpCnt = 0;
        DataTable DT_Temp = new(), Procedure_DT = new(), GrpTable_DT = new(), Temp_DT = new();
        List<DataTable> Procedure_DT_Lst = new();

        try
        {
            // ReportSection is placed inside quotes in the filter text. Sorting by TableSrNo fixes
            // the order in which tables are drawn.
            strTemp = "ReportId=" + ReportId + " AND ReportSection='" + ReportSection + "'";
            DataRow[] Table_Rows = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables].Select(strTemp, "TableSrNo");

            if (Table_Rows == null)
            {
                Functions.WriteErrorLogFile("Data_Section_Tables (" + ReportSection + ")", "Table Configured Null value", ref exception, Error_File_Name, string.Empty, "Report_Generation"); ; return;
            }
            else if (Table_Rows.Length == 0)
            {
                // An empty section is logged and leaves the page and pdfLayoutResult unchanged.
                Functions.WriteErrorLogFile("Data_Section_Tables (" + ReportSection + ")", "No Tables Configured", ref exception, Error_File_Name, string.Empty, "Report_Generation");
                return;
            }
            foreach (DataRow Reports_Tables_DR in Table_Rows)
            {
                // Skips the partner table of an earlier MERGETABLE, because its rows were already
                // drawn interleaved with that table. For example, if item [1] of the parameter is
                // 12, the row with TableId 12 is skipped.
                if (strPreviousTableId != string.Empty && Convert.ToInt64(Reports_Tables_DR["TableId"]) == Convert.ToInt64(strPreviousTableId.Split(",".ToCharArray())[1])) { continue; }

                // Audit Log
                clsCustomizeFunction objFun = new(); objFun.strCustomFuncName = "UserActivity"; objFun.strCustomFuncParameter = ClsDeclaration.AuditSourceId.ToString(); objFun.ErrorFileName = Error_File_Name;
                // The audit call runs once per table. If it reports an exception, the error is
                // only logged and the table is still built.
                objFun.CustomizeAudit(null, string.Empty, ref exception);
                if (exception != null) Functions.WriteErrorLogFile("Data_Section_Tables (" + ReportSection + ")", "TableId:" + Reports_Tables_DR["TableId"].ToString() + Environment.NewLine + Environment.NewLine + exception.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");

                // Filter Tag Parameters
                try
                {
                    // Tag filtering applies only to the DS section and only when the Seltag
                    // parameter is non-empty. That parameter is JSON for a DataTable with a string
                    // VALUEID column. TagConfigIds is a class field that is reassigned for each
                    // table. If the array is empty, indexing [0] throws and the catch below logs
                    // it.
                    if (Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.Seltag.ToString()) != string.Empty && ReportSection == "DS")
                    {
                        Temp_DT = JsonConvert.DeserializeObject<DataTable>(Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.Seltag.ToString()));
                        TagConfigIds = Temp_DT.AsEnumerable().Select(r => r.Field<string>("VALUEID")).ToArray();
                        if (TagConfigIds[0].ToString().Contains("|")) { ReportTag_Parameter_Filter(TagConfigIds, Reports_Tables_DR, out exception); }
                    }
                }
                catch (Exception ex)
                {
                    Functions.WriteErrorLogFile("Filter_ReportTag_Parameters", "TableId:" + Reports_Tables_DR["TableId"].ToString() + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                }
                // Cleared so that a TableType matching no branch does not redraw the previous
                // table's grid in the shared draw step further down.
                pdfTableElement = null;

                try
                {

                    if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Std_Table)
                    {
                        // Create Standard Table
                        pdfTableElement = Create_Std_Table(Reports_Tables_DR, ReportSection, out exception);
                    }
                    else if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Data_Table)
                    {
                        // Create Data Table
                        pdfTableElement = Create_Data_Table(Reports_Tables_DR, ReportSection, out exception, null, -1);
                    }
                    else if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Split_TablePT)
                    {
                        // Data Tables Lists
                        Procedure_DT_Lst = new();
                        Procedure_DT = Table_Data(Reports_Tables_DR);
                        if (Procedure_DT != null && Procedure_DT.Rows.Count > 0)
                        {
                            try
                            {
                                // Rows are ordered by LogDateTime before being cut into chunks. A
                                // missing LogDateTime column throws, and the catch falls back to
                                // intGrpCnt 2.
                                Procedure_DT.DefaultView.Sort = "LogDateTime";
                                Procedure_DT = Procedure_DT.DefaultView.ToTable(); Procedure_DT.AcceptChanges();

                                // Cuts the sorted rows into chunks of SplitColRowsCount rows using
                                // index / count. For example, 25 rows with a count of 10 give keys
                                // 0, 1 and 2, so the chunks hold 10, 10 and 5 rows.
                                Procedure_DT_Lst =
                                (
                                    from row in Procedure_DT.AsEnumerable()
                                    .Select((row, index) => new { row, index })
                                    group row by row.index / (long)Reports_Tables_DR["SplitColRowsCount"] into g
                                    select g.Select(x => x.row).CopyToDataTable()
                                ).ToList();

                                // With no chunks, Procedure_DT_Lst stays empty and GrpTable_DT
                                // stays null. The fallback of 2 then runs the segment loop twice
                                // with no group data.
                                intGrpCnt = Procedure_DT_Lst.Count > 0 ? Procedure_DT_Lst.Count : 2;
                            }
                            catch { intGrpCnt = 2; }
                        }
                        else
                            intGrpCnt = 2;

                        // Snapshot of all cell definitions, taken before the live cells table is
                        // rewritten below. Every segment is cut from this copy. CopyToDataTable
                        // throws on an empty selection, so a table with no cells ends in the
                        // per-table catch.
                        DT_Temp = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Copy();
                        Temp_DT = DT_Temp.Select("TableId=" + Reports_Tables_DR["TableId"]).CopyToDataTable();
                        // Keeps the first cell of each run of equal RowType values, and the next
                        // line keeps only the D runs. For RowTypes H,H,D,D,H,D this yields the
                        // cells at positions 2 and 5, which mark two data blocks.
                        List<DataRow> Row_Lst = (from item in Temp_DT.AsEnumerable().Select((row, index) => new { Row = row, Index = index }) where item.Index == 0 || !item.Row.Field<string>("RowType").Equals(Temp_DT.Rows[item.Index - 1].Field<string>("RowType")) select item.Row).ToList();
                        List<DataRow> Data_Rows = (from DataRow row in Row_Lst where row.Field<string>("RowType") == "D" select row).ToList();

                        // Each chunk draws every data block once, so the blocks repeat per chunk
                        // with that chunk's rows.
                        for (int ii = 0; ii < ((intGrpCnt <= 0) ? 1 : intGrpCnt); ii++)
                        {
                            GrpTable_DT = null;
                            if (Procedure_DT_Lst.Count > 0) GrpTable_DT = Procedure_DT_Lst[ii].Copy();

                            for (int k = 0; k < Data_Rows.Count; k++)
                            {
                                // Data_Rows
                                Temp_DT = null;
                                // Removes this table's cells from the live table so that only the
                                // current segment is present while the grid is built. After the
                                // loops, the live table holds only the last imported segment for
                                // this TableId.
                                Array.ForEach(Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId=" + Reports_Tables_DR["TableId"]), r => r.Delete());
                                Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].AcceptChanges();
                                // The first segment takes every cell up to the first data block's
                                // RowNo. Each later segment takes the rows after the previous
                                // block up to its own block.
                                if (k == 0) Temp_DT = DT_Temp.Select("TableId=" + Reports_Tables_DR["TableId"] + " AND RowNo<=" + Data_Rows[k]["RowNo"]).CopyToDataTable();
                                else Temp_DT = DT_Temp.Select("TableId=" + Reports_Tables_DR["TableId"] + " AND RowNo>" + Data_Rows[k - 1]["RowNo"] + " AND RowNo<=" + Data_Rows[k]["RowNo"]).CopyToDataTable();
                                if (Temp_DT != null && Temp_DT.Rows.Count > 0)
                                {
                                    if (k > 0)
                                    {
                                        // For later segments, header cells become row 0 and data
                                        // cells row 1, so the segment reads as a header row
                                        // followed by a data row. The first segment keeps its
                                        // configured row numbers.
                                        Temp_DT.AsEnumerable().Where(x => x.Field<string>("RowType") == "H").ToList().ForEach(row => { row["RowNo"] = 0; });
                                        Temp_DT.AsEnumerable().Where(x => x.Field<string>("RowType") == "D").ToList().ForEach(row => { row["RowNo"] = 1; });
                                        Temp_DT.AcceptChanges();
                                    }


                                    foreach (DataRow dr in Temp_DT.Rows) { Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].ImportRow(dr); }
                                    Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].AcceptChanges();

                                    // Create Pdf Table
                                    pdfTableElement = Create_Data_Table(Reports_Tables_DR, ReportSection, out exception, GrpTable_DT, -1);
                                    // The first table on a page starts at y 5. Later tables
                                    // continue on the page where the previous grid ended, 20
                                    // points below its bottom.
                                    if (pdfLayoutResult == null)
                                        pdfLayoutResult = pdfTableElement.Draw(pdfPage, new PointF(0, 5), pdfGridLayoutFormat);
                                    else
                                        pdfLayoutResult = pdfTableElement.Draw(pdfLayoutResult.Page, new PointF(0, pdfLayoutResult.Bounds.Bottom + 20), pdfGridLayoutFormat);

                                    // A page break is added between data blocks but not after the
                                    // last one. The next chunk therefore continues on the same
                                    // page.
                                    if (Reports_Tables_DR["PageBreakAfter"].ToString() == "1" && k < Data_Rows.Count - 1)
                                    {
                                        pdfPage = pdfSection.Pages.Add();
                                        pdfLayoutResult = null;
                                    }
                                }
                            }
                        }
                        // Cleared because this branch has already drawn its grids, so the shared
                        // draw step below must skip it.
                        pdfTableElement = null;
                    }
                    else if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Group_Table)
                    {
                        if (Reports_Tables_DR["CustomFunction"].ToString().ToUpper() == "MERGETABLE")
                        {
                            // A MERGETABLE alternates this table's rows with the partner table's
                            // rows, one pair per distinct partner group value. An empty parameter
                            // falls through to drawing a single ungrouped table.
                            strPreviousTableId = Reports_Tables_DR["CustomFunction_Parameter"].ToString();
                            if (strPreviousTableId != string.Empty)
                            {
                                DT_Temp = Table_Data(Reports_Tables_DR);
                                // The partner is looked up only among this section's table rows.
                                DataRow GrpTable_DR = Table_Rows.CopyToDataTable().Select("TableId=" + strPreviousTableId.Split(",".ToCharArray())[1]).FirstOrDefault();
                                if (GrpTable_DR != null) Procedure_DT = Table_Data(GrpTable_DR);
                                if (DT_Temp != null && Procedure_DT != null && DT_Temp.Rows.Count > 0 && Procedure_DT.Rows.Count > 0)
                                {
                                    // Distinct values of the partner's GroupColumn. For partner
                                    // data with group values 1, 1 and 2, the loop runs twice.
                                    GrpTable_DT = Procedure_DT.DefaultView.ToTable(true, new String[] { GrpTable_DR["GroupColumn"].ToString() });
                                    strColName = GrpTable_DR["GroupColumn"].ToString();
                                    if (GrpTable_DT != null && GrpTable_DT.Rows.Count > 0)
                                    {
                                        for (int ii = 0; ii < GrpTable_DT.Rows.Count; ii++)
                                        {
                                            pdfTableElement = null;
                                            if (Temp_DT != null && Temp_DT.Rows.Count > 0) Temp_DT.Rows.Clear();
                                            // Takes the link-column value from the first partner
                                            // row of the current group. Field<Int32> requires
                                            // GroupColumn to be an Int32 column. The group value
                                            // comes from the same data, so a matching row exists.
                                            strColValue = Procedure_DT.AsEnumerable().Where(r => Convert.ToInt32(r.Field<Int32>(GrpTable_DR["GroupColumn"].ToString())) == Convert.ToInt32(GrpTable_DT.Rows[ii][strColName])).FirstOrDefault()[strPreviousTableId.Split(",".ToCharArray())[2].ToString().ToUpper()].ToString();
                                            // The link column name is item [2] of the parameter,
                                            // upper-cased. The value is compared as quoted text.
                                            DataRow[] Link_Rows = DT_Temp.Select(strPreviousTableId.Split(",".ToCharArray())[2].ToString().ToUpper() + "='" + strColValue + "'");
                                            Temp_DT = Link_Rows.Length > 0 ? Link_Rows.CopyToDataTable() : DT_Temp.Clone();
                                            if (Temp_DT != null && Temp_DT.Rows.Count > 0)
                                            {
                                                // Create Pdf Table 
                                                pdfTableElement = Create_Group_Data_Table(Reports_Tables_DR, ReportSection, out exception, Temp_DT);
                                                // This table's linked rows are drawn first, 25
                                                // points below the previous grid, with a page break
                                                // if this table's PageBreakAfter is 1.
                                                if (pdfTableElement != null)
                                                {
                                                    if (pdfLayoutResult == null)
                                                        pdfLayoutResult = pdfTableElement.Draw(pdfPage, new PointF(0, 5), pdfGridLayoutFormat);
                                                    else
                                                        pdfLayoutResult = pdfTableElement.Draw(pdfLayoutResult.Page, new PointF(0, pdfLayoutResult.Bounds.Bottom + 25), pdfGridLayoutFormat);

                                                    if (Reports_Tables_DR["PageBreakAfter"].ToString() == "1")
                                                    {
                                                        pdfPage = pdfSection.Pages.Add();
                                                        pdfLayoutResult = null;
                                                    }
                                                }
                                            }

                                            pdfTableElement = null;
                                            if (Temp_DT != null && Temp_DT.Rows.Count > 0) Temp_DT.Rows.Clear();
                                            // Then the partner's rows for the same group are
                                            // selected. The group value is also compared as quoted
                                            // text here.
                                            Temp_DT = Procedure_DT.Select(GrpTable_DR["GroupColumn"]?.ToString() + "='" + GrpTable_DT.Rows[ii][strColName]?.ToString() + "'").CopyToDataTable();
                                            if (Temp_DT != null && Temp_DT.Rows.Count > 0)
                                            {
                                                // Create Pdf Table 
                                                pdfTableElement = Create_Group_Data_Table(GrpTable_DR, ReportSection, out exception, Temp_DT); ;
                                                if (pdfTableElement != null)
                                                {
                                                    // The partner grid uses this table's SpacingBefore
                                                    // for its gap but the partner's own PageBreakAfter.
                                                    if (pdfLayoutResult == null)
                                                        pdfLayoutResult = pdfTableElement.Draw(pdfPage, new PointF(0, Convert.ToInt32(Reports_Tables_DR["SpacingBefore"])), pdfGridLayoutFormat);
                                                    else
                                                        pdfLayoutResult = pdfTableElement.Draw(pdfLayoutResult.Page, new PointF(0, pdfLayoutResult.Bounds.Bottom + Convert.ToInt32(Reports_Tables_DR["SpacingBefore"])), pdfGridLayoutFormat);

                                                    if (GrpTable_DR["PageBreakAfter"].ToString() == "1")
                                                    {
                                                        pdfPage = pdfSection.Pages.Add();
                                                        pdfLayoutResult = null;
                                                    }
                                                    pdfTableElement = null;
                                                }
                                            }
                                        }
                                    }
                                    else
                                        pdfTableElement = Create_Group_Data_Table(Reports_Tables_DR, ReportSection, out exception, null);
                                }
                                else
                                    pdfTableElement = Create_Group_Data_Table(Reports_Tables_DR, ReportSection, out exception, null);
                            }

                        }
                        else
                            pdfTableElement = Create_Group_Data_Table(Reports_Tables_DR, ReportSection, out exception, null);
                    }

                    // Shared draw step for single-grid results. On a fresh page SpacingBefore is
                    // the y offset; otherwise it is the gap below the previous grid.
                    if (pdfTableElement != null)
                    {
                        if (pdfLayoutResult == null)
                            pdfLayoutResult = pdfTableElement.Draw(pdfPage, new PointF(0, Convert.ToInt32(Reports_Tables_DR["SpacingBefore"])), pdfGridLayoutFormat);
                        else
                            pdfLayoutResult = pdfTableElement.Draw(pdfLayoutResult.Page, new PointF(0, pdfLayoutResult.Bounds.Bottom + Convert.ToInt32(Reports_Tables_DR["SpacingBefore"])), pdfGridLayoutFormat);

                        if (Reports_Tables_DR["PageBreakAfter"].ToString() == "1")
                        {
                            pdfPage = pdfSection.Pages.Add();
                            pdfLayoutResult = null;
                        }
                    }
                }
                catch (Exception ex)
                {
                    // A failure in one table is logged and the loop moves on to the next table.
                    // The PDF keeps whatever was already drawn.
                    Functions.WriteErrorLogFile("Data_Section_Tables (" + ReportSection + ")", "TableId:" + Reports_Tables_DR["TableId"].ToString() + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
            Functions.WriteErrorLogFile("Data_Section_Tables (" + ReportSection + ")", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
        }

        // Disposes the working tables that are still assigned, whether the loop succeeded or
        // failed.
        if (DT_Temp != null) DT_Temp.Dispose();
        if (Procedure_DT != null) Procedure_DT.Dispose();
        if (GrpTable_DT != null) GrpTable_DT.Dispose();
        if (Temp_DT != null) Temp_DT.Dispose();
    }
    /// <summary>
    /// Builds the page header (PH) or footer (PF) template from the section's standard tables. It
    /// resets pdfLayoutResult, so the next body draw starts again at the top of pdfPage.
    /// </summary>
    private void Create_Header_Footer(string ReportSection, float SectionHeight, out Exception exception)
    {
        exception = null;
        PdfGrid HeaderFooter_PdfGrid = null;
        // Create Page Header Content
        pdfLayoutResult = null;
        // The template area starts at (5, 5), is fltPageWidth wide, and is SectionHeight high.
        RectangleF rectangleF = new(5, 5, fltPageWidth, SectionHeight);
        PdfPageTemplateElement HeaderFooter_TemplateElement = new(rectangleF);

        try
        {
            DataRow[] HeaderFooter_TableRows = null;
            PdfGrid pdfGrid = new();
            if (Report_DS != null) HeaderFooter_TableRows = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables].Select("ReportId=" + ReportId + " AND ReportSection='" + ReportSection + "'", "TableSrNo");

            if (HeaderFooter_TableRows != null && HeaderFooter_TableRows.Length > 0)
            {
                // The outer grid has a single column as wide as the page, and each configured
                // table becomes one of its rows.
                pdfGrid.Columns.Add(1);
                pdfGrid.Columns[0].Width = fltPageWidth;
                PdfBorders borderLayout = new();
                PdfGridCellStyle cellStyle = new();
                foreach (DataRow dr in HeaderFooter_TableRows)
                {
                    try
                    {
                        pdfGrid.Rows.Add();
                        // The same border and style objects are reused for every row, so all rows
                        // share transparent borders.
                        borderLayout.All = PdfPens.Transparent;
                        cellStyle.Borders = borderLayout;
                        pdfGrid.Rows[pdfGrid.Rows.Count - 1].Cells[0].Style = cellStyle;

                        HeaderFooter_PdfGrid = Create_Std_Table(dr, ReportSection, out exception);
                        // The nested Create_Std_Table grid becomes the cell's value and is drawn
                        // inside the outer row. If building it throws, the row stays empty and the
                        // loop continues.
                        pdfGrid.Rows[pdfGrid.Rows.Count - 1].Cells[0].Value = HeaderFooter_PdfGrid;
                    }
                    catch (Exception ex)
                    {
                        Functions.WriteErrorLogFile("Create_Header_Footer(For Loop)", "Table Id:" + dr["TableId"].ToString() + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                    }
                }
                // Drawing happens only when at least one table exists. The result is attached as
                // the top template for PH and the bottom template for PF; other section codes are
                // drawn but not attached.
                pdfGrid.Draw(HeaderFooter_TemplateElement.Graphics, PointF.Empty);
                if (ReportSection == "PH" && pdfDocument != null) pdfDocument.Template.Top = HeaderFooter_TemplateElement;
                else if (ReportSection == "PF" && pdfDocument != null) pdfDocument.Template.Bottom = HeaderFooter_TemplateElement;
            }
        }
        catch (Exception ex)
        {
            exception = ex;
            Functions.WriteErrorLogFile("Create_Header_Footer", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
        }
    }
    /// <summary>
    /// Builds the standard tables for ReportSection and returns a grid rather than attaching a
    /// template. It returns null when no tables are configured, and it also resets pdfLayoutResult.
    /// </summary>
    private PdfGrid Create_Report_Header_Footer(string ReportSection, float SectionHeight, out Exception exception)
    {
        exception = null;
        PdfGrid HeaderFooter_PdfGrid = null;
        // Create Page Header Content
        pdfLayoutResult = null;

        try
        {
            DataRow[] HeaderFooter_TableRows = null;
            if (Report_DS != null) HeaderFooter_TableRows = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables].Select("ReportId=" + ReportId + " AND ReportSection='" + ReportSection + "'", "TableSrNo");

            if (HeaderFooter_TableRows != null && HeaderFooter_TableRows.Length > 0)
            {
                foreach (DataRow dr in HeaderFooter_TableRows)
                {
                    try
                    {
                        // Each iteration overwrites the result, so the returned grid is from the
                        // last table that built without throwing.
                        HeaderFooter_PdfGrid = Create_Std_Table(dr, ReportSection, out exception);
                    }
                    catch (Exception ex)
                    {
                        Functions.WriteErrorLogFile("Create_Header_Footer(For Loop)", "Table Id:" + dr["TableId"].ToString() + Environment.NewLine + ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                    }
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
            Functions.WriteErrorLogFile("Create_Header_Footer", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
        }
        return HeaderFooter_PdfGrid;
    }
    /// <summary>
    /// Builds a TableRows by TableCols grid whose cells are filled by Create_PDF_Cell from the live
    /// Reports_Tables_Cells rows. Each row is as tall as its tallest configured cell.
    /// </summary>
    private PdfGrid Create_Std_Table(DataRow Table_DR, string ReportSection, out Exception exception)
    {
        exception = null;
        PdfGrid pdfTableElement = new();
        DataRow TC_DR = null;
        PdfGridRow PdfTableRow;
        PdfBorders borderLayout = new();
        PdfGridCellStyle cellStyle = new();
        PdfGridCell PdfTableCell = new();
        PdfGridCell PdfTempTableCell = new();
        string strCellValue = string.Empty;
        PdfGrid pdfGridElemenTemp = new();

        try
        {
            // Create Table
            pdfTableElement.Columns.Add(Convert.ToInt32(Table_DR["TableCols"]));
            for (int i = 0; i < Convert.ToInt32(Table_DR["TableRows"]); i++)
            {
                PdfTableRow = pdfTableElement.Rows.Add();
                for (int j = 0; j < Convert.ToInt32(Table_DR["TableCols"]); j++)
                {
                    // Each grid position needs exactly one matching cell row, found by TableId,
                    // ColumnNo and RowNo. If several match, only the first is used.
                    TC_DR = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells].Select("TableId=" + Table_DR["TableId"] + " AND ColumnNo=" + j + " AND RowNo=" + i).FirstOrDefault();
                    if (TC_DR == null)
                    {
                        // A missing cell stops the build and returns the grid as built so far,
                        // with earlier rows complete and the current row partly filled.
                        exception = new Exception("Table_Cell_DR Isnull" + Environment.NewLine + "TableId:- " + Table_DR["TableId"].ToString() + ", Row No:- " + i + ",ColNo:- " + j);
                        Functions.WriteErrorLogFile("Create_Std_Table", exception.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                        return pdfTableElement;
                    }
                    else
                    {
                        // Create Pdf Cell
                        PdfTableCell = Create_PDF_Cell(pdfTableElement, PdfTableRow, i, j, 0, Table_DR, out exception);
                        // Only positive CellHeight values can raise the row height, and a row
                        // never shrinks. For cell heights 12, 0 and 18 the row ends at least 18
                        // high.
                        PDF_Cell_Height = Convert.ToInt32(TC_DR["CellHeight"]);
                        if (PDF_Cell_Height > 0 && PdfTableRow.Height < PDF_Cell_Height) PdfTableRow.Height = PDF_Cell_Height;
                    }
                }
            }
        }
        catch (Exception ex)
        {
            exception = ex;
            Functions.WriteErrorLogFile("Create_Std_Table", ex.Message, ref exception, Error_File_Name, string.Empty, "Report_Generation");
        }

        return pdfTableElement;
    }
    #endregion
}
