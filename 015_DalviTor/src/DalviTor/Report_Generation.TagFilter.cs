/*
 * Narrows the report's tag configuration to the tags that one report table should show. The
 * table's selected tag entries become a list of tag ids. That list drives a SQLite query over the
 * configuration database, which joins tags, controls, cells and tables and is filtered by unit and
 * product values from the report filter parameters. The column numbers and table ids returned then
 * filter the in-memory tag table of Report_DS, which is put back into the data set at its old
 * position. Errors come back through an out parameter instead of being thrown.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.SQLite;

namespace DalviTor;
public partial class Report_Generation 
{
    /// <summary>
    /// These fields are static, so the helper instance and the font and colour settings are shared
    /// by every Report_Generation instance rather than held per report.
    /// </summary>
    static Syncfusion_Functions Syncfusion_Functions = new Syncfusion_Functions();
    static string Page_Number_Text_Color = "Black";
    static string[] strContentFonts = new string[3];
    static string strX_axisTitleFonts = string.Empty;
    static string strX_axisLabelFonts = string.Empty;
    static string strY_axisTitleFonts = string.Empty;
    static string strY_axisLabelFonts = string.Empty;
    static string strY_S_axisTitleFonts = string.Empty;
    static string strY_S_axisLabelFonts = string.Empty;

    /// <summary>
    /// Relies on ReportId, Report_DS and Report_Filter_Params_Value from the rest of the class.
    /// Reports_Tables_DR must carry TableId and TableType, and its TableCols field is written on
    /// success. Any exception raised inside ends up in exception.
    /// </summary>
    private void ReportTag_Parameter_Filter(string[] TagConfigIds, DataRow Reports_Tables_DR, out Exception exception)
    {
        clsSQLite Data_Access = new clsSQLite();
        exception = null;
        string strTableIds = string.Empty;
        string strColumnNos = string.Empty;
        string strTagConfigIds = string.Empty;
        string strColumnNosQry = string.Empty;
        string strCondition = string.Empty;
        string strCondition_Common = string.Empty;
        string[] Ids = null;
        List<SQLiteParameter> Params = new List<SQLiteParameter>();
        DataTable DT = null;
        DataSet DS = new DataSet();
        try
        {
            // Example: entries "2|0|5|11", "4|1|5|12" and "1|0|7|13" for TableId 5 give
            // strColumnNos "2,4" and strTagConfigIds "11,12".
            for (int i = 0; i < TagConfigIds.Length; i++)
            {
                Ids = TagConfigIds[i].Split('|');
                // Each entry reads as "ColumnNo|RowNo|TableId|ControlTagId" after splitting on '|',
                // so it needs at least four parts. An entry whose table differs from this row's
                // TableId is skipped.
                if (Ids != null && Ids[2] == Reports_Tables_DR["TableId"].ToString())
                {
                    if (strTagConfigIds != string.Empty)
                        strTagConfigIds += ",";
                    if (strColumnNos != string.Empty)
                        strColumnNos += ",";
                    strColumnNos += Ids[0];
                    strTagConfigIds += Ids[3];
                }
                else
                    continue;
            }
            #region Filter Tags By Tag Parameters from Report_Filter_Params Table
            // Selects cells in the report's 'DS' section. The text is saved in strCondition_Common
            // before the tag filter is added, so the second union branch reuses the same joins.
            strColumnNosQry = "SELECT ColumnNo,RowNo,RCCT.TagConfigId,RTC.TableId FROM Reports_Tables_Cells_Controls_Tags RCCT ";
            if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Std_Table)
                strColumnNosQry += " Left OUTER JOIN Reports_Tables_Cells_Controls_Tags_Graph RCCTG ON RCCTG.ControlTagId=RCCT.ControlTagId";
            strColumnNosQry += @" INNER JOIN Reports_Tables_Cells_Controls RTCC ON RCCT.ControlId=RTCC.ControlId
                    INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                    INNER JOIN Reports_Tables RT ON RTC.TableId=RT.TableId
                    WHERE RCCT.ReportId=" + ReportId + " AND ReportSection='DS'";
            strCondition_Common = strColumnNosQry;

            // Standard tables also match a tag through its graph link. This depends on the LEFT
            // OUTER JOIN that is added above only for that table type.
            if (Reports_Tables_DR["TableType"].ToString() == Peltetra_Enum.Table_Type.Std_Table)
                strColumnNosQry = strColumnNosQry + " And ( RCCT.ControlTagId IN (" + strTagConfigIds + ") Or RCCTG.GraphTagId IN (" + strTagConfigIds + "))";
            else
                strColumnNosQry = strColumnNosQry + " And ( RCCT.ControlTagId IN (" + strTagConfigIds + "))";
            strColumnNosQry = strColumnNosQry + " And (RTCC.ControlType=" + (int)Peltetra_Enum.Contol_Type.Table + @" Or RTCC.ControlType=" + (int)Peltetra_Enum.Contol_Type.Connected_Output_Label + @") And RTC.TableId=" + Reports_Tables_DR["TableId"].ToString();

            // The second branch takes this table's label-value and split-label controls whatever
            // their tag. Unit and product conditions are appended only to the first branch, so
            // they never restrict it.
            strCondition_Common = strCondition_Common + @" AND (RTCC.ControlType=" + (int)Peltetra_Enum.Contol_Type.Label_Value + @" OR RTCC.ControlType=" + (int)Peltetra_Enum.Contol_Type.Split_Label + @") And RTC.TableId=" + Reports_Tables_DR["TableId"].ToString();

            #region Common Condition
            strCondition = string.Empty;
            // MS wins over PE as the unit. For example, MS empty and PE "3" binds @UnitId to "3".
            // With neither set, only rows without a unit match.
            if (Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.MS.ToString()) != string.Empty)
            {
                strCondition += @" And (UnitId=@UnitId)";
                Params.Add(new SQLiteParameter("@UnitId", Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.MS.ToString())));
            }
            else if (Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.MS.ToString()) == string.Empty && Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.PE.ToString()) != string.Empty)
            {
                strCondition += @" AND (UnitId=@UnitId)";
                Params.Add(new SQLiteParameter("@UnitId", Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.PE.ToString())));
            }
            else
                strCondition += @" AND (UnitId IS NULL OR UnitId=0 OR UnitId='')";
            // Product is restricted only when a value is given; otherwise any product passes.
            if (Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.Product_Type.ToString()) != string.Empty)
            {
                strCondition += @" And (ProductId=@ProductId)";
                Params.Add(new SQLiteParameter("@ProductId", Report_Filter_Params_Value(Peltetra_Enum.Report_Parameters.Product_Type.ToString())));
            }
            #endregion Common Condition

            // Both branches return the same four columns, so UNION ALL lines them up. The
            // parameters appear only in the first branch.
            strCondition = strColumnNosQry + strCondition + @" UNION ALL " + strCondition_Common;
            DT = Data_Access.GetSQLiteDataTable(strCondition, Params.ToArray(), ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
            // If nothing comes back, the tag branch is retried alone, without parameters. The
            // retry keeps only rows that have neither a unit nor a product.
            if (DT == null || DT.Rows.Count == 0)
            {
                strCondition = " AND (UnitId IS NULL OR UnitId=0 OR UnitId='')";
                strCondition += " AND (ProductId IS NULL OR ProductId=0 OR ProductId='')";
                strCondition = strColumnNosQry + strCondition;
                DT = Data_Access.GetSQLiteDataTable(strCondition, null, ref exception, ClsDeclaration.strDBPath, ClsDeclaration.strConfigDBName, ClsDeclaration.strDBPassword);
            }

            if (DT != null && DT.Rows.Count > 0)
            {
                // The list is rebuilt from the query rows. Column numbers and table ids are kept
                // as two separate lists, so the In filters below match any listed column in any
                // listed table.
                strColumnNos = string.Empty;
                for (int i = 0; i < DT.Rows.Count; i++)
                {
                    if (strTableIds != string.Empty)
                        strTableIds += ",";
                    if (strColumnNos != string.Empty)
                        strColumnNos += ",";
                    strColumnNos += DT.Rows[i]["ColumnNo"]?.ToString();
                    strTableIds += DT.Rows[i]["TableId"]?.ToString();
                }
                DT = null;

                strCondition = "ReportId=" + ReportId;
                strCondition += " And TableId In (" + strTableIds + ")";
                strCondition += " And ColumnNo In (" + strColumnNos + ")";

                // CopyToDataTable throws InvalidOperationException when Select finds no row. The
                // catch then reports it through exception, and Report_DS stays as it was.
                DT = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags].Select(strCondition).CopyToDataTable();
                if (DT != null && DT.Rows.Count > 0)
                {
                    // Report_DS is read by Report_Table index, so the filtered table takes the tag
                    // table's slot and name while every other table keeps its position.
                    DataTable[] DT_Report_DS = new DataTable[Report_DS.Tables.Count];
                    for (int i = 0; i < Report_DS.Tables.Count; i++)
                    {
                        if (Report_DS.Tables[i].TableName == Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags.ToString())
                        {
                            DT_Report_DS[i] = DT;
                            DT_Report_DS[i].TableName = Peltetra_Enum.Report_Table.Reports_Tables_Cells_Controls_Tags.ToString();
                        }
                        else
                            DT_Report_DS[i] = Report_DS.Tables[i];
                    }
                    // The tables are cleared before being added back, since a DataTable that
                    // already belongs to the set cannot be added to it again.
                    Report_DS.Tables.Clear();
                    Report_DS.AcceptChanges();
                    for (int i = 0; i < DT_Report_DS.Length; i++)
                    {
                        Report_DS.Tables.Add(DT_Report_DS[i]);
                    }
                    Report_DS.AcceptChanges();
                    // TableCols becomes the count of distinct columns left; ColumnNo values 1, 1
                    // and 3 give 2. Field<Int64> requires that the column hold 64-bit integers.
                    Reports_Tables_DR["TableCols"] = DT.AsEnumerable().Select(x => x.Field<Int64>("ColumnNo")).Distinct().Count();
                }
                #endregion Filter Tags By Tag Parameters from Report_Filter_Params Table
            }
        }
        catch (Exception ex)
        {
            exception = ex;
        }
        finally
        {
            if (DT != null)
                DT.Dispose();
            if (DS != null)
                DS.Dispose();
        }
    }
    /// <summary>
    /// Returns r's string value from the column whose name is the third element of
    /// BatchDetailsSplit. A DBNull value comes back as null.
    /// </summary>
    string BatchDetailsSplit_Value(DataRow r) => r.Field<string>(BatchDetailsSplit[2].ToString());
}
