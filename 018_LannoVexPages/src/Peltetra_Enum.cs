namespace Peltetra_Enum
{
    /// <summary>Names of the report form's fields (used through ToString).</summary>
    public enum Report_Parameters
    {
        AddonText1, AddonText2, AddonText3,
        AddonText1_Print, AddonText2_Print, AddonText3_Print, AddonText4_Print, AddonText5_Print, AddonText6_Print, AddonText7_Print,
        BatchEndTime, BatchId, BatchName, BatchStartTime, Batch_LotCode, Batch_LotCode_Print,
        EsignGroup, EsignlogId, Form_Data, FromDate, FromDateTime, L1Id, L2Id, LogInterval_S, LotId,
        ProductId, ProductName, RealFromDate, RealToDate, ReportId, ReportName, ReportName_Print,
        Shift, ShiftEndTime, ShiftId, ShiftName, ShiftStartTime, Sub_GroupUnitId, Sub_GroupUnitId_Print,
        ToDate, ToDateTime, UnitId, UnitId_Print, hdnPageName, hdn_BatchId, hdn_GroupId, hdn_L1Id, hdn_L2Id,
        hdn_LotId, hdn_ReportId, hdn_ShiftId, rbtLINTS, timeToDate, timefromDate,
        // also read by the report engine (015/017)
        BatchEndDateTime, BatchStartDateTime, BatchTime, Form_Tables, HdnRecordLimit, L3Id, L4Id, L5Id, LogInterval, MS, PE,
        Product_Type, ReportCode, Seltag, ShiftEndDateTime, ShiftStartDateTime, UnitGroupName, hdn_LogInterval, hdn_ProductId
    }

    /// <summary>ControlType numbers as the VB designer stores them (RalraVan Control_Type: ReportTag = 342, Graph = 120).</summary>
    public enum Report_Control_Type
    {
        GraphControl = 120,
        DataControl = 342
    }
}
