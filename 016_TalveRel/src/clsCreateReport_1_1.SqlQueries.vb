Option Explicit On
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports NPOI
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.HSSF.Util

Imports System.Web.UI.WebControls


Imports TalveRel.clsCreateReport_1_1
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modDeclaration

Imports DalviTor_2_2_Functions.modConstants


Imports DalviTor_2_2_Functions.modPublic_Vars
Imports DalviTor_2_2_Functions.modStructures
Imports System.Data.OleDb

Imports Opc.Ua
Imports Opc.Ua.Client

Partial Public Class clsCreateReport_1_1

    ''' <summary>
    ''' Resolves a filter spec to a value. The first non-empty "^" piece names a column: row 0 of
    ''' ReportFormDataTable is tried first, then drEvent. If neither lookup works, the spec text
    ''' itself is returned. Example: "Area^" reads column Area.
    ''' </summary>
    Private Function GetWhereFilterValue(ByVal strWhereFilter As String, Optional ByVal drEvent As System.Data.DataRow = Nothing) As String
        Dim strValue As String = strWhereFilter
        ' strWhereFilterArray is a class-level field shared with ValidateWhereFilterValue, so each
        ' call overwrites it. Empty input gives no pieces, and the input comes back unchanged.
        strWhereFilterArray = strWhereFilter.Split({"^"}, StringSplitOptions.RemoveEmptyEntries)

        If strWhereFilterArray.Length > 0 Then
            Try
                strValue = ReportFormDataTable.Rows(0).Item(strWhereFilterArray(0))
            Catch ex As Exception
                Try
                    If Not IsNothing(drEvent) Then
                        ' Braces are stripped for the event row only, so "{Batch}" reads drEvent
                        ' column Batch.
                        strValue = drEvent.Item(strWhereFilterArray(0).Replace("{", "").Replace("}", "")).ToString
                    End If
                Catch ex1 As Exception

                End Try
            End Try
        End If

        Return strValue
    End Function

    ''' <summary>
    ''' Returns False only when the named form column exists and holds an empty string or "0". A
    ''' missing column or any other exception leaves the result True, so the condition is kept.
    ''' </summary>
    Private Function ValidateWhereFilterValue(ByVal strWhereFilter As String) As Boolean
        Dim blnValue As Boolean = True
        strWhereFilterArray = strWhereFilter.Split({"^"}, StringSplitOptions.RemoveEmptyEntries)

        If strWhereFilterArray.Length > 0 Then
            Try
                ' Or does not short-circuit, so the column is read twice. A column that does not
                ' exist throws here and falls into the empty Catch.
                If ReportFormDataTable.Rows(0).Item(strWhereFilterArray(0)) = String.Empty Or ReportFormDataTable.Rows(0).Item(strWhereFilterArray(0)) = "0" Then
                    blnValue = False
                End If
            Catch ex As Exception

            End Try
        End If

        Return blnValue
    End Function

    ''' <summary>
    ''' Builds up to five conditions from the WhereField1..5 groups in row 0 of MyTempDataTable.
    ''' Each condition is appended directly to the query text; this method adds no WHERE keyword of
    ''' its own.
    ''' </summary>
    Private Function SQLWhereCaluse() As String
        Dim strValue As String = " "

        indexLoop = 1
        Do
            strTempString = String.Empty
            ' The first empty WhereField ends the scan, so any groups after a gap are ignored.
            If MyTempDataTable.Rows(0)(("WhereField" & indexLoop.ToString)) & "" = String.Empty Then
                Exit Do
            End If

            ' A condition whose form value is blank or "0" is skipped entirely, including its
            ' WhereFieldType and bracket text.
            If ValidateWhereFilterValue(MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString) & "")) = False Then
            Else
                strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereFieldType" & indexLoop.ToString)) & ""

                strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereOpenBracket" & indexLoop.ToString)) & ""

                strTempString = strTempString & " ["
                strTempString = strTempString & MyTempDataTable.Rows(0)(("WhereField" & indexLoop.ToString)) & ""
                strTempString = strTempString & "]"

                ' For the like forms, the word "like" is replaced by the resolved value. Example:
                ' "%like%" with value A1 gives Like '%A1%'.
                If (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "%like" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "like%" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "%like%" Then
                    strTempString = strTempString & " Like '" & (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "").ToString.Replace("like", ReplaceStr1(GetWhereFilterValue(MyTempDataTable.Rows(0)("WhereFilter" & indexLoop.ToString), Nothing) & "")) & "'"
                End If

                If (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "%not like" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "not like%" Or (ReplaceStr1((MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "")) = "%not like%") Then
                    strTempString = strTempString & " not like '" & (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "").ToString.Replace("not like", ReplaceStr1(GetWhereFilterValue(MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString)) & ""))) & "'"
                End If

                If (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "=" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "<>" Then
                    strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & ""
                    strTempString = strTempString & " '" & ReplaceStr1(GetWhereFilterValue(MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString))) & "") & "'"
                End If

                If (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = ">" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "<" Then
                    strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & ""
                    strTempString = strTempString & " '" & ReplaceStr1(GetWhereFilterValue(MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString))) & "") & "'"
                End If

                ' The in lists read the raw WhereFilter text rather than a resolved value. Each
                ' "^" piece is quoted, so "A^B" gives ('A','B'). Empty pieces are kept as ''.
                If (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "in" Or (MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & "") = "not in" Then
                    strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereCondition" & indexLoop.ToString)) & ""
                    strTempString = strTempString & " ('" & String.Join("','", Array.ConvertAll(Of String, String)((MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString)) & "").ToString.Split("^"c), Function(strItem) ReplaceStr1(strItem) & "")) & "')"
                End If

                ' Appends an OR term that is true whenever the resolved value is empty, and closes
                ' the parenthesis opened on the next replace.
                strTempString = strTempString & " OR ''='" & ReplaceStr1(GetWhereFilterValue(MyTempDataTable.Rows(0)(("WhereFilter" & indexLoop.ToString))) & "") & "')"

                ' Inserts "(" before the field so the comparison and the OR term group together.
                ' Example: with operator "=" and value A1 this gives ( [Area] = 'A1' OR ''='A1').
                strTempString = strTempString.Replace(" [" & MyTempDataTable.Rows(0)(("WhereField" & indexLoop.ToString)) & "]", "( [" & MyTempDataTable.Rows(0)(("WhereField" & indexLoop.ToString)) & "]")
                strTempString = strTempString & " " & MyTempDataTable.Rows(0)(("WhereCloseBracket" & indexLoop.ToString)) & ""

                strValue = strValue & " " & strTempString
            End If

            indexLoop = indexLoop + 1
            If indexLoop > 5 Then Exit Do
        Loop

        ' With no usable conditions, the result is a single space.
        SQLWhereCaluse = strValue
        Exit Function

    End Function

    ''' <summary>
    ''' Builds a three-level SELECT over the table in DataTable. The inner level renames DateTimeCol
    ''' to LogDateTime and adds the filters. The middle level shifts LogDateTime by TimeOffSet
    ''' minutes and applies the report time window. The outer level keeps LogDateTime and the tag
    ''' columns.
    ''' </summary>
    Private Function ColumnTableSQlQuery() As String
        Dim strColumns As String = String.Empty

        strQuery = String.Empty

        'Loop to get field columns
        For indexLoop = 0 To MyTempDataTable.Rows.Count - 1

            ' The comma is added before the duplicate check, so a skipped duplicate must trim it
            ' again.
            If strColumns <> String.Empty Then
                strColumns = strColumns & ","
            End If

            ' The tag that is also the date column is emitted shifted by its own TimeOffSet
            ' minutes, under its own name.
            If MyTempDataTable.Rows(indexLoop)("TagPath") = MyTempDataTable.Rows(0)("DateTimeCol") Then
                If Not strColumns.Contains("[" & MyTempDataTable.Rows(indexLoop)("TagPath") & "]") Then
                    strColumns = strColumns & " DateAdd(n, " & MyTempDataTable.Rows(indexLoop)("TimeOffSet").ToString & ",[" & MyTempDataTable.Rows(indexLoop)("TagPath") & "]) as [" & MyTempDataTable.Rows(indexLoop)("TagPath") & "]"
                Else
                    strColumns = strColumns.TrimEnd(",")
                End If
            Else
                If Not strColumns.Contains("[" & MyTempDataTable.Rows(indexLoop)("TagPath") & "]") Then
                    strColumns = strColumns & "[" & MyTempDataTable.Rows(indexLoop)("TagPath") & "] AS [" & MyTempDataTable.Rows(indexLoop)("TagPath") & "]"
                Else
                    strColumns = strColumns.TrimEnd(",")
                End If
            End If

        Next

        strQuery = "SELECT DateAdd(n, " & MyTempDataTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime]) as LogDateTime, " & strColumns & " FROM ("

        ' When ContainsSpecialChars reports a match, DateTimeCol is inserted as written, without
        ' brackets, so it can hold an expression.
        If Not ContainsSpecialChars(MyTempDataTable.Rows(0)("DateTimeCol")) Then
            strQuery = strQuery & "SELECT [" & MyTempDataTable.Rows(0)("DateTimeCol") & "] as LogDateTime," & strColumns
        Else
            strQuery = strQuery & "SELECT " & MyTempDataTable.Rows(0)("DateTimeCol") & " as LogDateTime," & strColumns
        End If

        strQuery = strQuery & " FROM [" & MyTempDataTable.Rows(0)("DataTable") & "](NoLock)"

        'SQL Condition
        If IsNothing(MyTempDataTable) = False Then
            If MyTempDataTable.Rows.Count > 0 Then

                If IsNothing(MyTemp3DataTable) = False Then
                    MyTemp3DataTable = Nothing
                End If

                ' The where conditions are added only when every tag row shares one TableId.
                ' MyTemp3DataTable is a shared field and is cleared again right after.
                MyTemp3DataTable = MyTempDataTable.DefaultView.ToTable(True, "TableId")

                If MyTemp3DataTable.Rows.Count = 1 Then
                    strQuery = strQuery & " " & SQLWhereCaluse()
                End If

                If IsNothing(MyTemp3DataTable) = False Then
                    MyTemp3DataTable = Nothing
                End If

                ''Source Filter
                If MyTempDataTable.Rows(0)("SourceFilter").ToString & "" <> String.Empty Then
                    ' SourceFilter text is passed through CustomQuery and appended after the
                    ' generated conditions.
                    strQuery = strQuery & " " & CustomQuery(MyTempDataTable.Rows(0)("SourceFilter").ToString)
                End If
            End If
        End If

        strQuery = strQuery & " )DT"

        ' The window comes from the batch times for report type BH, from the shift times when
        ' ShiftId is set, and from From/To otherwise. BETWEEN is inclusive, and it compares the
        ' shifted time. Example: with an offset of 60, a row logged at 07:30 counts as 08:30.
        If ReportFormDataTable.Rows(0)("ReportType") = "BH" Then
            strQuery = strQuery & " WHERE (DateAdd(n, " & MyTempDataTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")) & "')"
        ElseIf ReportFormDataTable.Rows(0)("ShiftId") & "" <> String.Empty Then
            strQuery = strQuery & " WHERE (DateAdd(n, " & MyTempDataTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")) & "')"
        Else
            strQuery = strQuery & " WHERE (DateAdd(n, " & MyTempDataTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")) & "')"
        End If

        strQuery = "SELECT LogDateTime," & strColumns & " FROM( " & strQuery & ") A"

        Return strQuery
    End Function

    ''' <summary>
    ''' Builds an EXEC call to CC_SP_ReadTags instead of a SELECT. The TimeOffSet shift is applied
    ''' in VB to the window ends, not in SQL.
    ''' </summary>
    Private Function WinCCTableSQlQuery() As String
        Dim strTags As String = String.Empty
        Dim strFromTime As String
        Dim strToTime As String

        strQuery = String.Empty

        'Loop to get field columns
        For indexLoop = 0 To MyTempDataTable.Rows.Count - 1

            ' Wrapping both sides in ";" gives whole-token matching, so tag 1 is not treated as
            ' already present in "11". Example: TagIds 5, 12, 5 give "5;12".
            If (";" & strTags & ";").Contains(";" & MyTempDataTable.Rows(indexLoop)("TagId") & ";") = False Then
                If strTags <> String.Empty Then
                    strTags = strTags & ";"
                End If

                strTags = strTags & MyTempDataTable.Rows(indexLoop)("TagId")
            End If


        Next


        If ReportFormDataTable.Rows(0)("ReportType") = "BH" Then
            ' CInt throws if TimeOffSet is not numeric. The window choice follows the same order
            ' as ColumnTableSQlQuery: batch, then shift, then From/To.
            strFromTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")))
            strToTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")))
        ElseIf ReportFormDataTable.Rows(0)("ShiftId") & "" <> String.Empty Then
            strFromTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")))
            strToTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")))
        Else
            strFromTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")))
            strToTime = DateAdd("n", CInt(MyTempDataTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")))
        End If

        ' DateAdd yields a Date that becomes text when assigned here. It is passed through
        ' TranslateDateTime again, the same conversion used on the inputs.
        strFromTime = TranslateDateTime(strFromTime)
        strToTime = TranslateDateTime(strToTime)

        ' The timestep is intLogInterval. The ordering and aggregation mode are fixed text in the
        ' call.
        WinCCTableSQlQuery = "EXEC  [CC_SP_ReadTags]
                    @List = N'" & strTags & "',
                    @TimeBegin = N'" & strFromTime & "',
                    @TimeEnd = N'" & strToTime & "',
                    @ORDERBYClause = N'TimeStamp ASC',
                    @Timestep = N'TIMESTEP=" & intLogInterval.ToString & ",1',
                    @Aggregationmode = 1;"
    End Function

End Class
