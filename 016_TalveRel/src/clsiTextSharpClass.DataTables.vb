' Builds iTextSharp PdfPTable objects for a report from layout rows in class-level DataTables:
' clsReports_Tables describes each table, clsReports_Tables_Cells holds its cells by RowNo and
' ColumnNo, and clsReports_Tables_Cells_Controls holds the controls of each cell. StandardTable
' lays out every cell once. ReportDataTable emits the header cells, then repeats the cells of the
' last layout row according to ReportDisplayFormat. Both build each cell with StdardTableCell and
' check it against the span table MyRowColSpanDataTable, which RowSpanColSpan_Create_DT prepares
' before the loops and which is disposed at the end. Working state sits in shared fields such as
' MyCellDataTable, MyControlDataTable and strLabelText, which each call overwrites, so overlapping
' calls would corrupt each other.
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Math
Imports Siemens.OpcUa.DA
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports DalviTor_2_2_Functions

Partial Public Class clsiTextSharpClass

#Region "------------------------- CLASS COMMON FUNCTIONS -------------------------"

#Region "CLASS COMMON - Declarations"

#End Region

#Region "iTextSharp"

#Region "Report Creation"

#Region "Sub Reports"

#Region "Daily Data"

#End Region

#End Region

#Region "Common Report Tables"

    ''' <summary>
    ''' Fills objStdTable with every layout cell of the table at TableIndex and returns it. On any
    ''' failure it returns Nothing, either explicitly or by falling out of the Catch.
    ''' </summary>
    Private Function StandardTable(objStdTable As PdfPTable, TableIndex As Integer, TableDataTable As DataTable) As PdfPTable

        Try

            ' Must run before the cell loop, because the span registration and skip checks below
            ' read the span table this prepares.
            RowSpanColSpan_Create_DT()

            Try
                ' CopyToDataTable throws when the Select matches no rows, so a table with no
                ' layout cells lands in the Catch. Sorting by RowNo then ColumnNo puts the highest
                ' RowNo last, which the HeaderRows lines rely on.
                MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo,ColumnNo").CopyToDataTable
            Catch ex As Exception
                ' Logs the table number and returns Nothing, so the caller receives no table at
                ' all.
                WriteErrorLogFile(clsReports_Tables.Rows(TableIndex).Item("TableNo") & "|StandardTable (MyCellDataTable)|" & ex.Message)
                Return Nothing
            End Try

            ' Appending "" turns a DBNull title into an empty string, so a null title counts as no
            ' title.
            If clsReports_Tables.Rows(TableIndex).Item("TableTitle") & "" <> String.Empty Then
                objStdTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols"))))
                ' Counts the title cell's row as well. Example: if the last cell has RowNo 2, the
                ' header is the title plus rows 0 and 1, giving 3.
                objStdTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") + 1)
            Else
                ' Without a title the header is rows 0 up to, but not including, the last RowNo.
                ' Example: a last RowNo of 2 gives 2 header rows.
                objStdTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"))
            End If

            Dim NoOfRowColumns As Integer = Convert.ToInt32(MyCellDataTable.Select("RowNo=0").Count)
            ' Assumes every header row has as many cells as row 1. Example: 4 cells in row 1 and a
            ' last RowNo of 2 give 8 header cells.
            Dim NoOfRows As Integer = Convert.ToInt32(MyCellDataTable.Select("RowNo=1").Count * MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"))

            ' Unlike ReportDataTable, every cell is emitted here, including the last layout row.
            For CellLoopIndex = 0 To MyCellDataTable.Rows.Count - 1
                Try
                    ' A cell with no controls makes CopyToDataTable throw, and that cell is
                    ' skipped entirely.
                    MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                Catch ex As Exception
                    Continue For
                End Try

                ' ColSpan is used directly as a Boolean, so any nonzero value counts. A cell that
                ' spans is registered so that later cells it covers can be skipped.
                If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                    RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
                Else
                    ' Only cells without their own span are tested, against the first control row
                    ' of the cell, for being covered by an earlier row span or column span.
                    If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                        If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                            Continue For
                        ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                            Continue For
                        End If
                    End If
                End If

                ' Both branches of the IIf yield TableDataTable, so the data table is always
                ' passed through. No data row is given, and the row index is 0.
                objStdTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, IIf(TableDataTable Is Nothing,
                                                                                                     Nothing, TableDataTable), 0))

                ' strLabelText is read as it stands after the cell has been built. The marker
                ' {SUPRESSROW} is compared without regard to case.
                If Not strLabelText Is Nothing Then
                    If strLabelText.ToUpper = "{SUPRESSROW}" Then
                        Try
                            'Code to Add remaining cells
                            objStdTable.CompleteRow()
                            ' CompleteRow pads the current row to its full width so that it can be
                            ' removed as a whole. All cells after this one are then dropped,
                            ' because Exit For ends the loop.
                            objStdTable.Rows.RemoveAt(objStdTable.Rows.Count - 1)
                            Exit For
                        Catch

                        End Try
                    End If
                End If
            Next

            ' Returns the same PdfPTable instance that was passed in, now filled.
            Return objStdTable

        Catch ex As Exception
            ' Reached on any unhandled error. The function then returns Nothing, although the
            ' Finally block still runs.
            WriteErrorLogFile("StandardTable" + vbNewLine + ex.Message)

        Finally
            ' Runs on every path, including the early Return Nothing, so the span table never
            ' outlives the call.
            If Not IsNothing(MyRowColSpanDataTable) Then
                MyRowColSpanDataTable.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Builds a report table. The header rows are emitted first. The last layout row serves as the
    ''' template for the body rows, which are emitted 30 times when ReportDisplayFormat is "P", or
    ''' once per record of TableDataTable when it is "R". strPhaseName is only used in the group
    ''' title of "GPT" tables.
    ''' </summary>
    Private Function ReportDataTable(objDataTable As PdfPTable, TableIndex As Integer, TableDataTable As DataTable, Optional ByVal strPhaseName As String = "") As PdfPTable

        Try
            ' If the table has no layout cells, CopyToDataTable throws, the error is logged and
            ' Nothing is returned. The rest of the method has no outer Try, so later errors
            ' outside the "R" block reach the caller.
            MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo, ColumnNo").CopyToDataTable

        Catch ex As Exception
            WriteErrorLogFile("ReportDataTable" + vbNewLine + ex.Message)

            Return Nothing

        End Try

        If clsReports_Tables.Rows(TableIndex).Item("TableTitle") & "" <> String.Empty Then
            ' A "GPT" table gets both the table title and the group title, each counted as an
            ' extra header row.
            If clsReports_Tables.Rows(TableIndex).Item("TableType").ToString = "GPT" Then
                objDataTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols"))))
                objDataTable.AddCell(GroupTableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols")), strPhaseName))

                ' Example: with a last RowNo of 3, the two title rows plus layout rows 0 to 2 give
                ' 5 header rows.
                objDataTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") + 2)
            Else
                objDataTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols"))))

                objDataTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") + 1)

            End If
        Else
            If clsReports_Tables.Rows(TableIndex).Item("TableType").ToString = "GPT" Then
                objDataTable.AddCell(GroupTableTitleCell(clsReports_Tables.Rows(TableIndex), CInt(clsReports_Tables.Rows(TableIndex).Item("TableCols")), strPhaseName))

                ' Only the group title is added, so a single extra header row is counted.
                objDataTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") + 1)
            Else
                ' With neither title, the header rows are layout rows 0 up to the last RowNo,
                ' exclusive.
                objDataTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"))
            End If

        End If

        ' Called after the title cells are added but before any layout cell, so spans are
        ' registered only for the layout grid.
        RowSpanColSpan_Create_DT()

        Dim NoOfRowColumns As Integer = Convert.ToInt32(MyCellDataTable.Select("RowNo=0").Count)
        ' NoOfRows is the number of header cells and splits MyCellDataTable: indices below it are
        ' header cells, and the rest are the body template. Example: 4 cells per row and a last
        ' RowNo of 2 give 8 header cells.
        Dim NoOfRows As Integer = Convert.ToInt32(MyCellDataTable.Select("RowNo=1").Count * MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"))

        ' Emits only the header cells, with no data row and a row index of 0.
        For CellLoopIndex = 0 To (NoOfRows - 1)
            Try
                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
            Catch ex As Exception
                Continue For
            End Try

            If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
            Else
                If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                    If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                        Continue For
                    ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                        Continue For
                    End If
                End If
            End If

            ' No data table is passed for header cells, unlike in StandardTable.
            objDataTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))

        Next

        ' In format "P" the template cells are emitted 30 times without data, and the pass number
        ' 1 to 30 is given as the row index.
        If ReportDisplayFormat = "P" Then
            For LoopIndex1 = 1 To 30
                For CellLoopIndex = NoOfRows To MyCellDataTable.Rows.Count - 1
                    Try
                        MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                    Catch ex As Exception
                        Continue For
                    End Try

                    If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                        RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
                    Else
                        If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                            If RowSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            ElseIf ColSpan_SkipCell(MyCellDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                Continue For
                            End If
                        End If
                    End If

                    ' The pass number lets StdardTableCell tell the 30 repeated rows apart, since
                    ' no data row is available here.
                    objDataTable.AddCell(StdardTableCell(MyCellDataTable.Rows(CellLoopIndex), Nothing, Nothing, LoopIndex1))

                Next
            Next

        End If

        ' Sets strProgress before the per-record work starts.
        strProgress = strProgressSection + " PROCESSING DATA "

        ' Data rows are drawn only in format "R". Any other format leaves just the header and any
        ' "P" rows.
        If ReportDisplayFormat = "R" Then
            Try
                ' An empty or missing data set still yields one body row built from the template,
                ' so the table is not left with headers only.
                If TableDataTable Is Nothing OrElse TableDataTable.Rows.Count = 0 Then
                    WriteErrorLogFile("No Records for- " & Reports_Tables_DT.Rows(TableIndex).Item("TableId"))
                    ' Runs exactly once, with a row index of 0.
                    For LoopIndex1 = 1 To 1
                        For CellLoopIndex = NoOfRows To MyCellDataTable.Rows.Count - 1
                            Try
                                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                            Catch ex As Exception
                                Continue For
                            End Try

                            If MyCellDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyCellDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                RowSpanColSpan_Add_Rows(MyCellDataTable.Rows(CellLoopIndex))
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

                        Next
                    Next
                Else
                    ' Clone copies only the columns, so MyMKTDataTable starts empty with the same
                    ' schema as the data and gains one row per record below.
                    If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                        MyMKTDataTable = TableDataTable.Clone
                    End If

                    WriteErrorLogFileXml("Report Processing", String.Empty, "ReportDataTable Printing Started " &
                                         TableDataTable.Rows.Count.ToString, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)

                    ' LastRow is -1 when there are no records, but the branch above already
                    ' handles that case.
                    Dim LastRow As Long = TableDataTable.Rows.Count - 1
                    Dim LastColumn As Long = 0

                    ' Marks the table as a large element that is still being built, and it is
                    ' reset to True once all rows are added.
                    objDataTable.ElementComplete = False

                    ' The body template is the cells of the highest RowNo, ordered by ColumnNo, so
                    ' template position N lines up with data column N.
                    MyTempDataTable = MyCellDataTable.Select("RowNo=" & MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"), "ColumnNo").CopyToDataTable

                    ' One output row per data record. LoopIndex1 drives both the progress bar and
                    ' the row index passed to StdardTableCell.
                    For LoopIndex1 = 0 To CInt(LastRow)
                        UpdateProgressBar(LoopIndex1, TableDataTable.Rows.Count, objBackgroundWorker)

                        If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                            ' Adds an empty row for this record, which the cell loop fills in
                            ' column by column.
                            MyMKTDataTable.Rows.Add()
                        End If

                        ' Recomputed for each record, although the template does not change within
                        ' the loop.
                        LastColumn = MyTempDataTable.Rows.Count - 1

                        For CellLoopIndex = 0 To CInt(LastColumn)
                            Try
                                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                            Catch ex As Exception
                                Continue For
                            End Try

                            If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                            Else
                                If MyRowColSpanDataTable IsNot Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If
                                End If
                            End If

                            ' The current data record and the whole data table are both passed, so
                            ' the cell can resolve values from either.
                            objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), TableDataTable.Rows(LoopIndex1), TableDataTable, LoopIndex1))

                            ' AndAlso keeps a null strLabelText from being dereferenced.
                            If strLabelText IsNot Nothing AndAlso strLabelText.ToUpper = "{SUPRESSROW}" Then
                                Try
                                    'Code to Add remaining cells
                                    For LoopIndex2 = CellLoopIndex + 1 To MyTempDataTable.Rows.Count - 1
                                        ' The remaining columns are padded with blank cells so
                                        ' that the partial row is complete and can be removed.
                                        objDataTable.AddCell(" ")
                                    Next
                                    objDataTable.Rows.RemoveAt(objDataTable.Rows.Count - 1)
                                    ' Leaves only the column loop, so processing continues with
                                    ' the next record. Any MKT values already set for this record
                                    ' are kept.
                                    Exit For
                                Catch

                                End Try
                            End If

                            ' The template index doubles as the data column index, so column 0 is
                            ' taken as the timestamp and every other column as a temperature.
                            If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                                If CellLoopIndex = 0 Then
                                    ' Copies the record's LogDateTime into the last row, the one
                                    ' added for this record.
                                    MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item("LogDateTime") = TableDataTable.Rows(LoopIndex1).Item("LogDateTime")
                                Else
                                    Try
                                        ' Adding 273.15 converts the Celsius reading to Kelvin before
                                        ' taking exp(-10000 / T). Example: 25 gives 298.15, then
                                        ' -33.54, and exp of that is about 2.7E-15. Non-numeric
                                        ' text reads as 0 through Val.
                                        dblTempValue = Val(TableDataTable.Rows(LoopIndex1)(CellLoopIndex)) + 273.15
                                        dblTempValue = -10000 / dblTempValue
                                        ' The value is stored in the same column position as the
                                        ' source reading.
                                        MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item(CellLoopIndex) = Math.Exp(dblTempValue)

                                    Catch ex As Exception
                                        ' A failed conversion or assignment stores 0 for that
                                        ' reading rather than stopping the loop.
                                        MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1).Item(CellLoopIndex) = 0

                                    End Try

                                End If

                            End If
                        Next
                    Next

                    ' Marks the table complete now that every data row has been added.
                    objDataTable.ElementComplete = True

                    WriteErrorLogFileXml("Report Processing", String.Empty, "ReportDataTable Printing Completed", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)

                    If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                        ' The finished table is handed to MKTColumnValue, and its result replaces
                        ' the table that is returned. MyMKTDataTable is left filled for that call
                        ' to use.
                        objDataTable = MKTColumnValue(objDataTable)
                    End If
                End If
            Catch ex As Exception
                WriteErrorLogFile("ReportLoop " + vbNewLine + ex.Message)
            End Try
        End If

        ' Disposes the span table on the normal path. An early Return Nothing at the top of the
        ' method skips this step.
        If Not IsNothing(MyRowColSpanDataTable) Then
            MyRowColSpanDataTable.Dispose()
        End If
        Return objDataTable

    End Function

#End Region

#End Region

#End Region

#End Region

End Class
