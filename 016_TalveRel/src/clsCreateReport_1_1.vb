' Builds one report as a PDF with iTextSharp or as an Excel workbook with ClosedXML, chosen by the
' report's ReportOutPut setting. CreateReport first gets the output path and calls
' CollectSourceData, then walks the report sections in order. For each section it filters
' Reports_Tables_DT into the shared field MyReports_Tables and hands off to HorizontalTable,
' ReportSectionTables or ReportSectionTables_XLS. Most working state lives in class fields rather
' than locals, so each section's pass overwrites the previous one. The background worker is passed
' on to the page header and Excel builder objects.
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modPROFICY_HISTORIAN
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports DalviTor_2_2_Functions.modSimilarExecutionCheck
Imports DalviTor_2_2_Functions.modOPC_OPERATION
Imports DalviTor_2_2_Functions.modProject1
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports HDAAuto
Imports System.Runtime.InteropServices
Imports System.Web.UI.WebControls
Imports System.Security.Permissions
Imports System.Security
Imports ClosedXML
Imports ClosedXML.Excel
Imports GemBox.Spreadsheet

Imports System.IO
Imports DalviTor_2_2_Functions.modDataBase
Imports DalviTor_2_2_Functions.modExcelDynamicReport
Imports DalviTor_2_2_Functions.modTrace

Partial Public Class clsCreateReport_1_1
    ''' <summary>
    ''' Stored so it can be handed to clsPageHeader and clsCreateXLReport.
    ''' </summary>
    Private objBackGroundWorker As System.ComponentModel.BackgroundWorker
    Private pdfDoc As iTextSharp.text.Document
    Private objTable As iTextSharp.text.pdf.PdfPTable
    Private objHorizontalTable As iTextSharp.text.pdf.PdfPTable
    Private objParagraph As iTextSharp.text.Paragraph
    ''' <summary>
    ''' Section index fed to GetReportSection. It is a field, not a local, and holds the last index
    ''' reached once the loop ends.
    ''' </summary>
    Private intMainLoop As Integer
    Private intSourceTableLoop As Integer
    Private intTagTableLoop As Integer
    ''' <summary>
    ''' Current section name. It builds the table filter, the log messages and the Reports_DT column
    ''' name ending in ControlFlow.
    ''' </summary>
    Private strReportSection As String
    Private intTimeOffSet As Integer
    Private indexLoop As Integer
    Private indexLoop1 As Integer
    Private indexLoop1Count As Integer
    ''' <summary>
    ''' Tables of the current report and section, ordered by TableSrNo. It is replaced on every
    ''' section, set to Nothing when the selection fails, and narrowed while custom-function tables
    ''' are rendered.
    ''' </summary>
    Private MyReports_Tables As DataTable
    Private MyReports_Tables_Cells As DataTable
    Private MyReports_Tables_Cells_Controls As DataTable
    Public MyTableTagTable As DataTable
    Public MyTableTagTable_Source As DataTable
    Public MySourceDataTable As DataTable
    Public MyMKTDataTable As DataTable
    Public MyTempDataTable As DataTable
    Public MyTemp1DataTable As DataTable
    Public MyTemp2DataTable As DataTable
    Public MyTemp3DataTable As DataTable
    Public MyTableDataTable As DataTable
    Public MyFormulaDataTable As DataTable
    ''' <summary>
    ''' Holds a full copy of the section's tables while MyReports_Tables is narrowed to
    ''' custom-function tables, so the normal tables can be restored afterwards. It is cleared once
    ''' both passes are done.
    ''' </summary>
    Public MyTemp4DataTable As DataTable
    Public MyTemp5DataTable As DataTable
   
    Private intTableWidth As Integer
    ''' <summary>
    ''' Comma-separated PageMarigns value split into parts. The first four parts, in order, become
    ''' the left, right, top and bottom margins of the PDF document, so the setting needs at least
    ''' four numeric parts.
    ''' </summary>
    Private strMargins() As String
    Private objPageSize As iTextSharp.text.Rectangle
    Private objItextSharp As clsiTextSharpClass
    ''' <summary>
    ''' Reset to False before the PDF sections run. If it is still False after the loop, a
    ''' placeholder paragraph is written.
    ''' </summary>
    Private blnDataLoop As Boolean
    Private strQuery As String
    Private strTempString As String
    Private strTempString1 As String
    Private strFloatTagIds As String = String.Empty
    Private strPivotQuery As String = String.Empty
    Private strSelect As String = String.Empty
    Private strDataTableQuery As String
    Private strFromDateTime As String
    Private strToDateTime As String
    Private strStringDataTableQuery As String
    Private strDigitalDataTableQuery As String
    Private strWhereClause As String
    Private strWhereFilterArray() As String
    Private strStringArray() As String
    Private strFormulaArray() As String
    Private blnScheduleRequest As Boolean

    Private clsHDA As clsOPCHDA
    Private ObjOPCHDAServer As Opc.Hda.Server = Nothing
    Private clsDA As clsOPCDA
    Private ObjOPCDAServer As GBDAAutomation.OPCServer = Nothing
    Private clsPivot As Pivot
    Private UniquePhase As Object
    Private clsPROFICY_HISTORIAN As clsPROFICY_HISTORIAN_API
    Private ihuHandel As Integer
    Private lngOPCRows As Long
    Private ObjCustomClass As Object = New clsCustomizeFunction
    Private drSkipTable As DataRow
    Private drTemp As DataRow
    Private drRows() As DataRow
    Private ReportDisplayFormat As String
    Private strSQLConnectionString As String
    Private dblTableWidth() As Single
    Private dblTotalWidth As Single
    Private MyDataView As New DataView
    Private MyDistinctSourceDataTable As DataTable
    Private DateDuration As TimeSpan
    Private OutEx As Exception = Nothing
    Private MyTempDataSet As New DataSet

    Private strTempPdfPath As String
    Private objWaterMarkstamper As iTextSharp.text.pdf.PdfStamper
    Private objPdfreader As iTextSharp.text.pdf.PdfReader
    Private objWatermarkFont As iTextSharp.text.Font
    Private objoverPdfContentByte As iTextSharp.text.pdf.PdfContentByte
    Private objWaterMarkPhrase As iTextSharp.text.Phrase
    Private objPdfGState As iTextSharp.text.pdf.PdfGState
    Private PhaseDataTable As DataTable

    ''' <summary>
    ''' IsSchedular controls only whether a finished Excel file is opened on screen. The PDF branch
    ''' ignores it apart from storing it in blnScheduleRequest.
    ''' </summary>
    Public Sub CreateReport(ByVal ReportId As Long, ByVal strReportDisplayFormat As String, ByVal BackgroundWorker1 As System.ComponentModel.BackgroundWorker, Optional IsSchedular As Boolean = False)
        ' Resets the shared indentation values to zero before any table is laid out for this
        ' report.
        IndentationLeft = 0
        IndentationRight = 0
        pdfPath = CreatePDFFileName(pdfDoc)
        objBackGroundWorker = BackgroundWorker1
        ReportDisplayFormat = strReportDisplayFormat

        ' An empty path ends the run before any source data is collected or any log entry is
        ' written.
        If pdfPath = String.Empty Then Exit Sub

        blnScheduleRequest = IsSchedular
        Dim strSourceQuery = ""
        ' Source data has to be collected before any section is rendered, because the section code
        ' reads it, for example MySourceDataSet.
        CollectSourceData(strSourceQuery)

        WriteErrorLogFileXml("Report Processing", String.Empty, "Report Printing Started", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        ' The comparison ignores case. Any value other than PDF, including an empty one, takes the
        ' Excel branch.
        If Reports_DT.Rows(0)("ReportOutPut").ToString.ToUpper = "PDF" Then
            strMargins = Reports_DT.Rows(0)("PageMarigns").ToString.Split(",")
            ' FileMode.Create overwrites an existing file. The Using block disposes the stream
            ' after pdfDoc.Close has flushed the document.
            Using objfilestream As New IO.FileStream(pdfPath, IO.FileMode.Create)
                objPageSize = GetPaperSize(Reports_DT.Rows(0)("PageSize"))
                ' Orientation P keeps the paper size as given, and any other value uses the
                ' rotated, landscape rectangle.
                pdfDoc = New iTextSharp.text.Document(IIf(Reports_DT.Rows(0)("PaperOrientation") = "P", objPageSize, objPageSize.Rotate), CSng(strMargins(0)), CSng(strMargins(1)), CSng(strMargins(2)), CSng(strMargins(3)))
                Dim writer As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(pdfDoc, objfilestream)
                Dim pagenumber As New clsPageHeader(ReportId, ReportDisplayFormat, objBackGroundWorker)
                ' The page event is attached before Open so that it sees the first page.
                writer.PageEvent = pagenumber
                pdfDoc.Open()
                blnDataLoop = False

                ' The PDF output covers only sections 3 to 5, while the Excel branch walks
                ' sections 0 to 5.
                For intMainLoop = 3 To 5
                    Try

                        strReportSection = GetReportSection(intMainLoop)
                        WriteErrorLogFileXml("Report Processing", String.Empty, strReportSection & " Section Printing Started", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)

                        Try
                            strQuery = "ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'"
                            ' CopyToDataTable throws when no rows match, so a section with no
                            ' tables lands in the Catch and is skipped.
                            MyReports_Tables = Reports_Tables_DT.Select(strQuery, "TableSrNo").CopyToDataTable
                        Catch ex As Exception
                            MyReports_Tables = Nothing
                            Continue For
                        End Try

                        ' H lays the section's tables side by side. Any other value renders them
                        ' one after another through ReportSectionTables.
                        If Reports_DT.Rows(0)(strReportSection & "ControlFlow") = "H" Then
                            ' RANK numbers tables within each TableFlowBreak value by TableSrNo,
                            ' and the subquery sums the row 0 cell widths of each table. For
                            ' example, A(SrNo 1, break 0), B(2, 1), C(3, 0) and D(4, 1) give
                            ' TableGroup 1 = {A, B} and TableGroup 2 = {C, D}.
                            strQuery = "Select * FROM
                                    (
                                        Select TableId, TableSrNo, TableFlowBreak,RANK() OVER ( PARTITION BY TableFlowBreak            ORDER BY TableSrNo 
                                    ) TableGroup, 
                                 (Select Sum(CellWidth)  From Reports_Tables_Cells RTC Where RTC.TableId=RT.TableId AND RowNo=0) as  CellWidth
                                  FROM Reports_Tables RT Where ReportId=" & ReportId & " And ReportSection='" & strReportSection & "') ORDER bY TableGroup"
                            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                            If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then Continue For
                            Try
                                indexLoop1Count = CInt(MyTempDataTable.Compute("MAX(TableFlowBreak)", String.Empty))
                            Catch ex As Exception
                            End Try
                            ' A maximum break of 0 means every table shares one flow, so all of
                            ' them go into a single horizontal row.
                            If indexLoop1Count = 0 Then
                                HorizontalTable(MyTempDataTable, ReportId, writer)
                            Else
                                ' Distinct TableGroup values. Each group is rendered as its own
                                ' horizontal row, in the group order returned by the query.
                                MyTemp1DataTable = MyTempDataTable.DefaultView.ToTable(True, "TableGroup")

                                For indexLoop1Count = 0 To MyTemp1DataTable.Rows.Count - 1
                                    MyTemp2DataTable = MyTempDataTable.Select("TableGroup=" & MyTemp1DataTable.Rows(indexLoop1Count)("TableGroup")).CopyToDataTable
                                    HorizontalTable(MyTemp2DataTable, ReportId, writer)
                                Next
                            End If

                        Else
                            ' Only the first table's CustomFunction decides whether the section
                            ' takes the custom path.
                            If MyReports_Tables.Rows(0).Item("CustomFunction").ToString.ToUpper.Contains("PHARMNXTBIOTECH") Then
                                If Not MyTemp4DataTable Is Nothing Then MyTemp4DataTable = Nothing
                                MyTemp4DataTable = MyReports_Tables.Copy()
                                ''Process custom function sections
                                MyReports_Tables = MyReports_Tables.Select("CustomFunction LIKE '%PHARMNXTBIOTECH%'", "TableSrNo").CopyToDataTable()
                                ReportFormDataTable.Rows(0)("AddOn1") = "PHARMNXTBIOTECH"
                                ReportFormDataTable.AcceptChanges()
                                ' The source table name comes from the first custom table's
                                ' CustomFunction_Parameter. If no table has that name, the copy
                                ' fails and the outer Catch logs the section.
                                MyTempDataTable = MySourceDataSet.Tables(MyReports_Tables.Rows(0)("CustomFunction_Parameter").ToString()).Copy
                                If Not MyTempDataTable Is Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                                    ' Only an AUTO BatchType on the first row triggers rendering.
                                    ' The custom tables are then rendered once per source row, and
                                    ' the row index is left in the field indexLoop1Count rather
                                    ' than passed as an argument.
                                    If MyTempDataTable.Rows(0)("BatchType").ToString.ToUpper = "AUTO" Then
                                        For indexLoop1Count = 0 To MyTempDataTable.Rows.Count - 1
                                            ReportSectionTables(ReportId, writer, Nothing)
                                        Next
                                    End If
                                End If
                                ''Process Normal Sections
                                If Not MyTemp4DataTable Is Nothing AndAlso MyTemp4DataTable.Rows.Count > 0 Then
                                    ' Only tables whose CustomFunction equals the empty string
                                    ' match. If none match, CopyToDataTable throws and the section
                                    ' is logged by the outer Catch.
                                    MyReports_Tables = MyTemp4DataTable.Select("CustomFunction=''", "TableSrNo").CopyToDataTable()
                                    ReportFormDataTable.Rows(0)("AddOn1") = ""
                                    ReportFormDataTable.AcceptChanges()
                                    ReportSectionTables(ReportId, writer, Nothing)
                                End If
                                If Not MyTemp4DataTable Is Nothing Then MyTemp4DataTable = Nothing

                            Else
                                ReportSectionTables(ReportId, writer, Nothing)
                            End If
                        End If
                        WriteErrorLogFileXml("Report Processing", String.Empty, strReportSection & " Section Printing Completed", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                    Catch ex As Exception
                        ' A failing section is logged, and the loop goes on with the next section.
                        WriteErrorLogFile("CreateReport ReportSection:-" & strReportSection & vbNewLine & ex.Message)
                    End Try

                Next

                If blnDataLoop = False Then
                    pdfDoc.Add(New iTextSharp.text.Paragraph("NO SECTION ARE CONFIGURED"))
                End If
                ' Close writes out the pending content and the page events while the stream is
                ' still open.
                pdfDoc.Close()
            End Using
        Else
            ' Any exception while building or saving the workbook ends the Excel path with an
            ' error log entry, and the completion entry below is not written.
            Try
                Dim selectedReportSectionTables() As DataRow = Nothing

                ' All sections are written into the single worksheet named Sheet1 of one workbook.
                Dim clsXL As New clsCreateXLReport(ReportId, ReportDisplayFormat, objBackGroundWorker)
                Dim wb As XLWorkbook = clsXL.CreateWorkbook("Sheet1")
                Dim Sheet1 = wb.Worksheet("Sheet1")
                For intMainLoop = 0 To 5
                    Try
                        strReportSection = GetReportSection(intMainLoop)

                        strQuery = "ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'"
                        selectedReportSectionTables = Reports_Tables_DT.Select(strQuery, "TableSrNo")

                        ' The length check skips empty sections without relying on CopyToDataTable
                        ' throwing.
                        If selectedReportSectionTables.Length > 0 Then
                            MyReports_Tables = selectedReportSectionTables.CopyToDataTable
                        Else
                            Continue For
                        End If

                    Catch ex As Exception
                        MyReports_Tables = Nothing
                        Continue For
                    End Try


                    ReportSectionTables_XLS(ReportId, Sheet1, clsXL)
                Next
                ' Swaps the extension, for example Report.pdf becomes Report.xlsx. A path without
                ' .pdf is left unchanged.
                pdfPath = Replace(pdfPath, ".pdf", ".xlsx")
                wb.SaveAs(pdfPath)
                ' Scheduled runs only save the file. Interactive runs open it with the application
                ' associated with .xlsx through shell execute.
                If IsSchedular = False Then
                    Try
                        If IO.File.Exists(pdfPath) Then
                            Dim objinfo As New System.Diagnostics.ProcessStartInfo
                            objinfo.FileName = pdfPath
                            objinfo.UseShellExecute = True
                            objinfo.WindowStyle = ProcessWindowStyle.Normal
                            Dim objprocess As System.Diagnostics.Process = System.Diagnostics.Process.Start(objinfo)
                        End If
                    Catch ex As Exception
                        ' A failure to open the file is logged, and the completion entry is still
                        ' written.
                        WriteErrorLogFile("ERROR WHILE OPEN FILE:- " & ex.Message)
                    End Try
                End If
            Catch ex As Exception
                ' Any failure while building or saving the workbook is logged and ends the run
                ' before the completion entry.
                WriteErrorLogFile("CreateReport Excel:-" & vbNewLine & ex.Message)
                Exit Sub
            End Try
        End If
        ' Reached after the PDF branch, and after the Excel branch only when it succeeded.
        WriteErrorLogFileXml("Report Processing", String.Empty, "Report Printing Completed", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)

    End Sub
End Class
