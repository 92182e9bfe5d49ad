Imports System.IO
Imports Syncfusion.Pdf
Imports Syncfusion.Pdf.Graphics
Imports Syncfusion.PdfViewer.Windows
Imports Syncfusion.Pdf.Parsing
Imports Syncfusion.Pdf.Net
Imports System.Data
Imports DalviTor_2_2_Functions

Partial Public Class Report_Builder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds SQL text for reports on this form by filling placeholder tokens in a stored query
    ''' from the form's selectors, assembling WHERE clauses from up to five condition columns of a
    ''' data row, and expanding a query into a UNION ALL across other online databases holding the
    ''' same table. ReportCustomQuery leaves its result in the shared strQuery field, which
    ''' MultipleDBQuery then reads, so ReportCustomQuery must run first. Filter values are looked up
    ''' in the first row of ReportFormDataTable by the text before the first caret. Several methods
    ''' share the scratch fields strTempString and strTempArray, so those values do not survive from
    ''' one call to the next.
    ''' </summary>
    Private Function MultipleDBQuery(ByVal MySourceDataRow As DataRow) As String
        Try
            ' The CASE yields null for databases that are not ONLINE, so only online databases
            ' with a user table ('U') named by the row's DataTable column pass the IS NOT NULL
            ' test.
            strTempString = "SELECT name FROM   sys.databases WHERE  CASE WHEN state_desc = 'ONLINE' 
                        THEN OBJECT_ID(QUOTENAME(name) + '.[dbo].[" & MySourceDataRow("DataTable") & "]', 'U') END IS NOT NULL"
            MyTempDataTable = GetSQLDataTable(strTempString, strSQlConnectionString, True, OutEx)
            If OutEx IsNot Nothing Then
                ' A log entry is written on success and on failure, with the connection string and
                ' query encrypted; only a failure fills the message, and OutEx is then reset so
                ' the next call does not see an old error.
                WriteErrorLogFileXml("Batch", MySourceDataRow("SourceAlias").ToString, "BatchNo MultipleDB", clsCryptography.Encrypt(strSQlConnectionString), clsCryptography.Encrypt(strTempString), String.Empty, OutEx.Message)
                OutEx = Nothing
            Else
                WriteErrorLogFileXml("Batch", MySourceDataRow("SourceAlias").ToString, "BatchNo MultipleDB", clsCryptography.Encrypt(strSQlConnectionString), clsCryptography.Encrypt(strTempString), String.Empty, String.Empty)
            End If
            ' strTempString is emptied here because it now collects the union text.
            strTempString = String.Empty
            If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                For x As Integer = 0 To MyTempDataTable.Rows.Count - 1
                    ' The row's own source database is skipped, so if it is the only match the
                    ' result is an empty string.
                    If MyTempDataTable.Rows(x)("name") = MySourceDataRow("SourceDataBase") Then
                        Continue For
                    End If
                    strTempString1 = "[" & MyTempDataTable.Rows(x)("name") & "]" & ".dbo.[" & MySourceDataRow("DataTable") & "]"
                    If strTempString <> String.Empty Then
                        strTempString += " UNION ALL " & vbCrLf
                    End If
                    ' Each part is strQuery with the table name swapped for a three-part name;
                    ' with table [Batch] and database Plant2, "[" + "[Plant2].dbo.[Batch]" + "]"
                    ' gives doubled brackets, which the next two replaces collapse back to
                    ' [Plant2].dbo.[Batch].
                    strTempString += strQuery.Replace(MySourceDataRow("DataTable"), strTempString1)
                    strTempString = strTempString.Replace("[[", "[")
                    strTempString = strTempString.Replace("]]", "]")
                Next
            End If
            Return strTempString
        Catch ex As Exception
            WriteErrorLogFileXml("Batch", MySourceDataRow("SourceAlias").ToString, "BatchNo MultipleDB", String.Empty, String.Empty, String.Empty, ex.Message)
            ' Any exception is logged with the connection and query fields left empty, and the
            ' caller gets an empty string.
            Return String.Empty
        End Try
    End Function
    Private Sub Report_Builder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub
    ''' <summary>
    ''' Tokens are replaced as plain text, and the result is both stored in strQuery and returned;
    ''' tokens for hidden selectors stay in the text unchanged.
    ''' </summary>
    Private Function ReportCustomQuery(ByVal strCustomQuery) As String
        strQuery = strCustomQuery

        'replace From and To date
        strQuery = strQuery.Replace("{FromDateTime}", "'" & TranslateDateTime(dtpFD.Value) & "'")

        ' Both range dates come from the pickers' Value and are wrapped in single quotes after
        ' TranslateDateTime.
        strQuery = strQuery.Replace("{ToDateTime}", "'" & TranslateDateTime(dtpTD.Value) & "'")

        strQuery = strQuery.Replace("{ReportType}", "'" & strReportType & "'")

        strQuery = strQuery.Replace("{ReportName}", "'" & ReplaceStr1(cmbRN.Text) & "'")

        ' ReportCode is inserted without quotes from the item's Tag, so a report must be selected;
        ' a SelectedIndex of -1 makes the Items lookup throw.
        strQuery = strQuery.Replace("{ReportCode}", ReplaceStr1(cmbRN.Items(cmbRN.SelectedIndex).Tag))

        If cmbU.Visible = True Then
            strQuery = strQuery.Replace("{Unit_Name}", "'" & ReplaceStr1(cmbU.Text) & "'")
            ' The unit Tag holds "code^desc"; for example "U01^Main" gives {Unit_Code}=U01 and
            ' {Unit_Desc}=Main, both without quotes, so a non-empty Tag must contain a caret.
            strTempString = cmbU.Items(cmbU.SelectedIndex).Tag.ToString
            If strTempString IsNot Nothing AndAlso strTempString <> String.Empty Then
                strTempArray = strTempString.Split("^")
                strQuery = strQuery.Replace("{Unit_Code}", ReplaceStr1(strTempArray(0)))
                strQuery = strQuery.Replace("{Unit_Desc}", ReplaceStr1(strTempArray(1)))
            Else
                ' An empty Tag turns both tokens into an empty SQL literal.
                strQuery = strQuery.Replace("{Unit_Code}", "''")
                strQuery = strQuery.Replace("{Unit_Desc}", "''")
            End If
            strTempString = String.Empty
        End If

        If cmbSU.Visible Then
            strQuery = strQuery.Replace("{Sub_Unit_Name}", "'" & ReplaceStr1(cmbSU.Text) & "'")
            ' The sub-unit Tag follows the same "code^desc" rule as the unit Tag above.
            strTempString = cmbSU.Items(cmbSU.SelectedIndex).Tag.ToString
            If strTempString IsNot Nothing AndAlso strTempString <> String.Empty Then
                strTempArray = strTempString.Split("^")
                strQuery = strQuery.Replace("{Sub_Unit_Code}", ReplaceStr1(strTempArray(0)))
                strQuery = strQuery.Replace("{Sub_Unit_Desc}", ReplaceStr1(strTempArray(1)))
            Else
                strQuery = strQuery.Replace("{Sub_Unit_Code}", "''")
                strQuery = strQuery.Replace("{Sub_Unit_Desc}", "''")
            End If
            strTempString = String.Empty
        End If

        If cmbPR.Visible Then
            strQuery = strQuery.Replace("{ProductName}", "'" & ReplaceStr1(cmbPR.Text) & "'")
            ' ProductCode is inserted without quotes, while ProductName is quoted.
            strQuery = strQuery.Replace("{ProductCode}", ReplaceStr1(cmbPR.Items(cmbPR.SelectedIndex).Tag.ToString))
        End If

        strQuery = strQuery.Replace("{BatchNo}", "'" & ReplaceStr1(cmbBHN.Text.ToString) & "'")
        ' BatchId gets the selected item's Value only when the list holds more than one item; with
        ' zero or one item it becomes an empty literal.
        If cmbBHN.Items.Count > 1 Then
            strQuery = strQuery.Replace("{BatchId}", "'" & ReplaceStr1(cmbBHN.SelectedItem.Value.ToString) & "'")
        Else
            strQuery = strQuery.Replace("{BatchId}", "''")
        End If

        ' Batch start and end come from the pickers' Text, not their Value as the range dates do.
        strQuery = strQuery.Replace("{BatchStartTime}", "'" & TranslateDateTime(dtpST.Text) & "'")

        strQuery = strQuery.Replace("{BatchEndTime}", "'" & TranslateDateTime(dtpET.Text) & "'")

        'Filling LotNo and LotId
        strQuery = strQuery.Replace("{LotNo}", "'" & ReplaceStr1(cmbLN.Text.ToString) & "'")
        ' LotId follows the same item-count rule as BatchId.
        If cmbLN.Items.Count > 1 Then
            strQuery = strQuery.Replace("{LotId}", "'" & ReplaceStr1(cmbLN.SelectedItem.Value.ToString) & "'")
        Else
            strQuery = strQuery.Replace("{LotId}", "''")
        End If

        Return strQuery
    End Function

    ''' <summary>
    ''' Panels 1 to 5 are checked in order, and a field is required when its label Tag is "Y"; the
    ''' first visible required field that is blank after Trim gets a message and focus, and Exit
    ''' Function then returns the function's default value, False.
    ''' </summary>
    Private Function ValidateAddon() As Boolean
        Dim blnRetStatus As Boolean = True
        If pnlAF1.Visible = True Then
            ' And does not short-circuit, so all three parts are evaluated each time.
            If txtAF1.Visible = True And lblAF1.Tag = "Y" And txtAF1.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & lblAF1.Text.ToUpper, MsgBoxStyle.Information)
                txtAF1.Focus()
                blnRetStatus = False
                Exit Function
            End If
        End If
        If pnlAF2.Visible = True Then
            If txtAF2.Visible = True And lblAF2.Tag = "Y" And txtAF2.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & lblAF2.Text.ToUpper, MsgBoxStyle.Information)
                txtAF2.Focus()
                blnRetStatus = False
                Exit Function
            End If
        End If

        If pnlAF3.Visible = True Then
            If txtAF3.Visible = True And lblAF3.Tag = "Y" And txtAF3.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & lblAF3.Text.ToUpper, MsgBoxStyle.Information)
                txtAF3.Focus()
                blnRetStatus = False
                Exit Function
            End If
        End If

        If pnlAF4.Visible = True Then
            If txtAF4.Visible = True And lblAF4.Tag = "Y" And txtAF4.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & lblAF4.Text.ToUpper, MsgBoxStyle.Information)
                txtAF4.Focus()
                blnRetStatus = False
                Exit Function
            End If
        End If

        If pnlAF5.Visible = True Then
            If txtAF5.Visible = True And lblAF5.Tag = "Y" And txtAF5.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & lblAF5.Text.ToUpper, MsgBoxStyle.Information)
                txtAF5.Focus()
                blnRetStatus = False
                Exit Function
            End If
        End If

        Return blnRetStatus
    End Function

    Private Sub lblFD_DoubleClick(sender As Object, e As EventArgs)

    End Sub

    Private Sub lblFD_ContextMenuStripChanged(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' For each i from 1 to 5, columns such as strConditionFor + "WhereField1" are read; with type
    ''' AND, field Status, condition "=" and filter Open, a condition becomes " AND ( [Status] =
    ''' 'Open' OR ''='Open')", and the OR term makes it true when the value is empty.
    ''' </summary>
    Private Function SQLWhereCaluse(ByVal dr As DataRow, ByVal strConditionFor As String) As String
        ' The clause starts as a single space and is returned that way when no condition applies.
        SQLWhereCaluse = " "
        For i As Integer = 1 To 5
            strTempString = String.Empty
            ' A null column joined with "" becomes empty, so the first blank field ends the loop
            ' and later conditions are ignored.
            If dr(strConditionFor & "WhereField" & i.ToString) & "" = String.Empty Then
                Exit For
            Else
                ' Conditions whose looked-up filter value is empty or "0" are dropped, while the
                ' loop continues with the next index.
                If ValidateWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "")) = False Then
                    Continue For
                End If
                strTempString += " " & dr(strConditionFor & "WhereFieldType" & i.ToString) & ""
                strTempString += " " & dr(strConditionFor & "WhereOpenBracket" & i.ToString) & ""
                strTempString += " [" & dr(strConditionFor & "WhereField" & i.ToString) & "]"
                If dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "%like" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "like%" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "%like%" Then
                    ' The word like in the pattern is replaced by the value, so "like%" with AB
                    ' gives Like 'AB%'.
                    strTempString += " Like '" & (dr(strConditionFor & "WhereCondition" & i.ToString) & "").ToString.Replace("like", ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "")) & "")) & "'"
                End If
                If dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "%not like" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "not like%" Or ReplaceStr1(dr(strConditionFor & "WhereCondition" & i.ToString) & "") = "%not like%" Then
                    strTempString += " not like '" & (dr(strConditionFor & "WhereCondition" & i.ToString) & "").ToString.Replace("not like", ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "") & ""))) & "'"
                End If
                If dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "=" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "<>" Then
                    strTempString += " " & dr(strConditionFor & "WhereCondition" & i.ToString) & ""
                    strTempString += " '" & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "")) & "") & "'"
                End If
                If dr(strConditionFor & "WhereCondition" & i.ToString) & "" = ">" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "<" Then
                    strTempString += " " & dr(strConditionFor & "WhereCondition" & i.ToString) & ""
                    strTempString += " '" & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "")) & "") & "'"
                End If
                If dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "in" Or dr(strConditionFor & "WhereCondition" & i.ToString) & "" = "not in" Then
                    strTempString += " " & dr(strConditionFor & "WhereCondition" & i.ToString) & ""
                    ' in and not in use the raw filter text rather than the looked-up value, and
                    ' carets become "','", so a^b gives ('a','b').
                    strTempString += " ('" & ReplaceStr1((dr(strConditionFor & "WhereFilter" & i.ToString) & "").ToString).Replace("^", "','") & "')"
                End If
                ' This closing parenthesis pairs with the one inserted before the field name on
                ' the next line.
                strTempString += " OR ''='" & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & i.ToString & "")) & "") & "')"
                ' Replace rewrites every " [field]" in the condition, not only the first one.
                strTempString = strTempString.Replace(" [" & dr(strConditionFor & "WhereField" & i.ToString) & "]", "( [" & dr(strConditionFor & "WhereField" & i.ToString) & "]")

                strTempString += " " & dr(strConditionFor & "WhereCloseBracket" & i.ToString) & ""
                SQLWhereCaluse += " " & strTempString
            End If
        Next
        Return SQLWhereCaluse
    End Function

    ''' <summary>
    ''' The text before the first caret names a column in the first row of ReportFormDataTable; if
    ''' the lookup throws (missing column, no rows or no table) the input comes back unchanged, and
    ''' an empty input also returns as it is.
    ''' </summary>
    Private Function GetWhereFilterValue(ByVal strWhereFilter As String) As String
        GetWhereFilterValue = strWhereFilter
        strWhereFilterArray = strWhereFilter.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
        If strWhereFilterArray.Length > 0 Then
            Try
                GetWhereFilterValue = ReportFormDataTable.Rows(0)(strWhereFilterArray(0))
            Catch ex As Exception
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns False only when the lookup succeeds and the value is empty or "0"; any lookup
    ''' failure leaves True, so the condition is kept.
    ''' </summary>
    Private Function ValidateWhereFilterValue(ByVal strWhereFilter As String) As Boolean
        ValidateWhereFilterValue = True
        strWhereFilterArray = strWhereFilter.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
        If strWhereFilterArray.Length > 0 Then
            Try
                If ReportFormDataTable.Rows(0)(strWhereFilterArray(0)) = String.Empty Or ReportFormDataTable.Rows(0)(strWhereFilterArray(0)) = "0" Then
                    ValidateWhereFilterValue = False
                End If
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' Makes sure the PdfReport folder exists under the startup path, sets pdfPath to a name
    ''' stamped yyyyMMdd_HHmmss, then deletes the folder's top-level files matching *.xml*.
    ''' </summary>
    Private Sub ClearErrorLogFile()
        Try
            Dim CurrentDate As System.DateTime = System.DateTime.Now
            Dim strfolderpath As String
            strfolderpath = Application.StartupPath & "\PdfReport\"
            If Not IO.Directory.Exists(strfolderpath) Then
                IO.Directory.CreateDirectory(strfolderpath)
            End If

            pdfPath = strfolderpath & String.Format("{0}.pdf", CurrentDate.ToString("yyyyMMdd") & "_" & CurrentDate.ToString("HHmmss"))
            Dim MyDirectory As String = strfolderpath
            ' An exception while deleting ends the loop silently, so the remaining files are left
            ' in place.
            For Each sFile As String In System.IO.Directory.GetFiles(MyDirectory, "*.xml*", System.IO.SearchOption.TopDirectoryOnly)
                System.IO.File.Delete(sFile)
            Next
        Catch ex As Exception
        End Try
    End Sub

End Class
