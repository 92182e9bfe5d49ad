// Report-engine enums of namespace Peltetra_Enum that 015/017 read (the missing enum file; the numbers
// follow the codes the VB designer writes: 006_RalraVan/src/modStructures.vb Control_Type and ControlDataPosition).
namespace Peltetra_Enum
{
    /// <summary>
    /// Most members carry explicit numbers, and those without one follow the previous member:
    /// AddOn2 to AddOn15 become 4 to 17, and L1_LoginName to L3_Comments become 81 to 88.
    /// </summary>
    public enum Control_Type
    {
        ApplicationName = 0, AuditTrailPrefix = 2, AddOn1 = 3, AddOn2, AddOn3, AddOn4, AddOn5, AddOn6, AddOn7, AddOn8, AddOn9, AddOn10, AddOn11, AddOn12, AddOn13, AddOn14, AddOn15,
        Batch_No_Value = 20, Batch_StartTime = 21, Batch_EndTime = 22, EmptyBorder = 23, Batch_Lot_Duration = 27, Batch_No_Value_Only = 28,
        CompanyName = 40, CurrentUser = 41,
        L1_LogDateTime = 80, L1_LoginName, L1_Comments, L2_LogDateTime, L2_LoginName, L2_Comments, L3_LogDateTime, L3_LoginName, L3_Comments,
        L1_CommentsCategory = 93, L2_CommentsCategory, L3_CommentsCategory,
        FromDate = 100, Graph = 120,
        CompanyLogo_L = 220, Log_DateTime = 221, LogInterval = 222, Duration = 223, Lot_No_Value = 224, Lot_No_Value_Only = 225,
        PageNumber = 300, Product_Name = 301, Product_Code = 302, ReportPrintedDateTime = 303,
        ReportName = 340, ReportCode = 341, FixedText = 342, CompanyLogo_R = 343,
        Shift_Id = 360, Shift_StartTime = 361, Shift_EndTime = 362, SrNo = 363, L2_Id = 368, L2_Code = 369, L2_Desc = 370,
        ToDate = 381, TagNameText = 382,
        L1_Id = 400, L1_Code = 401, L1_Desc = 402
    }
    /// <summary>
    /// The filter query casts these to int, so Table = 0 and Connected_Output_Label = 1 select tag
    /// cells, while Label_Value = 2 and Split_Label = 3 select common label cells. Reordering
    /// members changes that SQL.
    /// </summary>
    public enum Contol_Type { Table, Connected_Output_Label, Label_Value, Split_Label }
    public enum Data_Position
    {
        StartDateTime = 5, StartValue = 4, EndValue = 8, EndDateTime = 9, DifferentiationValue_First_Last = 12, DifferentiationValue_Last_First = 14,
        Total = 18, Minimum = 19, Maximum = 20, Average = 21, Count = 22, LastRow = 23
    }
    /// <summary>
    /// ReportTag_Parameter_Filter uses these positions as indexes into Report_DS.Tables and their
    /// names as table names, so Reports_Tables_Cells_Controls_Tags must stay at 5.
    /// </summary>
    public enum Report_Table
    {
        ReportTable = 0, Reports, Reports_Tables, Reports_Tables_Cells, Reports_Tables_Cells_Controls, Reports_Tables_Cells_Controls_Tags,
        Reports_Tables_Cells_Controls_Tags_Graph, Source_Data, Report_Filter_Params, Reports_ESignature_Log, CommentsLogTemp,
        /// <summary>
        /// Each alias shares its target's number (7 and 8), so ToString on that value may return
        /// either name.
        /// </summary>
        ConfigI_TablesCells_Control_Tags = Source_Data, Report_Parameters = Report_Filter_Params
    }
    public static class Table_Type
    {
        /// <summary>
        /// These codes are compared with a table row's TableType, and only "STD" adds the graph-tag
        /// join to the filter query.
        /// </summary>
        public const string Std_Table = "STD", Data_Table = "DAT", Group_Table = "GPT", Split_TablePT = "SPT";
    }
    public static class Report_Type { public const string Batch = "BH"; }
    public static class File_Extension { public const string JSON = "json"; }
    public enum Chart_Type { Line, Pie }
}
