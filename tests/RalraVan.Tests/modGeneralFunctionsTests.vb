''' <summary>
''' Checks three shared helpers: clsCryptography.Encrypt must change a text that holds separators
''' and an ampersand, and Decrypt must restore it; CSVToDataTable must read a header plus two rows,
''' keep quoted fields with embedded commas and doubled quotes, type LogDateTime as DateTime and
''' leave Value as text; and WriteErrorLogFileXml must write an entry to the day's XML log under
''' StartupPath\PdfReport. That log is read back with its schema and searched, in the table named by
''' the first argument, for a unique error text.
''' </summary>
Public Class modGeneralFunctionsTests

    <Fact>
    Public Sub EncryptThenDecryptGivesTheTextBack()
        Dim strEncrypted As String = clsCryptography.Encrypt("Line 1; a=b & c")
        Assert.NotEqual("Line 1; a=b & c", strEncrypted)
        Assert.Equal("Line 1; a=b & c", clsCryptography.Decrypt(strEncrypted))
    End Sub

    <Fact>
    Public Sub CSVToDataTableReadsTwoRows()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "RalraVanTests_" & Guid.NewGuid.ToString("N") & ".csv")
        File.WriteAllLines(strFile, {"LogDateTime,TagName,Value",
                                     "2024-01-02 10:00:00,""Tag, A"",1.5",
                                     "2024-01-02 10:01:00,""Say """"hi"""""",2"})

        Dim dtCSV As DataTable = CSVToDataTable(strFile, ",")

        Assert.Equal(2, dtCSV.Rows.Count)
        Assert.Equal(GetType(DateTime), dtCSV.Columns("LogDateTime").DataType)
        Assert.Equal(New DateTime(2024, 1, 2, 10, 1, 0), dtCSV.Rows(1)("LogDateTime"))
        Assert.Equal("Tag, A", dtCSV.Rows(0)("TagName"))
        Assert.Equal("Say ""hi""", dtCSV.Rows(1)("TagName"))
        Assert.Equal("1.5", dtCSV.Rows(0)("Value"))
    End Sub

    <Fact>
    Public Sub WriteErrorLogFileXmlWritesTheDaysLog()
        Dim strFile As String = Path.Combine(Application.StartupPath, "PdfReport", "ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml")
        Dim strError As String = "Test error " & Guid.NewGuid.ToString("N")

        WriteErrorLogFileXml("SQLite", "Source 1", "Param", String.Empty, "select 1", String.Empty, strError)

        Dim dsLog As New DataSet
        dsLog.ReadXml(strFile, XmlReadMode.ReadSchema)
        Assert.Contains(dsLog.Tables("SQLite").Rows.Cast(Of DataRow), Function(r) r("Error").ToString = strError AndAlso r("Source").ToString = "Source 1")
    End Sub

End Class
