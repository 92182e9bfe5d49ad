' Builds one iTextSharp PdfPCell for a report-layout cell from its DataRow and draws each control
' listed in the class-level MyControlDataTable into it. For each control a tag row is looked up in
' clsReports_Tables_Cells_Controls_Tags. The lookup first filters on the report's unit, product
' and, for dates tables, tag configuration, and falls back to generic rows that have no unit or
' product. The tag decides whether the control is visible and how it is drawn: as a logo, page
' number, line or bar chart, or text built by StdControls and then reshaped by formulas, condition
' rules, prefix text and {field} substitution. When several controls are visible their pieces go
' into a borderless nested table. The outer cell then gets the cell row's alignment, padding,
' spans, border, height, background and rotation.
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modStructures
Imports ClosedXML.Excel
Imports iTextSharp.text
Imports iTextSharp.text.pdf


Partial Public Class clsiTextSharpClass

    ''' <summary>
    ''' Failures in the tag lookup return a cell reading "Control Tag Error", and other exceptions
    ''' leave "Cell Error" in the cell, so callers get a cell back instead of an exception.
    ''' TableDataTableRow may be replaced inside by a row picked from TableDataTable. RowIndex is
    ''' only passed on to StdControls and ExecuteFormula.
    ''' </summary>
    Private Function StdardTableCell(ByVal MyCellDataRow As DataRow, Optional ByVal TableDataTableRow As DataRow = Nothing, Optional ByVal TableDataTable As DataTable = Nothing, Optional ByVal RowIndex As Integer = 0) As iTextSharp.text.pdf.PdfPCell
        Try
            ' objPdfCell and the other working objects are shared class fields, so each call
            ' starts a fresh outer cell and overwrites what a previous call left there.
            objPdfCell = New iTextSharp.text.pdf.PdfPCell
            ' A ControlAlignment of 0 gives a one-column nested table, so the controls stack one
            ' per row. Any other value gives one column per control row, so they sit side by side;
            ' for example, 3 controls give PdfPTable(3).
            If MyCellDataRow("ControlAlignment") = 0 Then
                TempPdfTable = New iTextSharp.text.pdf.PdfPTable(1)
            Else
                TempPdfTable = New iTextSharp.text.pdf.PdfPTable(MyControlDataTable.Rows.Count)
            End If
            TempPdfTable.DefaultCell.Border = PdfPCell.NO_BORDER
            TempPdfTable.WidthPercentage = 100
            TempPdfTable = TableAlignment(TempPdfTable, MyCellDataRow("CellAlignment"))
            ' Each pass builds a tag filter in DataTable.Select expression syntax. The values are
            ' concatenated without quotes, so they have to be numeric for the expression to parse.
            For ControlLoopIndex = 0 To MyControlDataTable.Rows.Count - 1
                strQuery = "ControlId=" & MyControlDataTable.Rows(ControlLoopIndex)("ControlId")
                ' Sub_UnitId takes precedence over UnitId. If neither is set, only tag rows with
                ' no unit (NULL or 0) match, except for dates tables in display format "P", where
                ' no unit condition is added. Appending "" turns DBNull into an empty string for
                ' these tests.
                If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                    strQuery = strQuery & " AND UnitId=" & ReportFormDataTable.Rows(0)("Sub_UnitId") & ""
                ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                    strQuery = strQuery & " AND UnitId=" & ReportFormDataTable.Rows(0)("UnitId") & ""
                ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then
                    If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable And ReportDisplayFormat = "P" Then
                    Else
                        strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
                    End If
                End If
                ' The product condition is added only when the form has a product. With no
                ' product, tag rows for any product pass this first lookup.
                If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                    strQuery = strQuery & " AND ProductId=" & ReportFormDataTable.Rows(0)("ProductId") & ""
                End If
                ' Outside format "P", a dates-table control is narrowed to the TagConfigId of the
                ' passed table row, if that row exists and the value isn't DBNull. The empty
                ' branch leaves the "P" case unfiltered.
                If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable And ReportDisplayFormat = "P" Then
                ElseIf MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable Then
                    If TableDataTableRow IsNot Nothing AndAlso IsDBNull(TableDataTableRow("TagConfigId")) = False Then
                        strQuery = strQuery & " AND TagConfigId=" & TableDataTableRow("TagConfigId") & ""
                    End If
                End If
                Try
                    ' Row 0 of MyControlTagDataTable is the tag used by everything below, so when
                    ' several rows match, their order from Select decides which one wins.
                    MyControlTagDataRow = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, String.Empty)
                    If MyControlTagDataRow.Length > 0 Then
                        MyControlTagDataTable = MyControlTagDataRow.CopyToDataTable
                    Else
                        ' The fallback rebuilds the filter from scratch and demands a row with
                        ' neither unit nor product. The same dates-table TagConfigId narrowing is
                        ' kept.
                        strQuery = "ControlId=" & MyControlDataTable.Rows(ControlLoopIndex)("ControlId")
                        strQuery = strQuery & " AND (UnitId IS NULL or UnitId=0)"
                        strQuery = strQuery & " AND (ProductId IS NULL or ProductId=0)"
                        If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable And ReportDisplayFormat = "P" Then
                        ElseIf MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable Then
                            If TableDataTableRow IsNot Nothing AndAlso IsDBNull(TableDataTableRow("TagConfigId")) = False Then
                                strQuery = strQuery & " AND TagConfigId=" & TableDataTableRow("TagConfigId") & ""
                            End If
                        End If
                        ' In format "P" a dates table has no TagConfigId condition, so only the
                        ' first generic row is kept.
                        If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.DatesTable And ReportDisplayFormat = "P" Then
                            MyControlTagDataRow = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, String.Empty).Take(1).ToArray
                        Else
                            MyControlTagDataRow = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, String.Empty)
                        End If
                        ' Throwing here sends a missing tag to the catch below, which turns it
                        ' into an error cell.
                        If MyControlTagDataRow.Length > 0 Then MyControlTagDataTable = MyControlTagDataRow.CopyToDataTable Else Throw New InvalidOperationException("No control tag")
                    End If
                Catch ex As Exception
                    ' Returning here skips any remaining controls and the cell formatting at the
                    ' end, so the error cell has only default layout.
                    WriteErrorLogFile("MyControlTagDataTable" & vbNewLine & ex.Message)
                    objPhrase = New Phrase("Control Tag Error", GetPdfFonts("Arial, 10, 0", "Black"))
                    objParagraph = New Paragraph
                    With objParagraph
                        .Add(objPhrase)
                        objParagraph = ParagraphAlignment(objParagraph, MyCellDataRow("CellAlignment"))
                    End With
                    objPdfCell.AddElement(objParagraph)
                    Return objPdfCell
                End Try
                ' intVisibleControl is the number of distinct visible controls in this cell. A
                ' value of 1 writes output straight into objPdfCell, and more than 1 routes it
                ' through the nested table.
                intVisibleControl = 0
                Try
                    strTempString = String.Empty
                    ' CellId is read from the first control row, so the count covers the whole
                    ' cell, not just the current control.
                    strQuery = "ControlVisibility=1 AND CellId=" & CLng(MyControlDataTable.Rows(0)("CellId"))
                    If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                        strTempString = " AND UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "'"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" <> String.Empty Then
                        strTempString = " AND UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "'"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then
                        strTempString = " AND (UnitId IS NULL or UnitId=0)"
                    End If
                    If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                        strTempString = strTempString & " AND ProductId='" & ReportFormDataTable.Rows(0)("ProductId") & "'"
                    End If
                    ' Clearing the previous result stops a table left from an earlier pass from
                    ' being counted again.
                    If MyDataTable_5 IsNot Nothing Then MyDataTable_5 = Nothing
                    ' CopyToDataTable throws when Select returns no rows, so it is called here
                    ' only when rows exist and the generic tags are tried otherwise.
                    If clsReports_Tables_Cells_Controls_Tags.Select(strQuery & strTempString).Length > 0 Then MyDataTable_5 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery & strTempString).CopyToDataTable
                    If MyDataTable_5 IsNot Nothing AndAlso MyDataTable_5.Rows.Count > 0 Then
                        ' Field(Of Int64) needs ControlId to be stored as Int64. Distinct makes
                        ' several tag rows for one control count once; for example, rows for
                        ' controls 5, 5 and 7 give 2.
                        intVisibleControl = (From r In MyDataTable_5 Select r.Field(Of Int64)("ControlId")).Distinct().Count
                    End If
                    ' If nothing visible matched the specific unit or product, the generic rows
                    ' are counted instead. When these also match nothing, CopyToDataTable throws,
                    ' and the catch below sets the count to 1.
                    If intVisibleControl = 0 Then
                        strTempString = " AND (UnitId IS NULL or UnitId=0) AND (ProductId IS NULL or ProductId=0)"
                        MyDataTable_5 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery & strTempString).CopyToDataTable
                        If MyDataTable_5 IsNot Nothing AndAlso MyDataTable_5.Rows.Count > 0 Then
                            intVisibleControl = (From r In MyDataTable_5 Select r.Field(Of Int64)("ControlId")).Distinct().Count
                        End If
                    End If
                Catch ex As Exception
                    ' When counting fails, the cell is treated as having a single visible control,
                    ' so output goes directly into objPdfCell.
                    intVisibleControl = 1
                End Try
                If MyDataTable_5 IsNot Nothing Then MyDataTable_5 = Nothing
                ' An invisible control adds nothing at all, not even an empty slot in the nested
                ' table.
                If CInt(MyControlTagDataTable.Rows(0)("ControlVisibility")) = 1 Then
                    ' TempPdfCell collects this control's output when it has to share the cell
                    ' with other controls.
                    TempPdfCell = New iTextSharp.text.pdf.PdfPCell
                    TempPdfCell.Border = PdfPCell.NO_BORDER
                    ' When the logo is the only control, the outer cell is replaced by a new cell
                    ' built around the image. Otherwise the image is aligned and placed in this
                    ' control's cell.
                    If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.LeftLogo Or MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.RightLogo Then
                        If MyControlDataTable.Rows.Count = 1 Then
                            objPdfCell = New iTextSharp.text.pdf.PdfPCell(LogoImage(MyControlDataTable.Rows(ControlLoopIndex)))
                        Else
                            objImage = LogoImage(MyControlDataTable.Rows(ControlLoopIndex))
                            objImage = ImageAlignment(objImage, MyCellDataRow("CellAlignment"))
                            TempPdfCell.AddElement(objImage)
                        End If
                    ElseIf MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.PageNumber Then
                        If MyControlDataTable.Rows.Count = 1 Then
                            objPdfCell.AddElement(GetPageNumber(MyControlTagDataTable.Rows(0), MyCellDataRow))
                        Else
                            TempPdfCell.AddElement(GetPageNumber(MyControlTagDataTable.Rows(0), MyCellDataRow))
                            TableAlignment(LocalTempTable, MyCellDataRow("CellAlignment"))
                        End If
                    ElseIf MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = Control_Type.Graph Then
                        ' A GraphType of "L" draws a line chart and any other value draws a bar
                        ' chart. For a shared cell, TempPdfCell is replaced by a new cell wrapping
                        ' the chart.
                        If MyControlTagDataTable.Rows(0)("GraphType") = "L" Then
                            If MyControlDataTable.Rows.Count = 1 Then
                                objPdfCell.AddElement(Graph_Create_Line_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable))
                            Else
                                TempPdfCell = New iTextSharp.text.pdf.PdfPCell(Graph_Create_Line_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable))
                            End If
                        Else
                            If MyControlDataTable.Rows.Count = 1 Then
                                objPdfCell.AddElement(Graph_Create_Bar_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable))
                            Else
                                TempPdfCell = New iTextSharp.text.pdf.PdfPCell(Graph_Create_Bar_Chart(MyControlTagDataTable.Rows(0), MyCellDataRow, TableDataTable))
                            End If
                        End If
                    Else
                        ' CopyToDataTable throws if no table row has this TableId, which ends in
                        ' the outer "Cell Error" catch.
                        MyDataTable_4 = clsReports_Tables.Select("TableId=" & MyCellDataRow("TableId")).CopyToDataTable
                        ' Picking a data row is skipped in report section "DS", except for the one
                        ' custom function named here.
                        If strReportSection <> "DS" Or MyDataTable_4.Rows(0)("CustomFunction") & "" = "Evio_BSF_01_GPL_01_Min_Max_FO" Then
                            If TableDataTable IsNot Nothing AndAlso TableDataTable.Rows.Count > 0 Then
                                ' ControlDataPosition chooses the row that feeds the control.
                                ' First value or first row gives row 0, last value gives the last
                                ' row, range gives the row at the cell's RowNo, and any other
                                ' value gives row 0. For example, with 10 rows, Last_Value picks
                                ' row 9.
                                If MyControlTagDataTable.Rows(0)("ControlDataPosition") = ControlDataPosition.First_Value Or MyControlTagDataTable.Rows(0)("ControlDataPosition") = ControlDataPosition.First_Row Then
                                    TableDataTableRow = TableDataTable.Rows(0)
                                ElseIf MyControlTagDataTable.Rows(0)("ControlDataPosition") = ControlDataPosition.Last_Value Then
                                    TableDataTableRow = TableDataTable.Rows(TableDataTable.Rows.Count - 1)
                                ElseIf MyControlTagDataTable.Rows(0)("ControlDataPosition") = ControlDataPosition.Formula_Row Then
                                    ' For Formula_Row no single row is picked. The tag's @Formula
                                    ' is applied in place to the matched column of every row, and
                                    ' rows where it fails keep their value. TableDataTable is the
                                    ' caller's table, so later cells that read it see the changed
                                    ' values.
                                    If (MyControlTagDataTable.Rows(0)("ControlText") & "").ToString.Contains("@Formula") Then
                                        strColName = GetDataTableColumnName(MyControlTagDataTable.Rows(0), TableDataTable, "E", "")
                                        For LoopIndex5 = 0 To TableDataTable.Rows.Count - 1
                                            Try
                                                TableDataTable.Rows(LoopIndex5)(strColName) = ExecuteAtFormula(MyControlTagDataTable.Rows(0), TableDataTable.Rows(LoopIndex5)(strColName))
                                            Catch
                                            End Try
                                        Next
                                        TableDataTable.AcceptChanges()
                                    End If
                                    ' The control type in the shared MyControlDataTable row is
                                    ' overwritten with 367 and committed, so StdControls below
                                    ' receives that type.
                                    MyControlDataTable.Rows(ControlLoopIndex)("ControlType") = 367
                                    MyControlDataTable.AcceptChanges()
                                ElseIf MyControlTagDataTable.Rows(0)("ControlDataPosition") = ControlDataPosition.Range Then
                                    TableDataTableRow = TableDataTable.Rows(MyCellDataRow("RowNo"))
                                Else
                                    TableDataTableRow = TableDataTable.Rows(0)
                                End If
                            End If
                        End If
                        ' StdControls returns the raw text. strLabelRawValue keeps it unchanged
                        ' for the font and colour rules and the {field} substitution further down.
                        strLabelText = StdControls(MyControlDataTable.Rows(ControlLoopIndex)("ControlType"), MyCellDataRow, MyControlTagDataTable.Rows(0), TableDataTableRow, TableDataTable, RowIndex)
                        strLabelRawValue = strLabelText
                        strFormulaFonts = MyControlTagDataTable.Rows(0)("ControlFonts")
                        strFormulaColor = MyControlTagDataTable.Rows(0)("ControlColor")
                        ' An inline @Formula has its marker removed and the word TagValue replaced
                        ' by the label before objEvalProvider evaluates it. For example,
                        ' "@FormulaTagValue*2" with label "3.5" evaluates to 7, and ControlFormat
                        ' 2 then gives "7.00", with no digit grouping. If evaluation fails or
                        ' gives a non-number, the label is left unchanged.
                        If (MyControlTagDataTable.Rows(0)("ControlText") & "").ToString.Contains("@Formula") And MyControlTagDataTable.Rows(0)("ControlDataPosition") <> ControlDataPosition.Formula_Row Then
                            strTempString = MyControlTagDataTable.Rows(0)("ControlText")
                            strTempString = strTempString.Replace("@Formula", String.Empty)
                            strTempString = strTempString.Replace("TagValue", strLabelText)
                            Try
                                strTempString = objEvalProvider.Eval(strTempString)
                                If IsNumeric(strTempString) Then
                                    If MyControlTagDataTable.Rows(0)("ControlFormat") > 0 Then strTempString = Math.Round(CDbl(strTempString), CInt(MyControlTagDataTable.Rows(0)("ControlFormat")))
                                    strLabelText = FormatNumber(strTempString, MyControlTagDataTable.Rows(0)("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                End If
                            Catch
                            End Try
                        End If
                        ' Conditional text replacement is skipped in format "P". For numeric
                        ' results of "N" tags, ControlFormat 1 to 3 rounds, and 4 to 6 truncates
                        ' to 1 to 3 decimals. For example, format 5 turns "2.349" into
                        ' Truncate(234.9)/100, which is "2.34", where rounding would give 2.35.
                        ' Formats above 6 leave the text unchanged.
                        If MyControlTagDataTable.Rows(0)("ReplaceTextCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strLabelText = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceTextCondition"), strLabelText, String.Empty, RowIndex)
                            If IsNumeric(strLabelText) And MyControlTagDataTable.Rows(0)("TagType") = "N" Then
                                If MyControlTagDataTable.Rows(0)("ControlFormat") > 0 AndAlso MyControlTagDataTable.Rows(0)("ControlFormat") < 4 Then
                                    strLabelText = Math.Round(CDbl(strLabelText), CInt(MyControlTagDataTable.Rows(0)("ControlFormat")))
                                    strLabelText = FormatNumber(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                ElseIf MyControlTagDataTable.Rows(0)("ControlFormat") > 3 Then
                                    If MyControlTagDataTable.Rows(0)("ControlFormat") = 4 Then
                                        strLabelText = String.Format("{0:0.0}", Math.Truncate(CDec(strLabelText) * 10) / 10)
                                    ElseIf MyControlTagDataTable.Rows(0)("ControlFormat") = 5 Then
                                        strLabelText = String.Format("{0:0.00}", Math.Truncate(CDec(strLabelText) * 100) / 100)
                                    ElseIf MyControlTagDataTable.Rows(0)("ControlFormat") = 6 Then
                                        strLabelText = String.Format("{0:0.000}", Math.Truncate(CDec(strLabelText) * 1000) / 1000)
                                    End If
                                Else
                                    strLabelText = FormatNumber(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
                                End If
                            ElseIf IsDate(strLabelText) And MyControlTagDataTable.Rows(0)("TagType") = "S" Then
                                If Not IsNumeric(strLabelText) AndAlso MyControlTagDataTable.Rows(0)("ControlFormat") & "" <> String.Empty Then
                                    strLabelText = FormatDateTime(strLabelText, MyControlTagDataTable.Rows(0)("ControlFormat"), "DTT")
                                End If
                            End If
                        End If
                        ' The font and colour rules are tested against the raw value, not the
                        ' formatted text. The current font or colour is passed in as the value to
                        ' keep when no rule applies.
                        If MyControlTagDataTable.Rows(0)("ReplaceFontCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strFormulaFonts = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceFontCondition"), strLabelRawValue, strFormulaFonts, RowIndex)
                        End If
                        If MyControlTagDataTable.Rows(0)("ReplaceColorCondition") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                            strFormulaColor = ExecuteFormula(MyControlTagDataTable.Rows(0)("ReplaceColorCondition"), strLabelRawValue, strFormulaColor, RowIndex)
                        End If
                        If MyControlTagDataTable.Rows(0)("ControlText") & "" <> String.Empty Then
                            ' Three control types and @Formula texts get no prefix. When
                            ' CheckApplicationVersion returns non-empty text, the placeholders are
                            ' replaced, so "Temp: <TagValue> C" with "21" becomes "Temp: 21 C".
                            ' Otherwise the text is put before the label, giving "Temp: 21" from
                            ' "Temp:".
                            If MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 380 And MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 101 And MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 92 And Not MyControlTagDataTable.Rows(0)("ControlText").ToString.Contains("@Formula") Then
                                If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
                                    strLabelText = MyControlTagDataTable.Rows(0)("ControlText").ToString.Replace("<TagValue>", strLabelText).Replace("<TAGVALUE>", strLabelText)
                                Else
                                    strLabelText = MyControlTagDataTable.Rows(0)("ControlText") & " " & strLabelText
                                End If
                            End If
                        End If
                        ' Substitution starts again from the raw value, so its result replaces any
                        ' formatting or prefix applied above. For example, "Flow {F1} m3" splits
                        ' into "Flow " and "F1} m3". F1 is looked up first as column "[F1]", then
                        ' as "F1", and the text after "}" is added back, giving "Flow 12 m3" when
                        ' F1 holds 12.
                        If (strLabelRawValue.Contains("}") And (MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 342 Or MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 1 Or MyControlDataTable.Rows(ControlLoopIndex)("ControlType") <> 2) AndAlso MyFormulaDataTable IsNot Nothing) Then
                            strFormulaArray = strLabelRawValue.Split(New String() {"{"}, StringSplitOptions.RemoveEmptyEntries)
                            strLabelText = String.Empty
                            For intReplaceLoop = 0 To strFormulaArray.Length - 1
                                If strFormulaArray(intReplaceLoop).Contains("}") Then
                                    strTempString = String.Empty
                                    strTemp = strFormulaArray(intReplaceLoop).Split("}"c)
                                    Try
                                        strTempString = MyFormulaDataTable.Rows(0)("[" & strTemp(0) & "]" & vbNullString)
                                    Catch ex As Exception
                                        Try
                                            strTempString = MyFormulaDataTable.Rows(0)(strTemp(0))
                                        Catch exc2 As Exception
                                            ' A name that resolves in neither form is kept as
                                            ' "{name}" and logged.
                                            strTempString = "{" & strTemp(0) & "}"
                                            WriteErrorLogFile("FormulaField" & ex.Message)
                                        End Try
                                    End Try
                                    If strTemp.Length >= 2 Then strTempString = strTempString & strTemp(1)
                                    strLabelText = strLabelText & strTempString
                                Else
                                    strLabelText = strLabelText & strFormulaArray(intReplaceLoop)
                                End If
                            Next
                        End If
                        ' A font or colour returned by a rule that fails validation falls back to
                        ' the tag's own setting.
                        If strFormulaColor Is Nothing OrElse CheckColor(strFormulaColor) = False Then strFormulaColor = MyControlTagDataTable.Rows(0)("ControlColor")
                        If strFormulaFonts Is Nothing OrElse CheckFonts(strFormulaFonts) = False Then strFormulaFonts = MyControlTagDataTable.Rows(0)("ControlFonts")
                        objParagraph = New Paragraph
                        ' Leading is set only for positive values. Any non-zero CellTextRise
                        ' counts as True and shifts the chunk by that amount.
                        If MyCellDataRow("CellLeading") > 0 Then objParagraph.Leading = MyCellDataRow("CellLeading")
                        If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
                            objChunk = New Chunk(strLabelText, GetPdfFonts(strFormulaFonts, strFormulaColor))
                            If MyCellDataRow("CellTextRise") Then objChunk.SetTextRise(MyCellDataRow("CellTextRise"))
                            objParagraph.Add(objChunk)
                        Else
                            objPhrase = New Phrase(strLabelText, GetPdfFonts(strFormulaFonts, strFormulaColor))
                            objParagraph.Add(objPhrase)
                        End If
                        objParagraph = ParagraphAlignment(objParagraph, MyCellDataRow("CellAlignment"))
                        ' With exactly one visible control the paragraph goes straight into the
                        ' outer cell. Any other count puts it in this control's TempPdfCell.
                        If MyControlDataTable.Rows.Count > 0 AndAlso intVisibleControl = 1 Then
                            objPdfCell.AddElement(objParagraph)
                        Else
                            TempPdfCell.AddElement(objParagraph)
                        End If
                    End If
                    ' Only with more than one visible control does each control get its own
                    ' aligned, padded cell in the nested table. Invisible controls add no cell,
                    ' which can leave columns of the last row empty.
                    If MyControlDataTable.Rows.Count > 1 AndAlso intVisibleControl > 1 Then
                        TempPdfCell = CellAlignment(TempPdfCell, MyCellDataRow("CellAlignment"))
                        TempPdfCell = CellPadding(TempPdfCell, MyCellDataRow("CellPadding"))
                        TempPdfTable.AddCell(TempPdfCell)
                    End If
                End If
            Next
            ' CompleteRow fills the unfilled columns of the last row with default cells.
            ' iTextSharp does not render an incomplete row, so without it the controls in that row
            ' would be lost.
            If MyControlDataTable.Rows.Count > 1 AndAlso intVisibleControl > 1 Then
                TempPdfTable.CompleteRow()
                objPdfCell.AddElement(TempPdfTable)
            End If
            ' These settings apply to the outer cell in every path that gets this far, whether it
            ' holds a single element or the nested table.
            objPdfCell = CellAlignment(objPdfCell, MyCellDataRow("CellAlignment"))
            objPdfCell = CellPadding(objPdfCell, MyCellDataRow("CellPadding"))
            ' Spans and FixedHeight are applied only for positive values, so 0 leaves iTextSharp's
            ' defaults.
            If MyCellDataRow("ColSpan") > 0 Then objPdfCell.Colspan = Val(MyCellDataRow("ColSpan"))
            If MyCellDataRow("RowSpan") > 0 Then objPdfCell.Rowspan = Val(MyCellDataRow("RowSpan"))
            objPdfCell.Border = MyCellDataRow("CellBorder")
            If MyCellDataRow("CellHeight") > 0 Then
                objPdfCell.FixedHeight = MyCellDataRow("CellHeight")
            End If
            ' A name that Color.FromName doesn't recognise gives a colour whose components are all
            ' zero.
            objPdfCell.BackgroundColor = New BaseColor(System.Drawing.Color.FromName(MyCellDataRow("CellBgColor")))
            If Not IsDBNull(MyCellDataRow("CellRotation")) Then
                ' PdfPCell.Rotation accepts only multiples of 90. Any other positive value throws
                ' and ends in the "Cell Error" catch.
                If Val(MyCellDataRow("CellRotation")) > 0 Then objPdfCell.Rotation = MyCellDataRow("CellRotation")
            End If
        Catch ex As Exception
            ' The error text is added to whatever objPdfCell already holds. If the failure came
            ' before the final formatting, the cell keeps default layout.
            WriteErrorLogFile("StdardTableCell" & vbNewLine & ex.Message)
            objPhrase = New Phrase("Cell Error", GetPdfFonts("Arial, 10, 0", "Black"))
            objParagraph = New Paragraph
            With objParagraph
                .Add(objPhrase)
                objParagraph = ParagraphAlignment(objParagraph, MyCellDataRow("CellAlignment"))
            End With
            objPdfCell.AddElement(objParagraph)
        End Try
        Return objPdfCell
    End Function

End Class
