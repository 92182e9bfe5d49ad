Imports System.IO
Imports TalveTor_Class.modReportFunctions
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modSQLServer
Imports TalveTor_Functions.modStructures


Partial Public Class Tag_Import
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Imports summary-section rows from MyExcelDataTable into Reports_Tables_Cells_Controls_Tags
	''' one row at a time. A row that fails a check gets an ImportError message and is copied into
	''' MyErrorDataTable, and the loop moves on, so one bad row never stops the rest. Both tables
	''' need the ImportError column before this runs.
	''' </summary>
	Private Sub Import_Summary_Section_List()
		Dim i As Integer

		' The sheet must have exactly 16 columns; otherwise the whole import is refused through
		' strExcelImportError and no row is touched.
		If MyExcelDataTable.Columns.Count <> 16 Then
			If MyExcelDataTable IsNot Nothing Then MyExcelDataTable.Dispose()
			strExcelImportError = "INVALID FILE FORMAT SHEET SHOULD HAVE 16 COLUMNS"
			Exit Sub
		End If
		For i = 0 To MyExcelDataTable.Rows.Count - 1
			Try
				If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
				' Validate_Column records its own error on the row, so a Nothing or empty result
				' only needs Continue For here. Column 0 must be a ControlId present in
				' MyReportControlTag.
				MyTempDataTable = Validate_Column(MyReportControlTag, MyExcelDataTable.Rows(i)(0).ToString.Trim, "ControlId", i)
				If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
					Continue For
				End If

				If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
				' Column 2 must be a UnitId present in MyUnitDataTable.
				MyTempDataTable = Validate_Column(MyUnitDataTable, MyExcelDataTable.Rows(i)(2).ToString.Trim, "UnitId", i)
				If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
					Continue For
				End If

				lngControlTagId = 0
				' The result picks the write below: -1 means the row already carries its error, 0
				' means insert, and any other value is the ControlTagId to update.
				lngControlTagId = Validate_ControlTagId(i, 1)
				If lngControlTagId = -1 Then
					Continue For
				End If

				If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
				' Column 8 (Tag Resolution) is first checked for blank and numeric text; the test
				' after it then requires the text to be exactly 0, 1, 2 or 3, so "1.5" passes here
				' but is rejected there.
				If Not Validate_Number_Column(MyExcelDataTable.Rows(i)(8).ToString.Trim, "Tag Resolution", i, 0) Then
					Continue For
				End If

				'Must Be Between 0 -3
				If MyExcelDataTable.Rows(i)(8) & "" <> "0" _
				And MyExcelDataTable.Rows(i)(8) & "" <> "1" _
				And MyExcelDataTable.Rows(i)(8) & "" <> "2" _
				And MyExcelDataTable.Rows(i)(8) & "" <> "3" Then
					MyExcelDataTable.Rows(i)("ImportError") = "Invalid Value for Tag Resolution"
					MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
					Continue For
				End If

				'Validate Font
				If MyExcelDataTable.Rows(i)(9).ToString & "" <> String.Empty Then
					' Non-blank font text must pass CheckFonts; a blank cell is filled with
					' "Arial, 9.75pt" below, so the saved row never has an empty font.
					If Not CheckFonts(MyExcelDataTable.Rows(i)(9).ToString) Then
						MyExcelDataTable.Rows(i)("ImportError") = "Font Data is not Proper"
						MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
						Continue For
					End If
				Else
					MyExcelDataTable.Rows(i)(9) = "Arial, 9.75pt"
				End If


				'Validate Color
				If MyExcelDataTable.Rows(i)(10).ToString & "" <> String.Empty Then
					' Colour follows the same rule, with "Black" stored for a blank cell.
					If Not CheckColor(MyExcelDataTable.Rows(i)(10).ToString) Then
						MyExcelDataTable.Rows(i)("ImportError") = "Color Data is not Proper"
						MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
						Continue For
					End If
				Else
					MyExcelDataTable.Rows(i)(10) = "Black"
				End If

				'Validate Formula
				strTempString = ValidateFormulaField(MyExcelDataTable.Rows(i)(11).ToString, "T")
				If strTempString <> String.Empty Then
					MyExcelDataTable.Rows(i)("ImportError") = strTempString
					MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
					Continue For
				End If
				strTempString = ValidateFormulaField(MyExcelDataTable.Rows(i)(12).ToString, "F")
				If strTempString <> String.Empty Then
					MyExcelDataTable.Rows(i)("ImportError") = strTempString
					MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
					Continue For
				End If
				strTempString = ValidateFormulaField(MyExcelDataTable.Rows(i)(13).ToString, "C")
				If strTempString <> String.Empty Then
					MyExcelDataTable.Rows(i)("ImportError") = strTempString
					MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
					Continue For
				End If

				If lngControlTagId = 0 Then
					strQuery = "Insert into Reports_Tables_Cells_Controls_Tags(ControlId,ReportId,UnitId,ControlFonts,ControlColor,ReplaceTextCondition
                    ,ReplaceFontCondition,ReplaceColorCondition,CreatedBy,ModifedBy)"
					strQuery += " VALUES ('" & ReplaceStr1(MyExcelDataTable.Rows(i)(0).ToString) & "'"
					strQuery += ",'" & strSource_Report_Id & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(2).ToString) & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(9)) & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(10) & "") & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(11)) & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(12)) & "'"
					strQuery += ",'" & ReplaceStr1(MyExcelDataTable.Rows(i)(13)) & "'"
					strQuery += ",'" & ReplaceStr1(strLoginName & "") & "','" & ReplaceStr1(strLoginName & "") & "')"
					' A return of 0 from the write helper counts as a failed write.
					If InsertSQLLiteRecordQuery(strQuery, strConfigDBName, False) = 0 Then
						MyExcelDataTable.Rows(i)("ImportError") = "Error Saving Record"
						MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
						Continue For
					End If
				Else
					If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
					strQuery = "Update Reports_Tables_Cells_Controls_Tags Set "
					strQuery += " ControlFonts='" & ReplaceStr1(MyExcelDataTable.Rows(i)(9)) & "'"
					strQuery += ",ControlColor='" & ReplaceStr1(MyExcelDataTable.Rows(i)(10) & "") & "'"
					strQuery += ",ReplaceTextCondition='" & ReplaceStr1(MyExcelDataTable.Rows(i)(11)) & "'"
					strQuery += ",ReplaceFontCondition='" & ReplaceStr1(MyExcelDataTable.Rows(i)(12)) & "'"
					strQuery += ",ReplaceColorCondition='" & ReplaceStr1(MyExcelDataTable.Rows(i)(13)) & "'"
					' The update rewrites only fonts, colour, the three conditions and the
					' modified stamp, and picks the record by ControlTagId alone.
					strQuery += " ,ModifedDate = '" & TranslateDateTime(Now.ToString) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "' Where ControlTagId = " & lngControlTagId & ""


					If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, False) = 0 Then
						MyExcelDataTable.Rows(i)("ImportError") = "Error Updating Record"
						MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
						Continue For
					End If
				End If
			Catch ex As Exception
				' An exception in one row is logged and recorded on that row, then the loop
				' continues.
				MyExcelDataTable.Rows(i)("ImportError") = "For loop Error: - " & ex.Message
				MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
				WriteErrorLogFileXml("Import_Summary_Section_List", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
			End Try

		Next
	End Sub

	''' <summary>
	''' Returns the ControlTagId to update, 0 for a new row, or -1 when an explicit id in ColIndex
	''' is not in MyReportControlTag. Besides ColIndex it reads columns 0, 2, 4 and 7 of the row.
	''' </summary>
	Private Function Validate_ControlTagId(ByVal RowIndex As Integer, ByVal ColIndex As Integer) As Long
		Try
			Validate_ControlTagId = 0
			' An id of "0" is treated like a blank cell, so the existing tag is looked up from the
			' row's other columns instead.
			If (MyExcelDataTable.Rows(RowIndex)(ColIndex).ToString.Trim <> String.Empty AndAlso MyExcelDataTable.Rows(RowIndex)(ColIndex).ToString.Trim <> "0") Then
				If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
				MyTempDataTable = Validate_Column(MyReportControlTag, MyExcelDataTable.Rows(RowIndex)(ColIndex).ToString.Trim, "ControlTagId", RowIndex)
				If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
					Validate_ControlTagId = -1
				Else
					Validate_ControlTagId = MyExcelDataTable.Rows(RowIndex)(ColIndex).ToString.Trim
				End If
			Else
				If MyTempDataTable IsNot Nothing Then MyTempDataTable.Dispose()
				Try
					' Val gives 0 for blank or non-numeric text, so ProductId joins the filter
					' only when column 4 holds a non-zero number. Example: ControlId 5, UnitId 2
					' and a blank ProductId give "ControlId=5 AND UnitId=2".
					If Val(MyExcelDataTable.Rows(RowIndex)(4).ToString.Trim) <> 0 Then
						' CopyToDataTable throws when no row matches. The catch below logs it and
						' the result stays 0, so an unmatched row is inserted as new.
						MyTempDataTable = MyReportControlTag.Select("ControlId=" & MyExcelDataTable.Rows(RowIndex)(0).ToString & " AND UnitId=" & MyExcelDataTable.Rows(RowIndex)(2).ToString.Trim & " AND ProductId=" & MyExcelDataTable.Rows(RowIndex)(4).ToString.Trim).CopyToDataTable
					Else
						MyTempDataTable = MyReportControlTag.Select("ControlId=" & MyExcelDataTable.Rows(RowIndex)(0).ToString & " AND UnitId=" & MyExcelDataTable.Rows(RowIndex)(2).ToString.Trim).CopyToDataTable
					End If
					' Only the first match's ControlType is read. A formula-field control is
					' matched again by ControlId and the TagPath in column 7; when no tag has that
					' path, FirstOrDefault gives Nothing, the Item call throws and the result
					' falls back to 0.
					If MyTempDataTable.Rows(0).Item("ControlType") = Control_Type.FormulaField Then
						Try
							Validate_ControlTagId = MyReportControlTag.Select("ControlId=" & MyExcelDataTable.Rows(RowIndex)(0).ToString & " AND TagPath='" & MyExcelDataTable.Rows(RowIndex)(7).ToString.Trim & "'").FirstOrDefault.Item("ControlTagId")
						Catch ex As Exception
							Validate_ControlTagId = "0"
						End Try
					Else
						Validate_ControlTagId = MyTempDataTable.Rows(0).Item("ControlTagId")
					End If
					' Repeats the lookup so MyTempDataTable ends up holding the matched rows. A
					' failure here is only logged and leaves the returned id unchanged.
					Try
						If Val(MyExcelDataTable.Rows(RowIndex)(4).ToString.Trim) <> 0 Then
							MyTempDataTable = MyReportControlTag.Select("ControlId=" & MyExcelDataTable.Rows(RowIndex)(0).ToString & " AND UnitId=" & MyExcelDataTable.Rows(RowIndex)(2).ToString.Trim & " AND ProductId=" & MyExcelDataTable.Rows(RowIndex)(4).ToString.Trim).CopyToDataTable
						Else
							MyTempDataTable = MyReportControlTag.Select("ControlId=" & MyExcelDataTable.Rows(RowIndex)(0).ToString & " AND UnitId=" & MyExcelDataTable.Rows(RowIndex)(2).ToString.Trim).CopyToDataTable
						End If
					Catch ex As Exception
						WriteErrorLogFileXml("Validate_ControlTagId", "1", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
					End Try
				Catch ex As Exception
					WriteErrorLogFileXml("Validate_ControlTagId", "2", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
				End Try
			End If
			Return Validate_ControlTagId
		Catch ex As Exception
			' On an error the function ends with whatever id was assigned so far, or 0 if none
			' was.
			WriteErrorLogFileXml("Validate_ControlTagId", "3", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
		End Try
	End Function

End Class
