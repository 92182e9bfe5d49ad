/*
 * Works out the value to print for one control in a report cell. Controlvalue branches on the
 * control's ControlType, and each branch gets its value from one source: a tag lookup, a report
 * parameter, a Report_DS table, a logo file, a graph or a page number. Tag lookups go through
 * Control_Tag_Value, which uses Get_Tag_CoumnName to find a data column and can collapse a whole
 * source table into one value. Report_Filter_Params_Value reads named entries from the
 * Report_Parameters table. If the control's text contains "@Formula", that formula is evaluated
 * last, with the value substituted in. Errors are logged and passed back through an out exception
 * rather than thrown, so a failing control usually yields an empty string.
 */
using System.Data;

namespace DalviTor
{
    public partial class Report_Generation
    {
        /// <summary>
        /// Returns an object because the result is not always text: most branches give a string,
        /// the logo branches give a PdfBitmap, and the graph and page-number branches give whatever
        /// Create_Graph and Page_Number return. The optional arguments only matter for tag-driven
        /// controls. RowIndex is the current detail row, Table_Data_DR is that row's data, and
        /// ColName forces a column name. When ColName is empty, Control_Tag_Value searches for the
        /// column instead.
        /// </summary>
        private object Controlvalue(DataRow Table_DR, DataRow Table_Cell_DR, DataRow Table_Cell_Control_DR, DataRow? Tables_Cells_Controls_Tags_DR, out Exception? exception, int RowIndex = 0, DataRow? Table_Data_DR= null, string? ColName = "")
        {            
            exception = null;
            int ControlType = 0;
            // Starts as an empty string, so a ControlType with no matching branch, or a branch
            // that skips its assignment, returns "" rather than null.
            object returnValue = "";
            string strMsg = string.Empty;
            // Built before the try block, so these two column reads are not covered by this
            // method's catch. The text is prefixed to every error this method logs, to identify
            // the table and cell.
            var strLogMsg = $"TableId:-{Table_Cell_DR["TableId"].ToString()},CellId:-{Table_Cell_Control_DR["CellId"].ToString()}";
            FileStream? fileStreamImage = null;
            string ImageFile_Path = string.Empty;
            string String_Value = string.Empty;
            try
            {
                // The branches below form a single if/else chain, so at most one runs. Order only
                // matters where a condition also tests the tag row or the CommentsLogTemp table,
                // because such a branch can be skipped and later tests then see the same
                // ControlType.
                ControlType = Convert.ToInt32(Table_Cell_Control_DR["ControlType"]);
                strLogMsg += $" ControlType: - {ControlType.ToString()}";
                // Fixed text comes from a configured tag. A tag row whose ControlVisibility is "0"
                // hides the control and gives an empty value.
                if (ControlType == (int)Peltetra_Enum.Control_Type.FixedText)   // Fixed Text
                {
                    if (Tables_Cells_Controls_Tags_DR != null && Tables_Cells_Controls_Tags_DR["ControlVisibility"].ToString() == "0")
                    {
                        returnValue = string.Empty;
                    }
                    else
                    {
                        // A DBNull TagConfigId converts to "" through ToString, so a null column
                        // counts as missing, the same as a blank one.
                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() ?? "") != string.Empty)
                        {
                            // Passes the caller's ColName unchanged. An empty ColName makes
                            // Control_Tag_Value look the column up from TagId, TagPath or
                            // TagConfigId.
                            Control_Tag_Value(Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, RowIndex, Convert.ToInt32(Tables_Cells_Controls_Tags_DR["TagConfigId"]), out returnValue, out exception,  Table_Data_DR, ColName);
                        }
                        else
                        {
                            // Without a tag row or tag id there is nothing to look up, so the
                            // error is logged and returnValue stays "".
                            Functions.WriteErrorLogFile("Controlvalue", "Tables_Cells_Controls_Tags_DR isnull or TagConfigId is blank or null ", ref exception, this.Error_File_Name);
                        }
                         
                    }                    
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.EmptyBorder)
                {                    
                    // Empty border cells draw only their border, so their content is always empty.
                    returnValue = string.Empty;
                }
                else if (Tables_Cells_Controls_Tags_DR != null && ControlType == (int)Peltetra_Enum.Control_Type.TagNameText)
                {
                    returnValue = Tables_Cells_Controls_Tags_DR["ControlText"].ToString() ?? "";
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.SrNo)
                {                    
                    // Serial numbers start at 1: RowIndex 0 gives "1", and RowIndex 9 gives "10".
                    returnValue = (RowIndex + 1).ToString();
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.LogInterval)
                {
                    // Report_Filter_Params_Value returns "" when the parameter is absent, so these
                    // header controls print blank rather than fail.
                    returnValue = Report_Filter_Params_Value("LogInterval_S");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.CurrentUser)
                {
                    returnValue = Report_Filter_Params_Value("CurrentUser");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Duration)
                {
                    // The "LD" mode string selects this duration kind; Batch_Lot_Duration below
                    // passes "BD" to the same helper. The helper's out exception replaces whatever
                    // this method held before.
                    returnValue = DateDifferenceDuration("LD",Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, out exception);
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Log_DateTime)
                {
                    // Same visibility rule as fixed text: ControlVisibility "0" blanks the log
                    // date-time.
                    if (Tables_Cells_Controls_Tags_DR != null && Tables_Cells_Controls_Tags_DR["ControlVisibility"].ToString() == "0")
                    {
                        returnValue = string.Empty;
                    }
                    else
                    {
                        // ColName is overwritten with the enum member's name. Control_Tag_Value
                        // then reads a column with that name directly and skips the TagId/TagPath
                        // search.
                        ColName = ((Peltetra_Enum.Control_Type)ControlType).ToString();
                        // The tag lookup is preferred. The plain log-date-time column on the data
                        // row is the fallback when no tag id is configured.
                        if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() ?? "") != string.Empty)
                        {
                            Control_Tag_Value(Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, RowIndex, Convert.ToInt32(Tables_Cells_Controls_Tags_DR["TagConfigId"]), out returnValue, out exception, Table_Data_DR, ColName);
                        }
                        else if (Table_Data_DR != null && Table_Data_DR.Table.Columns.Contains(ClsDeclaration.strLogDateTimeColumn))
                        {
                            // Formats the row's log date-time with the tag's ControlFormat in
                            // "DTT" mode.
                            returnValue = Functions.FormatDateTime(Table_Data_DR[ClsDeclaration.strLogDateTimeColumn], Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                        }
                        else
                        {
                            // Neither a tag id nor a data row with the log date-time column is
                            // available, so the error is logged and the value stays "".
                            Functions.WriteErrorLogFile("Controlvalue", "Tables_Cells_Controls_Tags_DR isnull or TagConfigId is blank or null ", ref exception, this.Error_File_Name);
                        }
                    }
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.ReportPrintedDateTime)
                { 
                    // The printed time comes from the PrintDateTime parameter when present; an
                    // empty parameter falls back to the local DateTime.Now.
                    returnValue = Report_Filter_Params_Value("PrintDateTime");

                    if (returnValue.ToString() != string.Empty)
                        returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "", "DTT");
                    else
                        returnValue = Functions.FormatDateTime(DateTime.Now, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "", "DTT");

                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.PageNumber)
                {
                    // CellWidth is a percentage of the page width. For example, fltPageWidth 500
                    // and CellWidth 20 give 500 * 0.2 = 100 units for Page_Number to lay out in.
                    float fltWidth = fltPageWidth * (float)(Convert.ToSingle(Table_Cell_DR["CellWidth"]) * .01);

                    returnValue = Page_Number(fltWidth, Table_Cell_DR, Tables_Cells_Controls_Tags_DR);
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Graph)
                {
                    try
                    {
                        // A null graph result becomes "" so the caller always receives an object.
                        // If Create_Graph throws, the empty catch leaves returnValue at its prior
                        // "".
                        returnValue = Create_Graph(Table_DR, Table_Cell_DR, Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, out exception);
                        if (returnValue == null) returnValue = string.Empty;
                    }
                    catch
                    {
                    }
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.FromDate)
                {
                    // Unlike Batch_StartTime below, the from and to dates are formatted without an
                    // Is_Date check first.
                    returnValue = Report_Filter_Params_Value("FromDateTime");
                    returnValue = Functions.FormatDateTime(returnValue,  Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.ToDate)
                {
                    returnValue = Report_Filter_Params_Value("ToDateTime");
                    returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Batch_No_Value)
                {
                    // Batch, lot, level, product and shift controls each map to one fixed
                    // parameter name; the name in the string is the only difference between these
                    // branches.
                    returnValue = Report_Filter_Params_Value("hdn_BatchId");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Batch_No_Value_Only)
                {
                    returnValue = Report_Filter_Params_Value("Batch_Id");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Batch_StartTime)
                {
                    returnValue = Report_Filter_Params_Value("BatchStartTime");
                    // Formats only values that DalroVex.Is_Date accepts. Any other text, including
                    // "", is returned exactly as stored.
                    if(returnValue != null && DalroVex.Is_Date(returnValue.ToString()))
                        returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Batch_EndTime)
                {
                    returnValue = Report_Filter_Params_Value("BatchEndTime");
                    if (returnValue != null && DalroVex.Is_Date(returnValue.ToString()))
                        returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Lot_No_Value)
                {
                    // Lot controls follow the same pattern as batch: one parameter name per
                    // ControlType.
                    returnValue = Report_Filter_Params_Value("hdn_LotId");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Lot_No_Value_Only)
                {
                    returnValue = Report_Filter_Params_Value("LotId");
                }
                else if (ControlType == (int) Peltetra_Enum.Control_Type.Batch_Lot_Duration)
                {
                    // Same duration helper as Duration above, but with the "BD" mode string.
                    returnValue = DateDifferenceDuration("BD",Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR, out exception); 
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L1_Id)
                {
                    // Level 1 and level 2 id, code and description controls are plain parameter
                    // reads with no formatting.
                    returnValue = Report_Filter_Params_Value("hdn_L1Id");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L1_Code)
                {
                    returnValue = Report_Filter_Params_Value("L1Code");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L1_Desc)
                {
                    returnValue = Report_Filter_Params_Value("L1Desc");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L2_Id)
                {
                    returnValue = Report_Filter_Params_Value("hdn_L2Id");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L2_Code)
                {
                    returnValue = Report_Filter_Params_Value("L2Code");
                }
                
                else if (ControlType == (int)Peltetra_Enum.Control_Type.L2_Desc)
                {
                    returnValue = Report_Filter_Params_Value("L2Desc");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Product_Name)
                {
                    // Product name and code are plain parameter reads.
                    returnValue = Report_Filter_Params_Value("ProductName");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Product_Code)
                {
                    returnValue = Report_Filter_Params_Value("ProductCode");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Shift_Id)
                {
                    // The shift id is printed as stored; the shift start and end times below are
                    // date-formatted.
                    returnValue = Report_Filter_Params_Value("hdn_ShiftId");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Shift_StartTime)
                {
                    returnValue = Report_Filter_Params_Value("ShiftStartTime");
                    // Formatted with the tag's ControlFormat in "DTT" mode, like the from and to
                    // dates.
                    returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.Shift_EndTime)
                {
                    returnValue = Report_Filter_Params_Value("ShiftEndTime");
                    returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AuditTrailPrefix) //AuditTrailPrefix
                {
                    // The audit-trail prefix control always renders empty in this method.
                    returnValue = string.Empty;
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.CompanyName)
                {
                    // Reads row 0 of ReportTable. If that table has no rows, the index throws, the
                    // outer catch logs it, and the result is "".
                    returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["CompanyName"].ToString() ?? "";
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.ApplicationName)
                {
                    // The application name comes from the same first ReportTable row as the
                    // company name.
                    returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ReportTable].Rows[0]["ApplicationName"].ToString() ?? "";
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.CompanyLogo_L)
                {
                    // Looks for the left logo in two places, in order: first under wwwroot in the
                    // image folder, then under wwwroot/Logo. Both paths start at
                    // Directory.GetCurrentDirectory(), so they depend on the process's working
                    // directory.
                    if (Functions.FileExists(Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + ClsDeclaration.strImageFolder + ClsDeclaration.strBackLash + "Logo_L.jpg"))
                    {
                        ImageFile_Path = Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + ClsDeclaration.strImageFolder + ClsDeclaration.strBackLash + "Logo_L.jpg";
                    }
                    else if (Functions.FileExists(Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + "Logo" + ClsDeclaration.strBackLash + "Logo_L.jpg"))
                    {
                        ImageFile_Path = Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + "Logo" + ClsDeclaration.strBackLash + "Logo_L.jpg";
                    }

                    // If neither file exists, ImageFile_Path is still "". The FileStream
                    // constructor then throws, the outer catch logs it, and the result is "".
                    fileStreamImage = new FileStream(ImageFile_Path, FileMode.Open, FileAccess.Read);
                    // The stream is opened read-only and handed to PdfBitmap, which reads the
                    // image from it.
                    returnValue = new Syncfusion.Pdf.Graphics.PdfBitmap(fileStreamImage);
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.CompanyLogo_R)
                {
                    // The right logo uses the same two-location search as the left logo, with
                    // Logo_R.jpg.
                    if (Functions.FileExists(Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + ClsDeclaration.strImageFolder + ClsDeclaration.strBackLash + "Logo_R.jpg"))
                    {
                        ImageFile_Path = Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + ClsDeclaration.strImageFolder + ClsDeclaration.strBackLash + "Logo_R.jpg";
                    }
                    else if (Functions.FileExists(Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + "Logo" + ClsDeclaration.strBackLash + "Logo_R.jpg"))
                    {
                        ImageFile_Path = Directory.GetCurrentDirectory() + ClsDeclaration.strBackLash + ClsDeclaration.strWWWROOT + ClsDeclaration.strBackLash + "Logo" + ClsDeclaration.strBackLash + "Logo_R.jpg";
                    }
                    // Same failure path as the left logo: when no file is found the empty path
                    // makes FileStream throw, and the outer catch handles it.
                    fileStreamImage = new FileStream(ImageFile_Path, FileMode.Open, FileAccess.Read);
                    returnValue = new Syncfusion.Pdf.Graphics.PdfBitmap(fileStreamImage);
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.ReportName)
                {
                    // The report name and code come from row 0 of the Reports table, not
                    // ReportTable.
                    returnValue= Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportName"].ToString() ?? ""; 
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.ReportCode)
                {
                   returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Reports].Rows[0]["ReportCode"].ToString() ?? "";
                }                
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L1_LogDateTime)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        // Only the first CommentsLogTemp row is read. The _L1, _L2 and _L3 column
                        // suffixes pick the level, and the same pattern repeats for each field.
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LogDateTime_L1"].ToString() ?? "" ;

                        // Only non-empty date-times are formatted; an empty stored value stays "".
                        if (returnValue.ToString() != string.Empty) returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                        
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L1_LoginName)
                {
                    // Login name for level 1 is copied as text without formatting.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LoginName_L1"].ToString() ?? "" ;
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L1_Comments)
                {
                    // Comment text and comment category are copied as stored.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["Comments_L1"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L1_CommentsCategory)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                       returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["CommentsCategory_L1"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L2_LogDateTime)
                {
                    // Level 2 date-time: same read-then-format-if-non-empty steps as level 1.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LogDateTime_L2"].ToString() ?? "";
                        if (returnValue.ToString() != string.Empty) returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L2_LoginName)
                {
                    // Level 2 login, comments and category are read from the first row like level
                    // 1.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LoginName_L2"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L2_Comments)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                       returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["Comments_L2"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L2_CommentsCategory)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["CommentsCategory_L2"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L3_LogDateTime)
                {
                    // Level 3 date-time: the same steps again with the _L3 column.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LogDateTime_L3"].ToString() ?? "";
                        if (returnValue.ToString() != string.Empty) returnValue = Functions.FormatDateTime(returnValue, Tables_Cells_Controls_Tags_DR["ControlFormat"].ToString() ?? "","DTT");
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L3_LoginName)
                {
                    // Level 3 login, comments and category mirror the other levels.
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                       returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["LoginName_L3"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L3_Comments)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                       returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["Comments_L3"].ToString() ?? "";
                    }
                }
                else if (Report_DS.Tables.Contains(nameof(Peltetra_Enum.Report_Table.CommentsLogTemp)) && ControlType == (int)Peltetra_Enum.Control_Type.L3_CommentsCategory)
                {
                    if (Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp] != null && Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows.Count > 0)
                    {
                        returnValue = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.CommentsLogTemp].Rows[0]["CommentsCategory_L3"].ToString() ?? "";
                    }
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn1)
                {
                    // AddOn1 to AddOn15 each read the report parameter of exactly the same name,
                    // with no formatting.
                    returnValue = Report_Filter_Params_Value("AddOn1");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn2)
                {
                    returnValue = Report_Filter_Params_Value("AddOn2");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn3)
                {
                    returnValue = Report_Filter_Params_Value("AddOn3");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn4)
                {
                    returnValue = Report_Filter_Params_Value("AddOn4");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn5)
                {
                    returnValue = Report_Filter_Params_Value("AddOn5");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn6)
                {
                    returnValue = Report_Filter_Params_Value("AddOn6");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn7)
                {
                    returnValue = Report_Filter_Params_Value("AddOn7");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn8)
                {
                    returnValue = Report_Filter_Params_Value("AddOn8");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn9)
                {
                    returnValue = Report_Filter_Params_Value("AddOn9");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn10)
                {
                    returnValue = Report_Filter_Params_Value("AddOn10");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn11)
                {
                    returnValue = Report_Filter_Params_Value("AddOn11");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn12)
                {
                    returnValue = Report_Filter_Params_Value("AddOn12");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn13)
                {
                    returnValue = Report_Filter_Params_Value("AddOn13");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn14)
                {
                    returnValue = Report_Filter_Params_Value("AddOn14");
                }
                else if (ControlType == (int)Peltetra_Enum.Control_Type.AddOn15)
                {
                    returnValue = Report_Filter_Params_Value("AddOn15");
                }
               
                // Runs after every branch, so any control type can post-process its value. The
                // control text must contain the literal "@Formula"; a null ControlText is treated
                // as "".
                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ControlText"]?.ToString() ?? "").ToString().Contains("@Formula"))
                {
                    // strTemp1 and strTemp are fields of the class, not locals. strTemp1 keeps the
                    // raw text with the value appended.
                    strTemp1 = Tables_Cells_Controls_Tags_DR["ControlText"]?.ToString()+ ", Control Value:- " + returnValue?.ToString();
                    strTemp = (Tables_Cells_Controls_Tags_DR["ControlText"]?.ToString() ?? "").ToString().Replace("@Formula", string.Empty);
                    // The marker is removed and every "TagValue" is replaced with the resolved
                    // value. For example, "@FormulaTagValue*2" with a value of "5" becomes "5*2",
                    // which is passed to Formula_Function.Eval.
                    strTemp = strTemp.Replace("TagValue", returnValue?.ToString() ?? "");
                    try
                    {
                        // The evaluated result replaces the original value as a string, and errors
                        // inside Eval come back through ref exception.
                        returnValue = Formula_Function.Eval(strTemp, ref exception).ToString();
                    }
                    catch (Exception ex)
                    {
                        exception = ex;
                        Functions.WriteErrorLogFile("Controlvalue (Executing Formula)", strLogMsg + Environment.NewLine +  ex.Message, ref exception, this.Error_File_Name);
                        // After logging, the exception is replaced with a new one whose message
                        // starts "Executing Formula: - ", so the caller can tell a formula failure
                        // apart. The original exception appears only in the log.
                        exception = new Exception("Executing Formula: - " + ex.Message);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any other failure ends here. The exception is handed back through the out
                // parameter, and returnValue keeps whatever it held when the error occurred.
                exception = ex;
                Functions.WriteErrorLogFile("Controlvalue", strLogMsg +  Environment.NewLine +   ex.Message, ref exception, Error_File_Name);
            }
            finally
            {

            }
            // Always returns an object, never null from the branches above: unresolved cases give
            // "".
            return returnValue;
        }
        /// <summary>
        /// Resolves a tag's value into strTagValue, which starts as "". When Table_Data_DR is
        /// given, the value is read from that row. Otherwise the tag's source table is found in
        /// Source_DS and reduced according to ControlDataPosition. The result is then formatted as
        /// a number or date according to TagType. Every failure path logs and returns with
        /// strTagValue left as "".
        /// </summary>
        private void Control_Tag_Value(DataRow Table_Cell_Control_DR, DataRow? Tables_Cells_Controls_Tags_DR, int RowIndex, int? TagConfigId, out object strTagValue, out Exception? exception, DataRow? Table_Data_DR = null, string? ColName= "")
        {
            exception = null;
            strTagValue = string.Empty;
            DataRow? dr = null;
            string SourceIndex = "0";
            string Report_Tag_ColName = string.Empty;
            string strTagpath = string.Empty;
            string LogDateTimeTag = string.Empty;
            string strFirstValue, strLastValue;
            string strValue = string.Empty;
            try
            {
                // When the caller supplies a data row, that row alone is the source, and
                // ControlDataPosition is ignored.
                if (Table_Data_DR != null)
                {
                    // An empty ColName means the column is found by searching; a non-empty ColName
                    // is used exactly as given.
                    if (ColName == string.Empty)
                    Report_Tag_ColName = Get_Tag_CoumnName(Table_Data_DR, Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR);
                    else Report_Tag_ColName = ColName;

                    try
                    {
                        // Reads the raw cell object, which may be DBNull. Its ToString is "", so
                        // the empty check further down treats it as no value.
                        if(Report_Tag_ColName != string.Empty)
                        strTagValue = Table_Data_DR[Report_Tag_ColName];
                    }
                    catch (Exception ex)
                    {
                        // An unknown column name lands here. The error is logged and strTagValue
                        // stays "".
                        Functions.WriteErrorLogFile("Control_Tag_Value", "Error for Report_Tag_ColName:- " + TagConfigId.ToString() + ", Report_Tag_ColName:-" + Report_Tag_ColName + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, this.Error_File_Name);
                        strTagpath = String.Empty;
                    }

                }
                else
                {
                    // Finds the tag's configuration row with a filter such as "TagConfigId=123"
                    // and takes the first match. Its SourceId names the source table.
                    DataRow? drlst = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.ConfigI_TablesCells_Control_Tags].Select("" + ClsDeclaration.strTagConfigId + "=" + TagConfigId.ToString()).FirstOrDefault();

                    // SourceIndex is a string, so Source_DS.Tables[SourceIndex] below looks the
                    // table up by name, not by position.
                    if(drlst != null) 
                        SourceIndex = drlst[ClsDeclaration.strSourceId]?.ToString() ?? "";
                    else
                    {
                        Functions.WriteErrorLogFile("Controlvalue", "Source Id Null for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString(), ref exception, Error_File_Name);
                        // Without a configuration row the source is unknown, so the method logs
                        // and returns "".
                        return;
                    }
                        

                    // The source table must exist and have at least one row. Its first row is used
                    // only so Get_Tag_CoumnName can check the table's columns.
                    if (Source_DS != null && Source_DS.Tables != null && Source_DS.Tables.Contains(SourceIndex)  && Source_DS.Tables[SourceIndex].Rows.Count > 0)
                        Table_Data_DR = Source_DS.Tables[SourceIndex].Rows[0];
                    else
                    {
                        strTagValue = string.Empty;
                        Functions.WriteErrorLogFile("Controlvalue", "Source_DS.Tables[SourceId] has no Row Count:- " + TagConfigId.ToString(), ref exception, Error_File_Name);
                        return;
                    }

                    if (ColName == string.Empty) 
                    Report_Tag_ColName = Get_Tag_CoumnName(Table_Data_DR, Table_Cell_Control_DR, Tables_Cells_Controls_Tags_DR);
                    else Report_Tag_ColName = ColName;

                    // With no column to read, none of the data positions can run, so the method
                    // logs and returns "".
                    if (Report_Tag_ColName == string.Empty)
                    {
                        Functions.WriteErrorLogFile("Controlvalue", "Report_Tag_ColName is Null for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString(), ref exception, Error_File_Name);
                        return;
                    }                        

                    // Without a tag row there is no ControlDataPosition, so strTagValue stays ""
                    // and the method returns at the empty check.
                    if (Tables_Cells_Controls_Tags_DR != null)
                    {
                        try
                        {
                            // LastRow reads the row at the caller's RowIndex in the source table,
                            // giving the value for the current detail row.
                            if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.LastRow)
                            {
                                 strTagValue = Source_DS.Tables[SourceIndex].Rows[RowIndex][Report_Tag_ColName];
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.Minimum)
                            {
                                // Minimum, Maximum, Average and Total consider only rows that
                                // Functions.Is_Numeric accepts. If none qualify, Min, Max and
                                // Average throw on the empty sequence, the catch below logs it,
                                // and the result is "".
                                strTagValue = Source_DS.Tables[SourceIndex].AsEnumerable().Where(row => row != null && Functions.Is_Numeric(row[Report_Tag_ColName]))
                                                    .Min(x => Convert.ToDouble(x[Report_Tag_ColName]));
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.Maximum)
                            {
                                strTagValue = Source_DS.Tables[SourceIndex].AsEnumerable().Where(row => row != null && Functions.Is_Numeric(row[Report_Tag_ColName]))
                                                        .Max(x => Convert.ToDouble(x[Report_Tag_ColName]));

                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.Average)
                            {
                                strTagValue = Source_DS.Tables[SourceIndex].AsEnumerable().Where(row => row != null && Functions.Is_Numeric(row[Report_Tag_ColName]))
                                                        .Average(x => Convert.ToDouble(x[Report_Tag_ColName]));

                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.Total)
                            {
                                // For example, if Is_Numeric accepts "3" and "7" and rejects "x",
                                // the values "3", "x" and "7" give Minimum 3, Maximum 7, Average 5
                                // and Total 10. Total on no numeric rows is 0.
                                strTagValue = Source_DS.Tables[SourceIndex].AsEnumerable().Where(row => row != null && Functions.Is_Numeric(row[Report_Tag_ColName]))
                                                        .Sum(x => Convert.ToDouble(x[Report_Tag_ColName]));

                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.Count)
                            {
                                // Count is the number of numeric rows, 2 in the example above.
                                // Zero is a real value here, because "0" is not empty.
                                strTagValue = Source_DS.Tables[SourceIndex].AsEnumerable().Where(row => row != null && Functions.Is_Numeric(row[Report_Tag_ColName]))
                                                        .Count();

                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.StartValue)
                            {
                                // The start value is row 0 converted to a string; the end value
                                // below is the last row.
                                strTagValue = Source_DS.Tables[SourceIndex].Rows[0][Report_Tag_ColName]?.ToString() ?? "";
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.StartDateTime)
                            {                                
                                // StartDateTime needs the log date-time column. Without it the
                                // value stays "".
                                if (Source_DS.Tables[SourceIndex].Columns.Contains(ClsDeclaration.strLogDateTimeColumn))
                                    strTagValue = Source_DS.Tables[SourceIndex].Rows[0][ClsDeclaration.strLogDateTimeColumn];

                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.EndValue)
                            {
                                // Rows.Count - 1 is the last row. The check at the top of this
                                // path guarantees at least one row.
                                strTagValue = Source_DS.Tables[SourceIndex].Rows[Source_DS.Tables[SourceIndex].Rows.Count - 1][Report_Tag_ColName]?.ToString() ?? "";
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.EndDateTime)
                            {
                                // EndDateTime is the last row's log date-time as a string, and
                                // also needs the log date-time column.
                                if (Source_DS.Tables[SourceIndex].Columns.Contains(ClsDeclaration.strLogDateTimeColumn))
                                    strTagValue = Source_DS.Tables[SourceIndex].Rows[Source_DS.Tables[SourceIndex].Rows.Count - 1][ClsDeclaration.strLogDateTimeColumn]?.ToString() ?? "";
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.DifferentiationValue_First_Last)
                            {
                                // First minus last: with a first value of 120 and a last value of
                                // 100 the result is 20. Both values must pass Is_Numeric,
                                // otherwise the pair is logged and strTagValue stays "".
                                strFirstValue = Source_DS.Tables[SourceIndex].Rows[0][Report_Tag_ColName]?.ToString() ?? "";
                                strLastValue = Source_DS.Tables[SourceIndex].Rows[Source_DS.Tables[SourceIndex].Rows.Count - 1][Report_Tag_ColName].ToString() ?? "";
                                if (Functions.Is_Numeric(strFirstValue) && Functions.Is_Numeric(strLastValue))
                                {
                                    strTagValue = Convert.ToDouble(strFirstValue) - Convert.ToDouble(strLastValue);
                                }
                                else Functions.WriteErrorLogFile("Control_DataPosition", "Difference_Value_First_Last Error FV: - " + strFirstValue+", LV: -"+strLastValue + " for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString(), ref exception, Error_File_Name);
                            }
                            else if (Convert.ToInt32(Tables_Cells_Controls_Tags_DR["ControlDataPosition"]) == (int)Peltetra_Enum.Data_Position.DifferentiationValue_Last_First)
                            {
                                strFirstValue = Source_DS.Tables[SourceIndex].Rows[0][Report_Tag_ColName]?.ToString() ?? "";
                                strLastValue = Source_DS.Tables[SourceIndex].Rows[Source_DS.Tables[SourceIndex].Rows.Count - 1][Report_Tag_ColName].ToString() ?? "";
                                if (Functions.Is_Numeric(strFirstValue) && Functions.Is_Numeric(strLastValue))
                                {
                                    // Last minus first: with the same 120 and 100 the result is
                                    // -20.
                                    strTagValue = Convert.ToDouble(strLastValue) - Convert.ToDouble(strFirstValue);
                                }
                                else Functions.WriteErrorLogFile("Control_DataPosition", "Difference_Value_Last_First Error LV: - " + strLastValue + ", FV: -" + strFirstValue + " for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString(), ref exception, Error_File_Name);
                            }

                        }
                        catch (Exception ex)
                        {
                            // An exception inside any data position is logged and the method
                            // returns. strTagValue is assigned only after its expression
                            // completes, so it is still "".
                            Functions.WriteErrorLogFile("Control_DataPosition", "Error for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString() + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, Error_File_Name);
                            return;
                        }
                    }
                    
                }
                   

                // An empty value skips all formatting and the caller gets "".
                if ((strTagValue?.ToString() ?? "") == string.Empty) return;
                if (Tables_Cells_Controls_Tags_DR != null  && (Tables_Cells_Controls_Tags_DR["TagType"]?.ToString() ?? "") == ClsDeclaration.strNumberControlType)
                {
                    // Number-type tags go through Format_Number using the tag row's settings. Its
                    // message goes to the class field FormatNoErrorMessage, not to exception.
                    strTagValue = Format_Number(strTagValue?.ToString() ?? "", Tables_Cells_Controls_Tags_DR, out FormatNoErrorMessage);
                }
                    
                if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["TagType"]?.ToString() ?? "") == ClsDeclaration.strDateTimeControlType && (strTagValue?.ToString() ?? "") != string.Empty)
                {
                    try
                    {                    
                        // Date-time tags are parsed with DateTime.TryParse under the current
                        // culture. Text that fails to parse is kept unchanged. ControlTagDateTime
                        // is a class field, and an empty ControlFormat gives .NET's default
                        // DateTime text.
                        if (DateTime.TryParse(strTagValue?.ToString() ?? "" , out ControlTagDateTime))
                        strTagValue = ControlTagDateTime.ToString(Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "");
                    }
                    catch (Exception ex)
                    {
                        Functions.WriteErrorLogFile("Control_DataPosition", "Error for " + ClsDeclaration.strTagConfigId + ":- " + TagConfigId.ToString() + Environment.NewLine + Environment.NewLine + ex.Message, ref exception, Error_File_Name);
                    }
                }
                
                
            }
            catch (Exception ex)
            {
                // Any unexpected error is logged under "Report_Tag_Value", and strTagValue keeps
                // what it held at that point.
                Functions.WriteErrorLogFile("Report_Tag_Value", ex.Message, ref exception, Error_File_Name);                
            }
        }
        /// <summary>
        /// Gets the data column name of the tag in the data row's table
        /// </summary>
        private string Get_Tag_CoumnName(DataRow Table_Data_DR, DataRow Table_Cell_Control_DR, DataRow? Tables_Cells_Controls_Tags_DR)
        {
            // Returns "" when no candidate matches. Callers treat "" as meaning no column.
            string strReturn = string.Empty;
            Exception? exception = null;
            try
            {
                // Candidates are tried in a fixed order: TagId, [TagId], TagPath, [TagPath],
                // TagConfigId, [TagConfigId], then the shared value column. For TagId 101 the
                // method returns "101" if that column exists, otherwise "[101]", and only then
                // moves to TagPath. A null tag row throws here, and the outer catch logs it and
                // returns "".
                if (Table_Data_DR.Table.Columns.Contains(Tables_Cells_Controls_Tags_DR["TagId"].ToString() ?? ""))
                     strReturn = Tables_Cells_Controls_Tags_DR["TagId"].ToString() ?? "";
                else if (Table_Data_DR.Table.Columns.Contains("[" + Tables_Cells_Controls_Tags_DR["TagId"].ToString() + "]"))
                     strReturn = "[" + Tables_Cells_Controls_Tags_DR["TagId"].ToString() + "]";
                else if (Table_Data_DR.Table.Columns.Contains(Tables_Cells_Controls_Tags_DR["TagPath"].ToString() ?? ""))
                     strReturn = Tables_Cells_Controls_Tags_DR["TagPath"].ToString() ?? "";
                else if (Table_Data_DR.Table.Columns.Contains("[" + Tables_Cells_Controls_Tags_DR["TagPath"].ToString() + "]"))
                     strReturn = "[" + Tables_Cells_Controls_Tags_DR["TagPath"].ToString() + "]";
                else if (Table_Data_DR.Table.Columns.Contains(Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() ?? ""))
                     strReturn = Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() ?? "";
                else if (Table_Data_DR.Table.Columns.Contains("[" + Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() + "]"))
                    strReturn = "[" + Tables_Cells_Controls_Tags_DR["TagConfigId"].ToString() + "]";
                else if (Table_Data_DR.Table.Columns.Contains(ClsDeclaration.strValueColumnName))
                     strReturn = ClsDeclaration.strValueColumnName;
                

                // Last resort: a column named after the control type's enum member and the control
                // id joined by "_", such as "FixedText_42" for control 42.
                if(strReturn == string.Empty)
                {
                    try
                    {
                        // A ControlType that cannot convert throws, and the empty catch leaves
                        // strReturn as "".
                        var chk1 = (Peltetra_Enum.Control_Type)Convert.ToInt32(Table_Cell_Control_DR[ClsDeclaration.strControlTypeColumn]);
                        strTemp = chk1.ToString() + "_" + Table_Cell_Control_DR[ClsDeclaration.strColControlId]?.ToString();
                        if (Table_Data_DR.Table.Columns.Contains(strTemp)) strReturn = strTemp;
                    }
                    catch { }
                    
                }

                try
                {
                    // Logs only; "" is still returned, and the caller decides whether that is an
                    // error.
                    if (strReturn == string.Empty)
                    {
                        strTemp = "Data Column does not exist for TagconfigId:- " + Tables_Cells_Controls_Tags_DR[ClsDeclaration.strTagConfigId].ToString();
                        Functions.WriteErrorLogFile("Get_Tag_CoumnName", strTemp, ref exception, Error_File_Name);
                    }
                    

                }
                catch (Exception ex) { Functions.WriteErrorLogFile("Get_Tag_CoumnName", ex.Message, ref exception, Error_File_Name); }

            }
            catch (Exception ex) { Functions.WriteErrorLogFile("Get_Tag_CoumnName", ex.Message, ref exception, Error_File_Name); }

            // Returns the first name that exists in the row's table, or "".
            return strReturn;
        }
        /// <summary>
        /// Looks up a named value in the Report_Parameters table. Every caller in this method
        /// passes a fixed parameter name.
        /// </summary>
        private string Report_Filter_Params_Value(string Parameter)
        {
            DataRow? dr = null;
            string strReturn = string.Empty;
            try
            {                 
                        // Builds a filter such as name='AddOn3' and takes the first matching row's
                        // value column as text. A missing row, a missing table or a failing filter
                        // all give "", because any exception is swallowed.
                        dr = Report_DS.Tables[(int)Peltetra_Enum.Report_Table.Report_Parameters].Select("name='" + Parameter + "'").FirstOrDefault();
                        if (dr != null)
                            strReturn = dr["value"].ToString() ?? "";
            }
            catch (Exception) { }

            return strReturn;
        }
    }
}
