Imports System.ComponentModel
Imports TalveTor_Functions
Imports TalveTor_Class
Public Class Units
    ''' <summary>
    ''' The toolbar is created in Units_Load, and its buttons drive every record action here. Its
    ''' strMode is set to "A" when adding and "E" when editing, and each handler reads or changes it
    ''' along with myDataSet and lngRecordIndex.
    ''' </summary>
    Friend frmtoolBar As TalveTor.ucToolBar
    Dim MyDataSet As DataSet
    ''' <summary>
    ''' Filled by DisplayOperation and filled again in the update branch of cmdSave_Click, where its
    ''' first row supplies the stored values that the audit comparisons use. cmdDelete_Click
    ''' declares its own local of the same name, so deleting leaves this field alone.
    ''' </summary>
    Dim myDataTable As DataTable
    ''' <summary>
    ''' One query string is reused by the save and delete handlers, and each handler rebuilds it
    ''' before use.
    ''' </summary>
    Dim strQuery As String

    ''' <summary>
    ''' Builds the toolbar at run time and places it 25 pixels in from the form's right edge.
    ''' Because frmtoolBar is not declared WithEvents, a Handles clause cannot be used, so its
    ''' button clicks are wired up with AddHandler below.
    ''' </summary>
    Private Sub Units_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Load frmtoolBar
        FormSettings(Me)
        '
        frmtoolBar = New ucToolBar
        ' The access string is handed to the toolbar before the toolbar is added to the form.
        frmtoolBar.strAccess = strFormAccess
        Me.Controls.Add(frmtoolBar)
        '
        'Position frmtoolBar
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        ' The toolbar is added after the designer controls, so it is brought forward to keep it
        ' drawn on top of them.
        frmtoolBar.BringToFront()
        '
        lblFormName.Text = Me.Text
        '
        lblUnitId.Text = ""
        '
        frmWait = AddPleaseWaitControl(Me)

        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click

        ' All four navigation buttons share Navigation_Click, which never checks the sender. It
        ' shows whatever row lngRecordIndex points to when it runs, and nothing in this form
        ' changes that index.
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click
        '
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        ' cmdSave_Click inserts when txtRecordId is empty and updates otherwise. For that reason
        ' the clear done here must leave txtRecordId empty, or the next save would update the
        ' previously shown record.
        ClearControls(Me)
        '
        lblUnitId.Text = ""
        '
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        '
        txtSrNo.Focus()
    End Sub

    ''' <summary>
    ''' Only keystrokes are filtered. Code 8 (backspace) passes, and any code below 48 or above 57
    ''' is swallowed by setting Handled. For example, "A" is 65, which is above 57, so it never
    ''' reaches the box, while "7" is 55 and gets through.
    ''' </summary>
    Private Sub txtSrNo_KeyPress(sender As System.Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        Select Case Asc(e.KeyChar)
            Case 8
        ' Backspace key is OK
            Case Is < 48, Is > 57
        '
        ' 0-9 only
            e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' The three required fields are checked in order and the first empty one stops the save. Next
    ''' comes the duplicate-name check, then an insert or an update with audit entries, and finally
    ''' the toolbar is revalidated.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            '
            If txtSrNo.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER EQUIPMENT / REACTOR SR.NO", MsgBoxStyle.Information)
                txtSrNo.Focus()
                Exit Sub
            End If
            '
            If txtName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER EQUIPMENT / REACTOR NAME", MsgBoxStyle.Information)
                txtName.Focus()
                Exit Sub
            End If
            '
            If txtCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER EQUIPMENT / REACTOR CODE", MsgBoxStyle.Information)
                txtCode.Focus()
                Exit Sub
            End If
            '
            '
            strQuery = "Select UnitId From Units Where (UnitName = '" & ReplaceStr1(txtName.Text) & "')"
            '
            If txtRecordId.Text <> String.Empty Then
                ' When editing, the record's own id is excluded. For example, saving record 7
                ' unchanged appends "And UnitId <> 7", so its own name does not count as a
                ' duplicate. The query itself compares UnitName only.
                strQuery = strQuery + " And UnitId <> " + txtRecordId.Text
            End If
            '
            Dim myRecordDataTable As DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
            '
            If myRecordDataTable.Rows.Count > 0 Then
                MsgBox("EQUIPMENT / REACTOR NAME OR EQUIPMENT / REACTOR CODE ALREADY EXIST", MsgBoxStyle.Information)
                txtName.Focus()
                ' The table is disposed on this early exit as well as on the normal path below.
                myRecordDataTable.Dispose()
                Exit Sub
            End If
            myRecordDataTable.Dispose()
            '
            If txtRecordId.Text = String.Empty Then
                strQuery = "Insert Into Units (UnitSrno,UnitName,UnitCode,UnitDesc,CreatedBy,ModifedBy) Values (" & Val(txtSrNo.Text.Trim) & ",'" & ReplaceStr1(txtName.Text.Trim) & "','" & ReplaceStr1(txtCode.Text.Trim) & "','" & ReplaceStr1(txtUnitDesc.Text.Trim) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "')"
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                If Val(txtRecordId.Text) > 0 Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text, "", ReplaceStr1(txtName.Text.Trim) & " New Record Added Successfully", strRecordUpdate)
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", MsgBoxStyle.Information)
                End If
            Else
                ' The stored row is read before the update runs, so its old values are still
                ' available for comparison once the row is overwritten.
                myDataTable = GetSQLiteDataTable("Select * from Units Where UnitID=" + txtRecordId.Text + " Order By UnitID ASC", strConfigDBName, True)
                '
                strQuery = "Update Units Set UnitName='" & ReplaceStr1(txtName.Text) & "',UnitSrno='" & ReplaceStr1(txtSrNo.Text) & "', UnitCode='" & ReplaceStr1(txtCode.Text.Trim) & "',UnitDesc='" & ReplaceStr1(txtUnitDesc.Text.Trim) & "',ModifedDate = '" & TranslateDateTime(Now.ToString()) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "' Where UnitID = " & txtRecordId.Text.Trim

                ' Audit entries and the success message happen only when exactly one row is
                ' reported as changed.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    '
                    If ReplaceStr1(txtName.Text.Trim) <> myDataTable.Rows(0).Item("UnitName") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text + " Name", myDataTable.Rows(0).Item("UnitName") & "", ReplaceStr1(txtName.Text.Trim), strRecordUpdate)
                    End If
                    '
                    If ReplaceStr1(txtSrNo.Text.Trim) <> myDataTable.Rows(0).Item("UnitSrno") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text + " Sr. No", myDataTable.Rows(0).Item("UnitSrno") & "", ReplaceStr1(txtSrNo.Text.Trim), strRecordUpdate)
                    End If

                    '
                    If ReplaceStr1(txtCode.Text.Trim) <> myDataTable.Rows(0).Item("UnitCode") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text + " Code", myDataTable.Rows(0).Item("UnitCode") & "", ReplaceStr1(txtCode.Text.Trim), strRecordUpdate)
                    End If
                    '
                    If ReplaceStr1(txtUnitDesc.Text.Trim) <> myDataTable.Rows(0).Item("UnitDesc") Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, lblFormName.Text + " Description", myDataTable.Rows(0).Item("UnitDesc") & "", ReplaceStr1(txtUnitDesc.Text.Trim), strRecordUpdate)
                    End If
                    '
                    MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)
                    '
                End If
            End If
            '
            frmtoolBar.SaveValidate()
            '
            If frmtoolBar.strMode = "A" Then
                ' In add mode the form is emptied, ready for the next new record. In edit mode the
                ' saved values stay on screen.
                ClearControls(Me)
            End If
            '
            txtSrNo.Focus()
            '
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting needs a loaded record, no references from the Reports table, and a Yes at the
    ''' confirmation prompt, checked in that order.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        Try
            '
            If txtRecordId.Text.Trim = String.Empty Then
                MsgBox("SELECT RECORD TO DELETE", MsgBoxStyle.Information)
                Exit Sub
            End If
            '
            '
            strQuery = "Select Count(ReportId) as ReportCount From Reports Where ',' || UnitId || ',' like '%," & txtRecordId.Text & ",%'"
            Dim myDataTable As DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
            '
            If Not myDataTable Is Nothing Then
                If myDataTable.Rows.Count > 0 Then
                    If myDataTable.Rows(0).Item("ReportCount") > 0 Then
                        If Not myDataTable Is Nothing Then
                            myDataTable.Dispose()
                        End If
                        MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN REPORT CONFIGURATION ALREADY EXIST.", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If
            End If
            '
            If Not myDataTable Is Nothing Then
                myDataTable.Dispose()
            End If
            '
            If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            '
            strQuery = "Delete from Units where UnitID = " + txtRecordId.Text
            ' Only a one-row delete resets the form to add mode. The unit id label is cleared
            ' afterward whatever the result.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit", txtName.Text, "", strRecordDelete)
                MsgBox("RECORD TO DELETED SUCESSFULLY", MsgBoxStyle.Information)
                '
                frmtoolBar.SaveValidate()
                '
                ClearControls(Me)
                frmtoolBar.strMode = "A"
                txtSrNo.Focus()
            End If
            '
            lblUnitId.Text = ""
            '
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the search dialog set up for this table and passes in this form as frmActiveForm.
    ''' DisplayOperation is not Private, so code holding that reference can call it.
    ''' </summary>
    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        '
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", vbYesNo) = vbNo Then
            Exit Sub
        End If
        '
        Dim frm = New Search_Form
        frm.strFilterParameter = {"Name", "Code"}
        frm.strFilterParameterColumn = {"UnitName", "UnitCode"}
        '
        frm.strColWidth = {"0", "125", "150", "150"}
        ' Only rows with GroupLevel equal to 0 are offered in the search.
        frm.strSearchQuery = "Select UnitID,UnitSrno AS SRNo,UnitName AS Name,UnitCode AS Code from Units WHERE GroupLevel=0"
        '
        frm.strDeleteQuery = "Delete from Units Where UnitID ="
        '
        frm.frmActiveForm = Me
        frm.pnlDate.Visible = False
        frm.cmdDelete.Visible = True
        frm.strSearchOrderBy = "UnitID"
        frm.Timer1.Enabled = True
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches to edit mode and loads the row with the given id into the fields, appending empty
    ''' strings so DBNull values show as blank. It then hands the dataset and row index to the
    ''' toolbar, so that navigation can later read neighbouring rows from them.
    ''' </summary>
    Sub DisplayOperation(ByVal lngRecordId As Long, ByVal myTempDataSet As DataSet, ByVal RecordIndex As Long)

        '
        frmtoolBar.strMode = "E"
        '
        txtRecordId.Text = lngRecordId
        myDataTable = GetSQLiteDataTable("Select * from Units Where UnitID=" + txtRecordId.Text + " Order By UnitID ASC", strConfigDBName, True)
        '
        If IsNothing(myDataTable) = False Then
            If myDataTable.Rows.Count > 0 Then
                lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0).Item("ModifedBy") & " on " & myDataTable.Rows(0).Item("ModifedDate")
                txtSrNo.Text = myDataTable.Rows(0).Item("UnitSrno") & String.Empty
                txtName.Text = myDataTable.Rows(0).Item("UnitName") & String.Empty
                txtCode.Text = myDataTable.Rows(0).Item("UnitCode") & String.Empty
                txtUnitDesc.Text = myDataTable.Rows(0).Item("UnitDesc") & ""
                lblUnitId.Text = "Unit Id : " & myDataTable.Rows(0).Item("UnitId") & ""
            End If
        End If
        '
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()
        '
    End Sub


    Private Sub Navigation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Column 0 of each row is taken as the record id, which matches the search query putting
        ' UnitID first. For example, index 2 reads the first column of the third row.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex).Item(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub
End Class
