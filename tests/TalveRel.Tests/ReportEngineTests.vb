' Report engine (016 TalveRel) runs as DrataNo's Report_Schedule runs it; the logged values come from a SQL source
' on the SQL Server stand-in (stubs/SqlServerStandIn, 127.0.0.1:1433, started by .ci/run).
<Collection("Reports")>
Public Class ReportEngineTests
    ''' <summary>
    ''' The single ReportFixture of the Reports collection; its config database, log database and
    ''' tag ids are shared by every test here, so each test designs a new report instead of editing
    ''' another test's.
    ''' </summary>
    Private ReadOnly objFixture As ReportFixture

    Public Sub New(ByVal fixture As ReportFixture)
        objFixture = fixture
    End Sub

    ''' <summary>
    ''' Builds the common test report: a page header with logo, company name and "Page " number, a
    ''' report-header table with the report name, a two-label data-section table, and a DAT table
    ''' whose row 0 holds headings and row 1 the record template of time, TT101 and PT201. Returns
    ''' the ReportId.
    ''' </summary>
    Private Function DesignLogReport(ByVal strName As String, ByVal strOutput As String) As Long
        Dim lngReportId = objFixture.AddReport(strName, strOutput)
        ' Section PH, serial 1, type STD, 1 row by 3 columns; the cell widths 30+40+30 add up to
        ' 100.
        Dim lngTable = objFixture.AddTable(lngReportId, "PH", 1, "STD", 1, 3)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 30, Control_Type.LeftLogo)
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 40, Control_Type.CompanyName)
        objFixture.AddCell(lngReportId, lngTable, 0, 2, 30, Control_Type.PageNumber, "Page ")
        lngTable = objFixture.AddTable(lngReportId, "RH", 1, "STD", 1, 1)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 100, Control_Type.ReportName)
        lngTable = objFixture.AddTable(lngReportId, "DS", 1, "STD", 1, 2)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 50, Control_Type.TextLabel, "Reactor R-101")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 50, Control_Type.TextLabel, "Operator shift A")
        ' TableSrNo 2 places this after the label table in the same DS section; its 2 rows are a
        ' heading row and one record row, which the output shows once per logged time.
        lngTable = objFixture.AddTable(lngReportId, "DS", 2, "DAT", 2, 3)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 40, Control_Type.TextLabel, "Time")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 30, Control_Type.TextLabel, "Temperature")
        objFixture.AddCell(lngReportId, lngTable, 0, 2, 30, Control_Type.TextLabel, "Pressure")
        ' TagConfigId 0 because this column shows the record's time, not a tag; the format is a
        ' .NET date pattern.
        objFixture.AddCell(lngReportId, lngTable, 1, 0, 40, Control_Type.LogDateTime, "", 0, "dd-MM-yyyy HH:mm")
        ' ControlFormat "2" on the temperature: the PDF shows 21.50 for a logged 21.5.
        objFixture.AddCell(lngReportId, lngTable, 1, 1, 30, Control_Type.ReportTag, "", objFixture.lngTagTT101, "2")
        ' Pressure: 2 decimals, truncated (ControlFormat 5); a logged 1.15 stays 1.15.
        objFixture.AddCell(lngReportId, lngTable, 1, 2, 30, Control_Type.ReportTag, "", objFixture.lngTagPT201, "5")
        Return lngReportId
    End Function

    <Fact>
    Public Sub PdfReportHoldsHeaderLabelsAndLoggedValues()
        Dim lngReportId = DesignLogReport("Reactor Log", "PDF")
        ' 10:00 to 10:02 on LogDay covers all three logged rows.
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        Assert.True(File.Exists(strPdf), strPdf)
        Dim strText = ReportFixture.PdfText(strPdf)
        Assert.Contains("Sunrise Pharma Ltd", strText)
        ' The PageNumber control's text "Page " is followed by the page count, so a one-page
        ' report reads Page 1 of 1.
        Assert.Contains("Page 1 of 1", strText)
        Assert.Contains("Reactor Log", strText)
        Assert.Contains("Reactor R-101", strText)
        Assert.Contains("Temperature", strText)
        Assert.Contains("21.50", strText)
        Assert.Contains("22.75", strText)
        Assert.Contains("24.25", strText)
        ' As a double, 1.15 is stored slightly below 1.15, so a truncation that ignores this could
        ' print 1.14; this check holds the truncating format to 1.15.
        Assert.Contains("1.15", strText)
        Assert.Contains("1.75", strText)
    End Sub

    <Fact>
    Public Sub HorizontalReportHeaderPutsTheTablesOfEachRankSideBySide()
        ' ControlFlow "H": RANK() OVER numbers the tables by TableSrNo within their TableFlowBreak, and each number is
        ' one row of tables side by side. The designer's flow break (Table_Flow_Break.Yes) on Beta: {Alpha, Gamma} with 0
        ' and {Beta} with 1 give Alpha beside Beta, then Gamma.
        Dim lngReportId = objFixture.AddReport("Horizontal Header", "PDF")
        ' Only the report-header flow is switched to H; AddReport set V for all three sections.
        UpdateSQLLiteTabelQuery("UPDATE Reports SET RHControlFlow='H' WHERE ReportId=" & lngReportId, strConfigDBName, False)
        ' intBreaks pairs with strLabels by index: Alpha 0, Beta 1, Gamma 0.
        Dim strLabels() = {"Alpha", "Beta", "Gamma"}, intBreaks() = {0, 1, 0}
        For intTable = 0 To 2
            Dim lngTable = objFixture.AddTable(lngReportId, "RH", intTable + 1, "STD", 1, 1)
            ' TableFlowBreak is stored as text, hence the quotes around the 0 or 1.
            UpdateSQLLiteTabelQuery("UPDATE Reports_Tables SET TableFlowBreak='" & intBreaks(intTable) & "' WHERE TableId=" & lngTable, strConfigDBName, False)
            objFixture.AddCell(lngReportId, lngTable, 0, 0, 30, Control_Type.TextLabel, strLabels(intTable) & " table")
        Next
        Dim strText = ReportFixture.PdfText(objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2)))

        ' Alpha and Beta on one line with spaces between them, then a line break and Gamma on the
        ' next line; pdftotext's -layout mode keeps that arrangement.
        Assert.Matches("Alpha table +Beta table *\n\s*Gamma table", strText)
    End Sub

    <Fact>
    Public Sub XlsReportHoldsTheSameValues()
        Dim lngReportId = DesignLogReport("Reactor Log XLS", "XLS")
        Dim strFile = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        ' The XLS output type writes an .xlsx workbook.
        Assert.EndsWith(".xlsx", strFile)
        Dim lstValues As New List(Of String)
        Using wb As New ClosedXML.Excel.XLWorkbook(strFile)
            ' CellsUsed walks the sheet's non-empty cells; joining their formatted strings with |
            ' lets neighbouring cells be matched as one text, so the asserts rely on the cells
            ' coming in row order.
            For Each objCell In wb.Worksheet("Sheet1").CellsUsed()
                lstValues.Add(objCell.GetFormattedString())
            Next
        End Using
        Dim strCells = String.Join("|", lstValues)
        Assert.Contains("Reactor R-101", strCells)
        Assert.Contains("Temperature", strCells)
        ' The workbook keeps the values as numbers: 21.50 reads back as 21.5.
        Assert.Contains("|21.5|1.15|", strCells)
        Assert.Contains("|22.75|1.5|", strCells)
        ' No trailing bar, since the last record's pressure may be the last used cell on the
        ' sheet.
        Assert.Contains("|24.25|1.75", strCells)
    End Sub

    <Fact>
    Public Sub BarChartIsPlacedOnTheXlsSheet()
        Dim lngReportId = objFixture.AddReport("Reactor Bars XLS", "XLS")
        Dim lngTable = objFixture.AddTable(lngReportId, "DS", 1, "STD", 1, 1)
        ' Two series, TT101 and PT201, on a bar chart.
        objFixture.AddGraphCell(lngReportId, lngTable, "B", objFixture.lngTagTT101, objFixture.lngTagPT201)
        ' The categories (uc_Graph's X axis tag): the shifts.
        UpdateSQLLiteTabelQuery("UPDATE Reports_Tables_Cells_Controls_Tags SET TagConfigId=" & objFixture.lngTagShift & " WHERE GraphType='B' AND ReportId=" & lngReportId, strConfigDBName, False)
        Dim strFile = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        Using wb As New ClosedXML.Excel.XLWorkbook(strFile)
            ' The chart reaches the workbook as exactly one picture on Sheet1.
            Assert.Single(wb.Worksheet("Sheet1").Pictures)
        End Using
    End Sub

    <Fact>
    Public Sub MktTableGivesTheMeanKineticTemperatureOfTheLoggedValues()
        ' An MKT table: the heading, the MKT row (RowNo 1) and the record row. The logged 21.5, 22.75 and 24.25 °C
        ' with 83.144 kJ/mol (10000 K) give 22.90 °C.
        Dim lngReportId = objFixture.AddReport("Reactor MKT", "PDF")
        ' An MKT table of 3 rows by 2 columns: the heading, the MKT row and the record template
        ' row.
        Dim lngTable = objFixture.AddTable(lngReportId, "DS", 1, "MKT", 3, 2)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 50, Control_Type.TextLabel, "Time")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 50, Control_Type.TextLabel, "Temperature")
        objFixture.AddCell(lngReportId, lngTable, 1, 0, 50, Control_Type.TextLabel, "MKT")
        ' The same temperature tag sits in the MKT row; the 22.90 check shows this cell gets the
        ' kinetic mean over the period, not a single value.
        objFixture.AddCell(lngReportId, lngTable, 1, 1, 50, Control_Type.ReportTag, "", objFixture.lngTagTT101, "2")
        objFixture.AddCell(lngReportId, lngTable, 2, 0, 50, Control_Type.LogDateTime, "", 0, "HH:mm")
        objFixture.AddCell(lngReportId, lngTable, 2, 1, 50, Control_Type.ReportTag, "", objFixture.lngTagTT101, "2")
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        Dim strText = ReportFixture.PdfText(strPdf)
        ' 24.25 comes from the record rows, so the records are printed alongside the MKT row.
        Assert.Contains("24.25", strText)
        ' 10000/T for 294.65, 295.90 and 297.40 K gives 33.9385, 33.7952 and 33.6247; the mean of
        ' exp(-x), relative to the last term, is (0.7306+0.8432+1)/3 = 0.8579, so -ln of the mean
        ' is 33.6247+0.1532 = 33.7779, and 10000/33.7779 = 296.05 K, which is 22.90 °C.
        Assert.Contains("22.90", strText)
    End Sub

    <Fact>
    Public Sub LineChartOfTwoTagsIsDrawnIntoThePdf()
        Dim lngReportId = objFixture.AddReport("Reactor Trend", "PDF")
        Dim lngTable = objFixture.AddTable(lngReportId, "DS", 1, "STD", 1, 1)
        ' A line chart with two series.
        objFixture.AddGraphCell(lngReportId, lngTable, "L", objFixture.lngTagTT101, objFixture.lngTagPT201)
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        ' This report has no page-header logo, so the chart must be the only image pdfimages
        ' lists.
        Dim lstImages = ReportFixture.PdfImages(strPdf)
        Assert.Single(lstImages)
        Dim intSize = lstImages(0).Split(" "c).Select(Function(v) CInt(v)).ToArray()
        ' Both sides must exceed 300 by 150 pixels, which rules out a tiny or empty image.
        Assert.True(intSize(0) > 300 AndAlso intSize(1) > 150, lstImages(0))
    End Sub

    <Fact>
    Public Sub UnlicensedPdfCarriesTheDemoWatermark()
        ' The license global must read as unlicensed here, since the watermark depends on it.
        Assert.Equal("NL", strApplicationLicense)
        Dim lngReportId = DesignLogReport("Reactor Log Demo", "PDF")
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2))

        ' Raw text with all whitespace stripped, so the watermark is found even if pdftotext
        ' breaks it across lines or spaces.
        Assert.Contains("DEMOAPPPLICATION", ReportFixture.PdfText(strPdf, True))
    End Sub

    <Fact>
    Public Sub PeriodWithoutRowsGivesTheEmptyTableNotACrash()
        Dim lngReportId = DesignLogReport("Reactor Log Empty", "PDF")
        ' 20:00 to 21:00 on LogDay holds no logged rows; the last one is at 10:02.
        Dim strPdf = objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(20), ReportFixture.LogDay.AddHours(21))

        Dim strText = ReportFixture.PdfText(strPdf)
        Assert.Contains("Temperature", strText)
        ' The headings still print, but no record value does.
        Assert.DoesNotContain("21.50", strText)
    End Sub

    <Fact>
    Public Sub OpcHdaSourceGivesValuesAtTheLogInterval()
        ' An OPC HDA source (stubs/HistorianStandIns): samples at 10:00 and 10:02, read at the one-minute log interval.
        Dim strServer = "opchda://localhost/Plant" & Guid.NewGuid().ToString("N").Substring(0, 6)
        HistorianStandIn.HistorianStore.Write(strServer, "Line1.Flow", ReportFixture.LogDay.AddHours(10), 20.0)
        HistorianStandIn.HistorianStore.Write(strServer, "Line1.Flow", ReportFixture.LogDay.AddHours(10).AddMinutes(2), 24.0)
        ' The source row gives only the server string; this OPC HDA source is set up without port,
        ' database or login.
        Dim lngSourceId = InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType,SourceAlias,SourceServer,TableType,CustomQuery) VALUES ('OPC HDA','Plant HDA','" & strServer & "','','')", strConfigDBName, False)
        ' TagPath Line1.Flow matches the name the samples were written under.
        Dim lngTag = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (" & lngSourceId & ",'OPC HDA','Line 1 flow','Line1.Flow','')", strConfigDBName, False)
        Dim lngReportId = objFixture.AddReport("Line Flow", "PDF")
        Dim lngTable = objFixture.AddTable(lngReportId, "DS", 1, "DAT", 2, 2)
        objFixture.AddCell(lngReportId, lngTable, 0, 0, 50, Control_Type.TextLabel, "Time")
        objFixture.AddCell(lngReportId, lngTable, 0, 1, 50, Control_Type.TextLabel, "Flow")
        objFixture.AddCell(lngReportId, lngTable, 1, 0, 50, Control_Type.LogDateTime, "", 0, "HH:mm")
        ' Format "1" shows one decimal: 20.0, 22.0, 24.0.
        objFixture.AddCell(lngReportId, lngTable, 1, 1, 50, Control_Type.ReportTag, "", lngTag, "1")

        Dim strText = ReportFixture.PdfText(objFixture.RunReport(lngReportId, ReportFixture.LogDay.AddHours(10), ReportFixture.LogDay.AddHours(10).AddMinutes(2)))
        Assert.Matches("10:00\s+20\.0", strText)
        ' There is no sample at 10:01; 22.0 is the midpoint of 20.0 at 10:00 and 24.0 at 10:02, so
        ' the value is interpolated at the one-minute interval.
        Assert.Matches("10:01\s+22\.0", strText)
        Assert.Matches("10:02\s+24\.0", strText)
    End Sub

End Class
