Imports System.Data.SQLite
Imports TalveTor_Class.modProjectFuntion
Imports TalveTor_Functions
Imports TalveTor_Functions.modSQLite
Partial Public Class Configure
    Inherits Form

    ''' <summary>
    ''' Saves the form as one Configuration_Setting row. It first reads the stored row so old values
    ''' can be decoded for the audit trail. It then builds the JSEvent text from the grid and the
    ''' auto-login-interval combo, and runs an insert when the control id is 0 or an update
    ''' otherwise. On update, it writes one audit entry per changed field.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            Dim strOptions As String = "", strControlText As String = "", strPopulateOnLoad As String = "",
            strDisplayControl As String = "", strControlType As String = "", strShowLint As String = "", strSplitOptions() As String,
            strShowLintEvent As String = ""

            ' A True result from ValidateOnSave ends the save before any database read or write.
            If ValidateOnSave() Then Exit Sub

            ' Val turns the label text into a number, so an empty or non-numeric label queries id
            ' 0. The left join adds SourceAlias, which is later logged as the old Source Id in
            ' place of the raw id. This read comes before the write, so myDatatable keeps the
            ' pre-update values that the audit comparisons need.
            myDatatable = modSQLite.GetSQLiteDataTable("select c.*,SourceAlias from Configuration_Setting c left join Source_Config s on s.SourceId=c.SourceId where ConfigSettingId=" & (Val(lblControlId.Text).ToString), strConfigDBName, True, Nothing)
            ' A new control (ControlId 0) has no stored record yet: only an update compares with it.
            If myDatatable.Rows.Count > 0 Then
            ' Stored JSEvent holds one or more calls joined by ";", as the grid loop below builds
            ' them; the & "" lets a null column fall through to the single-call branch.
            If (myDatatable.Rows(0).Item("JSEvent") & "").ToString.Contains(";") Then
                strSplitOptions = myDatatable.Rows(0).Item("JSEvent").ToString.Split(";")
                For i As Integer = 0 To strSplitOptions.Length - 1
                    ' The loop does not exit, so if several segments mention ShowLINT_Modal, the
                    ' last one wins.
                    If strSplitOptions(i).Contains("ShowLINT_Modal") Then
                        strShowLintEvent = strSplitOptions(i)
                    End If
                Next
            Else
                ' With no ";" the whole column is the candidate, and it may be empty or a call
                ' other than ShowLINT_Modal.
                strShowLintEvent = myDatatable.Rows(0).Item("JSEvent").ToString
            End If
            ' Only a ShowLINT_Modal segment yields a saved interval; any other content is reported
            ' as "Not Applicable".
            If strShowLintEvent <> "" And strShowLintEvent.Contains("ShowLINT_Modal") Then
                strSplitOptions = strShowLintEvent.Split(",")
                ' The value is taken by position as the third comma-separated piece, stripped of
                ' ")" and quotes. For example, ShowLINT_Modal(this,'a','N') splits into three
                ' pieces, and the last becomes N.
                strShowLint = strSplitOptions(2).ToString.Replace(")", "").Replace("'", "")
                If strShowLint <> "" Then
                    ' Y and N become Yes and No, any other non-empty value becomes Not Applicable,
                    ' and an empty value stays empty. This text is compared with the combo text in
                    ' the audit step.
                    If strShowLint = "Y" Then strShowLint = "Yes" Else If strShowLint = "N" Then strShowLint = "No" Else strShowLint = "Not Applicable"
                End If
            Else
                strShowLint = "Not Applicable"
            End If
            ' Stored codes are decoded into the same wording the combos show, so the audit trail
            ' logs readable old values; unknown or null codes read as Default.
            If myDatatable.Rows(0).Item("PopluateOnload") & "" = "Y" Then strPopulateOnLoad = "Yes" Else If myDatatable.Rows(0).Item("PopluateOnload") & "" = "N" Then strPopulateOnLoad = "No" Else strPopulateOnLoad = "Default"

            If myDatatable.Rows(0).Item("DisplayControl") & "" = "Y" Then strDisplayControl = "Yes" Else If myDatatable.Rows(0).Item("DisplayControl") & "" = "N" Then strDisplayControl = "No" Else strDisplayControl = "Default"

            ' Maps each stored ControlType code to its display name for the Control Type audit
            ' entry; an unknown code gives an empty name.
            If myDatatable.Rows(0).Item("ControlType") & "" = "TT" Then strControlType = "TextBox" Else If myDatatable.Rows(0).Item("ControlType") & "" = "TD" Then strControlType = "DropDown" Else If myDatatable.Rows(0).Item("ControlType") & "" = "DT" Then strControlType = "Date" Else If myDatatable.Rows(0).Item("ControlType") & "" = "DTT" Then strControlType = "Date Time" Else If myDatatable.Rows(0).Item("ControlType") & "" = "DTTB" Then strControlType = "Batch Date Time" Else If myDatatable.Rows(0).Item("ControlType") & "" = "TN" Then strControlType = "Numeric" Else If myDatatable.Rows(0).Item("ControlType") & "" = "TDM" Then strControlType = "ListBox" Else If myDatatable.Rows(0).Item("ControlType") & "" = "BTN" Then strControlType = "Button" Else If myDatatable.Rows(0).Item("ControlType") & "" = "LINTS" Then strControlType = "LogInterval" Else If myDatatable.Rows(0).Item("ControlType") & "" = "LINTM" Then strControlType = "LogIntervalMultipe" Else strControlType = ""
            End If

            ' Each checked grid row becomes one call in the form Event(this,''ControlIds'') or
            ' Event(this,''ControlIds'',''SearchOrReset_ControlIds''); unchecked rows are left out
            ' entirely.
            For Each dgvRow As DataGridViewRow In grdJSEvents.Rows
                ' Obtain a reference to the Cell of interest.
                Dim dgvcCheckBox As DataGridViewCheckBoxCell =
                    TryCast(dgvRow.Cells.Item("Checked"), DataGridViewCheckBoxCell)

                ' An unset checkbox value compares as False, so only rows ticked by the load
                ' handler or the user are written.
                If dgvcCheckBox.Value = True Then
                    If dgvRow.Cells.Item("SearchOrReset_ControlIds").Value.ToString() = "" Then
                        ' Quotes are doubled because strOptions is later placed inside a
                        ' single-quoted SQL literal. For example, Event SearchClick with
                        ' ControlIds txtA,txtB is stored as SearchClick(this,'txtA,txtB').
                        strOptions = strOptions & dgvRow.Cells.Item("Event").Value.ToString.Replace("'", "''") + "(this,''" & dgvRow.Cells.Item("ControlIds").Value.ToString.Replace("'", "''") & "'')"
                    Else
                        strOptions = strOptions & dgvRow.Cells.Item("Event").Value.ToString.Replace("'", "''") + "(this,''" & dgvRow.Cells.Item("ControlIds").Value.ToString.Replace("'", "''") & "'',''" + dgvRow.Cells.Item("SearchOrReset_ControlIds").Value.ToString.Replace("'", "''") & "'')"
                    End If
                    ' strOptions was just appended to, so this always adds a ";" after each
                    ' written row.
                    If strOptions <> "" Then strOptions = strOptions + ";"
                End If
            Next
            ' Drops the trailing ";" left by the last row; with no checked rows the string stays
            ' empty.
            If strOptions <> "" Then strOptions = Strings.Left(strOptions.ToString, strOptions.ToString.Length - 1)
            ' Index 0 counts as no interval chosen, so no ShowLINT_Modal call is stored. Any other
            ' choice appends the call, using the LogInterval item found on load and the selected
            ' value, which the decoding above reads back as the third piece.
            If cmbAutoLoginInterval.SelectedIndex > 0 Then
                If strOptions <> "" Then strOptions = strOptions & ";"
                strOptions = strOptions & "ShowLINT_Modal(this,''" & (strLNTControls & "").Replace("'", "''") & "'',''" & (cmbAutoLoginInterval.SelectedValue & "").ToString.Replace("'", "''") & "'')"
            End If

            ' Audit text naming the group, the sub group only when one is shown, and the control
            ' caption; it prefixes every audit entry below.
            strControlText = "Configuration Settings : - GroupName : " & lblGroup.Text & IIf(lblSubGroup.Text <> "", ", Sub Group : " & lblSubGroup.Text, "") & ", Control : " & txtControlText.Text

            ' A zero id, including an empty or non-numeric label, means the row is new.
            If Val(lblControlId.Text) = 0 Then
                ' The row goes under the sub group id when it is non-zero, else under the group
                ' id. Min, max and text length store Null when Val gives 0, so an entered 0 and an
                ' empty box save the same. An image class at index 0 saves as empty text.
                strQuery = "insert into Configuration_Setting(GroupId,SettingGroupCode,SettingCode,SrNo,ControlType,ControlSuffix,ControlText,ControlValidate,ControlMinValue,ControlMaxValue
                ,ControlTextLength,ControlDropDownValue,ControlDefaultValue,ControlNote,PopluateOnload,DisplayControl,SqlQuery,Webmethod,SourceId,JSEvent,ControlImageClass,DisplayEsignHeader,Part_of_FileName,Part_of_FolderName )
                values(" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & ",'" & txtSettingGroupCode.Text.Replace("'", "''") & "','" & lblSettingCode.Text & "','" & txtSrNo.Text.Replace("'", "''") & "','" & cmbControlType.SelectedValue & "','" & txtSuffix.Text.Replace("'", "''") & "'
                ,'" & txtControlText.Text.Replace("'", "''") & "','" & IIf(chkControlValidate.Checked, "Required", "") & "'," & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & "," & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "," & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & "
                ,'" & txtDropdownValue.Text.Replace("'", "''") & "','" & txtDefaultValue.Text.Replace("'", "''") & "','" & txtNote.Text.Replace("'", "''") & "','" & cmbPopulateOnLoad.SelectedValue & "','" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "'
                ,'" & txtSqlQuery.Text.Replace("'", "''") & "','" & txtWebMethod.Text.Replace("'", "''") & "'," & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",'" & strOptions & "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "','" & cmbDisplayHeader.SelectedValue.ToString & "','" & IIf(chkPartOfFileName.Checked, "Y", "N") & "' ,'" & IIf(chkPartOfFolderName.Checked, "Y", "N") & "')"

                ' A non-zero result is taken as success; otherwise no audit entry or message
                ' appears.
                If modSQLite.InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True) <> 0 Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Configuration Settings", "", strControlText, "Record Inserted")
                    MessageBox.Show("Record added successfully")
                End If
            Else
                ' Updates every editable column of the row picked by ConfigSettingId, using the
                ' same Null rules for numbers as the insert.
                strQuery = "update Configuration_Setting set  SettingGroupCode= '" & txtSettingGroupCode.Text.Replace("'", "''") & "',SettingCode='" & lblSettingCode.Text & "',SrNo='" & txtSrNo.Text.Replace("'", "''") & "'
                ,ControlType='" & cmbControlType.SelectedValue & "',ControlSuffix='" & txtSuffix.Text.Replace("'", "''") & "',ControlText='" & txtControlText.Text.Replace("'", "''") & "'
                ,ControlValidate='" & IIf(chkControlValidate.Checked, "Required", "") & "',ControlMinValue=" & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & ",ControlMaxValue=" & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "
                ,ControlTextLength=" & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & ",ControlDropDownValue='" & txtDropdownValue.Text.Replace("'", "''") & "',ControlDefaultValue='" & txtDefaultValue.Text.Replace("'", "''") & "',ControlNote='" & txtNote.Text.Replace("'", "''") & "',
                PopluateOnload='" & cmbPopulateOnLoad.SelectedValue & "',DisplayControl='" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "',SqlQuery='" & txtSqlQuery.Text.Replace("'", "''") & "',
                Webmethod='" & txtWebMethod.Text.Replace("'", "''") & "',SourceId=" & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",JSEvent='" & strOptions & "',ControlImageClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "'
                ,Part_of_FileName='" & IIf(chkPartOfFileName.Checked, "Y", "N") & "',Part_of_FolderName='" & IIf(chkPartOfFolderName.Checked, "Y", "N") & "'
                ,DisplayEsignHeader ='" & cmbDisplayHeader.SelectedValue.ToString & "' where ConfigSettingId=" & Val(lblControlId.Text)


                ' Only a result of exactly 1 counts as success, and only then are audit entries
                ' written.
                If modSQLite.UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    ' Field audits run only when the stored row had a caption. Each compares
                    ' trimmed form text with the stored text as-is, so a stored value with outer
                    ' spaces is logged even if unchanged.
                    If myDatatable.Rows(0).Item("ControlText") & "" <> "" Then
                        ' SettingGroupCode is logged under the label Row No, and SrNo under Column
                        ' No.
                        If txtSettingGroupCode.Text.Trim <> myDatatable.Rows(0).Item("SettingGroupCode").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Row No", myDatatable.Rows(0).Item("SettingGroupCode") & "", txtSettingGroupCode.Text.Trim, "Row No Updated")
                        If txtSrNo.Text.Trim <> myDatatable.Rows(0).Item("SrNo").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Column No", myDatatable.Rows(0).Item("SrNo") & "", txtSrNo.Text.Trim, "Column No Updated")
                        ' The old value is the decoded name, not the stored code, and the new
                        ' value is the combo's display text.
                        If cmbControlType.SelectedValue.Trim <> myDatatable.Rows(0).Item("ControlType").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Control Type", strControlType, cmbControlType.Text.Trim, "Control Type Updated")
                        If txtSuffix.Text.Trim <> myDatatable.Rows(0).Item("ControlSuffix").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Control Suffix", myDatatable.Rows(0).Item("ControlSuffix") & "", txtSuffix.Text.Trim, "Control Suffix Updated")
                        If txtControlText.Text.Trim <> myDatatable.Rows(0).Item("ControlText").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Control Text", myDatatable.Rows(0).Item("ControlText") & "", txtControlText.Text.Trim, "Control Text Updated")
                        If cmbPopulateOnLoad.SelectedValue.Trim <> myDatatable.Rows(0).Item("PopluateOnload").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Populate on Load", strPopulateOnLoad & "", cmbPopulateOnLoad.Text.Trim, "Populate on Load Updated")
                        ' Both sides are reduced to Yes or No, so only a change in the Required
                        ' flag is logged.
                        If IIf(chkControlValidate.Checked, "Yes", "No") <> IIf(myDatatable.Rows(0).Item("ControlValidate") = "Required", "Yes", "No") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Control Validate", IIf(myDatatable.Rows(0).Item("ControlValidate") = "Required", "Yes", "No") & "", IIf(chkControlValidate.Checked, "Yes", "NO"), "Control Validate Updated")
                        ' A stored null reads as empty text, so an empty box matches it while a
                        ' box holding 0 does not.
                        If txtMinValue.Text.Trim <> myDatatable.Rows(0).Item("ControlMinValue").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Minimum Value", myDatatable.Rows(0).Item("ControlMinValue") & "", txtMinValue.Text.Trim, "Minimum Value Updated")
                        If txtMaxValue.Text.Trim <> myDatatable.Rows(0).Item("ControlMaxValue").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Maximum Value", myDatatable.Rows(0).Item("ControlMaxValue") & "", txtMaxValue.Text.Trim, "Maximum Value Updated")
                        If txtTextLength.Text.Trim <> myDatatable.Rows(0).Item("ControlTextLength").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Text Length", myDatatable.Rows(0).Item("ControlTextLength") & "", txtTextLength.Text.Trim, "Text Length Updated")
                        If txtDefaultValue.Text.Trim <> myDatatable.Rows(0).Item("ControlDefaultValue").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Default Value", myDatatable.Rows(0).Item("ControlDefaultValue") & "", txtDefaultValue.Text.Trim, "Default Value Updated")
                        If txtDropdownValue.Text.Trim <> myDatatable.Rows(0).Item("ControlDropDownValue").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Dropdown Value", myDatatable.Rows(0).Item("ControlDropDownValue") & "", txtDropdownValue.Text.Trim, "Dropdown Value Updated")
                        If txtNote.Text.Trim <> myDatatable.Rows(0).Item("ControlNote").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Note", myDatatable.Rows(0).Item("ControlNote") & "", txtNote.Text.Trim, "Note Updated")
                        If cmbDisplayControl.SelectedValue.Trim <> myDatatable.Rows(0).Item("DisplayControl").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Display Control", strDisplayControl, cmbDisplayControl.Text.Trim, "Display Control Updated")
                        If txtSqlQuery.Text.Trim <> myDatatable.Rows(0).Item("SqlQuery").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : SQL Query", myDatatable.Rows(0).Item("SqlQuery") & "", txtSqlQuery.Text.Trim, "SQL Query Updated")
                        If txtWebMethod.Text.Trim <> myDatatable.Rows(0).Item("Webmethod").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Web Method", myDatatable.Rows(0).Item("Webmethod") & "", txtWebMethod.Text.Trim, "Web Method Updated")
                        ' A source of 0 compares as empty text, matching a null SourceId; the old
                        ' value logged is the joined SourceAlias.
                        If IIf(cmbSourceId.SelectedValue.ToString = 0, "", cmbSourceId.SelectedValue.ToString) <> myDatatable.Rows(0).Item("SourceId").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Source Id", myDatatable.Rows(0).Item("SourceAlias") & "", cmbSourceId.Text.Trim, "Source Id Updated")
                        If IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.Text.Trim) <> myDatatable.Rows(0).Item("ControlImageClass").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Image Class", myDatatable.Rows(0).Item("ControlImageClass") & "", cmbImageClass.Text.Trim, "Image Class Updated")
                        If cmbDisplayHeader.SelectedValue.ToString <> myDatatable.Rows(0).Item("DisplayEsignHeader").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Display Esign Header", IIf(myDatatable.Rows(0).Item("DisplayEsignHeader") = "Y", "Yes", "No") & "", cmbDisplayHeader.Text.Trim, "Display Esign Header Updated")
                        ' Compares the combo text with the decoded wording from the stored
                        ' ShowLINT_Modal call, such as Yes, No or Not Applicable.
                        If cmbAutoLoginInterval.Text.Trim <> strShowLint Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Auto Login Interval", strShowLint & "", cmbAutoLoginInterval.Text.Trim, "Auto Login Interval Updated")
                        ' Y and N are compared as stored, but both sides are logged as Yes or No.
                        If IIf(chkPartOfFileName.Checked, "Y", "N") <> myDatatable.Rows(0).Item("Part_of_FileName").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Part of FileName", IIf(myDatatable.Rows(0).Item("Part_of_FileName") = "Y", "Yes", "No") & "", IIf(chkPartOfFileName.Checked, "Yes", "No"), "Part of FileName Updated")
                        If IIf(chkPartOfFolderName.Checked, "Y", "N") <> myDatatable.Rows(0).Item("Part_of_FolderName").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, strControlText & ",Modified Field : Part of FolderName", IIf(myDatatable.Rows(0).Item("Part_of_FolderName") = "Y", "Yes", "No") & "", IIf(chkPartOfFolderName.Checked, "Yes", "No"), "Part of FolderName Updated")

                    End If

                    ' Shown after any successful update, whether or not a field audit entry was
                    ' written.
                    MessageBox.Show("Record updated successfully")
                End If
            End If

        Catch ex As Exception
            ' Every exception in the handler ends up here as a message, including one raised after
            ' the row was already written.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
