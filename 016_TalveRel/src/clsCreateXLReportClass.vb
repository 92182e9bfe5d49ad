' Writes one report cell into a ClosedXML worksheet from report layout tables and a data table,
' and returns the cell it wrote. It first works out the cell's columns from the class-level
' intLastCellNumber and the cell's span settings, and merges them. It then goes through each
' control in the cell, picks the control's tag row from clsReports_Tables_Cells_Controls_Tags by
' unit and product, and renders it. A control becomes a logo picture, a line or column chart
' image, or text from StdControls that is reworked by formulas, conditions and placeholders and
' then given fonts and colours. Fill, border, alignment, wrapping and row height are applied last.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.Util
Imports NPOI.SS.Util
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modConstants
Imports DalviTor_2_2_Functions.modReportFunctions
Imports DalviTor_2_2_Functions.modHistorianFunctions
Imports DalviTor_2_2_Functions.clsSystemSettings
Imports NPOI.XSSF.UserModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb
Imports ClosedXML.Excel
Imports DalviTor_2_2_Custom.Custom_Class
Imports DalviTor_2_2_Functions.modProjectFuntion
Imports System.Drawing
Imports System.Windows.Forms
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class clsCreateXLReport
#Region "Flat Cells"

    ''' <summary>
    ''' Places one table cell at row intLastRowNumber and returns the written cell. The column comes
    ''' from intLastCellNumber, which is class-level state: it is read to find where this cell
    ''' starts and is overwritten with the cell's last column, so consecutive calls along a row
    ''' follow each other. The function also reads and overwrites several shared class fields,
    ''' including MyControlTagDataTable, strQuery, strLabelRawValue and the formula font and colour
    ''' strings. When ColSpan &gt; 0 the result is never assigned except in the error handler, so
    ''' the caller gets Nothing for a spanned cell.
    ''' </summary>
    Private Function StdardTableCell(ByVal Worksheet As IXLWorksheet, ByVal intLastRowNumber As Integer, ByVal strTableType As String,
                                       ByVal MyCellDataRow As DataRow, ByVal CheckDuplicate As Boolean, Optional ByVal TableDataTableRow As DataRow = Nothing, Optional ByVal TableDataTable As DataTable = Nothing, Optional RowIndex As Integer = 0) As IXLCell

        Dim intTempLastRowNumber, intTempLastCellNumber As Integer

        ' intTempLastRowNumber starts at the cell's own row and only moves down in the DS/RH
        ' branch when RowSpan > 0.
        intTempLastRowNumber = intLastRowNumber
        ' A zero intLastCellNumber marks the first cell written in the row, so the start column
        ' comes from the layout's ColumnNo plus one (ColumnNo 0 gives column 1). Otherwise the
        ' cell starts just after the previous cell's last column.
        If intLastCellNumber = 0 Then
            intTempLastCellNumber = MyCellDataRow("ColumnNo") + 1
        Else
            intTempLastCellNumber = intLastCellNumber + 1
        End If

        Dim ColSpan As Integer = MyCellDataRow("ColSpan")
        Dim RowSpan As Integer = MyCellDataRow("RowSpan")

        ' Outside the DS and RH sections, ColSpan counts extra columns and a merge always happens,
        ' even for a single cell. For example, with start column 3 and ColSpan 2,
        ' intLastCellNumber becomes 5 and columns 3 to 5 are merged.
        If clsReports_Tables.Rows(0)("ReportSection") <> "DS" And clsReports_Tables.Rows(0)("ReportSection") <> "RH" Then
            intLastCellNumber = intTempLastCellNumber + ColSpan
            Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Merge()
        Else
            ' In DS and RH sections the spans count total columns and rows. With start column 3,
            ' ColSpan 2 and RowSpan 3 on row 10, the merge covers rows 10 to 12 and columns 3 to
            ' 4.
            If ColSpan > 0 Or RowSpan > 0 Then
                If ColSpan > 0 Then
                    intLastCellNumber = intTempLastCellNumber + (ColSpan - 1)
                Else
                    intLastCellNumber = intTempLastCellNumber
                End If
                If RowSpan > 0 Then
                    intTempLastRowNumber = intLastRowNumber + (RowSpan - 1)
                End If
                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intTempLastRowNumber, intLastCellNumber).Merge()
            Else
                ' With no span, nothing is merged and the cell starts and ends on the same column.
                intLastCellNumber = intTempLastCellNumber
            End If
        End If

        ' Any exception inside this block is caught at the end, and its message is written into
        ' the cell as the cell's value.
        Try
            Dim strLabelText As String = String.Empty
            Dim MyFonts As System.Drawing.Font

            ' A cell can hold several controls. Each one either places a picture or chart, is
            ' skipped, or adds text to the cell.
            For intControlsRowLoop As Integer = 0 To MyControlDataTable.Rows.Count - 1 'Loop through static controls
                strQuery = "ControlId=" & MyControlDataTable.Rows(intControlsRowLoop)("ControlId")

                ' The unit filter checks the form's Sub_UnitId first, then its UnitId. If neither
                ' is set, it looks only for tags that have no unit (null or 0).
                If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then  'Check for Section Units
                    strQuery = strQuery & " AND UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "'"
                ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then  'Check for Report Units
                    strQuery = strQuery & " AND UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "'"
                ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then  'Load All Tags
                    strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
                End If

                ' The product filter is added only when the form names a product. With no product
                ' on the form, tags for any product can match the first query.
                If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then  'Check for Section Products
                    strQuery = strQuery & " AND ProductId='" & ReportFormDataTable.Rows(0)("ProductId") & "'"
                End If

                ' CopyToDataTable throws when Select matches no rows. The fallback then looks for
                ' the control's tag with no unit and no product. If that also fails,
                ' MyControlTagDataTable is left empty.
                Try
                    MyControlTagDataTable = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, String.Empty).CopyToDataTable
                Catch ex As Exception
                    Try
                        strQuery = "ControlId=" & MyControlDataTable.Rows(intControlsRowLoop)("ControlId")
                        strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
                        strQuery = strQuery & " AND (ProductId IS NULL or ProductId=0)"
                        MyControlTagDataTable =
                             clsReports_Tables_Cells_Controls_Tags.Select(strQuery, String.Empty).CopyToDataTable
                    Catch exx As Exception
                        MyControlTagDataTable = clsReports_Tables_Cells_Controls_Tags.Clone()

                    End Try

                End Try
                ' This runs on whatever strQuery was left after the lookups above. It widens the
                ' search to tags of the given unit or of no unit.
                If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                    strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                    strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                End If
                'Check Tag at Control level matching parent record
                Try
                    ' Sorting by TagConfigId and then ControlTagId, both descending, puts the
                    ' highest ids first, so Rows(0) is the tag that is used. If this query matches
                    ' nothing, the error is logged and the table from the earlier lookup is kept.
                    MyControlTagDataTable =
                         clsReports_Tables_Cells_Controls_Tags.Select(strQuery, "TagConfigId Desc, ControlTagId DESC").CopyToDataTable
                Catch ex As Exception
                    WriteErrorLogFile("MyControlTagDataTable" & vbCrLf & ex.Message)
                End Try

                ' Only tags with ControlVisibility 1 are rendered. If MyControlTagDataTable has no
                ' rows, Rows(0) throws, and the outer handler writes the error text into the cell.
                If CInt(MyControlTagDataTable.Rows(0)("ControlVisibility")) = 1 Then
                    ' A picture or logo is placed only when it is the cell's only control. If
                    ' there are other controls, nothing is drawn for it.
                    If MyControlDataTable.Rows(intControlsRowLoop)("ControlType") = Control_Type.Picture_Header Or MyControlDataTable.Rows(intControlsRowLoop)("ControlType") = Control_Type.Logo_Control Then
                        If MyControlDataTable.Rows.Count = 1 Then
                            If MyControlDataTable.Rows(intControlsRowLoop)("ControlType") = Control_Type.Picture_Header Then
                                If File.Exists(Application.StartupPath & "\Logo\Logo_L.jpg") Then
                                    If ColSpan > 0 Then
                                        ' The picture is anchored near the middle of the span.
                                        ' Math.Round uses banker's rounding, so ColSpan 3 gives
                                        ' Round(1.5) = 2 and ColSpan 5 gives Round(2.5) = 2, both
                                        ' measured from the start column.
                                        Worksheet.AddPicture(Application.StartupPath & "\Logo\Logo_L.jpg").MoveTo(Worksheet.Cell(intLastRowNumber, CInt(intTempLastCellNumber + Math.Round(ColSpan / 2))))
                                    Else
                                        Worksheet.AddPicture(Application.StartupPath & "\Logo\Logo_L.jpg").MoveTo(Worksheet.Cell(intLastRowNumber, intTempLastCellNumber))
                                    End If
                                Else
                                    If ColSpan > 0 Then
                                        Worksheet.Cell(intLastRowNumber, CInt(intTempLastCellNumber + Math.Round(ColSpan / 2))).Value = "Logo Not Found"
                                    Else
                                        Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = "Logo Not Found"
                                    End If
                                End If
                            Else
                                ' A Logo_Control uses Logo_R.jpg from the same Logo folder under
                                ' the application start path. As with the header picture, a
                                ' missing file writes "Logo Not Found" in place of the image.
                                If File.Exists(Application.StartupPath & "\Logo\Logo_R.jpg") Then
                                    If ColSpan > 0 Then
                                        Worksheet.AddPicture(Application.StartupPath & "\Logo\Logo_R.jpg").MoveTo(Worksheet.Cell(intLastRowNumber, CInt(intTempLastCellNumber + Math.Round(ColSpan / 2))))
                                    Else
                                        Worksheet.AddPicture(Application.StartupPath & "\Logo\Logo_R.jpg").MoveTo(Worksheet.Cell(intLastRowNumber, intTempLastCellNumber))
                                    End If
                                Else
                                    If ColSpan > 0 Then
                                        Worksheet.Cell(intLastRowNumber, CInt(intTempLastCellNumber + Math.Round(ColSpan / 2))).Value = "Logo Not Found"
                                    Else
                                        Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = "Logo Not Found"
                                    End If
                                End If
                            End If
                        Else
                        End If
                    ElseIf MyControlDataTable.Rows(intControlsRowLoop)("ControlType") = Control_Type.Horizantal_lines Then
                        ' Horizontal line controls are skipped completely, so they set no text,
                        ' font or date format on the cell.
                        Continue For
                    ElseIf MyControlDataTable.Rows(intControlsRowLoop)("ControlType") = Control_Type.Graph Then

                        ' A GraphType of "L" selects the line chart. The chart is drawn only when
                        ' the graph is the cell's only control.
                        If MyControlTagDataTable.Rows(0)("GraphType") = "L" Then
                            If MyControlDataTable.Rows.Count = 1 Then
                                Dim imageStream As MemoryStream = Graph_Create_Line_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable)
                                If imageStream IsNot Nothing Then

                                    ' The stream is rewound so that Image.FromStream reads the
                                    ' chart image from its first byte.
                                    imageStream.Position = 0
                                    Dim bmp = CType(System.Drawing.Image.FromStream(imageStream), Bitmap)

                                    ' The chart goes one row lower. intLastRowNumber is not
                                    ' changed, so the fill, border and height at the end apply
                                    ' to the cell's own row.
                                    Worksheet.AddPicture(bmp).MoveTo(Worksheet.Cell(intLastRowNumber + 1, intTempLastCellNumber)).ScaleHeight(1.5, True).ScaleWidth(1.5, True)
                                    bmp.Dispose()
                                    imageStream.Dispose()
                                Else
                                    Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = String.Empty
                                End If
                            Else
                            End If
                        Else
                            ' Other graphs are drawn as a column chart, placed as the line chart is.
                            If MyControlDataTable.Rows.Count = 1 Then
                                Dim imageStream As MemoryStream = Graph_Create_Bar_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable)
                                ' For a column chart, a Nothing stream leaves the cell as it is,
                                ' whereas a missing line chart writes an empty string into the
                                ' cell.
                                If imageStream IsNot Nothing Then
                                    imageStream.Position = 0
                                    Dim bmp = CType(System.Drawing.Image.FromStream(imageStream), Bitmap)
                                    Worksheet.AddPicture(bmp).MoveTo(Worksheet.Cell(intLastRowNumber + 1, intTempLastCellNumber)).ScaleHeight(1.5, True).ScaleWidth(1.5, True)
                                    bmp.Dispose()
                                    imageStream.Dispose()
                                End If
                            End If
                        End If
                    Else
                        ' Looks up the layout row of the table that owns this cell. Its
                        ' CustomFunction decides whether a data row is chosen below.
                        MyDataTable_4 = clsReports_Tables.Select("TableId=" & MyCellDataRow("TableId")).CopyToDataTable

                        ' In DS sections a data row is picked only for the named custom function.
                        ' Otherwise TableDataTableRow stays as the caller passed it.
                        If strReportSection <> "DS" Or MyDataTable_4.Rows(0)("CustomFunction") & "" = "Evio_BSF_01_GPL_01_Min_Max_FO" Then

                            If Not TableDataTable Is Nothing Then
                                If TableDataTable.Rows.Count > 0 Then
                                    ' ControlDataPosition chooses the source row. Positions 0 and
                                    ' 4 use the first row, 8 uses the last row, 23 uses the row at
                                    ' the cell's RowNo, and any other value falls back to the
                                    ' first row. For example, with 5 data rows, position 8 reads
                                    ' row index 4.
                                    If MyControlTagDataTable.Rows(0)("ControlDataPosition") = 0 Or MyControlTagDataTable.Rows(0)("ControlDataPosition") = 4 Then
                                        TableDataTableRow = TableDataTable.Rows(0)
                                    ElseIf MyControlTagDataTable.Rows(0)("ControlDataPosition") = 8 Then   ' fix Summary Data
                                        TableDataTableRow = TableDataTable.Rows(TableDataTable.Rows.Count - 1)
                                    ElseIf MyControlTagDataTable.Rows(0)("ControlDataPosition") = 23 Then   ' fix Summary Data
                                        TableDataTableRow = TableDataTable.Rows(MyCellDataRow("RowNo"))
                                    Else
                                        TableDataTableRow = TableDataTable.Rows(0)
                                    End If
                                End If
                            End If
                        End If
                        ' StdControls produces the control's display text from its type, the
                        ' layout cell, the tag settings and the chosen data row.
                        strLabelText = StdControls(MyControlDataTable.Rows(intControlsRowLoop)("ControlType"), MyCellDataRow, MyControlTagDataTable.Rows(0), TableDataTableRow, TableDataTable, RowIndex)
                        ' The unformatted value is kept so that font and colour conditions and the
                        ' {name} placeholders below work on the raw text and not on the formatted
                        ' one.
                        strLabelRawValue = strLabelText

                        ' The tag's own font and colour are the defaults. Conditions below may
                        ' replace them, and invalid results are reset to these.
                        strFormulaFonts = MyControlTagDataTable.Rows(0)("ControlFonts")
                        strFormulaColor = MyControlTagDataTable.Rows(0)("ControlColor")
                        ' For example, a ControlText of "@Formula TagValue*2" with a label of 7
                        ' becomes " 7*2" and is evaluated. Data position 18 is excluded from this
                        ' evaluation.
                        If (MyControlTagDataTable.Rows(0)("ControlText") & "").ToString.Contains("@Formula") And MyControlTagDataTable.Rows(0)("ControlDataPosition") <> 18 Then
                            strTempString = MyControlTagDataTable.Rows(0)("ControlText")
                            strTempString = strTempString.Replace("@Formula", String.Empty)
                            strTempString = strTempString.Replace("TagValue", strLabelText)

                            Try

                                ' If the evaluation throws, the exception is swallowed and
                                ' strLabelText keeps its value from StdControls.
                                strTempString = objEvalProvider.Eval(strTempString)
                                If IsNumeric(strTempString) Then
                                    If MyControlTagDataTable.Rows(0)("ControlFormat") > 0 Then
                                        strTempString = Math.Round(CDbl(strTempString), CInt(MyControlTagDataTable.Rows(0)("ControlFormat")))
                                    End If
                                    ' TriState.False turns off digit grouping, so 1234.5 with
                                    ' format 2 becomes "1234.50" and not "1,234.50".
                                    strLabelText = FormatNumber(strTempString, MyControlTagDataTable.Rows(0)("ControlFormat"), , , TriState.False)
                                End If


                            Catch ex As Exception

                            End Try
                        End If

                        ' Conditions are skipped when ReportDisplayFormat is "P". The replaced
                        ' text is reformatted only for numeric "N" tags and for date "S" tags.
                        If MyControlTagDataTable.Rows(0)("ReplaceTextCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strLabelText = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceTextCondition"), strLabelText, String.Empty, RowIndex)
                            If IsNumeric(strLabelText) And MyControlTagDataTable.Rows(0)("TagType") = "N" Then
                                ' Format values 1 to 3 round to that many decimals before
                                ' formatting. For example, 2.345 with format 2 rounds to 2.34
                                ' under banker's rounding.
                                If MyControlTagDataTable.Rows(0)("ControlFormat") > 0 AndAlso MyControlTagDataTable.Rows(0)("ControlFormat") < 4 Then
                                    strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlTagDataTable.Rows(0)("ControlFormat")))
                                    strLabelText = FormatNumber(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), , , TriState.False)
                                Else
                                    ' Formats 4, 5 and 6 truncate to 1, 2 and 3 decimals without
                                    ' rounding. For example, format 5 turns 12.3456 into
                                    ' Truncate(1234.56)/100 = 12.34 and shows "12.34".
                                    If MyControlTagDataTable.Rows(0)("ControlFormat") > 3 Then
                                        If MyControlTagDataTable.Rows(0)("ControlFormat") = 4 Then
                                            strLabelText = String.Format("{0:0.0}", (Math.Truncate(CDec(strLabelText) * 10) / 10))
                                        ElseIf MyControlTagDataTable.Rows(0)("ControlFormat") = 5 Then
                                            strLabelText = String.Format("{0:0.00}", (Math.Truncate(CDec(strLabelText) * 100) / 100))
                                        ElseIf MyControlTagDataTable.Rows(0)("ControlFormat") = 6 Then
                                            strLabelText = String.Format("{0:0.000}", (Math.Truncate(CDec(strLabelText) * 1000) / 1000))
                                        End If
                                    Else
                                        ' Here ControlFormat is 0 or below, so FormatNumber is
                                        ' called with that digit count. For example, format 0
                                        ' shows 12.6 as "13".
                                        strLabelText = FormatNumber(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), , , TriState.False)
                                    End If
                                End If
                            ElseIf IsDate(strLabelText) And MyControlTagDataTable.Rows(0)("TagType") = "S" Then
                                If Not IsNumeric(strLabelText) Then
                                    If MyControlTagDataTable.Rows(0)("ControlFormat") & "" <> String.Empty Then
                                        strLabelText = FormatDateTime(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), "DTT")
                                    End If
                                End If
                            End If
                        End If


                        ' Font and colour conditions get the raw value and the current font or
                        ' colour. Their results are checked and may be reset below.
                        If MyControlTagDataTable.Rows(0)("ReplaceFontCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strFormulaFonts = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceFontCondition"), strLabelRawValue, strFormulaFonts, RowIndex)
                        End If
                        If MyControlTagDataTable.Rows(0)("ReplaceColorCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strFormulaColor = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceColorCondition"), strLabelRawValue, strFormulaColor, RowIndex)
                        End If

                        ' Comparison headers, formula fields, text labels and @Formula texts do
                        ' not take ControlText as a prefix or template.
                        If MyControlTagDataTable.Rows(0)("ControlText") & "" <> String.Empty Then
                            If MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.Comparison_Header And MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.FormulaField And MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.TextLabel And Not MyControlTagDataTable.Rows(0)("ControlText").ToString.Contains("@Formula") Then
                                ' When CheckApplicationVersion returns text, ControlText is a
                                ' template in which <TagValue> or <TAGVALUE> is replaced by the
                                ' label. Otherwise ControlText is prefixed to the label with a
                                ' space.
                                If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
                                    strLabelText = MyControlTagDataTable.Rows(0)("ControlText").ToString.Replace("<TagValue>", strLabelText).Replace("<TAGVALUE>", strLabelText)
                                Else
                                    strLabelText = MyControlTagDataTable.Rows(0)("ControlText") & " " & strLabelText
                                End If
                            End If
                        End If

                        ' The text is rebuilt from the raw value, so any prefix or formatting
                        ' added above is replaced. For example, "Flow {F1} m3" splits into "Flow "
                        ' and "F1} m3", and the second part becomes the value of column F1
                        ' followed by " m3". Methanol table cell types are left alone.
                        If strLabelRawValue.Contains("}") And (MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.Classic_Methanol_Table_Cell And MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.Evio_Methanol_Table_Cell And MyControlDataTable.Rows(intControlsRowLoop)("ControlType") <> Control_Type.Methanol_Table_Cell) AndAlso Not MyFormulaDataTable Is Nothing Then
                            strFormulaArray = strLabelRawValue.Split(New String() {"{"}, StringSplitOptions.RemoveEmptyEntries) ' Split the formula)
                            strLabelText = String.Empty
                            For Me.intReplaceLoop = 0 To strFormulaArray.Length - 1
                                If strFormulaArray(intReplaceLoop).Contains("}") Then
                                    strTempString = String.Empty
                                    strTemp = strFormulaArray(intReplaceLoop).Split("}")
                                    Try
                                        ' The column is looked up first by its bracketed name and
                                        ' then by its plain name.
                                        strTempString = MyFormulaDataTable.Rows(0)("[" & strTemp(0) & "]" & "")
                                    Catch ex As Exception
                                        Try
                                            strTempString = MyFormulaDataTable.Rows(0)(strTemp(0))
                                        Catch ex2 As Exception
                                            ' If neither name matches a column, the placeholder is
                                            ' kept as written as "{F1}" and the first error
                                            ' message is logged.
                                            strTempString = "{" & strTemp(0) & "}"
                                            WriteErrorLogFile("FormulaField" & ex.Message)
                                        End Try
                                    End Try
                                    ' The text after "}" is appended back. When "}" ends the part,
                                    ' there is no second piece to append.
                                    If Not strTemp.Length < 2 Then
                                        strTempString = strTempString & strTemp(1)
                                    End If
                                    strLabelText = strLabelText + strTempString
                                Else
                                    strLabelText = strLabelText + strFormulaArray(intReplaceLoop)
                                End If
                            Next
                        End If

                        ' A missing or invalid colour from a condition falls back to the tag's
                        ' ControlColor. Fonts follow the same rule below.
                        If strFormulaColor Is Nothing OrElse CheckColor(strFormulaColor) = False Then
                            strFormulaColor = MyControlTagDataTable.Rows(0)("ControlColor")
                        End If

                        If strFormulaFonts Is Nothing OrElse CheckFonts(strFormulaFonts) = False Then
                            strFormulaFonts = MyControlTagDataTable.Rows(0)("ControlFonts")
                        End If

                        ' GetFonts builds a System.Drawing.Font. Only its family, size, bold and
                        ' italic are copied to the Excel style.
                        MyFonts = GetFonts(strFormulaFonts, strFormulaColor)
                        If ColSpan > 0 Then
                            ' When an earlier control has already written into this cell, the new
                            ' text is appended on a new line after a CRLF, so several controls
                            ' stack in one cell.
                            If Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value <> String.Empty Then
                                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Value = Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value & vbCrLf & strLabelText
                            Else
                                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Value = strLabelText
                            End If
                            ' The font is applied to the whole merged range, so every cell in the
                            ' span has the same style.
                            Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Font.FontName = MyFonts.FontFamily.Name
                            Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Font.FontSize = MyFonts.Size
                            Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Font.FontColor = XLColor.FromName(strFormulaColor)
                            ' Bold and italic are checked separately, so a font that is both
                            ' bold and italic gets both.
                            If MyFonts.Bold Then
                                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Font.Bold = True
                            End If
                            If MyFonts.Italic Then
                                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Font.Italic = True
                            End If

                        Else
                            ' For an unspanned cell, the same stacking and font rules apply to the
                            ' single cell.
                            If Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value <> String.Empty Then
                                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value & vbCrLf & strLabelText
                            Else
                                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = strLabelText
                            End If
                            Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Font.FontName = MyFonts.FontFamily.Name
                            Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Font.FontSize = MyFonts.Size
                            Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Font.FontColor = XLColor.FromName(strFormulaColor)
                            If MyFonts.Bold Then
                                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Font.Bold = True
                            End If
                            If MyFonts.Italic Then
                                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Font.Italic = True
                            End If
                        End If


                        Try
                            ' Date controls and "D" tags get ControlFormat as the Excel number
                            ' format. This is set on the first cell, which holds the value of a
                            ' merged range. A failure here is logged and does not stop the cell
                            ' from being written.
                            If CInt(MyControlDataTable.Rows(intControlsRowLoop)("ControlType")) = Control_Type.Date_Control Or CInt(MyControlDataTable.Rows(intControlsRowLoop)("ControlType")) = Control_Type.Fixed_Date_Control Or MyControlTagDataTable.Rows(0)("TagType").ToString = "D" Then
                                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.NumberFormat.Format = MyControlTagDataTable.Rows(0)("ControlFormat").ToString
                            End If
                        Catch ex As Exception
                            WriteErrorLogFile("Excel Date Cell Formatting: " & ex.Message.ToString())
                        End Try

                    End If
                End If


            Next

            ' Fill, border and alignment are applied to the span's columns on the cell's first
            ' row. Wrapping is switched on so that stacked CRLF text shows on separate lines.
            If ColSpan > 0 Then
                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Fill.BackgroundColor = XLColor.FromName(MyCellDataRow("CellBgColor"))
                CellsBorder(Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber), MyCellDataRow("CellBorder"))
                CellsAlignment(Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber), MyCellDataRow("CellAlignment"))
                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber)
                Worksheet.Range(intLastRowNumber, intTempLastCellNumber, intLastRowNumber, intLastCellNumber).Style.Alignment.SetWrapText(True)
                ' A positive CellHeight fixes the row height. Zero or less lets ClosedXML size the
                ' row to its contents.
                If MyCellDataRow("CellHeight") > 0 Then
                    Worksheet.Row(intLastRowNumber).Height = MyCellDataRow("CellHeight")
                Else
                    Worksheet.Row(intLastRowNumber).AdjustToContents()
                End If
            Else
                ' Unspanned cells get the same styling through the single-cell CellBorder and
                ' CellAlignment helpers.
                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Fill.BackgroundColor = XLColor.FromName(MyCellDataRow("CellBgColor"))
                CellBorder(Worksheet.Cell(intLastRowNumber, intTempLastCellNumber), MyCellDataRow("CellBorder"))
                CellAlignment(Worksheet.Cell(intLastRowNumber, intTempLastCellNumber), MyCellDataRow("CellAlignment"))
                Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Style.Alignment.SetWrapText(True)
                If MyCellDataRow("CellHeight") > 0 Then
                    Worksheet.Row(intLastRowNumber).Height = MyCellDataRow("CellHeight")
                Else
                    Worksheet.Row(intLastRowNumber).AdjustToContents()
                End If
                ' Only this branch sets the result when there is no error.
                StdardTableCell = Worksheet.Cell(intLastRowNumber, intTempLastCellNumber)
            End If
        Catch ex As Exception
            ' On any failure, the error text replaces the cell's value, and that cell is returned
            ' so that the caller still gets a cell.
            Worksheet.Cell(intLastRowNumber, intTempLastCellNumber).Value = "StdardTableCell" & vbCrLf & ex.Message
            StdardTableCell = Worksheet.Cell(intLastRowNumber, intTempLastCellNumber)
        End Try


    End Function

#End Region

End Class
