Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Builds the PDF table of one configured table of this section (row TableIndex of the section's tables): one column
    ''' per configured column (or per column of the selected tags, as TableCell_TagConfigId narrows them), widths from
    ''' the cells' CellWidth as percentages of the page, the table's padding and alignment; then STD tables are laid out
    ''' by StandardTable, SUT tables by SummaryDataTable and every other type by ReportDataTable (one template row per
    ''' record of TableDataTable). Returns Nothing when the table has no cells or no selected tags.
    ''' </summary>
    Public Function CreateTable(ByVal TableIndex As Integer, ByVal TableDataTable As DataTable) As PdfPTable
        Try
            If ReportFormDataTable.Rows(0)("TagConfigIds") & "" <> String.Empty And strReportSection = "DS" Then
                TableCell_TagConfigId(TableIndex)
                If intTableCols = -1 Then Return Nothing
            Else
                intTableCols = CInt(Val(clsReports_Tables.Rows(TableIndex)("TableCols").ToString))
            End If
            If intTableCols <= 0 Then Return Nothing

            Try
                MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex)("TableId"), "RowNo,ColumnNo").CopyToDataTable
            Catch ex As Exception
                WriteErrorLogFile(clsReports_Tables.Rows(TableIndex)("TableNo") & "|CreateTable (MyCellDataTable)|" & ex.Message)
                Return Nothing
            End Try

            objTable = New PdfPTable(intTableCols)
            ' The width of each column is the CellWidth of its first cell; a table whose cells name another number of
            ' columns gets equal widths.
            Dim MyColumnDataTable As DataTable = MyCellDataTable.DefaultView.ToTable(True, "ColumnNo")
            ReDim dblTableWidth(intTableCols - 1)
            dblTotalWidth = 0
            For LoopIndex1 = 0 To intTableCols - 1
                If MyColumnDataTable.Rows.Count = intTableCols Then
                    dblTableWidth(LoopIndex1) = CSng(Val(MyCellDataTable.Select("ColumnNo=" & MyColumnDataTable.Rows(LoopIndex1)("ColumnNo"), "RowNo")(0)("CellWidth").ToString))
                End If
                If dblTableWidth(LoopIndex1) <= 0 Then dblTableWidth(LoopIndex1) = CSng(100 / intTableCols)
                dblTotalWidth += dblTableWidth(LoopIndex1)
            Next
            objTable.TotalWidth = objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin
            objTable.WidthPercentage = Math.Min(dblTotalWidth, 100)
            objTable.SetWidths(dblTableWidth)
            dblTableCelllWidth = dblTableWidth.Max()
            If clsReports_Tables.Rows(TableIndex)("TablePadding").ToString <> String.Empty Then objTable.DefaultCell.Padding = CSng(Val(clsReports_Tables.Rows(TableIndex)("TablePadding").ToString))
            If clsReports_Tables.Rows(TableIndex)("TableAlignment").ToString <> String.Empty Then objTable.HorizontalAlignment = CInt(Val(clsReports_Tables.Rows(TableIndex)("TableAlignment").ToString))

            Select Case clsReports_Tables.Rows(TableIndex)("TableType").ToString
                Case "STD"
                    Return StandardTable(objTable, TableIndex, TableDataTable)
                Case "SUT"
                    Return SummaryDataTable(objTable, TableIndex, TableDataTable)
                Case Else
                    Return ReportDataTable(objTable, TableIndex, TableDataTable)
            End Select
        Catch ex As Exception
            WriteErrorLogFile("CreateTable:- " & ex.Message)
            Return Nothing
        End Try
    End Function

End Class
