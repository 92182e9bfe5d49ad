' Builds display values for report cells from formula text stored with each control, and picks the
' logo image for logo controls. ExecuteAtFormula fills a tag value into an expression template,
' evaluates it and formats numeric results. ExecuteFormula works through a list of conditional
' rules. For each rule it finds a value to compare from the report, formula, e-signature or
' old-value tables, then returns the first rule result (text or font colour) that differs from the
' fallback. Both formula methods keep their working strings, rows and tables in class-level
' fields, so each call overwrites what the previous call left there. The tables they read must
' already be filled before either method is called.
Imports System.Data.OleDb
Imports System.Configuration
Imports System.Drawing.Printing
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms
Imports System.Drawing
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modDeclaration

Partial Public Class clsiTextSharpClass

#Region ".......Public Variables........"
#End Region ''---END PUBLIC VARIABLES

#Region ".......Private Variables........"
#End Region ' Private variables 


#Region "......User defined Functions......"

    ''' <summary>
    ''' Evaluates the control's formula template with the tag value substituted and returns the
    ''' formatted number. If the result is not numeric or evaluation fails, it returns the original
    ''' tag value.
    ''' </summary>
    Private Function ExecuteAtFormula(ByVal MyFormulaDataRow As DataRow, ByVal strTagValue As String) As Object
        '' To resolve the formula with tagvalue from datatable
        Dim strEvalResult As Object = strTagValue
        ' strTempString is a class-level field, not a local, so its content is replaced on every
        ' call.
        strTempString = MyFormulaDataRow("ControlText")
        ''Replace the formula string [TagValue] replace with current Tagvalue
        strTempString = strTempString.Replace("@Formula", String.Empty)
        ' Replace is case-sensitive, so only the exact spelling "TagValue" is substituted, at
        ' every place it occurs.
        strTempString = strTempString.Replace("TagValue", strTagValue)
        '' Execute the formula by using EVAL function
        Try
            strTempString = objEvalProvider.Eval(strTempString)
            ' A non-numeric evaluation result leaves strEvalResult at the raw tag value.
            If IsNumeric(strTempString) = True Then
                If MyFormulaDataRow("ControlFormat") > 0 Then
                    '' Round the value with the precision as per configuration.
                    strTempString = Math.Round(CDbl(strTempString), CInt(MyFormulaDataRow("ControlFormat")))
                End If
                ' ControlFormat gives the number of decimals and digit grouping is turned off. For
                ' example, template "@Formula TagValue*2" with tag "3.456" evaluates to 6.912;
                ' with ControlFormat 2 this rounds to 6.91 and formats as "6.91".
                strEvalResult = FormatNumber(strTempString, MyFormulaDataRow("ControlFormat"), TriState.UseDefault, TriState.UseDefault, TriState.False)
            End If
        Catch ex As Exception
            ' Errors are only logged, and the caller receives the unchanged tag value.
            WriteErrorLogFile("MyFormulaDataRow TagValue:-" & strTagValue & vbCrLf & ex.Message)
        End Try

        Return strEvalResult
    End Function
    ''' <summary>
    ''' Description : This function used to execute the function and resolve the after execute function result
    ''' </summary>
    Friend Function ExecuteFormula(ReplaceCondition As String, strValue As String, strFontColorValue As String, Optional RowIndex As Integer = 0) As String
        ' The fallback result is the font colour when one is given, otherwise the cell value. A
        ' rule counts as matched only when its result differs from this fallback.
        Dim returnValue As String = IIf(strFontColorValue = String.Empty, strValue, strFontColorValue)
        Try
            ' Rules are separated by "|", and empty segments (for example from a trailing "|") are
            ' skipped.
            strReplaceCondition = ReplaceCondition.Split("|")
            For intReplaceLoop = 0 To strReplaceCondition.Length - 1
                If strReplaceCondition(intReplaceLoop) = String.Empty Then
                    Continue For
                End If
                ' Each rule is split on "^" and read by fixed position. Index 0 is a column or
                ' field name, 2 a tag config id or column, 4 the comparison operator, 6 the
                ' comparison value, 8 the result, and 12 an alternate column.
                strFormulaArray = strReplaceCondition(intReplaceLoop).Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                ' The comparison value is upper-cased, and "{EMPTY}" becomes an empty string so
                ' that a rule can compare against blank values.
                strFormulaArray(6) = strFormulaArray(6).ToString.ToUpper.Replace("{EMPTY}", String.Empty)
                If strFormulaArray(6).Contains("~") Then
                    ' A value containing "~" names a column after the first "~". Its value is read
                    ' from row 0 of MyFormulaDataTable, first as a bracketed name and then, if
                    ' that fails, as the bare name.
                    strTemp = strFormulaArray(6).Split(New Char() {"~"})
                    If MyFormulaDataTable IsNot Nothing AndAlso MyFormulaDataTable.Rows.Count > 0 Then
                        Try
                            strFormulaArray(6) = MyFormulaDataTable.Rows(0)("[" & strTemp(1) & "]" & "")
                        Catch ex As Exception
                            strFormulaArray(6) = MyFormulaDataTable.Rows(0)(strTemp(1))
                        End Try
                    End If
                End If
                Try
                    If IsNumeric(strFormulaArray(6)) Then
                        ' Builds an IIF expression in which Condition is compared with the rule
                        ' value, and doubled single quotes are dropped. For example, operator ">",
                        ' value "50", result "Red" and cell value "42" with no font colour give
                        ' "IIF(Condition > 50,'Red','42')". Non-numeric values are wrapped in
                        ' quotes instead.
                        FormulaInputValue = "IIF(Condition " + strFormulaArray(4) + " " + strFormulaArray(6).Replace("''", "") + ",'" + strFormulaArray(8).Replace("''", "") + "','" & IIf(strFontColorValue = String.Empty, strValue, strFontColorValue) & "')"
                    Else
                        FormulaInputValue = "IIF(Condition " + strFormulaArray(4) + " '" + strFormulaArray(6).Replace("''", "") + "','" + strFormulaArray(8).Replace("''", "") + "','" & IIf(strFontColorValue = String.Empty, strValue, strFontColorValue) & "')"
                    End If
                Catch ex As Exception
                    returnValue = strValue
                End Try
                strReportFormDataTableValue = String.Empty
                ' Looks up the value to test, in this order: row 0 of the report form table by
                ' field 0, then the formula table at RowIndex by field 0, bracketed field 2, field
                ' 2, bracketed field 12 and field 12.
                If ReportFormDataTable.Columns.Contains(strFormulaArray(0)) Then
                    strReportFormDataTableValue = ReportFormDataTable.Rows(0).Item(strFormulaArray(0)) & ""
                ElseIf MyFormulaDataTable IsNot Nothing AndAlso MyFormulaDataTable.Rows.Count > 0 Then
                    If MyFormulaDataTable.Columns.Contains(strFormulaArray(0)) Then
                        strReportFormDataTableValue = MyFormulaDataTable.Rows(RowIndex).Item(strFormulaArray(0)) & ""
                    ElseIf MyFormulaDataTable.Columns.Contains("[" & strFormulaArray(2) & "]") Then
                        strReportFormDataTableValue = MyFormulaDataTable.Rows(RowIndex)("[" & strFormulaArray(2) & "]") & ""
                    ElseIf MyFormulaDataTable.Columns.Contains(strFormulaArray(2)) Then
                        strReportFormDataTableValue = MyFormulaDataTable.Rows(RowIndex)(strFormulaArray(2)) & ""
                    ElseIf MyFormulaDataTable.Columns.Contains("[" & strFormulaArray(12) & "]") Then
                        strReportFormDataTableValue = MyFormulaDataTable.Rows(RowIndex)("[" & strFormulaArray(12) & "]") & ""
                    ElseIf MyFormulaDataTable.Columns.Contains(strFormulaArray(12)) Then
                        strReportFormDataTableValue = MyFormulaDataTable.Rows(RowIndex)(strFormulaArray(12)) & ""
                    Else
                        Try
                            ' When no column matches and the rule compares against OPCGOOD, the
                            ' placeholders in the expression are filled in from the current value
                            ' instead of a table value.
                            If strFormulaArray(6).ToUpper = "OPCGOOD" Then
                                FormulaInputValue = FormulaInputValue.Replace("OPCGOOD", strValue).Replace("OpcGood", strValue).Replace("opcGood", strValue).Replace("Opcgood", strValue).Replace("OPCgood", strValue).Replace("OPCGood", strValue)
                                ''If the value field name is {TAGVALUE} then replace it with the current value.
                                If strFormulaArray(8).ToUpper.Contains("{TAGVALUE}") Then
                                    FormulaInputValue = FormulaInputValue.Replace("{TAGVALUE}", strValue).Replace("{TagValue}", strValue).Replace("{tagvalue}", strValue).Replace("{tagValue}", strValue).Replace("{Tagvalue}", strValue)
                                End If
                                ''If the old value field name is {OLDVALUE} then replace it from the old value data table.
                                If strFormulaArray(8).ToUpper.Contains("{OLDVALUE}") Then
                                    ''In the case of EventModule in the old Value we will not found the 1 row. becuase in the single query we have taken all Tags in the device. 
                                    ''so here we take a logic that we filter the datatable with the < Current LogDateTime and get the last entry.
                                    If dr IsNot Nothing Then
                                        dr = Nothing
                                    End If
                                    ' Takes the newest row for the same tag whose LogDateTime is
                                    ' earlier than the current row's, because the formula table
                                    ' can hold many tags and many log times at once.
                                    dr = (From r In MyFormulaDataTable.Select("TagConfigId=" + strFormulaArray(2) + " AND LogDateTime<'" & MyFormulaDataTable.Rows(RowIndex)("LogDateTime").ToString & "'", "LogDateTime DESC") Select r).FirstOrDefault()
                                    If dr IsNot Nothing Then  ' If the First row in current table in getting value
                                        FormulaInputValue = FormulaInputValue.Replace("{OLDVALUE}", dr("Value").ToString).Replace("{OldValue}", dr("Value").ToString).Replace("{oldvalue}", dr("Value").ToString).Replace("{oldValue}", dr("Value").ToString).Replace("{Oldvalue}", dr("Value").ToString)
                                    Else
                                        ''If the below condition is true, then it means the First row is not having any Old value, then find out the old value in the last day
                                        If (MyDataTable_3 IsNot Nothing) Then
                                            MyDataTable_3 = Nothing
                                        End If
                                        ' If there is no earlier row, it falls back to the first
                                        ' matching row of a copy of the EventTag_OldValue table.
                                        ' If that has no match either, the placeholder is blanked.
                                        MyDataTable_3 = MySourceDataSet.Tables("EventTag_OldValue").Copy
                                        If MyDataTable_3 IsNot Nothing AndAlso MyDataTable_3.Rows.Count > 0 Then
                                            If dr IsNot Nothing Then
                                                dr = Nothing
                                            End If
                                            dr = (From r In MyDataTable_3.Select("TagConfigId=" + strFormulaArray(2) & "") Select r).FirstOrDefault()
                                            If dr IsNot Nothing Then
                                                FormulaInputValue = FormulaInputValue.Replace("{OLDVALUE}", dr("Value").ToString).Replace("{OldValue}", dr("Value").ToString).Replace("{oldvalue}", dr("Value").ToString).Replace("{oldValue}", dr("Value").ToString).Replace("{Oldvalue}", dr("Value").ToString)
                                            Else
                                                FormulaInputValue = FormulaInputValue.Replace("{OLDVALUE}", "").Replace("{OldValue}", "").Replace("{oldvalue}", "").Replace("{oldValue}", "").Replace("{Oldvalue}", "")
                                            End If
                                        End If
                                    End If   ''End of OLD Value Logic 
                                End If
                            End If
                        Catch ex As Exception
                            ' A failure in placeholder filling skips this rule entirely and moves
                            ' on to the next one.
                            WriteErrorLogFile("ExecuteFormula OPCGOOD TagValue:-" & strValue & vbCrLf & ex.Message)
                            Continue For
                        End Try
                    End If
                End If
                ' When e-signature is enabled in the application setup, a column of the signature
                ' log named by field 0 replaces the cell value. An empty log gives an empty value,
                ' and any error here is ignored.
                If clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ESignature")) = "Y" Then
                    Try
                        If Reports_ESignature_Log IsNot Nothing Then
                            If Reports_ESignature_Log.Columns.Contains(strFormulaArray(0)) Then
                                If Reports_ESignature_Log.Rows.Count = 0 Then
                                    strValue = String.Empty
                                Else
                                    strValue = Reports_ESignature_Log.Rows(0).Item(strFormulaArray(0)) & ""
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
              
                ' If the looked-up value equals the comparison value after trimming, the cell
                ' value is replaced by it.
                If strReportFormDataTableValue <> String.Empty AndAlso strReportFormDataTableValue.Trim = strFormulaArray(6).Trim Then
                    strValue = strReportFormDataTableValue
                End If

                Try
                    ' Rules that refer to another tag are tested against the looked-up value.
                    ' Rules for the control's own tag, REPORTTAG or LOGDATETIME are tested against
                    ' the cell value itself.
                    If strFormulaArray(2).ToString <> MyControlTagDataTable.Rows(0).Item("TagConfigId").ToString AndAlso strFormulaArray(0).ToUpper() <> "REPORTTAG" AndAlso strFormulaArray(0).ToUpper() <> "LOGDATETIME" Then
                        If IsNumeric(strReportFormDataTableValue) Then
                            ' Numeric values are evaluated as Double so the comparison is numeric;
                            ' otherwise they are evaluated as String.
                            returnValue = EvaluateExpression(Of Double, String)(strReportFormDataTableValue, FormulaInputValue)
                        Else
                            returnValue = EvaluateExpression(Of String, String)(strReportFormDataTableValue, FormulaInputValue)
                        End If
                    Else
                        If IsNumeric(strValue) Then
                            returnValue = EvaluateExpression(Of Double, String)(strValue, FormulaInputValue)
                        Else
                            returnValue = EvaluateExpression(Of String, String)(strValue, FormulaInputValue)
                        End If
                    End If


                Catch ex As Exception
                    ' If the first evaluation throws, it is retried once against the cell value.
                    ' An exception here is caught by the outer handler.
                    If IsNumeric(strValue) Then
                        returnValue = EvaluateExpression(Of Double, String)(strValue, FormulaInputValue)
                    Else
                        returnValue = EvaluateExpression(Of String, String)(strValue, FormulaInputValue)
                    End If
                End Try
                If returnValue IsNot Nothing Then
                    ' The first rule whose result differs from the fallback wins, and later rules
                    ' are not evaluated.
                    If IIf(strFontColorValue = String.Empty, strValue, strFontColorValue) <> returnValue Then
                        Exit For
                    End If
                End If
            Next

            ' A Nothing result from evaluation falls back to the font colour or the cell value.
            If returnValue Is Nothing Then
                If strFontColorValue = String.Empty Then
                    returnValue = strValue
                Else
                    returnValue = strFontColorValue
                End If
            End If
        Catch ex As Exception
            ' Any unhandled error returns the cell value, including any change made to it by the
            ' e-signature or match steps.
            Return strValue
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Description : This function returns the left or right logo image as per the control type
    ''' </summary>
    Private Function LogoImage(ByVal MyControlDataRow As DataRow) As iTextSharp.text.Image
        ' Returns Nothing for control types other than the two logo types, or when the matching
        ' logo has not been loaded.
        Dim imgImagePath As iTextSharp.text.Image = Nothing
        If MyControlDataRow("ControlType") = Control_Type.LeftLogo Then
            If imgLogoLeft IsNot Nothing Then
                imgImagePath = imgLogoLeft
            End If
        ElseIf MyControlDataRow("ControlType") = Control_Type.RightLogo Then
            If imgLogoRight IsNot Nothing Then
                imgImagePath = imgLogoRight
            End If
        End If
        Return imgImagePath
    End Function

#End Region

End Class
