' Builds a DataTable of control-to-tag mappings for one report, with one grid row per tag
' condition. It joins the report's control tags with the report's unit and product selection, the
' tag configuration and the table header texts. The single function reads form-level tables it
' does not load itself (MyTagConfigurationDataTable, MyReportControlTag, MyProductDataTable,
' MyReportTableHeaderDataTable and the dictionary field) and writes its working results into
' form-level fields such as MyTagDataTable, MyUnitDataTable and MyReportTagDataTable. Control
' passes from the report's selection to each distinct control of the chosen kind, then per unit
' and product to the best-matching tag rows, falling back to rows stored without unit or product.
' Failed lookups are logged and replaced by blanks or fallbacks, while setup failures return
' Nothing.
Imports TalveTor_Functions

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the filled MyTagDataTable. It returns Nothing when tags or units are not configured,
    ''' when the unit filter fails, when MyReportTagDataTable ends up Nothing, or when an exception
    ''' reaches the outer Catch. strType "RT" selects one set of control types and fills ControlText
    ''' from the table headers; "SS" fills ControlText from GetControlType; any other value uses the
    ''' non-RT control set and leaves ControlText unset.
    ''' </summary>
    Private Function Download_Tag_Maping_List_Bak(strType As String) As DataTable
        Try

            ' intTempLoopCount walks the distinct controls, and intTempCondLoop walks the
            ' condition indexes of one tag row.
            Dim intTempLoopCount As Integer = 0
            ' Starts at 1 so that a tag row without multi-conditions yields exactly one grid row;
            ' it is reset for every tag row.
            Dim intColTempCount As Integer = 1
            Dim intTempCondLoop As Integer = 0
            ' Holds the translated data position for the grid row being filled.
            Dim strTagControlDataPosition As String = ""
            ' The Set and Splitter arrays hold a condition split on pipes; the Get and ActualVal
            ' arrays hold one piece split on carets. All are cleared for each tag row.
            Dim strMultiConditionsSplitter() As String
            Dim strActualVal() As String
            Dim strFontGet() As String
            Dim strFontSet() As String
            Dim strColorGet() As String
            Dim strColorSet() As String

            ' Without configured tags nothing can be mapped, so the user is told and the function
            ' falls out of the If and returns Nothing.
            If MyTagConfigurationDataTable Is Nothing OrElse MyTagConfigurationDataTable.Rows.Count = 0 Then
                MsgBox("TAGS ARE NOT CONFIGURED YET", vbInformation)
                If MyTagConfigurationDataTable IsNot Nothing Then
                    MyTagConfigurationDataTable.Dispose()
                End If

            Else

                'FOR DISPLAYING IN DATA GRID-VIEW
                MyTagDataTable = New DataTable
                ' The grid schema uses Int64 ids and Int16 visibility and resolution, so values
                ' copied in later must convert to these types.
                MyTagDataTable.Columns.Add("ControlId", Type.GetType("System.Int64"))
                MyTagDataTable.Columns.Add("ControlTagId", Type.GetType("System.Int64"))


                MyTagDataTable.Columns.Add("UnitId", Type.GetType("System.Int64"))
                MyTagDataTable.Columns.Add("UnitName", Type.GetType("System.String"))

                MyTagDataTable.Columns.Add("ProductId", Type.GetType("System.Int64"))
                MyTagDataTable.Columns.Add("ProductName", Type.GetType("System.String"))

                MyTagDataTable.Columns.Add("ControlText", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("TagPath", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("TagType", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("ControlVisibility", Type.GetType("System.Int16"))
                MyTagDataTable.Columns.Add("TagResolution", Type.GetType("System.Int16"))
                MyTagDataTable.Columns.Add("ControlFonts", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("ControlColor", Type.GetType("System.String"))


                'NEWLY ADDED
                MyTagDataTable.Columns.Add("FormulaForText_TagPath", Type.GetType("System.String"))
                ' Each formula group (text, font, color) gets four columns. They are filled from
                ' the 1st, 5th, 7th and 9th caret tokens of one condition piece, or only the
                ' TagPath column is filled when the condition has no caret.
                MyTagDataTable.Columns.Add("FormulaForText_Operator", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForText_Value", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForText_FormulaResult", Type.GetType("System.String"))

                MyTagDataTable.Columns.Add("FormulaForFont_TagPath", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForFont_Operator", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForFont_Value", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForFont_FormulaResult", Type.GetType("System.String"))

                MyTagDataTable.Columns.Add("FormulaForColor_TagPath", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForColor_Operator", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForColor_Value", Type.GetType("System.String"))
                MyTagDataTable.Columns.Add("FormulaForColor_FormulaResult", Type.GetType("System.String"))

                ' TagText is always set to an empty string by this function; ControlDataPosition
                ' receives the translated position name.
                MyTagDataTable.Columns.Add("TagText", Type.GetType("System.String"))

                MyTagDataTable.Columns.Add("ControlDataPosition", Type.GetType("System.String"))


                ' The report row gives the unit and product selection, each either "All" or a
                ' comma list of ids that is spliced into later filters, e.g. "3,7" becomes "UnitId
                ' in (3,7)". Only the first row is read; an empty result makes Rows(0) throw into
                ' the outer Catch.
                strQuery = "Select UnitId,ProductId from Reports Where ReportId=" & Me.strSource_Report_Id
                MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

                ' Reset so that a Nothing result leaves empty strings; an empty strUnitIds is not
                ' "All", so the unit filter below is still applied with it.
                strUnitIds = String.Empty
                strProductIds = String.Empty


                If Not MyTempDataTable Is Nothing Then
                    strUnitIds = MyTempDataTable.Rows(0)("UnitId")
                    strProductIds = MyTempDataTable.Rows(0)("ProductId")
                End If


                ' The unit list comes from whatever query text PopulateUnitQuery builds.
                strQuery = mobProjectRelatedFunction.PopulateUnitQuery()
                MyUnitDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)


                ' Units are required for the unit and product breakdown, so missing units abort
                ' with Nothing after the working tables are disposed.
                If MyUnitDataTable Is Nothing OrElse MyUnitDataTable.Rows.Count = 0 Then
                    MsgBox("UNIT Not CONFIGURED", vbInformation)
                    If MyTagConfigurationDataTable IsNot Nothing Then
                        MyTagConfigurationDataTable.Dispose()
                    End If
                    If MyTagDataTable IsNot Nothing Then
                        MyTagDataTable.Dispose()
                    End If
                    If MyUnitDataTable IsNot Nothing Then
                        MyUnitDataTable.Dispose()
                    End If
                    Exit Function
                End If

                ' For a specific selection, the unit table is narrowed to the listed ids.
                ' CopyToDataTable throws when no row matches, so a list naming no existing unit
                ' also ends in the message and Nothing. Past this point MyUnitDataTable holds at
                ' least one row.
                If strUnitIds <> "All" Then
                    If MyUnitDataTable IsNot Nothing Then
                        If MyUnitDataTable.Rows.Count > 0 Then
                            Try
                                MyUnitDataTable = MyUnitDataTable.Select("UnitId in (" & strUnitIds & ")").CopyToDataTable
                            Catch ex As Exception
                                MsgBox("ERROR FILTERING UNIT" + vbNewLine + ex.Message, vbInformation)
                                ' The filter error is shown and logged, then the function returns
                                ' Nothing.
                                WriteErrorLogFileXml("Download_Tag_Maping_List", "ERROR FILTERING UNIT", ex.Message, "", "", TranslateDateTime(Now), "")
                                Exit Function
                            End Try
                        End If
                    End If
                End If

                ' The control filter is appended with &=, so strQuery is cleared first.
                ' ControlType is compared as quoted text, and the embedded vbNewLine is only
                ' whitespace to the DataTable expression parser.
                strQuery = ""
                ' "RT" picks one fixed set of five ControlType values, and every other strType
                ' picks the other set of five.
                If strType = "RT" Then
                    strQuery &= " (ControlType='" & 342 & "' Or " & _
                                "ControlType='" & 1 & "' Or " & _
                                "ControlType='" & 2 & "'" & vbNewLine & _
                                        "Or ControlType='" & 20 & "' or " & _
                            "ControlType='" & 344 & "')"
                Else
                    strQuery &= " (ControlType='" & 366 & "' Or " & _
                        "ControlType='" & 365 & "' Or " & _
                        "ControlType='" & 364 & "'" & vbNewLine & _
                                "Or ControlType='" & 367 & "' Or " & _
                        "ControlType='" & 371 & "')"
                End If

                Try
                    ' Rows come back ordered by table, row and column. When nothing matches,
                    ' CopyToDataTable throws and the empty Catch swallows it, so
                    ' MyReportTagDataTable keeps whatever it held before; only a Nothing value
                    ' counts as "no tags" below.
                    MyReportTagDataTable = MyReportControlTag.Select(strQuery, "TableSrNo,RowNo,ColumnNo").CopyToDataTable
                Catch ex As Exception
                End Try


                ' With no control tags the function disposes its working tables and returns
                ' Nothing.
                If MyReportTagDataTable Is Nothing Then
                    If MyTagConfigurationDataTable IsNot Nothing Then
                        MyTagConfigurationDataTable.Dispose()
                    End If
                    If MyTagDataTable IsNot Nothing Then
                        MyTagDataTable.Dispose()
                    End If
                    If MyUnitDataTable IsNot Nothing Then
                        MyUnitDataTable.Dispose()
                    End If
                    If MyReportTagDataTable IsNot Nothing Then
                        MyReportTagDataTable.Dispose()
                    End If
                    Exit Function
                End If

                ' The view sort repeats the Select order, so the distinct list built next follows
                ' table, row and column order.
                MyReportTagDataTable.DefaultView.Sort = "TableSrNo,RowNo,ColumnNo"

                ' ToTable(True, "ControlId") keeps each ControlId once at its first position;
                ' sorted rows C4, C9, C4 give the list C4, C9.
                MyTempDataTable = MyReportTagDataTable.DefaultView.ToTable(True, "ControlId")

                ' One pass per distinct control, and all grid rows for a control are added before
                ' the next control starts.
                For intTempLoopCount = 0 To MyTempDataTable.Rows.Count - 1

                    ' With units, each control is listed once per unit and, inside that, once per
                    ' matching product.
                    If MyUnitDataTable IsNot Nothing And MyUnitDataTable.Rows.Count > 0 Then

                        ' Iterates the unit table as narrowed by the report's selection.
                        For intRowNum = 0 To MyUnitDataTable.Rows.Count - 1


                            Try
                                ' MyProductDataTable is not loaded here; when it is empty, the
                                ' product loop below still runs once at index 0.
                                If MyProductDataTable Is Nothing OrElse MyProductDataTable.Rows.Count = 0 Then
                                    intProductLoopCount = 0
                                Else
                                    ' Products carry a comma list in UnitIds, and wrapping both
                                    ' sides in commas makes LIKE match whole ids only. For
                                    ' example, with UnitIds "2,14", unit 14 matches ",2,14,"
                                    ' through '%,14,%' but unit 4 does not. A specific product
                                    ' selection narrows the result further by ProductId.
                                    strQuery1 = "(',' +  UnitIds + ',') like '%," & MyUnitDataTable.Rows(intRowNum).Item("UnitId") & ",%'"
                                    If strProductIds <> String.Empty AndAlso strProductIds <> "All" Then
                                        strQuery1 &= " AND ProductId IN (" & strProductIds & ")"
                                    End If


                                    ' No matching product makes CopyToDataTable throw, and the
                                    ' Catch falls back to one pass without products and logs the
                                    ' error.
                                    MyFilteredProductDataTable = MyProductDataTable.Select(strQuery1).CopyToDataTable
                                    ' intProductLoopCount is the last row index, not the count: 3
                                    ' matching products give 2 and a loop over 0..2.
                                    intProductLoopCount = MyFilteredProductDataTable.Rows.Count - 1
                                End If
                            Catch ex As Exception
                                intProductLoopCount = 0
                                MyFilteredProductDataTable = Nothing
                                WriteErrorLogFileXml("Download_Tag_Maping_List", "GETTING PRODUCT DATA BASED ON UNIT", ex.Message, "", "", TranslateDateTime(Now), "")
                            End Try

                            ' The loop runs at least once, because intProductLoopCount is never
                            ' below 0 at this point.
                            For intProductRow = 0 To intProductLoopCount

                                ' Cleared on each pass so that a failed lookup cannot reuse the
                                ' tag rows found for the previous unit or product.
                                MyTempDataTable1 = Nothing

                                ' The exact match comes first: tag rows for this control, unit and
                                ' product, newest ControlTagId first. When that finds nothing or
                                ' fails, the rows saved without a unit are tried next.
                                If Not MyFilteredProductDataTable Is Nothing AndAlso MyFilteredProductDataTable.Rows.Count > 0 Then
                                    Try
                                        strQuery = "ControlId=" & MyTempDataTable.Rows(intTempLoopCount).Item("ControlId") & " AND (UnitId=" & _
                                                    MyUnitDataTable.Rows(intRowNum).Item("UnitId") & ")" & _
                                                    " " & " AND (ProductId=" & _
                                                    MyFilteredProductDataTable.Rows(intProductRow).Item("ProductId") & ")"
                                        MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                                    Catch ex As Exception
                                        ' This fallback accepts a null or 0 UnitId but needs
                                        ' ProductId exactly 0. If it also finds nothing,
                                        ' MyTempDataTable1 stays Nothing and this unit-product
                                        ' pass adds no grid rows.
                                        strQuery = "ControlId=" & MyTempDataTable.Rows(intTempLoopCount).Item("ControlId") & " AND (UnitId IS NULL or UnitId = 0) AND (ProductId = 0) and (TagConfigId <>'' or TagConfigId is not null)"
                                        WriteErrorLogFileXml("Download_Tag_Maping_List", "1", ex.Message, "", "", TranslateDateTime(Now), "")
                                        Try
                                            MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                                        Catch exx As Exception
                                            MyTempDataTable1 = Nothing
                                            WriteErrorLogFileXml("Download_Tag_Maping_List", "2", ex.Message, "", "", TranslateDateTime(Now), "")
                                        End Try
                                    End Try

                                Else
                                    'PRODUCT NOT CONFIGURED
                                    Try
                                        ' Without products the match is by control and unit only.
                                        strQuery = "ControlId=" & MyTempDataTable.Rows(intTempLoopCount).Item("ControlId") & " AND (UnitId=" & _
                                                  MyUnitDataTable.Rows(intRowNum).Item("UnitId") & ")"

                                        MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                                    Catch ex As Exception
                                        ' The no-product fallback takes rows stored without a unit
                                        ' and does not test ProductId at all.
                                        strQuery = "ControlId=" & MyTempDataTable.Rows(intTempLoopCount).Item("ControlId") & " AND (UnitId IS NULL or UnitId = 0) and (TagConfigId <>'' or TagConfigId is not null) "
                                        Try
                                            MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                                        Catch exx As Exception
                                            WriteErrorLogFileXml("Download_Tag_Maping_List", "3", ex.Message, "", "", TranslateDateTime(Now), "")
                                            MyTempDataTable1 = Nothing
                                        End Try
                                    End Try
                                End If

                                If Not MyTempDataTable1 Is Nothing Then
                                    ' Each matching tag row becomes one or more grid rows. Only
                                    ' ControlTagId and the three condition columns are read from
                                    ' dr; the other tag fields come from MyTempDataTable1's first
                                    ' row, which has the highest ControlTagId under the Desc sort.
                                    For Each dr As DataRow In MyTempDataTable1.Rows

                                        intColTempCount = 1

                                        ' Reset for each tag row so that this row cannot index
                                        ' arrays left over from the previous one.
                                        strMultiConditionsSplitter = Nothing
                                        strActualVal = Nothing
                                        strFontGet = Nothing
                                        strFontSet = Nothing
                                        strColorGet = Nothing
                                        strColorSet = Nothing

                                        ' A caret in any of the three conditions switches on
                                        ' multi-condition mode, where the grid row count is the
                                        ' longest pipe-split list among them. For example, a text
                                        ' condition "a^..|b^.." (2 parts) with a 3-part font
                                        ' condition and an empty color condition gives 3 rows. An
                                        ' empty text condition still splits to length 1, so at
                                        ' least one row is added.
                                        If dr.Item("ReplaceTextCondition").ToString.Contains("^") Or dr.Item("ReplaceFontCondition").ToString.Contains("^") Or dr.Item("ReplaceColorCondition").ToString.Contains("^") Then

                                            strMultiConditionsSplitter = dr.Item("ReplaceTextCondition").ToString.Split("|")
                                            intColTempCount = strMultiConditionsSplitter.Length

                                            If dr.Item("ReplaceFontCondition").ToString() <> String.Empty Then
                                                If dr.Item("ReplaceFontCondition").ToString.Split("|").Length > intColTempCount Then
                                                    intColTempCount = dr.Item("ReplaceFontCondition").ToString.Split("|").Length
                                                End If
                                            End If


                                            If dr.Item("ReplaceColorCondition").ToString() <> String.Empty Then
                                                If dr.Item("ReplaceColorCondition").ToString.Split("|").Length > intColTempCount Then
                                                    intColTempCount = dr.Item("ReplaceColorCondition").ToString.Split("|").Length
                                                End If
                                            End If

                                            ' Both lists are split even when empty or caret-free,
                                            ' but each is indexed only when its own condition
                                            ' contains a caret.
                                            strColorSet = dr.Item("ReplaceColorCondition").ToString.Split("|")
                                            strFontSet = dr.Item("ReplaceFontCondition").ToString.Split("|")
                                        Else
                                            ' Plain conditions give exactly one grid row per tag
                                            ' row.
                                            intColTempCount = 1
                                        End If

                                        For intTempCondLoop = 0 To intColTempCount - 1

                                            ' The new row is always the last one, so every
                                            ' assignment below targets Rows(Rows.Count - 1).
                                            MyTagDataTable.Rows.Add()

                                            ' The piece for this index is split on carets with
                                            ' empty entries dropped, and the 1st, 5th, 7th and 9th
                                            ' remaining tokens become tag path, operator, value
                                            ' and result. A piece with fewer than nine tokens, or
                                            ' an index beyond this list's length, throws, and the
                                            ' Catch blanks all four columns. For example, with 2
                                            ' text parts and 3 font parts, the third grid row has
                                            ' empty text formula columns.
                                            If dr.Item("ReplaceTextCondition").ToString.Contains("^") Then
                                                Try
                                                    strActualVal = strMultiConditionsSplitter(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = strActualVal(0)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Operator") = strActualVal(4)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Value") = strActualVal(6)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_FormulaResult") = strActualVal(8)
                                                Catch ex As Exception
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Operator") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Value") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_FormulaResult") = ""
                                                End Try
                                            Else
                                                ' Without a caret, the whole condition text goes
                                                ' into the TagPath column only, repeated on every
                                                ' grid row of this tag row.
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = dr.Item("ReplaceTextCondition").ToString
                                            End If

                                            ' The font condition follows the same split, index and
                                            ' blanking rules as the text condition, using
                                            ' strFontSet from above.
                                            If dr.Item("ReplaceFontCondition").ToString.Contains("^") Then
                                                Try
                                                    strFontGet = strFontSet(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = strFontGet(0)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Operator") = strFontGet(4)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Value") = strFontGet(6)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_FormulaResult") = strFontGet(8)
                                                Catch ex As Exception
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Operator") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Value") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_FormulaResult") = ""
                                                End Try
                                            Else
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = dr.Item("ReplaceFontCondition").ToString
                                            End If


                                            ' The color condition follows the same rules, using
                                            ' strColorSet.
                                            If dr.Item("ReplaceColorCondition").ToString.Contains("^") Then
                                                Try
                                                    strColorGet = strColorSet(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = strColorGet(0)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Operator") = strColorGet(4)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Value") = strColorGet(6)
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_FormulaResult") = strColorGet(8)
                                                Catch ex As Exception
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Operator") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Value") = ""
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_FormulaResult") = ""
                                                End Try
                                            Else
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = dr.Item("ReplaceColorCondition").ToString
                                            End If


                                            ' ControlId comes from the distinct control list,
                                            ' while UnitId comes from the tag row itself, so a
                                            ' fallback row keeps its own null or 0 unit.
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlId") = MyTempDataTable.Rows(intTempLoopCount).Item("ControlId")
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("UnitId") = dr.Item("UnitId")
                                            ' A unit-less fallback tag row (UnitId null or 0) shows no
                                            ' unit name, even though it is listed under this unit.
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("UnitName") = IIf(IsDBNull(dr.Item("UnitId")) OrElse dr.Item("UnitId") = 0, "", MyUnitDataTable.Rows(intRowNum).Item("UnitName"))


                                            ' With products, ProductId comes from the tag row and
                                            ' the name from the current product row, blanked for a
                                            ' product-0 fallback row. IIf evaluates both branches,
                                            ' so the product row is read either way. Without
                                            ' products, both are set to 0 and empty.
                                            If Not MyFilteredProductDataTable Is Nothing AndAlso MyFilteredProductDataTable.Rows.Count > 0 Then
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductId") = dr.Item("ProductId")
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductName") = IIf(dr.Item("ProductId") = 0, "", MyFilteredProductDataTable.Rows(intProductRow).Item("ProductName"))
                                            Else
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductId") = 0
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductName") = String.Empty
                                            End If


                                            ' The stored ControlDataPosition key is translated
                                            ' through the dictionary field. Any failure of that
                                            ' lookup, such as an absent key, falls back to the
                                            ' name of ControlDataPosition.Current_Value.
                                            Try
                                                strTagControlDataPosition = dictionary(dr.Item("ControlDataPosition").ToString)
                                            Catch ex As Exception
                                                strTagControlDataPosition = ControlDataPosition.Current_Value.ToString()
                                            End Try

                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagText") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlDataPosition") = strTagControlDataPosition


                                            If Not MyTempDataTable1 Is Nothing Then
                                                ' ControlTagId is the only tag property here taken
                                                ' from the current tag row.
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlTagId") = dr.Item("ControlTagId")

                                                Try
                                                    ' Concatenating with "" turns a DBNull TagConfigId
                                                    ' into an empty string, which gives an empty
                                                    ' TagPath. An id that matches no configuration row
                                                    ' makes CopyToDataTable throw, which is logged and
                                                    ' also gives an empty TagPath.
                                                    If MyTempDataTable1.Rows(0).Item("TagConfigId") & "" <> String.Empty Then
                                                        MyTempDataTable2 = MyTagConfigurationDataTable.Select("TagConfigId=" & MyTempDataTable1.Rows(0).Item("TagConfigId")).CopyToDataTable
                                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = MyTempDataTable2.Rows(0).Item("TagPath")
                                                    Else
                                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = String.Empty
                                                    End If
                                                Catch ex As Exception
                                                    WriteErrorLogFileXml("Download_Tag_Maping_List", "GETTING TAG PATH", ex.Message, "", "", TranslateDateTime(Now), "")
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = String.Empty
                                                End Try

                                                ' Tag type and visibility are copied from the first
                                                ' tag row as stored.
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagType") = MyTempDataTable1.Rows(0).Item("TagType")
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlVisibility") = MyTempDataTable1.Rows(0).Item("ControlVisibility")

                                                ' ControlFormat is used as the resolution only when
                                                ' it is numeric; anything else, including DBNull,
                                                ' gives 0.
                                                If IsNumeric(MyTempDataTable1.Rows(0).Item("ControlFormat")) Then
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagResolution") = MyTempDataTable1.Rows(0).Item("ControlFormat")
                                                Else
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagResolution") = 0
                                                End If

                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlFonts") = MyTempDataTable1.Rows(0).Item("ControlFonts")
                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlColor") = MyTempDataTable1.Rows(0).Item("ControlColor")

                                                If strType = "RT" Then

                                                    ' MyTempDataTable2 still holds the configuration
                                                    ' lookup, so it is disposed before being reassigned
                                                    ' to a header lookup.
                                                    If Not MyTempDataTable2 Is Nothing Then
                                                        MyTempDataTable2.Dispose()
                                                    End If

                                                    ' The header row to read depends on TableType. DAT
                                                    ' uses row 0; SUT uses row 0 when
                                                    ' SummarySectionDisplay is "B" or "BS", otherwise
                                                    ' SummaryTableRows; SPT uses RowNo - 1, so RowNo 3
                                                    ' reads header row 2. Any other TableType keeps the
                                                    ' row number from the previous grid row.
                                                    If MyTempDataTable1.Rows(0).Item("TableType") = "DAT" Then
                                                        intDataFilterRowNo = 0
                                                    ElseIf MyTempDataTable1.Rows(0).Item("TableType") = "SUT" Then
                                                        If MyTempDataTable1.Rows(0).Item("SummarySectionDisplay") = "B" Or MyTempDataTable1.Rows(0).Item("SummarySectionDisplay") = "BS" Then
                                                            intDataFilterRowNo = 0
                                                        Else
                                                            ' SummaryTableRows is used as the header row number
                                                            ' directly, so a value of 4 looks up RowNo=4.
                                                            intDataFilterRowNo = MyTempDataTable1.Rows(0).Item("SummaryTableRows")
                                                        End If
                                                    ElseIf MyTempDataTable1.Rows(0).Item("TableType") = "SPT" Then
                                                        intDataFilterRowNo = MyTempDataTable1.Rows(0).Item("RowNo") - 1
                                                    End If

                                                    ' intProductLoopCount is a last index, so this
                                                    ' branch runs only when two or more products
                                                    ' matched. With a single product (index 0), the
                                                    ' lookup ignores ProductId and takes the unit branch
                                                    ' below.
                                                    If intProductLoopCount > 0 Then
                                                        Try
                                                            ' Header text comes from the row for this table,
                                                            ' column, header row, unit and product. Failing
                                                            ' that, it comes from the row stored without a unit
                                                            ' and with ProductId 0. Failing both, it comes from
                                                            ' the tag row's own ControlText, with & "" turning
                                                            ' DBNull into an empty string.
                                                            MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & MyTempDataTable1.Rows(0).Item("TableId") & " And " & _
                                                                                "ColumnNo=" & MyTempDataTable1.Rows(0).Item("ColumnNo") & " AND RowNo=" & _
                                                                                intDataFilterRowNo & " And UnitId=" & MyUnitDataTable.Rows(intRowNum).Item("UnitId") & " And " & _
                                                                                "ProductId=" & MyFilteredProductDataTable.Rows(intProductRow).Item("ProductId")).CopyToDataTable
                                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable2.Rows(0).Item("ControlText")
                                                        Catch ex As Exception
                                                            WriteErrorLogFileXml("Download_Tag_Maping_List", "4", ex.Message, "", "", TranslateDateTime(Now), "")
                                                            Try
                                                                MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & MyTempDataTable1.Rows(0).Item("TableId") & " And " & _
                                                                             "ColumnNo=" & MyTempDataTable1.Rows(0).Item("ColumnNo") & " AND RowNo=" & intDataFilterRowNo & " And (UnitId IS NULL or UnitId = 0) And (ProductId = 0)").CopyToDataTable
                                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable2.Rows(0).Item("ControlText")


                                                            Catch ex1 As Exception
                                                                WriteErrorLogFileXml("Download_Tag_Maping_List", "5", ex.Message, "", "", TranslateDateTime(Now), "")
                                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable1.Rows(0).Item("ControlText") & ""
                                                            End Try
                                                        End Try
                                                    Else
                                                        ' The same three-step fallback keyed by unit only:
                                                        ' unit-specific header, then unit-less header, then
                                                        ' the tag row's own text.
                                                        Try
                                                            MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & MyTempDataTable1.Rows(0).Item("TableId") & " And " & _
                                                                            "ColumnNo=" & MyTempDataTable1.Rows(0).Item("ColumnNo") & " AND RowNo=" & intDataFilterRowNo & " And UnitId=" & MyUnitDataTable.Rows(intRowNum).Item("UnitId")).CopyToDataTable
                                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable2.Rows(0).Item("ControlText")
                                                        Catch ex As Exception
                                                            WriteErrorLogFileXml("Download_Tag_Maping_List", "6", ex.Message, "", "", TranslateDateTime(Now), "")
                                                            Try
                                                                MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & MyTempDataTable1.Rows(0).Item("TableId") & " And " & _
                                                                            "ColumnNo=" & MyTempDataTable1.Rows(0).Item("ColumnNo") & " AND RowNo=" & intDataFilterRowNo & " And (UnitId IS NULL or UnitId = 0)").CopyToDataTable

                                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable2.Rows(0).Item("ControlText")
                                                            Catch ex1 As Exception
                                                                WriteErrorLogFileXml("Download_Tag_Maping_List", "7", ex.Message, "", "", TranslateDateTime(Now), "")
                                                                MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable1.Rows(0).Item("ControlText") & ""
                                                            End Try
                                                        End Try
                                                    End If
                                                End If

                                                ' For "SS", ControlText is whatever GetControlType
                                                ' returns for the tag's ControlType instead of a
                                                ' header text.
                                                If strType = "SS" Then
                                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = TalveTor_Class.modReportFunctions.GetControlType(MyTempDataTable1.Rows(0).Item("ControlType"))
                                                End If
                                            End If
                                        Next

                                    Next
                                End If
                            Next
                        Next
                    Else
                        ' Without units, every tag row of the control that passes the TagConfigId
                        ' test is taken, newest ControlTagId first, with no unit or product
                        ' filter. A failure leaves MyTempDataTable1 Nothing, and the control adds
                        ' no rows.
                        Try
                            strQuery = "ControlId=" & MyTempDataTable.Rows(intTempLoopCount).Item("ControlId") & " and (TagConfigId <>'' or TagConfigId is not null)"
                            MyTempDataTable1 = MyReportTagDataTable.Select(strQuery, "ControlTagId Desc").CopyToDataTable
                        Catch ex As Exception
                            MyTempDataTable1 = Nothing
                            WriteErrorLogFileXml("Download_Tag_Maping_List", "11", ex.Message, "", "", TranslateDateTime(Now), "")
                        End Try


                        ' A Nothing or empty result skips this control entirely.
                        If Not MyTempDataTable1 Is Nothing AndAlso MyTempDataTable1.Rows.Count > 0 Then
                            For Each dr As DataRow In MyTempDataTable1.Rows
                                ' The condition expansion works as in the unit branch: the grid
                                ' row count is the longest pipe-split list when any condition has
                                ' a caret, otherwise one.
                                intColTempCount = 1

                                strMultiConditionsSplitter = Nothing
                                strActualVal = Nothing
                                strFontGet = Nothing
                                strFontSet = Nothing
                                strColorGet = Nothing
                                strColorSet = Nothing

                                If dr.Item("ReplaceTextCondition").ToString.Contains("^") Or dr.Item("ReplaceFontCondition").ToString.Contains("^") Or dr.Item("ReplaceColorCondition").ToString.Contains("^") Then

                                    strMultiConditionsSplitter = dr.Item("ReplaceTextCondition").ToString.Split("|")
                                    intColTempCount = strMultiConditionsSplitter.Length

                                    If dr.Item("ReplaceFontCondition").ToString() <> String.Empty Then
                                        If dr.Item("ReplaceFontCondition").ToString.Split("|").Length > intColTempCount Then
                                            intColTempCount = dr.Item("ReplaceFontCondition").ToString.Split("|").Length
                                        End If
                                    End If


                                    If dr.Item("ReplaceColorCondition").ToString() <> String.Empty Then
                                        If dr.Item("ReplaceColorCondition").ToString.Split("|").Length > intColTempCount Then
                                            intColTempCount = dr.Item("ReplaceColorCondition").ToString.Split("|").Length
                                        End If
                                    End If

                                    strColorSet = dr.Item("ReplaceColorCondition").ToString.Split("|")
                                    strFontSet = dr.Item("ReplaceFontCondition").ToString.Split("|")
                                Else
                                    intColTempCount = 1
                                End If

                                ' One grid row per condition index, using the same caret-token
                                ' positions and the same blanking on short or missing pieces as in
                                ' the unit branch.
                                For intTempCondLoop = 0 To intColTempCount - 1

                                    MyTagDataTable.Rows.Add()

                                    If dr.Item("ReplaceTextCondition").ToString.Contains("^") Then
                                        Try
                                            strActualVal = strMultiConditionsSplitter(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = strActualVal(0)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Operator") = strActualVal(4)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Value") = strActualVal(6)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_FormulaResult") = strActualVal(8)
                                        Catch ex As Exception
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Operator") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_Value") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_FormulaResult") = ""
                                        End Try
                                    Else
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForText_TagPath") = dr.Item("ReplaceTextCondition").ToString
                                    End If

                                    If dr.Item("ReplaceFontCondition").ToString.Contains("^") Then
                                        Try
                                            strFontGet = strFontSet(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = strFontGet(0)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Operator") = strFontGet(4)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Value") = strFontGet(6)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_FormulaResult") = strFontGet(8)
                                        Catch ex As Exception
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Operator") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_Value") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_FormulaResult") = ""
                                        End Try
                                    Else
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForFont_TagPath") = dr.Item("ReplaceFontCondition").ToString
                                    End If


                                    If dr.Item("ReplaceColorCondition").ToString.Contains("^") Then
                                        Try
                                            strColorGet = strColorSet(intTempCondLoop).ToString().Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = strColorGet(0)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Operator") = strColorGet(4)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Value") = strColorGet(6)
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_FormulaResult") = strColorGet(8)
                                        Catch ex As Exception
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Operator") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_Value") = ""
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_FormulaResult") = ""
                                        End Try
                                    Else
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("FormulaForColor_TagPath") = dr.Item("ReplaceColorCondition").ToString
                                    End If


                                    ' Rows in this branch carry no unit or product: both ids are 0
                                    ' and both names are empty.
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlId") = MyTempDataTable.Rows(intTempLoopCount).Item("ControlId")
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("UnitId") = 0
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("UnitName") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductId") = 0
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ProductName") = ""


                                    ' The same data position translation and fallback as in the
                                    ' unit branch.
                                    Try
                                        strTagControlDataPosition = dictionary(dr.Item("ControlDataPosition").ToString)
                                    Catch ex As Exception
                                        strTagControlDataPosition = ControlDataPosition.Current_Value.ToString()
                                    End Try

                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagText") = ""
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlDataPosition") = strTagControlDataPosition

                                    ' ControlTagId comes from dr; path, type, visibility, format,
                                    ' fonts and color come from the first row, the one with the
                                    ' highest ControlTagId.
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlTagId") = dr.Item("ControlTagId")

                                    Try
                                        ' An empty or DBNull TagConfigId, or one missing from the
                                        ' configuration table, leaves TagPath empty.
                                        If MyTempDataTable1.Rows(0).Item("TagConfigId") & "" <> String.Empty Then
                                            MyTempDataTable2 = MyTagConfigurationDataTable.Select("TagConfigId=" & MyTempDataTable1.Rows(0).Item("TagConfigId")).CopyToDataTable
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = MyTempDataTable2.Rows(0).Item("TagPath")
                                        Else
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = String.Empty
                                        End If
                                    Catch ex As Exception
                                        WriteErrorLogFileXml("Download_Tag_Maping_List", "GETTING TAG PATH", ex.Message, "", "", TranslateDateTime(Now), "")
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagPath") = String.Empty
                                    End Try

                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagType") = MyTempDataTable1.Rows(0).Item("TagType")
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlVisibility") = MyTempDataTable1.Rows(0).Item("ControlVisibility")

                                    ' The resolution is numeric ControlFormat or 0, as in the unit
                                    ' branch.
                                    If IsNumeric(MyTempDataTable1.Rows(0).Item("ControlFormat")) Then
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagResolution") = MyTempDataTable1.Rows(0).Item("ControlFormat")
                                    Else
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("TagResolution") = 0
                                    End If

                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlFonts") = MyTempDataTable1.Rows(0).Item("ControlFonts")
                                    MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlColor") = MyTempDataTable1.Rows(0).Item("ControlColor")

                                    If strType = "RT" Then

                                        If Not MyTempDataTable2 Is Nothing Then
                                            MyTempDataTable2.Dispose()
                                        End If

                                        ' The same TableType rule chooses the header row number,
                                        ' including keeping the previous value for other types.
                                        If MyTempDataTable1.Rows(0).Item("TableType") = "DAT" Then
                                            intDataFilterRowNo = 0
                                        ElseIf MyTempDataTable1.Rows(0).Item("TableType") = "SUT" Then
                                            If MyTempDataTable1.Rows(0).Item("SummarySectionDisplay") = "B" Or MyTempDataTable1.Rows(0).Item("SummarySectionDisplay") = "BS" Then
                                                intDataFilterRowNo = 0
                                            Else
                                                intDataFilterRowNo = MyTempDataTable1.Rows(0).Item("SummaryTableRows")
                                            End If
                                        ElseIf MyTempDataTable1.Rows(0).Item("TableType") = "SPT" Then
                                            intDataFilterRowNo = MyTempDataTable1.Rows(0).Item("RowNo") - 1
                                        End If


                                        ' This lookup uses only table, column and row, so the
                                        ' first matching header across all units and products
                                        ' supplies the text. On failure the error is logged and
                                        ' ControlText stays unset, with no fallback to the tag
                                        ' row's own text.
                                        Try
                                            MyTempDataTable2 = MyReportTableHeaderDataTable.Select("TableId=" & MyTempDataTable1.Rows(0).Item("TableId") & " And " & _
                                               "ColumnNo=" & MyTempDataTable1.Rows(0).Item("ColumnNo") & " AND RowNo=" & _
                                                 intDataFilterRowNo).CopyToDataTable
                                            MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = MyTempDataTable2.Rows(0).Item("ControlText")
                                        Catch ex As Exception
                                            WriteErrorLogFileXml("Download_Tag_Maping_List", "66", ex.Message, "", "", TranslateDateTime(Now), "")

                                        End Try
                                    End If

                                    ' For "SS", the text comes from GetControlType, as in the unit
                                    ' branch.
                                    If strType = "SS" Then
                                        MyTagDataTable.Rows(MyTagDataTable.Rows.Count - 1).Item("ControlText") = TalveTor_Class.modReportFunctions.GetControlType(MyTempDataTable1.Rows(0).Item("ControlType"))
                                    End If
                                Next
                            Next
                        End If
                    End If
                Next

                ' AcceptChanges marks every added row Unchanged, so later change tracking on the
                ' grid table sees only edits made after loading.
                MyTempDataTable1 = Nothing
                If Not MyTagDataTable Is Nothing Then
                    MyTagDataTable.AcceptChanges()
                End If


                ' The form-level table itself is returned, so the caller and the form share the
                ' same instance.
                Return MyTagDataTable

            End If
        Catch ex As Exception
            ' An unexpected exception is logged and the function ends without a Return, giving
            ' Nothing; rows already added stay in MyTagDataTable.
            WriteErrorLogFileXml("Download_Tag_Maping_List", "", ex.Message, "", "", TranslateDateTime(Now), "")
            MyTempDataTable1 = Nothing
        End Try
    End Function


End Class
