/*
 * Turns the gap between two report filter dates into a cell value string, in the unit or layout
 * given by the tag row's ControlFormat. It picks a date pair by difference type and checks that
 * both dates are valid. It then either asks Functions.DateTime_Difference for a count in one unit
 * or formats the span through a DateTime. Invalid dates are logged, and thrown exceptions come
 * back through the out parameter; in both cases the result stays empty.
 */
using Syncfusion.Drawing;
using Syncfusion.Pdf.Graphics;
using System.Security.Cryptography;

using System.Data;
using Syncfusion.XlsIO;

namespace DalviTor;

public partial class Report_Generation
{
    private string DateDifferenceDuration(string DifferenceType, DataRow Table_Cell_Control_DR, DataRow Tables_Cells_Controls_Tags_DR, out Exception exception)
    {
        exception = null;

        string FirstDate;
        string SecondDate;
        string DI_Value = string.Empty;
        double Time_Different = 0;

        try
        {
            // "LD" reads FromDateTime and ToDateTime; any other value, null included, reads the
            // batch start and end times.
            if (DifferenceType == "LD")
            {
                FirstDate = Report_Filter_Params_Value("FromDateTime");
                SecondDate = Report_Filter_Params_Value("ToDateTime");
            }
            else
            {
                FirstDate = Report_Filter_Params_Value("BatchStartTime");
                SecondDate = Report_Filter_Params_Value("BatchEndTime");
            }



            // An empty or unparsable date is logged and the method returns the still-empty
            // DI_Value without computing anything.
            if (FirstDate == string.Empty || !DalroVex.Is_Date(FirstDate))
            {
                this.Functions.WriteErrorLogFile("DateDifferenceDuration", "First Date is not valid: - " + FirstDate, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                return DI_Value;
            }

            if (SecondDate == string.Empty || !DalroVex.Is_Date(SecondDate))
            {
                this.Functions.WriteErrorLogFile("DateDifferenceDuration", "Second Date is not valid: - " + SecondDate, ref exception, Error_File_Name, string.Empty, "Report_Generation");
                return DI_Value;
            }

            // Only "HH" is matched case-insensitively; "mm", "ss" and "ms" must match exactly, so
            // "MM" or "SS" fall through to the formatted-span branch.
            if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "").ToUpper() == "HH")
            {
                Time_Different = Functions.DateTime_Difference(FirstDate, SecondDate, "H");
                DI_Value = Time_Different.ToString();
            }

            else if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "") == "mm")
            {
                Time_Different = Functions.DateTime_Difference(FirstDate, SecondDate, "M");
                DI_Value = Time_Different.ToString();
            }

            else if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "") == "ss")
            {
                Time_Different = Functions.DateTime_Difference(FirstDate, SecondDate, "S");
                DI_Value = Time_Different.ToString();
            }

            else if (Tables_Cells_Controls_Tags_DR != null && (Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "") == "ms")
            {
                Time_Different = Functions.DateTime_Difference(FirstDate, SecondDate, "MS");
                DI_Value = Time_Different.ToString();
            }
            else
            {
                // If the second date is earlier, the span is negative and the DateTime constructor
                // rejects negative ticks, so the catch sets exception and the value stays empty.
                TimeSpan Time_Different_Span = System.Convert.ToDateTime(SecondDate) - System.Convert.ToDateTime(FirstDate);
                // The span becomes ticks from 0001-01-01, so "dd" is replaced by the whole days
                // elapsed, since day-of-month would be one higher and wrap after a month.
                DateTime Day_Time = new(Time_Different_Span.Ticks);
                // The day count is quoted so it prints as literal text, e.g. 2 days 3 hours with
                // "dd HH:mm" becomes "'02' HH:mm" and yields "02 03:00".
                string Span_Format = (Tables_Cells_Controls_Tags_DR["ControlFormat"]?.ToString() ?? "").Replace("dd", "'" + ((int)Time_Different_Span.TotalDays).ToString("00") + "'");
                DI_Value = Day_Time.ToString(Span_Format);
            }
        }
        catch (Exception ex)
        {
            // DI_Value is assigned only after a computation succeeds, so a throw here leaves it
            // empty.
            exception = ex;
        }
        return DI_Value;
    }
}
