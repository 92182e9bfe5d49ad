' Builds a two-column PDF table that shows the "Page N of" label for one layout cell, and
' reformats chart axis labels as dates. The text cell holds the label and the image cell holds the
' shared objTemplate. The CellAlignment value of the cell row decides the column split and the
' alignment of both cells. The method reads objWriter and objdocument and reuses class fields such
' as PageNumberFonts, LocalTempTable and objImage, so the writer, document and template must exist
' before it is called.
Imports System.Web
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.html
Imports iTextSharp.text.pdf

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Reads the current page from objWriter, so it must run while the document is being written.
    ''' Each call builds a new table, but it is stored in the shared LocalTempTable field, and
    ''' LocalTempCell, objChunk, objParagraph and objImage are overwritten in the same way.
    ''' </summary>
    Private Function GetPageNumber(ByVal MyControlDataRow As DataRow, ByVal MyCellDataRow As DataRow) As iTextSharp.text.pdf.PdfPTable

        FontFactory.RegisterDirectories()
        ' Font and colour come from the control row, and the result is kept in PageNumberFonts,
        ' which both measures and draws the text.
        PageNumberFonts = GetPdfFonts(MyControlDataRow("ControlFonts"), MyControlDataRow("ControlColor"))
        ' Only the current page number goes into the text; whatever follows "of " is what the
        ' second cell shows from objTemplate.
        strTempString1 = "Page " & objWriter.PageNumber & " of "

        ' A font iTextSharp has not registered (FontFactory finds no system fonts on Linux) has no BaseFont:
        ' the text is then measured with the standard font it is drawn with.
        Dim objFont As iTextSharp.text.pdf.BaseFont = PageNumberFonts.GetCalculatedBaseFont(False)
        ' The width in points is used only for left alignment, where it sizes the text column.
        Dim dblTextStringWidth As Double = objFont.GetWidthPoint(strTempString1, PageNumberFonts.Size)
        Dim dblTextStringHeight As Double = objFont.GetAscentPoint(strTempString1, PageNumberFonts.Size) - objFont.GetDescentPoint(strTempString1, PageNumberFonts.Size)

        Const TEMPLATEWIDTH As Double = 30
        Const TEMPLATEHEIGHT As Double = 16.25

        ' The usable width between the margins is scaled by CellWidth, read as a percentage. For
        ' example, 595 - 36 - 36 = 523 and a CellWidth of 50 give 261.5 points. The variable is
        ' reused below to hold a column percentage.
        Dim dblTableWidth As Double = (objdocument.PageSize.Width - objdocument.LeftMargin - objdocument.RightMargin) * (MyCellDataRow("CellWidth") / 100)


        LocalTempTable = New iTextSharp.text.pdf.PdfPTable(2)

        LocalTempTable.DefaultCell.Border = iTextSharp.text.Rectangle.TOP_BORDER

        LocalTempTable.WidthPercentage = 100


        ' Widths are relative values that sum to 100. If CellAlignment is none of the nine
        ' ContentAlignment values, no widths are set and the columns stay equal, as PdfPTable(2)
        ' creates them.
        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Then
            ' Centred layout splits the table evenly, and the text is aligned right below so it
            ' meets the image at the middle.
            LocalTempTable.SetWidths(New Single() {50, 50})

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Then

            ' The text column is the measured text width plus 5%, as a share of the table, rounded
            ' by CInt. For example, 60 pt of text in 261.5 pt gives 100 * 63 / 261.5 = 24.1, so
            ' the widths are {24, 76}.
            dblTableWidth = CInt(100 * (dblTextStringWidth * 1.05) / dblTableWidth)
            LocalTempTable.SetWidths(New Single() {CSng(dblTableWidth), CSng(100 - dblTableWidth)})

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Then

            ' The image column gets the template width plus the image cell's default padding
            ' (2 pt a side) as a share of the table, rounded up. For example,
            ' 100 * (30 + 4) / 261.5 = 13.0, which rounds up to 14, giving widths {86, 14}.
            dblTableWidth = Math.Ceiling(100 * (TEMPLATEWIDTH + 4) / dblTableWidth)
            LocalTempTable.SetWidths(New Single() {CSng(100 - dblTableWidth), CSng(dblTableWidth)})

        End If

        LocalTempTable.DefaultCell.Padding = 0


        objChunk = New Chunk(strTempString1, PageNumberFonts)
        objParagraph = New Paragraph()
        objParagraph.Add(objChunk)


        ' The text is aligned left only for the three left alignments; centre and right both align
        ' it right, against the image column.
        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Then

            objParagraph.Alignment = Element.ALIGN_LEFT

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Then

            objParagraph.Alignment = Element.ALIGN_RIGHT

        End If


        ' First cell: the label paragraph, with its horizontal and vertical alignment taken from
        ' the same CellAlignment value as the paragraph.
        LocalTempCell = New iTextSharp.text.pdf.PdfPCell()
        LocalTempCell.AddElement(objParagraph)

        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Then

            LocalTempCell.HorizontalAlignment = Element.ALIGN_LEFT

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Then

            LocalTempCell.HorizontalAlignment = Element.ALIGN_RIGHT

        End If

        ' Vertical alignment follows the row part of CellAlignment (Top, Middle or Bottom), and
        ' the image cell repeats the same mapping.
        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_TOP

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_MIDDLE

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_BOTTOM

        End If

        ' Border 0 keeps lines from being drawn around the text cell.
        LocalTempCell.Border = 0

        LocalTempTable.AddCell(LocalTempCell)

        LocalTempCell = New iTextSharp.text.pdf.PdfPCell()

        ' Second cell: an image that wraps the shared objTemplate, scaled to fit 30 x 16.25 points
        ' while keeping its aspect ratio. TEMPLATEWIDTH also sizes the right-aligned image column
        ' above, so the two must change together.
        objImage = iTextSharp.text.Image.GetInstance(objTemplate)
        objImage.Border = 0

        objImage.ScaleToFit(TEMPLATEWIDTH, TEMPLATEHEIGHT)

        LocalTempCell.AddElement(objImage)

        LocalTempCell.Border = 0

        ' Unlike the text cell, the image cell tells centre (ALIGN_CENTER) apart from right.
        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Then

            LocalTempCell.HorizontalAlignment = Element.ALIGN_LEFT

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Then

            LocalTempCell.HorizontalAlignment = Element.ALIGN_CENTER

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Then

            LocalTempCell.HorizontalAlignment = Element.ALIGN_RIGHT

        End If

        If MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.TopCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_TOP

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.MiddleCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_MIDDLE

        ElseIf MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomLeft Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomRight Or MyCellDataRow("CellAlignment") = System.Drawing.ContentAlignment.BottomCenter Then

            LocalTempCell.VerticalAlignment = Element.ALIGN_BOTTOM

        End If

        LocalTempTable.AddCell(LocalTempCell)

        ' The caller gets this call's table object, so a later call replaces the field but not a
        ' table already handed out.
        Return LocalTempTable
    End Function

    ''' <summary>
    ''' Rewrites each X-axis custom label of the first chart area as a dd/MM/yyyy date. Blank labels
    ''' are skipped because Date.Parse throws FormatException on them, and a non-blank label that
    ''' does not parse as a date in the current culture throws the same exception.
    ''' </summary>
    Private Sub objChart_Customize(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each myCustomLabel As System.Windows.Forms.DataVisualization.Charting.CustomLabel In objChart.ChartAreas(0).AxisX.CustomLabels
            If myCustomLabel.Text.Trim = "" Then Continue For
            myCustomLabel.Text = Date.Parse(myCustomLabel.Text.Trim).ToString("dd/MM/yyyy")
        Next
    End Sub


End Class
