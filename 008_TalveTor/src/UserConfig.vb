Imports System.Text.RegularExpressions
Imports Microsoft.Win32.TaskScheduler
Imports Microsoft.VisualBasic.ErrObject
Imports Microsoft.VisualBasic.FileIO
Imports TalveTor_Functions
Imports TalveTor_Class
''' <summary>
''' Edits rows of the Users table in the SQLite config database. Toolbar buttons drive add, save,
''' delete, find and navigation. DisplayOperation loads one user into the controls and keeps that
''' row so a later save can compare old and new values for the audit trail.
''' </summary>
Public Class UserConfig
    ''' <summary>
    ''' Created in Load. Its strMode ("A" for add, "E" for edit), dataset and record index are
    ''' shared with this form and read back after saves and navigation.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim strQuery As String
    ''' <summary>
    ''' MyDataSet is reused for the duplicate check and for loading a record. myDisplayDataSet holds
    ''' the row last shown by DisplayOperation; the update branch of cmdSave_Click reads it, so an
    ''' update needs a record to have been displayed first.
    ''' </summary>
    Dim MyDataSet, myDisplayDataSet As DataSet


    Private Sub UserConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FormSettings(Me)
        frmtoolBar = New ucToolBar
        frmtoolBar.strAccess = strFormAccess
        Me.Controls.Add(frmtoolBar)
        ' Places the toolbar near the top-right corner, 25 pixels in from the form's right edge,
        ' and brings it in front of the other controls.
        frmtoolBar.Location = (New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3))
        frmtoolBar.BringToFront()
        lblFormName.Text = "APPLICATION USER"
        ' After filling the group list, index 1 is selected as the default group, so the list must
        ' hold at least two entries or the assignment throws.
        PopulateUserGroup(cmbUserGroupId, strConfigDBName)
        cmbUserGroupId.SelectedIndex = 1


        ' The form handles the toolbar's buttons itself; the four navigation buttons share one
        ' handler, which reads whatever lngRecordIndex the toolbar holds when the click arrives.
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click

        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click

    End Sub
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)

        ' Mode "A" tells the end of cmdSave_Click to clear the form again after a successful save,
        ' ready for the next new user.
        ClearControls(Me)
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtUserName.Focus()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)

        ' An empty record id means no user is loaded, so there is nothing to delete.
        If txtRecordId.Text = String.Empty Then
            MsgBox("PLEASE SELECT RECORD FOR DELETION", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' UserId 1 is kept as the admin user; the search form's delete query and the locked fields
        ' in DisplayOperation protect the same row.
        If txtRecordId.Text = "1" Then
            MsgBox("CANNOT DELETE ADMIN USER", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = vbNo Then
            Exit Sub
        End If
        modSQLite.UpdateSQLLiteTabelQuery("DELETE FROM Users WHERE USERID=" & txtRecordId.Text, strConfigDBName, True)

        MsgBox("RECORD DELETED SUCESSFULLY", MsgBoxStyle.Information)
        ClearControls(Me)


    End Sub

    Private Sub Navigation_Click(sender As Object, e As EventArgs)

        ' Takes column 0 of the toolbar's current row as the UserId; the search query lists UserId
        ' first so this lookup finds it.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)

    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs)

        ' Holds the UserStatus code used on save: 0 active, 1 not active, 2 blocked.
        Dim strFlag As Integer
        If txtUserName.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER USER NAME", MsgBoxStyle.Information)
            txtUserName.Focus()
            Exit Sub
        End If
        If txtLoginName.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER LOGIN NAME", MsgBoxStyle.Information)
            txtLoginName.Focus()
            Exit Sub
        End If
        If txtUserPassword.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER LOGIN PASSWORD", MsgBoxStyle.Information)
            txtLoginName.Focus()
            Exit Sub
        End If
        If cmbUserGroupId.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT USER GROUP", MsgBoxStyle.Information)
            cmbUserGroupId.Focus()
            Exit Sub
        End If
        If txtPwdFrequency.Text = String.Empty Then
            MsgBox("PLEASE ENTER PASSWORD FREQUENCY", MsgBoxStyle.Information)
            txtPwdFrequency.Focus()
            Exit Sub
        ElseIf Val(txtPwdFrequency.Text) < 1 Or Val(txtPwdFrequency.Text) > 99 Then
            MsgBox("PLEASE ENTER PASSWORD FREQUENCY BETWEEN 1 TO 99", MsgBoxStyle.Information)
            txtPwdFrequency.Focus()
            Exit Sub
        End If
        ' When editing, the record's own id is excluded, so keeping an unchanged login name does
        ' not count as a duplicate. For example, editing UserId 5 with login "ops" fails only if
        ' another row already uses "ops".
        strQuery = "Select UserId From Users Where LoginName = '" & ReplaceStr(txtLoginName.Text) & "'"
        If txtRecordId.Text <> String.Empty Then strQuery = strQuery & " And UserId <> " & txtRecordId.Text
        MyDataSet = modSQLite.GetSQLLiteDataSet(strQuery, strConfigDBName)

        ' A Nothing dataset is treated as a failed lookup, and the save stops before any write.
        If Not (IsNothing(MyDataSet)) Then
            If MyDataSet.Tables(0).Rows.Count > 0 Then
                MsgBox("LOGIN NAME ALREADY EXIST", MsgBoxStyle.Information, "CHECKING DUPLICATE RECORDS")
                Exit Sub
            End If
        Else
            MsgBox("SAVE OPERATION FAILED", MsgBoxStyle.Information, "CHECKING DUPLICATE RECORDS")
            Exit Sub
        End If
        ' If no status option is checked, strFlag keeps its Integer default of 0.
        If optActive.Checked = True Then
            strFlag = 0
        ElseIf optNotActive.Checked = True Then
            strFlag = 1
        ElseIf optBlocked.Checked = True Then
            strFlag = 2
        End If
        ' An empty record id selects the insert branch; a filled one selects the update branch.
        If txtRecordId.Text = String.Empty Then
            Try
                ' The password is stored in its clsCryptography-encrypted form, and CompanyId is
                ' written as '1'.
                strQuery = " INSERT INTO Users (UserName,LoginName,UserPassword,CompanyId,UserGroupId,PasswordFrequency,UserStatus) " &
                            "Values ('" & ReplaceStr(txtUserName.Text.Trim) & "','" & ReplaceStr(txtLoginName.Text.Trim) & "','" & clsCryptography.Encrypt(txtUserPassword.Text.Trim) & "','1','" &
                            cmbUserGroupId.SelectedValue & "'," & "'" & Val(txtPwdFrequency.Text) & "'," & "'" & strFlag.ToString & "')"
                ' The new id returned by the insert goes into txtRecordId, so pressing save again
                ' on the same screen takes the update branch instead of inserting a second row.
                txtRecordId.Text = modSQLite.InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                If Val(txtRecordId.Text) > 0 Then
                    ' The audit entry is recorded under the signed-in session user (intUserId,
                    ' strLoginName, strUserName), not the user being created.
                    Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "User Config", "", ReplaceStr1(txtUserName.Text.Trim) & " New Record Added Successfully", String.Empty)
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", MsgBoxStyle.Information)
                Else
                    ' Nothing was inserted, so the next save inserts again.
                    txtRecordId.Text = String.Empty
                    Exit Sub
                End If


            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "SAVE DATA ERROR ON ADDING ALARM CONFIG")
                Exit Sub
            End Try
        Else
            Try
                strQuery = "Update Users Set UserName='" & ReplaceStr(txtUserName.Text.Trim) & "',LoginName='" & ReplaceStr(txtLoginName.Text.Trim) &
                           "',UserPassword='" & clsCryptography.Encrypt(txtUserPassword.Text.Trim) & "',UserGroupId='" & cmbUserGroupId.SelectedValue & "'," &
                           "UserStatus='" & strFlag & "'," &
                           "PasswordFrequency='" & Val(txtPwdFrequency.Text) & "' " &
                            " Where UserId=" & txtRecordId.Text
                ' A return value of 1 is taken as success; any other value leaves the method
                ' without audit entries or a message.
                If (modSQLite.UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1) Then ''call audit trail function on UserConfig_frm

                    ' Each field is compared with the row captured by DisplayOperation, and one
                    ' audit entry is written per changed field. The password is compared in
                    ' encrypted form, and its old value is never written to the trail.
                    If ReplaceStr1(txtUserName.Text.Trim) <> myDisplayDataSet.Tables(0).Rows(0)("UserName") Then Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "User Name", myDisplayDataSet.Tables(0).Rows(0)("UserName") & "", ReplaceStr1(txtUserName.Text.Trim), String.Empty)
                    If ReplaceStr1(txtLoginName.Text.Trim) <> myDisplayDataSet.Tables(0).Rows(0)("LoginName") Then Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Login Name", myDisplayDataSet.Tables(0).Rows(0)("LoginName") & "", ReplaceStr1(txtLoginName.Text.Trim), String.Empty)
                    If clsCryptography.Encrypt(txtUserPassword.Text.Trim) <> myDisplayDataSet.Tables(0).Rows(0)("UserPassword") Then Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Password", "", ReplaceStr(txtUserName.Text.Trim) & "   Password Has Been Changed Successfully.", String.Empty)
                    ' The group is compared by its displayed text against GroupName, which the
                    ' join in DisplayOperation supplies.
                    If cmbUserGroupId.Text <> myDisplayDataSet.Tables(0).Rows(0)("GroupName") Then Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "User Group", myDisplayDataSet.Tables(0).Rows(0)("GroupName") & "", cmbUserGroupId.Text, String.Empty)
                    ' Status codes are turned into words for the audit entry, so a change from 0
                    ' to 2 is logged as ACTIVE to BLOCKED.
                    If myDisplayDataSet.Tables(0).Rows(0)("UserStatus") <> strFlag Then
                        Dim strPreviousVal As String = String.Empty
                        Dim strCurrentVal As String = String.Empty
                        If myDisplayDataSet.Tables(0).Rows(0)("UserStatus") = 0 Then
                            strPreviousVal = "ACTIVE"
                        ElseIf myDisplayDataSet.Tables(0).Rows(0)("UserStatus") = 1 Then
                            strPreviousVal = "Not ACTIVE"
                        ElseIf myDisplayDataSet.Tables(0).Rows(0)("UserStatus") = 2 Then
                            strPreviousVal = "BLOCKED"
                        End If
                        If strFlag = 0 Then
                            strCurrentVal = "ACTIVE"
                        ElseIf strFlag = 1 Then
                            strCurrentVal = "Not ACTIVE"
                        ElseIf strFlag = 2 Then
                            strCurrentVal = "BLOCKED"
                        End If
                        Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "User Group", strPreviousVal & "", strCurrentVal, String.Empty)
                    End If
                    MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)
                Else
                    Exit Sub
                End If


            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Information, "SAVE DATA Error On UPDATING ALARM CONFIG")
                Exit Sub
            End Try

        End If

        ' Reached only when the insert or the update succeeded; every failure path exits earlier.
        MsgBox("RECORDS SAVED SUCESSFULLY", MsgBoxStyle.Information)
        frmtoolBar.SaveValidate()

        ' In add mode the form is cleared for the next entry; in edit mode the saved values stay
        ' on screen.
        If frmtoolBar.strMode = "A" Then
            ClearControls(Me)
            txtUserName.Focus()
        End If


    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs)

        If MsgBox("ARE YOU SURE YOU WANT To CHANGE To FIND RECORDS MODE ", MsgBoxStyle.YesNo) = vbNo Then Exit Sub
        Dim SearchForm As New Search_Form() With {
            .strFilterParameter = New String() {"User Name", "Login Name", "Status"},
            .strFilterParameterColumn = New String() {"UserName", "LoginName", "UserStatus"},
            .strColWidth = New String() {"0", "200", "200", "200", "75"},
            .strSearchQuery = "Select UserId,UserName AS [User Name], LoginName As [Login Name],UG.GroupName, UserPassword, CompanyId, AccessibleCompanyId, PasswordFrequency, LastPasswordChange, UserStatus  FROM Users U INNER JOIN Users_Group UG On U.UserGroupId = UG.UserGroupId"}
        ' The CASE maps status codes to the same words used elsewhere, with any code other than 0
        ' or 1 shown as Blocked. UserId stays as the first column because Navigation_Click reads
        ' column 0.
        SearchForm.strSearchQuery = "Select UserId, UserName As [User Name], LoginName As [Login Name], UG.GroupName AS [User Type],(case when UserStatus=0 then 'Active' when UserStatus=1 then 'Not Active' ELSE 'Blocked' END) as [User Status] From  Users U INNER JOIN Users_Group UG On U.UserGroupId = UG.UserGroupId"
        ' The query ends at "UserId=", so an id must be appended to it; the "UserID <> 1"
        ' condition keeps the admin row from being deleted.
        SearchForm.strDeleteQuery = "Delete from Users Where UserID <> 1 And UserId="
        ' Gives the search form this form's instance, whose public DisplayOperation takes a record
        ' id, a dataset and a row index.
        SearchForm.frmActiveForm = Me
        SearchForm.pnlDate.Visible = False
        SearchForm.strSearchOrderBy = "UserName,LoginName"
        SearchForm.Timer1.Enabled = True
        SearchForm.ShowDialog()

    End Sub
    Private Sub txtPwdFrequency_TextChanged(sender As Object, e As EventArgs) Handles txtPwdFrequency.TextChanged

    End Sub
    ''' <summary>
    ''' Switches the toolbar to edit mode, loads one user by id, fills the controls, keeps the row
    ''' for audit comparison on save, locks the admin fields, and hands the caller's dataset and
    ''' index to the toolbar.
    ''' </summary>
    Public Sub DisplayOperation(lngRecordId As Long, myTempDataSet As DataSet, RecordIndex As Long)

        frmtoolBar.strMode = "E"
        txtRecordId.Text = CStr(lngRecordId)
        ' Joins Users_Group so that GroupName is available for the group comparison during save.
        MyDataSet = modSQLite.GetSQLLiteDataSet("Select UserId,U.UserGroupId,UG.GroupName,UserName,LoginName,UserPassword,CompanyId,AccessibleCompanyId,PasswordFrequency,LastPasswordChange,UserStatus  FROM Users U INNER JOIN Users_Group UG ON U.UserGroupId = UG.UserGroupId Where UserId=" & txtRecordId.Text, strConfigDBName)
        If Not (IsNothing(MyDataSet)) Then
            If MyDataSet.Tables(0).Rows.Count > 0 Then
                myDisplayDataSet = MyDataSet
                txtRecordId.Text = MyDataSet.Tables(0).Rows(0)("UserId")
                txtUserName.Text = MyDataSet.Tables(0).Rows(0)("UserName")
                txtLoginName.Text = MyDataSet.Tables(0).Rows(0)("LoginName")
                ' The stored password is decrypted for display; save encrypts it again before
                ' writing and before comparing.
                txtUserPassword.Text = clsCryptography.Decrypt(MyDataSet.Tables(0).Rows(0)("UserPassword"))
                cmbUserGroupId.SelectedValue = MyDataSet.Tables(0).Rows(0)("UserGroupId")
                ' Any status other than 0 or 1 is shown as blocked.
                If MyDataSet.Tables(0).Rows(0)("UserStatus") = 0 Then
                    optActive.Checked = True
                ElseIf MyDataSet.Tables(0).Rows(0)("UserStatus") = 1 Then
                    optNotActive.Checked = True
                Else
                    optBlocked.Checked = True
                End If
                ' For the admin row, the names, the group and the non-active options are locked.
                ' Password and frequency stay editable, and Active stays selectable.
                If MyDataSet.Tables(0).Rows(0)("UserId") = 1 Then
                    txtLoginName.ReadOnly = True
                    txtUserName.ReadOnly = True
                    optNotActive.Enabled = False
                    optBlocked.Enabled = False
                    cmbUserGroupId.Enabled = False
                Else
                    txtLoginName.ReadOnly = False
                    txtUserName.ReadOnly = False
                    optNotActive.Enabled = True
                    optBlocked.Enabled = True
                    cmbUserGroupId.Enabled = True
                End If
            End If
            MyDataSet.Dispose()
        End If
        ' The toolbar gets the caller's dataset and index, so the navigation buttons continue from
        ' the displayed row.
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()

    End Sub
    Private Sub txtPwdFrequency_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPwdFrequency.KeyPress
        ' Lets through only Enter (13), Backspace (8) and characters that IsNumeric accepts, which
        ' for a single character means digits.
        If Asc(e.KeyChar) <> 13 AndAlso Asc(e.KeyChar) <> 8 AndAlso Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
End Class
