' Builds iTextSharp PDF tables from report layout configuration: tables, cells, controls and
' control tags, held in shared DataTables and in the SQLite configuration database. The
' constructor stores the PDF writer, document, worker and formula table, then copies the
' configuration rows for one report into class fields, and the other methods read those fields.
' TableCell_TagConfigId narrows the cell set to the columns whose controls carry the tags chosen
' on the report form. CreateTable_DatePivot then lays out a table whose last column repeats once
' per data row, one block of rows per page. Loop counters and temporaries are instance fields, and
' TableCell_TagConfigId replaces clsReports_Tables_Cells, so the order of calls decides which
' cells later methods see.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms
Imports NPOI
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modGeneral
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports DalviTor_2_2_Functions.ModImportData
Imports System.Data
Imports DalviTor_2_2_Functions.clsGlobal
Imports DalviTor_2_2_Functions.modGraph
Imports System.Linq
Imports Forms = System.Windows.Forms

Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Web

Partial Public Class clsiTextSharpClass

    Dim MyDataTable_1 As DataTable
    Dim MyDataTable_2 As DataTable
    Dim MyDataTable_3 As DataTable
    Dim MyDataTable_4 As DataTable
    Dim MyDataTable_5 As DataTable
    Dim MyTempDataTable As DataTable
    Dim MyTableDataTable As DataTable
    Dim MyMKTDataTable As DataTable

    ''' <summary>
    ''' The report's configuration rows, copied by the constructor. Each field stays Nothing when
    ''' nothing matched, because CopyToDataTable throws on an empty row set and the exception is
    ''' swallowed.
    ''' </summary>
    Dim clsReports_Tables As DataTable
    Dim clsReports_Tables_Cells As DataTable
    Dim clsReports_Tables_Cells_Controls As DataTable
    Dim clsReports_Tables_Cells_Controls_Tags As DataTable
    Dim MyCellDataTable As DataTable
    Dim MyControlDataTable As DataTable
    Dim MyControlTagDataTable As DataTable
    Dim MyESignatureDataTable As DataTable
    Dim MyCellControlDataRow As DataRow
    Friend MyFormulaDataTable As DataTable
    Dim MyRowColSpanDataTable As DataTable
    Dim MyTempRowColDataTable As DataTable
    Public MySourceDataSet As DataSet

    Dim dtAlarmEvent As DataTable
    Dim AlarmEventCellDataTable As DataTable

    Dim MyColName As DataRow
    Friend dr As DataRow
    Dim MyControlTagDataRow() As DataRow

    Dim strMergeTableIds() As String
    Dim intRowIndex As Integer
    Dim intColSpan As Integer
    Dim intLabelFormat As Integer

    Dim ObjCustomClass = New clsCustomizeFunction

    Dim objdocument As iTextSharp.text.Document
    Dim objWriter As iTextSharp.text.pdf.PdfWriter
    Dim objTable As PdfPTable
    Dim objPdfCell As PdfPCell
    Dim objParagraph As Paragraph
    Dim objPhrase As Phrase

    Dim TempPdfTable As iTextSharp.text.pdf.PdfPTable
    Dim TempPdfCell As iTextSharp.text.pdf.PdfPCell
    Dim TempParagraph As Paragraph
    Dim TempPhrase As Phrase

    Dim LocalTempTable As iTextSharp.text.pdf.PdfPTable
    Dim LocalTempCell As iTextSharp.text.pdf.PdfPCell
    Dim LocalTempParagraph As Paragraph

    Dim objTemplate As iTextSharp.text.pdf.PdfTemplate
    Dim objImage As iTextSharp.text.Image
    Dim objChunk As iTextSharp.text.Chunk

    Dim objPadding As System.Windows.Forms.Padding

    'Objects declared for this class
    Dim dblTableWidth() As Single
    Dim dblTotalWidth As Single
    ''' <summary>
    ''' These counters are instance fields, not locals, and the methods below use them as For
    ''' variables.
    ''' </summary>
    Dim TableLoopIndex As Integer
    Dim RowLoopIndex As Integer
    Dim CellLoopIndex As Integer
    Dim ControlLoopIndex As Integer
    Dim lngRecordLoop As Long
    Dim LoopIndex1 As Integer
    Dim LoopIndex2 As Integer
    Dim LoopIndex3 As Integer
    Dim LoopIndex4 As Integer
    Dim intReplaceLoop As Integer
    Dim LoopIndex5 As Integer
    Dim LoopIndex6 As Integer
    Dim strLabelText As String
    Dim strLabelRawValue As String
    Dim strQuery As String
    Dim strTempString As String
    Dim strUnitQuery As String
    Dim strTempString1 As String
    Dim strTempString2 As String
    Dim intColIndex As Integer
    Dim ColCollection As DataColumnCollection

    'Property Variables
    Dim ReportDisplayFormat As String
    Dim objBackgroundWorker As BackgroundWorker

    'Temp Variables
    Dim dblTempValue As Double

    'Table Variables
    Dim intColNo As Integer
    Dim strColName As String
    Dim intRowNo As Integer
    Dim intTableCols As Integer
    Dim intTableCount As Integer
    Dim intVisibleControl As Integer

    Dim strControlType As String
    Dim strOutputType As String
    Dim strFormulaValue As String
    Dim strFormulaFonts As String
    Dim strFormulaColor As String
    Dim FormulaInputValue As String
    Dim strReplaceCondition() As String
    Dim strFormulaArray() As String
    Dim strTemp() As String
    Dim strReportFormDataTableValue As String
    Dim strFormulaTagType As String
    Dim objEvalProvider As New EvalProvider

    Dim strReportSection As String
    Dim lngReportId As Long
    Dim strTagArray() As String
    Dim strTagValueArray() As String
    Dim regex As Regex
    Dim matches As MatchCollection
    Dim DateDuration As TimeSpan

    Dim OutEx As Exception = Nothing


    'Chart Variables
    Dim DR_LogdateTimeCol As DataRow
    Dim xData() As String = Nothing
    Dim yData() As Double = Nothing
    Dim xDataString() As String = Nothing
    Dim yDataString() As String = Nothing
    Dim dtFirsDateTime As DateTime
    Dim dtLastDateTime As DateTime
    Dim strDateTimeFormat As String
    Dim xDataDate() As DateTime
    Friend objChart As Chart
    Dim objChartArea As ChartArea

    Dim intYears As Integer
    Dim intMonths As Integer
    Dim intDays As Integer
    Dim intHours As Integer
    Dim intMins As Integer
    Friend GraphIntervalType As Integer
    Friend GraphChartValueType As Integer
    Friend GraphInterval As Integer

    Dim strValue As String
    Dim LogdateTimeColRows


    ''' <summary>
    ''' Set by CreateTable_DatePivot to the widest column width of the last table it laid out.
    ''' </summary>
    Public dblTableCelllWidth As Single
    Public strType As String

    ''' <summary>
    ''' Every argument is stored before any lookup runs, so the PDF objects are set even when the
    ''' configuration copies below fail.
    ''' </summary>
    Public Sub New(ByVal ReportId As Long, ByVal strReportSestion As String, ByVal pdfWriter As iTextSharp.text.pdf.PdfWriter, _
                   ByVal pdfDoc As iTextSharp.text.Document, ByVal objReportDisplayFormat As String, ByVal BackgroundWorker1 As BackgroundWorker, _
                   ByVal FormulaDataTable As DataTable, Optional ByVal Tempalte As iTextSharp.text.pdf.PdfTemplate = Nothing)

        'Initialize the objects
        objWriter = pdfWriter
        objdocument = pdfDoc
        objTemplate = Tempalte
        ReportDisplayFormat = objReportDisplayFormat
        objBackgroundWorker = BackgroundWorker1
        strReportSection = strReportSestion
        lngReportId = ReportId
        MyFormulaDataTable = FormulaDataTable

        'Retrieving Data Table Information based on Function arguments
        Try
            ' Tables are filtered by report and section. Cells, controls and tags below are
            ' filtered by report only.
            clsReports_Tables = Reports_Tables_DT.Select("ReportId=" & ReportId & " And ReportSection='" & strReportSestion & "'").CopyToDataTable

            Try
                ' Narrowing applies only when a table's CustomFunction contains this fixed marker
                ' text. The first ReportFormDataTable row's AddOn1 then selects tables by
                ' substring and orders them by TableSrNo. When nothing matches, CopyToDataTable
                ' throws before the assignment, and the section-filtered tables are kept.
                If clsReports_Tables.Select("CustomFunction LIKE '%PHARMNXTBIOTECH%'").Count > 0 Then
                    If ReportFormDataTable.Rows(0).Item("AddOn1").ToString <> String.Empty Then
                        clsReports_Tables = clsReports_Tables.Select("CustomFunction LIKE '%" & ReportFormDataTable.Rows(0).Item("AddOn1").ToString & "%'", "TableSrNo").CopyToDataTable
                    Else
                        ' With AddOn1 empty, only tables whose CustomFunction equals that empty
                        ' value are kept.
                        clsReports_Tables = clsReports_Tables.Select("CustomFunction='" & ReportFormDataTable.Rows(0).Item("AddOn1").ToString & "'", "TableSrNo").CopyToDataTable
                    End If
                End If
            Catch
            End Try

        Catch ex As Exception
        End Try

        'Retrieving Cells Table Information based on Function arguments
        Try
            strQuery = "ReportId=" & ReportId
            clsReports_Tables_Cells = Reports_Tables_Cells_DT.Select(strQuery).CopyToDataTable

        Catch ex As Exception
        End Try

        'Retrieving Controls Configuration Table Information based on Function arguments
        Try
            clsReports_Tables_Cells_Controls = Reports_Tables_Cells_Controls_DT.Select("ReportId=" & ReportId).CopyToDataTable

        Catch ex As Exception
        End Try

        'Retrieving Controls Tag Configuration Table Information based on Function arguments
        Try
            clsReports_Tables_Cells_Controls_Tags = Reports_Tables_Cells_Controls_Tags_DT.Select("ReportId=" & ReportId).CopyToDataTable
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Reads TagConfigIds as comma-separated entries of pipe-separated fields: field 2 is compared
    ''' with the table's TableId and field 3 is a control tag id. For example, "7|a|12|55,8|b|13|60"
    ''' with TableId 12 yields the tag list "55". intTableCols starts at -1 so the method can detect
    ''' that no entry matched.
    ''' </summary>
    Private Sub TableCell_TagConfigId(ByVal TableIndex As Integer)

        Dim strSelectCellQuery As String = String.Empty
        Try
            intTableCols = -1
            strTemp = ReportFormDataTable.Rows(0).Item("TagConfigIds").ToString.Split(",")

            strTempString = String.Empty
            strTempString1 = String.Empty
            For LoopIndex4 = 0 To strTemp.Length - 1
                strFormulaArray = strTemp(LoopIndex4).Split("|")
                If strFormulaArray(2) = clsReports_Tables.Rows(TableIndex)("TableId") Then
                    If strTempString <> String.Empty Then strTempString += ","
                    If strTempString1 <> String.Empty Then strTempString1 += ","
                    strTempString += strFormulaArray(0)
                    strTempString1 += strFormulaArray(3)
                    intTableCols = 1
                End If
            Next LoopIndex4
            ' No tag entry belongs to this table, so clsReports_Tables_Cells and intTableCols are
            ' left unchanged.
            If intTableCols = -1 Then Exit Sub

            strQuery = "SELECT ColumnNo,RowNo,RCCT.TagConfigId,RTC.TableId FROM Reports_Tables_Cells_Controls_Tags RCCT "

            ' STD tables also join graph tags, so a tag id can match through either the control
            ' tag or its graph tag.
            If clsReports_Tables.Rows(TableIndex)("TableType") = "STD" Then
                strQuery += " Left OUTER JOIN Reports_Tables_Cells_Controls_Tags_Graph RCCTG ON RCCTG.ControlTagId=RCCT.ControlTagId"
            End If

            strQuery += " INNER JOIN Reports_Tables_Cells_Controls RTCC ON RCCT.ControlId=RTCC.ControlId
                    INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                    INNER JOIN Reports_Tables RT ON RTC.TableId=RT.TableId
                    WHERE RCCT.ReportId=" & lngReportId & " AND ReportSection='DS'"

            ' The base query is copied before the tag filter is added. The copy then selects cells
            ' of other control types with no tag condition.
            strSelectCellQuery = strQuery
            If clsReports_Tables.Rows(TableIndex)("TableType") = "STD" Then
                strQuery += " And ( RCCT.ControlTagId IN (" & strTempString1 & ") Or RCCTG.GraphTagId IN (" & strTempString1 & "))"
            Else
                strQuery += " And ( RCCT.ControlTagId IN (" & strTempString1 & "))"
            End If
            strQuery += " And (RTCC.ControlType=" & 342 & " Or RTCC.ControlType=" & 120 & ") And RTC.TableId=" & clsReports_Tables.Rows(TableIndex)("TableId")
            strSelectCellQuery += " AND (RTCC.ControlType=" & 221 & " OR RTCC.ControlType=" & 363 & ") And RTC.TableId=" & clsReports_Tables.Rows(TableIndex)("TableId")

            'Insert of update the base unitid query
            strUnitQuery = String.Empty
            ' Unit filter priority: Sub_UnitId, then UnitId, then rows with no unit at all.
            ' Appending "" turns DBNull into an empty string for the test, and single quotes are
            ' doubled inside the literal.
            If ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" <> String.Empty Then
                strUnitQuery += " And (UnitId='" & ReportFormDataTable.Rows(0).Item("Sub_UnitId").ToString.Replace("'", "''") & "')"
            ElseIf ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0).Item("UnitId") & "" <> String.Empty Then
                strUnitQuery += " AND (UnitId='" & ReportFormDataTable.Rows(0).Item("UnitId").ToString.Replace("'", "''") & "')"
            Else
                strUnitQuery += " AND (UnitId IS NULL OR UnitId=0 OR UnitId='')"
            End If
            If ReportFormDataTable.Rows(0).Item("ProductId") & "" <> String.Empty Then
                strUnitQuery += " And (ProductId='" & ReportFormDataTable.Rows(0).Item("ProductId").ToString.Replace("'", "''") & "')"
            End If

            ' The unit and product filters apply only to the tagged part. The UNION ALL adds the
            ' untagged cells of the same table.
            strUnitQuery = strQuery & strUnitQuery & " UNION ALL " & strSelectCellQuery
            MyTempDataTable = GetSQLiteDataTable(strUnitQuery, strConfigDBName, True, Nothing)

            ' When nothing is found, the tag query is retried for rows with neither unit nor
            ' product. This retry leaves out the union with the untagged cells.
            If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
                strUnitQuery = " AND (UnitId IS NULL OR UnitId=0 OR UnitId='')"
                strUnitQuery += " AND (ProductId IS NULL OR ProductId=0 OR ProductId='')"
                strUnitQuery = strQuery & strUnitQuery
                MyTempDataTable = GetSQLiteDataTable(strUnitQuery, strConfigDBName, True, Nothing)
            End If

            If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                strTempString = String.Empty
                strTempString1 = String.Empty

                ' Duplicates are harmless here because the lists only feed IN clauses. For
                ' example, result rows (column 0, table 12) and (column 2, table 12) give "TableId
                ' In (12,12) And ColumnNo In (0,2)".
                For LoopIndex1 = 0 To MyTempDataTable.Rows.Count - 1
                    If strTempString <> String.Empty Then strTempString += ","
                    If strTempString1 <> String.Empty Then strTempString1 += ","
                    strTempString = strTempString & MyTempDataTable.Rows(LoopIndex1).Item("ColumnNo")
                    strTempString1 = strTempString1 & MyTempDataTable.Rows(LoopIndex1).Item("TableId")
                Next

                strQuery = "ReportId=" & lngReportId
                strQuery += (" And TableId In (" & strTempString1 & ")")
                strQuery += " And ColumnNo In (" & strTempString & ")"
                ' Replaces the report-wide cell table with only these columns. Every later method
                ' that reads clsReports_Tables_Cells sees this reduced set.
                clsReports_Tables_Cells = Reports_Tables_Cells_DT.Select(strQuery).CopyToDataTable

                ' The column count is the number of distinct ColumnNo values left.
                MyTempDataTable = clsReports_Tables_Cells.DefaultView.ToTable(True, "ColumnNo")
                intTableCols = MyTempDataTable.Rows.Count
            Else
                ' Zero rows from both queries leave a single column.
                intTableCols = 1
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Lays out one PDF table per block of data rows and starts a new page after each table. The
    ''' configured columns are fixed, except the last one, which is repeated once per data row in
    ''' the block.
    ''' </summary>
    Public Sub CreateTable_DatePivot(ByVal TableIndex As Integer, ByVal TableDataTable As DataTable, ByVal objHorizontalTable As PdfPTable)

        ' PivotDateCols is the number of data rows, and so the number of repeated columns, in each
        ' block.
        Dim PivotCount As Integer = clsReports_Tables.Rows(TableIndex)("PivotDateCols")

        Try
            ' Cells are ordered by RowNo then ColumnNo, and the width loop below depends on that
            ' order.
            MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo,ColumnNo").CopyToDataTable
        Catch ex As Exception
            WriteErrorLogFile("NO CELLS CONFIGURED" & vbCrLf & ex.Message)
            Exit Sub
        End Try

        ' For example, 10 data rows with PivotDateCols 4 give Ceiling(2.5) = 3 tables. PivotCount
        ' then becomes 3, the number of extra columns beyond the one configured last column.
        intTableCount = Math.Ceiling(TableDataTable.Rows.Count / PivotCount)
        PivotCount = PivotCount - 1
        lngRecordLoop = 0
        For TableLoopIndex = 0 To intTableCount - 1
            Try
                ' For example, TableCols 3 and PivotDateCols 4 give 6 columns: 2 fixed columns
                ' plus 4 date columns.
                objTable = New PdfPTable(Val(clsReports_Tables.Rows(TableIndex)("TableCols")) + PivotCount)
                objTable.TotalWidth = objdocument.PageSize.Width

                'Set Padding
                objTable.DefaultCell.Padding = clsReports_Tables.Rows(TableIndex)("TablePadding").ToString

                ' The first row is marked as a header, so iTextSharp repeats it when the table
                ' continues onto another page.
                objTable.HeaderRows = 1

                ' The column count comes from this table's cells, and both the width array and
                ' the cell loop depend on it.
                MyTempDataTable = MyCellDataTable.DefaultView.ToTable(True, "ColumnNo")
                ' The upper bound of distinct columns - 1 + PivotCount gives one width per PDF
                ' column.
                ReDim dblTableWidth(MyTempDataTable.Rows.Count - 1 + PivotCount)
                dblTotalWidth = 0

                ' Widths come from the first rows of the sorted cells, which are row 0's cells
                ' when row 0 has a cell in every column. The last column's width is copied into
                ' every date column.
                For LoopIndex1 = 0 To MyTempDataTable.Rows.Count - 1
                    If LoopIndex1 = MyTempDataTable.Rows.Count - 1 Then
                        For LoopIndex2 = 0 To PivotCount
                            dblTableWidth(LoopIndex1 + LoopIndex2) = MyCellDataTable.Rows(LoopIndex1)("CellWidth")
                            dblTotalWidth += dblTableWidth(LoopIndex1 + LoopIndex2)
                        Next
                    Else
                        dblTableWidth(LoopIndex1) = MyCellDataTable.Rows(LoopIndex1)("CellWidth")
                        dblTotalWidth += dblTableWidth(LoopIndex1)
                    End If
                Next
                ' The width sum is used as a percentage of the page. For example, widths 20, 30
                ' and 10 with PivotCount 3 give 20 + 30 + 10×4 = 90.
                objTable.WidthPercentage = dblTotalWidth
                objTable.SetWidths(dblTableWidth)

                'Assigning TableCell width to global variable 
                dblTableCelllWidth = dblTableWidth.Max()

                ' The title cell spans every column, including the date columns.
                If clsReports_Tables.Rows(TableIndex)("TableTitle") & "" <> String.Empty Then
                    objTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), Val(clsReports_Tables.Rows(TableIndex)("TableCols")) + PivotCount))
                End If

            Catch ex As Exception

            End Try

            ' Fixed cells get no data row. The last configured cell is expanded into one cell per
            ' data row of the current block.
            For RowLoopIndex = 0 To clsReports_Tables.Rows(TableIndex)("TableRows") - 1
                For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                    Try
                        ' A position without a configured cell or control throws here, and the
                        ' catch skips that position.
                        MyDataTable_1 = MyCellDataTable.Select("RowNo=" & RowLoopIndex & " And ColumnNo=" & CellLoopIndex).CopyToDataTable
                        MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyDataTable_1.Rows(0).Item("CellId")).CopyToDataTable

                        If CellLoopIndex = MyTempDataTable.Rows.Count - 1 Then
                            For LoopIndex2 = 0 To PivotCount
                                ' Every table row reads the same data rows, lngRecordLoop through
                                ' lngRecordLoop + PivotCount, so all rows of a block show the same
                                ' dates. On the last block fewer rows may remain, and the date
                                ' columns past the end get an empty cell.
                                If lngRecordLoop + LoopIndex2 < TableDataTable.Rows.Count Then
                                    objTable.AddCell(StdardTableCell(MyDataTable_1.Rows(0), TableDataTable.Rows(lngRecordLoop + LoopIndex2), Nothing, 0))
                                Else
                                    objTable.AddCell(String.Empty)
                                End If
                            Next
                        Else
                            objTable.AddCell(StdardTableCell(MyDataTable_1.Rows(0), Nothing, Nothing, 0))
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Next

            ' Alignment and spacing come from the table's configuration. The finished table is
            ' then handed to IndentTable together with objHorizontalTable.
            objTable.HorizontalAlignment = clsReports_Tables.Rows(TableIndex)("TableAlignment")
            objTable.SpacingAfter = clsReports_Tables.Rows(TableIndex)("SpacingAfter")
            objTable.SpacingBefore = clsReports_Tables.Rows(TableIndex)("SpacingBefore")
            IndentTable(objdocument, objTable, objHorizontalTable)
            ' Each block starts on its own page.
            objdocument.NewPage()
            ' Advances by the original PivotDateCols value, so the next table starts at the first
            ' data row not yet shown.
            lngRecordLoop = lngRecordLoop + PivotCount + 1

        Next TableLoopIndex
    End Sub

End Class
