using System;
using System.Data;

/// <summary>
/// Evaluates the arithmetic of a "@Formula" control text (as the VB report engine does with DataTable.Compute).
/// </summary>
public static class Formula_Function
{
    public static object Eval(string Expression, ref Exception exception)
    {
        try
        {
            using (DataTable DT = new DataTable())
                return DT.Compute(Expression, string.Empty);
        }
        catch (Exception ex)
        {
            exception = ex;
            return string.Empty;
        }
    }
}
