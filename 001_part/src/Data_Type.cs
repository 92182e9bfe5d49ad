/*
 * Gives fixed System.Type values for string, int, double, Int64 and DateTime, so column types can
 * be named in one place.
 */
using System;

public static class Data_Type
{
    static public Type StrString
    {
        get { return typeof(string); }
    }

    static public Type IntNumber
    {
        get { return typeof(int); }
    }

    static public Type DblNumber
    {
        get { return typeof(double); }
    }

    static public Type Int64Number
    {
        get { return typeof(Int64); }
    }

    static public Type dtpDate
    {
        get { return typeof(DateTime); }
    }

    /// <summary>
    /// Returns the same type as dtpDate, so the two cannot be told apart by type.
    /// </summary>
    static public Type dtpDateTime
    {
        get { return typeof(DateTime); }
    }
}
