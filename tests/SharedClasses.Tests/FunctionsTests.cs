/*
 * Pins the exact texts the shared Functions helper produces: date strings for queries and reports,
 * padded and SQL-quoted strings, URL-encoded query strings, numeric checks, colour conversion and
 * the XML error log. Each test calls the helper directly with fixed inputs and compares exact
 * strings, so a change to any format in Functions shows up here. The error-log test reads its file
 * back from an Error_Log folder beside the Functions assembly, named with a per-run prefix and
 * today's yyyyMMdd stamp.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using Xunit;

public class FunctionsTests
{
    readonly Functions functions = new Functions();
    /// <summary>
    /// The month, day, hour, minute and second of this sample each have a single digit, so zero
    /// padding is checked in every format.
    /// </summary>
    readonly DateTime sample = new DateTime(2026, 3, 5, 9, 7, 2);

    [Fact]
    public void DateTextsForQueriesAndReports()
    {
        Assert.Equal("2026-03-05 09:07:02", functions.TranslateDateTime(sample));
        Assert.Equal("2026-12-15 17:30:00", functions.TranslateDateTime("2026-12-15 17:30"));
        // DBNull yields this exact mixed-case literal instead of a date.
        Assert.Equal("NUll", functions.TranslateDateTime(DBNull.Value));
        // Unparseable text falls back to the current time, so the check allows a minute either
        // side instead of an exact value.
        Assert.InRange(DateTime.Parse(functions.TranslateDateTime("no date")), DateTime.Now.AddMinutes(-1), DateTime.Now.AddMinutes(1));

        Assert.Equal("05/03/2026 09:07:02", functions.FormatDateTime(sample, "dd/MM/yyyy HH:mm:ss", "DTT"));
        Assert.Equal("05-03-2026", functions.FormatDateTime(sample, "dd-MM-yyyy", "DTT"));
        Assert.Equal("2026-03-05", functions.FormatDateTime(sample, "yyyy-MM-dd", "DTT"));
        // "hh:mm" gives the 12-hour time with an AM/PM suffix, so 9:07 in the morning becomes
        // "09:07 AM".
        Assert.Equal("09:07 AM", functions.FormatDateTime(sample, "hh:mm", "DTT"));
        // An empty format falls back to the same yyyy-MM-dd HH:mm:ss text that TranslateDateTime
        // gives.
        Assert.Equal("2026-03-05 09:07:02", functions.FormatDateTime(sample, "", "DTT"));
        // 08:00 to 09:30 is 90 minutes, returned as 1.5 with unit H and as 90 with unit M.
        Assert.Equal(1.5, functions.DateTime_Difference("2026-01-01 08:00:00", "2026-01-01 09:30:00", "H"));
        Assert.Equal(90, functions.DateTime_Difference("2026-01-01 08:00:00", "2026-01-01 09:30:00", "M"));
    }

    [Fact]
    public void TextsForSqlFileNamesAndQueryStrings()
    {
        // Left-pads with zeros to the given width; a longer input comes back unchanged, not cut.
        Assert.Equal("07", functions.MakeString("7", 2));
        Assert.Equal("2026", functions.MakeString("2026", 2));
        // The surrounding spaces are trimmed and the single quote is doubled for use inside a SQL
        // literal.
        Assert.Equal("it''s", functions.ReplaceStr1(" it's "));
        // Only the space is percent-encoded; "=" and "&" survive, so a whole query string can be
        // passed at once.
        Assert.Equal("Username=J%20Doe&Group=QA", functions.Encode("Username=J Doe&Group=QA"));
    }

    [Fact]
    public void NumbersAndColours()
    {
        Assert.True(functions.Is_Numeric("12.5"));
        Assert.True(functions.Is_Numeric(5));
        Assert.False(functions.Is_Numeric("12a"));
        Assert.False(functions.Is_Numeric(DBNull.Value));
        // The expected text is built with the current culture's F2 format, so the check holds
        // under cultures with a comma decimal separator; 3.456 rounds to 3.46.
        Assert.Equal((3.46).ToString("F2"), functions.FormatNumbers("3.456", "2"));

        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), functions.GetColorByCode("#FF0000").ToArgb());
        // An unreadable code gives black instead of throwing, while an unknown name below makes
        // GetColorCodeByName throw.
        Assert.Equal(Color.Black.ToArgb(), functions.GetColorByCode("not a colour").ToArgb());
        Assert.Equal("#008000", functions.GetColorCodeByName("Green"));
        Assert.ThrowsAny<Exception>(() => functions.GetColorCodeByName("NoColour"));
    }

    [Fact]
    public void ErrorLogAppendsRowsAndClearsTheException()
    {
        string errorFileName = "FunctionsTest_" + Guid.NewGuid().ToString("N");
        Exception exception = new Exception("query failed");
        // The exception is passed by ref and comes back null after logging, so the second call
        // passes null and still appends a row.
        functions.WriteErrorLogFile("GetReportData", exception.Message, ref exception, errorFileName, "SELECT 1", "clsCreateReport");
        Assert.Null(exception);
        functions.WriteErrorLogFile("PopulateTagDataTable", "second", ref exception, errorFileName);

        DataTable log = new DataTable();
        // The log path is the Functions assembly's folder plus Error_Log, with one file per name
        // prefix per day.
        log.ReadXml(Path.Combine(Path.GetDirectoryName(typeof(Functions).Assembly.Location), "Error_Log",
            errorFileName + "_" + DateTime.Now.ToString("yyyyMMdd") + ".xml"));
        Assert.Equal(2, log.Rows.Count);
        // Rows are in write order: the first carries the query text passed in, the second only its
        // message.
        Assert.Equal("SELECT 1", log.Rows[0]["Query"]);
        Assert.Equal("second", log.Rows[1]["Error"]);
    }
}
