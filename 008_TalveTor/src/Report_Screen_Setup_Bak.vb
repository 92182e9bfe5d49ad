' Edits per-report screen settings kept in the Reports_Screen table of the SQLite config database.
' Picking a report type reads that type's rows, grouped by RowNo, into dtSectionDetail, then fills
' the labels, text boxes, Yes/No check boxes and type combos in tblDataLog, showing only the
' layout rows the report uses. cmdUpdate walks the same dtSectionDetail rows, so a report type
' must be loaded before saving. It builds one batch of UPDATE statements and runs them in a single
' call. Controls are found by prefix plus RowNo, and each sits in layout row RowNo + 1, below the
' header row.
Imports TalveTor_Functions

Public Class Report_Screen_Setup_Bak
    ''' <summary>
    ''' Filled by the timer tick from ApplicationSetup; the report-type handler disposes it once a
    ''' report type has loaded.
    ''' </summary>
    Dim myDatatable As DataTable
    ''' <summary>
    ''' One row per RowNo for the current report type; cmdUpdate depends on it, so it must be loaded
    ''' first.
    ''' </summary>
    Dim dtSectionDetail As DataTable
    Dim frmWait As ucWait
    Dim blnDisplayOperation As Boolean

    Dim pnlTableControlPanel As Panel
    Dim strReportType As String = String.Empty
    Dim strQuery As String


    Private Sub Report_Screen_Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)

        ' The timer is enabled here but ticks only after Load returns and the message loop runs,
        ' so the ApplicationSetup query does not hold up form creation.
        frmWait = AddPleaseWaitControl(Me)
        Timer1.Enabled = True

        'load report type
        PopulateReportType(cmbReportType)

        ' Setting the index raises SelectedIndexChanged, which loads the first real report type;
        ' index 0 is skipped by that handler.
        cmbReportType.SelectedIndex = 1


    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click

        ' This local hides the class field strQuery, so the batch built here is separate from the
        ' last SELECT.
        Dim strQuery As String = String.Empty
        Dim objTextBox As New TextBox
        Dim objTextBox_1 As New TextBox
        Dim objCheckBox As New CheckBox
        Dim objComboBox As New ComboBox

        Try
            ' Each pass appends one UPDATE, separated by ";", so the whole batch goes to the
            ' database in one call.
            For intCounter = 0 To dtSectionDetail.Rows.Count - 1
                Dim strSectionText As String
                ' Controls are found by name prefix plus RowNo, so every RowNo in Reports_Screen
                ' needs matching txt and chk controls on the form.
                objTextBox = Me.tblDataLog.Controls.Find("txt" & dtSectionDetail.Rows(intCounter).Item("RowNo"), True)(0)
                objCheckBox = Me.tblDataLog.Controls.Find("chk" & dtSectionDetail.Rows(intCounter).Item("RowNo"), True)(0)
                ' FDTD and BSDED rows have two text boxes, txtN and txtN_1, joined by "|" here. For
                ' example, "From" and "To" become "From|To"; after the loop the two parts go to the
                ' row's two controls (Section FDTD / FDTD_1).
                If dtSectionDetail.Rows(intCounter).Item("Section").ToString = "FDTD" Or dtSectionDetail.Rows(intCounter).Item("Section").ToString = "BSDED" Then
                    objTextBox_1 = Me.tblDataLog.Controls.Find("txt" & dtSectionDetail.Rows(intCounter).Item("RowNo") & "_1", True)(0)
                    strSectionText = objTextBox.Text.ToString & "|" & objTextBox_1.Text.ToString
                Else
                    strSectionText = objTextBox.Text.ToString
                End If

                ' Column 2 is the Type column. Table row is RowNo + 1 because row 0 holds the
                ' headers. The type (ControlTypeText) is written only when that cell holds a
                ' ComboBox; other rows keep their stored type.
                Dim strTableControl As Control = Me.tblDataLog.GetControlFromPosition(2, dtSectionDetail.Rows(intCounter).Item("RowNo") + 1)
                Dim strSectionType As String = String.Empty
                If Not IsNothing(strTableControl) Then
                    If strTableControl.GetType().Name.ToString = "ComboBox" Then
                        objComboBox = Me.tblDataLog.Controls.Find("cmb" & dtSectionDetail.Rows(intCounter).Item("RowNo"), True)(0)
                        strSectionType = GetSectionType(objComboBox.Text.ToString, dtSectionDetail.Rows(intCounter).Item("Section"))
                    End If
                End If
                If strQuery <> "" Then strQuery &= ";"
                ' Single quotes are doubled so typed text cannot break the SQL literal. The WHERE
                ' on RowNo matches both rows of an FDTD or BSDED pair, so both briefly hold the
                ' joined "From|To" text.
                strQuery &= "UPDATE Reports_Screen SET ControlText ='" & Replace(strSectionText, "'", "''") & "'"
                If strSectionType <> "" Then strQuery &= ",ControlTypeText='" & strSectionType & "'"
                ' Report_Builder shows the panel when ControlVisibleText is "Y".
                strQuery &= ",ControlVisibleText='" & IIf(objCheckBox.Checked, "Y", "N") & "' WHERE ReportType='" & Replace(cmbReportType.SelectedValue.ToString, "'", "''") & "' AND RowNo=" & dtSectionDetail.Rows(intCounter).Item("RowNo") & ""

            Next
            ' Splits each joined pair back into its two rows. With "From|To", instr is 5, so the
            ' _1 row gets substr from 6 ("To") and the base row gets substr(1, 4) ("From"). Text
            ' with no "|" has instr 0 and is left alone. This statement has no ReportType filter,
            ' so it acts on every report type.
            strQuery &= ";UPDATE Reports_Screen SET ControlText = CASE WHEN Section IN ('FDTD_1', 'BSDED_1') THEN substr(ControlText, instr(ControlText, '|') + 1)" &
                " ELSE substr(ControlText, 1, instr(ControlText, '|') - 1) END WHERE Section IN ('FDTD', 'FDTD_1', 'BSDED', 'BSDED_1') AND instr(ControlText, '|') > 0"

            ' The success message appears only when the call returns 1. Any other return value
            ' shows nothing, while an exception, such as a missing named control, shows the
            ' failure message.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                MsgBox("RECORDS UPDATED SUCCESSFULLY", vbInformation)
            End If
        Catch ex As Exception
            MsgBox("RECORDS UPDATE FAILED", vbCritical)
        End Try

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Turned off first so the tick runs once per enable; Load and Refresh turn it back on.
        Timer1.Enabled = False
        DisplayPleaseWaitControl(frmWait, True)
        Delay(1)

        Try
            myDatatable = GetSQLiteDataTable("Select * from ApplicationSetup", strConfigDBName, True, Nothing)

            If IsNothing(myDatatable) Then
                DisplayPleaseWaitControl(frmWait, False)
                Exit Sub
            End If

            ' Reached only when the query returned a table.
            blnDisplayOperation = False

        Catch ex As Exception
            Delay(1)
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        DisplayPleaseWaitControl(frmWait, False)
    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click

        ' Only a Yes answer discards edits; everything is then reloaded from the database.
        If MsgBox("ARE YOU SURE YOU WANT TO DISCARD CHANGES", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        Else
            ClearControls()
            ' Calls the handler directly, because reselecting the same index would not raise the
            ' event.
            cmbReportType_SelectedIndexChanged(cmbReportType, e)
            Timer1.Enabled = True
        End If

    End Sub

    Private Sub cmbReportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged


        ' Index 0 and no selection (-1) both leave the current controls untouched.
        If cmbReportType.SelectedIndex <= 0 Then Exit Sub
        Try

            Dim objCheckBox As New CheckBox
            Dim objComboBox As New ComboBox

            strReportType = cmbReportType.SelectedValue.ToString
            ' One line per RowNo; the two controls of an FDTD or BSDED row give SectionText "From|To".
            strQuery = "SELECT RowNo, SrNo, MIN(Section) AS Section, SectionLabel, SectionReserved, ControlTypeText AS SectionType, group_concat(ControlText, '|') AS SectionText," &
                " CASE ControlVisibleText WHEN 'Y' THEN 'True' ELSE 'False' END AS SectionDisplay FROM (SELECT * FROM Reports_Screen WHERE ReportType='" & Replace(strReportType, "'", "''") & "'" &
                " AND RowNo IS NOT NULL ORDER BY RowNo, Section) GROUP BY RowNo ORDER BY SrNo"

            dtSectionDetail = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            If dtSectionDetail Is Nothing Then
                SetDefaultControls()
                Exit Sub
            End If

            ' An empty result hides the whole table, the same as a failed query.
            If dtSectionDetail.Rows.Count = 0 Then
                SetDefaultControls()
                Exit Sub
            End If

            ' First hides every control in layout rows 1 to 14, so rows left over from the
            ' previous report type do not stay visible.
            Dim arrNumbers() = New Integer() {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14}

            For Each pnlControl As Control In tblDataLog.Controls

                If arrNumbers.Contains(Me.tblDataLog.GetRow(pnlControl)) Then
                    pnlControl.Visible = False
                End If
            Next

            ' Sized Count + 1, so the last slot keeps 0, the header row; header controls are
            ' therefore shown again too.
            Dim arrNumbers_New(dtSectionDetail.Rows.Count) As Integer
            For intCounter As Integer = 0 To dtSectionDetail.Rows.Count - 1
                arrNumbers_New(intCounter) = dtSectionDetail.Rows(intCounter).Item("RowNo") + 1
            Next
            For Each pnlControl As Control In Me.tblDataLog.Controls

                If arrNumbers_New.Contains(Me.tblDataLog.GetRow(pnlControl)) Then
                    pnlControl.Visible = True
                End If
            Next

            For intDataCounter As Integer = 0 To dtSectionDetail.Rows.Count - 1
                Me.tblDataLog.Controls.Find("lbl" & dtSectionDetail.Rows(intDataCounter).Item("RowNo"), True)(0).Text = dtSectionDetail.Rows(intDataCounter).Item("SectionLabel").ToString

                If dtSectionDetail.Rows(intDataCounter).Item("Section").ToString = "FDTD" Or dtSectionDetail.Rows(intDataCounter).Item("Section").ToString = "BSDED" Then
                    ' ElementAtOrDefault gives Nothing when the stored text has no "|", which
                    ' leaves the second box empty instead of raising an error.
                    Me.tblDataLog.Controls.Find("txt" & dtSectionDetail.Rows(intDataCounter).Item("RowNo"), True)(0).Text = dtSectionDetail.Rows(intDataCounter).Item("SectionText").ToString.Split("|")(0)
                    Me.tblDataLog.Controls.Find("txt" & dtSectionDetail.Rows(intDataCounter).Item("RowNo") & "_1", True)(0).Text = dtSectionDetail.Rows(intDataCounter).Item("SectionText").ToString.Split("|").ElementAtOrDefault(1)
                Else
                    Me.tblDataLog.Controls.Find("txt" & dtSectionDetail.Rows(intDataCounter).Item("RowNo"), True)(0).Text = dtSectionDetail.Rows(intDataCounter).Item("SectionText")
                End If
                objCheckBox = Me.tblDataLog.Controls.Find("chk" & dtSectionDetail.Rows(intDataCounter).Item("RowNo"), True)(0)
                objCheckBox.Checked = dtSectionDetail.Rows(intDataCounter).Item("SectionDisplay").ToString

                ' Setting Checked raises CheckedChanged only when the value changes, so the Yes/No
                ' caption is refreshed here directly.
                chk0_CheckedChanged(objCheckBox, e)

                ' Reserved rows keep their stored visibility, because their check box cannot be
                ' changed.
                If dtSectionDetail.Rows(intDataCounter).Item("SectionReserved") = "Y" Then
                    objCheckBox.Enabled = False
                Else
                    objCheckBox.Enabled = True
                End If

                Dim strTableControl As Control = Me.tblDataLog.GetControlFromPosition(2, dtSectionDetail.Rows(intDataCounter).Item("RowNo") + 1)

                If Not IsNothing(strTableControl) Then
                    If strTableControl.GetType().Name.ToString = "ComboBox" Then
                        objComboBox = Me.tblDataLog.Controls.Find("cmb" & dtSectionDetail.Rows(intDataCounter).Item("RowNo"), True)(0)


                        ' Maps stored codes to combo positions: TT, TN and DTS give index 0, while
                        ' TD and LBL give 1. Any other code leaves the combo's current index.
                        If dtSectionDetail.Rows(intDataCounter).Item("SectionType").ToString = "TT" Or
                        dtSectionDetail.Rows(intDataCounter).Item("SectionType").ToString = "TN" Or
                        dtSectionDetail.Rows(intDataCounter).Item("SectionType").ToString = "DTS" Then
                            objComboBox.SelectedIndex = 0

                        ElseIf dtSectionDetail.Rows(intDataCounter).Item("SectionType").ToString = "TD" Or
                        dtSectionDetail.Rows(intDataCounter).Item("SectionType").ToString = "LBL" Then
                            objComboBox.SelectedIndex = 1
                        End If

                    End If

                End If

                ' AutoSize lets a shown row take its controls' height.
                Me.tblDataLog.RowStyles.Item(dtSectionDetail.Rows(intDataCounter).Item("RowNo") + 1).SizeType = SizeType.AutoSize
            Next
            Me.tblDataLog.Visible = True

            If Not myDatatable Is Nothing Then myDatatable.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hides the whole editing table when a report type has no rows to show.
    ''' </summary>
    Private Sub SetDefaultControls()

        Me.tblDataLog.Visible = False

    End Sub

    Private Sub chk0_CheckedChanged(sender As Object, e As EventArgs) Handles chk0.CheckedChanged, chk1.CheckedChanged, chk2.CheckedChanged, chk3.CheckedChanged, chk4.CheckedChanged, chk5.CheckedChanged, chk6.CheckedChanged, chk7.CheckedChanged, chk8.CheckedChanged, chk9.CheckedChanged, chk10.CheckedChanged, chk11.CheckedChanged, chk12.CheckedChanged
        ' Shared by chk0 to chk12, and also called directly after each load.
        Dim cbSender As CheckBox = TryCast(sender, CheckBox)
        If cbSender.Checked Then
            cbSender.Text = "Yes"
        Else
            cbSender.Text = "No"
        End If
    End Sub
    ''' <summary>
    ''' Clears the second "_1" boxes of rows 0, 7 and 11 as well, and clears the combos of rows 6,
    ''' 7, 11 and 12. Check box states are set again by the reload.
    ''' </summary>
    Private Sub ClearControls()

        txt0.Text = ""
        txt0_1.Text = ""
        txt1.Text = ""
        txt2.Text = ""
        txt3.Text = ""
        txt4.Text = ""
        txt5.Text = ""
        txt6.Text = ""
        txt7.Text = ""
        txt7_1.Text = ""
        txt8.Text = ""
        txt9.Text = ""
        txt10.Text = ""
        txt11.Text = ""
        txt11_1.Text = ""
        txt12.Text = ""

        cmb6.SelectedIndex = -1
        cmb7.SelectedIndex = -1
        cmb11.SelectedIndex = -1
        cmb12.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Reverses the loading mapping: "TextBox" gives TN for section LI and TT otherwise, "DropDown"
    ''' gives TD, "Editable" gives DTS and "Non-Editable" gives LBL. Any other text gives "", so
    ''' cmdUpdate keeps that row's stored ControlTypeText.
    ''' </summary>
    Private Function GetSectionType(strType As String, strSection As String) As String
        GetSectionType = ""
        Select Case strType

            Case "TextBox"
                If strSection = "LI" Then
                    GetSectionType = "TN"
                Else
                    GetSectionType = "TT"
                End If

            Case "DropDown"
                GetSectionType = "TD"

            Case "Editable"
                GetSectionType = "DTS"

            Case "Non-Editable"
                GetSectionType = "LBL"

            Case Else

        End Select

        GetSectionType = GetSectionType
    End Function

End Class
