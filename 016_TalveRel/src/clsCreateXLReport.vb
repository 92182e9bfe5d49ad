' Builds an Excel worksheet with ClosedXML from report layout definitions held in shared
' DataTables, one report table at a time. CreateRows must run first for each table index, because
' it loads this report's table, cell, control and tag definitions into fields that StandardTable
' and ReportDataTable read. It then sends STD tables to StandardTable and all other types to
' ReportDataTable. Both write each cell through StdardTableCell at the sheet row held in
' intLastRowNumber, which persists across calls on one instance, so successive tables stack down
' the sheet. When the display format is "R", ReportDataTable writes a title, then header rows with
' span handling, then one sheet row per data row, and reports progress through the background
' worker.
Imports System.Drawing
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modReportFunctions
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Custom
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Net.Mail
Imports ClosedXML.Excel

Partial Public Class clsCreateXLReport

    Dim row As ClosedXML.Excel.IXLRow

    Dim MyReports_Tables As DataTable
    Dim MyReports_Tables_Cells As DataTable
    Dim MyReports_Tables_Cells_Controls As DataTable
    Dim MyTempDataTable As DataTable

    Dim MyDataTable_1 As DataTable
    Dim MyDataTable_2 As DataTable
    Dim MyDataTable_3 As DataTable
    Dim MyDataTable_4 As DataTable

    ''' <summary>
    ''' Report key used to filter every shared definition table in CreateRows and the
    ''' custom-function lookup.
    ''' </summary>
    Dim ReportId As Integer
    ''' <summary>
    ''' Worker handed to UpdateProgressBar while data rows are written.
    ''' </summary>
    Dim objBackgroundWorker As BackgroundWorker

    Dim strReportSection As String

    ''' <summary>
    ''' Column count of the current table, taken from TableCols or set by TableCell_TagConfigId; it
    ''' sets the width of the merged title, and -1 makes CreateRows stop.
    ''' </summary>
    Dim intTableCols As Integer

    ''' <summary>
    ''' These four per-report copies are refilled by CreateRows; when a Select matches nothing, the
    ''' copy keeps whatever an earlier call left in it.
    ''' </summary>
    Dim clsReports_Tables As DataTable
    Dim clsReports_Tables_Cells As DataTable
    Dim clsReports_Tables_Cells_Controls As DataTable
    Dim clsReports_Tables_Cells_Controls_Tags As DataTable
    ''' <summary>
    ''' Only "R" triggers the data-row loop in ReportDataTable.
    ''' </summary>
    Dim ReportDisplayFormat As String
    Dim strQuery As String
    Dim lngReportId As Long

    ''' <summary>
    ''' For MKT tables, holds the data table's columns plus one empty row added for each data row
    ''' written.
    ''' </summary>
    Dim MyMKTDataTable As DataTable
    ''' <summary>
    ''' Layout cells of the table being rendered, sorted by RowNo then ColumnNo.
    ''' </summary>
    Dim MyCellDataTable As DataTable
    ''' <summary>
    ''' Controls of the cell being rendered; a cell whose lookup fails is skipped.
    ''' </summary>
    Dim MyControlDataTable As DataTable
    Dim MyControlTagDataTable As DataTable
    ''' <summary>
    ''' Read after each StdardTableCell call in the data loop; the value "{SUPRESSROW}" removes the
    ''' row just written.
    ''' </summary>
    Dim strLabelText As String
    Dim strLabelRawValue As String
    Dim strTempString As String
    Dim strUnitQuery As String
    Dim strTempString1 As String
    Dim strTempString2 As String
    Dim intColIndex As Integer
    Dim ColCollection As DataColumnCollection
    Dim regex As Regex
    Dim matches As MatchCollection
    Dim DateDuration As TimeSpan
    Dim strTagArray() As String
    Dim strTagValueArray() As String
    Dim LoopIndex1 As Integer
    Dim LoopIndex2 As Integer
    Dim LoopIndex3 As Integer
    Dim LoopIndex4 As Integer
    Dim intReplaceLoop As Integer
    Dim LoopIndex5 As Integer
    Dim LoopIndex6 As Integer

    Dim intColNo As Integer
    Dim strColName As String
    Dim intRowNo As Integer
    Dim dblTempValue As Double
    Dim objEvalProvider As New EvalProvider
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
    Dim strTableHeaderFonts As String
    Dim strTableHeaderColor As String

    ''' <summary>
    ''' Copy of the data table passed to CreateRows, taken before any table is drawn.
    ''' </summary>
    Dim MyFormulaDataTable As DataTable
    ''' <summary>
    ''' Spans registered while the header rows are drawn, checked to skip the cells they cover.
    ''' </summary>
    Dim MyRowColSpanDataTable As DataTable
    Dim MyTempRowColDataTable As DataTable
    Dim strFont() As String
    Dim FontColor As Color
    Dim objFontStyle As System.Drawing.FontStyle
    Dim cvt As Object = New FontConverter
    Dim objFonts As Font
    ''' <summary>
    ''' Sheet row cursor shared by all tables written through this instance; the table methods only
    ''' move it forward.
    ''' </summary>
    Dim intLastRowNumber As Integer
    ''' <summary>
    ''' Column counter reset whenever output moves to a new sheet row.
    ''' </summary>
    Dim intLastCellNumber As Integer
    Dim objdocument As iTextSharp.text.Document
    Dim objWriter As iTextSharp.text.pdf.PdfWriter
    Dim objTable As iTextSharp.text.pdf.PdfPTable
    Dim objPdfCell As iTextSharp.text.pdf.PdfPCell
    Dim objParagraph As iTextSharp.text.Paragraph
    Dim objPhrase As iTextSharp.text.Phrase
    Dim TempPdfTable As iTextSharp.text.pdf.PdfPTable
    Dim TempPdfCell As iTextSharp.text.pdf.PdfPCell
    Dim TempParagraph As iTextSharp.text.Paragraph
    Dim TempPhrase As iTextSharp.text.Phrase
    Dim LocalTempTable As iTextSharp.text.pdf.PdfPTable
    Dim LocalTempCell As iTextSharp.text.pdf.PdfPCell
    Dim LocalTempParagraph As iTextSharp.text.Paragraph
    Dim objTemplate As iTextSharp.text.pdf.PdfTemplate
    Dim objImage As iTextSharp.text.Image
    Dim objChunk As iTextSharp.text.Chunk

    Dim xData As String() = Nothing
    Dim yData As Double() = Nothing
    Dim xDataString As String() = Nothing
    Dim yDataString As String() = Nothing

    Dim dtFirsDateTime As Date
    Dim dtLastDateTime As Date
    Dim strDateTimeFormat As String

    Dim xDataDate() As Date
    Dim objChart As System.Windows.Forms.DataVisualization.Charting.Chart
    Dim objChartArea As System.Windows.Forms.DataVisualization.Charting.ChartArea

    Dim intYears As Integer
    Dim intMonths As Integer
    Dim intDays As Integer
    Dim intHours As Integer
    Dim intMins As Integer
    Dim GraphIntervalType As Integer
    Dim GraphChartValueType As Integer
    Dim GraphInterval As Integer


    ''' <summary>
    ''' Captures the report key, display format and progress worker for all later calls.
    ''' </summary>
    Public Sub New(ByVal lngReportId As Long, ByVal objReportDisplayFormat As String, BackgroundWorker1 As BackgroundWorker)

        ReportId = lngReportId
        objBackgroundWorker = BackgroundWorker1
        ReportDisplayFormat = objReportDisplayFormat
        ' Starts the row cursor at zero so the first table's gap rows lead to its first sheet row.
        intLastRowNumber = 0

    End Sub


    ''' <summary>
    ''' Creates a new workbook containing one worksheet with the given name.
    ''' </summary>
    Public Function CreateWorkbook(ByVal SheetName As String) As XLWorkbook

        Dim Workbook As XLWorkbook
        Workbook = New XLWorkbook()

        ' If adding the sheet throws, the error is discarded and the workbook is returned with no
        ' worksheet.
        Try
            Dim Worksheet As IXLWorksheet = Workbook.Worksheets.Add(SheetName)
        Catch ex As Exception
        End Try

        Return Workbook

    End Function

#Region "CreateHeader"
    ''' <summary>
    ''' Writes the page-header tables into column A and sets the printed page header to a left logo,
    ''' the text "Header" and a right logo.
    ''' </summary>
    Public Function CreateHeader(ByRef DT_Table As DataTable, ByRef Worksheet As IXLWorksheet) As IXLWorksheet

        Try
            ' Page-header tables come from rows with ReportSection 'PH', in ascending TableSrNo
            ' order.
            Dim objPageHeaderRows() As DataRow = DT_Table.Select("ReportSection='PH'", "TableSrNo asc")

            For intHeaderIndex As Integer = 0 To objPageHeaderRows.Length - 1
                ' Every header table starts again at row 1, so later tables overwrite earlier ones
                ' on shared rows; with TableRows 3 then 2, rows 1–2 end up holding the second
                ' TableId and row 3 the first.
                For intHeaderRow As Integer = 1 To CInt(objPageHeaderRows(intHeaderIndex).Item("TableRows"))
                    Worksheet.Cell(intHeaderRow, 1).Value = objPageHeaderRows(intHeaderIndex).Item("TableId")
                Next
            Next

            ' Logos are read from the Logo folder under the application startup directory; an
            ' exception here skips the rest of the header setup and is swallowed.
            Worksheet.PageSetup.Header.Left.AddImage(System.Windows.Forms.Application.StartupPath & "\Logo\Logo_L.jpg", XLHFOccurrence.AllPages)
            Worksheet.PageSetup.Header.Center.AddText("Header")
            Worksheet.PageSetup.Header.Right.AddImage(System.Windows.Forms.Application.StartupPath & "\Logo\Logo_R.jpg", XLHFOccurrence.AllPages)
        Catch ex As Exception

        End Try

        ' Returns the same worksheet object it was given.
        Return Worksheet

    End Function

#End Region

#Region "CreateFooter"
    ''' <summary>
    ''' Sets the printed page footer to a left logo, the text "Footer" and a right logo, with the
    ''' same swallowed-error behaviour as the header.
    ''' </summary>
    Public Function CreateFooter(ByRef DT_Table As DataTable, ByRef Worksheet As IXLWorksheet) As IXLWorksheet
        Try
            Worksheet.PageSetup.Footer.Left.AddImage(System.Windows.Forms.Application.StartupPath & "\Logo\Logo_L.jpg", XLHFOccurrence.AllPages)
            Worksheet.PageSetup.Footer.Center.AddText("Footer")
            Worksheet.PageSetup.Footer.Right.AddImage(System.Windows.Forms.Application.StartupPath & "\Logo\Logo_R.jpg", XLHFOccurrence.AllPages)

        Catch ex As Exception

        End Try

        Return Worksheet

    End Function

#End Region

#Region "CreateTable"

    ''' <summary>
    ''' Loads the definitions for one report section and draws table TableIndex of that section on
    ''' the worksheet, returning the worksheet the drawing method hands back.
    ''' </summary>
    Public Function CreateRows(ByVal TableIndex As Integer, ByVal TableDataTable As DataTable, ByVal strReportSec As String, ByVal Worksheet As IXLWorksheet) As IXLWorksheet

        Dim strSpecialTable As String
        Dim strRelationField As String

        Dim strSortBy As String
        Dim objDataRow() As DataRow
        Dim CopyDataTable As DataTable
        Dim CopyDataRow As DataRow
        Dim RowCount As Integer
        Dim SPT_DataTable As DataTable
        Dim LoopCount As Integer
        Dim SplitTable_lngTableRowIndex As Long
        Dim lngRowCount As Long
        Dim QueryDataTable As DataTable
        Dim TableCell_RelationFieldQuery As String
        Dim TableCell_RelationField As String
        Dim blnSPT As Boolean
        Dim SPT_TITLE As String

        ' The section is kept in a field because the table filter below and later steps read it
        ' from there.
        strReportSection = strReportSec

        ' Each table starts its first row at cell counter zero.
        intLastCellNumber = 0

        If Not TableDataTable Is Nothing Then
            MyFormulaDataTable = TableDataTable.Copy
        End If

        Try
            ' CopyToDataTable throws when no rows match; the exception is ignored and
            ' clsReports_Tables keeps its earlier contents.
            clsReports_Tables = Reports_Tables_DT.Select("ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'").CopyToDataTable
        Catch ex As Exception

        End Try
        'Cell DataTable
        Try
            strQuery = "ReportId=" & ReportId

            ' Cells are loaded for the whole report here and narrowed to one table later by
            ' TableId.
            clsReports_Tables_Cells = Reports_Tables_Cells_DT.Select(strQuery).CopyToDataTable
        Catch ex As Exception
        End Try
        'Control DataTable
        Try
            clsReports_Tables_Cells_Controls = Reports_Tables_Cells_Controls_DT.Select("ReportId=" & ReportId).CopyToDataTable
        Catch ex As Exception

        End Try
        'Tag DataTable
        Try
            clsReports_Tables_Cells_Controls_Tags = Reports_Tables_Cells_Controls_Tags_DT.Select("ReportId=" & ReportId).CopyToDataTable
        Catch ex As Exception
        End Try


        Try

            ' Appending "" turns a DBNull TagConfigIds into an empty string, so the tag-based
            ' column count is used only for the DS section when tag ids are set.
            If ReportFormDataTable.Rows(0)("TagConfigIds") & "" <> String.Empty And strReportSection = "DS" Then
                Call TableCell_TagConfigId(TableIndex)
                ' Exit Function leaves the return value unset, so the caller receives Nothing
                ' rather than the worksheet.
                If intTableCols = -1 Then Exit Function
            Else
                ' TableCols is read as text and converted implicitly to the Integer field.
                intTableCols = clsReports_Tables.Rows(TableIndex).Item("TableCols").ToString
            End If
            ' Only TableType "STD" uses StandardTable; MKT, SPT, DYT and any other type go to
            ' ReportDataTable.
            If clsReports_Tables.Rows(TableIndex).Item("TableType").ToString = "STD" Then
                ' The helper's result replaces Worksheet, and both helpers return Nothing when the
                ' table's cells cannot be loaded, so CreateRows can return Nothing too.
                Worksheet = StandardTable(Worksheet, clsReports_Tables.Rows(TableIndex).Item("TableType").ToString, TableIndex, IIf(TableDataTable Is Nothing, Nothing, TableDataTable))
            Else
                Worksheet = ReportDataTable(Worksheet, TableIndex, clsReports_Tables.Rows(TableIndex).Item("TableType").ToString, IIf(TableDataTable Is Nothing, Nothing, TableDataTable))
            End If

        Catch ex As Exception
            ' Any failure while drawing is logged and the current Worksheet value is still
            ' returned.
            WriteErrorLogFile("CreateTable:- " & ex.Message)
        End Try
        Return Worksheet
    End Function

#End Region

#Region "Standard Table"

    ''' <summary>
    ''' Draws a layout-only table cell by cell, starting a new sheet row each time the layout RowNo
    ''' changes.
    ''' </summary>
    Private Function StandardTable(ByVal Worksheet As IXLWorksheet, ByVal strTableType As String _
                                   , ByVal TableIndex As Integer _
                                   , ByVal TableDataTable As DataTable) As IXLWorksheet

        Dim i As Integer
        Dim intTempRowCount As Integer
        Dim intAddRow As Integer

        Dim tempRowTable() As IXLRow
        Dim intRowNo As Integer
        Dim strFontName As String
        Dim strTableHeaderFonts As String
        Dim font As System.Drawing.Font
        Dim Color1 As System.Drawing.Color

        StandardTable = Nothing

        intRowNo = 0

        ' Leaves one blank row between this table and what was written before.
        intLastRowNumber = intLastRowNumber + 1

        Try

            Try
                ' A table with no cells is logged with its TableNo, and Nothing is returned.
                MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo,ColumnNo").CopyToDataTable
            Catch ex As Exception
                WriteErrorLogFile(clsReports_Tables.Rows(TableIndex).Item("TableNo") & "|StandardTable (MyCellDataTable)|" & ex.Message)
                Return Nothing
            End Try

            For i = 0 To MyCellDataTable.Rows.Count - 1
                'Control DataTable
                Try
                    ' Cells without controls are skipped before the row check, so they never
                    ' advance the row cursor.
                    MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyCellDataTable.Rows(i).Item("CellId")).CopyToDataTable
                Catch ex As Exception

                    Continue For

                End Try

                ' intRowNo starts at 0, so the first layout row moves the cursor only if its RowNo
                ' is not 0; entering at row 5 gives 6, and a first RowNo of 1 then writes to row
                ' 7.
                If MyCellDataTable.Rows(i).Item("RowNo") <> intRowNo Then
                    intLastCellNumber = 0
                    intLastRowNumber = intLastRowNumber + 1
                End If

                intRowNo = MyCellDataTable.Rows(i).Item("RowNo")
                ' The full data table goes with row index 0, so any data a standard cell shows
                ' comes from the first data row.
                Call StdardTableCell(Worksheet, intLastRowNumber, strTableType, MyCellDataTable.Rows(i), False, Nothing, IIf(TableDataTable Is Nothing, Nothing, TableDataTable), 0)

            Next

            Return Worksheet

        Catch ex As Exception
            Return Worksheet
        Finally
        End Try

    End Function

#End Region


#Region "ReportDataTable"

    ''' <summary>
    ''' Draws a data-driven table: an optional title row, the header rows, and in "R" format one
    ''' sheet row per data row built from the last layout row.
    ''' </summary>
    Private Function ReportDataTable(ByVal Worksheet As IXLWorksheet _
                                     , ByVal TableIndex As Integer _
                                     , ByVal strTableType As String _
                                     , ByVal TableDataTable As DataTable) As IXLWorksheet

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim intCount As Integer
        Dim tempRowTable() As DataRow
        Dim tempDataTable As DataTable
        Dim strSortBy As String
        Dim tempDataTableForDYT As DataTable
        Dim tempDataTableForMKT As DataTable
        Dim tempDataTableForREF As DataTable
        Dim tempDataTableForGRF As DataTable
        Dim tempDataTableForGRP As DataTable

        Dim strCondition As String
        Dim ConditionIO As Boolean
        Dim strLogicalOperatorFlag As String
        Dim intTempRowCount As Integer
        Dim intAddRow As Integer
        Dim sngMKT_Min As Single
        Dim sngMKT_Max As Single
        Dim sngMKT_Avg As Single
        Dim intColIndex As Integer

        Dim r2, r3, r4, r5 As Integer

        Dim strRow1() As DataRow
        Dim strRow2() As DataRow
        Dim strRow3() As DataRow
        Dim lngReportId As Long
        Dim dtStartRecordDateTime As Date

        Dim ControlId As Long
        Dim ControlNo As String
        Dim strSQL As String
        Dim strCustomFunction As String
        Dim strTempString As String
        Dim dblCVF As Double

        Dim MBRec As Integer
        Dim intRowNo As Integer
        Dim tag As String
        Dim queryExpression As String
        Dim strTagname As String
        Dim strTagid As String

        Dim rowValue() As DataRow
        Dim strQuery As String
        Dim strConditionColVal() As String


        Dim FontColor As Color
        Dim font1 As System.Drawing.Font

        Dim strTempArray() As String
        Dim strTempArray1() As String
        Dim strPreviousVal As String
        Dim strTempArray2() As String
        Dim strCondInEx As String
        Dim strTempArray3() As String
        Dim strTempArray4() As String
        Dim strTempArray5() As String
        Dim strTempArray6() As String
        Dim intSkipRowCount As Integer
        Dim strTempArray7() As String
        Dim MyTagTScalingDataTable As DataTable
        Dim strCustomFunctionFromTable As String

        ReportDataTable = Nothing

        Try
            ' On failure to load cells or split-table data, the error is logged and Nothing is
            ' returned, leaving the row cursor unchanged.
            MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo, ColumnNo").CopyToDataTable

            ' SPT tables also need their split cell data prepared before drawing.
            If clsReports_Tables.Rows(TableIndex).Item("TableType") = "SPT" Then

                Call SplitTableCellDataTable(clsReports_Tables.Rows(TableIndex).Item("TableId"))

            End If

        Catch ex As Exception
            WriteErrorLogFile("ReportDataTable" & vbNewLine _
                          & ex.Message)
            Return Nothing
        End Try

        ' Leaves a two-row gap before the title or header.
        intLastRowNumber = intLastRowNumber + 2

        If clsReports_Tables.Rows(TableIndex).Item("TableTitle") & "" <> String.Empty Then

            Worksheet.Cell(intLastRowNumber, 1).Value = clsReports_Tables.Rows(TableIndex).Item("TableTitle").ToString
            Worksheet.Cell(intLastRowNumber, 1).Style.Fill.BackgroundColor = XLColor.FromName(clsReports_Tables.Rows(TableIndex).Item("TitleBgColor").ToString)

            ' The title is merged across columns 1 to intTableCols and added to the workbook range
            ' named "Titles".
            Worksheet.Range(intLastRowNumber, 1, intLastRowNumber, intTableCols).Merge.AddToNamed("Titles").ToString()

            Call CellBorder(Worksheet.Cell(intLastRowNumber, 1), clsReports_Tables.Rows(TableIndex).Item("TitleBorder"))

            Call CellAlignment(Worksheet.Cell(intLastRowNumber, 1), clsReports_Tables.Rows(TableIndex).Item("TtitleAlignment"))


            strTableHeaderColor = clsReports_Tables.Rows(TableIndex).Item("TitleColor").ToString
            strTableHeaderFonts = clsReports_Tables.Rows(TableIndex).Item("TitleFonts").ToString

            ' GetFonts turns the stored font text and colour into a Font whose name, size and
            ' style are copied onto the cell.
            font1 = GetFonts(strTableHeaderFonts, strTableHeaderColor)

            Worksheet.Cell(intLastRowNumber, 1).Style.Font.FontName = font1.FontFamily.Name
            Worksheet.Cell(intLastRowNumber, 1).Style.Font.FontSize = font1.Size
            Worksheet.Cell(intLastRowNumber, 1).Style.Font.FontColor = XLColor.FromName(strTableHeaderColor)

            ' Bold and italic are tested as bit flags, because one FontStyle value can carry both.
            If (font1.Style And FontStyle.Bold) = FontStyle.Bold Then
                Worksheet.Cell(intLastRowNumber, 1).Style.Font.Bold = True
            End If
            If (font1.Style And FontStyle.Italic) = FontStyle.Italic Then
                Worksheet.Cell(intLastRowNumber, 1).Style.Font.Italic = True
            End If

            ' The header starts on the row after the title.
            intLastRowNumber = intLastRowNumber + 1
        End If

        Dim TableCustomFunction As String = ""

        Try
            ' This lookup spans the DYT rows of this report only. With no match,
            ' FirstOrDefault returns Nothing and .Item throws, which falls back to an empty
            ' string.
            TableCustomFunction = Reports_Tables_DT.Select("ReportId=" & ReportId & " and CustomFunction<>'' and TableType='DYT'").FirstOrDefault.Item("CustomFunction")
        Catch ex As Exception
            TableCustomFunction = ""
        End Try

        ' With ADDHEADERROW in the report's DYT custom function (any case), layout rows 0 and 1
        ' form the header; otherwise rows typed 'H' do, or row 0 when none are typed.
        If TableCustomFunction.ToString.ToUpper.Contains("ADDHEADERROW") Then
            MyTempDataTable = MyCellDataTable.Select("RowNo=0 or RowNo=1").CopyToDataTable
        Else
            Try

                MyTempDataTable = MyCellDataTable.Select("RowType='H'").CopyToDataTable

            Catch ex As Exception
                MyTempDataTable = MyCellDataTable.Select("RowNo=0").CopyToDataTable
            End Try
        End If


        ' Prepares the span table before any header cell is checked against it.
        Call RowSpanColSpan_Create_DT()

        Dim strRowSpan As String

        For i = 0 To MyTempDataTable.Rows.Count - 1

            Try

                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(i).Item("CellId")).CopyToDataTable

                ' A change of RowNo between consecutive header cells moves to the next sheet row
                ' and resets the cell counter.
                If i > 0 Then
                    If Not MyTempDataTable.Rows(i).Item("RowNo") = MyTempDataTable.Rows(i - 1).Item("RowNo") Then
                        intLastRowNumber = intLastRowNumber + 1
                        intLastCellNumber = 0
                    End If
                End If

            Catch ex As Exception
                Continue For
            End Try

            ' A cell that declares a row or column span is registered first and then drawn as
            ' usual.
            If MyTempDataTable.Rows(i).Item("RowSpan") > 0 Or MyTempDataTable.Rows(i).Item("ColSpan") Then

                Call RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(i))

            Else

                ' Cells without their own span are checked against spans already registered and
                ' skipped if covered.
                If Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then

                    If RowSpan_SkipCell(MyTempDataTable.Rows(i), MyControlDataTable.Rows(0)) = True Then
                        ' A cell hidden by a row span at the start of a new layout row still takes
                        ' one column position, so later cells in that row keep their places.
                        If Not MyTempDataTable.Rows(i).Item("RowNo") = MyTempDataTable.Rows(i - 1).Item("RowNo") Then
                            intLastCellNumber += 1
                        End If
                        Continue For
                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(i), MyControlDataTable.Rows(0)) = True Then
                        Continue For
                    End If

                End If

            End If

            Call StdardTableCell(Worksheet, intLastRowNumber, strTableType, MyTempDataTable.Rows(i), False, Nothing, Nothing, 0)

        Next

        ' Data rows start on the row after the last header row.
        intLastRowNumber += 1

        If ReportDisplayFormat = "P" Then

        End If

        ' strProgress feeds the progress text shown by the caller's worker.
        strProgress = strProgressSection & " PROCESSING "

        If ReportDisplayFormat = "R" Then
            Try

                If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                    ' Clone copies only the column layout, not the rows.
                    MyMKTDataTable = TableDataTable.Clone
                End If

                For LoopIndex1 = 0 To TableDataTable.Rows.Count - 1

                    intLastCellNumber = 0

                    strProgress = strProgressSection & " RNO#: " & (LoopIndex1 + 1).ToString & " / " & TableDataTable.Rows.Count.ToString

                    Call modReportFunctions.UpdateProgressBar(LoopIndex1, TableDataTable.Rows.Count, objBackgroundWorker)

                    ' The template is the layout row with the highest RowNo, because
                    ' MyCellDataTable is sorted by RowNo; with cells in rows 0, 1 and 2, every
                    ' data row is drawn with the row-2 cells in ColumnNo order.
                    MyTempDataTable = MyCellDataTable.Select("RowNo=" & MyCellDataTable.Rows(MyCellDataTable.Rows.Count - 1).Item("RowNo"), "ColumnNo").CopyToDataTable


                    If clsReports_Tables.Rows(TableIndex).Item("TableType") = "MKT" Then
                        MyMKTDataTable.Rows.Add()
                    End If

                    For LoopIndex2 As Integer = 0 To (MyTempDataTable.Rows.Count - 1)

                        'Control DataTable
                        Try
                            MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(LoopIndex2).Item("CellId")).CopyToDataTable
                        Catch ex As Exception
                            Continue For
                        End Try

                        Call modReportFunctions.UpdateProgressBar(LoopIndex2, MyTempDataTable.Rows.Count, objBackgroundWorker)
                        ' Each template cell receives the current data row, the whole data table
                        ' and the row's index.
                        Call StdardTableCell(Worksheet, intLastRowNumber, strTableType, MyTempDataTable.Rows(LoopIndex2), False, TableDataTable.AsEnumerable.ElementAtOrDefault(LoopIndex1), TableDataTable, LoopIndex1)

                        If strLabelText IsNot Nothing AndAlso strLabelText.ToUpper = "{SUPRESSROW}" Then
                            Try
                                ' The last used sheet row is deleted and the rest of this data
                                ' row's cells are skipped.
                                Worksheet.Rows(GetLastRowOfSheet(Worksheet)).Delete()
                                Exit For
                            Catch ex As Exception

                            End Try
                        End If

                    Next

                    ' One sheet row is used per data row, including rows whose content was
                    ' suppressed.
                    intLastRowNumber += 1

                Next

            Catch ex As Exception
                ' An error in any data row is logged and stops the remaining rows of this table.
                WriteErrorLogFile("ReportLoop " & vbNewLine _
                                  & ex.Message)
            End Try

            Try
            Catch ex As Exception
                WriteErrorLogFile("ReportLoop " & vbNewLine _
                                  & ex.Message)
            End Try

        End If

        Return Worksheet

    End Function

#End Region

End Class
