/*
 * Builds grouped PDF report tables and single PDF grid cells for Report_Generation.
 * Create_Group_Data_Table splits a table's rows by the distinct values of its group column and can
 * thin each group's rows to a logging interval. It hands each group to Create_Data_Table, draws
 * every group grid except the last onto the page below the previous one, and returns the last grid
 * for the caller to place. Create_PDF_Cell_Table fills one cell from per-column settings arrays
 * held on the class, evaluating each control's value and its font, colour and text condition
 * formulas. Both methods work through shared class fields such as strTemp, pdfLayoutResult and the
 * PDF_Cell_ fields, so values there carry from one call to the next.
 */
#region Namespace
using Newtonsoft.Json;
using Syncfusion.Drawing;
using Syncfusion.Pdf;
using Syncfusion.Pdf.Graphics;
using Syncfusion.Pdf.Grid;
using System;
using System.Data;
using System.Linq;
using Color = Syncfusion.Drawing.Color;
using Point = Syncfusion.Drawing.PointF;
using PdfColor = Syncfusion.Pdf.Graphics.PdfColor;
#endregion

namespace DalviTor;
public partial class Report_Generation
{
    #region PDF Setting, Table Layout and Column Headers related Variables

    #region Create Data Table
    /// <summary>
    /// Returns the grid built for the last group, or an empty PdfGrid when the data is null, has no
    /// rows, or lacks the group column or a non-empty group alias column. The out exception is
    /// passed by ref to each error-log call, so it reflects whatever the logging left there, not
    /// only a failure of this method.
    /// </summary>
    private PdfGrid Create_Group_Data_Table(DataRow Table_DR, string ReportSection, out Exception exception, DataTable DT_Custom = null)
    {
        exception = null;
        // Prefix used in every log message so failures can be traced back to the table definition
        // row.
        string strTableId = "Table Id: -" + Table_DR["TableId"].ToString() + ", SrNo: -" + Table_DR["TableSrNo"].ToString();
        PdfGrid pdfGridReturn = new PdfGrid();
        DataTable dtTableData = new DataTable();
        DataTable dtGroupColumn = new DataTable();
        DataTable dt = new DataTable();
        DataTable dtLogInt = new DataTable();
        int cp = 0;
        // These hold the second and millisecond parts of the last kept row and the candidate row
        // inside the interval-thinning aggregate.
        int MiSec_a = 0;
        int MiSec_x = 0;
        int Sec_a = 0;
        int Sec_x = 0;

        try
        {

            // A supplied custom table is copied, so disposing dtTableData at the end does not
            // touch the caller's table.
            if (DT_Custom != null) dtTableData = DT_Custom.Copy();
            else dtTableData = Table_Data(Table_DR);
            if (dtTableData == null)
            {
                Functions.WriteErrorLogFile("Create_Group_Data_Table", strTableId + Environment.NewLine + "Group Table Data Null", ref exception, Error_File_Name);
                return pdfGridReturn;
            }
            if (dtTableData.Rows.Count == 0)
            {
                Functions.WriteErrorLogFile("Create_Group_Data_Table", strTableId + Environment.NewLine + "Group Table No Data Rows ", ref exception, Error_File_Name);
                return pdfGridReturn;
            }
            if (!dtTableData.Columns.Contains((Table_DR["GroupColumn"]?.ToString() ?? "").ToString()))
            {
                Functions.WriteErrorLogFile("Create_Group_Data_Table", strTableId + Environment.NewLine + "Group Column " + Table_DR["GroupColumn"]?.ToString() + " does not exist", ref exception, Error_File_Name);
                return pdfGridReturn;
            }
            if ((Table_DR["GroupAlias"]?.ToString() ?? "") != string.Empty && !dtTableData.Columns.Contains((Table_DR["GroupAlias"]?.ToString() ?? "").ToString()))
            {
                Functions.WriteErrorLogFile("Create_Group_Data_Table", strTableId + Environment.NewLine + "Group Column Alias " + Table_DR["GroupAlias"]?.ToString() + " does not exist", ref exception, Error_File_Name);
                return pdfGridReturn;
            }

            // ToTable(true, column) keeps one row per distinct group value; each of these rows
            // drives one pass of the loop below.
            dtGroupColumn = dtTableData.DefaultView.ToTable(true, Table_DR["GroupColumn"].ToString() ?? "");

            if (dtGroupColumn != null && dtGroupColumn.Rows.Count > 0)
            {
                for (int j = 0; j < dtGroupColumn.Rows.Count; j++)
                {
                    // Each group has its own try, so one failing group is logged and the loop
                    // moves on to the next group.
                    try
                    {
                        if (dt != null && dt.Rows.Count > 0) dt.Rows.Clear();
                        // Single quotes in the group value are doubled so the value stays a valid
                        // string literal in the Select filter, e.g. O'Brien becomes 'O''Brien'.
                        dt = dtTableData.Select(Table_DR["GroupColumn"]?.ToString() + "='" + (dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""]?.ToString() ?? "").Replace("'", "''") + "'").CopyToDataTable();

                        try
                        {
                            // LogInterval_M holds a JSON table of per-group intervals keyed by
                            // ValueId; rbtLINTM chooses the unit. An empty LogInterval_M skips
                            // thinning and keeps every row of the group.
                            strTemp = Report_Filter_Params_Value("LogInterval_M");
                            strTemp1 = Report_Filter_Params_Value("rbtLINTM");
                            if (strTemp != string.Empty)
                            {
                                // "Mins" selects minute mode; any other value, including empty,
                                // selects second mode.
                                strTemp1 = strTemp1 == "Mins" ? "mm" : "ss";
                                dtLogInt = (DataTable)JsonConvert.DeserializeObject(strTemp, typeof(DataTable));
                                if (dtLogInt != null && dtLogInt.Rows.Count > 0)
                                {
                                    // Looks up this group's interval row by ValueId, with quotes
                                    // escaped the same way as the group filter.
                                    DataRow Temp_DR = dtLogInt.Select("ValueId='" + (dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""]?.ToString() ?? "").Replace("'", "''") + "'").FirstOrDefault();
                                    if (Temp_DR != null)
                                    {
                                        // Thinning only happens when the group rows carry a
                                        // LogDateTime column; otherwise dt keeps all of the
                                        // group's rows.
                                        if (dt.Columns.Contains("LogDateTime"))
                                        {
                                            // dtLogInt now keeps the full, unthinned group rows so
                                            // the first and last readings can be restored after
                                            // thinning.
                                            dtLogInt = dt;
                                            var list = dt.Select().ToList();
                                            // The aggregate starts with the first row and adds a
                                            // row only when its time is at least LogInt units
                                            // after the last kept row. Example in minute mode with
                                            // LogInt 5: rows at 10:00:30, 10:03:10, 10:05:59 and
                                            // 10:11:00 truncate to 10:00, 10:03, 10:05 and 10:11.
                                            // 10:03 is skipped (3 < 5), 10:05 is kept (5), and
                                            // 10:11 is kept (6).
                                            var ind = list.Skip(1).Aggregate(list.Take(1).ToList(), (a, x) =>
                                            {
                                                MiSec_a = a.Last().Field<DateTime>("LogDateTime").Millisecond;
                                                MiSec_x = x.Field<DateTime>("LogDateTime").Millisecond;

                                                Sec_a = a.Last().Field<DateTime>("LogDateTime").Second;
                                                Sec_x = x.Field<DateTime>("LogDateTime").Second;

                                                DateTime dtx;

                                                // Minute mode strips seconds and milliseconds from
                                                // both times, so only whole-minute differences count
                                                // against LogInt.
                                                if (strTemp1 == "mm")
                                                {
                                                    dtx = x.Field<DateTime>("LogDateTime").AddSeconds(-Sec_x).AddMilliseconds(-MiSec_x);
                                                    if (dtx.Subtract(a.Last().Field<DateTime>("LogDateTime").AddSeconds(-Sec_a).AddMilliseconds(-MiSec_a)).TotalMinutes >= Convert.ToInt32(Temp_DR["LogInt"])) { a.Add(x); }

                                                }
                                                else
                                                {
                                                    // Second mode strips only milliseconds and compares
                                                    // TotalSeconds against LogInt.
                                                    dtx = x.Field<DateTime>("LogDateTime").AddMilliseconds(-MiSec_x);
                                                    if (dtx.Subtract(a.Last().Field<DateTime>("LogDateTime").AddMilliseconds(-MiSec_a)).TotalSeconds >= Convert.ToInt32(Temp_DR["LogInt"])) { a.Add(x); }
                                                }

                                                return a;
                                            });

                                            if (ind != null)
                                            {
                                                // From here on dt holds only the rows the interval
                                                // kept.
                                                dt = ind.CopyToDataTable();

                                                // If the first kept row differs from the first full
                                                // row, the first full row is appended so the group's
                                                // starting reading still appears.
                                                cp = DateTime.Compare(Convert.ToDateTime(dt.Rows[0]["LogDateTime"]), Convert.ToDateTime(dtLogInt.Rows[0]["LogDateTime"]));
                                                if (cp != 0) dt.Rows.Add(dtLogInt.Rows[0].ItemArray);

                                                // The group's last reading is appended when thinning
                                                // dropped it, e.g. a final row at 10:13 after 10:11
                                                // with LogInt 5.
                                                cp = DateTime.Compare(Convert.ToDateTime(dt.Rows[dt.Rows.Count - 1]["LogDateTime"]), Convert.ToDateTime(dtLogInt.Rows[dtLogInt.Rows.Count - 1]["LogDateTime"]));
                                                if (cp != 0) dt.Rows.Add(dtLogInt.Rows[dtLogInt.Rows.Count - 1].ItemArray);
                                            }
                                            else
                                            {
                                                // Fallback that keeps just the first and last rows
                                                // of the full group.
                                                dt = dtLogInt.Clone();
                                                dt.Rows.Add(dtLogInt.Rows[0].ItemArray);
                                                dt.Rows.Add(dtLogInt.Rows[dtLogInt.Rows.Count - 1].ItemArray);
                                            }

                                            // Sorting by LogDateTime puts appended first and last
                                            // rows back into time order; AcceptChanges marks the
                                            // rebuilt rows as unchanged.
                                            dt.DefaultView.Sort = "LogDateTime";
                                            dt = dt.DefaultView.ToTable();
                                            dt.AcceptChanges();


                                        }
                                    }
                                    else
                                    {
                                        // A group with no matching ValueId row in the interval
                                        // table keeps all its rows, and the gap is logged.
                                        strTemp = strTableId + ", Group Name " + dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""].ToString() + ", Log Interval Details Missing";
                                        Functions.WriteErrorLogFile("Create_Group_Data_Table (Log Interval)", strTemp, ref exception, Error_File_Name);
                                    }
                                }

                            }
                        }
                        catch (Exception e1)
                        {
                            // Any failure while thinning falls back to the unfiltered rows of this
                            // group, so the table is still produced.
                            dt = dtTableData.Select(Table_DR["GroupColumn"]?.ToString() + "='" + (dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""]?.ToString() ?? "").Replace("'", "''") + "'").CopyToDataTable();
                            strTemp = strTableId + ", Group Name " + dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""].ToString();
                            Functions.WriteErrorLogFile("Create_Group_Data_Table (Filter Record)", strTemp + "" + Environment.NewLine + e1.Message, ref exception, Error_File_Name);
                        }


                        // Runs for every group, whether or not thinning ran, before the group's
                        // grid is built.
                        if (dtLogInt != null) dtLogInt.Dispose();
                        // The group index j is passed along with the group's rows so
                        // Create_Data_Table can tell which group it is building.
                        pdfGridReturn = Create_Data_Table(Table_DR, ReportSection, out exception, dt, j);
                        // Every group but the last is drawn here: the first at y 5 on pdfPage, the
                        // rest 20 points below the previous result's bottom on that result's page.
                        // The last grid is only returned.
                        if (j < dtGroupColumn.Rows.Count - 1)
                        {
                            if (pdfLayoutResult == null) pdfLayoutResult = pdfGridReturn.Draw(pdfPage, new Point(0, 5), pdfGridLayoutFormat);
                            else pdfLayoutResult = pdfGridReturn.Draw(pdfLayoutResult!.Page, new Point(0, pdfLayoutResult.Bounds.Bottom + 20), pdfGridLayoutFormat);
                        }


                    }
                    catch (Exception e2)
                    {
                        // Logs which group failed; the loop continues with the next group.
                        strTemp = strTableId + ", Group Name " + dtGroupColumn.Rows[j][Table_DR["GroupColumn"].ToString() ?? ""].ToString();
                        Functions.WriteErrorLogFile("Create_Group_Data_Table", strTemp + "" + Environment.NewLine + e2.Message, ref exception, Error_File_Name);
                    }

                }
            }
        }
        catch (Exception e)
        {
            Functions.WriteErrorLogFile("Create_Group_Data_Table", strTableId + Environment.NewLine + e.Message, ref exception, Error_File_Name);
        }
        // The group tables are disposed whether the loop succeeded or not; the returned grid does
        // not depend on them.
        if (dtTableData != null) dtTableData.Dispose();
        if (dtGroupColumn != null) dtGroupColumn.Dispose();
        if (dt != null) dt.Dispose();

        return pdfGridReturn;

    }

    /// <summary>
    /// Returns the minute part of a value converted with Convert.ToDateTime; a null value converts
    /// to DateTime.MinValue and gives 0.
    /// </summary>
    private int GetMins(object DateTime)
    {
        return Convert.ToDateTime(DateTime).Minute;
    }

    /// <summary>
    /// Builds the cell at ColIndex of pdfGridRow from the per-column settings arrays indexed by
    /// ColIndex, then returns the PDF_Cell_GridCell field. When the column has no cell settings,
    /// the cell returned is a new empty cell, not the row's own cell.
    /// </summary>
    private PdfGridCell Create_PDF_Cell_Table(PdfGrid pdfGrid, PdfGridRow pdfGridRow, int RowIndex, int ColIndex, int RecordIndex, DataRow Table_DR, DataRow Table_Data_DR = null)
    {
        PDF_Cell_GridCell = new PdfGridCell();
        PdfGridStyle PDF_Cell_PdfGridStyle = new PdfGridStyle();
        Exception exception = null;
        bool blnReplaceFormula = false;
        // Row, column and record indexes are added to the log prefix so a failing cell can be
        // located.
        string strTableId = "Table Id: -" + Table_DR["TableId"].ToString() + ", SrNo: -" + Table_DR["TableSrNo"].ToString() + ", RowNo: -" + RowIndex.ToString() + ", ColNo: -" + ColIndex.ToString() + ", RecordNo: -" + RecordIndex.ToString();

        // These arrays are sized again below, once this cell's control count is known.
        string[] ReplaceFontConditionFormula = new string[PDF_Cell_CellControlsCount];
        string[] ReplaceColorConditionFormula = new string[PDF_Cell_CellControlsCount];
        string[] ReplaceTextConditionFormula = new string[PDF_Cell_CellControlsCount];

        try
        {
            // Without a cell settings row for this column nothing else can be read, so an empty
            // cell is returned at once.
            if (Table_Settings_Cell_DR == null || Table_Settings_Cell_DR[ColIndex] == null)
            {
                PDF_Cell_exception = new Exception("PDF_Cell_Cell_DR Isnull" + Environment.NewLine + "TableId:- " + Table_DR["TableId"].ToString() + ", Row No:- " + RowIndex + ",ColNo:- " + ColIndex);
                Functions.WriteErrorLogFile("Create_Data_Table", PDF_Cell_exception.Message, ref PDF_Cell_exception, Error_File_Name);

                PDF_Cell_GridCell.Value = string.Empty;
                return PDF_Cell_GridCell;
            }
            // Cell settings carry ControlAlignment, ColSpan, RowSpan and CellHeight, which are
            // read further down.
            PDF_Cell_Cell_DR = (DataRow)Table_Settings_Cell_DR[ColIndex];
            if (Table_Settings_Control_Tag_DRS != null && (DataTable)Table_Settings_Control_Tag_DRS[ColIndex] != null)
                PDF_Cell_Tags_DRS = ((DataTable)Table_Settings_Control_Tag_DRS[ColIndex]).Select();


            // From here on the row's own cell is filled, so changes show up in the grid.
            PDF_Cell_GridCell = pdfGridRow.Cells[ColIndex];

            // The control count comes from this column's tag rows, and the three formula arrays
            // are resized to match. Without tag settings, the count left by the previous call
            // stays in force.
            if (Table_Settings_Control_Tag_DRS != null)
            {
                PDF_Cell_Tags_DRS = ((DataTable)Table_Settings_Control_Tag_DRS[ColIndex]).Select();
                PDF_Cell_CellControlsCount = PDF_Cell_Tags_DRS.Length;
                ReplaceFontConditionFormula = new string[PDF_Cell_CellControlsCount]; ReplaceColorConditionFormula = new string[PDF_Cell_CellControlsCount]; ReplaceTextConditionFormula = new string[PDF_Cell_CellControlsCount];
            }
            if (Table_Settings_ControlType != null)
                PDF_Cell_ControlType = (int[])Table_Settings_ControlType[ColIndex];
            if (Table_Settings_TagConfigId != null)
                PDF_Cell_TagConfigId = (int[])Table_Settings_TagConfigId[ColIndex];
            if (Table_Settings_PdfGridCellStyle != null)
                PDF_Cell_Styles = (PdfGridCellStyle[])Table_Settings_PdfGridCellStyle[ColIndex];


            // A cell can hold several controls; each control index reads its own control row, tag
            // row and style.
            for (int iRow = 0; iRow < PDF_Cell_CellControlsCount; iRow++)
            {
                if (Table_Settings_Control_DRS != null)
                    PDF_Cell_Control_DR = ((DataRow[])Table_Settings_Control_DRS[ColIndex])[iRow];
                if (Table_Settings_Control_Tag_DRS != null)
                    PDF_Cell_Tags_DR = ((DataTable)Table_Settings_Control_Tag_DRS[ColIndex]).Rows[iRow];

                // Controlvalue works out the value shown for this control from the table row, the
                // cell, the control, the tag, the record index and this column's name.
                PDF_Cell_ControlValue = Controlvalue(Table_DR, PDF_Cell_Cell_DR, PDF_Cell_Control_DR, PDF_Cell_Tags_DR, out PDF_Cell_exception, RecordIndex, Table_Data_DR, Table_Setting_ColumnName[ColIndex]);

                // Each condition formula is evaluated against the control value. Only a non-empty
                // result with blnReplaceFormula set is stored for this control index. Otherwise a
                // non-empty error message is logged once per column through blnErrorFlag, and font
                // errors are logged only for tables of type GPT.
                if (PDF_Cell_Tags_DR != null && (PDF_Cell_Tags_DR["ReplaceFontCondition"]?.ToString() ?? "") != string.Empty)
                {
                    strTemp = Formula_Replacement((PDF_Cell_ControlValue?.ToString() ?? "").ToString(), (PDF_Cell_Tags_DR["ReplaceFontCondition"]?.ToString() ?? "").ToString(), PDF_Cell_Control_DR, PDF_Cell_Tags_DR, out blnReplaceFormula, out FormulaErrorMessage, Table_Data_DR, RecordIndex);
                    if (strTemp != string.Empty && blnReplaceFormula) ReplaceFontConditionFormula[iRow] = strTemp;
                    else { if (!blnErrorFlag[ColIndex]) { if (FormulaErrorMessage.ToString() != string.Empty || FormulaErrorMessage.ToString() != "") { if (Table_DR["TableType"].ToString() == "GPT") { Functions.WriteErrorLogFile("Formula_Text_Replacement", FormulaErrorMessage.ToString() + "/ Table Id: -" + Table_DR["TableId"].ToString(), ref exception, Error_File_Name); blnErrorFlag[ColIndex] = true; } } } }
                }
                if (PDF_Cell_Tags_DR != null && (PDF_Cell_Tags_DR["ReplaceColorCondition"]?.ToString() ?? "") != string.Empty)
                {
                    strTemp = Formula_Replacement((PDF_Cell_ControlValue?.ToString() ?? "").ToString(), (PDF_Cell_Tags_DR["ReplaceColorCondition"]?.ToString() ?? "").ToString(), PDF_Cell_Control_DR, PDF_Cell_Tags_DR, out blnReplaceFormula, out FormulaErrorMessage, Table_Data_DR, RecordIndex);
                    if (strTemp != string.Empty && blnReplaceFormula) ReplaceColorConditionFormula[iRow] = strTemp;
                    else { if (!blnErrorFlag[ColIndex]) { if (FormulaErrorMessage.ToString() != string.Empty || FormulaErrorMessage.ToString() != "") { Functions.WriteErrorLogFile("Formula_Text_Replacement", FormulaErrorMessage.ToString() + "/ Table Id: -" + Table_DR["TableId"].ToString(), ref exception, Error_File_Name); blnErrorFlag[ColIndex] = true; } } }
                }
                if (PDF_Cell_Tags_DR != null && (PDF_Cell_Tags_DR["ReplaceTextCondition"]?.ToString() ?? "") != string.Empty)
                {
                    strTemp = Formula_Replacement((PDF_Cell_ControlValue?.ToString() ?? "").ToString(), (PDF_Cell_Tags_DR["ReplaceTextCondition"]?.ToString() ?? "").ToString(), PDF_Cell_Control_DR, PDF_Cell_Tags_DR, out blnReplaceFormula, out FormulaErrorMessage, Table_Data_DR, RecordIndex);
                    if (strTemp != string.Empty && blnReplaceFormula) ReplaceTextConditionFormula[iRow] = strTemp;
                    else { if (!blnErrorFlag[ColIndex]) { if (FormulaErrorMessage.ToString() != string.Empty || FormulaErrorMessage.ToString() != "") { Functions.WriteErrorLogFile("Formula_Text_Replacement", FormulaErrorMessage.ToString() + "/ Table Id: -" + Table_DR["TableId"].ToString(), ref exception, Error_File_Name); blnErrorFlag[ColIndex] = true; } } }
                }

                // A column with exactly one tag puts the value straight into the cell and gives
                // its style the font from strContentFonts.
                if (PDF_Cell_Tags_DRS != null && PDF_Cell_Tags_DRS.Length == 1)
                {
                    PDF_Cell_GridCell.Value = PDF_Cell_ControlValue != null ? PDF_Cell_ControlValue : string.Empty;
                    if (PDF_Cell_Styles != null)
                    {
                        PDF_Cell_Styles[iRow].Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                        PDF_Cell_GridCell.Style = PDF_Cell_Styles[iRow];
                    }


                }
                else
                {
                    // With several controls the values go into this column's nested grid:
                    // alignment "0" stacks them down column 0, one row per control, and alignment
                    // "1" places them across row 0, one cell per control.
                    if (Report_Cell_Table != null && Report_Cell_Table[ColIndex] != null)
                    {
                        if (PDF_Cell_Cell_DR["ControlAlignment"].ToString() == "0")
                        {
                            Report_Cell_Table[ColIndex].Rows[iRow].Cells[0].Value = PDF_Cell_ControlValue != null ? PDF_Cell_ControlValue : string.Empty;
                            Report_Cell_Table[ColIndex].Rows[iRow].Cells[0].Style = PDF_Cell_Styles[iRow];

                        }
                        else if (PDF_Cell_Cell_DR["ControlAlignment"].ToString() == "1")
                        {
                            Report_Cell_Table[ColIndex].Rows[0].Cells[iRow].Value = PDF_Cell_ControlValue != null ? PDF_Cell_ControlValue : string.Empty;
                            Report_Cell_Table[ColIndex].Rows[0].Cells[iRow].Style = PDF_Cell_Styles[iRow];
                        }
                    }

                }
            }
            // The nested grid becomes the cell's value, so the controls render as a small table
            // inside the cell.
            if (PDF_Cell_CellControlsCount > 1)
            {
                if (Report_Cell_Table != null)
                {
                    PDF_Cell_GridCell.Value = Report_Cell_Table[ColIndex] != null ? Report_Cell_Table[ColIndex] : string.Empty;
                }
            }
            // The column's alignment style is cloned, so the condition overrides below change only
            // this cell, not the shared per-column style. It replaces any style set above.
            if (Table_Settings_AligmentStyle != null) PDF_Cell_GridCell.Style = Table_Settings_AligmentStyle[ColIndex].Clone() as PdfGridCellStyle;

            // Spans are applied only when greater than zero, so 0 leaves the grid's default span
            // of one.
            if (Convert.ToInt32(PDF_Cell_Cell_DR["ColSpan"]) > 0) PDF_Cell_GridCell.ColumnSpan = Convert.ToInt32(PDF_Cell_Cell_DR["ColSpan"]);
            if (Convert.ToInt32(PDF_Cell_Cell_DR["RowSpan"]) > 0) PDF_Cell_GridCell.RowSpan = Convert.ToInt32(PDF_Cell_Cell_DR["RowSpan"]);
            // The row height only grows: a row at 18 with a CellHeight of 25 becomes 25, but a
            // CellHeight of 12 leaves it at 18.
            PDF_Cell_Height = Convert.ToInt32(PDF_Cell_Cell_DR["CellHeight"]);
            if (PDF_Cell_Height > 0 && pdfGridRow.Height < PDF_Cell_Height)
                pdfGridRow.Height = PDF_Cell_Height;

            // Font, colour and text overrides apply only to single-control cells, using the
            // formula results stored for control 0.
            if (PDF_Cell_CellControlsCount == 1)
            {
                if ((ReplaceFontConditionFormula[0] ?? "") != string.Empty)
                {
                    // The font result is a comma-separated font description. Storing it in the
                    // shared strContentFonts field also changes the font that later single-control
                    // cells receive.
                    strContentFonts = ReplaceFontConditionFormula[0].Split(',');
                    PDF_Cell_GridCell.Style.Font = Syncfusion_Functions.GetFont(strContentFonts, out exception);
                }

                // The colour result is treated as a colour name and turned into a solid text
                // brush.
                if ((ReplaceColorConditionFormula[0] ?? "") != string.Empty)
                    PDF_Cell_GridCell.Style.TextBrush = new PdfSolidBrush(new PdfColor(Color.FromName(ReplaceColorConditionFormula[0])));

                // A text condition result replaces the value computed by Controlvalue.
                if ((ReplaceTextConditionFormula[0] ?? "") != string.Empty)
                    PDF_Cell_GridCell.Value = ReplaceTextConditionFormula[0];
            }
        }
        catch (Exception e)
        {
            // Errors are logged, and the cell is still returned with whatever was set before the
            // failure.
            Functions.WriteErrorLogFile("Create_PDF_Cell_Table", strTableId + Environment.NewLine + e.Message, ref PDF_Cell_exception, Error_File_Name);
        }
        return PDF_Cell_GridCell;
    }
    #endregion

    #endregion
}
