<Collection("Reports")>
Public Class DebugTmp
    Private ReadOnly objFixture As ReportFixture
    Public Sub New(ByVal fixture As ReportFixture)
        objFixture = fixture
    End Sub
    <Fact>
    Public Sub Dump()
        Dim lngReportId = objFixture.AddReport("Dbg", "PDF")
        Dim lngTable = objFixture.AddTable(lngReportId, "DS", 2, "DAT", 2, 2)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 40, Control_Type.TextLabel, "Time")
        objFixture.AddCell(lngReportId, lngTable, 1, 0, 40, Control_Type.LogDateTime, "", 0, "dd-MM-yyyy HH:mm")
        objFixture.AddCell(lngReportId, lngTable, 1, 1, 30, Control_Type.ReportTag, "", objFixture.lngTagTT101, "2")
        objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))
        Dim s As String = "TagDT=" & If(Reports_Tag_DataTable Is Nothing, "NULL", Reports_Tag_DataTable.Rows.Count & " cols:" & String.Join(",", Reports_Tag_DataTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
        s &= vbLf & "DS tables: " & If(MySourceDataSet Is Nothing, "NULL", String.Join(";", MySourceDataSet.Tables.Cast(Of DataTable).Select(Function(t) t.TableName & "=" & t.Rows.Count & "[" & String.Join(",", t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)) & "]")))
        s &= vbLf & "conn=" & GetSqlconnectionString(objFixture.lngSourceId.ToString, False)
        Dim q = GetSQLiteDataTable("SELECT * FROM Source_Config", strConfigDBName, False)
        s &= vbLf & "sc rows=" & q.Rows.Count
        Assert.True(False, s)
    End Sub
End Class
