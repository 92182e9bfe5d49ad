Imports TalveTor_Functions
Imports TalveTor_Class

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports the "SourceId" sheet into Tag_Configuration for the current source
    ''' (strSource_Report_Id). Whole-file problems, such as an unreadable sheet, a column count
    ''' other than six, no rows or an unknown source type, show a message and stop. Per-row problems
    ''' are written to ImportError, and the row is copied to MyErrorDataTable while the other rows
    ''' continue.
    ''' </summary>
    Private Sub Import_Tag_Configuration()
        Try
            ' The local holds the same DataTable as the form field, so rows deleted from it after
            ' an update are gone from the field too.
            Dim MyTagConfigurationDataTable As DataTable = Me.MyTagConfigurationDataTable
            ' A Nothing result means the read failed, and objNPOI_Excel.strExcelError holds the
            ' reason.
            MyExcelDataTable = objNPOI_Excel.GetDataTableFromExcel(txtExcelFilePath.Text, "SourceId")
            If MyExcelDataTable Is Nothing Then
                MsgBox(objNPOI_Excel.strExcelError, vbInformation)
                Exit Sub
            End If
            ' Columns by position: 0 TagConfigId, 1 TagGroup, 2 TagName, 3 TagPath, 4 TagId, 5 Tag
            ' Status.
            If MyExcelDataTable.Columns.Count <> 6 Then
                If MyExcelDataTable IsNot Nothing Then
                    MyExcelDataTable.Dispose()
                End If
                MsgBox("INVALID FILE FORMAT SHEET SHOULD HAVE SIX COLUMNS", vbInformation)
                Exit Sub
            End If
            ' The flag is set once the column check passes, even if the sheet then has no rows.
            blnIsImpport = True
            If MyExcelDataTable.Rows.Count = 0 Then
                If MyExcelDataTable IsNot Nothing Then
                    MyExcelDataTable.Dispose()
                End If
                MsgBox("SELECTED FILE HAS NO RECORDS For IMPORTING DATA", vbInformation)
                Exit Sub
            End If
            ' Clone copies only the schema, so the error table starts empty. ImportError is added
            ' to both tables so that ImportRow carries the message across.
            MyErrorDataTable = MyExcelDataTable.Clone
            MyErrorDataTable.Columns.Add("ImportError", GetType(System.String))

            MyExcelDataTable.Columns.Add("ImportError", GetType(System.String))

            MyExcelDataTable.AcceptChanges()
            MyErrorDataTable.AcceptChanges()
            WriteErrorLogFile("Import_Tag_Configuration")
            ' SourceType is read once and written on every inserted or updated row. If it can't be
            ' found, no row is imported.
            MyTempDataTable = GetSQLiteDataTable("Select SourceType From Source_Config Where SourceId=" & strSource_Report_Id, strConfigDBName, True, Nothing)
            If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
                If MyExcelDataTable IsNot Nothing Then
                    MyExcelDataTable.Dispose()
                End If
                If MyTempDataTable IsNot Nothing Then
                    MyTempDataTable.Dispose()
                End If
                MsgBox("UNABLE To Get SOURCE TYPE", vbInformation)
                Exit Sub
            Else
                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                    strSourceType = MyTempDataTable.Rows(0)("SourceType")
                End If
            End If
            If MyTempDataTable IsNot Nothing Then
                MyTempDataTable.Dispose()
            End If

            For r As Integer = 0 To MyExcelDataTable.Rows.Count - 1
                Try
                    ' A blank TagConfigId skips the row silently with no error entry, so new rows
                    ' must carry 0 in column 0.
                    If MyExcelDataTable.Rows(r).Item(0).ToString.Trim = "" Then Continue For
                    UpdateProgressBar(r, MyExcelDataTable.Rows.Count, BackgroundWorker1)
                    If (MyExcelDataTable.Rows(r).Item(3).ToString.Trim) = String.Empty Then
                        MyExcelDataTable.Rows(r)("ImportError") = "Tag Path cannot be blank"
                        MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                        Continue For
                    End If

                    ' The TagPath may not exist under the same source in another record. For an
                    ' update the row's own id is excluded; for example, id 12 with path "A.B"
                    ' fails only if a record other than 12 already has "A.B".
                    strQuery = "Select TagConfigId From Tag_Configuration WHERE TagPath='" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(3).ToString.Trim) & "' AND SourceId=" & strSource_Report_Id
                    If MyExcelDataTable.Rows(r).Item(0).ToString <> 0 Then
                        strQuery = strQuery & " AND TagConfigId <> " & MyExcelDataTable.Rows(r).Item(0)
                    End If

                    If MyTempDataTable IsNot Nothing Then
                        MyTempDataTable.Dispose()
                    End If
                    MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, False, Nothing)
                    If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                        MyExcelDataTable.Rows(r)("ImportError") = "Tag Path Already Exist"
                        MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                        If MyTempDataTable IsNot Nothing Then
                            MyTempDataTable.Dispose()
                        End If
                        Continue For
                    End If

                    If MyExcelDataTable.Rows(r).Item(0).ToString <> String.Empty Then
                        If Not IsNumeric(MyExcelDataTable.Rows(r).Item(0)) Then
                            MyExcelDataTable.Rows(r)("ImportError") = "TagConfigId should be numeric value"
                            MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                            Continue For
                        End If
                    End If

                    ' The tag group is required and must be exactly DL, BH, AL or AU; the value
                    ' test compares the untrimmed cell text.
                    If Not (MyExcelDataTable.Rows(r).Item(1).ToString.Trim <> String.Empty) Then
                        MyExcelDataTable.Rows(r)("ImportError") = "Tag Group Cannot be Blank"
                        MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                        Continue For
                    ElseIf MyExcelDataTable.Rows(r).Item(1) & "" <> "DL" And MyExcelDataTable.Rows(r).Item(1) & "" <> "BH" And MyExcelDataTable.Rows(r).Item(1) & "" <> "AL" And MyExcelDataTable.Rows(r).Item(1) & "" <> "AU" Then
                        MyExcelDataTable.Rows(r)("ImportError") = "Invalid Value for Tag Group"
                        MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                        Continue For
                    End If

                    ' Tag Status may be blank. If it is given, its text must be exactly "0" or
                    ' "1", so "2" or "1.5" is rejected.
                    If MyExcelDataTable.Rows(r).Item(5).ToString <> String.Empty Then
                        If Not IsNumeric(MyExcelDataTable.Rows(r).Item(5)) Then
                            MyExcelDataTable.Rows(r)("ImportError") = "Tag Status should be numeric value"
                            MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                            Continue For
                        Else
                            If MyExcelDataTable.Rows(r).Item(5).ToString <> "0" And MyExcelDataTable.Rows(r).Item(5).ToString <> "1" Then
                                MyExcelDataTable.Rows(r)("ImportError") = "Tag Status should have value either 0 or 1"
                                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                                Continue For
                            End If
                        End If
                    End If

                    ' A blank tag name takes the tag path, so TagName is never stored empty.
                    If MyExcelDataTable.Rows(r).Item(2).ToString.Trim = String.Empty Then
                        MyExcelDataTable.Rows(r).Item(2) = MyExcelDataTable.Rows(r).Item(3)
                    End If

                    ' Only the exact text "0" creates a record. Any other id goes to the update
                    ' branch, which first checks that the id exists.
                    If MyExcelDataTable.Rows(r).Item(0).ToString = "0" Then
                        WriteErrorLogFile("Insert " & MyExcelDataTable.Rows(r).Item(2))
                        strQuery = "Insert into Tag_Configuration(SourceId,SourceType,TagGroup,TagName,TagPath,TagId,CreatedBy,ModifedBy)"
                        strQuery = strQuery & " VALUES ('" & strSource_Report_Id & "','" & strSourceType & "'"
                        strQuery = strQuery & ",'" & MyExcelDataTable.Rows(r).Item(1) & "'"
                        strQuery = strQuery & ",'" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(2)) & "'"
                        strQuery = strQuery & ",'" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(3)) & "'"
                        strQuery = strQuery & ",'" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(4) & "") & "'"
                        strQuery = strQuery & ",'" & ReplaceStr1(strLoginName & "") & "','" & ReplaceStr1(strLoginName & "") & "')"
                        ' A return of 0 from the write helper counts as failure.
                        If InsertSQLLiteRecordQuery(strQuery, strConfigDBName, False) = 0 Then
                            MyExcelDataTable.Rows(r)("ImportError") = "Error Saving Record"
                            MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                            Continue For
                        End If
                    Else
                        strQuery = "Select TagConfigID From Tag_Configuration Where TagConfigID = " & MyExcelDataTable.Rows(r).Item(0)
                        MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, False, Nothing)
                        ' An id not found in Tag_Configuration is reported as invalid instead of
                        ' being inserted.
                        If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count = 0 Then
                            MyExcelDataTable.Rows(r)("ImportError") = "Invalid Tag Config Id"
                            MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                            If MyTempDataTable IsNot Nothing Then
                                MyTempDataTable.Dispose()
                            End If
                            Continue For
                        End If
                        If MyTempDataTable IsNot Nothing Then
                            MyTempDataTable.Dispose()
                        End If

                        ' The update rewrites every column from the sheet, including SourceID, so
                        ' the record ends up under the current source.
                        strQuery = "Update Tag_Configuration Set SourceID='" & strSource_Report_Id & "'"
                        strQuery = strQuery & ",SourceType='" & strSourceType & "'"
                        strQuery = strQuery & ",TagGroup='" & MyExcelDataTable.Rows(r).Item(1) & "'"
                        strQuery = strQuery & ",TagGroup='" & MyExcelDataTable.Rows(r).Item(1) & "'"
                        strQuery = strQuery & ",TagName='" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(2)) & "'"
                        strQuery = strQuery & ",TagPath='" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(3)) & "'"
                        strQuery = strQuery & ",TagId='" & ReplaceStr1(MyExcelDataTable.Rows(r).Item(4) & "") & "'"
                        strQuery = strQuery & " ,ModifedDate = '" & TranslateDateTime(Now.ToString) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "' Where TagConfigID = " & MyExcelDataTable.Rows(r).Item(0) & ""
                        If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, False) = 0 Then
                            MyExcelDataTable.Rows(r)("ImportError") = "Error Updating Record"
                            MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                            Continue For
                        Else
                            'To remove Exsiting Data Row
                            Dim rowFilter() As DataRow = MyTagConfigurationDataTable.Select("TagConfigId=" + MyExcelDataTable.Rows(r).Item(0))
                            ' After a successful update, the matching row is deleted from
                            ' MyTagConfigurationDataTable and AcceptChanges removes it for good,
                            ' so that table no longer lists tags updated from the sheet.
                            If rowFilter.Count > 0 Then rowFilter(0).Delete()
                            MyTagConfigurationDataTable.AcceptChanges()
                        End If
                    End If
                Catch ex As Exception
                    MyExcelDataTable.Rows(r)("ImportError") = "For loop Error: - " & ex.Message
                    MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(r))
                    WriteErrorLogFileXml("Import_Tag_Configuration", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                End Try
            Next
        Catch ex As Exception
            WriteErrorLogFileXml("Import_Tag_Configuration", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for non-blank numeric text. Otherwise it sets the row's ImportError with
    ''' strColName in the message and copies the row to MyErrorDataTable, so callers only need to
    ''' skip the row on False.
    ''' </summary>
    Private Function Validate_Number_Column(strValue As String, strColName As String, lngRowIndex As Long, Optional lngDefaultValue As Long = 0) As Boolean
        Try
            Validate_Number_Column = True
            If strValue = String.Empty Then
                MyExcelDataTable.Rows(lngRowIndex)("ImportError") = strColName & " Column Cannot be Blank"
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(lngRowIndex))
                Validate_Number_Column = False
                Exit Function
            ElseIf strValue = String.Empty Then
                strValue = lngDefaultValue
            End If
            ' IsNumeric accepts text such as "1.5" or "-2", so range and whole-number rules are
            ' left to the caller.
            If Not IsNumeric(strValue) Then
                MyExcelDataTable.Rows(lngRowIndex)("ImportError") = strColName & " Column should be Numeric"
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(lngRowIndex))
                Validate_Number_Column = False
                Exit Function
            End If
            Validate_Number_Column = Validate_Number_Column
        Catch ex As Exception
            WriteErrorLogFileXml("Validate_Number_Column", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Function

    ''' <summary>
    ''' Looks up strId in column strColName of the given table and returns the matching rows as a
    ''' new DataTable, or Nothing after recording the reason on the Excel row. Callers dispose the
    ''' result before replacing it.
    ''' </summary>
    Private Function Validate_Column(MyDataValidateDataTable As DataTable, strId As String, strColName As String, lngRowIndex As Long) As DataTable
        Try
            Validate_Column = Nothing
            ' Blank and non-numeric ids are refused before the lookup, so only numeric text is
            ' placed inside the quotes of the filter below.
            If strId = String.Empty Then
                MyExcelDataTable.Rows(lngRowIndex)("ImportError") = strColName & " Column Cannot be Blank"
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(lngRowIndex))
                Exit Function
            End If
            If strId <> String.Empty Then
                If Not IsNumeric(strId) Then
                    MyExcelDataTable.Rows(lngRowIndex)("ImportError") = strColName & " should be numeric value"
                    MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(lngRowIndex))
                    Exit Function
                End If
            End If
            Try
                ' Example: strColName "UnitId" and strId "4" give the filter "UnitId = '4'".
                ' CopyToDataTable throws when nothing matches, and the empty catch turns that into
                ' a Nothing result, which is reported below as "does not Exist".
                Validate_Column = MyDataValidateDataTable.Select(strColName & " = '" & strId & "'").CopyToDataTable
            Catch ex As Exception
            End Try
            If Validate_Column Is Nothing OrElse Validate_Column.Rows.Count = 0 Then
                MyExcelDataTable.Rows(lngRowIndex)("ImportError") = strColName & " does not Exist"
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(lngRowIndex))
                Exit Function
            End If
        Catch ex As Exception
            ' An unexpected error is only logged here.
            WriteErrorLogFileXml("Validate_Column", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Function

End Class
