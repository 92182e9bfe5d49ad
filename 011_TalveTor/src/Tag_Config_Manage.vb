Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms.VisualStyles
Imports TalveTor_Class
Imports TalveTor_Functions.modSQLite

''' <summary>
''' A Windows Forms screen that adds, edits, deletes and finds rows of the Tag_Configuration table
''' in the SQLite config database. Each row ties a tag path, name, ID, description, group and status
''' to a source from Source_Config. On load it builds a toolbar at runtime and wires its buttons to
''' this form's handlers. DisplayOperation fills the controls from one record and hands the record
''' set and index to the toolbar, where Navigation_Click later reads them back. Save validates the
''' fields and rejects duplicate paths, then inserts when txtRecordId is empty or updates otherwise.
''' The toolbar's strMode ("A" or "E") and the shared fields strQuery and myDataTable carry state
''' between handlers.
''' </summary>
Public Class Tag_Config_Manage

    ''' <summary>
    ''' Created in Load. Its strMode, myDataSet and lngRecordIndex hold the mode and position that
    ''' the save, delete and navigation handlers read and set.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Dim strQuery As String
    ''' <summary>
    ''' Shared and overwritten by PopulateSourceType, cmdSave_Click, cmdDelete_Click and
    ''' CheckDuplicateTag. Any method reading it must reload it first.
    ''' </summary>
    Dim myDataTable As DataTable
    Friend frmWait As ucWait
    Dim strTagPath As String
    Dim strTagId As String
    ''' <summary>
    ''' Set by cmdSave_Click to "0" when optActive is checked and "1" otherwise, then written to
    ''' TagStatus and compared for the audit trail.
    ''' </summary>
    Dim strTagStatus As String
    ''' <summary>
    ''' Holds the Source_Config row looked up for the selected source in
    ''' cmbSourceType_SelectedIndexChanged.
    ''' </summary>
    Dim MySourceDataTable As DataTable

    Private Sub Tag_Config_Manage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)

        'Set ucwait to the center of this form
        frmWait = AddPleaseWaitControl(Me)

        'Load Toolbar
        frmtoolBar = New ucToolBar

        ' The form's access string goes to the toolbar before the toolbar is added and shown.
        frmtoolBar.strAccess = strFormAccess
        Me.Controls.Add(frmtoolBar)
        ' The horizontal position puts the toolbar's right edge 25 pixels inside the form's width.
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()

        lblFormName.Text = "TAG CONFIGURATION"

        ' cmbReportType must be filled before the source combo. Selecting the first source fires
        ' cmbSourceType_SelectedIndexChanged, which sets cmbReportType.SelectedValue and fills
        ' txtSourceType.
        PopulateReportType(cmbReportType)
        PopulateSourceType()

        ' The toolbar is created at runtime, so its buttons are wired here rather than with
        ' Handles. All four navigation buttons share one handler, which takes its position from
        ' the toolbar's lngRecordIndex and not from the button pressed.
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click

    End Sub

    Private Sub txtTagID_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTagID.KeyPress

    End Sub

    ''' <summary>
    ''' Fills cmbSourceType with every Source_Config row: SourceId is the key and SourceAlias the
    ''' text, in SourceType order. Dictionary.Add throws if two rows share a SourceId.
    ''' </summary>
    Private Sub PopulateSourceType()

        Dim dictObj As New Dictionary(Of String, String)

        myDataTable = GetSQLiteDataTable("Select SourceId,SourceAlias FROM Source_Config Order By SourceType", strConfigDBName, True, Nothing)
        If myDataTable.Rows.Count > 0 Then
            For intI = 0 To myDataTable.Rows.Count - 1
                dictObj.Add(myDataTable.Rows(intI)("SourceId"), myDataTable.Rows(intI)("SourceAlias"))
            Next
        End If

        ' A BindingSource over a Dictionary lists KeyValuePair items, so "Key" and "Value" name
        ' that pair's properties.
        cmbSourceType.DisplayMember = "Value"
        cmbSourceType.ValueMember = "Key"
        cmbSourceType.DataSource = New BindingSource(dictObj, Nothing)

        ' With no sources the combo stays at index -1, and CheckValidation then blocks every save.
        If dictObj.Count > 0 Then cmbSourceType.SelectedIndex = 0

        If Not myDataTable Is Nothing Then
            myDataTable.Dispose()
        End If


    End Sub
    ''' <summary>
    ''' Fills the given combo with the sources whose SourceType equals the Value of the selected
    ''' cmbSourceType item. When none match, it shows a placeholder. Any exception is caught and
    ''' ignored, leaving the combo in whatever state it reached.
    ''' </summary>
    Public Sub PopulateServer(cmbObj As ComboBox)
        Try
            If cmbSourceType.SelectedIndex = -1 Then
                Exit Sub
            End If

            'Clear 
            cmbObj.DataSource = Nothing

            'Populate Server from SQLDb
            strQuery = "Select SourceId as ID,SourceAlias as Name  from Source_Config  Where SourceType='" & cmbSourceType.SelectedItem.Value.ToString & "' ORDER BY SourceAlias"

            Dim myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            Dim dictObj As New Dictionary(Of String, String)
            ' The placeholder has an empty key and text starting "SOURCE NOT FOUND IN". For
            ' example, with "X" selected it reads "SOURCE NOT FOUND IN X.". CheckValidation
            ' detects this text on cmbReportType.
            dictObj.Add("", "SOURCE NOT FOUND IN " & cmbSourceType.Text & ".")
            cmbObj.DataSource = New BindingSource(dictObj, Nothing)
            cmbObj.DisplayMember = "Value"
            cmbObj.ValueMember = "Key"


            ' The placeholder is replaced only when the query returns at least one row.
            If Not IsDBNull(myDataTable) Then
                If myDataTable.Rows.Count > 0 Then
                    '**Clear 
                    cmbObj.DataSource = Nothing

                    Delay(0.2)

                    cmbObj.DataSource = myDataTable
                    cmbObj.DisplayMember = "Name"
                    cmbObj.ValueMember = "ID"
                End If
            End If

            ' Selects either the first matching source or the placeholder.
            cmbObj.SelectedIndex = 0

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clears every control, so txtRecordId is empty and the next save takes the insert branch. The
    ''' toolbar is then switched to add mode.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)

        ClearControls(Me)

        'Change to add mode
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        cmbSourceType.Focus()

    End Sub
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)

        'CHeck for Validation
        If CheckValidation() = False Then Exit Sub

        'Check Duplicate Tag Path
        If CheckDuplicateTag(txtTagPath.Text) = True Then
            ' The check covers only the selected SourceID. When editing, it leaves out the current
            ' record, so the same path may exist under another source.
            MsgBox("TAG PATH FOR SELECTED SERVER ALREADY EXIST", vbInformation)
            txtTagPath.Focus()
            Exit Sub
        End If
        ' strTagStatus is a String, so the integer 1 becomes "1". "0" means active, which matches
        ' DisplayOperation's test TagStatus = 0 for optActive.
        strTagStatus = 1

        If optActive.Checked = True Then
            strTagStatus = 0
        End If

        ' An empty record ID means a new row. Otherwise the row with that TagConfigID is updated.
        If txtRecordId.Text.Trim = String.Empty Then

            'Add New Record
            strQuery = "Insert Into Tag_Configuration (SourceID,SourceType,TagGroup,TagName,TagPath,TagDesc,TagId,TagStatus,CreatedBy,ModifedBy) " &
                        "Values(" & cmbSourceType.SelectedValue & ", '" & txtSourceType.Text & "','" & cmbReportType.SelectedValue & "'" & vbCrLf & "                     " &
                        ",'" & ReplaceStr1(txtTagName.Text.Trim) & "','" & ReplaceStr1(txtTagPath.Text.Trim) & "'" & vbCrLf & "                     " &
                        ",'" & ReplaceStr1(txtTagDesc.Text.Trim) & "','" & ReplaceStr1(txtTagID.Text.Trim) & "','" & strTagStatus & "'" & vbCrLf & "                     " &
                        ",'" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "')"

            ' The insert's return value becomes the record ID. Val of an empty or non-numeric
            ' result is 0, which is treated as failure with no message.
            txtRecordId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

            If Val(txtRecordId.Text) > 0 Then
                ' An insert writes one summary audit entry, not one entry per field.
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Manage Tag", "", "NEW RECORD SAVED SUCCESSFULLY", String.Empty)

                MsgBox("NEW RECORD ADDED SUCCESSFULLY", vbInformation)

            End If
        Else

            'update value to selected record in database
            myDataTable = GetSQLiteDataTable("Select * from Tag_Configuration Where TagConfigID=" & txtRecordId.Text & " Order By TagConfigID ASC",
                                   strConfigDBName, True, Nothing)

            ' The current row is read into myDataTable before this update runs, so the audit
            ' checks below compare against the old values. Reading it afterwards would show no
            ' changes. ModifedDate is set only on update.
            strQuery = "Update Tag_Configuration Set SourceID='" & cmbSourceType.SelectedValue & "',SourceType='" & txtSourceType.Text & "',TagGroup='" & cmbReportType.SelectedValue & "', " &
                        "TagName='" & ReplaceStr1(txtTagName.Text.Trim) & "',TagPath='" & ReplaceStr1(txtTagPath.Text.Trim) & "',TagDesc='" & ReplaceStr1(txtTagDesc.Text.Trim) & "',TagId='" & ReplaceStr1(txtTagID.Text.Trim) & "',TagStatus='" & strTagStatus & "'" &
                        " ,ModifedDate = '" & TalveTor_Functions.modGeneralFunctions.TranslateDateTime(Now.ToString) & "',ModifedBy = '" & ReplaceStr1(strLoginName) & "'" &
                        " Where TagConfigID = " & txtRecordId.Text & ""

            ' Success means exactly one row affected. Any other count skips both the audit and the
            ' message.
            Dim intResult = UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)

            ' Each column is compared with the previously stored value, and one audit entry is
            ' logged per changed field with its old and new values. Text fields are compared in
            ' the ReplaceStr1 form they were written in.
            If intResult = 1 Then

                'UserAuditTrail
                If cmbSourceType.SelectedValue <> myDataTable.Rows(0)("SourceID") Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Source ID", myDataTable.Rows(0)("SourceID") & "", cmbSourceType.SelectedValue, String.Empty)
                End If

                If txtSourceType.Text <> myDataTable.Rows(0)("SourceType").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Source Type", myDataTable.Rows(0)("SourceType") & "", txtSourceType.Text, String.Empty)
                End If

                If cmbReportType.SelectedValue <> myDataTable.Rows(0)("TagGroup") Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Group", myDataTable.Rows(0)("TagGroup") & "", cmbReportType.SelectedValue, String.Empty)
                End If

                If ReplaceStr1(txtTagName.Text.Trim) <> myDataTable.Rows(0)("TagName").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Name", myDataTable.Rows(0)("TagName") & "", ReplaceStr1(txtTagName.Text.Trim), String.Empty)
                End If

                If ReplaceStr1(txtTagPath.Text.Trim) <> myDataTable.Rows(0)("TagPath").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Path", myDataTable.Rows(0)("TagPath") & "", ReplaceStr1(txtTagPath.Text.Trim), String.Empty)
                End If

                If ReplaceStr1(txtTagDesc.Text.Trim) <> myDataTable.Rows(0)("TagDesc").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Description", myDataTable.Rows(0)("TagDesc") & "", ReplaceStr1(txtTagDesc.Text.Trim), String.Empty)
                End If

                If txtTagID.Text.Trim <> myDataTable.Rows(0)("TagId").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag ID", myDataTable.Rows(0)("TagId") & "", txtTagID.Text.Trim, String.Empty)
                End If

                ' Compares the "0"/"1" status string with the stored TagStatus as text.
                If strTagStatus <> myDataTable.Rows(0)("TagStatus").ToString Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Status", myDataTable.Rows(0)("TagStatus") & "", strTagStatus, String.Empty)
                End If

                MsgBox("RECORD UPDATED SUCCESSFULLY", vbInformation)

            End If

        End If
        ' Runs after both branches, whether or not the write succeeded.
        frmtoolBar.SaveValidate()

        ' If the toolbar is still in add mode, the record ID and key fields are cleared so the
        ' next save inserts a fresh row. txtTagDesc is kept.
        If frmtoolBar.strMode = "A" Then

            txtRecordId.Clear()
            txtTagName.Clear()
            txtTagPath.Clear()
            txtTagID.Clear()
            cmbSourceType.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Refuses to delete a tag referenced in Reports_Tables_Cells_Controls_Tags. Otherwise it asks
    ''' for confirmation, deletes, audits and resets the form to add mode.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        If txtRecordId.Text.Trim = String.Empty Then
            MsgBox("SELECT RECORD TO DELETE", vbInformation)
            Exit Sub

        End If


        'Check for reference/Usage
        myDataTable = GetSQLiteDataTable("Select Count(TagConfigId) as TagCount FROM Reports_Tables_Cells_Controls_Tags Where TagConfigId=" & txtRecordId.Text, strConfigDBName, True, Nothing)
        If Not myDataTable Is Nothing Then
            If myDataTable.Rows.Count > 0 Then

                ' Count always returns one row, so TagCount 0 is what lets the delete go ahead.
                If myDataTable.Rows(0)("TagCount") > 0 Then
                    MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN TAG CONFIGURATION ALREADY EXIST.", vbInformation)
                    Exit Sub
                End If
            End If
        End If
        If Not myDataTable Is Nothing Then
            myDataTable.Dispose()
        End If

        If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", vbYesNo) = vbNo Then Exit Sub

        strQuery = "Delete from Tag_Configuration where TagConfigID = " & txtRecordId.Text

        Dim intResult = UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)

        If intResult = 1 Then
            ' txtTagName is read for the audit before ClearControls empties it below.
            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Tag Config", txtTagName.Text, "", TalveTor_Functions.modDeclaration.strRecordDelete)

            MsgBox("RECORD TO DELETED SUCCESSFULLY", vbInformation)
        End If

        'Change to Add mode
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        ClearControls(Me)

        txtTagName.Focus()

    End Sub
    ''' <summary>
    ''' Sets up Search_Form with filters, column widths and a query joining tags to their source
    ''' alias, with frmActiveForm = Me, then shows it modally.
    ''' </summary>
    Private Sub cmdFind_Click(sender As Object, e As EventArgs)

        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", vbYesNo) = vbNo Then Exit Sub

        Dim frmSearchForm As New Search_Form
        frmSearchForm.strFilterParameter = {"Source Type", "Tag Name", "Tag Path"}
        frmSearchForm.strFilterParameterColumn = {"SourceType", "TagName", "TagPath"}
        ' The seven widths match the query's seven columns in order. TagConfigId and SourceId get
        ' width 0, so they are hidden. TagConfigId stays first, and Navigation_Click reads column
        ' 0 as the record ID.
        frmSearchForm.strColWidth = {"0", "0", "50", "170", "200", "225", "150"}

        frmSearchForm.strSearchQuery = "SELECT TagConfigId,TG.SourceId,TG.SourceType  As [Type],SG.SourceAlias as Server,TagName as [Tag Name]," & vbCrLf & "        " &
        "TagPath as [Tag Path],TagId FROM Tag_Configuration TG Inner Join Source_Config SG ON TG.SourceId=SG.SourceId"

        frmSearchForm.strSearchOrderBy = "SourceType,SourceID,TagName "
        frmSearchForm.strDeleteQuery = "Delete from Tag_Configuration Where TagConfigID ="
        frmSearchForm.frmActiveForm = Me

        frmSearchForm.pnlDate.Visible = False

        ' This second assignment replaces the earlier order-by, so "Server,TagName" is the one in
        ' effect.
        frmSearchForm.strSearchOrderBy = "Server,TagName"
        frmSearchForm.Timer1.Enabled = True

        frmSearchForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Loads one Tag_Configuration row into the controls and puts the form in edit mode. It then
    ''' gives the toolbar the data set and index so navigation can continue from this record.
    ''' </summary>
    Public Sub DisplayOperation(lngRecordId As Long, myTempDataSet As DataSet, RecordIndex As Long)

        Dim dtReportTableDT As DataTable
        Dim DtDetails As New DataTable
        Dim SelectedVesselDetailsTable As New DataTable

        DtDetails.Columns.Add("TagIndex")
        DtDetails.Columns.Add("TagName")

        frmtoolBar.strMode = "E"

        'Set Textbox according to selected datagrid row row
        txtRecordId.Text = lngRecordId

        'update value to selected record in database
        dtReportTableDT = GetSQLiteDataTable("Select * from Tag_Configuration Where TagConfigID=" & txtRecordId.Text & " Order By TagConfigID ASC",
                                    strConfigDBName, True, Nothing)

        If Not IsNothing(dtReportTableDT) Then

            If dtReportTableDT.Rows.Count > 0 Then

                ' ModifedBy and ModifedDate are spelled as the table's columns.
                lblLastModification.Text = "Last Modifed By: - " & dtReportTableDT.Rows(0)("ModifedBy") & " on " & dtReportTableDT.Rows(0)("ModifedDate")

                ' The combos must be set before the text boxes. Setting the source fires its
                ' handler, which resets cmbReportType. Changing cmbReportType clears TagPath,
                ' TagName and TagId, so filling those first would erase the loaded values.
                cmbSourceType.SelectedValue = dtReportTableDT.Rows(0)("SourceId") & String.Empty
                cmbReportType.SelectedValue = dtReportTableDT.Rows(0)("TagGroup") & String.Empty
                txtTagName.Text = dtReportTableDT.Rows(0)("TagName") & String.Empty
                txtTagPath.Text = dtReportTableDT.Rows(0)("TagPath") & String.Empty
                txtTagDesc.Text = dtReportTableDT.Rows(0)("TagDesc") & String.Empty
                txtTagID.Text = dtReportTableDT.Rows(0)("TagId") & String.Empty

                ' Status 0 selects Active, and any other value selects Not active.
                If dtReportTableDT.Rows(0)("TagStatus") = 0 Then
                    optActive.Checked = True
                Else
                    optNotactive.Checked = True
                End If
            End If
        End If


        ' Stored so that Navigation_Click can later re-read the record at the toolbar's index.
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()


    End Sub

    Private Sub Navigation_Click(sender As Object, e As EventArgs)

        ' Uses column 0 of the row at the toolbar's current index as the record ID. For example,
        ' lngRecordIndex 2 loads the TagConfigId from the third row of table 0.
        DisplayOperation(frmtoolBar.myDataSet.Tables(0).Rows(frmtoolBar.lngRecordIndex)(0), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)

    End Sub

    ''' <summary>
    ''' Checks source, group, tag path and tag name in that order. It stops at the first failure
    ''' after showing a message and focusing the control, and Exit Function returns the default
    ''' False.
    ''' </summary>
    Private Function CheckValidation() As Boolean
        Dim blnValid As Boolean = False

        If cmbSourceType.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT SOURCE", vbInformation)
            cmbSourceType.Focus()
            Exit Function

        End If
        ' Also rejects the placeholder entry added by PopulateServer. Or evaluates both operands.
        If cmbReportType.SelectedIndex = -1 Or cmbReportType.Text.Contains("SOURCE NOT FOUND") Then
            MsgBox("PLEASE SELECT SERVER NAME", vbInformation)
            cmbReportType.Focus()
            Exit Function

        End If

        If txtTagPath.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER TAG PATH", vbInformation)
            txtTagPath.Focus()
            Exit Function

        End If

        If txtTagName.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER TAG NAME", vbInformation)
            txtTagName.Focus()
            Exit Function

        End If

        blnValid = True

        Return blnValid

    End Function

    ''' <summary>
    ''' Resets the group to "DL", which in turn clears the tag fields through its handler. It then
    ''' copies the chosen source's SourceType into txtSourceType, which save writes to the
    ''' SourceType column.
    ''' </summary>
    Private Sub cmbSourceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSourceType.SelectedIndexChanged

        If cmbSourceType.SelectedIndex < 0 Then Exit Sub

        cmbReportType.SelectedValue = "DL"

        strQuery = " Select * FROM Source_Config Where SourceId='" & cmbSourceType.SelectedValue & "' ORDER BY SourceAlias"

        MySourceDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

        ' If no row is found, txtSourceType keeps its previous value.
        If MySourceDataTable Is Nothing Then Exit Sub
        If MySourceDataTable.Rows.Count = 0 Then Exit Sub

        txtSourceType.Text = MySourceDataTable.Rows(0)("SourceType")

        If Not MySourceDataTable Is Nothing Then MySourceDataTable.Dispose()

    End Sub

    Private Sub txtTagID_TextChanged(sender As Object, e As EventArgs) Handles txtTagID.TextChanged

    End Sub

    ''' <summary>
    ''' Any group change clears path, name and ID. This is why DisplayOperation sets the combos
    ''' before those fields.
    ''' </summary>
    Private Sub cmbServerName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged
        txtTagPath.Text = String.Empty
        txtTagName.Text = String.Empty
        txtTagID.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Returns True if another row with the same path exists under the selected SourceID. When
    ''' editing, the current TagConfigID is left out: editing record 12 adds "And TagConfigID
    ''' &lt;&gt; 12", so a save that leaves the path unchanged does not count the record as its own
    ''' duplicate.
    ''' </summary>
    Private Function CheckDuplicateTag(strTagPath As String) As Boolean
        Dim blnExist As Boolean = False

        strQuery = "Select TagConfigID From Tag_Configuration Where TagPath = '" & ReplaceStr1(strTagPath) & "' And SourceID=" & cmbSourceType.SelectedValue & ""

        If Not txtRecordId.Text = String.Empty Then
            strQuery += " And TagConfigID <> " & txtRecordId.Text
        End If

        myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

        ' The table is disposed on both branches before the result is returned.
        If myDataTable.Rows.Count > 0 Then
            myDataTable.Dispose()
            blnExist = True

        Else

            myDataTable.Dispose()

        End If
        Return blnExist
    End Function

    Private Sub txtTagID_TabIndexChanged(sender As Object, e As EventArgs) Handles txtTagID.TabIndexChanged

    End Sub
End Class
