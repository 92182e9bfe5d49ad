Imports iTextSharp
Imports iTextSharp.text.pdf
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.modReportFunctions


Partial Public Class clsiTextSharpClass

    'Array Variables
#Region "Create Table Function"

    ''' <summary>
    ''' This is the Sub that will create the multiset table
    ''' </summary>
    ''' <param name="TableIndex">Index of table in reports table array</param>
    Public Sub CreateTable_Split(ByVal TableIndex As Integer, ByVal TableDataTable As DataTable, ByVal objHorizontalTable As PdfPTable)
        'Declare the variable to store the total sets

        Dim TotalSets As Integer = 1    'TOTAL SPLITS
        ' Inclusive row indices into TableDataTable for the current set.
        Dim strStartRowNo As Integer
        Dim strEndRowNo As Integer
        ' Used as the HeaderRows count of the PdfPTable.
        Dim Pagination As Integer = 0
        Dim isHeader As Boolean = True
        Dim strDeletePrimaryKey As String 'CellID
        Dim subDataView As DataView     'DATA VIEW TO DELETE RECORDS

        Try
            Try
                'CREATE TEMP DATA TABLE TO STOPE CELL DESCRIPTION FOR COLUMN SPAN OR ROW SPAN
                'I WILL RUN THROGH THIS DATA TABLE AND  DELETE THOSE ROWNO WHICH ARE USED FOR ROW SPAN OR COLUMN SPAN
                'BECAUSE ONCE WE SATRT A ROW SPAN CELLS THEN NEXT ROW MUST HAVE SAME CELLNO WITH COLUMN SPAN AN MY TAKE PLACE
                'IF IT IS NOT PRESENT THEN A EMPTY CELL WILL BE ADDED

                ''''''''FIRST WE CREATE A DATA TABLE WHICH CAN BE USED FOR DELETION

                MyCellDataTable = clsReports_Tables_Cells.Select("TableId=" & clsReports_Tables.Rows(TableIndex)("TableId"), "RowNo, ColumnNo").CopyToDataTable
                'Will Delete The Tag Format Rows From The Data
                If ReportFormDataTable.Rows(0)("TagConfigIds") <> String.Empty Then
                    'Delete Tag Config Cells From The Cell Table
                    Dim MyTagConfigDataTable As New DataTable
                    MyTagConfigDataTable.Columns.Add("RowNo")
                    MyTagConfigDataTable.Columns.Add("ColumnNo")
                    MyTagConfigDataTable.Columns.Add("TableId")
                    ' Each comma-separated entry is read as "ColumnNo|RowNo|TableId"; an entry
                    ' with fewer than three parts throws, the outer Catch logs "NO" and the sub
                    ' exits without drawing anything.
                    strTemp = ReportFormDataTable.Rows(0)("TagConfigIds").ToString.Split(",")
                    For LoopIndex4 = 0 To strTemp.Length - 1
                        strFormulaArray = strTemp(LoopIndex4).Split("|")
                        ' Only entries for the table being drawn are kept, so tags for other
                        ' tables never remove cells here.
                        If strFormulaArray(2) = clsReports_Tables.Rows(TableIndex)("TableId").ToString Then
                            MyTagConfigDataTable.Rows.Add()
                            MyTagConfigDataTable.Rows(MyTagConfigDataTable.Rows.Count - 1)("RowNo") = CStr(strFormulaArray(1))
                            MyTagConfigDataTable.Rows(MyTagConfigDataTable.Rows.Count - 1)("ColumnNo") = CStr(strFormulaArray(0))
                            MyTagConfigDataTable.Rows(MyTagConfigDataTable.Rows.Count - 1)("TableId") = CStr(strFormulaArray(2))
                        End If
                    Next
                    ' Any failure inside this block is swallowed, and MyCellDataTable then keeps
                    ' every cell of the table, unfiltered.
                    Try
                        strDeletePrimaryKey = String.Empty
                        ' Distinct tagged row numbers, so a row tagged in several columns is
                        ' handled once.
                        MyTempDataTable = MyTagConfigDataTable.DefaultView.ToTable(True, "RowNo")
                        'THIS WILL CONTAIN THE ROWNO CONTAING CELLS USED IN ROW SPAN OR COL SPAN
                        strTempString = String.Empty  'THIS WILL BE USED IN DATAVIEW RELATED TO MYDATATABLE_1

                        For LoopIndex3 = 0 To MyTempDataTable.Rows.Count - 1
                            'This is a complex select query to use if enclosed in Order By brackets to set the order of the rows
                            If strTempString <> String.Empty Then
                                strTempString = strTempString & ", "
                            End If
                            ' Each tagged row R adds both R-1 and R, e.g. tagged rows 3 and 5 give
                            ' "2, 3, 4, 5", so the row above every tagged row is kept too.
                            strTempString = strTempString & (CInt(MyTempDataTable.Rows(LoopIndex3)("RowNo")) - 1)
                            strTempString = strTempString & ", " & MyTempDataTable.Rows(LoopIndex3)("RowNo")
                        Next

                        strQuery = "Select RTC.CellId, RowNo, ColumnNo, ControlType from Reports_Tables_Cells RTC Inner Join
                        Reports_Tables_Cells_Controls RTCC ON RTC.CellId=RTCC.CellId 
                        WHERE TableId = " & clsReports_Tables.Rows(TableIndex)("TableId").ToString &
                        " And RowNo in (" & strTempString & ") Order By RowNo,ColumnNo"

                        ' The inner join drops cells that have no control row, so those cells are
                        ' deleted from MyCellDataTable further down.
                        MyDataTable_1 = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

                        For LoopIndex3 = 0 To MyTempDataTable.Rows.Count - 1
                            'This is a complex select query to use if enclosed in Order By brackets to set the order of the rows
                            MyDataTable_2 = MyTagConfigDataTable.Select("RowNo=" & MyTempDataTable.Rows(LoopIndex3)("RowNo")).CopyToDataTable
                            ' Tagged columns of this one row, used to spare them from the deletion
                            ' below.
                            strTempString1 = String.Empty
                            For LoopIndex4 = 0 To MyDataTable_2.Rows.Count - 1
                                If strTempString1 <> String.Empty Then
                                    strTempString1 = strTempString1 & ", "
                                End If
                                strTempString1 = strTempString1 & MyDataTable_2.Rows(LoopIndex4)("ColumnNo")
                            Next
                            ' strTempString is narrowed to "R-1,R" for this row only; the combined
                            ' list above is no longer needed after the query at 113.
                            strTempString = (CInt(MyTempDataTable.Rows(LoopIndex3)("RowNo")) - 1).ToString & "," & MyTempDataTable.Rows(LoopIndex3)("RowNo").ToString
                            ' Picks the control type 342 cells in rows R-1 and R that sit outside
                            ' the tagged columns.
                            strQuery = "Select RTC.CellId,ColumnNo,RowNo,ControlType from Reports_Tables_Cells RTC Inner Join Reports_Tables_Cells_Controls RTCC ON RTC.CellId=RTCC.CellId" _
                              & " WHERE ControlType = 342 And TableId=" & clsReports_Tables.Rows(TableIndex)("TableId").ToString _
                              & " And RowNo in (" & strTempString & ") And  RTC.ColumnNo Not IN (" & strTempString1 & ") And ControlType =342"
                            MyDataTable_2 = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                            ' If no such cell exists this list stays empty and nothing is
                            ' deleted for this row.
                            strTempString1 = String.Empty
                            For LoopIndex4 = 0 To MyDataTable_2.Rows.Count - 1
                                If strTempString1 <> String.Empty Then
                                    strTempString1 = strTempString1 & ", "
                                End If
                                strTempString1 = strTempString1 & MyDataTable_2.Rows(LoopIndex4)("ColumnNo")
                            Next
                            If strTempString1 <> String.Empty Then
                                subDataView = New DataView(MyDataTable_1)
                                subDataView.RowFilter = "ColumnNo in (" & strTempString1 & ") And RowNo in (" & strTempString & ")"
                                'Not copy table it ref
                                For Each item As DataRowView In subDataView
                                    item.Delete()
                                Next item
                            End If
                            ' Commits the deletions so the rows really leave MyDataTable_1 before
                            ' the next tagged row and before the CellId list is built.
                            MyDataTable_1.AcceptChanges()
                        Next
                        ' The surviving CellIds are the only cells this table will draw.
                        For LoopIndex4 = 0 To MyDataTable_1.Rows.Count - 1
                            If strDeletePrimaryKey <> String.Empty Then
                                strDeletePrimaryKey = strDeletePrimaryKey & ","
                            End If
                            strDeletePrimaryKey = strDeletePrimaryKey & MyDataTable_1.Rows(LoopIndex4)("CellId")
                        Next
                        subDataView = New DataView(MyCellDataTable)
                        ' Everything not in the kept list goes, including all rows that are
                        ' neither tagged nor directly above a tagged row; an empty kept list makes
                        ' this filter throw instead.
                        subDataView.RowFilter = "CellId Not in (" & strDeletePrimaryKey & ")"
                        'Not copy table it ref
                        For Each item As DataRowView In subDataView
                            item.Delete()
                        Next item
                        MyCellDataTable.AcceptChanges()
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
                ' Failures outside the swallowed inner block stop the whole table.
                WriteErrorLogFile("NO" & vbNewLine & ex.Message)
                Exit Sub
            End Try
            'We have alreay filter the complate tabel data for one record
            'if last column and last row is zero then we need to horizontal split
            'Now we will horizontal split the table, the total rows minus last rows for one page
            'Now with respect to one page we will calculate the total pages the report will take

            If ReportDisplayFormat = "P" Then
                ' Two sets are always drawn in "P" mode, whatever the row count.
                TotalSets = 2
            ElseIf Not TableDataTable Is Nothing Then
                If TableDataTable.Rows.Count > 0 Then
                    ' Example: 45 data rows with SplitColRowsCount 20 give Ceiling(2.25) = 3 sets;
                    ' a SplitColRowsCount of 0 makes the Integer conversion overflow into the
                    ' outer Catch.
                    TotalSets = Math.Ceiling(TableDataTable.Rows.Count / clsReports_Tables.Rows(TableIndex)("SplitColRowsCount"))
                End If
            End If
            Dim RowHeaderCount As Integer
            Try
                RowHeaderCount = 1

                RowHeaderCount = MyCellDataTable.Select("RowType='D'").CopyToDataTable.DefaultView.ToTable(True, "RowNo").Rows.Count
                ' Distinct 'D' rows per template; e.g. TableRows 6 with 2 data rows gives 2. The
                ' Double result is rounded half-to-even on assignment, so 7 / 2 - 1 = 2.5 becomes
                ' 2. With no 'D' rows the Select copy throws and the Catch uses 1.
                Pagination = (clsReports_Tables.Rows(TableIndex)("TableRows") / RowHeaderCount) - 1

            Catch ex As Exception
                Pagination = 1
            End Try

            For LoopIndex1 = 1 To TotalSets
                'For every table loop we will set the rowstart and row end
                If LoopIndex1 = 1 Then
                    ' The first set always starts at row 0; an empty or missing data table still
                    ' yields the range 0 to 1.
                    strStartRowNo = 0
                    If TotalSets = 1 Then                           'If We Don't have any splits
                        If Not TableDataTable Is Nothing Then      'We Need Row End As Defined
                            If TableDataTable.Rows.Count > 0 Then   'Row(s) available
                                strEndRowNo = TableDataTable.Rows.Count - 1
                            Else
                                strEndRowNo = 1                     'No rows available
                            End If
                        Else
                            strEndRowNo = 1
                        End If
                    Else                                            'In case we have splits
                        ' Window is inclusive, so the first set covers rows 0 to SplitColRowsCount
                        ' - 1.
                        strEndRowNo = clsReports_Tables.Rows(TableIndex)("SplitColRowsCount") - 1     'Initially the start row=0 and end row = crowsincount, so -1
                    End If
                Else
                    ' Only "R" moves the window; in "P" every later set reuses the range of the
                    ' first set.
                    If ReportDisplayFormat = "R" Then
                        strStartRowNo = strStartRowNo + clsReports_Tables.Rows(TableIndex)("SplitColRowsCount")
                        'If the end records are more than total
                        If strEndRowNo < TableDataTable.Rows.Count Then
                            If strEndRowNo + clsReports_Tables.Rows(TableIndex)("SplitColRowsCount") > TableDataTable.Rows.Count - 1 Then
                                ' Example with 45 rows and split 20: the third set starts at 40
                                ' and the end becomes 44 - 39 = 5, then the step below gives 5 +
                                ' 40 - 1 = 44, so the last window is 40 to 44.
                                strEndRowNo = (TableDataTable.Rows.Count - 1) - strEndRowNo
                            Else
                                strEndRowNo = strEndRowNo + clsReports_Tables.Rows(TableIndex)("SplitColRowsCount")
                            End If
                        Else
                            strEndRowNo = (TableDataTable.Rows.Count - strEndRowNo) - 1
                        End If
                        If strEndRowNo < strStartRowNo Then
                            strEndRowNo = strEndRowNo + strStartRowNo - 1
                        End If
                    End If
                End If
                'Incase of Highlighted and Tag format we need the correct record length and we need to store it so that it can be used
                For LoopIndex2 = 0 To clsReports_Tables.Rows(TableIndex)("TableRows") - 1
                    Try
                        ' A template row whose cells were all filtered out makes CopyToDataTable
                        ' throw and is skipped, so it is never drawn.
                        MyTempDataTable = MyCellDataTable.Select("RowNo=" & LoopIndex2, "ColumnNo").CopyToDataTable
                    Catch ex As Exception
                        Continue For
                    End Try


                    ' The first header row after a data row starts a new PdfPTable; following
                    ' header rows go into that same table.
                    If MyTempDataTable.Rows(0)("RowType").ToString = "H" Then
                        If isHeader = True Then
                            'HEADERS WILL BE DISPLAY FIRST
                            isHeader = False
                            'RowSpanDefineSkip handle rowspan cells with column span have same row no
                            'This Data table will used to replace the skip cells which sometime are not found after the rowspan select through RowNo
                            RowSpanColSpan_Create_DT()
                            'IRRESPECTIVE OF FORMAT THE 0 VALUE WILL BE USED ALWAYS
                            objTable = New PdfPTable(MyTempDataTable.Rows.Count.ToString)
                            'SET WIDTH OF THE TABLE
                            'THE COMPLETE TABLW WIDTH SHOULD EQUAL TO THE WIDTH OF CENTER OF DOCUMENT
                            objTable.TotalWidth = objdocument.PageSize.Width - 80
                            'Get the table padding
                            objTable.DefaultCell.Padding = clsReports_Tables.Rows(TableIndex)("TablePadding").ToString
                            'IF THE FORMAT IS PORTRAIT THEN THE COLWIDTH WILL BE CONSTANT FOR EVERY PAGE
                            ReDim dblTableWidth(0 To MyTempDataTable.Rows.Count - 1)
                            'If the total column width is not equal to 100% then we need to increase the column width accordingly
                            dblTotalWidth = 0
                            ' Widths come from the first header row; e.g. 20, 30 and 50 give
                            ' WidthPercentage 100, and SetWidths treats them as relative.
                            For LoopIndex3 = 0 To MyTempDataTable.Rows.Count - 1
                                dblTableWidth(LoopIndex3) = MyTempDataTable.Rows(LoopIndex3)("CellWidth")
                                dblTotalWidth = dblTotalWidth + dblTableWidth(LoopIndex3)
                            Next
                            objTable.WidthPercentage = dblTotalWidth
                            objTable.SetWidths(dblTableWidth)
                            dblTableCelllWidth = dblTableWidth.Max()
                        End If

                        'Now in Every iteration we will add the Table title if any and set the header rows
                        'Note True Header Will be set after addition of row heght 
                        'Adding The Page Table Title Table Header 
                        If clsReports_Tables.Rows(TableIndex)("TableTitle") & "" <> String.Empty Then
                            ' The title cell sits above the header rows, so HeaderRows counts it
                            ' as one more repeated row.
                            objTable.AddCell(TableTitleCell(clsReports_Tables.Rows(TableIndex), clsReports_Tables.Rows(TableIndex)("TableCols")))
                            'THIS IS DONE BECUASE YJE ID SKIPPED IN HEADER ROW DOWN FUNCTION
                            objTable.HeaderRows = Pagination + 1
                        Else
                            objTable.HeaderRows = Pagination
                        End If
                        For LoopIndex3 = 0 To MyTempDataTable.Rows.Count - 1
                            Try
                                ' Cells without a control row are left out without adding an empty
                                ' cell.
                                MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(LoopIndex3)("CellId")).CopyToDataTable
                            Catch ex As Exception
                                Continue For
                            End Try

                            ' Any nonzero ColSpan counts as a span here, the same as a positive
                            ' RowSpan.
                            If MyTempDataTable.Rows(LoopIndex3)("RowSpan") > 0 Or MyTempDataTable.Rows(LoopIndex3)("ColSpan") Then
                                RowSpanColSpan_Add_Rows(MyTempDataTable.Rows(LoopIndex3))
                            Else
                                If Not MyRowColSpanDataTable Is Nothing And MyRowColSpanDataTable.Rows.Count > 0 Then
                                    ' A plain cell covered by an earlier row span or column span
                                    ' is not added, so the spanning cell keeps its place.
                                    If RowSpan_SkipCell(MyTempDataTable.Rows(LoopIndex3), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    ElseIf ColSpan_SkipCell(MyTempDataTable.Rows(LoopIndex3), MyControlDataTable.Rows(0)) = True Then
                                        Continue For
                                    End If
                                End If
                            End If

                            objTable.AddCell(StdardTableCell(MyTempDataTable.Rows(LoopIndex3), Nothing, Nothing, Nothing))
                        Next
                    Else
                        ' Resetting isHeader makes the next header row start a fresh table.
                        strProgress = strProgressSection & " PROCESSING DATA "
                        isHeader = True

                        If ReportDisplayFormat = "P" Then
                            ' Template cells are repeated once per row of the window without
                            ' passing any data row.
                            For LoopIndex3 = strStartRowNo To strEndRowNo
                                For LoopIndex4 = 0 To MyTempDataTable.Rows.Count - 1
                                    Try
                                        MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(LoopIndex4)("CellId")).CopyToDataTable
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                                    'SKIPPING FUNCTION WILL REMOVE THE ADDITIONAL CELLS FROM
                                    'ELSE IF ALREADY SKIPPING => THEN WHILE ADDING CELL DONT INCREASE THE CELLOOP INDEX
                                    objTable.AddCell(StdardTableCell(MyTempDataTable.Rows(LoopIndex4), Nothing, Nothing, Nothing))
                                Next
                            Next
                        End If
                        If ReportDisplayFormat = "R" Then
                            Try
                                For LoopIndex3 = strStartRowNo To strEndRowNo
                                    ' Progress is reported once per data row of the current
                                    ' window.
                                    UpdateProgressBar(LoopIndex3, strEndRowNo, objBackgroundWorker)
                                    For CellLoopIndex = 0 To MyTempDataTable.Rows.Count - 1
                                        ' A cell without a control row is skipped, as in the
                                        ' other branches.
                                        Try
                                            MyControlDataTable = clsReports_Tables_Cells_Controls.Select("CellId=" & MyTempDataTable.Rows(CellLoopIndex)("CellId")).CopyToDataTable
                                        Catch ex As Exception
                                            Continue For
                                        End Try
                                        If TableDataTable Is Nothing Then
                                            ' This is logged for every cell of every row in the
                                            ' window.
                                            WriteErrorLogFile("No Records For- " & Reports_Tables_DT.Rows(TableIndex)("TableId"))
                                            objTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), Nothing, Nothing, Nothing))
                                        Else
                                            objTable.AddCell(StdardTableCell(MyTempDataTable.Rows(CellLoopIndex), TableDataTable(LoopIndex3), TableDataTable, LoopIndex3))
                                        End If
                                    Next
                                Next
                            Catch ex As Exception
                                WriteErrorLogFile("ReportLoop " & vbNewLine & ex.Message)
                            End Try

                        End If

                        ' Alignment and spacing are applied only once all rows of the block have
                        ' been added.
                        objTable.HorizontalAlignment = clsReports_Tables.Rows(TableIndex)("TableAlignment")
                        objTable.SpacingAfter = clsReports_Tables.Rows(TableIndex)("SpacingAfter")
                        objTable.SpacingBefore = clsReports_Tables.Rows(TableIndex)("SpacingBefore")

                        ' Every data template row writes out the table built up to that point.
                        IndentTable(objdocument, objTable, objHorizontalTable)

                        ' The second test holds on every pass, so a new page follows each data
                        ' block unless it is the last template row.
                        If LoopIndex2 < clsReports_Tables.Rows(TableIndex)("TableRows") - 1 And LoopIndex1 <= TotalSets Then
                            objdocument.NewPage()
                        End If
                    End If

                Next
            Next
        Catch ex As Exception
            ' Content already written to the document stays in place when a later step fails.
            WriteErrorLogFile("CreateSplitTable" & vbNewLine & ex.Message)
        End Try
    End Sub

#End Region
End Class
