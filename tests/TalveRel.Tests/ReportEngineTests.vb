' Report engine (016 TalveRel) runs as DrataNo's Report_Schedule runs it; the logged values come from a SQL source
' on the SQL Server stand-in (stubs/SqlServerStandIn, 127.0.0.1:1433, started by .ci/run).
<Collection("Reports")>
Public Class ReportEngineTests
    Private ReadOnly objFixture As ReportFixture

    Public Sub New(ByVal fixture As ReportFixture)
        objFixture = fixture
    End Sub

    Private Function DesignLogReport(ByVal strName As String, ByVal strOutput As String) As Long
        Dim lngReportId = objFixture.AddReport(strName, strOutput)
        Dim lngTable = objFixture.AddTable(lngReportId, "PH", 1, "STD", 1, 3)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 30, Control_Type.LeftLogo)
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 40, Control_Type.CompanyName)
        objFixture.AddCell(lngReportId, lngTable, 0, 2, 30, Control_Type.PageNumber, "Page ")
        lngTable = objFixture.AddTable(lngReportId, "RH", 1, "STD", 1, 1)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 100, Control_Type.ReportName)
        lngTable = objFixture.AddTable(lngReportId, "DS", 1, "STD", 1, 2)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 50, Control_Type.TextLabel, "Reactor R-101")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 50, Control_Type.TextLabel, "Operator shift A")
        lngTable = objFixture.AddTable(lngReportId, "DS", 2, "DAT", 2, 3)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 40, Control_Type.TextLabel, "Time")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 30, Control_Type.TextLabel, "Temperature")
        objFixture.AddCell(lngReportId, lngTable, 0, 2, 30, Control_Type.TextLabel, "Pressure")
        objFixture.AddCell(lngReportId, lngTable, 1, 0, 40, Control_Type.LogDateTime, "", 0, "dd-MM-yyyy HH:mm")
        objFixture.AddCell(lngReportId, lngTable, 1, 1, 30, Control_Type.ReportTag, "", objFixture.lngTagTT101, "2")
        objFixture.AddCell(lngReportId, lngTable, 1, 2, 30, Control_Type.ReportTag, "", objFixture.lngTagPT201, "2")
        Return lngReportId
    End Function

    <Fact>
    Public Sub PdfReportHoldsHeaderLabelsAndLoggedValues()
        Dim lngReportId = DesignLogReport("Reactor Log", "PDF")
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        Assert.True(File.Exists(strPdf), strPdf)
        Dim strText = ReportFixture.PdfText(strPdf)
        Assert.Contains("Sunrise Pharma Ltd", strText)
        Assert.Contains("Reactor Log", strText)
        Assert.Contains("Reactor R-101", strText)
        Assert.Contains("Temperature", strText)
        Assert.Contains("21.50", strText)
        Assert.Contains("22.75", strText)
        Assert.Contains("24.25", strText)
        Assert.Contains("1.75", strText)
    End Sub

End Class
