' Builds the PDF table cells for a report's mean kinetic temperature column, using iTextSharp.
' MKTColumnValue walks the controls of the first row's cells and looks up each control's tag
' settings for the form's unit and product. It then either writes a heading or computes a
' temperature from the shared MKT data. The result becomes a styled PdfPCell appended to the
' caller's table. The method needs class-level tables such as MyCellDataTable, MyMKTDataTable and
' ReportFormDataTable filled first, and it reuses shared fields for its working state.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html
Imports System.Web
Imports Siemens.OpcUa
Imports Newtonsoft.Json
Imports System.Math

Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.clsReports
Imports DalviTor_2_2_Functions.clsReports_Tables
Imports DalviTor_2_2_Functions.clsReports_Tables_Cells
Imports DalviTor_2_2_Functions.clsReports_Tables_Cells_Controls
Imports DalviTor_2_2_Functions.clsReports_Tables_Cells_Controls_Tags

Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Returns the same table it receives, with one cell added for each control it processes.
    ''' </summary>
    Private Function MKTColumnValue(objDataTable As PdfPTable) As PdfPTable
        'Mean Kinectic Temperature
        MyTempDataTable = MyCellDataTable.Select("RowNo=1", "ColumnNo").CopyToDataTable
        ' Only cells with RowNo 1 are read, in ColumnNo order, so the output cells follow the
        ' layout's column order.
        For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
            'Get all the controls belonging to the current cell
            MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex)("CellId")).CopyToDataTable

            For ControlLoopIndex = 0 To MyControlDataTable.Rows.Count - 1

                Try
                    'Get all the hidden Tags associated with the current control  
                    MyControlTagDataTable = Nothing
                    ' The tag filter narrows by unit: Sub_UnitId wins when set, then UnitId,
                    ' otherwise only tags whose unit is null or 0 qualify.
                    strQuery = "ControlId=" & MyControlDataTable.Rows(ControlLoopIndex)("ControlId")

                    If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                        strQuery = strQuery & " And UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "'"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                        strQuery = strQuery & " AND UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "'"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then
                        strQuery = strQuery & " AND (UnitId IS NULL or  UnitId=0)"
                    End If

                    ' A product filter is added only when the form names a product.
                    If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then strQuery = strQuery & " And (ProductId='" & ReportFormDataTable.Rows(0)("ProductId") & "')"
                    Try
                        MyControlTagDataTable = clsReports_Tables_Cells_Controls_Tags.Select(strQuery).CopyToDataTable
                    Catch ex As Exception
                        ' CopyToDataTable throws when no tag row matches, so the lookup falls back
                        ' to the control's generic tags with no unit and no product; if that also
                        ' finds none, the outer handler shows "MKT Error".
                        strQuery = "ControlId=" & MyControlDataTable.Rows(ControlLoopIndex)("ControlId") & " And (UnitId Is NULL Or UnitId = 0)"
                        strQuery = strQuery & " AND (ProductId Is NULL Or ProductId = 0)"
                        MyControlTagDataTable = clsReports_Tables_Cells_Controls_Tags.Select(strQuery).CopyToDataTable
                    End Try

                    ' A Summary_MKT control only prints the heading text; any other control type
                    ' computes the value.
                    If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.Summary_MKT Then
                        strLabelText = "MKT Value"
                    Else
                        Dim objMKTRows As System.Data.DataTable = MyMKTDataTable
                        strColName = GetDataTableColumnName(MyControlTagDataTable.Rows(0), MyMKTDataTable, "S", "")
                        If strColName <> String.Empty Then
                            Try
                                ' This filters a copy for the current control only. If no row
                                ' matches, CopyToDataTable throws and the
                                ' table is left unfiltered.
                                objMKTRows = MyMKTDataTable.Select(strColName & " Is Not NULL").CopyToDataTable
                            Catch ex As Exception

                            End Try
                        End If

                        strColName = GetDataTableColumnName(MyControlTagDataTable.Rows(0), MyMKTDataTable, "E", "")
                        dblTempValue = objMKTRows.AsEnumerable.Sum(Function(x) Convert.ToDouble(x(strColName).ToString.Trim)).ToString
                        ' Example: a sum of 2 over 4 rows gives a mean of 0.5, -ln(0.5) ≈ 0.6931,
                        ' 10000 / 0.6931 ≈ 14427 K, and 14427 - 273.15 ≈ 14154 as the label. A sum
                        ' of zero or less skips the logarithm and shows 0.
                        If dblTempValue > 0 Then
                            'Compute Mean Kinectic Temperature by calculating inverse average log
                            dblTempValue = -Math.Log(dblTempValue / objMKTRows.Rows.Count)
                            'Compute Mean Kinectic Temperature in Kelvin
                            dblTempValue = 10000 / dblTempValue
                            'Compute Mean Kinectic Temperature in Celcius
                            dblTempValue = dblTempValue - 273.15

                            strLabelText = dblTempValue.ToString
                        Else
                            strLabelText = 0
                        End If

                        ' ControlFormat sets the decimal places: the value is rounded to it, then
                        ' FormatNumber pads to that many digits without digit grouping, so 3.14159
                        ' with format 2 becomes 3.14.
                        If IsNumeric(strLabelText) Then
                            'Format Number
                            If MyControlTagDataTable.Rows(0)("ControlFormat") > 0 Then strLabelText = Round(CDbl(strLabelText), CInt(MyControlTagDataTable.Rows(0)("ControlFormat")))
                            strLabelText = FormatNumber(strLabelText, CInt(MyControlTagDataTable.Rows(0)("ControlFormat")), TriState.UseDefault, TriState.UseDefault, TriState.False)
                        End If
                    End If
                Catch ex As Exception
                    WriteErrorLogFile("MKT Error" & vbNewLine & ex.Message)
                    strLabelText = "MKT Error"
                End Try

                'Add Font
                If MyControlTagDataTable Is Nothing Then
                    objPhrase = New Phrase(strLabelText)
                Else
                    objPhrase = New Phrase(strLabelText, GetPdfFonts(MyControlTagDataTable.Rows(0)("ControlFonts"), MyControlTagDataTable.Rows(0)("ControlColor")))
                End If

                'Add Paragraph Alignment
                objParagraph = New Paragraph
                objParagraph.Add(objPhrase)
                ' The cell's CellAlignment is applied both to the paragraph and, below, to the
                ' PdfPCell.
                objParagraph = ParagraphAlignment(objParagraph, MyTempDataTable.Rows(CellLoopIndex)("CellAlignment"))

                objPdfCell = New PdfPCell
                objPdfCell.AddElement(objParagraph)

                'Add Cell Allignment
                objPdfCell = CellAlignment(objPdfCell, MyTempDataTable.Rows(CellLoopIndex)("CellAlignment"))

                objPdfCell.Border = MyTempDataTable.Rows(CellLoopIndex)("CellBorder")
                ' FixedHeight is set only for positive heights; otherwise iTextSharp sizes the
                ' cell to its content.
                If MyTempDataTable.Rows(CellLoopIndex)("CellHeight") > 0 Then objPdfCell.FixedHeight = CSng(MyTempDataTable.Rows(CellLoopIndex)("CellHeight"))
                objPdfCell.BackgroundColor = New BaseColor(System.Drawing.Color.FromName(MyTempDataTable.Rows(CellLoopIndex)("CellBgColor")))
                ' Each control adds its own cell, so a layout cell with several controls yields
                ' several PDF cells in the table.
                objDataTable.AddCell(objPdfCell)
            Next
        Next

        Return objDataTable
    End Function
End Class
