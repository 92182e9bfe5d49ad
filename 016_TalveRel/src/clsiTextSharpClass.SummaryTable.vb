' Builds iTextSharp PdfPTable content for a report table whose layout is stored as cell and
' control rows. The SummarySectionDisplay code (T, TS, B or BS) decides whether the summary
' section goes at the top or the bottom. SummaryDataTable drives the process: it sets the
' repeating header row count, writes header cells, then writes template cells either a fixed 30
' times or once per data record, and calls SummaryTableSection before or after that body. Both
' methods share class-level tables (MyCellDataTable, MyTempDataTable, MyControlDataTable,
' MyRowColSpanDataTable), so SummaryTableSection overwrites the caller's working selection.
' TableTitleCell builds the optional title cell that starts the table.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports DalviTor_2_2_Functions.modDeclaration
Imports System.Data.SqlClient
Partial Public Class clsiTextSharpClass


    ''' <summary>
    ''' Fills objDataTable for the table row at TableIndex and returns it, or returns Nothing when
    ''' the table has no cell definitions. RowNo values start at 0. For example, with a last RowNo
    ''' of 5 and SummaryTableRows of 2, a bottom summary uses rows 4 and 5 and the body template is
    ''' row 3.
    ''' </summary>
    Private Function SummaryDataTable(ByVal objDataTable As PdfPTable, ByVal TableIndex As Integer, ByVal TableDataTable As DataTable) As PdfPTable
        Try
            ' CopyToDataTable throws when Select matches nothing, so a table with no cells lands
            ' in the Catch. Later steps rely on the RowNo, ColumnNo sort, because the last row
            ' supplies the highest RowNo.
            MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo, ColumnNo").CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("ReportDataTable" & vbNewLine & ex.Message)
            Return Nothing
        End Try

        ' Appending String.Empty turns a DBNull title into an empty string so the comparison
        ' works. With a title, that cell takes one extra header row: last RowNo 5 and
        ' SummaryTableRows 2 gives HeaderRows 5 - 2 + 1 = 4.
        If (clsReports_Tables.Rows(TableIndex).Item("TableTitle") & String.Empty) <> String.Empty Then
            objDataTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), clsReports_Tables.Rows(TableIndex).Item("TableCols")))
            objDataTable.HeaderRows = Convert.ToInt32((MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")) + 1)
        Else
            ' Summary-only layouts (TS, BS) repeat no header rows. Otherwise the header count is
            ' last RowNo minus SummaryTableRows, e.g. 5 - 2 = 3.
            If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "TS" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "BS" Then
                objDataTable.HeaderRows = 0
            Else
                objDataTable.HeaderRows = Convert.ToInt32(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"))
            End If
        End If

        ' A top summary is written before any header cells. For T its rows are added to HeaderRows
        ' so they repeat on each page with the header; for TS the count set above is kept.
        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "T" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "TS" Then
            SummaryTableSection(objDataTable, TableDataTable, TableIndex)
            If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") <> "TS" Then
                objDataTable.HeaderRows += clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")
            End If
        End If

        ' With a top summary, the header is the single row right after the summary rows (RowNo
        ' equal to SummaryTableRows, since summary rows start at 0). Otherwise it is row 0 when
        ' nothing repeats, or every row below HeaderRows, less one when the title cell already
        ' took a header row.
        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "T" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "TS" Then
            MyTempDataTable = MyCellDataTable.Select("RowNo =" & clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"), "ColumnNo").CopyToDataTable
        Else
            If objDataTable.HeaderRows = 0 Then
                MyTempDataTable = MyCellDataTable.Select("RowNo=0", "ColumnNo").CopyToDataTable
            Else
                If (clsReports_Tables.Rows(TableIndex).Item("TableTitle") & String.Empty) <> String.Empty Then
                    MyTempDataTable = MyCellDataTable.Select("RowNo<" & objDataTable.HeaderRows - 1, "RowNo,ColumnNo").CopyToDataTable
                Else
                    MyTempDataTable = MyCellDataTable.Select("RowNo<" & objDataTable.HeaderRows, "RowNo,ColumnNo").CopyToDataTable
                End If
            End If
        End If


        ' Called before each cell pass here and again inside SummaryTableSection.
        ' MyRowColSpanDataTable, which the loops below check and the end of the method disposes,
        ' holds the recorded spans.
        RowSpanColSpan_Create_DT()
        'Update the first row of the datatable with the row span and col span information
        For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
            ' A cell with no control rows makes CopyToDataTable throw, and that cell is then
            ' skipped without writing anything.
            Try
                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
            Catch ex As Exception
                Continue For
            End Try

            ' A cell that declares a span is recorded and then written; ColSpan is tested by its
            ' conversion to Boolean, so any non-zero value counts. A cell without a span is
            ' dropped when RowSpan_SkipCell or ColSpan_SkipCell finds its position covered by a
            ' recorded span, so that position is not filled twice.
            If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                Call RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
            ElseIf Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                    Continue For
                ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                    Continue For
                End If
            End If

            ' Header cells have no bound data row, and 0 is passed as the row index.
            objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))
        Next

        ' Format P writes the body template 30 times with LoopIndex1 1 to 30 as the row index and
        ' never reads TableDataTable.
        If ReportDisplayFormat = "P" Then
            For LoopIndex1 = 1 To 30
                ' For B and BS the template is the single row just above the bottom summary.
                ' Otherwise it is every row after the header row at RowNo SummaryTableRows.
                If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "B" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "BS" Then
                    'We start with getting the number of rows in DataTable created in the SummaryTableSection
                    'Now we need the Cell and Control entries which are pass this number of rows
                    MyTempDataTable = MyCellDataTable.Select("RowNo=" & CInt(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")), "ColumnNo").CopyToDataTable
                Else
                    MyTempDataTable = MyCellDataTable.Select("RowNo>" & clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"), "ColumnNo").CopyToDataTable
                End If

                'Update the first row of the datatable with the row span and col span information
                For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                    Try
                        MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable
                    Catch ex As Exception
                        Continue For
                    End Try
                    If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                        RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                    ElseIf Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                        'Left of these pass in the cell and controls currently being processed
                        'Test the Column in the row span data table
                        If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                            Continue For
                        ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                            Continue For
                        End If

                    End If
                    ' Passing the loop counter as the row index numbers the 30 copies 1 to 30.
                    objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), Nothing, Nothing, LoopIndex1))
                Next

            Next
        End If

        strProgress = strProgressSection & " PROCESSING DATA "

        ' Format R binds the template to TableDataTable. Any error in this branch is logged as
        ' ReportLoop, and the table is still returned with the cells added before the error.
        If ReportDisplayFormat = "R" Then
            'ReportLoop
            Try
                ' With no data table, the template is written once with no bound data. Here only B
                ' selects the row above the bottom summary, so BS uses the RowNo >
                ' SummaryTableRows selection.
                If TableDataTable Is Nothing Then
                    WriteErrorLogFile("No Records For: - " & Reports_Tables_DT.Rows(TableIndex).Item("TableId"))
                    'For the first loop we not work with the Table data just the cell data
                    For LoopIndex1 = 1 To 1
                        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "B" Then
                            MyTempDataTable = MyCellDataTable.Select("RowNo=" & CInt(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")), "ColumnNo").CopyToDataTable()
                        Else
                            MyTempDataTable = MyCellDataTable.Select("RowNo>" & clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"), "ColumnNo").CopyToDataTable()
                        End If

                        ' Summary-only layouts write no body cells in either branch.
                        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") <> "TS" And clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") <> "BS" Then

                            'Update the first row of the datatable with the row span and col span information
                            'RowSpanColSpan
                            For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                                Try
                                    MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable()
                                Catch ex As Exception
                                    Continue For
                                End Try

                                If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                    RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                                ElseIf Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If

                                End If

                                objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))
                            Next

                        End If

                    Next
                Else
                    'We not have for:
                    ' 1. Table Title
                    ' 2. Table Cell Data
                    ' 3. Table Cell Data Rows (Data Repeats)
                    'The datatable rows need repeat unit the col 0 in the datatable changes and start to repeat for dataloop
                    'The table had N number of rows set to go first Then Dl Rows immediately after, ......

                    'Set the pointer that using the cell data
                    If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "B" Then
                        ' The template selection is made once, outside the record loop, and is
                        ' reused for every record.
                        MyTempDataTable = MyCellDataTable.Select("RowNo=" & CInt(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")), "ColumnNo").CopyToDataTable()
                    Else
                        MyTempDataTable = MyCellDataTable.Select("RowNo>" & clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"), "ColumnNo").CopyToDataTable()
                    End If

                    ' Makes one pass over the template cells per record, binding each cell to that
                    ' record through TableDataTable(LoopIndex1) and passing the record index.
                    For LoopIndex1 = 0 To TableDataTable.Rows.Count - 1
                        ' Reports progress as the current record index against the record count
                        ' through objBackgroundWorker.
                        Call UpdateProgressBar(LoopIndex1, TableDataTable.Rows.Count, objBackgroundWorker)
                        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") <> "TS" And clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") <> "BS" Then
                            'Update the first row of the datatable with the row span and col span information
                            'RowSpanColSpan
                            For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                                Try
                                    MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId")).CopyToDataTable()
                                Catch ex As Exception
                                    Continue For
                                End Try

                                If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                                    RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
                                ElseIf Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If

                                End If

                                objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), TableDataTable(LoopIndex1), TableDataTable, LoopIndex1))
                                ' strLabelText is a class field read right after StdardTableCell
                                ' returns. When it equals {SUPRESSROW} in any letter case, the
                                ' rest of the row is padded with blank cells so the row is
                                ' completed. The last row is then removed from the table's Rows,
                                ' and the remaining template cells for this record are skipped.
                                ' Errors during padding or removal are ignored.
                                If strLabelText IsNot Nothing AndAlso strLabelText.ToUpper = "{SUPRESSROW}" Then
                                    Try
                                        For LoopIndex2 = CellLoopIndex + 1 To MyTempDataTable.Rows.Count - 1
                                            objDataTable.AddCell(" ")
                                        Next
                                        objDataTable.Rows.RemoveAt(objDataTable.Rows.Count - 1)
                                        Exit For
                                    Catch
                                    End Try
                                End If
                            Next

                        End If
                    Next
                End If
            Catch ex As Exception
                ' The log text names the report loop so it can be told apart from the cell lookup
                ' error logged at the start of the method.
                WriteErrorLogFile("ReportLoop " & vbNewLine & ex.Message)
            End Try
        End If
        ' A bottom summary is written after the body. SummaryTableSection calls
        ' RowSpanColSpan_Create_DT again before its own cells.
        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "B" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "BS" Then
            SummaryTableSection(objDataTable, TableDataTable, TableIndex)
        End If
        ' Disposes the span table left by the last cell pass, which for B and BS is the summary
        ' pass.
        If Not MyRowColSpanDataTable Is Nothing Then
            MyRowColSpanDataTable.Dispose()
        End If
        Return objDataTable
    End Function

    ''' <summary>
    ''' Writes the summary rows of the table at TableIndex into objDataTable. Summary cells are
    ''' bound to the first record of TableDataTable when one exists; with no data table they are
    ''' written unbound. It overwrites the shared MyTempDataTable and MyControlDataTable, so callers
    ''' reselect their cells after calling it.
    ''' </summary>
    Private Sub SummaryTableSection(ByVal objDataTable As PdfPTable, ByVal TableDataTable As DataTable, ByVal TableIndex As Integer)
        RowSpanColSpan_Create_DT()
        ' Bottom summaries take rows above last RowNo minus SummaryTableRows: last RowNo 5 and
        ' SummaryTableRows 2 selects rows 4 and 5. Top summaries take rows 0 through
        ' SummaryTableRows - 1, here 0 and 1.
        If clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "B" Or clsReports_Tables.Rows(TableIndex).Item("SummarySectionDisplay") = "BS" Then
            'I not have Table Summyar rows plus 1 because is starts with 0
            MyTempDataTable = (MyCellDataTable.Select("RowNo > " & CInt(MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo") - clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows")), "RowNo,ColumnNo")).CopyToDataTable
        Else
            MyTempDataTable = (MyCellDataTable.Select("RowNo >= 0 and RowNo < " & clsReports_Tables.Rows(TableIndex).Item("SummaryTableRows"), "RowNo,ColumnNo")).CopyToDataTable
        End If

        'Update the first row of the datatable with the row span and col span information
        For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
            Try
                ' As in SummaryDataTable, a cell with no control rows throws here and is skipped.
                MyControlDataTable = (clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex).Item("CellId"))).CopyToDataTable
            Catch ex As Exception
                Continue For
            End Try

            ' The span handling matches the body loops, so a spanned summary cell hides the
            ' positions it covers.
            If MyTempDataTable.Rows(CellLoopIndex).Item("RowSpan") > 0 Or MyTempDataTable.Rows(CellLoopIndex).Item("ColSpan") Then
                RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(CellLoopIndex))
            ElseIf Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                If RowSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                    Continue For
                ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(CellLoopIndex), MyControlDataTable.Rows(0)) = True Then
                    Continue For
                End If
            End If

            If TableDataTable Is Nothing Then
                objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), Nothing, Nothing, 0))
            Else
                'Header has data row 1 set to index 0 for the datatable 
                objDataTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), TableDataTable(0), TableDataTable, 0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds one title cell spanning Colspan columns from the table row's title fields, reusing
    ''' the class fields objPdfCell, objParagraph, objChunk and objPhrase.
    ''' </summary>
    Private Function TableTitleCell(ByVal MyTableDataRow As DataRow, ByVal Colspan As Integer) As iTextSharp.text.pdf.PdfPCell
        objPdfCell = New iTextSharp.text.pdf.PdfPCell
        objParagraph = New iTextSharp.text.Paragraph

        ' When CheckApplicationVersion returns a non-empty string, the title is a Chunk raised 5
        ' points unless its alignment is one of the three bottom alignments. Otherwise it is a
        ' plain Phrase with the same font and color.
        If Not CheckApplicationVersion("2.1.0.0") = String.Empty Then
            objChunk = New Chunk(MyTableDataRow.Item("TableTitle").ToString, GetPdfFonts(MyTableDataRow.Item("TitleFonts"), MyTableDataRow.Item("TitleColor")))
            If MyTableDataRow.Item("TtitleAlignment") <> Drawing.ContentAlignment.BottomLeft And MyTableDataRow.Item("TtitleAlignment") <> Drawing.ContentAlignment.BottomCenter And MyTableDataRow.Item("TtitleAlignment") <> Drawing.ContentAlignment.BottomRight Then
                objChunk.SetTextRise(5.0)
            End If
            objParagraph.Add(objChunk)
        Else
            objPhrase = New iTextSharp.text.Phrase(MyTableDataRow.Item("TableTitle").ToString, GetPdfFonts(MyTableDataRow.Item("TitleFonts"), MyTableDataRow.Item("TitleColor")))
            objParagraph.Add(objPhrase)
        End If
        ' The same stored TtitleAlignment value is applied first to the paragraph and then to the
        ' cell.
        objParagraph = ParagraphAlignment(objParagraph, MyTableDataRow.Item("TtitleAlignment"))

        objPdfCell.AddElement(objParagraph)
        objPdfCell = CellAlignment(objPdfCell, MyTableDataRow.Item("TtitleAlignment"))
        objPdfCell.Border = MyTableDataRow.Item("TitleBorder")
        ' TitleBgColor is a color name resolved by Drawing.Color.FromName; an unrecognised name
        ' gives a color whose ARGB components are all zero.
        objPdfCell.BackgroundColor = New iTextSharp.text.BaseColor(Drawing.Color.FromName(MyTableDataRow.Item("TitleBgColor")))
        objPdfCell.Colspan = Colspan

        Return objPdfCell
    End Function


End Class
