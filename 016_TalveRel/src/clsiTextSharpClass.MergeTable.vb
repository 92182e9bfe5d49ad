' Builds an iTextSharp PdfPTable for one report table from its cell layout rows, their control
' rows and a data table, and adds alarm-event rows between data records.
' ReportDataTableWithMergeTable writes the header cells first. For format "P" it then repeats the
' body template; for format "R" it writes one body row per record and calls PrintAlarmEvent for
' the time window up to the next record. Both methods share MyCellDataTable, MyTempDataTable,
' MyControlDataTable, MyRowColSpanDataTable and CellLoopIndex, and both pass each cell through the
' same span check before AddCell. RowSpanColSpan_Create_DT runs before any cell is added, and the
' span table is disposed at the end.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports NPOI.XSSF.UserModel
Imports DalviTor_2_2_Functions

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Returns the filled table, or Nothing when the cell lookup fails. The lookup fails when no
    ''' cell rows match the TableId, because CopyToDataTable throws on an empty row set. TableIndex
    ''' picks the row of clsReports_Tables that describes this table.
    ''' </summary>
    Private Function ReportDataTableWithMergeTable(ByVal objDataTable As PdfPTable, ByVal TableIndex As Integer, _
                               ByVal TableDataTable As DataTable, ByVal strMergeTable As String) As PdfPTable
        Try
            ' Cells come ordered by RowNo and then ColumnNo, so the AddCell calls below follow the
            ' reading order of the layout.
            MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo, ColumnNo").CopyToDataTable
        Catch ex As Exception
            modReportFunctions.WriteErrorLogFile("ReportDataTable" & vbNewLine & ex.Message)
            Return (Nothing)
        End Try

        ' Appending "" turns a DBNull title into an empty string, so a null title counts as no
        ' title. HeaderRows tells PdfPTable how many leading rows to repeat on each page: the
        ' title row plus the first header row, or the header row alone.
        If clsReports_Tables.Rows(TableIndex).Item("TableTitle") & "" <> String.Empty Then
            objDataTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols"))))
            objDataTable.HeaderRows = 2
        Else
            objDataTable.HeaderRows = 1
        End If
        ' Prepares MyRowColSpanDataTable, which the span checks below read and which is disposed
        ' before returning.
        Call RowSpanColSpan_Create_DT()

        ' The first half of the ordered cells forms the header. With 8 cells, for example, indices
        ' 0 to 3 are added here, and indices 4 to 7 serve as the body template in the "P" pass and
        ' the no-record pass below.
        For CellLoopIndex = 0 To MyCellDataTable.Rows.Count / 2 - 1
            Try
                ' A cell with no control rows makes CopyToDataTable throw, and that cell is left
                ' out of the table entirely.
                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
            Catch ex As Exception
                Continue For
            End Try

            ' ColSpan is used as a Boolean, so any nonzero ColSpan, like any positive RowSpan,
            ' records the cell as spanning instead of testing it for a skip. The spanning cell is
            ' still added below.
            If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                Call RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
            Else
                ' The skip checks run only after at least one span has been recorded. They receive
                ' the cell and its first control row, and a True result from either one keeps the
                ' cell out of the table.
                If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                    If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                        Continue For
                    ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                        Continue For
                    End If
                End If

            End If
            ' Index 0 marks these header cells; the passes below supply 1 to 30, 0 or the record
            ' index instead.
            objDataTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))
        Next CellLoopIndex

        ' Format "P" writes the body template 30 times without any data row, whatever
        ' TableDataTable holds.
        If ReportDisplayFormat = "P" Then
            For LoopIndex1 = 1 To 30
                For CellLoopIndex = MyCellDataTable.Rows.Count / 2 To MyCellDataTable.Rows.Count - 1
                    Try
                        MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                    Catch ex As Exception
                        Continue For
                    End Try

                    If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                        Call RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
                    Else
                        If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                            If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            End If
                        End If
                    End If
                    ' LoopIndex1 runs from 1 to 30 and is passed as the row index, so
                    ' StdardTableCell receives a different index on each pass.
                    objDataTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, Nothing, LoopIndex1))
                Next CellLoopIndex
            Next LoopIndex1
        End If

        strProgress = strProgressSection & " PROCESSING DATA "
        ' Format "R" fills the body from TableDataTable. Any exception in this block is logged as
        ' "ReportLoop", and the partly filled table is still returned.
        If ReportDisplayFormat = "R" Then
            Try
                If TableDataTable Is Nothing OrElse TableDataTable.Rows.Count = 0 Then
                    ' With no records, the body template is added once with no data row and index
                    ' 0. The single pass of LoopIndex1 does not feed that index. A cell without
                    ' controls is not caught locally here, so the outer catch ends the whole
                    ' block.
                    WriteErrorLogFile("No Records for- " & Reports_Tables_DT.Rows(TableIndex).Item("TableId"))
                    For LoopIndex1 = 1 To 1
                        For CellLoopIndex = MyCellDataTable.Rows.Count / 2 To MyCellDataTable.Rows.Count - 1
                            MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable

                            If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                Call RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
                            Else
                                If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If
                                End If
                            End If
                            objDataTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))
                        Next CellLoopIndex
                    Next LoopIndex1
                Else
                    ' For an "MKT" table, MyMKTDataTable takes TableDataTable's columns with no
                    ' rows. It gains one row per record below, holding the LogDateTime and the
                    ' transformed readings.
                    If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                        MyMKTDataTable = TableDataTable.Clone
                    End If
                    ' Alarm events between the batch start and the first record are printed ahead
                    ' of the first body row. The end bound is passed with blnLastRecord False, so
                    ' it is moved back one second.
                    If TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime")) < TranslateDateTime(TableDataTable.Rows(0).Item("LogDateTime").ToString) Then
                        Call PrintAlarmEvent(objDataTable, clsReports_Tables.Rows(TableIndex).Item("CustomFunction_Parameter"), MySourceDataSet, _
                                             ReportFormDataTable.Rows(0).Item("BatchStartTime").ToString, TableDataTable.Rows(0).Item("LogDateTime").ToString, False)
                    End If
                    For LoopIndex1 = 0 To TableDataTable.Rows.Count - 1
                        Call UpdateProgressBar(LoopIndex1, TableDataTable.Rows.Count, objBackgroundWorker)
                        ' Only the cells of layout row 1 serve as the per-record template. They
                        ' are reselected for every record, which matters because PrintAlarmEvent
                        ' reassigns MyTempDataTable between records.
                        MyTempDataTable = MyCellDataTable.Select("RowNo=" & 1, "ColumnNo").CopyToDataTable
                        If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                            MyMKTDataTable.Rows.Add()
                        End If
                        For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                            MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable

                            If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                Call RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                            Else
                                If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If
                                End If
                            End If
                            ' The cell is bound to record LoopIndex1. ElementAtOrDefault returns
                            ' Nothing rather than throwing when the index is out of range.
                            objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), TableDataTable.AsEnumerable.ElementAtOrDefault(LoopIndex1), TableDataTable, LoopIndex1))

                            ' The cell position doubles as the data column index. Cell 0 fills
                            ' LogDateTime, and cell i from 1 upward reads and writes column i. A
                            ' skipped cell leaves its column in the MKT row unset.
                            If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                                If CellLoopIndex = 0 Then
                                    MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item("LogDateTime") = TableDataTable.Rows(LoopIndex1).Item("LogDateTime")
                                Else
                                    Try
                                        ' This stores exp(-10000 / (reading + 273.15)). For a reading
                                        ' of 25: 25 + 273.15 = 298.15, -10000 / 298.15 ≈ -33.54, and exp
                                        ' gives ≈ 2.7E-15.
                                        dblTempValue = Val(TableDataTable.Rows(LoopIndex1).Item(CellLoopIndex)) + 273.15
                                        dblTempValue = (-10000) / dblTempValue
                                        MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item(CellLoopIndex) = Math.Exp(dblTempValue)
                                    Catch ex As Exception
                                        ' If the conversion or assignment fails, the column holds
                                        ' 0, so every written column gets a value.
                                        MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item(CellLoopIndex) = 0
                                    End Try
                                End If
                            End If
                        Next CellLoopIndex

                        ' Prints the alarm events from this record's time up to the next record's
                        ' time minus one second. For the last record, reading Rows(LoopIndex1 + 1)
                        ' throws, so the catch prints from that record's time to BatchEndTime and
                        ' keeps that end inclusive.
                        Try
                            If LoopIndex1 = TableDataTable.Rows.Count - 1 Then
                                Call PrintAlarmEvent(objDataTable, clsReports_Tables.Rows(TableIndex).Item("CustomFunction_Parameter"), MySourceDataSet, _
                                                     TableDataTable.Rows(LoopIndex1).Item("LogDateTime").ToString, TableDataTable.Rows(LoopIndex1 + 1).Item("LogDateTime").ToString, True)
                            Else
                                Call PrintAlarmEvent(objDataTable, clsReports_Tables.Rows(TableIndex).Item("CustomFunction_Parameter"), MySourceDataSet, _
                                                     TableDataTable.Rows(LoopIndex1).Item("LogDateTime").ToString, TableDataTable.Rows(LoopIndex1 + 1).Item("LogDateTime").ToString, False)
                            End If
                        Catch ex As Exception
                            Call PrintAlarmEvent(objDataTable, clsReports_Tables.Rows(TableIndex).Item("CustomFunction_Parameter"), MySourceDataSet, _
                                                 TableDataTable.Rows(LoopIndex1).Item("LogDateTime").ToString, ReportFormDataTable.Rows(0).Item("BatchEndTime").ToString, True)
                        End Try
                    Next LoopIndex1

                    ' MKTColumnValue's result replaces the table, so the caller gets whatever
                    ' table it returns.
                    If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                        objDataTable = MKTColumnValue(objDataTable)
                    End If
                End If
            Catch ex As Exception
                WriteErrorLogFile("ReportLoop " & vbNewLine & ex.Message)
            End Try
        End If
        If Not MyRowColSpanDataTable Is Nothing Then
            MyRowColSpanDataTable.Dispose()
        End If

        Return (objDataTable)
    End Function

    ''' <summary>
    ''' Adds one body row per alarm event in a time window, laying each row out with the row-1 cells
    ''' of the table named by the event's TableId. It overwrites the shared MyTempDataTable,
    ''' MyControlDataTable, CellLoopIndex and AlarmEventCellDataTable, so it is called between the
    ''' caller's cell loops, never inside one. When blnLastRecord is False, a window end T becomes T
    ''' minus one second, so the boundary instant belongs only to the next window.
    ''' </summary>
    Private Sub PrintAlarmEvent(ByVal objDataTable As PdfPTable, ByVal strCustomPara As String, ByVal dsDataSource As DataSet, ByVal strFromDate As String, ByVal strToDate As String, ByVal blnLastRecord As Boolean)
        If dtAlarmEvent IsNot Nothing Then
            dtAlarmEvent = Nothing
        End If
        If Not blnLastRecord Then
            strToDate = TranslateDateTime(DateAdd(DateInterval.Second, -1, CDate(strToDate)))
        End If
        If dtAlarmEvent IsNot Nothing AndAlso dtAlarmEvent.Rows.Count > 0 Then
            For LoopIndex2 = 0 To dtAlarmEvent.Rows.Count - 1
                Try
                    ' An event whose TableId has no cells, or no row-1 cells, makes
                    ' CopyToDataTable throw, and that event is skipped.
                    AlarmEventCellDataTable = clsReports_Tables_Cells.Select("TableId=" & dtAlarmEvent.Rows(LoopIndex2).Item("TableId").ToString, "RowNo, ColumnNo").CopyToDataTable
                    MyTempDataTable = AlarmEventCellDataTable.Select("RowNo=" & 1, "ColumnNo").CopyToDataTable
                Catch ex As Exception
                    Continue For
                End Try
                For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                    MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable

                    ' Uses the same span handling as the body rows and shares
                    ' MyRowColSpanDataTable with the table being built.
                    If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                        Call RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                    Else
                        If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                            If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            End If
                        End If
                    End If

                    ' Each cell is bound to event row LoopIndex2 of dtAlarmEvent, and LoopIndex2
                    ' is passed as the row index.
                    objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), dtAlarmEvent.AsEnumerable.ElementAtOrDefault(LoopIndex2), dtAlarmEvent, LoopIndex2))
                Next CellLoopIndex
            Next LoopIndex2
        End If
    End Sub

End Class
