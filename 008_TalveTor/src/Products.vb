Imports TalveTor_Functions
Imports TalveTor_Class

Public Class Products
#Region "Global Variable"
    ''' <summary>
    ''' The toolbar is created in the load event and is shared by every handler: its strMode ("A"
    ''' for add, "E" for edit), myDataSet and lngRecordIndex carry the form's state between saves,
    ''' deletes and navigation.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim MyDataSet As DataSet
    Dim myDataTable As DataTable
    Dim strQuery As String
    Dim strUnitID As String
    Dim strTemp() As String
    ''' <summary>
    ''' Holds the stored Products row loaded by DisplayOperation and reloaded by the update branch
    ''' of cmdSave_Click, where it supplies the old values for the audit trail.
    ''' </summary>
    Dim myTempDataTable As DataTable
#End Region
#Region "Form Load"
    Private Sub Products_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************'
        ' This Event occcurs when form loades
        '********************************************************'
        FormSettings(Me)
        '======>ADD THE TOOL BAR TO THIS FORM
        frmtoolBar = New ucToolBar()
        ' Access rights are given to the toolbar before it is added, so it can apply them to its
        ' own buttons.
        frmtoolBar.strAccess = strFormAccess
        Me.Controls.Add(frmtoolBar)
        ' Puts the toolbar 25 pixels in from the form's right edge and 3 pixels below its top;
        ' BringToFront keeps it above the controls already on the form.
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()
        lblFormName.Text = Me.Text
        ' The unit list must be filled here, before any record is shown, because DisplayOperation
        ' ticks units by matching the rows already bound to chkUnit.
        PopulateUnitListBox(chkUnit)
        lblProductId.Text = ""
        pnlUnitId.Visible = True
        '=====> ADD THE PLEASE WAIT CONTROL TO THIS FORM
        frmWait = AddPleaseWaitControl(Me)

        '=======>SET THE HANDLERS FOR ALL TOOL BAR BUTTONS
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf Me.cmdAdd_Click
        ' The toolbar only raises its clicks; every save, delete, find and navigation action is
        ' carried out by this form's handlers.
        AddHandler frmtoolBar.cmdSave.Click, AddressOf Me.cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf Me.cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf Me.cmdFind_Click
        ' All four navigation buttons share one handler, which reads the row the toolbar is now
        ' pointing to.
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Me.Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Me.Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Me.Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Me.Navigation_Click
    End Sub
#End Region
#Region "Toolbar Events"
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Clear all the cntrols and make it ready for new record entry
        ClearControls(Me)
        lblProductId.Text = ""
        '====> Goto add mode
        frmtoolBar.strMode = "A"
        ' SaveValidate is called after strMode is set to "A", so the toolbar works from add mode.
        frmtoolBar.SaveValidate()
        txtName.Focus()

    End Sub
    Private Sub txtSrNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Lets backspace (code 8) and the digits 0 to 9 (codes 48 to 57) through, and swallows
        ' every other key.
        If (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'If all the data present in the form is valid then save it to the database
        Try
            If txtName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER PRODUCT NAME", vbInformation)
                txtName.Focus()
                Exit Sub
            End If
            If txtCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE PRODUCT CODE", vbInformation)
                txtCode.Focus()
                Exit Sub
            End If
            ' Checks run in order (name, code, then at least one unit), and the first failure
            ' stops the save.
            If chkUnit.CheckedItems.Count = 0 Then
                MsgBox("PLEASE SELECT ATLEAST ON UNIT", vbInformation)
                txtCode.Focus()
                Exit Sub
            End If
            'Check whether record already exist.
            strQuery = "Select ProductId From Products Where (ProductName = '" & ReplaceStr1(txtName.Text) & "' Or ProductCode='" & ReplaceStr1(txtCode.Text) & "')"
            ' When editing, the current record is excluded so it does not clash with itself. For
            ' example, editing product 7 appends "And ProductId <> 7"; the parentheses around the
            ' OR make this apply to both the name match and the code match.
            If txtRecordId.Text <> String.Empty Then
                strQuery = strQuery & " And ProductId <> " & txtRecordId.Text
            End If
            Me.myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Any returned row means another product already has this name or this code.
            If myDataTable.Rows.Count > 0 Then
                MsgBox("PRODUCT / PRODUCT NAME / PRODUCT CODE ALREADY EXIST", vbInformation)
                txtName.Focus()
                myDataTable.Dispose()
                Exit Sub
            End If
            myDataTable.Dispose()
            Dim UnitId As String = String.Empty
            ' The ticked unit ids become one string stored in UnitIds, which DisplayOperation
            ' later splits on commas to tick the units again.
            UnitId = GetCheckListIds(chkUnit, "UnitId")
            ' An empty record id means no record is loaded, so this is a new product; otherwise
            ' the loaded product is updated.
            If txtRecordId.Text = String.Empty Then
                '================>Save The Information
                strQuery = "Insert Into Products (ProductName,ProductCode,UnitIds) Values ('" & txtName.Text.Trim.Replace("'", "''") & "','" & txtCode.Text.Trim.Replace("'", "''") & "','" & UnitId.ToString & "')"
                ' The id returned by the insert goes into txtRecordId, so a second save without
                ' clearing the form takes the update branch.
                txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                ' A value of zero or less from Val means the insert gave back no usable id, so no
                ' audit entry is written and no success message is shown.
                If Val(txtRecordId.Text) > 0 Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Name", "", txtName.Text, strRecordInsert)
                    MsgBox("NEW RECORD SAVED SUCESSFULLY", vbInformation)
                End If
            Else
                ' The old row is read before the update runs, because afterwards only the new
                ' values would be in the table.
                myTempDataTable = GetSQLiteDataTable("Select * from Products Where ProductId=" & txtRecordId.Text & " Order By ProductId ASC", strConfigDBName, True, Nothing)
                strQuery = "Update Products Set ProductName='" & txtName.Text.Replace("'", "''") & "',ProductCode='" & txtCode.Text.Trim.Replace("'", "''") & "', UnitIds='" & UnitId.ToString & "' Where ProductId = " & txtRecordId.Text.Trim
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    ' Each changed field writes its own audit entry with its old and new values,
                    ' and unchanged fields write none.
                    If txtName.Text.Trim <> myTempDataTable.Rows(0)("ProductName") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Name", myTempDataTable.Rows(0)("ProductName") & "", txtName.Text.Trim, strRecordUpdate)
                    If txtCode.Text.Trim <> myTempDataTable.Rows(0)("ProductCode") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Code", myTempDataTable.Rows(0)("ProductCode") & "", txtCode.Text.Trim, strRecordUpdate)
                    If UnitId.ToString <> myTempDataTable.Rows(0)("UnitIds") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit IDS", myTempDataTable.Rows(0)("UnitIds") & "", UnitId.ToString, strRecordUpdate)

                    MsgBox("RECORD UPDATED SUCESSFULLY", vbInformation)
                End If
            End If
            frmtoolBar.SaveValidate()
            ' In add mode the form is cleared for the next entry; in edit mode the saved values
            ' stay on screen.
            If frmtoolBar.strMode = "A" Then ClearControls(Me)
            txtName.Focus()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            '===========>This Event Is Executed When Data To Be Deleted


            If txtRecordId.Text.Trim = String.Empty Then
                MsgBox("SELECT RECORD TO DELETE", vbInformation)
                Exit Sub
            End If
            ' Reports.ProductId holds a comma-separated list, so both it and the id are wrapped in
            ' commas before matching. For product 7, the stored value "3,7,12" becomes ",3,7,12,"
            ' and matches '%,7,%', while "17" becomes ",17," and does not.
            strQuery = "Select Count(ReportId) as ReportCount From Reports Where ',' || ProductId || ',' like '%," & txtRecordId.Text & ",%'"
            Me.myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            If Not myDataTable Is Nothing Then
                If myDataTable.Rows.Count > 0 Then
                    ' Any report that refers to the product blocks the delete before the user is
                    ' asked to confirm.
                    If myDataTable.Rows(0)("ReportCount") > 0 Then
                        myDataTable?.Dispose()
                        MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN REPORT CONFIGURATION ALREADY EXIST.", vbInformation)
                        Exit Sub
                    End If
                End If
            End If
            myDataTable?.Dispose()
            If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            strQuery = "Delete from Products where ProductId = " & txtRecordId.Text
            ' The delete counts as done only when exactly one row is affected; only then are the
            ' audit entry, clearing and return to add mode carried out.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Products", txtName.Text, "", strRecordDelete)
                MsgBox("RECORD TO DELETED SUCESSFULLY", vbInformation)
                frmtoolBar.SaveValidate()
                ClearControls(Me)
                frmtoolBar.strMode = "A"
                txtName.Focus()
            End If
            lblProductId.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '============>GO To Find Mode
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim myOperatorSearch As New Search_Form
        ' The two filter captions are matched by position to the two filter columns that follow.
        myOperatorSearch.strFilterParameter = New String() {"Name", "Code"}
        myOperatorSearch.strFilterParameterColumn = New String() {"ProductName", "ProductCode"}
        ' The three widths match the three selected columns; width 0 hides ProductId, which stays
        ' in the result for loading the record.
        myOperatorSearch.strColWidth = New String() {"0", "125", "150"}
        myOperatorSearch.strSearchQuery = "Select ProductId,ProductName AS Name,ProductCode AS Code from Products"
        myOperatorSearch.strDeleteQuery = "Delete from Products Where ProductId ="
        ' The search dialog is given this form so a chosen record can be shown here.
        myOperatorSearch.frmActiveForm = Me
        myOperatorSearch.pnlDate.Visible = False
        myOperatorSearch.cmdDelete.Visible = True
        myOperatorSearch.strSearchOrderBy = "ProductName"
        myOperatorSearch.Timer1.Enabled = True
        myOperatorSearch.ShowDialog()
    End Sub
    Private Sub Navigation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The record id passed on is column 0 of the toolbar's current row, together with the
        ' toolbar's own dataset and index, so DisplayOperation can hand them straight back.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub
#End Region
#Region "Public Function"
    Public Sub DisplayOperation(ByVal lngRecordId As Long, ByVal myTempDataSet As DataSet, ByVal RecordIndex As Long)
        Dim intIndex As Integer
        ' Any units ticked for the previous record are cleared first; otherwise they would stay
        ' ticked alongside the new record's units. The indices are copied to a list before
        ' unticking because unticking changes CheckedIndices.
        For Each intIndex In chkUnit.CheckedIndices.Cast(Of Integer).ToList
            chkUnit.SetItemCheckState(intIndex, CheckState.Unchecked)
        Next

        ' Setting edit mode together with txtRecordId makes the next save run as an update of this
        ' record.
        frmtoolBar.strMode = "E"
        txtRecordId.Text = lngRecordId
        myTempDataTable = GetSQLiteDataTable("Select * from Products Where ProductId=" & txtRecordId.Text & " Order By ProductId ASC", strConfigDBName, True, Nothing)
        If Not IsNothing(myTempDataTable) Then
            If myTempDataTable.Rows.Count > 0 Then
                txtName.Text = myTempDataTable.Rows(0)("ProductName") & String.Empty
                txtCode.Text = myTempDataTable.Rows(0)("ProductCode") & String.Empty
                lblProductId.Text = "Product Id : " & myTempDataTable.Rows(0)("ProductId") & String.Empty
                If myTempDataTable.Rows(0)("UnitIds").ToString <> "" Then
                    ' Each id from UnitIds is compared with the ValueMember field of every bound
                    ' row, so a unit is ticked only if it is present in the list. For example,
                    ' "2,5" ticks the rows whose value is 2 or 5, and an id with no matching row
                    ' is skipped.
                    strTemp = myTempDataTable.Rows(0)("UnitIds").ToString.Split(",")
                    For intC As Integer = 0 To strTemp.Length - 1
                        Dim listItem As DataRowView
                        Dim row As DataRow

                        For intX As Integer = 0 To chkUnit.Items.Count - 1
                            listItem = chkUnit.Items(intX)
                            row = listItem.Row
                            If row.Item(chkUnit.ValueMember) = strTemp(intC) Then
                                chkUnit.SetItemChecked(intX, True)
                            End If
                        Next
                    Next
                End If

            End If

        End If

        ' The dataset and index are given back to the toolbar so that later navigation moves on
        ' from this record, and EditOperation then switches the toolbar into editing.
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()
    End Sub
#End Region
End Class
