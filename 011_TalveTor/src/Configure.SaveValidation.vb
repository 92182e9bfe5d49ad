' Checks the control-definition fields on the Configure form before a save and reports every
' problem in its own message box. ValidateOnSave returns True when at least one check failed and
' False when all passed, so callers should save only on False. Checks run one after another
' without stopping early, so a single save attempt can show several messages. The
' duplicate-position check writes the class fields strQuery and myDatatable, replacing whatever
' they held before.
Imports TalveTor_Functions


Partial Public Class Configure
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The result starts False and each failing check sets it True. No check ever sets it back, so
    ''' the final value means that some check failed.
    ''' </summary>
    Private Function ValidateOnSave() As Boolean
        ValidateOnSave = False
        ' Val returns 0 for blank or non-numeric text, so "", "abc" and "0" all fail this check.
        If Val(txtSettingGroupCode.Text) = 0 Then
            MessageBox.Show("Row Number for Control cannot be blank or 0.")
            ValidateOnSave = True
        End If
        If Val(txtSrNo.Text) = 0 Then
            MessageBox.Show("Serial Number or Sequence No. for Control cannot be blank or 0.")
            ValidateOnSave = True
        End If
        If txtControlText.Text.Trim = "" Then
            MessageBox.Show("Control Text cannot be blank .")
            ValidateOnSave = True
        End If
        If cmbControlType.SelectedIndex <= 0 Then
            MessageBox.Show("Please select Control Type")
            ValidateOnSave = True
        End If
        ' Another setting in the same group may not use the same row and serial pair. The
        ' sub-group id is used when it is non-zero, otherwise the group id. Excluding lblRecordId
        ' keeps an edited record from matching itself; a new record with id 0 is compared against
        ' every row.
        strQuery = "select * from Configuration_Setting where GroupId=" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & " and SettingGroupCode=" & Val(txtSettingGroupCode.Text) & " and SrNo=" & Val(txtSrNo.Text) & " and ConfigSettingId<>" & Val(lblRecordId.Text)
        myDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
        If myDatatable.Rows.Count > 0 Then
            MessageBox.Show("Row No. and Column No combinations already exists for this report .")
            ValidateOnSave = True
        End If

        If Not txtDropdownValue.Text = "" Then
            If cmbControlType.SelectedValue.ToString = "TD" Then
                If chkControlValidate.Checked = True Then
                    txtDropdownValue.Text.Trim()
                    ' With validation on, the trimmed text must begin with #select in any letter
                    ' case. "#Select name from t" passes and "x #select" fails.
                    If Not txtDropdownValue.Text.Trim.ToUpper.StartsWith("#SELECT") Then
                        MessageBox.Show("No charactors allowed before #select when Control Validate is true .  Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                ElseIf chkControlValidate.Checked = False Then
                    ' Without validation, #select may appear anywhere in the text.
                    If Not txtDropdownValue.Text.Trim.ToUpper.Contains("#SELECT") Then
                        MessageBox.Show("Dropdown value should contain #select . Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                End If

            End If
        End If
        If cmbControlType.SelectedValue = "DT" Or cmbControlType.SelectedValue = "DTT" Or cmbControlType.SelectedValue = "DTTB" Or cmbControlType.SelectedValue = "DTTS" Then
            If txtDropdownValue.Text.Trim = "" Then
                MessageBox.Show("For " & cmbControlType.Text.ToString & " Formatted String value cannot be blank")
                ValidateOnSave = True
            Else
                ' The match is case-sensitive, so only a lowercase "h" for the 12-hour clock needs
                ' an "a" marker. "dd/MM/yyyy hh:mm a" passes, "dd/MM/yyyy hh:mm" fails, and
                ' "HH:mm" is never checked.
                If txtDropdownValue.Text.Trim.Contains("h") Then
                    If Not txtDropdownValue.Text.Trim.Contains("a") Then
                        MessageBox.Show("For 12 hours date format , please enter 'a' at the end with space. Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                End If
            End If
        End If
        If cmbControlType.SelectedValue.ToString = "LINTS" Or cmbControlType.SelectedValue.ToString = "LINTM" Then
            ' The suffix holds one text or two texts separated by ';'. Splitting text without ';'
            ' gives a single element, so s(0) always exists here.
            Dim s() As String = txtSuffix.Text.Split(";"c)
            If txtSuffix.Text = "" Then
                MessageBox.Show("Please enter Control Suffix")
                ValidateOnSave = True
            Else
                ' Two suffix texts require the dropdown to hold two formats, also separated by
                ' ';'. An empty dropdown skips this check.
                If txtSuffix.Text.Contains(";") Then
                    If Not txtDropdownValue.Text = "" Then
                        If Not txtDropdownValue.Text.Contains(";") Then
                            MessageBox.Show("Please enter 2 dropdown formats semi colan seperated as in control's suffix you mentioned 2 texts semi colan seperated.")
                            ValidateOnSave = True
                        End If
                    End If
                End If
                If Not txtDropdownValue.Text = "" Then
                    If Not txtDropdownValue.Text.Contains("@") Then
                        MessageBox.Show("Wrong Dropdown format . Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                End If
                If txtDefaultValue.Text = "" Then
                    MessageBox.Show("Please enter Default value")
                    ValidateOnSave = True
                End If
                If Not txtSuffix.Text = "" Then
                    If txtSuffix.Text.Contains(";") Then
                        If s.Length > 1 Then
                            ' The match is a case-insensitive substring test against the first two
                            ' suffix parts only. With suffix "Days;Months", a default of "day"
                            ' passes because "DAYS" contains "DAY". An empty default matches
                            ' everything, but the blank-default message above already covers that
                            ' case.
                            If Not s(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) And Not s(1).ToUpper.Contains(txtDefaultValue.Text.ToUpper) Then
                                MessageBox.Show("Default value should be matching with any single value from suffix")
                                ValidateOnSave = True
                            End If
                        Else
                            If Not s(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) Then
                                MessageBox.Show("Default value should be matching with any single value from suffix")
                                ValidateOnSave = True
                            End If
                        End If
                    Else
                        If Not s(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) Then
                            MessageBox.Show("Default value should be matching with any single value from suffix")
                            ValidateOnSave = True
                        End If
                    End If
                End If
            End If
        End If
        If cmbControlType.SelectedValue = "TD" Or cmbControlType.SelectedValue.ToString = "LINTS" Or cmbControlType.SelectedValue.ToString = "LINTM" Or cmbControlType.SelectedValue.ToString = "TDM" Then
            ' A source id that Val reads as 0 counts as no source chosen. At least one of source,
            ' SQL query or dropdown value must then be filled.
            If Val(cmbSourceId.SelectedValue) = 0 And txtSqlQuery.Text = "" And txtDropdownValue.Text = "" Then
                MessageBox.Show("For Dropdown/Table List at least Source or Sql query or Dropdown value should be filled.")
                ValidateOnSave = True
            End If
        ElseIf cmbControlType.SelectedValue = "TT" Then
            If txtTextLength.Text.Trim = "" Then
                MessageBox.Show("For TextBox Control , text length cannot be blank")
                ValidateOnSave = True
            End If
        End If

        ValidateOnSave = ValidateOnSave
    End Function


End Class
