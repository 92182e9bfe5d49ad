using System;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;

/// <summary>
/// General helpers the C# parts share (error log, date and number formats, text for SQL);
/// the C# twin of the functions library's modGeneralFunctions and modReportFunctions.
/// </summary>
public class Functions
{
    #region Text
    /// <summary>
    /// Left-pads with zeros to intStringlength: "42" with 5 gives "00042"; a longer string is returned unchanged.
    /// </summary>
    public string MakeString(string strString, int intStringlength)
    {
        return (strString ?? string.Empty).PadLeft(intStringlength, '0');
    }

    /// <summary>
    /// Trims and doubles single quotes, so "it's " becomes "it''s".
    /// </summary>
    public string ReplaceStr1(string str)
    {
        return (str ?? string.Empty).Trim().Replace("'", "''");
    }

    /// <summary>
    /// Escapes each value of a "key=value&amp;key=value" text for a query string; keys, "=" and "&amp;" stay readable.
    /// </summary>
    public string Encode(string strValue)
    {
        return string.Join("&", (strValue ?? string.Empty).Split('&').Select(pair =>
        {
            int pos = pair.IndexOf('=');
            return pos < 0 ? Uri.EscapeDataString(pair)
                : Uri.EscapeDataString(pair.Substring(0, pos)) + "=" + Uri.EscapeDataString(pair.Substring(pos + 1));
        }));
    }

    /// <summary>
    /// True for a number or a text that reads as one (as VB IsNumeric); null and DBNull are not numeric.
    /// </summary>
    public bool Is_Numeric(object value)
    {
        if (value == null || value is DBNull) return false;
        if (value is IConvertible && !(value is string) && !(value is char) && !(value is DateTime) && !(value is bool))
            return true;
        return double.TryParse(value.ToString().Trim(), NumberStyles.Any, CultureInfo.CurrentCulture, out _);
    }
    #endregion

    #region Date and Number Formats
    /// <summary>
    /// Formats as yyyy-MM-dd HH:mm:ss. DBNull gives "NUll"; a value that cannot convert gives the current time.
    /// </summary>
    public string TranslateDateTime(object strValue)
    {
        if (strValue is DBNull) return "NUll";
        DateTime dtValue;
        try
        {
            dtValue = Convert.ToDateTime(strValue);
        }
        catch
        {
            dtValue = DateTime.Now;
        }
        return dtValue.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
    }

    /// <summary>
    /// Formats a date-time with strDateFormat. A format with more than three parts is date and time, one that starts
    /// with the day, month or year is a date, any other a time; with no format, strType decides (DT date, TT time, DTT both) and the
    /// parts are written as yyyy-MM-dd HH:mm:ss.
    /// </summary>
    public string FormatDateTime(object strValue, string strDateFormat = "", string strType = "DTT")
    {
        if (strValue is DBNull) return "NUll";
        DateTime dtValue = Convert.ToDateTime(TranslateDateTime(strValue), CultureInfo.InvariantCulture);
        strDateFormat = strDateFormat ?? string.Empty;
        if (strDateFormat == string.Empty)
        {
            if (strType == "DT") return dtValue.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);
            if (strType == "TT") return dtValue.ToString("HH:mm:ss", CultureInfo.InvariantCulture);
            return dtValue.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }
        string[] strSplit = strDateFormat.Split('/', ' ', '-', '.', ':');
        if (strSplit.Length > 3)
            strType = "DTT";
        else if (strSplit[0].Contains("DD") || strSplit[0].Contains("dd") || strSplit[0].Contains("M") || strSplit[0].Contains("y") || strSplit[0].Contains("Y"))
            strType = "DT";
        else
            strType = "TT";

        if (strType == "TT")
        {
            switch (strDateFormat)
            {
                case "HH:mm:ss":
                case "HH:mm":
                case "HHmm":
                case "HHmmss":
                    return dtValue.ToString(strDateFormat, CultureInfo.InvariantCulture);
                case "hh:mm:ss":
                case "hh:mm":
                case "hhmm":
                case "hhmmss":
                    return dtValue.ToString(strDateFormat + " tt", CultureInfo.InvariantCulture);
                default:
                    return dtValue.ToString("HH:mm:ss", CultureInfo.InvariantCulture);
            }
        }
        if (strType == "DT") return dtValue.Date.ToString(strDateFormat, CultureInfo.InvariantCulture);
        return dtValue.ToString(strDateFormat, CultureInfo.InvariantCulture);
    }

    /// <summary>
    /// Rounds to the number of decimals in strFormat and writes them without thousands separators: "3.456" with "2" gives "3.46".
    /// </summary>
    public string FormatNumbers(string strValue, string strFormat)
    {
        int decimals = Convert.ToInt32(strFormat);
        return Math.Round(Convert.ToDouble(strValue), decimals).ToString("F" + decimals);
    }

    /// <summary>
    /// Time from the first to the second date in hours ("H"), minutes ("M"), seconds ("S") or milliseconds ("MS").
    /// </summary>
    public double DateTime_Difference(string FirstDate, string SecondDate, string strType)
    {
        TimeSpan span = Convert.ToDateTime(SecondDate) - Convert.ToDateTime(FirstDate);
        switch (strType)
        {
            case "H": return span.TotalHours;
            case "M": return span.TotalMinutes;
            case "S": return span.TotalSeconds;
            default: return span.TotalMilliseconds;
        }
    }
    #endregion

    #region Colours
    /// <summary>
    /// An HTML colour code ("#FF0000", "Red"); a code that cannot be read gives black.
    /// </summary>
    public Color GetColorByCode(string ColorCode)
    {
        try
        {
            return ColorTranslator.FromHtml(ColorCode);
        }
        catch
        {
            return Color.Black;
        }
    }

    /// <summary>
    /// The "#RRGGBB" code of a named colour; an unknown name throws.
    /// </summary>
    public string GetColorCodeByName(string ColorName)
    {
        Color color = Color.FromName(ColorName);
        if (!color.IsKnownColor) throw new ArgumentException("Unknown colour: " + ColorName);
        return "#" + color.R.ToString("X2") + color.G.ToString("X2") + color.B.ToString("X2");
    }
    #endregion

    #region Files and Error Log
    public bool FileExists(string strFileName)
    {
        return File.Exists(strFileName);
    }

    /// <summary>
    /// Deletes strFileName in strFolder when it is there.
    /// </summary>
    public void DeleteFile(string strFolder, string strFileName)
    {
        string strFile = Path.Combine(strFolder, strFileName);
        if (File.Exists(strFile)) File.Delete(strFile);
    }

    /// <summary>
    /// Appends one row (time, source, class, query, message) to Error_Log\&lt;errorFileName&gt;_yyyyMMdd.xml beside
    /// this assembly (ErrorLog_yyyyMMdd.xml without a name; a name ending in .xml is the whole file name), then clears
    /// the exception. Logging never throws.
    /// </summary>
    public void WriteErrorLogFile(string strSource, string strMessage, ref Exception exception, string Error_File_Name = "", string strQuery = "", string Header_Text = "")
    {
        try
        {
            string strFolder = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Error_Log");
            Directory.CreateDirectory(strFolder);
            string strFile = string.IsNullOrEmpty(Error_File_Name) ? "ErrorLog_" + DateTime.Now.ToString("yyyyMMdd") + ".xml"
                : Error_File_Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) ? Error_File_Name
                : Error_File_Name + "_" + DateTime.Now.ToString("yyyyMMdd") + ".xml";
            strFile = Path.Combine(strFolder, strFile);

            DataTable dt = new DataTable("ErrorLog");
            if (File.Exists(strFile))
                dt.ReadXml(strFile);
            else
                foreach (string strColumn in new[] { "LogDateTime", "Source", "ClassName", "Query", "Error" })
                    dt.Columns.Add(strColumn, typeof(string));
            dt.Rows.Add(TranslateDateTime(DateTime.Now), strSource, Header_Text, strQuery, strMessage);
            dt.WriteXml(strFile, XmlWriteMode.WriteSchema);
        }
        catch
        {
        }
        exception = null;
    }
    #endregion
}
