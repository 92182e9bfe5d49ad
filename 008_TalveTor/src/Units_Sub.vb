Imports TalveTor_Functions
Imports TalveTor_Class
''' <summary>
''' Edits sub-units, which are Units rows with GroupLevel 1 whose UnitGroupId points at a GroupLevel
''' 0 unit chosen in cmbUnitGroup.
''' </summary>
Public Class Units_Sub

    ''' <summary>
    ''' Created in Load; its strMode ("A" for add, "E" for edit) and its dataset and record index
    ''' carry state between save, delete and navigation.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim MyDataSet As DataSet
    ''' <summary>
    ''' Holds the record DisplayOperation loaded, as it was before editing; the update branch of
    ''' save compares the new values against row 0 of it.
    ''' </summary>
    Public myDataTable As DataTable
    Private myDataTableValidate As DataTable
    Private strQuery As String
    ''' <summary>
    ''' Set to 1 in Load and written into every insert and update, so records saved here always land
    ''' at the sub-unit level.
    ''' </summary>
    Private intGroupLevel As Integer

    ''' <summary>
    ''' Takes the form caption, so the validation messages name whatever the form is titled.
    ''' </summary>
    Private strMenuName As String

    Private Sub Units_Sub_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)
        'Declare Toolbar properties
        frmtoolBar = New ucToolBar
        frmtoolBar.strAccess = strFormAccess

        Me.Controls.Add(frmtoolBar)
        ' Anchors the toolbar near the top right: with a form 900 wide and a toolbar 300 wide, x =
        ' 900 - 300 - 25 = 575.
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()

        lblFormName.Text = Me.Text
        intGroupLevel = 1
        strMenuName = Me.Text
        lblSubUnitId.Text = ""
        'Declare Page Load Functions
        frmWait = AddPleaseWaitControl(Me)

        'Assign ToolBar Event
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click
        ' All four navigation buttons share one handler, which reloads the record at the toolbar's
        ' current index.
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click

        ' Only top-level units (GroupLevel 0) may be chosen as a group; setting "A" sorts them by
        ' name, any other value by serial number.
        strQuery = "SELECT UnitId,UnitName FROM Units WHERE GroupLevel=0"
        ' Reads row 0 of the setup table, so that table must hold at least one row before the form
        ' loads.
        If ApplicationSetup_DT.Rows(0).Item("SortRecordBy") = "A" Then
            strQuery = strQuery & " ORDER BY UnitName"
        Else
            strQuery = strQuery & " ORDER BY UnitSrno"
        End If
        PopulateDropDown(strQuery, cmbUnitGroup, strConfigDBName, "Unit Name")
        ' Save rejects index 0, so the form opens with no group chosen until the user picks one.
        cmbUnitGroup.SelectedIndex = 0

    End Sub
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        ClearControls(Me)
        lblSubUnitId.Text = ""
        cmbUnitGroup.SelectedIndex = 0
        ' Switching to mode "A" with no record id makes the next save take the insert branch.
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtSrNo.Focus()
    End Sub
    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        ' Lets backspace (code 8) through and blocks any other key outside '0' to '9' (48 to 57):
        ' '5' (53) is typed, 'a' (97) is dropped.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            ' Checks run in screen order: group, serial, name, code; the first failure focuses its
            ' control and stops the save.
            If Not (cmbUnitGroup.SelectedIndex > 0) Then
                MsgBox("PLEASE SELECT " & strMenuName.ToUpper & " FROM LIST", MsgBoxStyle.Information)
                cmbUnitGroup.Focus()
                Exit Sub
            End If
            If txtSrNo.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & strMenuName.ToUpper & " SR.NO", MsgBoxStyle.Information)
                txtSrNo.Focus()
                Exit Sub
            End If

            If txtName.Text.Trim = String.Empty Then
                MsgBox("PLEASE " & strMenuName.ToUpper & " NAME", MsgBoxStyle.Information)
                txtName.Focus()
                Exit Sub
            End If
            If txtCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " & strMenuName.ToUpper & " CODE", MsgBoxStyle.Information)
                txtCode.Focus()
                Exit Sub
            End If

            'Checking Existing Configuration
            strQuery = "Select UnitId From Units Where (UnitName = '" & ReplaceStr1(txtName.Text) & "') AND UnitGroupId=" & cmbUnitGroup.SelectedValue
            ' When editing, the record's own id is excluded: renaming unit 7 to its current name
            ' finds no other row and passes.
            If txtRecordId.Text <> String.Empty Then
                strQuery = strQuery & " And UnitId <> " & txtRecordId.Text
            End If
            myDataTableValidate = GetSQLiteDataTable(strQuery, strConfigDBName)

            If myDataTableValidate.Rows.Count > 0 Then
                MsgBox(strMenuName.ToUpper & " CODE ALREADY EXIST", MsgBoxStyle.Information)
                txtName.Focus()
                ' The validation table is disposed on both the rejecting and the passing path.
                myDataTableValidate.Dispose()
                Exit Sub
            End If

            myDataTableValidate.Dispose()
            ' Insert or Update Query

            If txtRecordId.Text = String.Empty Then
                strQuery = "Insert Into Units (UnitSrno,GroupLevel,UnitGroupId,UnitName,UnitCode,UnitDesc,CreatedBy,ModifedBy) " &
                    "Values (" & Val(txtSrNo.Text.Trim) & "," & intGroupLevel & "," & cmbUnitGroup.SelectedValue & ",'" & ReplaceStr1(txtName.Text.Trim) & "','" &
                    ReplaceStr1(txtCode.Text.Trim) & "','" & ReplaceStr1(txtUnitDesc.Text.Trim) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "')"

                ' The value returned by the insert call becomes the record id, and a value above
                ' zero is taken as success before auditing and confirming.
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName)
                If Val(txtRecordId.Text) > 0 Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Units Sub", "", ReplaceStr1(txtName.Text.Trim) & " " & txtName.Text, strRecordInsert)
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", MsgBoxStyle.Information)
                End If

            Else
                strQuery = "Update Units Set UnitName='" & ReplaceStr1(txtName.Text.Trim) & "',UnitSrno='" & ReplaceStr1(txtSrNo.Text) & "', UnitCode='" & ReplaceStr1(txtCode.Text.Trim) & "'
                ,UnitDesc='" & ReplaceStr1(txtUnitDesc.Text.Trim) & "'
                ,ModifedDate = '" & TranslateDateTime(Now.ToString) &
                                             "',ModifedBy = '" & ReplaceStr1(strLoginName) & "',GroupLevel=" & intGroupLevel & ",UnitGroupId=" & cmbUnitGroup.SelectedValue &
                                             " Where UnitID = " & txtRecordId.Text.Trim


                ' Field-level auditing and the success message happen only when the update call
                ' returns 1.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName) = 1 Then
                    ' Each changed field writes its own audit entry holding the old value from the
                    ' loaded row and the new one; unchanged fields write nothing.
                    If ReplaceStr1(txtName.Text.Trim) <> myDataTable.Rows(0)!UnitName.ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sub Unit Name", myDataTable.Rows(0)!UnitName.ToString, ReplaceStr1(txtName.Text.Trim), strRecordUpdate)
                    End If
                    If ReplaceStr1(txtSrNo.Text.Trim) <> myDataTable.Rows(0)!UnitSrno.ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sr. No", myDataTable.Rows(0)!UnitSrno.ToString, ReplaceStr1(txtSrNo.Text.Trim), strRecordUpdate)
                    End If
                    If ReplaceStr1(txtCode.Text.Trim) <> myDataTable.Rows(0)!UnitCode.ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Code", myDataTable.Rows(0)!UnitCode.ToString, ReplaceStr1(txtCode.Text.Trim), strRecordUpdate)
                    End If

                    If ReplaceStr1(txtUnitDesc.Text.Trim) <> myDataTable.Rows(0)!UnitDesc.ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Description", myDataTable.Rows(0)!UnitDesc.ToString, ReplaceStr1(txtUnitDesc.Text.Trim), strRecordUpdate)
                    End If
                    ' The group is compared by its displayed name against UnitGroupName, which
                    ' DisplayOperation joined in.
                    If cmbUnitGroup.Text.Trim <> myDataTable.Rows(0)!UnitGroupName.ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Group Name", myDataTable.Rows(0)!UnitGroupName.ToString, cmbUnitGroup.Text.Trim, strRecordUpdate)
                    End If

                    MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)

                End If

            End If
            frmtoolBar.SaveValidate()
            ' In add mode the form is cleared for the next entry; in edit mode the saved values
            ' stay on screen.
            If frmtoolBar.strMode = "A" Then
                ClearControls(Me)
            End If
            txtSrNo.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        Try
            ' The reference count has its own table, so the record that save compares with stays loaded.
            Dim myDataTable As DataTable
            If txtRecordId.Text.Trim = String.Empty Then
                MsgBox("SELECT RECORD TO DELETE", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Reports.UnitId is treated as a comma-separated list; wrapping it in commas matches
            ' whole ids only: ",3,15,20," matches '%,15,%' but not '%,5,%'.
            strQuery = "Select Count(ReportId) as ReportCount From Reports Where ',' || UnitId || ',' like '%," & txtRecordId.Text & ",%'"
            myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName)
            If Not myDataTable Is Nothing Then
                If myDataTable.Rows.Count > 0 Then
                    ' Any report that references the unit blocks the delete before the user is
                    ' even asked to confirm.
                    If myDataTable.Rows(0)!ReportCount > 0 Then
                        If Not myDataTable Is Nothing Then
                            myDataTable.Dispose()
                        End If
                        MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN REPORT CONFIGURATION ALREADY EXIST.", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If
            If Not myDataTable Is Nothing Then
                myDataTable.Dispose()
            End If
            ' The confirmation comes only after the reference check has passed.
            If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            strQuery = "Delete from Units where UnitID = " & txtRecordId.Text
            ' Clearing and the return to add mode happen only when the delete call returns 1.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName) = 1 Then
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit_Sub", txtName.Text, "", strRecordDelete)

                MsgBox("RECORD TO DELETED SUCESSFULLY", MsgBoxStyle.Information)

                frmtoolBar.SaveValidate()
                ClearControls(Me)
                frmtoolBar.strMode = "A"
                txtSrNo.Focus()
            End If
            ' Runs whenever the delete was attempted, whether or not it succeeded.
            lblSubUnitId.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        Dim myForm As Search_Form
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        myForm = New Search_Form
        ' Filter captions and columns pair by position: "Name" filters US.UnitName, "Code"
        ' UnitCode and "Unit" the group's U.UnitName.
        myForm.strFilterParameter = {"Name", "Code", "Unit"}
        myForm.strFilterParameterColumn = {"US.UnitName", "UnitCode", "U.UnitName"}
        ' One width for each of the five selected columns; width 0 hides UnitID.
        myForm.strColWidth = New String() {"0", "125", "150", "100", "150"}
        ' Self-join of Units: US is the sub-unit and U its group, limited to GroupLevel 1 rows.
        myForm.strSearchQuery = "Select US.UnitID,US.UnitSrno AS SRNo,US.UnitName AS Name,US.UnitCode AS Code, U.UnitName as Unit from Units US Inner Join Units U On U.UnitID=US.UnitGroupId WHERE US.GroupLevel=1"
        myForm.strDeleteQuery = "Delete from Units Where UnitID ="
        myForm.frmActiveForm = Me
        myForm.pnlDate.Visible = False
        myForm.cmdDelete.Visible = True
        myForm.strSearchOrderBy = "US.UnitName"
        myForm.Timer1.Enabled = True

        myForm.ShowDialog()
    End Sub
    Public Sub DisplayOperation(lngRecordId As Long, myTempDataSet As DataSet, RecordIndex As Long)
        'get the current record for update
        frmtoolBar.strMode = "E"
        txtRecordId.Text = lngRecordId
        ' The left join brings in the group's name as UnitGroupName, which save later uses for its
        ' audit comparison.
        myDataTable = GetSQLiteDataTable("Select S.ModifedBy,S.ModifedDate,S.UnitSrno,S.UnitName,S.UnitCode,S.UnitGroupId,S.UnitDesc,
        U.UnitName as UnitGroupName,s.UnitId as SubUnitId
        from Units S left outer join Units U ON S.UnitGroupId =U.UnitID AND S.GroupLevel=1
        Where S.UnitID=" & txtRecordId.Text & " Order By S.UnitID ASC", strConfigDBName)
        If Not IsNothing(myDataTable) Then
            If myDataTable.Rows.Count > 0 Then
                lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0)!ModifedBy & " on " & myDataTable.Rows(0)!ModifedDate
                ' Concatenating with an empty string makes a null column show as empty text.
                txtSrNo.Text = myDataTable.Rows(0)!UnitSrno & String.Empty
                txtName.Text = myDataTable.Rows(0)!UnitName & String.Empty
                txtCode.Text = myDataTable.Rows(0)!UnitCode & String.Empty
                ' Selecting by value picks the combo entry whose id equals UnitGroupId.
                cmbUnitGroup.SelectedValue = myDataTable.Rows(0)!UnitGroupId
                txtUnitDesc.Text = myDataTable.Rows(0)!UnitDesc & ""
                lblSubUnitId.Text = "Sub Unit Id : " & myDataTable.Rows(0)!SubUnitId & ""
            End If
        End If
        ' Handing the dataset and index to the toolbar lets the navigation buttons step through
        ' the same result set.
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()
    End Sub

    Private Sub Navigation_Click(sender As Object, e As EventArgs)
        ' Column 0 of the row at the toolbar's index is the record id, so the toolbar must have
        ' moved its index before this handler reads it.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub

End Class
