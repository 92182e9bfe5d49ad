Imports TalveTor_Functions
Imports TalveTor_Functions.modDeclaration
Imports TalveTor_Class
Public Class uc_Reports
    Private strQuery As String
    Private MyDataSet As DataSet
    ''' <summary>
    ''' Row read by GetReportDetail; btnSave_Click compares against this snapshot to decide which
    ''' audit-trail entries to write, so it must still hold the report being edited when an update
    ''' is saved.
    ''' </summary>
    Private dtReportDetail As DataTable
    ''' <summary>
    ''' Set by the host before the timer fires; when no report id is given, Timer1_Tick preselects
    ''' this value in cmbReportType for the new report.
    ''' </summary>
    Public strReportType As String = String.Empty
    ''' <summary>
    ''' Holds "All" when units are not restricted, otherwise the checked unit ids;
    ''' tbReport_SelectedIndexChanged also fills it to filter the product list.
    ''' </summary>
    Dim strUnitIds As String = String.Empty
    Private strProductIds As String = String.Empty
    Private strGroupIds As String = String.Empty
    Private strTemp As String
    ''' <summary>
    ''' Scratch values shared by every loop that splits a stored id string and ticks the matching
    ''' list items.
    ''' </summary>
    Private strArrayString() As String
    Private strControlVisible As String
    ''' <summary>
    ''' Product ids as loaded from the saved report; tbReport_SelectedIndexChanged reapplies them
    ''' each time the product tab is rebuilt. Emptied at the start of each load.
    ''' </summary>
    Private strDisplayProductIds As String = String.Empty
    Private strDisplayGroupIds As String = String.Empty
    Private MyDataTable As DataTable
    Private MyReportScreenDataTable As DataTable
    Private MyDataRowView As DataRowView
    Private MyDataRow As DataRow

    Private Sub uc_Reports_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If ApplicationSetup_DT IsNot Nothing Then
            ' The application-wide ESignature flag is stored encrypted in the first setup row;
            ' when it decrypts to "N" the whole e-signature tab is removed, so its controls keep
            ' their default values.
            If clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0).Item("ESignature")) = "N" Then
                tbReport.TabPages.RemoveByKey("tpESignature")
            End If
        End If

        ' Index 0 is the level at which cmbESignatureLevel_SelectedIndexChanged disables all three
        ' group panels and blanks their fields.
        cmbESignatureLevel.SelectedIndex = 0
        cmbValidateESiganture.SelectedIndex = 0
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Visible = False
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabled first so the tick runs once per enable; the host re-enables the timer to reload
        ' the control for another report.
        Timer1.Enabled = False

        ' Combo and list sources are filled before any saved value is applied, because the loaders
        ' below select items by value and tick list items by matching ids.
        PopulateReportType(cmbReportType)
        PopulatePaperOrientation(cmbPaperOrientation)
        PopulatePaperSize(cmbPaperSize)

        PopulateGroupListBox(chkGroups)

        tbReport.SelectedIndex = 0

        ' A non-empty id other than "0" means edit mode: the stored row is loaded and the report
        ' type is locked. Otherwise the form is cleared for a new report, the type the host passed
        ' in is preselected, and the application-wide e-signature defaults are copied in.
        If txtReportId.Text <> String.Empty And txtReportId.Text <> "0" Then
            cmbESignatureLevel.SelectedIndex = 0
            cmbValidateESiganture.SelectedIndex = 0
            GetReportDetail()
            cmbReportType.Enabled = False
        Else
            ClearControls(Me)
            cmbReportType.SelectedValue = strReportType
            cmbReportType.Enabled = True
            GetEsignDetails()
        End If

        txtReportName.Focus()
        ' Runs after either branch: if the level ends at index 0, any group names or labels that
        ' were loaded are blanked so they are not saved.
        If cmbESignatureLevel.SelectedIndex = 0 Then
            txtEsignatureGroup1.Text = String.Empty
            txtEsignatureGroupLabel1.Text = String.Empty
            txtEsignatureGroup2.Text = String.Empty
            txtEsignatureGroupLabel2.Text = String.Empty
            txtEsignatureGroup3.Text = String.Empty
            txtEsignatureGroupLabel3.Text = String.Empty
        End If
        Timer1.Enabled = False

        DisplayPleaseWaitControl(frmWait, True)

        Delay(1)
        Try
            DisplayPleaseWaitControl(frmWait, False)
        Catch ex As Exception
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the e-signature defaults from the first application setup row into the tab. A blank
    ''' ESignatureLevel resets both combos to index 0. Any exception, including a missing setup
    ''' table, is swallowed and the controls keep their current values.
    ''' </summary>
    Private Sub GetEsignDetails()
        Try
            If ApplicationSetup_DT.Rows.Count > 0 Then
                If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel").ToString <> "" Then
                    ' The stored level is written back as combo text, while btnSave_Click stores
                    ' SelectedIndex, so restoring selects the item whose text equals that stored
                    ' index.
                    cmbESignatureLevel.Text = ApplicationSetup_DT.Rows(0).Item("ESignatureLevel").ToString
                    txtEsignatureGroup1.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroup1").ToString
                    txtEsignatureGroup2.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroup2").ToString
                    txtEsignatureGroup3.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroup3").ToString
                    txtEsignatureGroupLabel1.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroupLabel1").ToString
                    txtEsignatureGroupLabel2.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroupLabel2").ToString
                    txtEsignatureGroupLabel3.Text = ApplicationSetup_DT.Rows(0).Item("EsignatureGroupLabel3").ToString
                    ' "Y" maps to index 0 and anything else to index 1; btnSave_Click saves the
                    ' first character of the selected text, so the round trip relies on the index
                    ' 0 item starting with "Y".
                    If ApplicationSetup_DT.Rows(0).Item("ValidateESiganture") = "Y" Then
                        cmbValidateESiganture.SelectedIndex = 0
                    Else
                        cmbValidateESiganture.SelectedIndex = 1
                    End If
                Else
                    cmbESignatureLevel.SelectedIndex = 0
                    cmbValidateESiganture.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills every control from the Reports row whose ReportId equals txtReportId, parsed with
    ''' CLng. With no matching row the controls are left untouched; any exception, such as a
    ''' non-numeric id or a short margin string, is shown in a message box and stops the load
    ''' part-way.
    ''' </summary>
    Private Sub GetReportDetail()
        Try
            dtReportDetail = GetSQLiteDataTable("SELECT * FROM Reports WHERE ReportId=" & CLng(txtReportId.Text), strConfigDBName, True, Nothing)

            If dtReportDetail.Rows.Count > 0 Then
                txtReportName.Text = dtReportDetail.Rows(0).Item("ReportName").ToString()
                txtReportCode.Text = dtReportDetail.Rows(0).Item("ReportCode").ToString()
                cmbReportType.SelectedValue = dtReportDetail.Rows(0).Item("ReportType").ToString()

                ' An empty UnitId leaves the unit options as they are; "All" selects the
                ' no-restriction option; anything else is a comma-separated id list.
                If dtReportDetail.Rows(0).Item("UnitId").ToString() <> "" Then
                    If dtReportDetail.Rows(0).Item("UnitId").ToString() <> "All" Then
                        ' Checking this option fires optUnitYes_CheckedChanged, which fills
                        ' chkUnit before the loop below reads its items; if it was already
                        ' checked, no event fires and the existing list is used.
                        optUnitYes.Checked = True

                        ' Every item is first unticked, then ticked if its ValueMember value
                        ' equals any split id; for a stored "3,7" only the items with UnitId 3 and
                        ' 7 end up ticked. The comparison is by value, so ids with spaces after
                        ' the commas would not match.
                        strArrayString = dtReportDetail.Rows(0).Item("UnitId").ToString.Split(",")
                        For i = 0 To chkUnit.Items.Count - 1
                            MyDataRowView = chkUnit.Items(i)
                            MyDataRow = MyDataRowView.Row
                            chkUnit.SetItemChecked(i, False)
                            For j = 0 To strArrayString.Length - 1
                                If MyDataRow.Item(chkUnit.ValueMember) = strArrayString(j) Then
                                    chkUnit.SetItemChecked(i, True)
                                End If
                            Next
                        Next
                    Else
                        optUnitNo.Checked = True
                    End If
                End If


                strDisplayProductIds = String.Empty
                If dtReportDetail.Rows(0).Item("ProductId").ToString() <> "" Then
                    strDisplayProductIds = dtReportDetail.Rows(0).Item("ProductId").ToString()
                    ' The product list is filtered by the units just ticked, so the unit step must
                    ' run first; a product whose unit is no longer ticked is not in the list and
                    ' cannot be restored.
                    PopulateProductListBox(chkProducts, GetCheckListIds(chkUnit, "UnitId"))
                    strArrayString = dtReportDetail.Rows(0).Item("ProductId").ToString.Split(",")
                    For i = 0 To chkProducts.Items.Count - 1
                        MyDataRowView = chkProducts.Items(i)
                        MyDataRow = MyDataRowView.Row
                        chkProducts.SetItemChecked(i, False)
                        For j = 0 To strArrayString.Length - 1
                            If MyDataRow.Item(chkProducts.ValueMember) = strArrayString(j) Then
                                chkProducts.SetItemChecked(i, True)
                            End If
                        Next
                    Next
                End If
                strDisplayGroupIds = String.Empty
                If dtReportDetail.Rows(0).Item("GroupIds").ToString() <> "" Then
                    strDisplayGroupIds = dtReportDetail.Rows(0).Item("GroupIds").ToString()
                    ' The group list is refilled in both branches, so group ticks from an earlier
                    ' load never carry over.
                    PopulateGroupListBox(chkGroups)
                    strArrayString = dtReportDetail.Rows(0).Item("GroupIds").ToString.Split(",")
                    For i = 0 To chkGroups.Items.Count - 1
                        MyDataRowView = chkGroups.Items(i)
                        MyDataRow = MyDataRowView.Row
                        chkGroups.SetItemChecked(i, False)
                        For j = 0 To strArrayString.Length - 1
                            If MyDataRow.Item(chkGroups.ValueMember) = strArrayString(j) Then
                                chkGroups.SetItemChecked(i, True)
                            End If
                        Next
                    Next
                Else
                    PopulateGroupListBox(chkGroups)
                End If

                txtReportSrNo.Text = dtReportDetail.Rows(0).Item("ReportSrNo").ToString()
                ' Save writes 0 for active and 1 for not active. The stored text is compared with
                ' a Boolean, so "0" converts to False and selects Active, while "1" selects Not
                ' active.
                If dtReportDetail.Rows(0).Item("ReportStatus").ToString() = False Then
                    optActive.Checked = True
                Else
                    optNotactive.Checked = True
                End If
                cmbPaperOrientation.SelectedValue = dtReportDetail.Rows(0).Item("PaperOrientation").ToString()
                ' PageMarigns is read as left,right,top,bottom; a stored "10,10,20,15" gives left
                ' 10, right 10, top 20, bottom 15. Fewer than four parts raises an exception that
                ' ends the load here.
                txtPageMarginLeft.Text = dtReportDetail.Rows(0).Item("PageMarigns").ToString().Split(",")(0)
                txtPageMarginRight.Text = dtReportDetail.Rows(0).Item("PageMarigns").ToString().Split(",")(1)
                txtPageMarginTop.Text = dtReportDetail.Rows(0).Item("PageMarigns").ToString().Split(",")(2)
                txtPageMarginBottom.Text = dtReportDetail.Rows(0).Item("PageMarigns").ToString().Split(",")(3)
                cmbPaperSize.Text = dtReportDetail.Rows(0).Item("PageSize").ToString()
                txtReportAlias.Text = dtReportDetail.Rows(0).Item("ReportAlias").ToString()
                ' No is selected first so that any stored value other than "Y", including an empty
                ' one, leaves No selected.
                optGraphFilterOption_N.Checked = True
                If dtReportDetail.Rows(0).Item("GraphFilterOption").ToString() = "Y" Then
                    optGraphFilterOption_Y.Checked = True
                End If

                ' The report's own e-signature settings take priority over the application
                ' defaults; when the report has none, both combos fall back to index 0.
                If dtReportDetail.Rows(0).Item("ESignatureLevel").ToString <> "" Then
                    cmbESignatureLevel.Text = dtReportDetail.Rows(0).Item("ESignatureLevel").ToString
                    txtEsignatureGroup1.Text = dtReportDetail.Rows(0).Item("EsignatureGroup1").ToString
                    txtEsignatureGroup2.Text = dtReportDetail.Rows(0).Item("EsignatureGroup2").ToString
                    txtEsignatureGroup3.Text = dtReportDetail.Rows(0).Item("EsignatureGroup3").ToString
                    txtEsignatureGroupLabel1.Text = dtReportDetail.Rows(0).Item("EsignatureGroupLabel1").ToString
                    txtEsignatureGroupLabel2.Text = dtReportDetail.Rows(0).Item("EsignatureGroupLabel2").ToString
                    txtEsignatureGroupLabel3.Text = dtReportDetail.Rows(0).Item("EsignatureGroupLabel3").ToString
                    If dtReportDetail.Rows(0).Item("ValidateESignature") = "Y" Then
                        cmbValidateESiganture.SelectedIndex = 0
                    Else
                        cmbValidateESiganture.SelectedIndex = 1
                    End If
                Else
                    cmbESignatureLevel.SelectedIndex = 0
                    cmbValidateESiganture.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub
    ''' <summary>
    ''' Joins the margin boxes into the string stored in PageMarigns. Left always comes first and
    ''' each later box is appended with a comma only when it is not empty, so "10", "", "5", "5"
    ''' gives "10,5,5". ValidateMe rejects empty boxes before saving, which keeps four parts in
    ''' every saved value.
    ''' </summary>
    Private Function PageMargin() As String
        PageMargin = String.Empty
        PageMargin = txtPageMarginLeft.Text
        If txtPageMarginRight.Text <> "" Then PageMargin = PageMargin & "," & txtPageMarginRight.Text
        If txtPageMarginTop.Text <> "" Then PageMargin = PageMargin & "," & txtPageMarginTop.Text
        If txtPageMarginBottom.Text <> "" Then PageMargin = PageMargin & "," & txtPageMarginBottom.Text
    End Function
    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure, showing a message and
    ''' focusing that control; returns True only when every check passes and no other report shares
    ''' the name and type. Any exception yields False after a generic message.
    ''' </summary>
    Private Function ValidateMe() As Boolean
        ValidateMe = False
        Try
            If txtReportName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER REPORT NAME", vbInformation)
                txtReportName.Focus()
                Exit Function
            End If
            If txtReportSrNo.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER REPORT SERIAL NUMBER", vbInformation)
                txtReportSrNo.Focus()
                Exit Function
            End If
            If txtReportAlias.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER REPORT ALIAS", vbInformation)
                txtReportAlias.Focus()
                Exit Function
            End If
            If txtReportCode.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER REPORT CODE", vbInformation)
                txtReportCode.Focus()
                Exit Function
            End If
            ' Index 0 counts as no selection, the same as -1, so the first item of the report type
            ' list can never be saved.
            If cmbReportType.SelectedIndex = -1 Or cmbReportType.SelectedIndex = 0 Then
                MsgBox("PLEASE SELECT REPORT TYPE", vbInformation)
                cmbReportType.Focus()
                Exit Function
            End If
            If cmbPaperOrientation.SelectedIndex = -1 Then
                MsgBox("PLEASE SELECT PAPER ORIENTATION", vbInformation)
                cmbPaperOrientation.Focus()
                Exit Function
            End If
            If txtPageMarginLeft.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER LEFT MARGIN", vbInformation)
                txtPageMarginLeft.Focus()
                Exit Function
            End If
            If txtPageMarginRight.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER RIGHT MARGIN", vbInformation)
                txtPageMarginRight.Focus()
                Exit Function
            End If
            If txtPageMarginTop.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER TOP MARGIN", vbInformation)
                txtPageMarginTop.Focus()
                Exit Function
            End If
            If txtPageMarginBottom.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER BOTTOM MARGIN", vbInformation)
                txtPageMarginBottom.Focus()
                Exit Function
            End If
            ' A unit must be ticked only when units are restricted; with the no-restriction option
            ' selected, btnSave_Click stores "All" instead.
            If chkUnit.CheckedItems.Count = 0 And optUnitYes.Checked Then
                MsgBox("PLEASE SELECT ATLEAST ONE RECORD FROM LIST", vbInformation)
                chkUnit.Focus()
                Exit Function
            End If
            ' The three blocks are cumulative: level index N requires the group name and display
            ' name of levels 1 to N, so index 2 checks levels 1 and 2 but not 3.
            If cmbESignatureLevel.SelectedIndex >= 1 Then
                If txtEsignatureGroup1.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL I GROUP NAME", vbInformation)
                    txtEsignatureGroup1.Focus()
                    Exit Function
                End If
                If txtEsignatureGroupLabel1.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL I GROUP DISPLAY NAME", vbInformation)
                    txtEsignatureGroupLabel1.Focus()
                    Exit Function
                End If
            End If
            If cmbESignatureLevel.SelectedIndex >= 2 Then
                If txtEsignatureGroup2.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL II GROUP NAME", vbInformation)
                    txtEsignatureGroup2.Focus()
                    Exit Function
                End If
                If txtEsignatureGroupLabel2.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL II GROUP DISPLAY NAME", vbInformation)
                    txtEsignatureGroupLabel2.Focus()
                    Exit Function
                End If
            End If
            If cmbESignatureLevel.SelectedIndex >= 3 Then
                If txtEsignatureGroup3.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL III GROUP NAME", vbInformation)
                    txtEsignatureGroup3.Focus()
                    Exit Function
                End If
                If txtEsignatureGroupLabel3.Text.Trim = String.Empty Then
                    MsgBox("PLEASE ENTER E-SIGNATURE LEVEL III GROUP DISPLAY NAME", vbInformation)
                    txtEsignatureGroupLabel3.Focus()
                    Exit Function
                End If
            End If
            ' Duplicate check on name plus report type; in edit mode the current row is excluded
            ' so that re-saving an unchanged report passes. An id of "0" excludes nothing, since
            ' no row has ReportId 0.
            strQuery = "SELECT ReportId FROM REPORTS WHERE (ReportName = '" & ReplaceStr1(txtReportName.Text) & "')"
            strQuery = strQuery & " AND ReportType='" & cmbReportType.SelectedValue & "'"
            If txtReportId.Text <> String.Empty Then
                strQuery = strQuery & " And (ReportId <> " & CLng(txtReportId.Text) & ")"
            End If

            MyDataSet = GetSQLLiteDataSet(strQuery, strConfigDBName)
            ' A Nothing data set is treated as a failed query: the save is refused and ValidateMe
            ' stays False.
            If Not IsNothing(MyDataSet) Then
                If MyDataSet.Tables(0).Rows.Count > 0 Then
                    DisplayPleaseWaitControl(frmWait, False)
                    MsgBox("REPORT NAME/Alias ALREADY EXIST", vbInformation, "CHECKING DUPLICATE RECORDS")
                    txtReportName.Focus()
                    Exit Function
                End If
                ValidateMe = True
            Else
                DisplayPleaseWaitControl(frmWait, False)
                MsgBox("SAVE OPERATION FAILED", vbInformation, "CHECKING DUPLICATE RECORDS")
            End If
        Catch ex As Exception
            MsgBox("Error In VALIDATING DATA", vbInformation, "VALIDATE DATA")
        End Try
    End Function

    ''' <summary>
    ''' Enables the group panels up to the chosen level and blanks the fields above it, so they are
    ''' not left holding stale names. Index 0 disables and clears all three; index 1 keeps level 1;
    ''' index 2 keeps levels 1 and 2; index 3 keeps all.
    ''' </summary>
    Private Sub cmbESignatureLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbESignatureLevel.SelectedIndexChanged
        grpLevel1.Enabled = True
        grpLevel2.Enabled = True
        grpLevel3.Enabled = True
        If cmbESignatureLevel.SelectedIndex = 0 Then
            grpLevel1.Enabled = False
            grpLevel2.Enabled = False
            grpLevel3.Enabled = False

            txtEsignatureGroup1.Text = String.Empty
            txtEsignatureGroupLabel1.Text = String.Empty
            txtEsignatureGroup2.Text = String.Empty
            txtEsignatureGroupLabel2.Text = String.Empty
            txtEsignatureGroup3.Text = String.Empty
            txtEsignatureGroupLabel3.Text = String.Empty
        ElseIf cmbESignatureLevel.SelectedIndex = 1 Then
            txtEsignatureGroup2.Text = String.Empty
            txtEsignatureGroupLabel2.Text = String.Empty
            txtEsignatureGroup3.Text = String.Empty
            txtEsignatureGroupLabel3.Text = String.Empty
        ElseIf cmbESignatureLevel.SelectedIndex = 2 Then
            txtEsignatureGroup3.Text = String.Empty
            txtEsignatureGroupLabel3.Text = String.Empty
        End If
        If cmbESignatureLevel.SelectedIndex = 1 Then
            grpLevel2.Enabled = False
            grpLevel3.Enabled = False
        End If
        If cmbESignatureLevel.SelectedIndex = 2 Then
            grpLevel3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fires both when the option is checked and when it is unchecked: checking refills the unit
    ''' list, unchecking unbinds it so no unit stays ticked while the no-restriction option is
    ''' selected.
    ''' </summary>
    Private Sub optUnitYes_CheckedChanged(sender As Object, e As EventArgs) Handles optUnitYes.CheckedChanged
        If optUnitYes.Checked = True Then
            PopulateUnitListBox(chkUnit)
        Else
            chkUnit.DataSource = Nothing
        End If
    End Sub
    Private Sub cmbReportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged
        ' Index 0 is skipped, matching ValidateMe, which treats it as no report type selected.
        If cmbReportType.SelectedIndex > 0 Then
            DisplayUnitProductPanel()
        End If


    End Sub
    ''' <summary>
    ''' Saves the form after ValidateMe passes. An empty or "0" id inserts a new row and stores the
    ''' returned id in txtReportId; otherwise the row is updated and changed fields are logged.
    ''' After either path the form is cleared and hidden; any exception shows a failure message and
    ''' leaves the form open.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If ValidateMe() = False Then
                Exit Sub
            End If

            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)

            If optUnitNo.Checked = True Then
                strUnitIds = "All"
            Else
                strUnitIds = GetCheckListIds(chkUnit, "UnitId")
            End If
            ' Product and group ids are always taken from the lists as they are ticked now,
            ' whatever the unit option.
            strProductIds = GetCheckListIds(chkProducts, "ProductId")
            strGroupIds = GetCheckListIds(chkGroups, "GroupId")

            Dim strGraphFilterOption As String = IIf(optGraphFilterOption_Y.Checked = True, "Y", "N")

            ' Column order in the INSERT must match the value order below. Status is 0 for active,
            ' ESignatureLevel is the combo index, and ValidateESignature is the first letter of
            ' the selected text.
            If txtReportId.Text = String.Empty Or txtReportId.Text = "0" Then
                strQuery = "INSERT INTO Reports (ReportName,ReportAlias,ReportStatus,ReportCode,ReportType," +
                        "UnitId,ProductId,GroupIds,ReportSrNo,PaperOrientation, PageMarigns,PageSize,GraphFilterOption," +
                        "CreatedBy,ModifedBy,ESignatureLevel,EsignatureGroup1,EsignatureGroup2,EsignatureGroup3," +
                        "EsignatureGroupLabel1,EsignatureGroupLabel2,EsignatureGroupLabel3,ValidateESignature) " +
                        "Values ('" & ReplaceStr1(txtReportName.Text.Trim()) & "','" & ReplaceStr1(txtReportAlias.Text.Trim()) &
                        "'," & IIf(optActive.Checked = True, 0, 1) &
                        ",'" & ReplaceStr1(txtReportCode.Text.Trim()) &
                        "','" & cmbReportType.SelectedValue &
                        "','" & strUnitIds &
                        "','" & strProductIds &
                        "','" & strGroupIds &
                        "'," & CLng(txtReportSrNo.Text.Trim()) &
                        ",'" & cmbPaperOrientation.SelectedValue &
                        "','" & ReplaceStr1(PageMargin()) &
                        "','" & ReplaceStr1(cmbPaperSize.Text.Trim()) &
                        "','" & strGraphFilterOption &
                        "','" & ReplaceStr1(strLoginName) &
                        "','" & ReplaceStr1(strLoginName) &
                        "','" & cmbESignatureLevel.SelectedIndex &
                        "','" & ReplaceStr1(txtEsignatureGroup1.Text.Trim()) &
                        "','" & ReplaceStr1(txtEsignatureGroup2.Text.Trim()) &
                        "','" & ReplaceStr1(txtEsignatureGroup3.Text.Trim()) &
                        "','" & ReplaceStr1(txtEsignatureGroupLabel1.Text.Trim()) &
                        "','" & ReplaceStr1(txtEsignatureGroupLabel2.Text.Trim()) &
                        "','" & ReplaceStr1(txtEsignatureGroupLabel3.Text.Trim()) &
                        "','" & cmbValidateESiganture.Text.Substring(0, 1) &
                        "')"
                ' A returned "0" is treated as a failed insert: no audit entry, no refresh and no
                ' message, but the form is still cleared and hidden below.
                txtReportId.Text = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                If txtReportId.Text <> "0" Then
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports", "", ReplaceStr1(txtReportName.Text.Trim()) & " New Record Saved Sucessfully", String.Empty)
                    ' Calls the parent's report type handler directly with Nothing arguments so
                    ' its list shows the new report; this only happens when the control is hosted
                    ' on a Report_Config form.
                    If TypeOf ParentForm Is Report_Config Then CType(ParentForm, Report_Config).cmbReportType_SelectedIndexChanged(Nothing, Nothing)
                    DisplayPleaseWaitControl(frmWait, False)
                    MsgBox("RECORDS SAVED SUCESSFULLY", vbInformation)
                End If
            Else
                strQuery = "UPDATE Reports SET ReportType = '" & cmbReportType.SelectedValue & "'," &
                                               "ReportName='" & ReplaceStr1(txtReportName.Text.Trim()) & "'," &
                                               "ReportAlias='" & ReplaceStr1(txtReportAlias.Text.Trim()) & "'," &
                                               "ReportCode='" & ReplaceStr1(txtReportCode.Text.Trim()) & "'," &
                                               "UnitId='" & strUnitIds & "'," &
                                               "ProductId='" & strProductIds & "'," &
                                               "GroupIds='" & strGroupIds & "'," &
                                               "ReportSrNo=" & CLng(txtReportSrNo.Text.Trim()) & "," &
                                               "PaperOrientation='" & cmbPaperOrientation.SelectedValue & "'," &
                                               "PageMarigns='" & ReplaceStr1(PageMargin()) & "'," &
                                               "PageSize='" & ReplaceStr1(cmbPaperSize.Text.Trim()) & "'," &
                                               "ReportStatus=" & IIf(optActive.Checked = True, 0, 1) & "," &
                                               "GraphFilterOption='" & strGraphFilterOption & "'," &
                                               "ESignatureLevel='" & cmbESignatureLevel.SelectedIndex & "'," &
                                               "EsignatureGroup1='" & ReplaceStr1(txtEsignatureGroup1.Text) & "'," &
                                               "EsignatureGroup2='" & ReplaceStr1(txtEsignatureGroup2.Text) & "'," &
                                               "EsignatureGroup3='" & ReplaceStr1(txtEsignatureGroup3.Text) & "'," &
                                               "EsignatureGroupLabel1='" & ReplaceStr1(txtEsignatureGroupLabel1.Text) & "'," &
                                               "EsignatureGroupLabel2='" & ReplaceStr1(txtEsignatureGroupLabel2.Text) & "'," &
                                               "EsignatureGroupLabel3='" & ReplaceStr1(txtEsignatureGroupLabel3.Text) & "'," &
                                               "ValidateESignature='" & cmbValidateESiganture.Text.Substring(0, 1) & "'," &
                                               "ModifedBy='" & ReplaceStr1(strLoginName) & "'," &
                                               "ModifedDate ='" & TranslateDateTime(Now.ToString()) & "'" &
                                               " WHERE ReportId=" & CLng(txtReportId.Text)
                ' Success means exactly one row changed. Each block below compares a control with
                ' the row loaded by GetReportDetail and writes one audit entry per changed field;
                ' unit, product, group and e-signature changes are saved but not audited.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    If ReplaceStr1(txtReportName.Text.Trim()) <> dtReportDetail.Rows(0).Item("ReportName").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> ReportName", dtReportDetail.Rows(0).Item("ReportName").ToString(), ReplaceStr1(txtReportName.Text.Trim()), String.Empty)
                    End If
                    If ReplaceStr1(txtReportAlias.Text.Trim()) <> dtReportDetail.Rows(0).Item("ReportAlias").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Report Alias", dtReportDetail.Rows(0).Item("ReportAlias").ToString(), ReplaceStr1(txtReportAlias.Text.Trim()), String.Empty)
                    End If
                    If ReplaceStr1(txtReportCode.Text.Trim()) <> dtReportDetail.Rows(0).Item("ReportCode").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Report Code", dtReportDetail.Rows(0).Item("ReportCode").ToString(), ReplaceStr1(txtReportCode.Text.Trim()), String.Empty)
                    End If
                    If ReplaceStr1(txtReportSrNo.Text.Trim()) <> dtReportDetail.Rows(0).Item("ReportSrNo").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Sr No", dtReportDetail.Rows(0).Item("ReportSrNo").ToString(), ReplaceStr1(txtReportSrNo.Text.Trim()), String.Empty)
                    End If
                    If cmbPaperSize.Text.Trim() <> dtReportDetail.Rows(0).Item("PageSize").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Paper Size", dtReportDetail.Rows(0).Item("PageSize").ToString(), cmbPaperSize.Text.Trim(), String.Empty)
                    End If
                    ' The new status is 0 or 1 and is compared with the stored text; a stored 0
                    ' means the report was active, so the entry reads from Active to Not active.
                    If (IIf(optActive.Checked = True, 0, 1)) <> dtReportDetail.Rows(0).Item("ReportStatus").ToString() Then
                        If dtReportDetail.Rows(0).Item("ReportStatus").ToString() = 0 Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Status", "Active", "Not Active", String.Empty)
                        Else
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Status", "Not Active", "Active", String.Empty)
                        End If
                    End If
                    If ReplaceStr1(PageMargin()) <> dtReportDetail.Rows(0).Item("PageMarigns").ToString() Then
                        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports ->  Page Margin", dtReportDetail.Rows(0).Item("PageMarigns").ToString(), ReplaceStr1(PageMargin()), String.Empty)
                    End If
                    If (IIf(optGraphFilterOption_Y.Checked = True, "Y", "N")) <> dtReportDetail.Rows(0).Item("GraphFilterOption").ToString() Then
                        If dtReportDetail.Rows(0).Item("GraphFilterOption").ToString() = "Y" Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Graph Filter Option", "Yes", "No", String.Empty)
                        Else
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Graph Filter Option", "No", "Yes", String.Empty)
                        End If
                    End If
                    If cmbPaperOrientation.SelectedValue <> dtReportDetail.Rows(0).Item("PaperOrientation").ToString() Then
                        ' Only two orientations are assumed: a stored "P" means the change went
                        ' from Portrait to Landscape, any other stored value the reverse.
                        If dtReportDetail.Rows(0).Item("PaperOrientation").ToString() = "P" Then
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Paper Orientation", "Portrait", "Landscape", String.Empty)
                        Else
                            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Paper Orientation", "Landscape", "Portrait", String.Empty)
                        End If
                    End If

                    DisplayPleaseWaitControl(frmWait, False)
                    MsgBox("RECORDS SAVED SUCESSFULLY", vbInformation)
                End If
            End If
            ' Reached whether or not the insert or update succeeded, so a failed write also closes
            ' the form, with no message.
            ClearControls(Me)
            Me.Visible = False
            Me.SendToBack()
        Catch ex As Exception
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox("SAVE OPERATION FAILED", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the serial number and all four margin boxes: Enter (13), Backspace (8) and
    ''' characters that IsNumeric accepts, such as digits, get through; every other key is
    ''' suppressed, which keeps CLng on the serial number from seeing letters typed here.
    ''' </summary>
    Private Sub txtPageMarginLeft_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPageMarginLeft.KeyPress, _
        txtReportSrNo.KeyPress, txtPageMarginRight.KeyPress, txtPageMarginTop.KeyPress, txtPageMarginBottom.KeyPress
        If Asc(e.KeyChar) <> 13 AndAlso Asc(e.KeyChar) <> 8 AndAlso Not IsNumeric(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Reads the screen-lookup row for control code "U" and any override row in Reports_Screen for
    ''' the selected report type, then sets whether the graph filter panel is shown. If the lookup
    ''' row is missing, the method returns early and the panel keeps its current visibility.
    ''' </summary>
    Private Sub DisplayUnitProductPanel()
        strQuery = "Select * From Reports_Screen_Lookup RSL Where ControlCode in ('U') " &
                  " Order By ReportScreenLockUpId"

        MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

        If MyDataTable Is Nothing Then Exit Sub
        If MyDataTable.Rows.Count = 0 Then Exit Sub

        ' The override is keyed by the lookup row's id and the report type, so each type can
        ' change the default from the lookup table.
        strQuery = "SELECT * FROM Reports_Screen Where ReportScreenLockUpId=" & MyDataTable.Rows(0)("ReportScreenLockUpId")
        strQuery = strQuery & " AND ReportType='" & cmbReportType.SelectedValue & "'"
        MyReportScreenDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

        strControlVisible = "N"

        ' The lookup table gives the default; an override row whose ControlVisibleText is "Y" or
        ' "N" replaces it. Appending "" turns a DBNull value into an empty string, so a null
        ' column leaves the default in place rather than throwing.
        If MyDataTable.Rows(0)("ControlVisible") = "Y" Then strControlVisible = "Y"
        If MyReportScreenDataTable IsNot Nothing AndAlso MyReportScreenDataTable.Rows.Count > 0 AndAlso MyReportScreenDataTable.Rows(0)("ControlVisibleText") & "" = "Y" Then
            strControlVisible = "Y"
        ElseIf MyReportScreenDataTable IsNot Nothing AndAlso MyReportScreenDataTable.Rows.Count > 0 AndAlso MyReportScreenDataTable.Rows(0)("ControlVisibleText") & "" = "N" Then
            strControlVisible = "N"
        End If
        ' Report types "AL" and "AU" always hide the graph filter panel; every other type shows
        ' it.
        If cmbReportType.SelectedValue = "AL" Or _
        cmbReportType.SelectedValue = "AU" Then
            pnlGraphFilter.Visible = False
        Else
            pnlGraphFilter.Visible = True
        End If

        If MyDataTable IsNot Nothing Then MyDataTable.Dispose()
        If MyReportScreenDataTable IsNot Nothing Then MyReportScreenDataTable.Dispose()
    End Sub

    ''' <summary>
    ''' Index 1 is the product tab. Each time it is opened the product list is rebuilt from the
    ''' units ticked now, and ticks are reapplied from strDisplayProductIds, the ids loaded by
    ''' GetReportDetail, not from what was ticked before leaving the tab.
    ''' </summary>
    Private Sub tbReport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbReport.SelectedIndexChanged
        If tbReport.SelectedIndex = 1 Then
            strUnitIds = GetCheckListIds(chkUnit, "UnitId")
            PopulateProductListBox(chkProducts, strUnitIds)
            ' For a new report strDisplayProductIds is empty, so the rebuilt list is left without
            ' any ticks set here.
            If strDisplayProductIds <> String.Empty Then
                strArrayString = strDisplayProductIds.Split(",")
                For i = 0 To chkProducts.Items.Count - 1
                    MyDataRowView = chkProducts.Items(i)
                    MyDataRow = MyDataRowView.Row
                    chkProducts.SetItemChecked(i, False)
                    For j = 0 To strArrayString.Length - 1
                        If MyDataRow.Item(chkProducts.ValueMember) = strArrayString(j) Then
                            chkProducts.SetItemChecked(i, True)
                        End If
                    Next
                Next
            End If
        End If
    End Sub
End Class
