' Edits one row of the Configuration_Setting table in a SQLite configuration database: a form
' control's type, text, position, limits and dropdown source, plus the JavaScript handlers
' attached to it. In the JS events grid, double-clicking a control-id cell opens a checklist
' panel, and closing that panel writes the chosen ids back into the cell.
' strJSFunctionParameterType carries the target column and row between those two handlers. On
' save, ValidateOnSave runs all field checks first; then the checked grid rows are joined into one
' JSEvent string, and the row is inserted or updated depending on lblControlId.
Imports System.Data.SQLite
Imports System.Web
Public Class Configure
    ''' <summary>
    ''' Holds the result of the duplicate row/column lookup in ValidateOnSave.
    ''' </summary>
    Private myDatatable As DataTable
    Dim frmWait As ucWait
    ''' <summary>
    ''' Shared by ValidateOnSave and cmdSave_Click; each builds a complete SQL statement here just
    ''' before running it.
    ''' </summary>
    Dim strQuery As String = ""
    ''' <summary>
    ''' Set by the double-click handler to "Para1_&lt;column&gt;_&lt;row&gt;" and parsed by
    ''' cmdCloseControlList_Click, so both handlers agree on which cell receives the picked ids.
    ''' </summary>
    Dim strJSFunctionParameterType = ""
    ''' <summary>
    ''' The full text of the first checklist item containing "LogInterval"; it is passed as the
    ''' control list to ShowLINT_Modal when saving.
    ''' </summary>
    Dim strLNTControls As String = ""
    Public Sub Configure_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)
        ' Reads each item's first column. The loop stops at the first match, so when several items
        ' contain "LogInterval", later ones are ignored.
        For i = 0 To chkControlsList.Items.Count - 1
            If chkControlsList.Items.Item(i)(0).ToString.Contains("LogInterval") Then
                strLNTControls = chkControlsList.Items.Item(i)(0).ToString
                Exit For
            End If
        Next
        ' Clears any check marks so the picker panel starts empty the first time it is opened.
        For Each checkedIndex As Integer In chkControlsList.CheckedIndices
            chkControlsList.SetItemCheckState(checkedIndex, CheckState.Unchecked)
        Next
        ToolTip1.SetToolTip(TooltipForJSGrid, "These are javascript/JS functions to be called on this controls events." & vbNewLine & " 1.onchangeComboPopulate() : Populating Combo (selected controls from Event Configuration table Controlid column) onchange of Another Controls Selection." & vbNewLine & _
                            "2.onchangeTextPopulate(controlId, objMainIds) : on change event this Function will populate text box Controls selected in ControlId column." & vbNewLine & "3.SearchClick(controlId, objMainId, ValidateControlIds = ''): on search click for ex. BatchId control need to be filled then select in controlids column.Also there is optional 3rd parameter wherein you can select controls that need to be validated that you can select in SearchOrResetControlIds column in table " & vbNewLine & _
                               "4.ValidateControls() : Controls need to be validated should be selected in controlids." & vbNewLine & "5.ResetControls(controlId, objResetIds, ClearObjIds = ""): Controls need to be reset should be selected in controlids column in table and if you want to clear the controls then select controls from SearchOrResetControlIds column from table." & vbNewLine & _
                               "6.onchangeJSTextPopulate(controlId, objMainIds) : populating controls from Dropdown Tags with ^ delimiter")

        ' Reads the ControlIds and SearchOrReset_ControlIds cells, so the grid columns built by
        ' Initialize_JS_Grid must already exist. A row is pre-ticked if either cell holds ids, so
        ' saving without changes keeps those handlers.
        For Each dgrow As DataGridViewRow In grdJSEvents.Rows
            If dgrow.Cells("ControlIds").Value.ToString() <> "" Or dgrow.Cells("SearchOrReset_ControlIds").Value.ToString() <> "" Then
                dgrow.Cells("Checked").Value = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds the three text columns of the events grid, all read-only, so ids can only be changed
    ''' through the checklist panel. Save and load look the columns up by these Name values, so
    ''' renaming one breaks both.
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

            ' And binds tighter than Or, so the picker opens for column 2 on any row, but for
            ' column 3 only on rows 2 and 4.
            If e.ColumnIndex = 2 Or e.ColumnIndex = 3 And (e.RowIndex = 2 Or e.RowIndex = 4) Then
                pnlControlsList.Visible = True
                pnlControlsList.BringToFront()
                ' The rest of the form is disabled while the panel is open. This forces the user
                ' through cmdCloseControlList, which re-enables it and writes the result back.
                Panel1.Enabled = False
                GroupBox1.Enabled = False
                ' Example: double-clicking column 3 on row 4 stores "Para1_3_4".
                strJSFunctionParameterType = "Para1_" & e.ColumnIndex.ToString & "_" & e.RowIndex.ToString
                ' An empty cell leaves the array unassigned, so the Nothing check below skips
                ' pre-checking and the list opens blank.
                If grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
                    ' Splitting is on "," only, with no trimming, so an id stored as "A, B" yields
                    ' " B", which matches no list item.
                    arrControls = grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Split(",")
                End If
                If Not arrControls Is Nothing AndAlso arrControls.Length > 0 Then
                    For i As Integer = 0 To arrControls.Length - 1

                        For ix As Integer = 0 To chkControlsList.Items.Count - 1
                            Dim rowView As DataRowView = CType(chkControlsList.Items(ix), DataRowView)
                            Dim row As DataRow = rowView.Row
                            ' Each stored id is compared with every item's display text. Only
                            ' exact matches get ticked, so ids that no longer exist in the list
                            ' are silently dropped on the next save.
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
        ' Element 1 is the column index and element 2 the row index. "Para1_3_4" maps to
        ' SearchOrReset_ControlIds on row 4.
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
        strControls = GetCheckListIds(chkControlsList, "Control")
        ' The cell's previous contents are replaced entirely, not merged, so unticking an item
        ' removes it.
        grdJSEvents.Rows(arrControls(2)).Cells(strColumnName).Value = strControls
        ' Resets the list so the next double-click shows only that cell's own ids.
        For Each checkedIndex As Integer In chkControlsList.CheckedIndices
            chkControlsList.SetItemCheckState(checkedIndex, CheckState.Unchecked)
        Next

    End Sub
    ''' <summary>
    ''' Returns True when any check fails, so True means "do not save". No check returns early, so
    ''' several messages can appear one after another.
    ''' </summary>
    Private Function ValidateOnSave() As Boolean
        Dim chrDbQuoteSplit() As String
        ValidateOnSave = False
        ' Val gives 0 for blank or non-numeric text, so "", "0" and "abc" are all rejected.
        ' "12abc" gives 12 and passes.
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
        If cmbControlType.SelectedIndex <= 0 Then
            MessageBox.Show("Please select Control Type")
            ValidateOnSave = True
        End If
        ' Looks for another row in the same group with the same SettingGroupCode and SrNo. The
        ' sub-group id is used when it is non-zero, otherwise the group id. Excluding the record's
        ' own id lets an update keep its position.
        strQuery = "select * from Configuration_Setting where GroupId=" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & " and SettingGroupCode=" & Val(txtSettingGroupCode.Text) & " and SrNo=" & Val(txtSrNo.Text) & " and ConfigSettingId<>" & Val(lblRecordId.Text)
        myDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If myDatatable.Rows.Count > 0 Then
            MessageBox.Show("Row No. and Column No combinations already exists for this report .")
            ValidateOnSave = True
        End If
        If Not txtDropdownValue.Text = "" Then
            If cmbControlType.SelectedValue.ToString = "TD" AndAlso chkControlValidate.Checked = True Then
                Dim controlDropDownText As String = txtDropdownValue.Text.Trim
                ' For a required TD dropdown, the trimmed text must begin with #SELECT in any
                ' case. "#select a,b" passes; "x #select" fails.
                If txtDropdownValue.Text.Trim.ToUpper.StartsWith("#SELECT") = False Then
                    MessageBox.Show("No charactors allowed before #select when Control Validate is true .  Please refer tooltip for your reference.")
                    ValidateOnSave = True
                End If
            ElseIf cmbControlType.SelectedValue.ToString = "TD" AndAlso chkControlValidate.Checked = False Then
                ' Without Validate, #SELECT may appear anywhere in the text.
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
                ' Any "h" in the date format is taken to mean a 12-hour clock, which then requires
                ' an "a". So "dd/MM/yyyy hh:mm a" passes and "dd/MM/yyyy hh:mm" fails.
                If txtDropdownValue.Text.Trim.Contains("h") Then
                    If txtDropdownValue.Text.Trim.Contains("a") = False Then
                        MessageBox.Show("For 12 hours date format , please enter 'a' at the end with space. Please refer tooltip for your reference.")
                        ValidateOnSave = True
                    End If
                End If
            End If
        End If
        If cmbControlType.SelectedValue.ToString = "LINTS" Or cmbControlType.SelectedValue.ToString = "LINTM" Then
            ' Split before the blank check, so element 0 always exists; for an empty suffix it is
            ' just "".
            chrDbQuoteSplit = txtSuffix.Text.Split(";")
            If txtSuffix.Text = "" Then
                MessageBox.Show("Please enter Control Suffix")
                ValidateOnSave = True
            Else
                ' Two suffix texts need two dropdown formats, one per side of the semicolon.
                If txtSuffix.Text.Contains(";") AndAlso txtDropdownValue.Text <> "" Then
                    If txtDropdownValue.Text.Contains(";") = False Then
                        MessageBox.Show("Please enter 2 dropdown formats semi colan seperated as in control's suffix you mentioned 2 texts semi colan seperated.")
                        ValidateOnSave = True
                    End If
                End If
                If txtDropdownValue.Text <> "" Then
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
                            ' The default must appear, ignoring case, inside the first or second
                            ' suffix segment. With suffix "Minutes;Hours", the default "hour"
                            ' passes via "Hours", while "day" fails.
                            If chrDbQuoteSplit(0).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False And chrDbQuoteSplit(1).ToUpper.Contains(txtDefaultValue.Text.ToUpper) = False Then
                                MessageBox.Show("Default value should be matching with any single value from suffix")
                                ValidateOnSave = True
                            End If
                        Else
                            ' Reached only when the suffix contains ";" but splits into fewer than
                            ' two parts.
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
            ' A dropdown-style control needs at least one data source. Val of an empty
            ' SelectedValue is 0, so no chosen source counts as empty.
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

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim strEvents As String
        Try
            strEvents = ""
            ' Nothing is written unless every check passed.
            If ValidateOnSave() = True Then Exit Sub

            For Each row As DataGridViewRow In grdJSEvents.Rows
                ' The "Checked" checkbox column decides which rows become handlers; unticked rows
                ' are left out even if they hold ids.
                Dim ActivateCheckBoxCell As DataGridViewCheckBoxCell = TryCast(row.Cells("Checked"), DataGridViewCheckBoxCell)
                If ActivateCheckBoxCell.Value = True Then

                    If row.Cells("SearchOrReset_ControlIds").Value.ToString <> "" Then
                        ' Doubled quotes become single quotes once this text sits inside the SQL
                        ' literal, because strEvents itself is not escaped later. For example,
                        ' onchangeComboPopulate with ids "A,B" is stored as
                        ' onchangeComboPopulate(this,'A,B').
                        strEvents = strEvents & row.Cells("Event").Value.ToString & "(this,''" & row.Cells("ControlIds").Value.ToString & "'',''" & row.Cells("SearchOrReset_ControlIds").Value.ToString & "'')"
                    Else
                        strEvents = strEvents & row.Cells("Event").Value.ToString & "(this,''" & row.Cells("ControlIds").Value.ToString & "'')"
                    End If

                    If strEvents <> "" Then
                        ' Every handler is followed by ";", so the string always ends with one
                        ' after the loop.
                        strEvents = strEvents & ";"
                    End If
                End If

            Next

            If strEvents <> "" Then
                ' Drops that trailing ";". Two rows give "f1(...);f2(...)".
                strEvents = Strings.Left(strEvents.ToString, strEvents.ToString.Length - 1)
            End If
            ' Index 0 means no interval is chosen, so the modal handler is added only for a real
            ' selection. It is separated by ";" only when other handlers come first.
            If cmbAutoLoginInterval.SelectedIndex > 0 Then
                If strEvents <> "" Then
                    strEvents = strEvents & ";"
                End If
                strEvents = strEvents & "ShowLINT_Modal(this,''" + strLNTControls + "'',''" & cmbAutoLoginInterval.SelectedValue & "'')"
            End If
            ' A zero or blank control id means a new record; any other value updates that
            ' ConfigSettingId.
            If Val(lblControlId.Text) = 0 Then
                ' Zero numeric fields (min, max, length, source) are written as SQL NULL. The
                ' group id follows the same sub-group-first rule as the duplicate check.
                strQuery = "insert into Configuration_Setting(GroupId,SettingGroupCode,SettingCode,SrNo,ControlType,ControlSuffix,ControlText,ControlValidate,ControlMinValue,ControlMaxValue
        ,ControlTextLength,ControlDropDownValue,ControlDefaultValue,ControlNote,PopluateOnload,DisplayControl,SqlQuery,Webmethod,SourceId,JSEvent,ControlImageClass,DisplayEsignHeader )
        values(" & IIf(Val(lblSubGroupId.Text) <> 0, Val(lblSubGroupId.Text), Val(lblGroupId.Text)) & ",'" & txtSettingGroupCode.Text.Replace("'", "''") & "','" & lblSettingCode.Text.Replace("'", "''") & "','" & txtSrNo.Text.Replace("'", "''") & "','" & cmbControlType.SelectedValue & "','" & txtSuffix.Text.Replace("'", "''") & "'
        ,'" & txtControlText.Text.Replace("'", "''") & "','" & IIf(chkControlValidate.Checked = True, "Required", "") & "'," & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & "," & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "," & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & "
        ,'" & txtDropdownValue.Text.Replace("'", "''") & "','" & txtDefaultValue.Text.Replace("'", "''") & "','" & txtNote.Text.Replace("'", "''") & "','" & cmbPopulateOnLoad.SelectedValue & "','" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "'
        ,'" & txtSqlQuery.Text.Replace("'", "''") & "','" & txtWebMethod.Text.Replace("'", "''") & "'," & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",'" & strEvents & "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "','" & cmbDisplayHeader.SelectedValue.ToString & "')"
                ' The success message is shown only for a non-zero return; other results pass
                ' silently.
                If InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True) <> 0 Then
                    MessageBox.Show("Record added successfully")
                End If

            Else
                ' Sets the same columns as the insert except GroupId, so a record keeps its
                ' original group.
                strQuery = "update Configuration_Setting set  SettingGroupCode= '" & txtSettingGroupCode.Text.Replace("'", "''") & "',SettingCode='" & lblSettingCode.Text.Replace("'", "''") & "',SrNo='" & txtSrNo.Text.Replace("'", "''") & "'
            ,ControlType='" & cmbControlType.SelectedValue & "',ControlSuffix='" & txtSuffix.Text.Replace("'", "''") & "',ControlText='" & txtControlText.Text.Replace("'", "''") & "'
            ,ControlValidate='" & IIf(chkControlValidate.Checked = True, "Required", "") & "',ControlMinValue=" & IIf(Val(txtMinValue.Text) = 0, "Null", Val(txtMinValue.Text)) & ",ControlMaxValue=" & IIf(Val(txtMaxValue.Text) = 0, "Null", Val(txtMaxValue.Text)) & "
            ,ControlTextLength=" & IIf(Val(txtTextLength.Text) = 0, "Null", Val(txtTextLength.Text)) & ",ControlDropDownValue='" & txtDropdownValue.Text.Replace("'", "''") & "',ControlDefaultValue='" & txtDefaultValue.Text.Replace("'", "''") & "',ControlNote='" & txtNote.Text.Replace("'", "''") & "',
            PopluateOnload='" & cmbPopulateOnLoad.SelectedValue & "',DisplayControl='" & IIf(cmbDisplayControl.SelectedValue = "0", "Null", cmbDisplayControl.SelectedValue) & "',SqlQuery='" & txtSqlQuery.Text.Replace("'", "''") & "',
            Webmethod='" & txtWebMethod.Text.Replace("'", "''") & "',SourceId=" & IIf(Val(cmbSourceId.SelectedValue) = 0, "Null", Val(cmbSourceId.SelectedValue)) & ",JSEvent='" & strEvents & "',ControlImageClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "'
            ,DisplayEsignHeader ='" & cmbDisplayHeader.SelectedValue.ToString & "' where ConfigSettingId=" & Val(lblControlId.Text)
                ' Success is reported only when the return value is exactly 1.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    MessageBox.Show("Record updated successfully")
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


End Class
