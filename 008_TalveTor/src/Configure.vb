Imports System.Data.SQLite
Imports System.Web
''' <summary>
''' Form that edits one Configuration_Setting row: position, type, limits, list values, source,
''' query and script events.
''' </summary>
Public Class Configure
    Private myDatatable As DataTable
    Dim frmWait As ucWait
    ''' <summary>
    ''' Reused for every query this form builds.
    ''' </summary>
    Dim strQuery As String = ""
    Dim strJSFunctionParameterType = ""
    Dim strLNTControls As String = ""
    ''' <summary>
    ''' Remembers the first list item whose first column contains "LogInterval", which cmdSave_Click
    ''' passes to ShowLINT_Modal. All list checks are then cleared.
    ''' </summary>
    Public Sub Configure_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)
        For i = 0 To chkControlsList.Items.Count - 1
            If chkControlsList.Items.Item(i)(0).ToString.Contains("LogInterval") Then
                strLNTControls = chkControlsList.Items.Item(i)(0).ToString
                Exit For
            End If
        Next
        For Each checkedIndex As Integer In chkControlsList.CheckedIndices
            chkControlsList.SetItemCheckState(checkedIndex, CheckState.Unchecked)
        Next
        ToolTip1.SetToolTip(TooltipForJSGrid, "These are javascript/JS functions to be called on this controls events." & vbNewLine & " 1.onchangeComboPopulate() : Populating Combo (selected controls from Event Configuration table Controlid column) onchange of Another Controls Selection." & vbNewLine & _
                            "2.onchangeTextPopulate(controlId, objMainIds) : on change event this Function will populate text box Controls selected in ControlId column." & vbNewLine & "3.SearchClick(controlId, objMainId, ValidateControlIds = ''): on search click for ex. BatchId control need to be filled then select in controlids column.Also there is optional 3rd parameter wherein you can select controls that need to be validated that you can select in SearchOrResetControlIds column in table " & vbNewLine & _
                               "4.ValidateControls() : Controls need to be validated should be selected in controlids." & vbNewLine & "5.ResetControls(controlId, objResetIds, ClearObjIds = ""): Controls need to be reset should be selected in controlids column in table and if you want to clear the controls then select controls from SearchOrResetControlIds column from table." & vbNewLine & _
                               "6.onchangeJSTextPopulate(controlId, objMainIds) : populating controls from Dropdown Tags with ^ delimiter")

        ' Rows that already hold control ids are ticked, so saving again keeps their events.
        For Each dgrow As DataGridViewRow In grdJSEvents.Rows
            If dgrow.Cells("ControlIds").Value.ToString() <> "" Or dgrow.Cells("SearchOrReset_ControlIds").Value.ToString() <> "" Then
                dgrow.Cells("Checked").Value = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the text columns. AutoGenerateColumns is off, so only these appear. Their names are
    ''' looked up as strings elsewhere. Code that uses indexes assumes the check box column sits at
    ''' 0, so Event is 1, ControlIds 2 and SearchOrReset_ControlIds 3.
    ''' </summary>
    Public Sub Initialize_JS_Grid()
        Try

            grdJSEvents.AutoGenerateColumns = False
            grdJSEvents.AllowUserToAddRows = False

            Dim Column1 As New DataGridViewColumn()
            Column1 = New DataGridViewTextBoxColumn()

            Column1.HeaderText = "Event"
            Column1.Name = "Event"
            Column1.Width = 150
            Column1.Visible = True
            Column1.ReadOnly = True
            Column1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Column1.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdJSEvents.Columns.Add(Column1)
            Column1 = New DataGridViewTextBoxColumn()

            Column1.HeaderText = "ControlIds"
            Column1.Name = "ControlIds"
            Column1.Width = 250
            Column1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Column1.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Column1.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            Column1.ReadOnly = True
            grdJSEvents.Columns.Add(Column1)

            Column1 = New DataGridViewTextBoxColumn()
            Column1.HeaderText = "SearchOrReset_ControlIds"
            Column1.Name = "SearchOrReset_ControlIds"
            Column1.Width = 200
            Column1.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Column1.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            Column1.Visible = True
            Column1.ReadOnly = True
            grdJSEvents.Columns.Add(Column1)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub grdJSEvents_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdJSEvents.CellDoubleClick
        Dim arrControls() As String
        Try

            ' And binds tighter than Or, so the list opens for column 2 in any row, but for column
            ' 3 only in rows 2 and 4.
            If e.ColumnIndex = 2 Or e.ColumnIndex = 3 And (e.RowIndex = 2 Or e.RowIndex = 4) Then
                pnlControlsList.Visible = True
                pnlControlsList.BringToFront()
                Panel1.Enabled = False
                GroupBox1.Enabled = False
                ' Records the target cell as "Para1_<column>_<row>", which
                ' cmdCloseControlList_Click splits on underscores. For example, column 3, row 4
                ' gives "Para1_3_4", and the result goes to SearchOrReset_ControlIds of row 4.
                strJSFunctionParameterType = "Para1_" & e.ColumnIndex.ToString & "_" & e.RowIndex.ToString
                If grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
                    ' Stored ids are comma-separated. Each one ticks the list items whose display
                    ' text matches it exactly, with no trimming.
                    arrControls = grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Split(",")
                End If
                If Not arrControls Is Nothing AndAlso arrControls.Length > 0 Then
                    For i As Integer = 0 To arrControls.Length - 1

                        For ix As Integer = 0 To chkControlsList.Items.Count - 1
                            Dim rowView As DataRowView = CType(chkControlsList.Items(ix), DataRowView)
                            Dim row As DataRow = rowView.Row
                            If (row.Item(chkControlsList.DisplayMember) = arrControls(i)) Then
                                chkControlsList.SetItemChecked(ix, True)
                            End If
                        Next
                    Next
                End If


            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdCloseControlList_Click(sender As Object, e As EventArgs) Handles cmdCloseControlList.Click
        Dim strControls As String = ""
        Dim arrControls() As String
        Dim strColumnName As String = ""
        ' Index 1 is the column and index 2 the row, both as text. VB converts them when they are
        ' compared with numbers or used as a row index.
        arrControls = strJSFunctionParameterType.ToString.Split("_")
        If arrControls(1) = 2 Then
            strColumnName = "ControlIds"
        End If
        If arrControls(1) = 3 Then
            strColumnName = "SearchOrReset_ControlIds"
        End If
        pnlControlsList.Visible = False
        pnlControlsList.SendToBack()
        Me.BringToFront()
        Panel1.Enabled = True
        GroupBox1.Enabled = True
        ' The checked items must be read before the loop below clears them, so the next opening of
        ' the list starts with nothing checked.
        strControls = GetCheckListIds(chkControlsList, "Control")
        grdJSEvents.Rows(arrControls(2)).Cells(strColumnName).Value = strControls
        For Each checkedIndex As Integer In chkControlsList.CheckedIndices
            chkControlsList.SetItemCheckState(checkedIndex, CheckState.Unchecked)
        Next

    End Sub
    ''' <summary>
    ''' Returns True when at least one check failed; False means the entry may be saved. Checks do
    ''' not stop at the first failure, so one save can show several messages.
    ''' </summary>
    Private Function ValidateOnSave() As Boolean
        Dim chrDbQuoteSplit() As String
        ValidateOnSave = False
        ' Val gives 0 for blank or non-numeric text, so "", "abc" and "0" are all rejected here,
        ' while "12abc" reads as 12.
        If Val(txtSettingGroupCode.Text) = 0 Then
            MessageBox.Show("Row Number for Control cannot be blank or 0.")
            ValidateOnSave = True
        End If
        If Val(txtSrNo.Text) = 0 Then
            MessageBox.Show("Serial Number or Sequence No. for Control cannot be blank or 0.")
            ValidateOnSave = True
        End If
        If txtControlText.Text.Trim() = "" Then
            MessageBox.Show("Control Text cannot be blank .")
            ValidateOnSave = True
        End If
        ' Index 0 is treated as the placeholder, so an actual type must be chosen.
        If cmbControlType.SelectedIndex <= 0 Then
            MessageBox.Show("Please select Control Type")
            ValidateOnSave = True
        End If
        ' Row No. and Column No. must be unique within the group, and the sub group is used when
        ' its id is non-zero. The row whose ConfigSettingId equals lblRecordId is left out, so a
        ' record being edited does not clash with itself. A blank id reads as 0.
        strQuery = "select * from Configuration_Setting where GroupId=" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & " and SettingGroupCode=" & Val(txtSettingGroupCode.Text) & " and SrNo=" & Val(txtSrNo.Text) & " and ConfigSettingId<>" & Val(lblRecordId.Text)
        myDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If myDatatable.Rows.Count > 0 Then
            MessageBox.Show("Row No. and Column No combinations already exists for this report .")
            ValidateOnSave = True
        End If
        If Not txtDropdownValue.Text = "" Then
            If cmbControlType.SelectedValue.ToString = "TD" AndAlso chkControlValidate.Checked = True Then
                Dim controlDropDownText As String = txtDropdownValue.Text.Trim
                ' With Control Validate checked, the trimmed text must begin with #select,
                ' ignoring case. Without it, #select may appear anywhere, as in the 0#select
                ' pattern from the help text.
                If txtDropdownValue.Text.Trim.ToUpper.StartsWith("#SELECT") = False Then
                    MessageBox.Show("No charactors allowed before #select when Control Validate is true .  Please refer tooltip for your reference.")
                    ValidateOnSave = True
                End If
            ElseIf cmbControlType.SelectedValue.ToString = "TD" AndAlso chkControlValidate.Checked = False Then
                If txtDropdownValue.Text.Trim.ToUpper.Contains("#SELECT") = False Then
                    MessageBox.Show("Dropdown value should contain #select . Please refer tooltip for your reference.")
                    ValidateOnSave = True
                End If
            End If
        End If

        If cmbControlType.SelectedValue = "DT" Or cmbControlType.SelectedValue = "DTT" Or cmbControlType.SelectedValue = "DTTB" Or cmbControlType.SelectedValue = "DTTS" Then
            If txtDropdownValue.Text.Trim = "" Then
                MessageBox.Show("For " & cmbControlType.Text.ToString & " Formatted String value cannot be blank")
                ValidateOnSave = True
            Else
                ' A lowercase h marks a 12-hour format, which then needs the a marker. "dd/MM/yyyy
                ' HH:mm:ss" passes, "dd/MM/yyyy hh:mm:ss" fails and "dd/MM/yyyy hh:mm:ss a"
                ' passes. The test is case-sensitive and looks for a anywhere in the text.
                If txtDropdownValue.Text.Trim.Contains("h") Then
                    If txtDropdownValue.Text.Trim.Contains("a") = False Then
                        MessageBox.Show("For 12 hours date format , please enter 'a' at the end with space. Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                End If
            End If
        End If
        If cmbControlType.SelectedValue.ToString = "LINTS" Or cmbControlType.SelectedValue.ToString = "LINTM" Then
            chrDbQuoteSplit = txtSuffix.Text.Split(";")
            If txtSuffix.Text = "" Then
                MessageBox.Show("Please enter Control Suffix")
                ValidateOnSave = True
            Else
                ' Two suffix names need two dropdown lists, one per name, separated by a
                ' semicolon. For example, "Min;Sec" goes with "1@2@3;10@20@30".
                If txtSuffix.Text.Contains(";") AndAlso txtDropdownValue.Text <> "" Then
                    If txtDropdownValue.Text.Contains(";") = False Then
                        MessageBox.Show("Please enter 2 dropdown formats semi colan seperated as in control's suffix you mentioned 2 texts semi colan seperated.")
                        ValidateOnSave = True
                    End If
                End If
                If txtDropdownValue.Text <> "" Then
                    ' Values in each list are separated by @, so a list without @ is rejected even
                    ' when it holds a single value.
                    If txtDropdownValue.Text.Contains("@") = False Then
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
                        If chrDbQuoteSplit.Length > 1 Then
                            ' The default must appear, ignoring case, inside one of the two suffix
                            ' names. With suffix "Min;Sec", the defaults "min" and "Sec" pass and
                            ' "Hr" fails. This is a substring match, so "M" also passes. An empty
                            ' default would pass here, which is why it is rejected separately
                            ' above.
                            If chrDbQuoteSplit(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False And chrDbQuoteSplit(1).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False Then
                                MessageBox.Show("Default value should be matching with any single value from suffix")
                                ValidateOnSave = True
                            End If
                        Else
                            If chrDbQuoteSplit(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False Then
                                MessageBox.Show("Default value should be matching with any single value from suffix")
                                ValidateOnSave = True
                            End If
                        End If
                    Else
                        If chrDbQuoteSplit(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False Then
                            MessageBox.Show("Default value should be matching with any single value from suffix")
                            ValidateOnSave = True
                        End If

                    End If
                End If

            End If
        End If

        If cmbControlType.SelectedValue = "TD" Or cmbControlType.SelectedValue.ToString = "LINTS" Or cmbControlType.SelectedValue.ToString = "LINTM" Or cmbControlType.SelectedValue.ToString = "TDM" Then
            ' These list types need at least one of source, SQL query or list values. A source
            ' value that reads as 0 counts as none.
            If Val(cmbSourceId.SelectedValue) = 0 And txtSqlQuery.Text = "" And txtDropdownValue.Text = "" Then
                MessageBox.Show("For Dropdown/Table List at least Source or Sql query or Dropdown value should be filled.")
                ValidateOnSave = True
            End If
        Else
            If cmbControlType.SelectedValue = "TT" Then
                If txtTextLength.Text.Trim = "" Then
                    MessageBox.Show("For TextBox Control , text length cannot be blank")
                    ValidateOnSave = True
                End If
            End If
        End If

        Return ValidateOnSave
    End Function

    ''' <summary>
    ''' Save runs ValidateOnSave first and writes nothing if any check failed. Checked grid rows
    ''' become the JSEvent text, one call per row, joined by semicolons. The auto log interval call,
    ''' if chosen, always goes last.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim strEvents As String
        Try
            strEvents = ""
            If ValidateOnSave() = True Then Exit Sub

            For Each row As DataGridViewRow In grdJSEvents.Rows
                Dim ActivateCheckBoxCell As DataGridViewCheckBoxCell = TryCast(row.Cells("Checked"), DataGridViewCheckBoxCell)
                If ActivateCheckBoxCell.Value = True Then

                    If row.Cells("SearchOrReset_ControlIds").Value.ToString <> "" Then
                        ' The quotes are doubled because this text is later placed inside a
                        ' single-quoted SQL literal, where '' stands for one quote. For example,
                        ' Event SearchClick with ControlIds "a,b" and SearchOrReset "c" is stored
                        ' as SearchClick(this,'a,b','c').
                        strEvents = strEvents & row.Cells("Event").Value.ToString & "(this,''" & row.Cells("ControlIds").Value.ToString & "'',''" & row.Cells("SearchOrReset_ControlIds").Value.ToString & "'')"
                    Else
                        strEvents = strEvents & row.Cells("Event").Value.ToString & "(this,''" & row.Cells("ControlIds").Value.ToString & "'')"
                    End If

                    If strEvents <> "" Then
                        strEvents = strEvents & ";"
                    End If
                End If

            Next

            If strEvents <> "" Then
                ' Every appended call ends with a semicolon, so exactly one trailing semicolon is
                ' cut here. "A(..);B(..);" becomes "A(..);B(..)".
                strEvents = Strings.Left(strEvents.ToString, strEvents.ToString.Length - 1)
            End If
            ' Index 0 is the not-applicable entry. Any other choice appends ShowLINT_Modal with
            ' the first LogInterval control found on load and the selected value.
            If cmbAutoLoginInterval.SelectedIndex > 0 Then
                If strEvents <> "" Then
                    strEvents = strEvents & ";"
                End If
                strEvents = strEvents & "ShowLINT_Modal(this,''" + strLNTControls + "'',''" & cmbAutoLoginInterval.SelectedValue & "'')"
            End If
            ' A control id that is blank or 0 means a new record, so the form inserts. Otherwise
            ' it updates the row with that ConfigSettingId.
            If Val(lblControlId.Text) = 0 Then
                ' Text fields have single quotes doubled so they can sit inside SQL literals. Min,
                ' max and text length are written as NULL when they read as 0, so a blank box and
                ' an entered 0 are stored the same way. Validate is stored as "Required" or an
                ' empty string.
                strQuery = "insert into Configuration_Setting(GroupId,SettingGroupCode,SettingCode,SrNo,ControlType,ControlSuffix,ControlText,ControlValidate,ControlMinValue,ControlMaxValue
        ,ControlTextLength,ControlDropDownValue,ControlDefaultValue,ControlNote,PopluateOnload,DisplayControl,SqlQuery,Webmethod,SourceId,JSEvent,ControlImageClass,DisplayEsignHeader )
        values(" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & ",'" & txtSettingGroupCode.Text.Replace("'", "''") & "','" & lblSettingCode.Text.Replace("'", "''") & "','" & txtSrNo.Text.Replace("'", "''") & "','" & cmbControlType.SelectedValue & "','" & txtSuffix.Text.Replace("'", "''") & "'
        ,'" & txtControlText.Text.Replace("'", "''") & "','" & IIf(chkControlValidate.Checked = True, "Required", "") & "'," & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & "," & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "," & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & "
        ,'" & txtDropdownValue.Text.Replace("'", "''") & "','" & txtDefaultValue.Text.Replace("'", "''") & "','" & txtNote.Text.Replace("'", "''") & "','" & cmbPopulateOnLoad.SelectedValue & "','" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "'
        ,'" & txtSqlQuery.Text.Replace("'", "''") & "',Null," & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",'" & strEvents & "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "','" & cmbDisplayHeader.SelectedValue.ToString & "')"
                ' The success message depends only on the helper returning non-zero; a zero return
                ' shows nothing.
                If InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True) <> 0 Then
                    MessageBox.Show("Record added successfully")
                End If

            Else
                strQuery = "update Configuration_Setting set  SettingGroupCode= '" & txtSettingGroupCode.Text.Replace("'", "''") & "',SettingCode='" & lblSettingCode.Text.Replace("'", "''") & "',SrNo='" & txtSrNo.Text.Replace("'", "''") & "'
            ,ControlType='" & cmbControlType.SelectedValue & "',ControlSuffix='" & txtSuffix.Text.Replace("'", "''") & "',ControlText='" & txtControlText.Text.Replace("'", "''") & "'
            ,ControlValidate='" & IIf(chkControlValidate.Checked = True, "Required", "") & "',ControlMinValue=" & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & ",ControlMaxValue=" & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "
            ,ControlTextLength=" & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & ",ControlDropDownValue='" & txtDropdownValue.Text.Replace("'", "''") & "',ControlDefaultValue='" & txtDefaultValue.Text.Replace("'", "''") & "',ControlNote='" & txtNote.Text.Replace("'", "''") & "',
            PopluateOnload='" & cmbPopulateOnLoad.SelectedValue & "',DisplayControl='" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "',SqlQuery='" & txtSqlQuery.Text.Replace("'", "''") & "',
            Webmethod='" & txtWebMethod.Text.Replace("'", "''") & "',SourceId=" & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",JSEvent='" & strEvents & "',ControlImageClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "'
            ,DisplayEsignHeader ='" & cmbDisplayHeader.SelectedValue.ToString & "' where ConfigSettingId=" & Val(lblControlId.Text)
                ' The success message is shown only when the helper returns exactly 1.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    MessageBox.Show("Record updated successfully")
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only backspace (code 8) and the digits 0 to 9 (codes 48 to 57) get through, so minus signs,
    ''' decimal points and spaces are dropped. The same filter is repeated for the other numeric
    ''' boxes below.
    ''' </summary>
    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtSettingGroupCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSettingGroupCode.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtMinValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMinValue.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtMaxValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMaxValue.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtWidth_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtTextLength_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTextLength.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtSourceId_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' For buttons, the setting code is rebuilt from the text with spaces removed, so "Search
    ''' Batch" becomes "btnSearchBatch". It only fires when the code already contains "btn" or
    ''' "Button", case-sensitive.
    ''' </summary>
    Private Sub txtControlText_LostFocus(sender As Object, e As EventArgs) Handles txtControlText.LostFocus
        If lblSettingCode.Text.ToString.Contains("btn") Or lblSettingCode.Text.ToString.Contains("Button") Then
            lblSettingCode.Text = "btn" & txtControlText.Text.ToString.Replace(" ", "")
        End If
    End Sub

    ''' <summary>
    ''' Fields that do not apply to the chosen type are disabled and emptied, so stale values are
    ''' neither saved nor checked. TN keeps min and max, TT and BTN keep text length, and every
    ''' other type keeps list values, source and query.
    ''' </summary>
    Private Sub cmbControlType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbControlType.SelectedIndexChanged
        Dim strDropdownToolTip As String = ""
        If cmbControlType.SelectedValue = "TN" Then
            txtMinValue.Enabled = True
            txtMaxValue.Enabled = True
            txtDropdownValue.Enabled = False
            txtDropdownValue.Text = ""
            cmbSourceId.Enabled = False
            ' Resets the source to its entry with value 0, which the save writes as NULL.
            cmbSourceId.SelectedValue = 0
            txtSqlQuery.Enabled = False
            txtSqlQuery.Text = ""
            txtTextLength.Enabled = False
            txtTextLength.Text = ""
        ElseIf cmbControlType.SelectedValue = "TT" Or cmbControlType.SelectedValue = "BTN" Then
            txtDropdownValue.Enabled = False
            txtDropdownValue.Text = ""
            cmbSourceId.Enabled = False
            cmbSourceId.SelectedValue = 0
            txtSqlQuery.Enabled = False
            txtSqlQuery.Text = ""
            txtMinValue.Enabled = False
            txtMinValue.Text = ""
            txtMaxValue.Enabled = False
            txtMaxValue.Text = ""
            txtTextLength.Enabled = True
        Else
            txtMinValue.Enabled = False
            txtMinValue.Text = ""
            txtMaxValue.Enabled = False
            txtMaxValue.Text = ""
            txtDropdownValue.Enabled = True

            cmbSourceId.Enabled = True
            txtSqlQuery.Enabled = True
            txtTextLength.Enabled = False
            txtTextLength.Text = ""
        End If
        ' The label, balloon tip and help text for the list field follow the type. These texts
        ' repeat those in tooltipDropdown_Click, so change both together.
        If cmbControlType.SelectedValue = "TD" Then
            strDropdownToolTip = "if Control Validate is checked then Dropdown should be like this pattern : #select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3  ." & vbNewLine & _
                                 " else Dropdown should be like this pattern : 0#select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            lblDropdown.Text = "Drop Down Value"
            txtTooltip.Text = strDropdownToolTip
        ElseIf cmbControlType.SelectedValue = "TDM" Then
            strDropdownToolTip = "For List pattern should be like this : ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
            lblDropdown.Text = "List Value"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf (cmbControlType.SelectedValue = "LINTS") Or (cmbControlType.SelectedValue = "LINTM") Then
            strDropdownToolTip = "For Log Intervals if there are 2 controls (for example  Min:Sec) are required then format should be " & vbNewLine & _
                " for ex. like this 2 semi colan seperated strings : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60;10@20@30@40@50@60 " & vbNewLine & "
            For any single control dropdown like for ex. Min , you need to add single pattern like this : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60"

            lblDropdown.Text = "Log Interval Value"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf (cmbControlType.SelectedValue = "DT") Or (cmbControlType.SelectedValue = "DTT") Or (cmbControlType.SelectedValue = "DTTB") Or (cmbControlType.SelectedValue = "DTTS") Then
            strDropdownToolTip = " For Date control its Date format for ex. dd/MM/yyyy and for DateTime/BatchDateTime/ShiftDateTime control its for ex. dd/MM/yyyy HH:mm:ss (for 24 hrs) and dd/MM/yyyy hh:mm:ss a  (for 12 hours) formats"
            lblDropdown.Text = "Date Format"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf cmbControlType.SelectedValue = "BTN" Then
            strDropdownToolTip = "Drop Down Value"
            txtTextLength.Enabled = True
            lblDropdown.Text = strDropdownToolTip
            txtTooltip.Text = strDropdownToolTip
        Else
            strDropdownToolTip = "Drop Down Value"
            lblDropdown.Text = "Drop Down Value"
            txtTooltip.Text = strDropdownToolTip
        End If
    End Sub
    ''' <summary>
    ''' Undoes TooltipCommonMethods: hides the help panel and enables the main panel and event group
    ''' again.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles cmdTooltipClose.Click
        pnlTooltips.SendToBack()
        pnlTooltips.Visible = False
        Panel1.Enabled = True
        GroupBox1.Enabled = True
    End Sub
    ''' <summary>
    ''' Shows the help panel over the form and disables the main panel and event group until
    ''' cmdTooltipClose re-enables them. Each help button calls this and then sets the text.
    ''' </summary>
    Private Sub TooltipCommonMethods()
        pnlTooltips.Visible = True
        Panel1.Enabled = False
        GroupBox1.Enabled = False
        pnlTooltips.BringToFront()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles TooltipRowNo.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Row No. of control"
    End Sub
    Private Sub TooltipControlSuffix_Click(sender As Object, e As EventArgs) Handles TooltipControlSuffix.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control Suffix for Log interval if single Dropdown is used then specify single name (For ex. Min) and for 2 dropdowns specify 2 names semi colan seperated (For ex. Min;Max) for other control its Not applicable"
    End Sub
    Private Sub TooltipControlText_Click(sender As Object, e As EventArgs) Handles TooltipControlText.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's label's text"
    End Sub

    Private Sub TooltipControlType_Click(sender As Object, e As EventArgs) Handles TooltipControlType.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Type of Control"
    End Sub
    Private Sub TooltipControlValidate_Click(sender As Object, e As EventArgs) Handles TooltipControlValidate.Click
        TooltipCommonMethods()
        txtTooltip.Text = "if Control is Required then check the checkbox else uncheck it."
    End Sub
    Private Sub TooltipDisplayControl_Click(sender As Object, e As EventArgs) Handles TooltipDisplayControl.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control should be displayed or not"

    End Sub
    Private Sub TooltipDisplayEsignHeader_Click(sender As Object, e As EventArgs) Handles TooltipDisplayEsignHeader.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Esign Headers for Esign Report will display or not : Yes / No"

    End Sub
    ''' <summary>
    ''' Same help text as the balloon tip set in Configure_Load, so keep the two in step.
    ''' </summary>
    Private Sub TooltipForJSGrid_Click(sender As Object, e As EventArgs) Handles TooltipForJSGrid.Click
        TooltipCommonMethods()
        txtTooltip.Text = "These are javascript/JS functions to be called on this controls events." & vbNewLine & " 1.onchangeComboPopulate() : Populating Combo (selected controls from Event Configuration table ControlId column) onchange of Another Controls Selection." & vbNewLine & _
                            "2.onchangeTextPopulate(controlId, objMainIds) : on change event this Function will populate text box Controls selected in ControlId column." & vbNewLine & "3.SearchClick(controlId, objMainId, ValidateControlIds = ''): on search click for ex. BatchId control need to be filled then select in controlIds column.Also there is optional 3rd parameter where in you can select controls that need to be validated that you can select in SearchOrResetControlIds column in table " & vbNewLine & _
                               "4.ValidateControls() : Controls need to be validated should be selected in controlIds." & vbNewLine & "5.ResetControls(controlId, objResetIds, ClearObjIds = ""): Controls need to be reset should be selected in controlIds column in table and if you want to clear the controls then select controls from SearchOrResetControlIds column from table." & vbNewLine & _
                               "6.onchangeJSTextPopulate(controlId, objMainIds) : populating controls from Dropdown Tags with ^ delimiter"

    End Sub
    Private Sub TooltipImageClass_Click(sender As Object, e As EventArgs) Handles TooltipImageClass.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Image class for control"


    End Sub
    Private Sub TooltipMaxvalue_Click(sender As Object, e As EventArgs) Handles TooltipMaxvalue.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's Maximum value for numeric textbox"
    End Sub
    Private Sub TooltipMinvalue_Click(sender As Object, e As EventArgs) Handles TooltipMinvalue.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's Minimum value for numeric textbox"
    End Sub
    Private Sub TooltipNote_Click(sender As Object, e As EventArgs) Handles TooltipNote.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Note"


    End Sub
    Private Sub TooltipPopulateOnLoad_Click(sender As Object, e As EventArgs) Handles TooltipPopulateOnLoad.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control should populate on load : Yes or No"
    End Sub
    Private Sub TooltipSource_Click(sender As Object, e As EventArgs) Handles TooltipSource.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Database Source through which control will get populated"
    End Sub
    Private Sub TooltipSQLQuery_Click(sender As Object, e As EventArgs) Handles TooltipSQLQuery.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Sql Query through which controls should be populated"
    End Sub
    Private Sub TooltipSRNo_Click(sender As Object, e As EventArgs) Handles TooltipSRNo.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's sequence in particular Row"
    End Sub
    Private Sub TooltipTextLength_Click(sender As Object, e As EventArgs) Handles TooltipTextLength.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's text length for Textbox"
    End Sub
    Private Sub TooltipWebMethod_Click(sender As Object, e As EventArgs) Handles TooltipWebMethod.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Web method"
    End Sub
    Private Sub tooltipDropdown_Click(sender As Object, e As EventArgs) Handles tooltipDropdown.Click
        TooltipCommonMethods()
        If cmbControlType.SelectedValue = "TD" Then
            txtTooltip.Text = "if Control Validate is checked then Dropdown should be like this pattern : #select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3  ." & vbNewLine & _
                                 " else Dropdown should be like this pattern : 0#select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
        ElseIf cmbControlType.SelectedValue = "TDM" Then
            txtTooltip.Text = "For List pattern should be like this : ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"

        ElseIf (cmbControlType.SelectedValue = "LINTS") Or (cmbControlType.SelectedValue = "LINTM") Then
            txtTooltip.Text = "For Log Intervals if there are 2 controls (for example  Min:Sec) are required then format should be " & vbNewLine & _
                " for ex. like this 2 semi colan seperated strings : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60;10@20@30@40@50@60 " & vbNewLine & "
            For any single control dropdown like for ex. Min you need to add single pattern like this : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60"

        ElseIf (cmbControlType.SelectedValue = "DT") Or (cmbControlType.SelectedValue = "DTT") Or (cmbControlType.SelectedValue = "DTTB") Or (cmbControlType.SelectedValue = "DTTS") Then
            txtTooltip.Text = " For Date control its Date format for ex. dd/MM/yyyy and for DateTime/BatchDateTime/ShiftDateTime control its for ex. dd/MM/yyyy HH:mm:ss (for 24 hrs) and dd/MM/yyyy hh:mm:ss a  (for 12 hours) formats"

        ElseIf cmbControlType.SelectedValue = "BTN" Then

            txtTooltip.Text = "Drop Down Value"
        Else
            txtTooltip.Text = "Drop Down Value"

        End If
    End Sub
    Private Sub TooltipDefaultValue_Click(sender As Object, e As EventArgs) Handles TooltipDefaultValue.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Default value for control"

    End Sub
    ''' <summary>
    ''' Clipboard.SetText throws on an empty string. Every help button fills txtTooltip when it
    ''' opens the panel that holds this button.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Clipboard.SetText(txtTooltip.Text)

    End Sub

    Private Sub TooltipAutoLogInterval_Click(sender As Object, e As EventArgs) Handles TooltipAutoLogInterval.Click
        TooltipCommonMethods()
        txtTooltip.Text = "if selected Yes/No then ShowLINT_Modal()  function will get appended in JSEvent column. If selected 'Yes' : ShowLINT_Modal(this,'LogInterval_M','Y') , No : ShowLINT_Modal(this,'LogInterval_M','N') , Not Applicable : will not append any data to JSEvent column"
    End Sub


    ''' <summary>
    ''' Column 0 is the check box. EditedFormattedValue gives the state after the click, before the
    ''' cell value is committed. Unticking a row clears both control-id columns, so nothing from
    ''' that row is kept.
    ''' </summary>
    Private Sub grdJSEvents_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdJSEvents.CellContentClick
        ' Clicks on the header row have row index -1.
        If e.RowIndex < 0 Then Exit Sub
        If grdJSEvents.Rows(e.RowIndex).Cells(0).EditedFormattedValue = False Then
            grdJSEvents.Rows(e.RowIndex).Cells(2).Value = ""
            grdJSEvents.Rows(e.RowIndex).Cells(3).Value = ""
        End If
    End Sub

End Class
