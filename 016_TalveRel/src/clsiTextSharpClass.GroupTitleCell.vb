' Builds one PDF table cell that carries a group title for a report table, taking text, font,
' colour, alignment and border from fields of a DataRow. The title text depends on whether
' CheckApplicationVersion returns a non-empty result.
Imports System.Boolean
Imports TalveRel.modReportFunctions
Imports TalveRel.clsFactoryFunctions
Imports TalveRel.clsOPCFunctions
Imports TalveRel.modHistorianFunctions
Imports OpcNetApi
Imports Siemens.OpcUA
Imports System.Data.SqlClient
Imports System.Data.Common
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Drawing

Partial Public Class clsiTextSharpClass


#Region "PDF"


#Region "PDF Header and footer"
    Private Function GroupTableTitleCell(ByVal MyTableDataRow As DataRow, ByVal Colspan As Integer, ByVal strPhaseName As String) As pdf.PdfPCell
        ' The cell and paragraph are kept in class-level fields that are replaced on each call.
        objPdfCell = New pdf.PdfPCell
        objParagraph = New Paragraph
        ' A non-empty result gives "GroupColumn : phase name". An empty result gives the
        ' GroupTitle value alone.
        If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
            objChunk = New Chunk(MyTableDataRow("GroupColumn").ToString() & " : " & strPhaseName, GetPdfFonts(MyTableDataRow("TitleFonts"), MyTableDataRow("TitleColor")))
            ' The text is raised 5 points unless the title alignment is BottomLeft, BottomCenter
            ' or BottomRight.
            If MyTableDataRow("TtitleAlignment") <> ContentAlignment.BottomLeft And MyTableDataRow("TtitleAlignment") <> ContentAlignment.BottomCenter And MyTableDataRow("TtitleAlignment") <> ContentAlignment.BottomRight Then
                objChunk.SetTextRise(5)
            End If
            objParagraph.Add(objChunk)
        Else
            objPhrase = New Phrase(MyTableDataRow("GroupTitle").ToString(), GetPdfFonts(MyTableDataRow("TitleFonts"), MyTableDataRow("TitleColor")))
            objParagraph.Add(objPhrase)
        End If
        objParagraph = ParagraphAlignment(objParagraph, 16)
        objPdfCell.AddElement(objParagraph)
        objPdfCell = CellAlignment(objPdfCell, MyTableDataRow("TtitleAlignment"))
        objPdfCell.Border = MyTableDataRow("TitleBorder")
        ' The background is always white, whatever the row holds.
        objPdfCell.BackgroundColor = New BaseColor(Color.FromName("White"))
        ' A Colspan of 4, for example, stretches the title across four columns.
        objPdfCell.Colspan = Colspan
        Return objPdfCell
    End Function
#End Region
#End Region

End Class
