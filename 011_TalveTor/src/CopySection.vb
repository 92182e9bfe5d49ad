' Copies one section of a report's layout into another report by walking five linked SQLite tables
' in order: tables, their cells, the cells' controls, and, when asked, the controls' tags and each
' tag's graph rows. For each source row an INSERT is built from that table's own column list, and
' the id it returns becomes the parent for the next level down. The column list of each table is
' read once per instance and kept in a field. The value clause swaps report and parent ids for the
' new ones and copies every other column from the source row.
Imports TalveTor_Functions

Public Class CopySection

    ''' <summary>
    ''' Working SQL text shared by all three methods; GetInsertQuery overwrites it, so callers build
    ''' their own query only after that call returns.
    ''' </summary>
    Private strQuery As String
    Private strValueQuery As String
    Private strReportTables_InsertQuery As String
    Private strReportTables_Cell_InsertQuery As String
    Private strReportTables_Controls_InsertQuery As String
    Private strReportTables_Controls_Tags_InsertQuery As String
    Private strReportTables_Controls_Graph_InsertQuery As String
    ''' <summary>
    ''' Ids returned by the last insert at each level; each one is the parent id passed to the next
    ''' level's inserts.
    ''' </summary>
    Private intTableId As Integer
    Private intCellId As Integer
    Private intControlId As Integer
    Private intControlTagId As Integer
    Private intControlGraphId As Integer
    Private dtReport_Tables As DataTable
    Private dtReport_Cell As DataTable
    Private dtReport_Control As DataTable
    Private dtReport_Control_Tags As DataTable
    Private dtReport_ControlGraph As DataTable
    Private MyDataTable As DataTable

    ''' <summary>
    ''' Returns True once every level has been walked, or False if any step throws; rows inserted
    ''' before the failure are not removed by this code.
    ''' </summary>
    Public Function CopySection(ByVal lngOldReportId As Long, ByVal lngNewReportId As Long, ByVal strReportSection As String, ByVal strWithTagMappings As String) As Boolean

        Try

            'Get all tables from old report with given section
            strQuery = "SELECT * FROM Reports_Tables WHERE ReportSection='" & Replace(strReportSection, "'", "''") & "' AND ReportId=" & lngOldReportId & ""
            ' The section text has its single quotes doubled before going into the query, so a
            ' section named A'B is matched as 'A''B'.
            dtReport_Tables = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            For x = 0 To dtReport_Tables.Rows.Count - 1
                'Insert new table record to new report
                If IsNothing(strReportTables_InsertQuery) Then strReportTables_InsertQuery = GetInsertQuery("Reports_Tables")
                ' The INSERT head for a table is built on first use and reused for every later row
                ' and call on this instance.
                strQuery = strReportTables_InsertQuery & Environment.NewLine & GetValueClause(strReportTables_InsertQuery, dtReport_Tables.Rows(x), lngNewReportId)
                ' The returned value is taken as the new table's id, and its cells are copied only
                ' when it is above zero.
                intTableId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                If intTableId > 0 Then
                    'Check for corresponding table in old report and collect cells details
                    strQuery = "SELECT * FROM Reports_Tables_Cells WHERE TableId='" & dtReport_Tables.Rows(x)("TableId") & "' AND ReportId=" & lngOldReportId & ""
                    ' Children are looked up by the old row's id, while their copies are linked to
                    ' the new id returned just above.
                    dtReport_Cell = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                    For y = 0 To dtReport_Cell.Rows.Count - 1
                        'Insert new cell record to new report table
                        If IsNothing(strReportTables_Cell_InsertQuery) Then strReportTables_Cell_InsertQuery = GetInsertQuery("Reports_Tables_Cells")
                        ' The new table id is passed as the parent value, so cell columns naming
                        ' TableId, CellId or ControlId receive it.
                        strQuery = strReportTables_Cell_InsertQuery & Environment.NewLine & GetValueClause(strReportTables_Cell_InsertQuery, dtReport_Cell.Rows(y), lngNewReportId, intTableId)
                        intCellId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                        If intCellId > 0 Then
                            'Check for corresponding cell in old report and collect controls details
                            strQuery = "SELECT * FROM Reports_Tables_Cells_Controls WHERE CellId='" & dtReport_Cell.Rows(y)("CellId") & "' AND ReportId=" & lngOldReportId & ""
                            dtReport_Control = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                            For z = 0 To dtReport_Control.Rows.Count - 1
                                'Insert new control details
                                If IsNothing(strReportTables_Controls_InsertQuery) Then strReportTables_Controls_InsertQuery = GetInsertQuery("Reports_Tables_Cells_Controls")

                                strQuery = strReportTables_Controls_InsertQuery & Environment.NewLine & GetValueClause(strReportTables_Controls_InsertQuery, dtReport_Control.Rows(z), lngNewReportId, intCellId)
                                intControlId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                                If intControlId > 0 Then
                                    'Check for corresponding control tags details
                                    If strWithTagMappings = "YES" Then
                                        ' Tags, and the graph rows under them, are copied only
                                        ' when the caller passes "YES"; otherwise the copy stops
                                        ' at controls.
                                        strQuery = "SELECT * FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId='" & dtReport_Control.Rows(z)("ControlId") & "' AND ReportId=" & lngOldReportId & ""
                                        dtReport_Control_Tags = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                                        For xyz = 0 To dtReport_Control_Tags.Rows.Count - 1
                                            'Insert corresponding control tags details
                                            If IsNothing(strReportTables_Controls_Tags_InsertQuery) Then strReportTables_Controls_Tags_InsertQuery = GetInsertQuery("Reports_Tables_Cells_Controls_Tags")
                                            strQuery = strReportTables_Controls_Tags_InsertQuery & Environment.NewLine & GetValueClause(strReportTables_Controls_Tags_InsertQuery, dtReport_Control_Tags.Rows(xyz), lngNewReportId, intControlId)
                                            intControlTagId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                                            If intControlTagId > 0 Then
                                                'Check for corresponding control graph details
                                                strQuery = "SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph WHERE ControlTagId='" & dtReport_Control_Tags.Rows(xyz)("ControlTagId") & "' AND ReportId=" & lngOldReportId & ""
                                                dtReport_ControlGraph = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                                                For pq = 0 To dtReport_ControlGraph.Rows.Count - 1
                                                    'Insert control graph details
                                                    If IsNothing(strReportTables_Controls_Graph_InsertQuery) Then strReportTables_Controls_Graph_InsertQuery = GetInsertQuery("Reports_Tables_Cells_Controls_Tags_Graph")
                                                    ' Graph rows take the new control id as parent value
                                                    ' and the new tag id as the second value, which
                                                    ' fills columns naming ControlTagId.
                                                    strQuery = strReportTables_Controls_Graph_InsertQuery & Environment.NewLine & GetValueClause(strReportTables_Controls_Graph_InsertQuery, dtReport_ControlGraph.Rows(pq), lngNewReportId, intControlId, intControlTagId)
                                                    intControlGraphId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            ' Reached even when the section has no tables, so an empty section still counts as
            ' success.
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds "INSERT INTO name (col,col,...)" from the table's schema, with no VALUES part.
    ''' </summary>
    Private Function GetInsertQuery(ByVal TableName As String) As String

        'Get table schema of corresponding tablename
        strQuery = "PRAGMA table_info(" & TableName & ");"
        MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
        If MyDataTable.Rows.Count > 0 Then
            'Create Insert query with tablename
            strQuery = "INSERT INTO " & TableName & " ("
            ' The loop starts at 1, so the first declared column is left out and the insert
            ' supplies no value for it.
            For x = 1 To MyDataTable.Rows.Count - 1
                strQuery = strQuery & MyDataTable.Rows(x)("name").ToString() & ","
            Next
            'Trim it
            strQuery = strQuery.TrimEnd(",")
            ' For columns ReportId, TableId, Caption this gives "INSERT INTO Reports_Tables_Cells
            ' (TableId,Caption)" after the trailing comma is trimmed.
            strQuery = strQuery & ")"
        End If
        ' The schema table is only needed to build the text, so it is released before returning.
        If Not IsNothing(MyDataTable) Then MyDataTable.Dispose()
        Return strQuery

    End Function

    ''' <summary>
    ''' Turns an INSERT head into a matching VALUES clause, taking columns in the same order so
    ''' values line up with names.
    ''' </summary>
    Private Function GetValueClause(ByVal strColumns As String, ByVal drValueRow As DataRow, ByVal lngNewReportId As Long, Optional ByVal lngParentFieldId As Long = 0, Optional ByVal lngValue2 As Long = 0) As String

        'Get the value of columns for each record fetched and build its corresponding VALUE clause
        strColumns = strColumns.TrimEnd(")")

        ' The head must contain "("; the part after it, with the closing bracket already trimmed,
        ' is split on commas into column names.
        Dim strBySpace() As String = strColumns.Split("(")
        strBySpace = strBySpace(1).Split(",")

        If strBySpace.Length > 0 Then
            strValueQuery = "VALUES ("

            For i = 0 To strBySpace.Length - 1
                ' Matching is by substring and in this order, so any column whose name contains
                ' ReportId gets the new report id before the other checks run.
                If strBySpace(i).Contains("ReportId") Then
                    strValueQuery = strValueQuery & lngNewReportId & ","
                ElseIf strBySpace(i).Contains("TableId") = True Or strBySpace(i).Contains("CellId") = True Or strBySpace(i).Contains("ControlId") Then
                    ' All three id names map to one parent value, so a table holding more than one
                    ' of them gets the same number in each.
                    strValueQuery = strValueQuery & lngParentFieldId & ","
                ElseIf strBySpace(i).Contains("ControlTagId") Then
                    ' With columns TableId, ControlTagId, Caption and values 7 and 12, this gives
                    ' VALUES (7,12,'...').
                    strValueQuery = strValueQuery & lngValue2 & ","
                Else
                    ' Other columns are read from the source row by the same name, so a column
                    ' missing there throws and the whole copy returns False; a present value is
                    ' passed through ReplaceStr1 and quoted.
                    If Not IsNothing(drValueRow(strBySpace(i).ToString())) AndAlso Not IsDBNull(drValueRow(strBySpace(i).ToString())) Then
                        strValueQuery = strValueQuery & "'" & ReplaceStr1(drValueRow(strBySpace(i).ToString())) & "'" & ","
                    Else
                        Try
                            If IsDBNull(drValueRow(strBySpace(i).ToString())) Then
                                ' A database null is written as the keyword NULL, unquoted.
                                strValueQuery = strValueQuery & "NULL" & ","
                            Else
                                strValueQuery = strValueQuery & "'" & drValueRow(strBySpace(i).ToString()) & "'" & ","
                            End If
                        Catch ex As Exception
                            strValueQuery = strValueQuery & "'" & drValueRow(strBySpace(i).ToString()) & "'" & ","
                        End Try
                    End If
                End If
            Next

            ' Only the last comma is left after the loop, since every branch appends exactly one
            ' value and one comma.
            strValueQuery = strValueQuery.TrimEnd(",")
            strValueQuery = strValueQuery & ")"

        End If

        Return strValueQuery

    End Function

End Class
