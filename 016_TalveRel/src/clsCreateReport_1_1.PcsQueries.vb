Imports NPOI.SS.UserModel
Imports Proficy.Historian.ClientAccess.API
Imports System.Math
Imports NPOI.HSSF.Util

Imports System.Web.HttpUtility
Imports Newtonsoft.Json
Imports NPOI.Util
Imports DalviTor_2_2_Functions

Partial Public Class clsCreateReport_1_1


    Private Function PCS7TableSQlQuery_BAK() As String
        Dim MySqlQuery As String = String.Empty
        strQuery = String.Empty
        ' The separator is written before every id except the first, so ids 11, 12 and 13 give
        ' "11;12;13".
        For indexLoop = 0 To MyTempDataTable.Rows.Count - 1
            If MySqlQuery <> String.Empty Then MySqlQuery &= ";"
            MySqlQuery &= MyTempDataTable.Rows(indexLoop).Item("TagId")
        Next
        Dim RepotStartTime As String
        Dim RepotEndTime As String

        ' The window is the batch start and end for report type "BH", the shift times when ShiftId
        ' is set, and otherwise FromDateTime and ToDateTime. Both ends are moved by the first tag
        ' row's TimeOffSet; for example, 60 with a from time of 08:00 gives 09:00.
        If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" Then
            RepotStartTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime"))))
            RepotEndTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime"))))
        Else
            If ReportFormDataTable.Rows(0).Item("ShiftId") & "" <> String.Empty Then
                RepotStartTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime"))))
            Else
                RepotStartTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"))))
            End If
        End If

        ' DateAdd returned a Date that was stored as a String, so both ends go through
        ' TranslateDateTime again before they enter the SQL text.
        RepotStartTime = TranslateDateTime(RepotStartTime)
        RepotEndTime = TranslateDateTime(RepotEndTime)
        ' Quotes in tag ids are doubled so the list stays inside its N'...' literal.
        MySqlQuery = MySqlQuery.Replace("'", "''")
        Return $"EXEC [IS].[udsp_getTagAggregation]
		@tagIds =  N'{MySqlQuery}',
		@TimeBegin = N'{RepotStartTime}',
        @TimeEnd = N'{RepotEndTime}',
		@Aggregation='INT_SaH', --SUM, MIN, MAX, COUNT, NUM, INT_SaH, INT_Lin, AVG, WAV_SaH, WAV_Lin
        @Timestep = N'{intLogInterval.ToString}';"
    End Function

    ''' <summary>
    '''  Query for Batch Summary report
    ''' </summary>
    ''' <remarks>Batch/Shift/Daily/Hourly</remarks>
    Private Function PCS7TableSQlQuery() As String
        Dim MySqlQuery As String = String.Empty
        strQuery = String.Empty
        Dim RepotStartTime As String
        Dim RepotEndTime As String
        ' The window is chosen as in PCS7TableSQlQuery_BAK, but the TimeOffSet is subtracted. An
        ' offset of 60 with a from time of 08:00 gives 07:00.
        If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" Then
            RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime"))))
            RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime"))))
        Else
            If ReportFormDataTable.Rows(0).Item("ShiftId") & "" <> String.Empty Then
                RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime"))))
            Else
                RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"))))
            End If
        End If
        RepotStartTime = TranslateDateTime(RepotStartTime)
        ' The end is moved one second later, so an end of 16:00:00 becomes 16:00:01.
        RepotEndTime = TranslateDateTime(DateAdd("S", 1, TranslateDateTime(RepotEndTime)))

        ' Each tag row adds its own EXEC to strQuery, ending in ";". Three tag rows give three
        ' calls in one batch, all over the same window. The shared strQuery is also the value
        ' returned.
        For indexLoop = 0 To MyTempDataTable.Rows.Count - 1
            MySqlQuery = MyTempDataTable.Rows(indexLoop).Item("TagId")
            MySqlQuery = MySqlQuery.Replace("'", "''")
            strQuery &= $"EXEC [IS].[udsp_getTagTable]
		                           @tagIds =  N'{MySqlQuery}',
		                           @TimeBegin = N'{RepotStartTime}',
                                   @TimeEnd = N'{RepotEndTime}';"
        Next

        Return strQuery
    End Function


    Private Function PCS7_AlarmEvent_TableSQlQuery() As String
        strQuery = String.Empty
        Dim RepotStartTime As String
        Dim RepotEndTime As String
        If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" Then
            RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime"))))
            RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime"))))
        Else
            If ReportFormDataTable.Rows(0).Item("ShiftId") & "" <> String.Empty Then
                RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime"))))
            Else
                RepotStartTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime"))))
                RepotEndTime = DateAdd(DateInterval.Minute, -CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), CDate(TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime"))))
            End If
        End If
        RepotStartTime = TranslateDateTime(RepotStartTime)
        RepotEndTime = TranslateDateTime(RepotEndTime)

        ' The "{BatchId}" placeholder in SourceFilter is replaced by the report's BatchId, with
        ' that id's quotes doubled. The rest of SourceFilter goes into the '...' literal as it
        ' stands.
        Dim ExpressionCondition As String = MyTempDataTable.Rows(0)("SourceFilter").ToString.Replace("{BatchId}", ReportFormDataTable.Rows(0).Item("BatchId").ToString.Replace("'", "''"))

        strQuery &= $"EXEC [IS].[udsp_getMessageTable]
		                           @projectUID =  '{MyTempDataTable.Rows(0)("BadQualityValue").ToString()}',
                                   @lcid = 1033,
		                           @timeBegin = N'{RepotStartTime}',
                                   @timeEnd = N'{RepotEndTime}',
		                           @ExpressionCondition='{ExpressionCondition}',
                                   @maxcount = 5000;"
        Return strQuery
    End Function

End Class
