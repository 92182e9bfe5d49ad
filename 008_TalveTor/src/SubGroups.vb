Imports TalveTor_Class.modProjectFuntion
Imports TalveTor_Functions
Imports TalveTor_Functions.modDeclaration
Imports TalveTor_Functions.modFunctions
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Class.ToolBar
Imports TalveTor_Class.Search_Form
''' <summary>
''' Form for keeping second-level groups in the Groups table of the config SQLite database, each one
''' under a top-level parent group. The toolbar's buttons are wired to the save, delete, find and
''' navigation handlers. DisplayOperation loads an existing record into the controls.
''' </summary>
Public Class SubGroups
    ''' <summary>
    ''' Created in Load. Its strMode ("A" for add, "E" for edit) decides whether save clears the
    ''' form. Its myDataSet and lngRecordIndex, set by DisplayOperation, drive record navigation.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim MyDataSet As DataSet
    ''' <summary>
    ''' Holds the row loaded by DisplayOperation. The update branch of cmdSave_Click compares the
    ''' edited values with Rows(0) to write audit entries, so an update expects DisplayOperation to
    ''' have loaded a row first.
    ''' </summary>
    Public myDataTable As DataTable
    ''' <summary>
    ''' Used only for the duplicate-name check in save, and disposed straight after it.
    ''' </summary>
    Dim myDataTableValidate As DataTable
    Dim strQuery As String
    ''' <summary>
    ''' Set to 1 in Load and never changed. It is written into GroupLevel on both insert and update,
    ''' which matches the GroupLevel=1 filter in the find query.
    ''' </summary>
    Dim intGroupLevel As Integer
    ''' <summary>
    ''' Holds the form's caption, which is built into the validation and duplicate messages.
    ''' </summary>
    Dim strMenuName As String
    Private Sub SubGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)

        ' Add toolbar
        frmtoolBar = New ucToolBar
        frmtoolBar.strAccess = strFormAccess
        Me.Controls.Add(frmtoolBar)
        ' Places the toolbar at the top right, 25 pixels in from the edge. For example, a form 900
        ' wide with a toolbar 400 wide gives x = 475.
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()

        lblFormName.Text = Me.Text
        intGroupLevel = 1
        strMenuName = Me.Text
        frmWait = AddPleaseWaitControl(Me)

        ' Add handlers for ucToolBar buttons.
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click

        ' Only top-level groups (GroupLevel=0) are offered as parents. The setup value "A" sorts
        ' them by name, and any other value sorts them by GroupSrno.
        strQuery = "SELECT GroupId,GroupName FROM Groups WHERE GroupLevel=0"
        If ApplicationSetup_DT.Rows(0)("SortRecordBy") = "A" Then
            strQuery = strQuery & " ORDER BY GroupName"
        Else
            strQuery = strQuery & " ORDER BY GroupSrno"
        End If
        PopulateDropDown(strQuery, cmbGroup, strConfigDBName, "Group Name")

        ' Save rejects SelectedIndex 0 for both lists, so index 0 stands for "nothing chosen".
        cmbGroup.SelectedIndex = 0

        ' The same column is selected as both ID and Name, so the icon list's value and text are
        ' the same class string. DisplayOperation relies on this when it finds the icon by text.
        PopulateDropDown("SELECT Fa_IconClass ID , Fa_IconClass Name from FontAwsome_LookUp   ", cmbImageClass, strConfigDBName, "Icon")

        cmbImageClass.SelectedIndex = 0
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        ClearControls(Me)
        cmbGroup.SelectedIndex = 0
        ' Mode is set to "A" before SaveValidate, so the toolbar sees add mode when it updates its
        ' state.
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtSrNo.Focus()
    End Sub

    ''' <summary>
    ''' Lets through only the digits 0-9 (character codes 48-57) and backspace (8). Any other typed
    ''' key is swallowed by setting Handled.
    ''' </summary>
    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order: the first empty one shows a message, gets focus and
    ''' stops the save. A duplicate check follows. An empty txtRecordId then means insert, and
    ''' anything else means update of that GroupId.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            If cmbGroup.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT GROUP NAME FROM LIST", vbInformation)
                cmbGroup.Focus()
                Exit Sub
            ElseIf txtSrNo.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " + strMenuName.ToUpper + " SR.NO", vbInformation)
                txtSrNo.Focus()
                Exit Sub
            ElseIf txtName.Text.Trim = String.Empty Then
                MsgBox("PLEASE " + strMenuName.ToUpper + " NAME", vbInformation)
                txtName.Focus()
                Exit Sub
            ElseIf txtCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER " + strMenuName.ToUpper + " CODE", vbInformation)
                txtCode.Focus()
                Exit Sub
            ElseIf cmbImageClass.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT ICON", vbInformation)
                cmbImageClass.Focus()
                Exit Sub
            End If

            ' Looks for another group with the same name under the same parent. When editing, the
            ' record's own GroupId is excluded, so saving record 12 "Sales" under parent 3
            ' unchanged finds no rows and goes ahead.
            strQuery = "Select GroupId From Groups Where (GroupName = '" & ReplaceStr1(txtName.Text) & "') AND ParentGroupId=" & cmbGroup.SelectedValue
            If txtRecordId.Text <> String.Empty Then
                strQuery = strQuery & " And GroupId <> " & txtRecordId.Text
            End If
            myDataTableValidate = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If myDataTableValidate.Rows.Count > 0 Then
                MsgBox(strMenuName.ToUpper + " CODE ALREADY EXIST", vbInformation)
                txtName.Focus()
                myDataTableValidate.Dispose()
                Exit Sub
            Else
                myDataTableValidate.Dispose()
            End If

            If txtRecordId.Text = String.Empty Then
                ' Val turns the serial text into a number. Validation has already made sure the
                ' text is not empty. CreatedBy and ModifedBy both get the login name.
                strQuery = "Insert Into Groups (GroupSrno,GroupLevel,ParentGroupId,GroupName,GroupCode,GroupDesc,Fa_IconClass,CreatedBy,ModifedBy) " &
                    "Values (" & Val(txtSrNo.Text.Trim) & "," & intGroupLevel & "," & cmbGroup.SelectedValue & ",'" & ReplaceStr1(txtName.Text.Trim) &
                                                  "','" & ReplaceStr1(txtCode.Text.Trim) &
                                                  "','" & ReplaceStr1(txtUnitDesc.Text.Trim) &
                                                  "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) &
                                                  "','" & ReplaceStr1(strLoginName) &
                                                  "','" & ReplaceStr1(strLoginName) & "')"
                ' The new id returned by the insert is written back into txtRecordId. A value
                ' above zero is taken as success, and only then are the audit entry and message
                ' written.
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                If Val(txtRecordId.Text) > 0 Then
                    UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Groups Sub",
                        "",
                        ReplaceStr1(txtName.Text.Trim) & " " & txtName.Text,
                        strRecordInsert)
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", vbInformation)
                End If
            Else
                ' Rewrites every editable column plus ModifedDate (from TranslateDateTime of the
                ' current time) and ModifedBy. GroupLevel and ParentGroupId are also written, so
                ' the parent can be changed.
                strQuery = "Update Groups Set GroupName='" & ReplaceStr1(txtName.Text.Trim) & "',GroupSrno='" & ReplaceStr1(txtSrNo.Text) & "', GroupCode='" & ReplaceStr1(txtCode.Text.Trim) & "'
                ,GroupDesc='" & ReplaceStr1(txtUnitDesc.Text.Trim) & "'
                ,Fa_IconClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "'
                ,ModifedDate = '" & TranslateDateTime(Now.ToString) &
                "',ModifedBy = '" & ReplaceStr1(strLoginName) & "'" & ",GroupLevel=" & intGroupLevel & ",ParentGroupId=" & cmbGroup.SelectedValue &
                    " Where GroupId = " & txtRecordId.Text.Trim
                ' Audit entries are written only when exactly one row was updated. Each changed
                ' field gets its own entry with its old value from myDataTable and its new value.
                ' Text fields are compared after ReplaceStr1, and parent and icon are compared by
                ' displayed text.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    If ReplaceStr1(txtName.Text.Trim) <> myDataTable.Rows(0)("GroupName").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Sub Group Name",
                        myDataTable.Rows(0)("GroupName").ToString,
                        ReplaceStr1(txtName.Text.Trim),
                        strRecordUpdate)
                    End If
                    If ReplaceStr1(txtSrNo.Text.Trim) <> myDataTable.Rows(0)("GroupSrno").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Sr. No",
                        myDataTable.Rows(0)("GroupSrno").ToString,
                        ReplaceStr1(txtSrNo.Text.Trim),
                        strRecordUpdate)
                    End If
                    If ReplaceStr1(txtCode.Text.Trim) <> myDataTable.Rows(0)("GroupCode").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Code",
                        myDataTable.Rows(0)("GroupCode").ToString,
                        ReplaceStr1(txtCode.Text.Trim),
                        strRecordUpdate)
                    End If
                    If ReplaceStr1(txtUnitDesc.Text.Trim) <> myDataTable.Rows(0)("GroupDesc").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Description",
                        myDataTable.Rows(0)("GroupDesc").ToString,
                        ReplaceStr1(txtUnitDesc.Text.Trim),
                        strRecordUpdate)
                    End If
                    ' The parent is compared by name, using the ParentGroupName alias from the
                    ' self-join in DisplayOperation.
                    If cmbGroup.Text <> myDataTable.Rows(0)("ParentGroupName").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Group Name",
                        myDataTable.Rows(0)("ParentGroupName").ToString,
                        cmbGroup.Text.Trim,
                        strRecordUpdate)
                    End If
                    If cmbImageClass.Text <> myDataTable.Rows(0)("Fa_IconClass").ToString Then
                        UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Group Name",
                        myDataTable.Rows(0)("Fa_IconClass").ToString,
                        cmbImageClass.Text.Trim,
                        strRecordUpdate)
                    End If
                    MsgBox("RECORD UPDATED SUCESSFULLY", vbInformation)
                End If
            End If
            frmtoolBar.SaveValidate()
            ' In add mode the form is cleared for the next entry. In edit mode the saved values
            ' stay on screen.
            If frmtoolBar.strMode = "A" Then
                ClearControls(Me)
            End If
            txtSrNo.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting needs a loaded record and is refused while any report still lists this group. The
    ''' user is asked to confirm only after the reference check has passed.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        Try
            ' The reference count has its own table, so the record that save compares with stays loaded.
            Dim myDataTable As DataTable
            If txtRecordId.Text.Trim = String.Empty Then
                MsgBox("SELECT RECORD TO DELETE", vbInformation)
                Exit Sub
            End If
            ' Wrapping GroupIds in commas on both sides matches whole ids only. For id 5,
            ' ",3,5,9," matches but ",15,25," does not, because it contains no ",5,".
            strQuery = "Select Count(ReportId) as ReportCount From Reports " &
                       "Where ',' || GroupIds || ',' like '%," & txtRecordId.Text & ",%'"
            myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If Not IsNothing(myDataTable) Then
                If myDataTable.Rows.Count > 0 Then
                    If myDataTable.Rows(0)("ReportCount") > 0 Then
                        myDataTable?.Dispose()
                        MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN REPORT CONFIGURATION ALREADY EXIST.", vbInformation)
                        Exit Sub
                    End If
                End If
            End If
            myDataTable?.Dispose()

            If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", vbYesNo) = MsgBoxResult.No Then
                Exit Sub
            End If

            strQuery = "Delete from Groups where GroupId = " & txtRecordId.Text
            ' Audit entry, toolbar refresh and reset happen only when exactly one row was deleted.
            ' The form is then left empty and in add mode.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                UpdateUserAuditTrail(intUserId,
                        strLoginName,
                        strUserName,
                        "Group_Sub",
                        txtName.Text,
                        "",
                        strRecordDelete)
                MsgBox("RECORD TO DELETED SUCESSFULLY", vbInformation)
                frmtoolBar.SaveValidate()
                ClearControls(Me)
                frmtoolBar.strMode = "A"
                txtSrNo.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", vbYesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        ' Opens a modal search over level-1 groups. The search query self-joins Groups so the
        ' parent's name appears next to each record.
        Dim frmSF As New Search_Form
        ' Each filter label pairs by position with the column at the same index in
        ' strFilterParameterColumn. "Name" searches the child's name and "Group" searches the
        ' parent's name.
        frmSF.strFilterParameter = {"Name", "Code", "Group", "Icon"}
        frmSF.strFilterParameterColumn = {"US.GroupName", "GroupCode", "U.GroupName", "U.Fa_IconClass"}
        ' Six widths for the six selected columns. The 0 width belongs to the first column,
        ' GroupID.
        frmSF.strColWidth = {"0", "50", "220", "100", "220", "200"}
        frmSF.strSearchQuery = "Select US.GroupID,US.GroupSrno AS SrNo,US.GroupName AS Name,US.GroupCode AS Code, U.GroupName as GroupName,US.Fa_IconClass As Icon from Groups US Inner Join Groups U On U.GroupID=US.ParentGroupId WHERE US.GroupLevel=1"

        frmSF.strDeleteQuery = "Delete from Groups Where GroupId ="
        frmSF.frmActiveForm = Me
        frmSF.pnlDate.Visible = False
        frmSF.cmdDelete.Visible = True
        frmSF.strSearchOrderBy = "US.GroupName"
        frmSF.Timer1.Enabled = True
        frmSF.ShowDialog()
    End Sub
    ''' <summary>
    ''' Switches the toolbar to edit mode and loads the record by id into the controls. It then
    ''' stores the search result set and the row index on the toolbar, so the navigation buttons can
    ''' move through that set.
    ''' </summary>
    Public Sub DisplayOperation(lngRecordId As Long, myTempDataSet As DataSet, RecordIndex As Long)
        frmtoolBar.strMode = "E"
        txtRecordId.Text = lngRecordId

        strQuery = "Select S.ModifedBy,S.ModifedDate,S.GroupSrno,S.GroupName,S.GroupCode,S.ParentGroupId,S.GroupDesc,
        U.GroupName as ParentGroupName,S.Fa_IconClass
        from Groups S left outer join Groups U ON S.ParentGroupId =U.GroupId AND S.GroupLevel=1
        Where S.GroupId=" & txtRecordId.Text & " Order By S.GroupId ASC"
        myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
        If IsNothing(myDataTable) = False Then
            If myDataTable.Rows.Count > 0 Then
                lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0)("ModifedBy") & " on " & myDataTable.Rows(0)("ModifedDate")
                ' Joining the column value with an empty string turns a null column into an empty
                ' string before it reaches the text box.
                txtSrNo.Text = myDataTable.Rows(0)("GroupSrno") & String.Empty
                txtName.Text = myDataTable.Rows(0)("GroupName") & String.Empty
                txtCode.Text = myDataTable.Rows(0)("GroupCode") & String.Empty
                cmbGroup.SelectedValue = myDataTable.Rows(0)("ParentGroupId") & String.Empty
                txtUnitDesc.Text = myDataTable.Rows(0)("GroupDesc") & ""
                ' FindString matches the first item that starts with the stored icon text. If none
                ' is found it returns -1, which leaves no icon selected.
                cmbImageClass.SelectedIndex = cmbImageClass.FindString(myDataTable.Rows(0)("Fa_IconClass").ToString)
            End If
        End If
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex

        frmtoolBar.EditOperation()
    End Sub
    Private Sub Navigation_Click(sender As Object, e As EventArgs)
        ' All four navigation buttons share this handler. Column 0 of the row at the toolbar's
        ' current index is taken as the record id and reloaded through DisplayOperation.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex).Item(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub

End Class
