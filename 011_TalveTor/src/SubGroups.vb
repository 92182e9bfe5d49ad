Imports TalveTor_Functions
Imports TalveTor_Class

Public Class SubGroups

    ''' <summary>
    ''' Toolbar created in Load; its buttons are wired to this form's handlers, and it keeps the
    ''' mode ("A" add, "E" edit), the browsed DataSet and the current row index.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim MyDataSet As DataSet
    ''' <summary>
    ''' Row of the record last loaded by DisplayOperation. Save compares against it to decide which
    ''' field changes go to the audit trail, so it must describe the record being edited.
    ''' </summary>
    Public myDataTable As DataTable
    Dim myDataTableValidate As DataTable
    Dim strQuery As String
    ''' <summary>
    ''' Level stamped on every insert and update. Sub groups are level 1, while their parents in
    ''' cmbGroup are read from level 0.
    ''' </summary>
    Dim intGroupLevel As Integer
    ''' <summary>
    ''' Taken from the form caption and used to build the validation and duplicate messages.
    ''' </summary>
    Dim strMenuName As String

    Private Sub SubGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call FormSettings(Me)

        ' Create a new instance of the ucToolBar User Control
        frmtoolBar = New ucToolBar

        'Set the Access Permissions from strFormAccess
        frmtoolBar.strAccess = strFormAccess

        'Add the control to the Form
        Me.Controls.Add(frmtoolBar)

        ' Right-aligns the toolbar with a 25 pixel margin. For example, a form 800 wide and a
        ' toolbar 300 wide give x = 800 - 300 - 25 = 475.
        frmtoolBar.Location = New Point((Me.Width) - (frmtoolBar.Width) - 25, Me.Top + 3)

        frmtoolBar.BringToFront()

        lblFormName.Text = Me.Text
        intGroupLevel = 1    'SUB GROUP
        strMenuName = Me.Text

        frmWait = AddPleaseWaitControl(Me)

        'Handle the Click Event for the Add Button
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click

        'Handle the Click Event for the Save Button
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click

        'Handle the Click Event for the Delete Button
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click

        'Handle the Click Event for the Find Button
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click

        'Handle the Click Event for the Navigation Buttons
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click

        'POPULATE GROUPS DROP
        strQuery = "SELECT GroupId,GroupName FROM Groups WHERE GroupLevel=0"
        ' Only the first row of the setup table decides the order. "A" sorts parents by name, and
        ' any other value sorts by their serial number.
        If ApplicationSetup_DT.Rows(0).Item("SortRecordBy") = "A" Then
            strQuery = strQuery & " ORDER BY GroupName"
        Else
            strQuery = strQuery & " ORDER BY GroupSrno"
        End If
        PopulateDropDown(strQuery, cmbGroup, strConfigDBName, "Group Name")
        ' Index 0 counts as "nothing selected": save rejects SelectedIndex <= 0, so the list
        ' starts in that state.
        cmbGroup.SelectedIndex = 0
        ' The icon class serves as both value and text, so the saved value is the displayed class
        ' string.
        PopulateDropDown("SELECT Fa_IconClass ID , Fa_IconClass Name from FontAwsome_LookUp   ", cmbImageClass, strConfigDBName, "Icon")
        cmbImageClass.SelectedIndex = 0
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        ' Resets to a blank entry in add mode. The parent list is put back on index 0 so the user
        ' must choose a parent again.
        Call ClearControls(Me)
        cmbGroup.SelectedIndex = 0
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtSrNo.Focus()

    End Sub

    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        ' Lets through only backspace (code 8) and the digits '0' to '9' (codes 48 to 57). Only
        ' typed keys are filtered, which is why save still runs Val on the text.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            ' Checks run in a fixed order. The first failing field shows its message, takes focus
            ' and stops the save.
            If cmbGroup.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT GROUP NAME FROM LIST", MsgBoxStyle.Information)
                cmbGroup.Focus()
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

            If cmbImageClass.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT ICON", MsgBoxStyle.Information)
                cmbImageClass.Focus()
                Exit Sub
            End If

            'Check If Name is Already Present
            strQuery = "Select GroupId From Groups Where (GroupName = '" & ReplaceStr1(txtName.Text) & "') AND ParentGroupId=" & cmbGroup.SelectedValue
            If txtRecordId.Text <> String.Empty Then
                strQuery = strQuery & " And GroupId <> " & txtRecordId.Text
            End If
            myDataTableValidate = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Any matching row blocks the save. The table is disposed on both branches before
            ' going on.
            If myDataTableValidate.Rows.Count > 0 Then
                MsgBox(strMenuName.ToUpper & " CODE ALREADY EXIST", MsgBoxStyle.Information)
                txtName.Focus()
                myDataTableValidate.Dispose()
                Exit Sub
            Else
                myDataTableValidate.Dispose()
            End If

            ' An empty record id means a new record. A filled one came from DisplayOperation and
            ' leads to the update branch.
            If txtRecordId.Text = String.Empty Then

                '                      1           2                   3,          4         5           6       7       8       9       10       
                strQuery = "Insert Into Groups (GroupSrno,GroupLevel,ParentGroupId,GroupName,GroupCode,GroupDesc,Fa_IconClass,CreatedBy,ModifedBy,GRP_Part_of_FolderName) " &
                    "Values (" & Val(txtSrNo.Text.Trim) & "," & intGroupLevel & "," &
                    cmbGroup.SelectedValue & ",'" & ReplaceStr1(txtName.Text.Trim) & "','" & ReplaceStr1(txtCode.Text.Trim) & "'" &
                    ",'" & ReplaceStr1(txtUnitDesc.Text.Trim) & "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "','" & IIf(chkPartOfFolderName.Checked, "Y", "N") & "')"

                ' The id returned by the insert is written back into txtRecordId. Only a value
                ' above 0 is treated as success before auditing and confirming.
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                If Val(txtRecordId.Text) > 0 Then

                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Groups Sub", "", ReplaceStr1(txtName.Text.Trim) & " " & txtName.Text, strRecordInsert)
                    MsgBox("NEW RECORD SAVED SUCCESSFULLY", MsgBoxStyle.Information)

                End If
            Else
                ' The update also re-stamps the level, the parent and the modification user and
                ' time. ModifedDate is set only here; the insert does not write it.
                strQuery = "Update Groups Set GroupName='" & ReplaceStr1(txtName.Text.Trim) & "',GroupSrno='" & ReplaceStr1(txtSrNo.Text) & "', GroupCode='" & ReplaceStr1(txtCode.Text.Trim) & "'
                ,GroupDesc='" & ReplaceStr1(txtUnitDesc.Text.Trim) & "'
                ,Fa_IconClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "'
                ,ModifedDate = '" & TranslateDateTime(Now.ToString) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "'" &
                    ",GroupLevel=" & intGroupLevel & ",GRP_Part_of_FolderName= '" & IIf(chkPartOfFolderName.Checked, "Y", "N") & "'" &
                    ",ParentGroupId=" & cmbGroup.SelectedValue &
                    " Where GroupId = " & txtRecordId.Text.Trim

                ' Auditing runs only when exactly one row was updated. Each field is compared with
                ' the snapshot in myDataTable, and one audit entry is written per changed field,
                ' with old and new values.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then

                    If ReplaceStr1(txtName.Text.Trim) <> myDataTable.Rows(0).Item("GroupName").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sub Group Name", myDataTable.Rows(0).Item("GroupName").ToString, ReplaceStr1(txtName.Text.Trim), strRecordUpdate)
                    End If

                    If ReplaceStr1(txtSrNo.Text.Trim) <> myDataTable.Rows(0).Item("GroupSrno").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sr. No", myDataTable.Rows(0).Item("GroupSrno").ToString, ReplaceStr1(txtSrNo.Text.Trim), strRecordUpdate)
                    End If
                    If ReplaceStr1(txtCode.Text.Trim) <> myDataTable.Rows(0).Item("GroupCode").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Code", myDataTable.Rows(0).Item("GroupCode").ToString, ReplaceStr1(txtCode.Text.Trim), strRecordUpdate)
                    End If
                    If ReplaceStr1(txtUnitDesc.Text.Trim) <> myDataTable.Rows(0).Item("GroupDesc").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Description", myDataTable.Rows(0).Item("GroupDesc").ToString, ReplaceStr1(txtUnitDesc.Text.Trim), strRecordUpdate)
                    End If
                    ' The parent is compared by its displayed name, which DisplayOperation loaded
                    ' through the self-join as ParentGroupName.
                    If cmbGroup.Text <> myDataTable.Rows(0).Item("ParentGroupName").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Group Name", myDataTable.Rows(0).Item("ParentGroupName").ToString, cmbGroup.Text.Trim, strRecordUpdate)
                    End If
                    If cmbImageClass.Text <> myDataTable.Rows(0).Item("Fa_IconClass").ToString Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Group Name", myDataTable.Rows(0).Item("Fa_IconClass").ToString, cmbImageClass.Text.Trim, strRecordUpdate)
                    End If
                    If IIf(chkPartOfFolderName.Checked, "Y", "N") <> myDataTable.Rows(0).Item("GRP_Part_of_FolderName") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Part of FolderName", (myDataTable.Rows(0).Item("GRP_Part_of_FolderName") & ""), IIf(chkPartOfFolderName.Checked, "Y", "N"), strRecordUpdate)
                    End If
                    MsgBox("RECORD UPDATED SUCCESSFULLY", MsgBoxStyle.Information)

                End If
            End If
            ' After either branch the toolbar re-evaluates its state. In add mode the form is
            ' cleared for the next entry, while in edit mode the saved values stay visible.
            frmtoolBar.SaveValidate()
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

            ' Counts reports whose comma-separated GroupIds list holds this id as a whole entry.
            ' Commas are added at both ends of the list and around the id. For example, "3,12,40"
            ' becomes ",3,12,40,", which matches "%,12,%" for record 12 but does not match "%,2,%"
            ' for record 2.
            strQuery = "Select Count(ReportId) as ReportCount From Reports Where ','" & " || GroupIds || " & "','" & " like '%," & txtRecordId.Text & ",%'"

            myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If Not myDataTable Is Nothing Then
                If myDataTable.Rows.Count > 0 Then

                    ' A single referencing report is enough to refuse the delete. The table is
                    ' disposed before the message because the method exits here.
                    If myDataTable.Rows(0).Item("ReportCount") > 0 Then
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
            ' The user is asked to confirm only after the reference check passes, so a blocked
            ' delete never shows the prompt.
            If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            strQuery = "Delete from Groups where GroupId = " & txtRecordId.Text

            ' Success means exactly one row removed. The name is audited from the text box before
            ' ClearControls empties it, and then the form returns to add mode.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then

                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Group_Sub", txtName.Text, "", strRecordDelete)

                MsgBox("RECORD TO DELETED SUCCESSFULLY", MsgBoxStyle.Information)

                frmtoolBar.SaveValidate()
                Call ClearControls(Me)
                frmtoolBar.strMode = "A"
                txtSrNo.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Filter captions and filter columns match by position: "Name" searches US.GroupName,
        ' while "Group" searches the parent's U.GroupName.
        Dim SearchForm As New Search_Form
        SearchForm.strFilterParameter = {"Name", "Code", "Group", "Icon"}
        SearchForm.strFilterParameterColumn = {"US.GroupName", "GroupCode", "U.GroupName", "U.Fa_IconClass"}
        ' There is one width per column of the search query. The first, GroupID, is given width 0.
        SearchForm.strColWidth = {"0", "50", "220", "100", "220", "200"}
        ' Groups is joined to itself: US is the sub group and U its parent. The filter
        ' US.GroupLevel=1 keeps the results to sub groups only.
        SearchForm.strSearchQuery = "Select US.GroupID,US.GroupSrno AS SrNo,US.GroupName AS Name,US.GroupCode AS Code, U.GroupName as GroupName,US.Fa_IconClass As Icon from Groups US Inner Join Groups U On U.GroupID=US.ParentGroupId WHERE US.GroupLevel=1"
        SearchForm.strDeleteQuery = "Delete from Groups Where GroupId ="
        SearchForm.frmActiveForm = Me
        SearchForm.pnlDate.Visible = False
        SearchForm.cmdDelete.Visible = True
        SearchForm.strSearchOrderBy = "US.GroupName"
        SearchForm.Timer1.Enabled = True
        SearchForm.ShowDialog()
        Exit Sub
    End Sub

    Public Sub DisplayOperation(ByVal lngRecordId As Long, ByVal myTempDataSet As DataSet, ByVal RecordIndex As Long)

        ' Switches to edit mode first. txtRecordId then holds the id, which is what makes the next
        ' save an update.
        frmtoolBar.strMode = "E"
        txtRecordId.Text = lngRecordId
        ' A left join loads the parent's name alongside the record. That name becomes
        ' ParentGroupName in the snapshot that save compares against.
        myDataTable = GetSQLiteDataTable("Select S.ModifedBy,S.ModifedDate,S.GroupSrno,S.GroupName,S.GroupCode,S.ParentGroupId,S.GroupDesc,
        U.GroupName as ParentGroupName,S.Fa_IconClass,S.GRP_Part_of_FolderName
        from Groups S left outer join Groups U ON S.ParentGroupId =U.GroupId AND S.GroupLevel=1
        Where S.GroupId=" & txtRecordId.Text & " Order By S.GroupId ASC", strConfigDBName, True, Nothing)
        If Not IsNothing(myDataTable) Then
            If myDataTable.Rows.Count > 0 Then
                ' If no row comes back, the controls keep their previous values, but the id and
                ' mode have already changed.
                lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0).Item("ModifedBy") & " on " & myDataTable.Rows(0).Item("ModifedDate")
                txtSrNo.Text = myDataTable.Rows(0).Item("GroupSrno") & String.Empty
                txtName.Text = myDataTable.Rows(0).Item("GroupName") & String.Empty
                txtCode.Text = myDataTable.Rows(0).Item("GroupCode") & String.Empty
                ' The parent is chosen by value, so the stored ParentGroupId must match an entry
                ' loaded into cmbGroup in Load.
                cmbGroup.SelectedValue = myDataTable.Rows(0).Item("ParentGroupId")
                txtUnitDesc.Text = myDataTable.Rows(0).Item("GroupDesc") & ""
                ' FindString selects the first icon whose text begins with the stored class.
                cmbImageClass.SelectedIndex = cmbImageClass.FindString(myDataTable.Rows(0).Item("Fa_IconClass").ToString())
                ' Only a stored "Y" ticks the box. Null or any other value leaves it unticked.
                chkPartOfFolderName.Checked = IIf((myDataTable.Rows(0).Item("GRP_Part_of_FolderName") & "") = "Y", True, False)
            End If
        End If

        'DISPLAY DATA IN EDIT MODE
        frmtoolBar.myDataSet = myTempDataSet
        ' Hands the browsed DataSet and the current position to the toolbar so that its navigation
        ' buttons can move from this row.
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()

    End Sub

    Private Sub Navigation_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Takes the record id from column 0 of the toolbar's current row. The browsed data must
        ' therefore have the group id first, as the search query does with US.GroupID.
        Call DisplayOperation(CLng(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0)), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub

End Class
