' Works out which cells and columns each report table keeps, folds repeated rows of split tables
' into fewer rows, and tracks row and column spans while cells are laid out on ClosedXML
' worksheets. TableCell_TagConfigId reads the tag settings from the first row of
' ReportFormDataTable and queries the SQLite configuration database. It leaves the chosen cells in
' clsReports_Tables_Cells and their column count in intTableCols. SplitTableCellDataTable
' renumbers RowNo and ColumnNo of the shared MyCellDataTable in place. RowSpanColSpan_Create_DT
' has to run before RowSpanColSpan_Add_Rows and the two SkipCell functions, which all read and
' update MyRowColSpanDataTable. Several methods catch and drop every exception, so callers then
' see whatever state was set before the failure.
Imports System.Web
Imports ClosedXML.Excel
Imports iTextSharp.text
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modStructures

Partial Public Class clsCreateXLReport

    ' Variables coming from Constructor

    ' Table Variables

    ' Cell Variables

    ' Variables for Loops

    ' Variables for Arrays

    ' Variables for Spans

    Private Sub TableCell_TagConfigId(ByVal TableIndex As Integer)
        ' intTableCols starts at -1 and becomes 1 once any tag entry belongs to this table. It
        ' becomes the distinct column count only if the cell lookup below succeeds. An exception
        ' anywhere is swallowed, leaving intTableCols at -1 or 1.
        Try
            ' This routine checks for the tags that are negative

            ' Initialize Variables
            intTableCols = -1

            ' Each comma-separated entry is split on '|' and needs at least four parts: part 0
            ' feeds the ColumnNo list, part 2 is compared with the TableId, and part 3 feeds the
            ' tag id list. For example '3|a|7|12,5|b|8|14' with TableId 7 gives the column list
            ' '3' and the tag list '12'.
            strTemp = ReportFormDataTable.Rows(0).Item("TagConfigIds").ToString.Split(",")
            strTempString = String.Empty
            strTempString1 = String.Empty

            For LoopIndex4 = 0 To strTemp.Length - 1

                strFormulaArray = strTemp(LoopIndex4).Split("|")

                If strFormulaArray(2) = clsReports_Tables.Rows(TableIndex).Item("TableId") Then

                    If strTempString <> String.Empty Then strTempString += ","
                    If strTempString1 <> String.Empty Then strTempString1 += ","

                    strTempString += strFormulaArray(0)
                    strTempString1 += strFormulaArray(3)
                    intTableCols = 1
                End If

            Next

            ' Checking whether any cell is there with TagConfigId -1 then only query has to be formed
            If intTableCols <> -1 Then

                ' The query returns design-section ('DS') cells of this report whose controls are
                ' Choice or TextBox controls.
                strQuery = "SELECT ColumnNo,RowNo,RCCT.TagConfigId,RTC.TableId FROM Reports_Tables_Cells_Controls_Tags RCCT "

                If clsReports_Tables.Rows(TableIndex).Item("TableType") = "STD" Then
                    ' Only STD tables join the graph tag table, because only their filter below
                    ' tests RCCTG.GraphTagId.
                    strQuery += " Left OUTER JOIN Reports_Tables_Cells_Controls_Tags_Graph RCCTG ON RCCTG.ControlTagId=RCCT.ControlTagId"
                End If

                strQuery += " INNER JOIN Reports_Tables_Cells_Controls RTCC ON RCCT.ControlId=RTCC.ControlId
                    INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                    INNER JOIN Reports_Tables RT ON RTC.TableId=RT.TableId
                    WHERE RCCT.ReportId=" & ReportId & " AND ReportSection='DS'"

                If clsReports_Tables.Rows(TableIndex).Item("TableType") = "STD" Then

                    ' For STD tables a cell is kept if its column is not listed, or if its control
                    ' tag or graph tag is one of the listed tag ids. Other tables only drop the
                    ' listed columns.
                    strQuery += " And (RTC.ColumnNo Not IN (" & strTempString & ") Or RCCT.ControlTagId IN (" & strTempString1 & ")" _
                        & " Or RCCTG.GraphTagId IN (" & strTempString1 & "))"

                Else

                    strQuery += " And (RTC.ColumnNo Not IN (" & strTempString & "))"

                End If

                strQuery &= " And (RTCC.ControlType=" & Control_Type.Choice & " Or RTCC.ControlType=" & Control_Type.TextBox & ")" _
                    & " And RTC.TableId=" & clsReports_Tables.Rows(TableIndex).Item("TableId")

                strUnitQuery = String.Empty

                ' The unit filter prefers Sub_UnitId, then UnitId, and otherwise asks for rows
                ' with no unit. Appending "" turns DBNull into an empty string for these tests,
                ' and single quotes are doubled so the value stays inside its SQL literal.
                If ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" <> String.Empty Then

                    strUnitQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0).Item("Sub_UnitId").ToString.Replace("'", "''") & "')"

                ElseIf ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" = String.Empty _
                    And ReportFormDataTable.Rows(0).Item("UnitId") & "" <> String.Empty Then

                    strUnitQuery &= " AND (UnitId='" & ReportFormDataTable.Rows(0).Item("UnitId").ToString.Replace("'", "''") & "')"

                Else

                    strUnitQuery += " AND (UnitId IS NULL OR UnitId=0 OR UnitId='')"

                End If

                ' The product filter is added only when a ProductId is set.
                If ReportFormDataTable.Rows(0).Item("ProductId") & "" <> String.Empty Then

                    strUnitQuery &= " And (ProductId='" & ReportFormDataTable.Rows(0).Item("ProductId").ToString.Replace("'", "''") & "')"

                End If

                strUnitQuery = strQuery & strUnitQuery

                MyTempDataTable = GetSQLiteDataTable(strUnitQuery, strConfigDBName, True, Nothing)

                ' When the unit and product specific query finds nothing, it is rerun for rows
                ' with neither a unit nor a product, so those generic rows act as the default.
                If (MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0) Then
                    strUnitQuery = " AND (UnitId IS NULL OR UnitId=0 OR UnitId='')"
                    strUnitQuery += " AND (ProductId IS NULL OR ProductId=0 OR ProductId='')"
                    strUnitQuery = strQuery & strUnitQuery

                    MyTempDataTable = GetSQLiteDataTable(strUnitQuery, strConfigDBName, True, Nothing)
                End If

                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then

                    ' Both strings are reused here for the ColumnNo and TableId lists of the
                    ' returned rows. Repeated values are harmless because they only feed IN lists.
                    strTempString = String.Empty
                    strTempString1 = String.Empty

                    For LoopIndex1 = 0 To MyTempDataTable.Rows.Count - 1
                        If strTempString <> String.Empty Then strTempString += ","
                        If strTempString1 <> String.Empty Then strTempString1 += ","
                        strTempString &= MyTempDataTable.Rows(LoopIndex1).Item("ColumnNo")
                        strTempString1 &= MyTempDataTable.Rows(LoopIndex1).Item("TableId")
                    Next

                    ' This is a DataTable.Select filter on the in-memory Reports_Tables_Cells_DT,
                    ' not SQL. For non-STD tables the columns returned by the query are left out.
                    strQuery = "ReportId=" & ReportId

                    If clsReports_Tables.Rows(TableIndex).Item("TableType") <> "STD" Then
                        strQuery += " And ColumnNo Not In (" & strTempString & ")"
                    End If

                    strQuery += " And TableId In (" & strTempString1 & ")"

                    ' CopyToDataTable throws when no row matches. The Catch then leaves
                    ' intTableCols at 1.
                    clsReports_Tables_Cells = Reports_Tables_Cells_DT.Select(strQuery).CopyToDataTable

                    ' ToTable(True, "ColumnNo") keeps distinct column numbers only. For example,
                    ' cells in columns 0, 0 and 2 give intTableCols 2.
                    MyTempDataTable = clsReports_Tables_Cells.DefaultView.ToTable(True, "ColumnNo")

                    intTableCols = MyTempDataTable.Rows.Count

                Else
                    ' Finding no cells in either query still counts as one column.
                    intTableCols = 1
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' When LastRowUsed is Nothing, which means no row is used, 1 is returned so callers always get
    ''' a usable row number.
    ''' </summary>
    Private Function GetLastRowOfSheet(ByVal Worksheet As IXLWorksheet) As Integer

        If Worksheet.LastRowUsed Is Nothing Then Return 1
        Return Worksheet.LastRowUsed.RowNumber

    End Function

    ''' <summary>
    ''' Returns the column number of the last used cell, or 1 when no cell is used.
    ''' </summary>
    Private Function GetLastCellOfSheet(ByVal Worksheet As IXLWorksheet) As Integer

        If Worksheet.LastCellUsed Is Nothing Then Return 1
        Return Worksheet.LastCellUsed.Address.ColumnNumber

    End Function

    ''' <summary>
    ''' Folds the repeated data rows of a split table into fewer rows of MyCellDataTable.
    ''' MyTempDataTable receives every cell, control and tag row of the table from the configuration
    ''' database and is the reference for spotting repeats. Only MyCellDataTable is changed.
    ''' </summary>
    Private Sub SplitTableCellDataTable(ByVal lngTableId As Integer)
        Try

            Dim intSplitColumn As Integer = 0
            Dim clsReportsTable As New DataTable
            Dim dataCheckRow As DataRow

            strQuery = "Select * from Reports_Tables_Cells RTC
            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTC.CellId=RTCC.CellId
            INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlId=RTCC.ControlId 
            WHERE RTC.TableId=" & lngTableId

            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            Dim RepeatedTitleRows As Integer = 1
            Dim MaxAllowedRows As Integer = 1

            Try
                ' RepeatedTitleRows counts the distinct RowNo values among the 'D' rows of
                ' MyCellDataTable.
                RepeatedTitleRows = MyCellDataTable.Select("RowType='D'").CopyToDataTable.DefaultView.ToTable(True, "RowNo").Rows.Count
                If (clsReports_Tables IsNot Nothing) Then
                    If clsReports_Tables.Rows.Count > 0 Then
                        clsReportsTable = clsReports_Tables.Select("TableType = 'SPT'").CopyToDataTable()
                    End If
                End If

                ' VB '/' divides as floating point and the result is rounded to Integer on
                ' assignment. For example, TableRows 10 with 2 'D' rows gives 4. When there are no
                ' 'D' rows, no SPT table or an unusable value, the call throws and the Catch sets
                ' 1.
                MaxAllowedRows = (clsReportsTable.Rows(0).Item("TableRows") / RepeatedTitleRows) - 1

            Catch ex As Exception
                MaxAllowedRows = 1
            End Try

            ' With one allowed row, rows 2 to 25 are compared with the row two above. In effect,
            ' even rows fold into row 0 and odd rows into row 1. Each scan stops at the first row
            ' number that has no cells.
            If (MaxAllowedRows = 1) Then

                For i = 2 To 25
                    Dim reportFormRows() As DataRow = MyTempDataTable.Select("RowNo=" & i, "ColumnNo")
                    If (reportFormRows Is Nothing OrElse reportFormRows.Length = 0) Then
                        Exit For
                    End If

                    For Each rowInFirstDataRow In reportFormRows
                        Try
                            'Look for the row before this and try to match.
                            dataCheckRow = MyTempDataTable.Select("RowNo='" & (i - 2).ToString & "' AND ColumnNo='" & rowInFirstDataRow("ColumnNo").ToString & "'", "ColumnNo").FirstOrDefault

                            ' A cell repeats the one two rows above when control type, text,
                            ' format and TagConfigId all agree. Leading '0' characters are stripped
                            ' from both ids first, so a blank id and 0 compare equal. Matching
                            ' cells are removed from MyCellDataTable, and so are chart cells that
                            ' do not match.
                            If (dataCheckRow IsNot Nothing AndAlso dataCheckRow.Table.Rows.Count > 0) Then
                                ' Now Check if the values are equal or not
                                If (dataCheckRow("ControlType") = rowInFirstDataRow("ControlType") _
                                 And (dataCheckRow("TagConfigId") & "").ToString.TrimStart("0"c) = (rowInFirstDataRow("TagConfigId") & "").ToString.TrimStart("0"c) _
                                 And dataCheckRow("ControlText") & "" = rowInFirstDataRow("ControlText") & "" _
                                 And dataCheckRow("ControlFormat") & "" = rowInFirstDataRow("ControlFormat") & "") Then
                                    'Remove this row from MyCellDataTable
                                    Dim reportFormPasteRows() As DataRow = MyCellDataTable.Select("RowNo=" & i & " AND ColumnNo=" & rowInFirstDataRow("ColumnNo").ToString)
                                    If (reportFormPasteRows IsNot Nothing AndAlso reportFormPasteRows.Length > 0) Then
                                        For Each reportFormPasteRow In reportFormPasteRows
                                            MyCellDataTable.Rows.Remove(reportFormPasteRow)
                                        Next
                                        MyCellDataTable.AcceptChanges()
                                    End If
                                Else
                                    If rowInFirstDataRow("ControlType") = Control_Type.Graph Then
                                        Dim reportFormPasteRows() As DataRow = MyCellDataTable.Select("RowNo=" & i & " AND ColumnNo=" & rowInFirstDataRow("ColumnNo").ToString)
                                        If (reportFormPasteRows IsNot Nothing AndAlso reportFormPasteRows.Length > 0) Then
                                            For Each reportFormPasteRow In reportFormPasteRows
                                                MyCellDataTable.Rows.Remove(reportFormPasteRow)
                                            Next
                                            MyCellDataTable.AcceptChanges()
                                        End If
                                    End If

                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                Next

                'For the max allowed value let's keep the new values in the column decided at the row below
                For i = 2 To 25
                    ' This pass works on what is left in MyCellDataTable. If every cell of a row
                    ' was removed as a repeat, the loop ends there and rows below it are not
                    ' moved.
                    Dim reportFormRows() As DataRow = MyCellDataTable.Select("RowNo=" & i, "ColumnNo")
                    If (reportFormRows Is Nothing OrElse reportFormRows.Length = 0) Then
                        Exit For
                    End If

                    ' The target is the rightmost cell of row i - 2. Once row 2 has been moved
                    ' into row 0 it is empty, so row 4 falls back to row 0 (even i) or row 1 (odd
                    ' i). Its cells then land after the cells already moved there.
                    dataCheckRow = MyCellDataTable.Select("RowNo='" & (i - 2).ToString & "'", "ColumnNo").LastOrDefault
                    If (dataCheckRow Is Nothing) Then
                        If (i - 2) Mod 2 = 0 Then
                            dataCheckRow = MyCellDataTable.Select("RowNo='0'", "ColumnNo").LastOrDefault
                        Else
                            dataCheckRow = MyCellDataTable.Select("RowNo='1'", "ColumnNo").LastOrDefault
                        End If
                    End If

                    If (dataCheckRow IsNot Nothing AndAlso dataCheckRow.Table.Rows.Count > 0) Then
                        ' Moved cells take consecutive columns after the target's last column. For
                        ' example, if row 0 ends at column 3 and row 2 has two cells left, they
                        ' become row 0, columns 4 and 5.
                        intSplitColumn = dataCheckRow("ColumnNo") + 1
                        For Each reportFormRow In reportFormRows
                            reportFormRow("RowNo") = dataCheckRow("RowNo")
                            reportFormRow("ColumnNo") = intSplitColumn
                            intSplitColumn += 1
                        Next
                    End If
                Next

            Else 'Else if MaxAllowed Rows > 1

                Try
                    ' Cells with ControlType 221 act as markers, and cells are removed only when
                    ' there is more than one marker. When there is none, CopyToDataTable throws
                    ' and the Catch skips the removal.
                    Dim dtCurrentTitleData As DataTable = MyTempDataTable.Select("ControlType='" & 221 & "'").CopyToDataTable

                    If dtCurrentTitleData IsNot Nothing AndAlso dtCurrentTitleData.Rows.Count > 1 Then
                        For Each ControlRowItem In dtCurrentTitleData.Rows
                            If (CInt(ControlRowItem("RowNo")) > MaxAllowedRows) Then
                                ' For a marker at RowNo r beyond MaxAllowedRows, the cells in its
                                ' column from row r down to r - MaxAllowedRows are removed,
                                ' MaxAllowedRows + 1 rows in all. With MaxAllowedRows 4 and r 7,
                                ' that is rows 7 to 3.
                                For index As Integer = CInt(ControlRowItem("RowNo")) To CInt(ControlRowItem("RowNo")) - MaxAllowedRows Step -1
                                    Dim dataRemoveRow As DataRow = Nothing
                                    dataRemoveRow = MyCellDataTable.Select("RowNo=" & index & " AND ColumnNo=" & ControlRowItem("ColumnNo")).FirstOrDefault
                                    If dataRemoveRow IsNot Nothing Then
                                        MyCellDataTable.Rows.Remove(dataRemoveRow)
                                        MyCellDataTable.AcceptChanges()
                                    End If
                                Next
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

                'In the End we will fill in column numbers from First to Last for this table
                Dim ColNumIndex As String() = New String(MaxAllowedRows) {}

                ' ColNumIndex keeps, for each folded row 0 to MaxAllowedRows, the last column
                ' given out so far. Each RowNo is taken modulo MaxAllowedRows + 1. A row that
                ' changes from the previous one continues at the stored column + 1, or at 0 when
                ' none is stored. Cells in the same row take the next column. This assumes
                ' MyCellDataTable is in row then column order. With MaxAllowedRows 2, row 3 folds
                ' into row 0, and if row 0 used columns 0 to 2, row 3's two cells become columns 3
                ' and 4.
                intSplitColumn = 0
                For intIndex As Integer = 0 To MyCellDataTable.Rows.Count - 1
                    MyCellDataTable.Rows(intIndex).Item("RowNo") = CInt(MyCellDataTable.Rows(intIndex).Item("RowNo")) Mod (MaxAllowedRows + 1)
                    If intIndex <> 0 Then
                        ' The comparison uses the previous row's already folded RowNo. So two
                        ' source rows that fold to the same number one after another just keep
                        ' counting columns.
                        If MyCellDataTable.Rows(intIndex).Item("RowNo") <> MyCellDataTable.Rows(intIndex - 1).Item("RowNo") Then
                            If ColNumIndex(MyCellDataTable.Rows(intIndex).Item("RowNo")) IsNot Nothing Then
                                intSplitColumn = CInt(ColNumIndex(MyCellDataTable.Rows(intIndex).Item("RowNo"))) + 1
                            Else
                                intSplitColumn = 0
                            End If
                        Else
                            intSplitColumn += 1
                        End If
                    End If
                    MyCellDataTable.Rows(intIndex).Item("ColumnNo") = intSplitColumn
                    ColNumIndex(MyCellDataTable.Rows(intIndex).Item("RowNo")) = intSplitColumn
                Next

            End If

            ' Sorting the view and copying it makes MyCellDataTable a new table in RowNo, ColumnNo
            ' order, matching the renumbered cells.
            MyCellDataTable.DefaultView.Sort = "RowNo,ColumnNo"
            MyCellDataTable = MyCellDataTable.DefaultView.ToTable
            MyCellDataTable.AcceptChanges()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Id holds each row's own position, which the SkipCell functions use to index
    ''' MyRowColSpanDataTable.Rows directly.
    ''' </summary>
    Private Sub RowSpanColSpan_Create_DT()
        MyRowColSpanDataTable = New DataTable
        MyRowColSpanDataTable.Columns.Add("Id", GetType(Int16))
        MyRowColSpanDataTable.Columns.Add("TableId", GetType(Integer))
        MyRowColSpanDataTable.Columns.Add("RowNo", GetType(Int16))
        MyRowColSpanDataTable.Columns.Add("ColumnNo", GetType(Int16))

        MyRowColSpanDataTable.Columns.Add("RowSpan", GetType(Int16))
        MyRowColSpanDataTable.Columns.Add("ColSpan", GetType(Int16))

        MyRowColSpanDataTable.Columns.Add("RowSpanCount", GetType(Int16))
        MyRowColSpanDataTable.Columns.Add("ColSpanCount", GetType(Int16))
    End Sub

    ''' <summary>
    ''' Id is set to Count - 1 after Add, which is the new row's position. Entries therefore only
    ''' stay reachable by Id while rows are only appended. Both counters start at 1 because the
    ''' spanning cell itself fills the first row or column of its span.
    ''' </summary>
    Private Sub RowSpanColSpan_Add_Rows(ByVal MyTempDataRow As DataRow)

        MyRowColSpanDataTable.Rows.Add()
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("Id") = MyRowColSpanDataTable.Rows.Count - 1
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("TableId") = MyTempDataRow.Item("TableId")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("RowSpan") = MyTempDataRow.Item("RowSpan")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("ColSpan") = MyTempDataRow.Item("ColSpan")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("RowNo") = MyTempDataRow.Item("RowNo")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("ColumnNo") = MyTempDataRow.Item("ColumnNo")
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("RowSpanCount") = 1
        MyRowColSpanDataTable.Rows(MyRowColSpanDataTable.Rows.Count - 1).Item("ColSpanCount") = 1

        MyRowColSpanDataTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Checks the nearest span entry above the cell in the same column and table, using RowNo Desc
    ''' order. A Graph control is skipped while that entry's RowSpanCount is below its RowSpan, and
    ''' each skip adds one to the count. For example, RowSpan 3 at row 2 skips graphs at rows 3 and
    ''' 4, and not at row 5. With no entry, CopyToDataTable throws and False is returned.
    ''' </summary>
    Private Function RowSpan_SkipCell(ByVal MyTempDataRow As DataRow, ByVal MyControlDataRow As DataRow)
        ' This function is called only if the table cell is not a part of the rowspan table
        RowSpan_SkipCell = False
        Try

            strQuery = "ColumnNo=" & MyTempDataRow.Item("ColumnNo") & " And RowNo < " & MyTempDataRow.Item("RowNo") & " AND TableId=" & MyTempDataRow.Item("TableId") & " And RowSpan > 0 "
            MyTempRowColDataTable = MyRowColSpanDataTable.Select(strQuery, "RowNo Desc").CopyToDataTable

            ' Only the nearest entry is tested, even when an earlier entry in the same column
            ' still has rows left.
            If MyTempRowColDataTable.Rows(0).Item("RowSpanCount") < MyTempRowColDataTable.Rows(0).Item("RowSpan") And MyControlDataRow.Item("ControlType") = Control_Type.Graph Then
                ' Increment the RowSpan Count
                MyRowColSpanDataTable.Rows(MyTempRowColDataTable.Rows(0).Item("Id")).Item("RowSpanCount") = MyTempRowColDataTable.Rows(0).Item("RowSpanCount") + 1
                MyRowColSpanDataTable.AcceptChanges()
                RowSpan_SkipCell = True
            End If

        Catch ex As Exception

        End Try

        If Not MyTempRowColDataTable Is Nothing Then MyTempRowColDataTable.Dispose()

    End Function

    ''' <summary>
    ''' Works the same way as RowSpan_SkipCell, but along the row. It uses the nearest entry to the
    ''' left in the same row and table, in ColumnNo Desc order, and skips a Graph cell while
    ''' ColSpanCount is below ColSpan. For example, ColSpan 2 at column 1 skips a graph at column 2,
    ''' and not one at column 3.
    ''' </summary>
    Private Function ColSpan_SkipCell(ByVal MyTempDataRow As DataRow, ByVal MyControlDataRow As DataRow)
        ColSpan_SkipCell = False
        Try
            strQuery = "RowNo=" & MyTempDataRow.Item("RowNo") & " And ColumnNo < " & MyTempDataRow.Item("ColumnNo") & " AND TableId=" & MyTempDataRow.Item("TableId") & " And ColSpan > 0 "
            MyTempRowColDataTable = MyRowColSpanDataTable.Select(strQuery, "ColumnNo Desc").CopyToDataTable

            If MyTempRowColDataTable.Rows(0).Item("ColSpanCount") < MyTempRowColDataTable.Rows(0).Item("ColSpan") And MyControlDataRow.Item("ControlType") = Control_Type.Graph Then
                ' Increment the ColSpan Count
                MyRowColSpanDataTable.Rows(MyTempRowColDataTable.Rows(0).Item("Id")).Item("ColSpanCount") = MyTempRowColDataTable.Rows(0).Item("ColSpanCount") + 1
                MyRowColSpanDataTable.AcceptChanges()
                ColSpan_SkipCell = True
            End If

        Catch ex As Exception

        End Try

        If Not MyTempRowColDataTable Is Nothing Then MyTempRowColDataTable.Dispose()

    End Function

End Class
