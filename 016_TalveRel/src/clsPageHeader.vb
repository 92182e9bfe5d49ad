' Draws the same content on every page of a report PDF as an iTextSharp page-event handler. It
' draws header tables across the top, side tables down the left and right, footer tables stacked
' up from the bottom, and a translucent watermark, then writes the total page count once the
' document closes. The constructor filters the global report tables by ReportId for the section
' codes PH, PF, PHL and PHR, and builds each table's tag and formula data tables ahead of time.
' OnEndPage hands those tables, by row index, to a new clsiTextSharpClass for each section, and
' then positions the tables it returns. PageNoTemplate is created in OnOpenDocument and passed to
' every clsiTextSharpClass, so it must exist before the first page ends; OnCloseDocument fills it
' last.
Imports System.IO
Imports System.Windows.Forms
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports DalviTor_2_2_Functions

Public Class clsPageHeader
    Inherits PdfPageEventHelper

    Dim headerTemplate As PdfTemplate
    Dim footerTemplate As PdfTemplate
    Dim leftTemplate As PdfTemplate
    Dim ReportDisplayFormat As String
    Dim _header As String
    Dim ReportId As Long
    Dim MyReports As DataTable
    Dim MyReports_Tables As DataTable
    Dim MyReports_Tables_Cells As DataTable
    Dim MyReports_Tables_Cells_Controls As DataTable
    Dim MyTableDataTable As DataTable
    Dim MyFormulaDataTable As DataTable
    Dim MyFooterReports_Tables As DataTable
    Dim MyDataTable_1 As DataTable
    Dim MyDataTable_2 As DataTable
    Dim MyDataTable_3 As DataTable
    Dim MyDataTable_4 As DataTable
    Dim MyTempDataTable As DataTable
    Dim forIndex As Integer
    Dim forIndex1 As Integer
    Dim IndentationLeftRightValue As Integer
    Dim HeaderTable As PdfPTable
    Dim FooterTable As PdfPTable
    Dim LeftTable As PdfPTable
    Dim RightTable As PdfPTable
    Dim dblTableWidth() As Single
    Dim objPdfCell As PdfPCell
    Dim objPhrase As Phrase
    Dim objParagraph As Paragraph
    Dim objTable As PdfPTable
    Dim TempPdfCell As PdfPCell
    Dim strPhraseText As String
    Dim document As Document
    Private cb As PdfContentByte
    Private bf As BaseFont = Nothing
    ''' <summary>
    ''' Fallback font for the page total, used when PageNumberFonts carries no BaseFont of its own.
    ''' </summary>
    Private bfPageNo As BaseFont = BaseFont.CreateFont(BaseFont.TIMES_ROMAN, BaseFont.CP1252, BaseFont.EMBEDDED)
    ''' <summary>
    ''' One shared template that clsiTextSharpClass receives on every page; its text is written only
    ''' in OnCloseDocument, so every page shows the same final total.
    ''' </summary>
    Private PageNoTemplate As PdfTemplate
    Private objItextSharp As clsiTextSharpClass
    Private objBackgroundWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Each of these arrays runs in parallel with the rows of its section table: element i belongs
    ''' to row i and is passed to CreateTable with index i.
    ''' </summary>
    Private MyFooterTagDataTable() As DataTable
    Private MyFooterFormulaDataTable() As DataTable
    Private MyHeaderTagDataTable() As DataTable
    Private MyHeaderFormulaDataTable() As DataTable
    Private MyLeftTagDataTable() As DataTable
    Private MyLeftFormulaDataTable() As DataTable
    Private MyRightTagDataTable() As DataTable
    Private MyRightFormulaDataTable() As DataTable
    Dim MyLeft_Tables As DataTable
    Dim MyRight_Tables As DataTable
    ''' <summary>
    ''' Sum of the header tables' heights on the current page, spacing excluded; reset on each page
    ''' and used to push the side tables down below the header.
    ''' </summary>
    Dim HeaderTableHeight As Single
    Dim MyLeft_DataRow() As DataRow
    Dim MyRight_DataRow() As DataRow
    Dim MyFooterReports_DataRow() As DataRow
    ''' <summary>
    ''' Declared as Object so it can hold either report class; TableDataTable is then called through
    ''' late binding.
    ''' </summary>
    Dim objclsCreateReport As Object

    Dim watermarkText As String = "DEMO APPPLICATION"
    Dim fontSize As Single = 50
    ''' <summary>
    ''' Centre point and rotation, in PDF points and degrees, for the main watermark phrase.
    ''' </summary>
    Dim xPosition As Single = 250
    Dim yPosition As Single = 300
    Dim angle As Single = 45
    Private objWatermarkFont As iTextSharp.text.Font
    Private objoverPdfContentByte As PdfContentByte
    Private objWaterMarkPhrase As iTextSharp.text.Phrase
    ''' <summary>
    ''' Holds the draft or custom watermark; it stays Nothing when neither the draft rule nor a
    ''' WaterMark setting applies.
    ''' </summary>
    Private objWaterMarkPhrase_DraftMode As iTextSharp.text.Phrase
    Private objPdfGState As PdfGState
    Private objWaterMarkFontColor As Drawing.Color

    Sub New(ByVal lngReportId As Long, ByVal ReportDisplayFormat As String, BackgroundWorker1 As System.ComponentModel.BackgroundWorker)
        modGeneralFunctions.WriteErrorLogFileXml("Report Processing", String.Empty, "Page Header Initializing Started", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        ' A non-empty result from CheckApplicationVersion selects clsCreateReport_1_1; any other
        ' result selects clsCreateReport.
        If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
            objclsCreateReport = New clsCreateReport_1_1
        Else
            objclsCreateReport = New clsCreateReport
        End If
        ' Registers the system font folders so FontFactory can resolve fonts by name, including
        ' the watermark font below.
        FontFactory.RegisterDirectories()
        objBackgroundWorker = BackgroundWorker1
        ReportId = lngReportId
        Me.ReportDisplayFormat = ReportDisplayFormat
        ' Unlike the selects that follow, this one is not guarded: CopyToDataTable throws when
        ' there are no rows, so a ReportId missing from Reports_DT stops construction.
        MyReports = Reports_DT.Select("ReportId=" & ReportId).CopyToDataTable
        WriteErrorLogFile("PRINT PAGE HEADER!")
        Try
            ' Wrapped because CopyToDataTable throws on an empty selection; the field then stays
            ' Nothing, and the width lookups below fall back to 0.
            MyReports_Tables_Cells = Reports_Tables_Cells_DT.Select("ReportId=" & ReportId, "RowNo,ColumnNo").CopyToDataTable
        Catch ex As Exception

        End Try
        Try
            MyReports_Tables_Cells_Controls = Reports_Tables_Cells_Controls_DT.Select("ReportId=" & ReportId).CopyToDataTable
        Catch ex As Exception

        End Try
        Try
            Try
                ' No PH rows makes CopyToDataTable throw, so the field is set to Nothing and
                ' OnEndPage draws no header.
                MyReports_Tables = Reports_Tables_DT.Select("ReportId=" & ReportId & " AND ReportSection='PH'", "TableSrNo").CopyToDataTable
            Catch ex As Exception
                MyReports_Tables = Nothing
            End Try
            Try
                ' The other sections check the row count before copying, so an empty section
                ' leaves its field Nothing without going through the exception path.
                MyFooterReports_DataRow = Reports_Tables_DT.Select("ReportId=" & ReportId & " AND ReportSection='PF'", "TableSrNo")
                If MyFooterReports_DataRow.Length > 0 Then
                    MyFooterReports_Tables = MyFooterReports_DataRow.CopyToDataTable
                End If
            Catch ex As Exception
                MyFooterReports_Tables = Nothing
            End Try
            Try
                MyLeft_DataRow = Reports_Tables_DT.Select("ReportId=" & ReportId & " AND ReportSection='PHL'", "TableSrNo")
                If MyLeft_DataRow.Length > 0 Then
                    MyLeft_Tables = MyLeft_DataRow.CopyToDataTable
                End If
            Catch ex As Exception
                MyLeft_Tables = Nothing
            End Try
            Try
                MyRight_DataRow = Reports_Tables_DT.Select("ReportId=" & ReportId & " AND ReportSection='PHR'", "TableSrNo")
                If MyRight_DataRow.Length > 0 Then
                    MyRight_Tables = MyRight_DataRow.CopyToDataTable
                End If
            Catch ex As Exception
                MyRight_Tables = Nothing
            End Try
            If MyReports_Tables IsNot Nothing Then
                ' ReDim takes an upper bound, so each array gets Count + 2 slots; only indexes 0
                ' to Count - 1 are filled.
                ReDim MyHeaderTagDataTable(MyReports_Tables.Rows.Count + 1)
                ReDim MyHeaderFormulaDataTable(MyReports_Tables.Rows.Count + 1)
                For forIndex = 0 To MyReports_Tables.Rows.Count - 1
                    ' Two lookups per table: one with "Formula" and one with the row's own
                    ' TableType. Only the TableType result is passed to CreateTable in OnEndPage.
                    MyHeaderFormulaDataTable(forIndex) = objclsCreateReport.TableDataTable(MyReports_Tables.Rows(forIndex)("TableId"), "Formula")
                    MyHeaderTagDataTable(forIndex) = objclsCreateReport.TableDataTable(MyReports_Tables.Rows(forIndex)("TableId"), MyReports_Tables.Rows(forIndex)("TableType"))
                Next
            End If
            If MyFooterReports_Tables IsNot Nothing Then
                ' From here on the object is a fresh clsCreateReport, whatever the version check
                ' chose above.
                objclsCreateReport = Nothing
                ReDim MyFooterTagDataTable(MyFooterReports_Tables.Rows.Count + 1)
                ReDim MyFooterFormulaDataTable(MyFooterReports_Tables.Rows.Count + 1)
                objclsCreateReport = New clsCreateReport
                For forIndex = 0 To MyFooterReports_Tables.Rows.Count - 1
                    MyFooterFormulaDataTable(forIndex) = objclsCreateReport.TableDataTable(MyFooterReports_Tables.Rows(forIndex)("TableId"), "Formula")
                    MyFooterTagDataTable(forIndex) = objclsCreateReport.TableDataTable(MyFooterReports_Tables.Rows(forIndex)("TableId"), MyFooterReports_Tables.Rows(forIndex)("TableType"))
                Next
            End If
            If MyLeft_Tables IsNot Nothing Then
                objclsCreateReport = Nothing
                ReDim MyLeftTagDataTable(MyLeft_Tables.Rows.Count + 1)
                ReDim MyLeftFormulaDataTable(MyLeft_Tables.Rows.Count + 1)
                objclsCreateReport = New clsCreateReport
                For forIndex = 0 To MyLeft_Tables.Rows.Count - 1
                    MyLeftFormulaDataTable(forIndex) = objclsCreateReport.TableDataTable(MyLeft_Tables.Rows(forIndex)("TableId"), "Formula")
                    MyLeftTagDataTable(forIndex) = objclsCreateReport.TableDataTable(MyLeft_Tables.Rows(forIndex)("TableId"), MyLeft_Tables.Rows(forIndex)("TableType"))
                    ' A side table with no cells makes Max return DBNull, which is read as 0,
                    ' as is a cell table that failed to load.
                    If MyReports_Tables_Cells IsNot Nothing Then
                        ' The widest cell of this side table sets the left indentation, which only
                        ' ever grows. For example, tables with widest cells of 20 and 35 leave
                        ' IndentationLeft at 35, unless it was already larger.
                        IndentationLeftRightValue = Val(MyReports_Tables_Cells.Compute("Max(CellWidth)", "TableId=" & MyLeft_Tables.Rows(forIndex)("TableId")).ToString)
                    Else
                        IndentationLeftRightValue = 0
                    End If
                    If IndentationLeftRightValue > IndentationLeft Then
                        IndentationLeft = IndentationLeftRightValue
                    End If
                Next
            End If
            If MyRight_Tables IsNot Nothing Then
                objclsCreateReport = Nothing
                ReDim MyRightTagDataTable(MyRight_Tables.Rows.Count + 1)
                ReDim MyRightFormulaDataTable(MyRight_Tables.Rows.Count + 1)
                objclsCreateReport = New clsCreateReport
                For forIndex = 0 To MyRight_Tables.Rows.Count - 1
                    MyRightFormulaDataTable(forIndex) = objclsCreateReport.TableDataTable(MyRight_Tables.Rows(forIndex)("TableId"), "Formula")
                    MyRightTagDataTable(forIndex) = objclsCreateReport.TableDataTable(MyRight_Tables.Rows(forIndex)("TableId"), MyRight_Tables.Rows(forIndex)("TableType"))
                    If MyReports_Tables_Cells IsNot Nothing Then
                        ' Same rule on the right: IndentationRight becomes the largest widest-cell
                        ' value found among the PHR tables.
                        IndentationLeftRightValue = Val(MyReports_Tables_Cells.Compute("Max(CellWidth)", "TableId=" & MyRight_Tables.Rows(forIndex)("TableId")).ToString)
                    Else
                        IndentationLeftRightValue = 0
                    End If
                    If IndentationLeftRightValue > IndentationRight Then
                        IndentationRight = IndentationLeftRightValue
                    End If
                Next
            End If
        Catch ex As Exception
            ' A failure anywhere in the section setup is logged; whatever fields were filled
            ' before it stay set.
            WriteErrorLogFile("PAGE HEADER SETUP:- " & ex.Message)
        End Try
        Try
            ' Looks in the application's startup folder first and then in the web application's
            ' Logo folder. Any exception, including one from having no current HttpContext, is
            ' swallowed and leaves imgLogoRight as it was.
            If File.Exists(Application.StartupPath & "\Logo\Logo_R.jpg") = True Then
                imgLogoRight = iTextSharp.text.Image.GetInstance(Application.StartupPath & "\Logo\Logo_R.jpg")
            ElseIf File.Exists(System.Web.HttpContext.Current.Server.MapPath("~\Logo\Logo_R.jpg")) Then
                imgLogoRight = iTextSharp.text.Image.GetInstance(System.Web.HttpContext.Current.Server.MapPath("~\Logo\Logo_R.jpg"))
            End If
        Catch ex As Exception

        End Try
        Try
            ' Same lookup order and error handling as the right logo.
            If File.Exists(Application.StartupPath & "\Logo\Logo_L.jpg") = True Then
                imgLogoLeft = iTextSharp.text.Image.GetInstance(Application.StartupPath & "\Logo\Logo_L.jpg")
            ElseIf File.Exists(System.Web.HttpContext.Current.Server.MapPath("~\Logo\Logo_L.jpg")) Then
                imgLogoLeft = iTextSharp.text.Image.GetInstance(System.Web.HttpContext.Current.Server.MapPath("~\Logo\Logo_L.jpg"))
            End If
        Catch ex As Exception

        End Try
        ' Converts the named colour to RGB, because BaseColor needs components rather than a name.
        objWaterMarkFontColor = Drawing.ColorTranslator.FromHtml("DarkGray")
        objWatermarkFont = FontFactory.GetFont("Times-Roman".ToString, 50, iTextSharp.text.Font.BOLD, _
                       New BaseColor(objWaterMarkFontColor.R, _
                       objWaterMarkFontColor.G, objWaterMarkFontColor.B))
        objWaterMarkPhrase = New Phrase("DEMO APPPLICATION", objWatermarkFont)

        ' Appending "" turns a DBNull setting into an empty string. The draft phrase is chosen
        ' when drafts are to be shown and the signatures are incomplete. Otherwise a non-empty
        ' WaterMark setting becomes the phrase text.
        If ApplicationSetup_DT.Rows(0)("Display_Draft_Watermark") & "" = "Y" AndAlso ESignatureLog_Check() = False Then
            objWaterMarkPhrase_DraftMode = New Phrase("DRAFT MODE", objWatermarkFont)
        Else
            Try
                If ApplicationSetup_DT.Rows(0)("WaterMark").ToString <> String.Empty Then
                    objWaterMarkPhrase_DraftMode = New Phrase(ApplicationSetup_DT.Rows(0)("WaterMark").ToString, objWatermarkFont)
                End If
            Catch ex As Exception

            End Try
        End If
        FontFactory.RegisterDirectories()
        modGeneralFunctions.WriteErrorLogFileXml("Report Processing", String.Empty, "Page Header Initializing Completed", String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
    End Sub
    ''' <summary>
    ''' Left empty, so nothing is drawn when a page starts; all per-page drawing happens in
    ''' OnEndPage.
    ''' </summary>
    Public Overrides Sub OnStartPage(writer As PdfWriter, Mydocument As Document)
    End Sub
    ''' <summary>
    ''' Runs once when the document opens. If a DocumentException or IOException is swallowed here,
    ''' the templates and bf stay Nothing.
    ''' </summary>
    Public Overrides Sub OnOpenDocument(writer As PdfWriter, document As Document)
        Try
            Dim dt As DateTime = DateTime.Now
            bf = BaseFont.CreateFont(BaseFont.TIMES_ROMAN, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
            cb = writer.DirectContent
            headerTemplate = cb.CreateTemplate(100, 100)
            footerTemplate = cb.CreateTemplate(50, 50)
            leftTemplate = cb.CreateTemplate(50, 50)
            ' The size of this box bounds the visible area of the page total written at close.
            PageNoTemplate = writer.DirectContent.CreateTemplate(30, 16.25)
        Catch de As DocumentException
        Catch ioe As System.IO.IOException
        End Try
    End Sub
    Public Overrides Sub OnEndPage(writer As PdfWriter, document As Document)
        MyBase.OnEndPage(writer, document)
        Dim tempHt, tempSummey As Integer

        ' A new helper is built for each section on every page, with the section code telling it
        ' which cells to render.
        objItextSharp = New clsiTextSharpClass(ReportId, "PH", writer, document, ReportDisplayFormat, objBackgroundWorker, Nothing, PageNoTemplate)
        HeaderTableHeight = 0
        If MyReports_Tables IsNot Nothing Then
            For forIndex = 0 To MyReports_Tables.Rows.Count - 1
                HeaderTable = objItextSharp.CreateTable(forIndex, MyHeaderTagDataTable(forIndex))
                If forIndex = 0 Then
                    ' PDF y runs up from the page bottom, so tables stack downward. On an 842-high
                    ' page with SpacingBefore 10, the first table's top is 832. A 50-high table
                    ' with SpacingAfter 5 puts the next top at 777.
                    tempHt = document.PageSize.Height - MyReports_Tables.Rows(forIndex)("SpacingBefore")
                    tempSummey = tempHt - HeaderTable.TotalHeight - MyReports_Tables.Rows(forIndex)("SpacingAfter")
                Else
                    tempHt = tempSummey
                    tempSummey = tempHt - HeaderTable.TotalHeight - MyReports_Tables.Rows(forIndex)("SpacingAfter")
                End If
                ' Header tables span the full width between the left and right margins.
                HeaderTable.TotalWidth = document.PageSize.Width - document.LeftMargin - document.RightMargin
                ' Rows 0 to -1 mean all rows; the y value is the table's top edge.
                HeaderTable.WriteSelectedRows(0, -1, document.LeftMargin, tempHt, writer.DirectContent)
                HeaderTableHeight += HeaderTable.TotalHeight
            Next
        End If
        If MyLeft_Tables IsNot Nothing Then
            objItextSharp = New clsiTextSharpClass(ReportId, "PHL", writer, document, ReportDisplayFormat, objBackgroundWorker, Nothing, PageNoTemplate)
            For forIndex = 0 To MyLeft_Tables.Rows.Count - 1
                LeftTable = objItextSharp.CreateTable(forIndex, MyLeftTagDataTable(forIndex))
                If forIndex = 0 Then
                    ' Side tables start 10 points below the stacked header. With height 842, a
                    ' header total of 80 and SpacingBefore 5, the top is 747.
                    tempHt = document.PageSize.Height - 10 - (HeaderTableHeight) - MyLeft_Tables.Rows(forIndex)("SpacingBefore")

                    tempSummey = tempHt - LeftTable.TotalHeight - MyLeft_Tables.Rows(forIndex)("SpacingAfter")
                Else
                    tempHt = tempSummey
                    tempSummey = tempHt - LeftTable.TotalHeight - MyLeft_Tables.Rows(forIndex)("SpacingAfter")
                End If
                ' dblTableCelllWidth is read as a percentage of the content width. A 515-wide
                ' content area at 20 gives 103.
                LeftTable.TotalWidth = (document.PageSize.Width - document.LeftMargin - document.RightMargin) * (objItextSharp.dblTableCelllWidth / 100)
                LeftTable.WriteSelectedRows(0, -1, document.LeftMargin, tempHt, writer.DirectContent)
            Next
        End If
        If MyRight_Tables IsNot Nothing Then
            objItextSharp = New clsiTextSharpClass(ReportId, "PHR", writer, document, ReportDisplayFormat, objBackgroundWorker, Nothing, PageNoTemplate)
            For forIndex = 0 To MyRight_Tables.Rows.Count - 1
                RightTable = objItextSharp.CreateTable(forIndex, MyRightTagDataTable(forIndex))
                If forIndex = 0 Then
                    tempHt = document.PageSize.Height - 10 - (HeaderTableHeight) - MyRight_Tables.Rows(forIndex)("SpacingBefore")

                    tempSummey = tempHt - RightTable.TotalHeight - MyRight_Tables.Rows(forIndex)("SpacingAfter")
                Else
                    tempHt = tempSummey
                    tempSummey = tempHt - RightTable.TotalHeight - MyRight_Tables.Rows(forIndex)("SpacingAfter")
                End If
                RightTable.TotalWidth = (document.PageSize.Width - document.LeftMargin - document.RightMargin) * (objItextSharp.dblTableCelllWidth / 100)
                ' The x value aligns the table's right edge with the right margin. On a 595-wide
                ' page with a 36 margin and a 103-wide table, x is 456.
                RightTable.WriteSelectedRows(0, -1, document.PageSize.Width - document.RightMargin - RightTable.TotalWidth, tempHt, writer.DirectContent)
            Next
        End If


        tempHt = 0
        tempSummey = 0
        ' The footer helper is created even when the report has no footer tables.
        objItextSharp = New clsiTextSharpClass(ReportId, "PF", writer, document, ReportDisplayFormat, objBackgroundWorker, Nothing, PageNoTemplate)
        If MyFooterReports_Tables IsNot Nothing Then
            ' Footer tables are laid out from the last one upwards. The last table's bottom
            ' starts at GetBottom(30) plus its SpacingAfter, and each earlier table's bottom
            ' sits its SpacingAfter + 5 above the previous table's top. The forIndex = 0 test comes first, so a
            ' single footer table takes that branch, with tempHt still 0 from above.
            For forIndex = MyFooterReports_Tables.Rows.Count - 1 To 0 Step -1
                FooterTable = objItextSharp.CreateTable(forIndex, MyFooterTagDataTable(forIndex))

                If forIndex = 0 Then

                    tempSummey = tempHt + FooterTable.TotalHeight + MyFooterReports_Tables.Rows(forIndex)("SpacingAfter")
                    tempHt = tempSummey + 5
                ElseIf forIndex = MyFooterReports_Tables.Rows.Count - 1 Then
                    ' GetBottom(30) is the page bottom plus 30. With bottom 0, SpacingAfter 5
                    ' and height 40, the top is 75 and tempSummey is 80, because SpacingAfter
                    ' is counted twice.
                    tempHt = document.PageSize.GetBottom(30) + MyFooterReports_Tables.Rows(forIndex)("SpacingAfter") + FooterTable.TotalHeight
                    tempSummey = tempHt + MyFooterReports_Tables.Rows(forIndex)("SpacingAfter")
                Else
                    ' Example: with the previous table's top at 75, a 30-high table with
                    ' SpacingAfter 5 gives tempSummey 110 and a top of 115.
                    tempSummey = tempHt + FooterTable.TotalHeight + MyFooterReports_Tables.Rows(forIndex)("SpacingAfter")
                    tempHt = tempSummey + 5

                End If
                FooterTable.TotalWidth = document.PageSize.Width - document.LeftMargin - document.RightMargin
                ' As with the header, the y value passed here is the table's top edge.
                FooterTable.WriteSelectedRows(0, -1, document.LeftMargin, tempHt, writer.DirectContent)
            Next
        End If
        ' With license value "NL", the fixed phrase is drawn, and the second phrase is added when
        ' the condition below holds. Otherwise only the second phrase is drawn, at the main
        ' position.
        If strApplicationLicense = "NL" Then
            Try
                objoverPdfContentByte = writer.DirectContent
                ' SaveState and RestoreState keep the 50% fill opacity from leaking into content
                ' drawn later on the same layer.
                objoverPdfContentByte.SaveState()
                objPdfGState = New PdfGState()
                objPdfGState.FillOpacity = 0.5F
                objoverPdfContentByte.SetGState(objPdfGState)

                ' Alignment 1 is iTextSharp's centre alignment, so the phrase is centred on (250,
                ' 300) and rotated 45 degrees.
                ColumnText.ShowTextAligned(objoverPdfContentByte, 1, _
                objWaterMarkPhrase, xPosition, yPosition, angle)

                ' And binds tighter than Or in VB, so this reads as (draft is Y and the signatures
                ' are incomplete) Or (the draft setting is non-empty). Or evaluates both sides.
                If ApplicationSetup_DT.Rows(0)("Display_Draft_Watermark") & "" = "Y" AndAlso ESignatureLog_Check() = False Or ApplicationSetup_DT.Rows(0)("Display_Draft_Watermark").ToString <> String.Empty Then
                    ColumnText.ShowTextAligned(objoverPdfContentByte, 1, _
                    objWaterMarkPhrase_DraftMode, 400, 200, angle)
                End If
                objoverPdfContentByte.RestoreState()
            Catch ex As Exception
                WriteErrorLogFile("WRITING WATER MARK:- " & ex.Message)
            End Try
        Else
            ' This branch has no Try, so an exception from drawing here propagates to the writer.
            objoverPdfContentByte = writer.DirectContent
            objoverPdfContentByte.SaveState()
            objPdfGState = New PdfGState()
            objPdfGState.FillOpacity = 0.5F
            objoverPdfContentByte.SetGState(objPdfGState)

            ColumnText.ShowTextAligned(objoverPdfContentByte, 1, _
            objWaterMarkPhrase_DraftMode, xPosition, yPosition, angle)
            objoverPdfContentByte.RestoreState()
        End If
        ' Progress is reported once per finished page, through the worker passed in at
        ' construction.
        strProgress = "PROCESSING PAGE: -" & writer.PageNumber
        UpdateProgressBar(-1, 100, objBackgroundWorker)
    End Sub
    Public Overrides Sub OnCloseDocument(writer As PdfWriter, document As Document)
        MyBase.OnCloseDocument(writer, document)
        ' When PageNumberFonts is Nothing, the template gets no text and pages show no total.
        If PageNumberFonts IsNot Nothing Then


            PageNoTemplate.BeginText()
            Try
                ' A font without its own BaseFont falls back to the embedded Times Roman created
                ' with the class.
                If PageNumberFonts.BaseFont Is Nothing Then
                    PageNoTemplate.SetFontAndSize(bfPageNo, PageNumberFonts.Size)
                Else
                    PageNoTemplate.SetFontAndSize(PageNumberFonts.BaseFont, PageNumberFonts.Size)
                End If
                PageNoTemplate.SetColorFill(PageNumberFonts.Color)
            Catch ex As Exception
                WriteErrorLogFile("OnCloseDocument" & vbCrLf & ex.Message)
            End Try

            ' The total: at close iTextSharp has already counted the page that would follow the last one.
            PageNoTemplate.ShowText((writer.PageNumber - 1).ToString())
            PageNoTemplate.EndText()
        End If


    End Sub

    ''' <summary>
    ''' Returns True when e-signing is off or every required signature level has a login name. It
    ''' returns False when the log is missing or empty, or any required level is blank. For example,
    ''' with ESignatureLevel 2 and L1 and L2 both filled, the result is True; if L2 is blank, it is
    ''' False. A False result is what brings in the draft watermark.
    ''' </summary>
    Private Function ESignatureLog_Check() As Boolean
        ESignatureLog_Check = True
        ' Only a setting that decrypts to "Y" turns signing on; any other value leaves the result
        ' True.
        If clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ESignature")) = "Y" Then
            If Reports_ESignature_Log IsNot Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                If Reports_ESignature_Log.Rows(0)("LoginName_L1") & "" = String.Empty Then
                    ESignatureLog_Check = False
                End If
                ' ESignatureLevel 1 checks only L1. Level 2 adds L2, and level 3 or above adds L3.
                If ApplicationSetup_DT.Rows(0)("ESignatureLevel") > 1 Then
                    If Reports_ESignature_Log.Rows(0)("LoginName_L2") & "" = String.Empty Then
                        ESignatureLog_Check = False
                    End If
                End If
                If ApplicationSetup_DT.Rows(0)("ESignatureLevel") > 2 Then
                    If Reports_ESignature_Log.Rows(0)("LoginName_L3") & "" = String.Empty Then
                        ESignatureLog_Check = False
                    End If
                End If
            Else
                ESignatureLog_Check = False
            End If
        End If
    End Function
End Class
