' Builds the tag mapping table for one report. Each control in the report's non-header rows
' becomes one or more rows in MyTagDataTable, with its unit, product, tag path, display settings
' and the text, font and colour formula parts taken from its condition strings. The method reads
' several form-level tables that must be loaded before it is called: MyTagConfigurationDataTable,
' MyReportControlTag, MyReportTableHeaderDataTable and the dictionary used for data positions. It
' also fills form fields such as MyUnitDataTable and MyReportTagDataTable as it goes. Every early
' exit, and any unexpected error, returns Nothing instead of a table.
Imports TalveTor_Class.modReportFunctions
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modStructures

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' strType selects how ControlText is filled: "RT" looks it up in the report table headers,
    ''' "SS" uses GetControlType, and any other value leaves it empty. The returned table is also
    ''' kept in the MyTagDataTable field.
    ''' </summary>
    Private Function Download_Tag_Maping_List(ByVal strType As String) As DataTable
        Try


            ' The text, font and colour condition arrays hold one "|" segment for each output row;
            ' strData, strFontDetail and strScale hold the "^" parts of the current segment.
            Dim strData(), strBindTextColumn(), strBindFontColumn(), strScale(), strFontDetail(), strColorDetail() As String
            Dim intRowCount As Integer = 0
            Dim intLoopCount As Integer = 1
            Dim intcount As Integer = 0
            Dim strColumnDataPosition As String = ""
            ' With no tag configuration there is nothing to map, so the function shows a message
            ' and returns Nothing before any table is built.
            If MyTagConfigurationDataTable Is Nothing OrElse MyTagConfigurationDataTable.Rows.Count = 0 Then
                MsgBox("TAGS ARE Not CONFIGURED YET", MsgBoxStyle.Information)
                If Not MyTagConfigurationDataTable Is Nothing Then MyTagConfigurationDataTable.Dispose()
                Exit Function
            Else
                ' The column names and types here are the contract for whoever reads the returned
                ' table; values assigned below are converted to these types, so a non-numeric id
                ' would throw.
                MyTagDataTable = New DataTable
                MyTagDataTable.Columns.Add("ControlId", GetType(Long))
                MyTagDataTable.Columns.Add("ControlTagId", GetType(Long))
                MyTagDataTable.Columns.Add("UnitId", GetType(Long))
                MyTagDataTable.Columns.Add("UnitName", GetType(String))
                MyTagDataTable.Columns.Add("ProductId", GetType(Long))
                MyTagDataTable.Columns.Add("ProductName", GetType(String))
                MyTagDataTable.Columns.Add("ControlText", GetType(String))
                MyTagDataTable.Columns.Add("TagPath", GetType(String))
                MyTagDataTable.Columns.Add("TagType", GetType(String))
                MyTagDataTable.Columns.Add("ControlVisibility", GetType(Short))
                MyTagDataTable.Columns.Add("TagResolution", GetType(Short))
                MyTagDataTable.Columns.Add("ControlFonts", GetType(String))
                MyTagDataTable.Columns.Add("ControlColor", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForText_TagPath", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForText_Operator", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForText_Value", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForText_FormulaResult", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForFont_TagPath", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForFont_Operator", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForFont_Value", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForFont_FormulaResult", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForColor_TagPath", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForColor_Operator", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForColor_Value", GetType(String))
                MyTagDataTable.Columns.Add("FormulaForColor_FormulaResult", GetType(String))
                MyTagDataTable.Columns.Add("TagText", GetType(String))
                MyTagDataTable.Columns.Add("ControlDataPosition", GetType(String))
            End If

            ' Reads the report's UnitId and ProductId as strings. UnitId is either "All" or a list
            ' that is placed directly into an In (...) filter below.
            strQuery = "Select UnitId,ProductId from Reports Where ReportId=" & strSource_Report_Id
            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Both are reset first, so a report with no row leaves them empty rather than holding
            ' a previous report's values.
            strUnitIds = String.Empty
            strProductIds = String.Empty
            If Not MyTempDataTable Is Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                strUnitIds = MyTempDataTable.Rows(0).Item("UnitId").ToString
                strProductIds = MyTempDataTable.Rows(0).Item("ProductId").ToString
            End If

            strQuery = mobProjectRelatedFunction.PopulateUnitQuery()
            MyUnitDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If MyUnitDataTable Is Nothing OrElse MyUnitDataTable.Rows.Count = 0 Then
                MsgBox("UNIT Not CONFIGURED", MsgBoxStyle.Information)
                If Not MyTagConfigurationDataTable Is Nothing Then MyTagConfigurationDataTable.Dispose()
                If Not MyTagDataTable Is Nothing Then MyTagDataTable.Dispose()
                If Not MyUnitDataTable Is Nothing Then MyUnitDataTable.Dispose()
                Exit Function
            Else
                ' With "All" every configured unit is kept; otherwise only the units listed on the
                ' report stay in MyUnitDataTable.
                If strUnitIds <> "All" Then
                    If Not MyUnitDataTable Is Nothing Then
                        If MyUnitDataTable.Rows.Count > 0 Then
                            Try
                                ' CopyToDataTable throws when no unit matches the list. That case
                                ' is handled by the Catch below, which shows the error and returns
                                ' Nothing.
                                MyUnitDataTable = MyUnitDataTable.Select("UnitId In (" & strUnitIds & ")").CopyToDataTable
                            Catch ex As Exception
                                MsgBox("Error FILTERING UNIT" & vbCrLf & ex.Message, MsgBoxStyle.Information)
                                WriteErrorLogFileXml("Download_Tag_Maping_List", "Error FILTERING UNIT", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                                Exit Function
                            End Try
                        End If
                    End If

                End If
            End If

            strQuery = String.Empty
            ' Rows of type 'H' are excluded, so only non-header controls are mapped.
            strQuery = strQuery & "RowType<>'H'"

            Try
                ' If no row qualifies, CopyToDataTable throws and the empty Catch swallows it; the
                ' Nothing check below then ends the function.
                MyReportTagDataTable = MyReportControlTag.Select(strQuery, "TableSrNo,RowNo,ColumnNo").CopyToDataTable
            Catch ex As Exception
            End Try

            If MyReportTagDataTable Is Nothing Then
                If Not MyTagConfigurationDataTable Is Nothing Then MyTagConfigurationDataTable.Dispose()
                If Not MyTagDataTable Is Nothing Then MyTagDataTable.Dispose()
                If Not MyUnitDataTable Is Nothing Then MyUnitDataTable.Dispose()
                If Not MyReportTagDataTable Is Nothing Then MyReportTagDataTable.Dispose()
                Exit Function
            End If

            MyReportTagDataTable.DefaultView.Sort = "TableSrNo,RowNo,ColumnNo"
            ' Distinct ControlIds in table, row, column order, so the output rows come out grouped
            ' per control in report layout order.
            MyTempDataTable = MyReportTagDataTable.DefaultView.ToTable(True, "ControlId")

            For intCount1 As Integer = 0 To MyTempDataTable.Rows.Count - 1

                Try
                    strQuery = "ControlId=" & MyTempDataTable.Rows(intCount1).Item("ControlId")
                    ' All tag rows of one control, highest ControlTagId first. Rows(0) of this
                    ' table is later used as the control's representative for table type and
                    ' control type.
                    MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                Catch ex As Exception
                    MyTempDataTable1 = Nothing
                    WriteErrorLogFileXml("Download_Tag_Maping_List", "11", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                End Try

                ' Only controls that yielded rows produce output; a failed Select is logged with
                ' code "11" and sets the table to Nothing.
                If Not MyTempDataTable1 Is Nothing And MyTempDataTable1.Rows.Count > 0 Then

                    For Each dr As DataRow In MyTempDataTable1.Rows
                        ' The per-row arrays are cleared so a row without "^" conditions cannot
                        ' reuse segments split for the previous row.
                        intLoopCount = 1
                        strColorDetail = Nothing
                        strBindTextColumn = Nothing
                        strBindFontColumn = Nothing
                        strScale = Nothing
                        strData = Nothing
                        strFontDetail = Nothing

                        'Checking texxt, Fonnt and Color in reports txt writting in one formate in maiin table and getting formula value and operator
                        If dr("ReplaceTextCondition").ToString.Contains("^") Or dr("ReplaceFontCondition").ToString.Contains("^") Or dr("ReplaceColorCondition").ToString.Contains("^") Then
                            ' When any condition holds "^", each "|" segment is a separate
                            ' formula, and the row count is the longest of the three lists. For
                            ' example, text "a^..|b^.." (2 segments) and font with 3 segments give
                            ' 3 output rows. The text formula for the third row then indexes past
                            ' its array and falls into its Catch, which writes empty formula
                            ' fields.
                            strBindTextColumn = dr("ReplaceTextCondition").ToString.Split("|")
                            intLoopCount = strBindTextColumn.Length
                            If dr("ReplaceFontCondition").ToString <> String.Empty Then
                                If dr("ReplaceFontCondition").ToString.Split("|").Length > intLoopCount Then
                                    intLoopCount = dr("ReplaceFontCondition").ToString.Split("|").Length
                                End If
                            End If
                            If dr("ReplaceColorCondition").ToString <> String.Empty Then
                                If dr("ReplaceColorCondition").ToString.Split("|").Length > intLoopCount Then
                                    intLoopCount = dr("ReplaceColorCondition").ToString.Split("|").Length
                                End If
                            End If
                            ' The colour and font lists are split even when empty, and they are
                            ' only indexed in branches where that condition contains "^".
                            strColorDetail = dr("ReplaceColorCondition").ToString.Split("|")
                            strBindFontColumn = dr("ReplaceFontCondition").ToString.Split("|")
                        Else
                            ' No "^" in any condition gives a single row, and each raw condition
                            ' string is copied unchanged into its TagPath column below.
                            intLoopCount = 1
                        End If

                        'Loop for adding multiple tag for single control
                        For intcount = 0 To intLoopCount - 1
                            ' An empty row is appended, and every assignment below writes to this
                            ' last row.
                            MyTagDataTable.Rows.Add()

                            'set formula for Text value and tagpath
                            If dr("ReplaceTextCondition").ToString.Contains("^") Then
                                Try
                                    ' Empty entries are removed, so parts are counted without
                                    ' blanks: "T1^a^b^c^>^d^5^e^Red" gives TagPath "T1", Operator
                                    ' ">", Value "5" and Result "Red" from indexes 0, 4, 6 and 8.
                                    ' Two adjacent "^" would shift these indexes.
                                    strData = strBindTextColumn(intcount).ToString.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_TagPath") = strData(0).ToString
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_Operator") = strData(4).ToString
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_Value") = strData(6).ToString
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_FormulaResult") = strData(8).ToString
                                Catch ex As Exception
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_TagPath") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_Operator") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_Value") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_FormulaResult") = ""
                                End Try
                            Else
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForText_TagPath") = dr("ReplaceTextCondition").ToString
                            End If

                            'set formula for Font and tagpath
                            If dr("ReplaceFontCondition").ToString.Contains("^") Then
                                Try
                                    ' Same segment layout as the text formula: indexes 0, 4, 6 and
                                    ' 8 give tag path, operator, value and result.
                                    strFontDetail = strBindFontColumn(intcount).ToString.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_TagPath") = strFontDetail(0)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_Operator") = strFontDetail(4)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_Value") = strFontDetail(6)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_FormulaResult") = strFontDetail(8)
                                Catch ex As Exception
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_TagPath") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_Operator") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_Value") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_FormulaResult") = ""
                                End Try
                            Else
                                ' Without "^" the whole font condition, possibly empty, is stored
                                ' as the tag path.
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForFont_TagPath") = dr("ReplaceFontCondition").ToString
                            End If

                            'set formula for Forecolor and tagpath
                            If dr("ReplaceColorCondition").ToString.Contains("^") Then
                                Try
                                    ' Colour segments follow the same nine-part layout; a short or
                                    ' missing segment empties all four colour fields in the Catch.
                                    strScale = strColorDetail(intcount).ToString.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_TagPath") = strScale(0)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_Operator") = strScale(4)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_Value") = strScale(6)
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_FormulaResult") = strScale(8)
                                Catch ex As Exception
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_TagPath") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_Operator") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_Value") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_FormulaResult") = ""
                                End Try

                            Else
                                ' Without "^" the whole colour condition, possibly empty, is
                                ' stored as the tag path.
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("FormulaForColor_TagPath") = dr("ReplaceColorCondition").ToString
                            End If

                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlId") = MyTempDataTable.Rows(intCount1).Item("ControlId")
                            ' Blank UnitId and ProductId become 0; any other text is converted to
                            ' Long by the column type.
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("UnitId") = IIf(dr("UnitId").ToString = "", 0, dr("UnitId").ToString)
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("UnitName") = dr("UnitName").ToString
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ProductId") = IIf(dr("ProductId").ToString = "", 0, dr("ProductId").ToString)
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ProductName") = dr("ProductName").ToString
                            Try
                                ' A missing key, or a dictionary that was never created, falls
                                ' back to Current_Value.
                                strColumnDataPosition = dictionary.Item(dr("ControlDataPosition").ToString)
                            Catch ex As Exception
                                strColumnDataPosition = ControlDataPosition.Current_Value.ToString
                            End Try
                            ' The position string comes from the dictionary lookup, or from
                            ' Current_Value when the lookup fails.
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlDataPosition") = strColumnDataPosition

                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlTagId") = dr("ControlTagId")
                            Try
                                If dr("TagConfigId").ToString <> String.Empty Then
                                    ' TagConfigId is resolved to a TagPath through the tag
                                    ' configuration. If no configuration row matches,
                                    ' CopyToDataTable throws, which is logged as "GETTING TAG
                                    ' PATH" and leaves TagPath empty.
                                    MyTempDataTable2 = MyTagConfigurationDataTable.Select("TagConfigId=" & dr("TagConfigId").ToString).CopyToDataTable
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagPath") = MyTempDataTable2.Rows(0).Item("TagPath").ToString
                                End If
                            Catch ex As Exception
                                WriteErrorLogFileXml("Download_Tag_Maping_List", "GETTING TAG PATH", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagPath") = String.Empty
                            End Try
                            ' A resolved tag path is kept only for ControlType 342, 2, 1, 344 and
                            ' 20. Any other type, including one whose TagConfigId lookup
                            ' succeeded, gets the literal text "TagPath".
                            If Not dr("ControlType").ToString = 342 And Not dr("ControlType").ToString = 2 And Not dr("ControlType").ToString = 1 And Not dr("ControlType").ToString = 344 And Not dr("ControlType").ToString = 20 Then
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagPath") = "TagPath"
                            End If
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagType") = dr("TagType").ToString
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlVisibility") = dr("ControlVisibility").ToString
                            ' A non-numeric ControlFormat gives resolution 0. A numeric value
                            ' outside the Short range fails the column conversion, and the outer
                            ' Catch then ends the whole call with Nothing.
                            If IsNumeric(dr("ControlFormat").ToString) Then
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagResolution") = dr("ControlFormat").ToString
                            Else
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("TagResolution") = 0
                            End If
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlFonts") = dr("ControlFonts").ToString
                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlColor") = dr("ControlColor").ToString
                            If strType = "RT" Then
                                ' The previous lookup table is disposed before MyTempDataTable2 is
                                ' reused for the header lookup.
                                If Not MyTempDataTable2 Is Nothing Then MyTempDataTable2.Dispose()
                                ' Picks the header row that supplies ControlText. DAT uses row 0.
                                ' SUT uses row 0 when the summary display is "B" or "BS", and
                                ' SummaryTableRows otherwise. SPT uses the row above the control;
                                ' for example, RowNo 3 gives row 2. Any other table type keeps
                                ' whatever intDataFilterRowNo already held.
                                If MyTempDataTable1.Rows(0)("TableType") = "DAT" Then
                                    intDataFilterRowNo = 0
                                ElseIf MyTempDataTable1.Rows(0)("TableType") = "SUT" Then
                                    If MyTempDataTable1.Rows(0)("SummarySectionDisplay") = "B" Or MyTempDataTable1.Rows(0)("SummarySectionDisplay") = "BS" Then
                                        intDataFilterRowNo = 0
                                    Else
                                        intDataFilterRowNo = MyTempDataTable1.Rows(0)("SummaryTableRows")
                                    End If
                                ElseIf MyTempDataTable1.Rows(0)("TableType") = "SPT" Then
                                    intDataFilterRowNo = MyTempDataTable1.Rows(0)("RowNo") - 1
                                End If
                                Try
                                    ' The header must match the table, column, chosen row, unit
                                    ' and product. Val turns a blank UnitId or ProductId into 0,
                                    ' matching the 0 stored above. The line break inside the
                                    ' filter string is only whitespace within the expression.
                                    MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & dr("TableId").ToString & " And " & vbCrLf & "                                ColumnNo=" & dr("ColumnNo").ToString & " AND RowNo=" & intDataFilterRowNo & " and UnitId=" & Val(dr("UnitId").ToString) & " and ProductId=" & Val(dr("ProductId").ToString)).CopyToDataTable
                                    ' Takes the first matching header; no match throws and is
                                    ' logged as "66", with ControlText left empty.
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlText") = MyTempDataTable2.Rows(0)("ControlText")
                                Catch ex As Exception
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlText") = ""
                                    WriteErrorLogFileXml("Download_Tag_Maping_List", "66", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                                End Try
                            End If

                            If strType = "SS" Then
                                ' Uses the control type of the control's first tag row, so every
                                ' output row of one control gets the same text.
                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1)("ControlText") = GetControlType(MyTempDataTable1.Rows(0)("ControlType"))
                            End If

                        Next

                    Next

                End If
            Next

            ' Only the reference is cleared; the form fields filled during the build stay set.
            MyTempDataTable1 = Nothing

            ' AcceptChanges marks every built row as Unchanged, so any later change tracking on
            ' the returned table starts from this state.
            If Not MyTagDataTable Is Nothing Then MyTagDataTable.AcceptChanges()
            Return MyTagDataTable

        Catch ex As Exception
            ' Any error not caught in an inner block is logged and the function returns Nothing,
            ' dropping the rows built so far.
            WriteErrorLogFileXml("Download_Tag_Maping_List", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
            MyTempDataTable1 = Nothing
            Exit Function
        End Try
    End Function
End Class
