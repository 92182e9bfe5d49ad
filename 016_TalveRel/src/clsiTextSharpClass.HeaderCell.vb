' Builds one PDF header cell from a report-layout row. It collects the control rows that share the
' row's CellId and renders each one as a logo image, a company or application name, a text label
' or a page-number block. With several controls they are stacked in a borderless one-column table;
' with one, the control goes straight into the cell. The layout row then sets the cell's
' alignment, border, height, background and spans. CellPadding applies a comma-separated padding
' string to a cell.
Imports DalviTor_2_2_Custom.modRepControls
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modFunctions_File
Imports DalviTor_2_2_Functions.modDeclaration


Imports iTextSharp.text
Imports iTextSharp.text.pdf

Imports System.Drawing.Image
Imports ClosedXML
Imports ClosedXML.Excel
Imports ClosedXML.Excel.XLAlignmentHorizontalValues
Imports ClosedXML.Excel.XLAlignmentVerticalValues
Imports System.Web.UI.WebControls
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class clsiTextSharpClass

    Private Function CreatePDFCell(ByVal MyDataRow As DataRow, ByVal clsReports_Tables_Cells_Controls As DataTable,
                                   ByVal objWriter As iTextSharp.text.pdf.PdfWriter,
                                   ByVal objTemplate As iTextSharp.text.pdf.PdfTemplate) As iTextSharp.text.pdf.PdfPCell
        ' Any exception returns Nothing instead of a cell. One example is a CellId with no control
        ' rows, since CopyToDataTable throws on an empty selection.
        Try

            ' objPdfCell and objTable are class fields reset on every call. nTable is local and
            ' holds a page-number block only until it is added.
            objPdfCell = New iTextSharp.text.pdf.PdfPCell
            objTable = Nothing
            Dim nTable As iTextSharp.text.pdf.PdfPTable = Nothing

            ' Each matching row describes one control placed inside this cell, and the controls
            ' are drawn in table order.
            MyTempDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyDataRow("CellId")).CopyToDataTable()
            ' With two or more controls, a one-column, full-width, borderless table stacks them as
            ' rows. With exactly one, objTable stays Nothing and the control goes directly into
            ' the cell.
            If MyTempDataTable.Rows.Count > 1 Then
                objTable = New iTextSharp.text.pdf.PdfPTable(1)
                objTable.DefaultCell.Border = Rectangle.NO_BORDER
                objTable.WidthPercentage = 100
            End If

            For A = 0 To MyTempDataTable.Rows.Count - 1
                'Logo Left (220)
                If MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.LeftLogo Then
                    ' A logo image that is not loaded is skipped, so the cell gets no row for it.
                    If imgLogoLeft IsNot Nothing Then
                        If objTable IsNot Nothing Then
                            objTable.AddCell(imgLogoLeft)
                        Else
                            objPdfCell.AddElement(imgLogoLeft)
                        End If
                    End If
                    'Logo Right (343)
                ElseIf MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.RightLogo Then
                    If imgLogoRight IsNot Nothing Then
                        If objTable IsNot Nothing Then
                            objTable.AddCell(imgLogoRight)
                        Else
                            objPdfCell.AddElement(imgLogoRight)
                        End If
                    End If
                Else
                    'Company (40)
                    If MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.CompanyName Then
                        ' Company and application names come from the first row of the setup
                        ' table, not from the control row. Font and colour still come from the
                        ' control row.
                        objPhrase = New iTextSharp.text.Phrase(ApplicationSetup_DT.Rows(0).Item("CompanyName"), GetPdfFonts(MyTempDataTable.Rows(A).Item("ControlFonts"), MyTempDataTable.Rows(A).Item("ControlColor")))
                        'Application Name (0)
                    ElseIf MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.ApplicationName Then
                        objPhrase = New iTextSharp.text.Phrase(ApplicationSetup_DT.Rows(0).Item("ApplicationName"), GetPdfFonts(MyTempDataTable.Rows(A).Item("ControlFonts"), MyTempDataTable.Rows(A).Item("ControlColor")))
                        'Text Label (380)
                    ElseIf MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.TextLabel Then
                        objPhrase = New iTextSharp.text.Phrase(MyTempDataTable.Rows(A).Item("ControlText"), GetPdfFonts(MyTempDataTable.Rows(A).Item("ControlFonts"), MyTempDataTable.Rows(A).Item("ControlColor")))
                        'Page Number (300)
                    ElseIf MyTempDataTable.Rows(A).Item("ControlType") = Control_Type.PageNumber Then
                        ' The page-number font is also kept in a class field, so it outlives this
                        ' call.
                        PageNumberFonts = GetPdfFonts(MyTempDataTable.Rows(A).Item("ControlFonts"), MyTempDataTable.Rows(A).Item("ControlColor"))
                        ' The page number is read from the writer when the cell is built; on page
                        ' 3 the phrase is "Page 3 of ".
                        objPhrase = New iTextSharp.text.Phrase("Page " & CStr((objWriter.PageNumber)) & " of ", GetPdfFonts(MyTempDataTable.Rows(A).Item("ControlFonts"), MyTempDataTable.Rows(A).Item("ControlColor")))
                        ' This is a two-column block with the phrase on the left and the template
                        ' image on the right.
                        nTable = New iTextSharp.text.pdf.PdfPTable(2)
                        nTable.DefaultCell.Border = Rectangle.NO_BORDER
                        nTable.WidthPercentage = 100
                        nTable.AddCell(objPhrase)
                        ' The image wraps the shared template, so it shows whatever the template
                        ' holds. ScaleToFit keeps it within 15 by 15 points.
                        Dim pagenum As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(objTemplate)
                        pagenum.Border = Rectangle.NO_BORDER
                        pagenum.ScaleToFit(15, 15)
                        Dim cellPagenum As New iTextSharp.text.pdf.PdfPCell()
                        cellPagenum.Border = Rectangle.NO_BORDER
                        cellPagenum.HorizontalAlignment = Element.ALIGN_LEFT
                        cellPagenum.AddElement(pagenum)
                        nTable.AddCell(cellPagenum)
                        ' The writer's current vertical position is stored in a class field at the
                        ' moment this block is built.
                        intPageNumberYPosition = objWriter.GetVerticalPosition(False)
                    End If

                    ' A page-number block is added to the cell directly, even when objTable
                    ' exists. It therefore appears before the table's rows. nTable is cleared so
                    ' later controls take the paragraph path.
                    If nTable IsNot Nothing Then
                        objPdfCell.AddElement(nTable)
                        nTable = Nothing
                    Else
                        ' Text is wrapped in a paragraph aligned by the row's CellAlignment, the
                        ' same value that aligns the whole cell.
                        objParagraph = New iTextSharp.text.Paragraph
                        objParagraph.Add(objPhrase)
                        objParagraph = ParagraphAlignment(objParagraph, MyDataRow("CellAlignment"))

                        If objTable IsNot Nothing Then
                            ' Inside the table, each text gets its own borderless cell so the
                            ' alignment applies row by row.
                            TempPdfCell = New iTextSharp.text.pdf.PdfPCell
                            TempPdfCell.AddElement(objParagraph)
                            TempPdfCell = CellAlignment(TempPdfCell, MyDataRow("CellAlignment"))
                            TempPdfCell.Border = Rectangle.NO_BORDER
                            objTable.AddCell(TempPdfCell)
                        Else
                            objPdfCell.AddElement(objParagraph)
                        End If

                    End If
                End If

            Next
            ' The table is added only after the loop, so it follows any page-number block already
            ' in the cell.
            If objTable IsNot Nothing Then objPdfCell.AddElement(objTable)

            objPdfCell = CellAlignment(objPdfCell, MyDataRow("CellAlignment"))
            objPdfCell.Border = MyDataRow("CellBorder")
            If objTable IsNot Nothing Then
                ' With a table, the cell height matches the table's total height. Otherwise
                ' CellHeight is used unless it reads "0", which leaves the height unset.
                objPdfCell.FixedHeight = objTable.TotalHeight
            Else
                If MyDataRow("CellHeight").ToString <> "0" Then objPdfCell.FixedHeight = MyDataRow("CellHeight")
            End If
            ' The background is looked up by colour name, for example "White".
            objPdfCell.BackgroundColor = New iTextSharp.text.BaseColor(System.Drawing.Color.FromName(MyDataRow("CellBgColor")))
            ' A span is set only when it is positive; 0 leaves iText's default span of 1.
            If MyDataRow("ColSpan") > 0 Then objPdfCell.Colspan = Val(MyDataRow("ColSpan"))
            If MyDataRow("RowSpan") > 0 Then objPdfCell.Rowspan = Val(MyDataRow("RowSpan"))
        Catch ex As Exception
            objPdfCell = Nothing
        End Try

        Return objPdfCell
    End Function
    ''' <summary>
    ''' The padding string holds four comma-separated values in left, top, right, bottom order;
    ''' "2,4,2,4" sets left 2, top 4, right 2, bottom 4.
    ''' </summary>
    Private Function CellPadding(ByVal CellPaddingCell As PdfPCell, ByVal strCellPadding As String) As PdfPCell
        objPadding = New System.Windows.Forms.Padding(strCellPadding)
        ' Padding is applied only when the Padding's All value is nonzero, since Nothing means 0
        ' for an Integer. Otherwise the cell is returned unchanged.
        If objPadding.All <> Nothing Then
            CellPaddingCell.PaddingLeft = CStr(strCellPadding.ToString.Split(",")(0))
            CellPaddingCell.PaddingTop = CStr(strCellPadding.ToString.Split(",")(1))
            CellPaddingCell.PaddingRight = CStr(strCellPadding.ToString.Split(",")(2))
            CellPaddingCell.PaddingBottom = CStr(strCellPadding.ToString.Split(",")(3))
        End If
        Return CellPaddingCell
    End Function
End Class
