' Shared string codes and integer enums for report tables, sources, controls and layout, plus one
' module-wide DataTable holding the parameters of a report form. The constant sets are plain
' strings, so values are matched by text, and several sets share the same text across structures.
' Many enum members also carry a Description attribute with a short code of their own, which can
' differ from the member's integer value. ReportFormDataTable stays Nothing until
' CreateReportFormDataTable runs, so that call must come before any row is added or read.
Imports System.ComponentModel

Public Module modStructures
    ''' <summary>
    ''' Table kind codes; AL, AU and MKT hold the same text as ReportType.Alarm, ReportType.Audit
    ''' and ReportType.MKT, so one string compares equal against either set.
    ''' </summary>
    Public Structure TableType
        Public Const STD = "STD"
        Public Const DAT = "DAT"
        Public Const SUT = "SUT"
        Public Const SPT = "SPT"
        Public Const DPT = "DPT"
        Public Const MKT = "MKT"
        Public Const AL = "AL"
        Public Const AU = "AU"
        Public Const EVT = "EVT"
        Public Const DYT = "DYT"
        Public Const GPT = "GPT"
    End Structure
    Public Structure PropertyTypeValue
        Public Const Table = "Table"
        Public Const TableCell = "TableCell"
        Public Const AddControl = "AddControl"
        Public Const ControlProperties = "ControlProperties"
        Public Const TagProperties = "TagProperties"
    End Structure

    ''' <summary>
    ''' Report kind codes, two letters each except MKT.
    ''' </summary>
    Public Structure ReportType
        Public Const DataLog = "DL"
        Public Const Batch = "BH"
        Public Const Shift = "SH"
        Public Const Alarm = "AL"
        Public Const Audit = "AU"
        Public Const MKT = "MKT"
    End Structure

    ''' <summary>
    ''' The four OPC entries hold exactly the text of the OPCSource constants, so a source string
    ''' read from settings matches either structure.
    ''' </summary>
    Public Structure SourceType
        Public Const OPCDA = "OPC DA"
        Public Const OPCHDA = "OPC HDA"
        Public Const OPCUA = "OPC UA"
        Public Const OPCAE = "OPC AE"
        Public Const SQL = "SQL"
        Public Const SQL_CSV = "SQL_CSV"
        Public Const PROFICY_HISTORIAN = "PROFICY HISTORIAN"
        Public Const MS_ACCESS = "MS ACCESS"
        Public Const SQLite = "SQLite"
    End Structure
    Public Structure OPCSource
        Public Const OPCDA = "OPC DA"
        Public Const OPCHDA = "OPC HDA"
        Public Const OPCUA = "OPC UA"
        Public Const OPCAE = "OPC AE"
    End Structure
    ''' <summary>
    ''' Brand codes are numeric strings, so they must be compared as text ("1"), not as the integer
    ''' 1.
    ''' </summary>
    Public Structure Brand
        Public Const WinCC = "1"
        Public Const Emerson = "2"
        Public Const Rockwell = "3"
    End Structure

    ''' <summary>
    ''' SQLDb holds "SQL", the same text as SourceType.SQL, and Historian matches
    ''' ReportDataSource.Historian.
    ''' </summary>
    Public Structure BatchSource
        Public Const Historian = "Historian"
        Public Const DvHisDb = "DvHisDb"
        Public Const SQLDb = "SQL"
    End Structure
    ''' <summary>
    ''' DVHisDB here and DvHisDb in BatchSource differ only in letter case, so an ordinal comparison
    ''' tells them apart while a case-insensitive one does not.
    ''' </summary>
    Public Structure ReportDataSource
        Public Const Historian = "Historian"
        Public Const DVHisDB = "DVHisDB"
        Public Const EJournal = "EJournal"
        Public Const AllEvent = "AllEvent"
        Public Const ConditionEvent = "ConditionEvent"
        Public Const DATA = "DATA"
        Public Const TagTable = "TagTable"
        Public Const FloatTable = "FloatTable"
        Public Const StringTable = "StringTable"
    End Structure

    ''' <summary>
    ''' The Description of each member repeats its integer as text.
    ''' </summary>
    Public Enum Page_Break As Integer
        <Description("0")> No_Page_Break = 0
        <Description("1")> New_Page_After = 1
        'Indicates whether the table should start on new Page 
        'Yes=1 
        'No = 0 
    End Enum

    Public Enum Control_Aligment As Integer
        <Description("0")> Vertical = 0
        <Description("1")> Horizontal = 1
    End Enum


    ''' <summary>
    ''' The integer values run 0 to 5 as an index, while the Descriptions hold single-bit codes 1,
    ''' 2, 4, 8 for the four sides, and BOX carries 15, which is 1+2+4+8, all four sides at once.
    ''' </summary>
    Public Enum Cell_Border As Integer
        <Description("0")> NO_BORDER = 0
        <Description("1")> TOP_BORDER = 1
        <Description("2")> BOTTOM_BORDER = 2
        <Description("4")> LEFT_BORDER = 3
        <Description("8")> RIGHT_BORDER = 4
        <Description("15")> BOX = 5
    End Enum

    Public Enum Table_Aligment As Integer 'Left=0 / Center=1 / Right=2 
        <Description("0")> ALIGN_LEFT = 0
        <Description("1")> ALIGN_CENTRE = 1
        <Description("2")> ALIGN_RIGHT = 2
    End Enum

    Public Enum Table_Border As Integer 'No Border=0 / Border=1 
        <Description("0")> NO_BORDER = 0
        <Description("1")> BORDER = 1
    End Enum

    ''' <summary>
    ''' Unlike the neighbouring enums, these members carry no Description attribute.
    ''' </summary>
    Public Enum Table_Flow_Break As Integer
        No = 0
        Yes = 1
    End Enum

    Public Enum Summary_Display As Integer
        '0-SummaryBottom, 1-SummaryTop, 2-BottomSummaryOnly, 3-TopSummaryOnly
        <Description("B")> Bottom = 0
        ''' <summary>
        ''' Descriptions give the letter codes B, T, BS and TS for the four placements, in the same
        ''' order as the integers 0 to 3.
        ''' </summary>
        <Description("T")> Top = 1
        <Description("BS")> Bottom_Summary = 2
        <Description("TS")> Top_Summary = 3
    End Enum

    Public Enum Table_Width_Type As Integer  'User_Defined=0 / AUTO=1 
        ''' <summary>
        ''' D marks a width set by the user and A an automatic width.
        ''' </summary>
        <Description("D")> User_Defined = 0
        <Description("A")> Auto = 1
    End Enum

    ''' <summary>
    ''' The values run 0 to 27 without gaps; 0 to 11 come in groups of four for current, first and
    ''' last value, each as plain value, date, conditional value and conditional date, so slot 11
    ''' plays the same role as 3 and 7.
    ''' </summary>
    Public Enum ControlDataPosition As Integer
        Current_Value = 0
        Current_Value_Date = 1
        Current_Value_Conditional = 2
        Current_Value_Date_Conditional = 3
        First_Value = 4
        First_Value_Date = 5
        First_Value_Conditional = 6
        First_Value_Date_Conditional = 7
        Last_Value = 8
        Last_Value_Date = 9
        Last_Value_Conditional = 10
        Last_Value_Conditional_Date = 11
        Difference_Value_First_Last = 12
        Difference_Value__First_Last_Conditional = 13
        Difference_Value_Last_First = 14
        Difference_Value_Last_First_Conditional = 15
        Difference_Date = 16
        Difference_Date_Conditional = 17
        Sum_Value = 18
        Min_Value = 19
        Max_Value = 20
        Avg_Value = 21
        Count_Value = 22
        CurrentRow_Value = 23
        First_Row = 24
        Formula_Row = 25
        Range = 26
        Tag_Name = 27
    End Enum

    Public Structure Report_Application_Version
        Public Const V_1_1_0_0 = "2.1.0.0"
    End Structure

    ''' <summary>
    ''' Members with an explicit number start a block and each following member takes the previous
    ''' value plus one, e.g. BatchNo = 20 gives BatchStartTime = 21 up to BatchDuration = 27. A
    ''' block that grows past the next explicit start repeats that start's value without any
    ''' compiler error.
    ''' </summary>
    Public Enum Control_Type As Integer
        ApplicationName = 0
        AlarmTag
        AuditTag
        AddOn1
        AddOn2
        AddOn3
        AddOn4
        AddOn5
        BatchNo = 20
        BatchStartTime
        BatchEndTime
        BlankCell
        BatchEvents_Text
        BatchSize
        BatchId
        BatchDuration
        CompanyName = 40
        CurrentUser
        ''' <summary>
        ''' E-signature block: L1 fields take 80 to 82, L2 83 to 85, L3 86 to 88, the Event members
        ''' 89 to 92 and the three CommentsCategory members 93 to 95, below FromDateTime at 100.
        ''' </summary>
        ESignature_LogDateTime_L1 = 80
        ESignature_LoginName_L1
        ESignature_UserComments_L1
        ESignature_LogDateTime_L2
        ESignature_LoginName_L2
        ESignature_UserComments_L2
        ESignature_LogDateTime_L3
        ESignature_LoginName_L3
        ESignature_UserComments_L3
        EventName
        EventStartTime
        EventEndTime
        EventDuration
        ESignature_CommentsCategory_L1
        ESignature_CommentsCategory_L2
        ESignature_CommentsCategory_L3
        FromDateTime = 100
        FormulaField
        Graph = 120
        ''' <summary>
        ''' LeftLogo = 220 gives LogDateTime 221 through LotId 225.
        ''' </summary>
        LeftLogo = 220
        LogDateTime
        LogInterval
        LogDateDuration
        LotNo
        LotId
        PageNumber = 300
        ProductName
        ProductCode
        PrintDateTime
        PhaseStartTime
        PhaseEndTime
        PhaseDuration
        ''' <summary>
        ''' ReportName = 340 gives ReportCode 341, ReportTag 342, RightLogo 343 and
        ''' ReportTag_Multiple 344.
        ''' </summary>
        ReportName = 340
        ReportCode
        ReportTag
        RightLogo
        ReportTag_Multiple
        ''' <summary>
        ''' This block is the longest one: it runs from 360 to Summary_Max_LogDateTime at 373,
        ''' leaving six free values before TextLabel at 380.
        ''' </summary>
        ShiftName = 360
        ShiftStartTime
        ShiftEndTime
        SrNo
        Summary_Min
        Summary_Max
        Summary_Avg
        Summary_Sum
        Sub_Unit_Name
        Sub_Unit_Code
        Sub_Unit_Desc
        Summary_MKT
        Summary_Min_LogDateTime
        Summary_Max_LogDateTime
        TextLabel = 380
        ToDateTime
        Tag_Name
        Total_EventDuration
        Unit_Name = 400
        Unit_Code
        Unit_Desc
        ''' <summary>
        ''' Controls of the report designer that have no member above (cell contents other than tag values).
        ''' </summary>
        DatesTable = 500
        ''' <summary>
        ''' These continue from DatesTable = 500, ending at Image = 514.
        ''' </summary>
        Text_Month_Year
        Status
        Picture_Header
        Logo_Control
        Horizantal_lines
        Comparison_Header
        Classic_Methanol_Table_Cell
        Evio_Methanol_Table_Cell
        Methanol_Table_Cell
        Date_Control
        Fixed_Date_Control
        Choice
        TextBox
        Image
    End Enum

    ''' <summary>
    ''' Report sections in drawing order; GetReportSection turns each into its code (PH, PHL, PHR, RH, DS, RF, PF).
    ''' </summary>
    Public Enum Section As Integer
        ''' <summary>
        ''' Values are the section's position from 0 to 6, with the left and right page-header parts
        ''' placed between PageHeader and ReportHeader.
        ''' </summary>
        PageHeader = 0
        PageHeaderLeft = 1
        PageHeaderRight = 2
        ReportHeader = 3
        Details = 4
        ReportFooter = 5
        PageFooter = 6
    End Enum

    ''' <summary>
    ''' Shared by every caller of the module; holds Nothing until CreateReportFormDataTable is
    ''' called.
    ''' </summary>
    Public ReportFormDataTable As DataTable
    ''' <summary>
    ''' Builds a fresh schema with no rows and replaces any earlier table, so rows added before a
    ''' second call are lost to readers of the field.
    ''' </summary>
    Public Sub CreateReportFormDataTable()
        ReportFormDataTable = New DataTable
        ' Dates, ids and durations are kept as text in nearly every column, so callers format and
        ' parse them themselves.
        ReportFormDataTable.Columns.Add("FromDateTime", GetType(String))

        ReportFormDataTable.Columns.Add("ToDateTime", GetType(String))
        ReportFormDataTable.Columns.Add("ReportType", GetType(String))
        ReportFormDataTable.Columns.Add("ReportTypeTitle", GetType(String))
        ReportFormDataTable.Columns.Add("ReportId", GetType(String))
        ReportFormDataTable.Columns.Add("ReportName", GetType(String))
        ReportFormDataTable.Columns.Add("ReportCode", GetType(String))
        ReportFormDataTable.Columns.Add("GraphFilterOption", GetType(String))
        ReportFormDataTable.Columns.Add("UnitId", GetType(String))
        ReportFormDataTable.Columns.Add("Unit_Name", GetType(String))
        ReportFormDataTable.Columns.Add("Unit_Code", GetType(String))
        ReportFormDataTable.Columns.Add("Unit_Desc", GetType(String))
        ReportFormDataTable.Columns.Add("Sub_UnitId", GetType(String))
        ReportFormDataTable.Columns.Add("Sub_Unit_Name", GetType(String))
        ReportFormDataTable.Columns.Add("Sub_Unit_Code", GetType(String))
        ReportFormDataTable.Columns.Add("Sub_Unit_Desc", GetType(String))
        ReportFormDataTable.Columns.Add("ProductId", GetType(String))
        ReportFormDataTable.Columns.Add("ProductName", GetType(String))
        ReportFormDataTable.Columns.Add("ProductCode", GetType(String))
        ReportFormDataTable.Columns.Add("LogSection", GetType(String))
        ReportFormDataTable.Columns.Add("TagConfigIds", GetType(String))
        ReportFormDataTable.Columns.Add("Tag_Name", GetType(String))
        ReportFormDataTable.Columns.Add("BatchNo", GetType(String))
        ReportFormDataTable.Columns.Add("BatchId", GetType(String))
        ReportFormDataTable.Columns.Add("BatchStartTime", GetType(String))
        ReportFormDataTable.Columns.Add("BatchEndTime", GetType(String))
        ReportFormDataTable.Columns.Add("BatchEvents", GetType(String))
        ReportFormDataTable.Columns.Add("BatchEvents_Text", GetType(String))
        ReportFormDataTable.Columns.Add("BatchSize", GetType(String))
        ReportFormDataTable.Columns.Add("ShiftId", GetType(String))
        ReportFormDataTable.Columns.Add("ShiftName", GetType(String))
        ReportFormDataTable.Columns.Add("ShiftStartTime", GetType(String))
        ReportFormDataTable.Columns.Add("ShiftEndTime", GetType(String))
        ReportFormDataTable.Columns.Add("LogInterval", GetType(String))
        ReportFormDataTable.Columns.Add("CurrentUser", GetType(String))
        ReportFormDataTable.Columns.Add("ESignatureLevel", GetType(String))
        ReportFormDataTable.Columns.Add("ESignatureLogId", GetType(String))
        ReportFormDataTable.Columns.Add("LogIntervalType", GetType(String))

        ReportFormDataTable.Columns.Add("BatchDuration", GetType(String))
        ReportFormDataTable.Columns.Add("LogDateDuration", GetType(String))
        ReportFormDataTable.Columns.Add("EventStartTime", GetType(String))
        ReportFormDataTable.Columns.Add("EventEndTime", GetType(String))
        ' TotalEventDuration and PhaseDuration are the only TimeSpan columns; BatchDuration and
        ' LogDateDuration stay strings, so code reading the four durations must handle both types.
        ' This column name has no underscore, unlike Control_Type.Total_EventDuration, so name
        ' lookups must use this spelling.
        ReportFormDataTable.Columns.Add("TotalEventDuration", GetType(TimeSpan))
        ReportFormDataTable.Columns.Add("LotNo", GetType(String))
        ReportFormDataTable.Columns.Add("LotId", GetType(String))
        ReportFormDataTable.Columns.Add("PhaseStartTime", GetType(String))
        ReportFormDataTable.Columns.Add("PhaseEndTime", GetType(String))
        ReportFormDataTable.Columns.Add("PhaseDuration", GetType(TimeSpan))
        ReportFormDataTable.Columns.Add("PrintDateTime", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn1", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn2", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn3", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn4", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn5", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn6", GetType(String))
        ReportFormDataTable.Columns.Add("AddOn7", GetType(String))
        ReportFormDataTable.AcceptChanges()
    End Sub
End Module
