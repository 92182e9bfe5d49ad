Imports TalveTor_Functions
Imports TalveTor_Class

Public Class Groups
    ''' <summary>
    ''' Created at load time rather than in the designer, so its button clicks are wired with
    ''' AddHandler in Groups_Load instead of a Handles clause.
    ''' </summary>
    Friend frmtoolBar As ucToolBar        'tool bar on the form we are refering to.
    Dim MyDataSet As DataSet    'dataset for this form.
    ''' <summary>
    ''' Holds the row loaded by DisplayOperation; the update branch of cmdSave_Click compares the
    ''' edited values against Rows(0) to decide which audit entries to write, so it must be filled
    ''' before an existing record is saved.
    ''' </summary>
    Dim myDataTable As DataTable
    Dim strQuery As String
    Private Sub Groups_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call modFunctions.FormSettings(Me)
        ' The toolbar gets the form's access string when it is built, then is placed 25 pixels
        ' from the right edge and brought in front of the other controls.
        frmtoolBar = New ucToolBar With {.strAccess = strFormAccess}
        Me.Controls.Add(frmtoolBar)
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()
        lblFormName.Text = Me.Text
        frmWait = AddPleaseWaitControl(Me)
        ' The toolbar is not a WithEvents field, so each of its buttons is hooked up here by hand;
        ' the four navigation buttons share one handler.
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click
        ' The icon lookup uses Fa_IconClass as both value and display text, so the stored value
        ' and the shown text are the same string.
        TalveTor_Functions.modGeneralFunctions.PopulateDropDown("SELECT Fa_IconClass ID , Fa_IconClass Name from FontAwsome_LookUp   ", cmbImageClass, strConfigDBName, "Image Class")
        ' Index 0 counts as "no icon chosen"; cmdSave_Click rejects any selection at or below 0.
        cmbImageClass.SelectedIndex = 0
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        Call ClearControls(Me)
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtSrNo.Focus()

    End Sub

    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        ' Allows Backspace (8) and digits only: codes 48 to 57 are '0' to '9', and any other key
        ' is swallowed by setting Handled.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        ' Required fields are checked in screen order, and focus moves to the first empty one so
        ' only one message shows per attempt.
        Try
            If txtSrNo.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER GROUP SR.NO", MsgBoxStyle.Information)
                txtSrNo.Focus()
                Exit Sub
            ElseIf txtName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER GROUP NAME", MsgBoxStyle.Information)
                txtName.Focus()
                Exit Sub
            ElseIf txtCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER GROUP CODE", MsgBoxStyle.Information)
                txtCode.Focus()
                Exit Sub
            ElseIf cmbImageClass.SelectedIndex <= 0 Then
                MsgBox("PLEASE SELECT ICON", MsgBoxStyle.Information)
                cmbImageClass.Focus()
                Exit Sub
            Else
                ' The duplicate check matches on GroupName only; when editing, the record's own
                ' GroupId is excluded so saving an unchanged name does not clash with itself.
                strQuery = "Select GroupId From Groups Where (GroupName = '" & ReplaceStr1(txtName.Text) & "')"
                If txtRecordId.Text <> String.Empty Then
                    strQuery = strQuery & " And GroupId <> " & txtRecordId.Text
                End If
                Dim dtGroup As DataTable = modSQLite.GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                If dtGroup.Rows.Count > 0 Then
                    MsgBox("GROUP NAME OR GROUP CODE ALREADY EXIST", MsgBoxStyle.Information)
                    txtName.Focus()
                    dtGroup.Dispose()
                    Exit Sub
                End If
                dtGroup.Dispose()

                ' An empty record id means the form holds a new entry, so it is inserted;
                ' otherwise the loaded record is updated.
                If txtRecordId.Text = String.Empty Then
                    strQuery = "Insert Into Groups (GroupSrno,GroupName,GroupCode,GroupDesc,Fa_IconClass,CreatedBy,ModifedBy) Values (" & Val(txtSrNo.Text.Trim) & ",'" & ReplaceStr1(txtName.Text.Trim) & "','" & ReplaceStr1(txtCode.Text.Trim) & "','" & ReplaceStr1(txtUnitDesc.Text.Trim) & "','" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "')"
                    ' The insert helper's return value becomes the record id, and only a value
                    ' above 0 is treated as success before the audit entry and message.
                    txtRecordId.Text = modSQLite.InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                    If Val(txtRecordId.Text) > 0 Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text, "", ReplaceStr1(txtName.Text.Trim) & " New Record Added Successfully", strRecordUpdate)
                        MsgBox("NEW RECORD SAVED SUCESSFULLY", MsgBoxStyle.Information)
                    End If
                Else
                    ' Unlike the insert, the update stamps ModifedDate itself, and the GroupId
                    ' comes straight from the hidden record-id box filled by DisplayOperation.
                    strQuery = "Update Groups Set GroupName='" & ReplaceStr1(txtName.Text) & "',GroupSrno='" & ReplaceStr1(txtSrNo.Text) & "', GroupCode='" & ReplaceStr1(txtCode.Text.Trim) & "',GroupDesc='" & ReplaceStr1(txtUnitDesc.Text.Trim) & "',Fa_IconClass='" & IIf(cmbImageClass.SelectedIndex = 0, "", cmbImageClass.SelectedValue) & "',ModifedDate = '" & TranslateDateTime(Now.ToString) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "' Where GroupId = " & txtRecordId.Text.Trim
                    ' A return of exactly 1 is taken as success; any other count skips the audit
                    ' entries and the message.
                    If modSQLite.UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                        ' One audit entry is written per changed field, with the old value from
                        ' myDataTable and the new one from the form. For example, renaming "Sales"
                        ' to "Retail" logs a " Name" entry from "Sales" to "Retail".
                        If ReplaceStr1(txtName.Text.Trim) <> myDataTable.Rows(0)("GroupName") Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text & " Name", myDataTable.Rows(0)("GroupName") & "", ReplaceStr1(txtName.Text.Trim), strRecordUpdate)
                        End If
                        If ReplaceStr1(txtSrNo.Text.Trim) <> myDataTable.Rows(0)("GroupSrno") Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text & " Sr. No", myDataTable.Rows(0)("GroupSrno") & "", ReplaceStr1(txtSrNo.Text.Trim), strRecordUpdate)
                        End If
                        If ReplaceStr1(txtCode.Text.Trim) <> myDataTable.Rows(0)("GroupCode") Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text & " Code", myDataTable.Rows(0)("GroupCode") & "", ReplaceStr1(txtCode.Text.Trim), strRecordUpdate)
                        End If
                        If ReplaceStr1(txtUnitDesc.Text.Trim) <> myDataTable.Rows(0)("GroupDesc") Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text & " Description", myDataTable.Rows(0)("GroupDesc") & "", ReplaceStr1(txtUnitDesc.Text.Trim), strRecordUpdate)
                        End If
                        ' The icon is compared by the combo's visible text, which matches the
                        ' stored value because the lookup uses the same column for both.
                        If cmbImageClass.Text.Trim <> myDataTable.Rows(0)("Fa_IconClass") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text & " Icon", myDataTable.Rows(0)("Fa_IconClass") & "", cmbImageClass.Text.Trim, strRecordUpdate)

                        MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)
                    End If
                End If
                ' After the toolbar's SaveValidate, the form is cleared only while the mode is
                ' still "A", so an edited record stays on screen.
                frmtoolBar.SaveValidate()
                If frmtoolBar.strMode = "A" Then
                    Call ClearControls(Me)
                End If
                txtSrNo.Focus()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        Try
            If txtRecordId.Text.Trim = String.Empty Then
                MsgBox("SELECT RECORD TO DELETE", MsgBoxStyle.Information)
                Exit Sub
            Else
                'Check reference in Reports table
                strQuery = "Select Count(ReportId) as ReportCount From Reports Where ',' || GroupIds || ',' like '%," & txtRecordId.Text & ",%'"
                Dim tbl As DataTable = modSQLite.GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                If Not tbl Is Nothing Then
                    If tbl.Rows.Count > 0 Then
                        ' Any report that still lists this group blocks the delete; the table is
                        ' disposed before returning.
                        If tbl.Rows(0)("ReportCount") > 0 Then
                            If Not tbl Is Nothing Then
                                tbl.Dispose()
                            End If
                            MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN REPORT CONFIGURATION ALREADY EXIST.", MsgBoxStyle.Information)
                            Exit Sub
                        End If
                    End If
                End If

                If Not tbl Is Nothing Then
                    tbl.Dispose()
                End If

                ' The user is asked to confirm only after the reference check passes.
                If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                Else
                    strQuery = "Delete from Groups where GroupId = " & txtRecordId.Text
                    If modSQLite.UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                        ' The deleted group's name is logged as the old value with an empty new
                        ' value.
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Group", txtName.Text, "", strRecordDelete)
                        MsgBox("RECORD TO DELETED SUCESSFULLY", MsgBoxStyle.Information)
                        frmtoolBar.SaveValidate()
                        Call ClearControls(Me)
                        ' After a delete the form goes back to add mode, so the next save inserts
                        ' rather than updating the removed id.
                        frmtoolBar.strMode = "A"
                        txtSrNo.Focus()
                    Else
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        Else
            ' The filter labels and filter columns are parallel arrays: "Name" searches GroupName,
            ' and so on. The five column widths line up with the five columns of the search query,
            ' with GroupId given width 0. Only rows with GroupLevel=0 are listed.
            Dim frmSearch As New Search_Form
            frmSearch.strFilterParameter = {"Name", "Code", "Icon"}
            frmSearch.strFilterParameterColumn = {"GroupName", "GroupCode", "Fa_IconClass"}
            frmSearch.strColWidth = {"0", "50", "250", "200", "250"}
            frmSearch.strSearchQuery = "Select GroupId,GroupSrno AS SrNo,GroupName AS Name,GroupCode AS Code,Fa_IconClass AS Icon from Groups WHERE GroupLevel=0"
            frmSearch.strDeleteQuery = "Delete from Groups Where GroupId ="
            frmSearch.frmActiveForm = Me
            frmSearch.pnlDate.Visible = False
            frmSearch.cmdDelete.Visible = True
            frmSearch.strSearchOrderBy = "GroupId"
            frmSearch.Timer1.Enabled = True

            frmSearch.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Loads one group by id into the controls, sets the toolbar to "E" mode, and hands it the
    ''' result set and the row position used for First/Previous/Next/Last.
    ''' </summary>
    Public Sub DisplayOperation(ByVal lngRecordId As Long, ByVal myTempDataSet As DataSet, ByVal RecordIndex As Long)
        frmtoolBar.strMode = "E"
        txtRecordId.Text = lngRecordId
        ' The fresh row is kept in myDataTable so that a later save can tell which fields changed.
        myDataTable = modSQLite.GetSQLiteDataTable("Select * from Groups Where GroupId=" & txtRecordId.Text & " Order By GroupId ASC", strConfigDBName, True, Nothing)
        If Not IsNothing(myDataTable) Then
            If myDataTable.Rows.Count > 0 Then
                ' Concatenating with "" or String.Empty turns a DBNull column into an empty string
                ' instead of throwing.
                lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0)("ModifedBy") & " on " & myDataTable.Rows(0)("ModifedDate")
                txtSrNo.Text = myDataTable.Rows(0)("GroupSrno") & String.Empty
                txtName.Text = myDataTable.Rows(0)("GroupName") & String.Empty
                txtCode.Text = myDataTable.Rows(0)("GroupCode") & String.Empty
                txtUnitDesc.Text = myDataTable.Rows(0)("GroupDesc") & ""
                ' FindString picks the first item whose text starts with the stored class; if
                ' nothing matches it returns -1, which leaves no icon selected.
                cmbImageClass.SelectedIndex = cmbImageClass.FindString(myDataTable.Rows(0)("Fa_IconClass").ToString)
            End If
        End If

        ' The result set and index are passed on even when the record lookup found no row, so
        ' navigation keeps working from the same list.
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()

    End Sub

    Private Sub Navigation_Click(sender As Object, e As EventArgs)
        ' Column 0 of the toolbar's current row holds the GroupId; the record is reloaded from the
        ' database using the index the toolbar holds when the click is handled.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub

    Private Sub pnlSQL_Paint(sender As Object, e As PaintEventArgs) Handles pnlSQL.Paint

    End Sub
End Class
