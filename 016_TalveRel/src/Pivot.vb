Imports System.ComponentModel

''' <summary>
''' Turns a long table (one row per time stamp and item) into a wide one: one row per time stamp and one column per
''' item, named with the item id in square brackets ("[5]"). VB twin of 017_SelveLor Pivot.PivotData.
''' </summary>
Public Class Pivot
    Private objBackgroundWorker As BackgroundWorker
    Private _SourceTable As DataTable
    Private _intOffSet As Integer
    Public FuncEx As Exception

    Public Sub New(ByVal sourceTable As DataTable, ByVal BackgroundWorker1 As BackgroundWorker, ByVal intOffSet As Integer)
        _SourceTable = sourceTable
        objBackgroundWorker = BackgroundWorker1
        _intOffSet = intOffSet
    End Sub

    Public Function PivotData(ByVal PivotDateColumn As String, ByVal PivotValueColumn As String, ByVal PivotColumn As String) As DataTable
        Dim dtRes As New DataTable
        Try
            dtRes.Columns.Add(PivotDateColumn, GetType(DateTime))
            For Each header In _SourceTable.AsEnumerable().Select(Function(row) row(PivotColumn).ToString).Distinct()
                dtRes.Columns.Add("[" & header & "]", GetType(Object))
            Next
            For Each group In _SourceTable.AsEnumerable().GroupBy(Function(row) CDate(row(PivotDateColumn)))
                Dim newRow = dtRes.NewRow()
                ' The offset is applied only when it is positive (minutes).
                If _intOffSet > 0 Then
                    newRow(PivotDateColumn) = CDate(TranslateDateTime(group.Key)).AddMinutes(_intOffSet)
                Else
                    newRow(PivotDateColumn) = group.Key
                End If
                ' If an item repeats within one time stamp, the last reading wins.
                For Each row In group
                    Try
                        If row(PivotColumn).ToString <> String.Empty Then newRow("[" & row(PivotColumn).ToString & "]") = row(PivotValueColumn)
                    Catch
                    End Try
                Next
                dtRes.Rows.Add(newRow)
            Next
            Return dtRes
        Catch ex As Exception
            FuncEx = ex
            ' On failure the caller gets the source table, not a pivot.
            Return _SourceTable
        End Try
    End Function
End Class
