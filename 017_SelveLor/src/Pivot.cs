/*
 * Reshapes a long-format DataTable into a wide one: each distinct date becomes a row and each
 * distinct pivot key becomes a column, with the value column's text as the cell. PivotData does
 * the whole job in one call. On failure it stores the exception in _FuncEx and hands back the
 * source table.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;

namespace SelveLor
{
    public class Pivot
    {
        private BackgroundWorker objBackgroundWorker;
        private long intCurrentRow;
        private DataTable _SourceTable = new DataTable();
        private int _intOffSet;
        /// <summary>
        /// Holds the exception caught by PivotData; null until a pivot fails.
        /// </summary>
        public Exception _FuncEx;
        private Functions Functions = new Functions();
        public Pivot(DataTable sourceTable, int intOffSet, ref Exception funcEx)
        {
            _SourceTable = sourceTable;
            _intOffSet = intOffSet;
            funcEx = _FuncEx;
        }

        public DataTable PivotData(string PivotDateColumn, string PivotValueColumn, string PivotColumn)
        {
            DataTable dtRes = new DataTable();

            try
            {
                dtRes.Columns.Add(PivotDateColumn, typeof(DateTime));
                // Field<long> requires the pivot column to hold long values; otherwise this throws
                // and the source table is returned.
                var columnHeaders = _SourceTable.AsEnumerable().Select(row => row.Field<long>(PivotColumn)).Distinct();
                foreach (var header in columnHeaders)
                {
                    // Keys are wrapped in brackets, so key 7 becomes column "[7]".
                    dtRes.Columns.Add("[" + header.ToString() + "]", typeof(object));
                }

                var groupedByDate = _SourceTable.AsEnumerable().GroupBy(row => row.Field<DateTime>(PivotDateColumn));
                foreach (var group in groupedByDate)
                {
                    var newRow = dtRes.NewRow();
                    // Only a positive offset shifts the time, e.g. 60 moves 10:00 to 11:00; zero
                    // or negative keeps the key.
                    if (_intOffSet > 0)
                    {
                        DateTime dtTrans = DateTime.Parse(Functions.TranslateDateTime(group.Key));
                        newRow[PivotDateColumn] = dtTrans.AddMinutes(_intOffSet);
                    }
                    else
                    {
                        newRow[PivotDateColumn] = group.Key;
                    }
                    foreach (var row in group)
                    {
                        try
                        {
                            string column = row[PivotColumn]?.ToString();
                            string value = row[PivotValueColumn]?.ToString();
                            // If a date has several rows with the same key, the last one wins.
                            if (!String.IsNullOrEmpty(column))
                                newRow["[" + column + "]"] = value;
                        }
                        catch { }
                    }
                    dtRes.Rows.Add(newRow);
                }

                return dtRes;
            }
            catch (Exception D)
            {
                _FuncEx = D;
                return _SourceTable;
            }
        }
    }
}
