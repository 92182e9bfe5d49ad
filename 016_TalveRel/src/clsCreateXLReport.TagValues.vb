' Builds the numeric summary text for report cells and resolves tag placeholders against a data
' row. For a summary cell it finds the tag that feeds the cell and the data-table column that
' holds it. It then computes a min, max, average, sum or mean kinetic temperature over that column
' and formats the result. Formula text has each braced tag replaced with that tag's value from the
' row, looked up by GetTagValue. Intermediate results live in shared class fields such as
' MyDataTable_1, MyDataTable_2, strQuery, strTempString and strLabelText, so each call overwrites
' what the previous one left there. Failures are logged through
' modReportFunctions.WriteErrorLogFile and returned as short error labels instead of being thrown.
Imports DalviTor_2_2_Functions.modErrorFunctions
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modXMLFunctions
Imports ClosedXML.Excel
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Partial Public Class clsCreateXLReport

    ''' <summary>
    ''' Summary codes 364 to 367 and 371 select min, max, average, sum and MKT. In "P" display
    ''' format only a label is returned, with no data read. Otherwise the source tag is resolved
    ''' first, then the value is computed over TableDataTable and rounded to the tag's
    ''' ControlFormat.
    ''' </summary>
    Private Function GetMinMaxAvgSumMKTValue(MyCellDataRow As DataRow, MyControlDataRow As DataRow, TableDataTable As DataTable, SummaryType As Integer) As String
        ' "DNA" survives in both modes when SummaryType is none of the five known codes.
        Dim strSummaryValue As String = "DNA"

        If ReportDisplayFormat = "P" Then
            If SummaryType = 364 Then
                strSummaryValue = "Min Value"
            ElseIf SummaryType = 365 Then
                strSummaryValue = "Max Value"
            ElseIf SummaryType = 366 Then
                strSummaryValue = "Avg Value"
            ElseIf SummaryType = 367 Then
                strSummaryValue = "Sum Value"
            ElseIf SummaryType = 371 Then
                strSummaryValue = "MKT Value"
            End If
        Else
            ' In the "DS" section the passed cell is not itself tied to a tag. The tag comes from
            ' the summary-row cell in the same column of the same table.
            If strReportSection = "DS" Then
                Try
                    ' CopyToDataTable throws when Select matches no rows, so a missing cell, table
                    ' or control ends up in a catch and returns its error label.
                    MyDataTable_1 = clsReports_Tables_Cells.Select("CellId=" & MyCellDataRow("CellId")).CopyToDataTable()
                Catch exCell As Exception
                    modReportFunctions.WriteErrorLogFile("SC Error" & vbCrLf & exCell.Message)
                    strSummaryValue = "SC Error"
                    Return strSummaryValue
                End Try

                intColNo = CInt(MyDataTable_1.Rows(0)("ColumnNo").ToString())

                Try
                    MyDataTable_2 = clsReports_Tables.Select("TableId=" & MyCellDataRow("TableId")).CopyToDataTable()
                Catch exTable As Exception
                    modReportFunctions.WriteErrorLogFile("SC Error" & vbCrLf & exTable.Message)
                    strSummaryValue = "SC Error"
                    Return strSummaryValue
                End Try

                ' Tables that show their summary in section "B" or "BS" use row 1. Otherwise the
                ' last row is used, e.g. TableRows 10 gives row 9.
                If MyDataTable_2.Rows(0)("SummarySectionDisplay") = "B" Or MyDataTable_2.Rows(0)("SummarySectionDisplay") = "BS" Then
                    intRowNo = 1
                Else
                    intRowNo = CInt(MyDataTable_2.Rows(0)("TableRows") - 1)
                End If

                Try
                    ' Reuses MyDataTable_2 to hold the cell at that column and summary row.
                    MyDataTable_2 = clsReports_Tables_Cells.Select("ColumnNo=" & MyDataTable_1.Rows(0)("ColumnNo") & " And RowNo=" & intRowNo & " And TableId=" & MyDataTable_1.Rows(0)("TableId")).CopyToDataTable()
                Catch exTableCell As Exception
                    modReportFunctions.WriteErrorLogFile("SC TC Error" & vbCrLf & exTableCell.Message)
                    strSummaryValue = "SC TC Error"
                    Return strSummaryValue
                End Try

                Try
                    MyDataTable_1 = clsReports_Tables_Cells_Controls.Select("CellId=" & MyDataTable_2.Rows(0)("CellId")).CopyToDataTable()
                Catch exControl As Exception
                    modReportFunctions.WriteErrorLogFile("SC TCC Error" & vbCrLf & exControl.Message)
                    strSummaryValue = "SC TCC Error"
                    Return strSummaryValue
                End Try

                Try
                    ' Unit filter: with no UnitId only unassigned tags (null or 0) match. With a
                    ' Sub_UnitId or UnitId, tags for that unit or unassigned ones match, and
                    ' Sub_UnitId takes precedence.
                    strQuery = "ControlId=" & MyDataTable_1.Rows(0)("ControlId")
                    If ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty Then
                        strQuery += " And (UnitId Is NULL Or UnitId=0)"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" <> String.Empty Then
                        strQuery = strQuery & " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") <> String.Empty Then
                        strQuery = strQuery & " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId") & "' Or (UnitId IS NULL or UnitId=0)) "
                    End If
                    If ReportFormDataTable.Rows(0)("ProductId") & "" <> String.Empty Then
                        strQuery = strQuery & " AND ProductId='" & ReportFormDataTable.Rows(0)("ProductId") & "'"
                    End If
                    ' Sorting descending makes Rows(0) the tag with the highest ControlTagId, and
                    ' then the highest TagConfigId, which is the one used from here on.
                    MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " ControlTagId Desc,TagConfigId DESC").CopyToDataTable()
                Catch exTag As Exception
                    modReportFunctions.WriteErrorLogFile("SC TC Error" & vbCrLf & exTag.Message)
                    strSummaryValue = "SC TC Error"
                    Return strSummaryValue
                End Try
            Else
                ' Outside "DS" the control row already names its tag directly.
                strQuery = "ControlTagId=" & MyControlDataRow("ControlTagId")
                MyDataTable_2 = clsReports_Tables_Cells_Controls_Tags.Select(strQuery, " ControlTagId Desc,TagConfigId DESC").CopyToDataTable()
            End If

            strColName = GetDataTableColumnName(MyDataTable_2.Rows(0), TableDataTable, "S", "")

            If strColName <> String.Empty Then
                Try
                    ' Drops rows whose value in the tag column is null before aggregating. A bad
                    ' column name throws here and is logged below as a summary error.
                    TableDataTable = TableDataTable.Select(strColName & " IS NOT NULL").CopyToDataTable()
                Catch exNull As Exception
                    strTempString = exNull.Message.ToString()
                End Try
            End If

            If strTempString <> String.Empty Then
                modReportFunctions.WriteErrorLogFile("Removing Null Value" & vbCrLf & strTempString)
                strSummaryValue = "Summary Error"
            Else
                ' Tries up to six column-name forms in turn: TagId, TagConfigId and TagPath, each
                ' bracketed and plain. A form the table lacks leaves strColName as it was. The
                ' first attempt whose aggregate succeeds ends the loop.
                For LoopIndex6 = 1 To 6
                    Try
                        strTempString = String.Empty
                        If LoopIndex6 = 1 AndAlso TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0)("TagId").ToString() & "]") Then strColName = "[" & MyDataTable_2.Rows(0)("TagId").ToString() & "]"
                        If LoopIndex6 = 2 AndAlso TableDataTable.Columns.Contains(MyDataTable_2.Rows(0)("TagId").ToString()) Then strColName = MyDataTable_2.Rows(0)("TagId").ToString()
                        If LoopIndex6 = 3 AndAlso TableDataTable.Columns.Contains(MyDataTable_2.Rows(0)("TagConfigId").ToString()) Then strColName = MyDataTable_2.Rows(0)("TagConfigId").ToString()
                        If LoopIndex6 = 4 AndAlso TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0)("TagConfigId").ToString() & "]") Then strColName = "[" & MyDataTable_2.Rows(0)("TagConfigId").ToString() & "]"
                        If LoopIndex6 = 5 AndAlso TableDataTable.Columns.Contains(MyDataTable_2.Rows(0)("TagPath").ToString()) Then strColName = MyDataTable_2.Rows(0)("TagPath").ToString()
                        If LoopIndex6 = 6 AndAlso TableDataTable.Columns.Contains("[" & MyDataTable_2.Rows(0)("TagPath").ToString() & "]") Then strColName = "[" & MyDataTable_2.Rows(0)("TagPath").ToString() & "]"

                        ' strTempString1 is set before each computation so that, if it throws, the
                        ' matching error label is known.
                        If SummaryType = 364 Then
                            strTempString1 = "Min Error"
                            strSummaryValue = TableDataTable.AsEnumerable().Min(Function(x) Convert.ToDouble(x(strColName).ToString().Trim())).ToString()
                        ElseIf SummaryType = 365 Then
                            strTempString1 = "Max Error"
                            strSummaryValue = TableDataTable.AsEnumerable().Max(Function(x) Convert.ToDouble(x(strColName).ToString().Trim())).ToString()
                        ElseIf SummaryType = 366 Then
                            strTempString1 = "Avg Error"
                            strSummaryValue = TableDataTable.AsEnumerable().Average(Function(x) Convert.ToDouble(x(strColName).ToString().Trim())).ToString()
                        ElseIf SummaryType = 367 Then
                            strTempString1 = "Sum Error"
                            strSummaryValue = TableDataTable.AsEnumerable().Sum(Function(x) Convert.ToDouble(x(strColName).ToString().Trim())).ToString()
                        ElseIf SummaryType = 371 Then
                            strTempString1 = "MKT Error"
                            ' Mean kinetic temperature: each reading in °C is moved to kelvin
                            ' (+273.15), and exp(-10000/T) is summed here. The steps below take the
                            ' mean of that sum and invert it. Example: if every reading is 25, T
                            ' is 298.15, the mean is exp(-33.54), -ln gives 33.54, 10000/33.54 is
                            ' 298.15, and the result is 25 again.
                            strSummaryValue = TableDataTable.AsEnumerable().Sum(Function(x) Math.Exp(-10000 / (Convert.ToDouble(x(strColName).ToString().Trim()) + 273.15))).ToString()
                            ' An empty table sums to 0, and so does any sum that underflows. In
                            ' that case the MKT is reported as 0 instead of taking the log of
                            ' zero.
                            If CDbl(strSummaryValue) > 0 Then
                                Try
                                    ' Divides by the row count after null rows were removed,
                                    ' giving the mean of the exponential terms.
                                    dblTempValue = -Math.Log(CDbl(strSummaryValue) / TableDataTable.Rows.Count)
                                    dblTempValue = 10000 / dblTempValue
                                    dblTempValue -= 273.15
                                    strSummaryValue = dblTempValue.ToString()
                                Catch exMKT As Exception
                                    strSummaryValue = CStr(0)
                                    modReportFunctions.WriteErrorLogFile("CACLULATING MKT VALUE" & vbCrLf & exMKT.Message)
                                End Try
                            Else
                                strSummaryValue = CStr(0)
                            End If
                        End If
                    Catch exSummary As Exception
                        strTempString = exSummary.Message
                        Continue For
                    End Try
                    ' Reached only when the computation did not throw, so later name forms are
                    ' skipped.
                    Exit For
                Next

                ' When all six attempts failed, the returned text is the error label, e.g. "Avg
                ' Error".
                If strTempString <> String.Empty Then
                    modReportFunctions.WriteErrorLogFile(strTempString1 & vbCrLf & strTempString)
                    strSummaryValue = strTempString1
                Else
                    If IsNumeric(strSummaryValue) Then
                        ' ControlFormat is the number of decimals. For example "1234.5678" with
                        ' ControlFormat 2 rounds to 1234.57. FormatNumber then gives "1234.57",
                        ' and TriState.False keeps out digit-group separators. With 0 decimals
                        ' Math.Round is skipped and FormatNumber alone rounds.
                        If MyDataTable_2.Rows(0)("ControlFormat") > 0 Then strSummaryValue = CStr(Math.Round(CDbl(strSummaryValue), CInt(MyDataTable_2.Rows(0)("ControlFormat"))))
                        strSummaryValue = FormatNumber(strSummaryValue, CInt(MyDataTable_2.Rows(0)("ControlFormat")), TriState.UseDefault, TriState.UseDefault, TriState.False)
                    End If
                End If
            End If
        End If

        Return strSummaryValue
    End Function

    ''' <summary>
    ''' Replaces each braced tag in the formula with that tag's value from the row. For example,
    ''' "{101}*2" with column [101] holding 5 becomes "5*2". Any exception gives an empty string.
    ''' </summary>
    Private Function GetFormulaTagValue(TableDataTableRow As DataRow, strFormula As String) As String
        Dim strReturnValue As String = String.Empty
        Try
            ' The lazy .*? stops at the first closing brace, so "{a}+{b}" yields two matches
            ' rather than one spanning both.
            regex = New Regex("\{.*?\}")
            matches = regex.Matches(strFormula)
            ' With no placeholders Count is 0 and ReDim to -1 creates empty arrays, so the loop is
            ' skipped and the formula comes back unchanged.
            ReDim strTagArray(matches.Count - 1)
            ReDim strTagValueArray(matches.Count - 1)
            For LoopIndex5 = 0 To matches.Count - 1
                strTagArray(LoopIndex5) = matches(LoopIndex5).Value
                strTagValueArray(LoopIndex5) = GetTagValue(TableDataTableRow, strTagArray(LoopIndex5).Replace("{", String.Empty).Replace("}", String.Empty))
                ' String.Replace swaps every occurrence of the placeholder, so a tag repeated in
                ' the formula is replaced on its first match. Its later matches then find nothing
                ' left to replace.
                strFormula = strFormula.Replace(strTagArray(LoopIndex5), strTagValueArray(LoopIndex5))
            Next
            strReturnValue = strFormula
        Catch ex As Exception
        End Try
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Despite its name, intTagId is a column name or the keyword BATCHDURATION. The value is read
    ''' from the row, trying the bracketed column name first.
    ''' </summary>
    Private Function GetTagValue(TableDataTableRow As DataRow, intTagId As String) As String
        Dim strReturnValue As String = String.Empty
        Try
            Try
                ' BATCHDURATION is matched case-insensitively after trimming. It reads from the
                ' report form, not from the passed row.
                If intTagId.ToString().Trim().ToUpper() = "BATCHDURATION" Then
                    strLabelText = ReportFormDataTable.Rows(0)("BatchDuration").ToString()
                Else
                    ' CStr throws on a null value or a missing column, and either case falls
                    ' through to the plain column name.
                    strLabelText = CStr(TableDataTableRow("[" & intTagId & "]"))
                End If
            Catch exBracket As Exception
                Try
                    strLabelText = TableDataTableRow(intTagId) & ""
                Catch exPlain As Exception
                    modReportFunctions.WriteErrorLogFile("Tag Error:- " & exPlain.Message)
                    ' When neither name form works, a single space is returned rather than an
                    ' empty string.
                    strLabelText = " "
                End Try
            End Try
            strReturnValue = strLabelText
        Catch ex As Exception
        End Try
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Returns True when the text parses as a font description. The parsed font is disposed at once
    ''' because only the validity check is needed.
    ''' </summary>
    Public Function CheckFonts(strFontDetails As String) As Boolean
        Dim blnResult As Boolean
        Dim objFontConverter As New Drawing.FontConverter()
        Dim objFont As Drawing.Font = Nothing
        Try
            objFont = TryCast(objFontConverter.ConvertFromString(strFontDetails), Drawing.Font)
            If objFont IsNot Nothing Then objFont.Dispose()
            blnResult = True
        Catch ex As Exception
            blnResult = False
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Validates an HTML-style color string. As a side effect, the shared FontColor field holds the
    ''' parsed color after a True result.
    ''' </summary>
    Public Function CheckColor(strFontColor As String) As Boolean
        ' Cleared first so a failed parse does not leave an earlier color in FontColor.
        FontColor = Nothing
        Dim blnResult As Boolean
        Try
            FontColor = Drawing.ColorTranslator.FromHtml(strFontColor)
            blnResult = True
        Catch ex As Exception
            blnResult = False
        End Try
        Return blnResult
    End Function

End Class
