Imports System.ComponentModel
Imports System.DirectoryServices
Imports DrataNo.EvteVia_CheckedComboBox
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows
Imports System.Xml.XPath
Imports DalviTor_2_2_Custom
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Class
Imports System.DirectoryServices.AccountManagement
Partial Public Class Report_Builder
    Inherits System.Windows.Forms.Form

    Private strReportType As String = String.Empty
    Private cvt As Object = New System.Drawing.FontConverter()
    Private blnButtonStatus As Boolean = True
    ''' <summary>
    ''' Set to True only when cmbLI is filled from a list with more than one interval.
    ''' </summary>
    Private blnCustomLogInterval As Object = False
    Private BatchIndex As Integer = 0

#Region " DataTable "

#End Region

#Region "Call Functions"

    ''' <summary>
    ''' One handler serves all seven report buttons: each button's Tag holds the report-type code
    ''' that selects the screen rows, and its Text becomes the title.
    ''' </summary>
    Private Sub cmdAlarmReport_Click(sender As Object, e As EventArgs) Handles cmdAlarmReport.Click, cmdAuditReport.Click, cmdDataLogReport.Click, cmdBatchReport.Click, cmdShiftReport.Click, cmdMKT.Click, cmdSystemLog.Click
        Try
            'Add all conditions in intrp on the basis of clicks//
            ClearControls(0)
            strReportType = sender.Tag.ToString
            lblReportTypeTitle.Text = sender.Text
            ' Lookup rows apply when their comma-separated ReportType contains the type, or when
            ' ReportType is empty. Commas are added around the list, e.g. ',AL,AU,' LIKE '%,AU,%',
            ' so only whole codes match and 'A' does not match 'AL'. Single quotes are doubled for
            ' the literal.
            strQuery = "Select * From Reports_Screen_Lookup RSL Where (',' || RSL.ReportType || ',') like '%," & strReportType.Replace("'", "''") & ",%' OR RSL.ReportType='' Order By ReportScreenLockUpId"
            MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Reports_Screen rows for this type override the settings of the lookup row that has
            ' the same ReportScreenLockUpId.
            strQuery = "SELECT * FROM Reports_Screen Where(',' || ReportType || ',') like '%," & strReportType.Replace("'", "''") & ",%'"
            MyReportScreenDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            ' Runs before the null checks, so if the lookup query fails the form is left cleared,
            ' showing the no-selection panel.
            SetDefaultControls()
            If MyDataTable Is Nothing Then Exit Sub
            If MyDataTable.Rows.Count = 0 Then Exit Sub
            tblControls.Visible = True
            For i As Integer = 0 To MyDataTable.Rows.Count - 1
                strControlCode = MyDataTable.Rows(i).Item("ControlCode")
                Try
                    ' When no override matches, CopyToDataTable throws, so MyTempDataTable becomes
                    ' Nothing and the lookup row's own settings are used.
                    MyTempDataTable = MyReportScreenDataTable.Select("ReportScreenLockUpId=" & MyDataTable.Rows(i).Item("ReportScreenLockUpId")).CopyToDataTable
                Catch ex As Exception
                    MyTempDataTable = Nothing
                End Try
                Try
                    ' An ST row of type BT only sets the batch date change button from its
                    ' override's ControlVisibleText and skips panel setup; without an override it
                    ' falls through and is handled like any other row.
                    If strControlCode = "ST" And MyDataTable.Rows(i).Item("ControlType") = "BT" Then

                        If Not MyTempDataTable Is Nothing Then
                            If MyTempDataTable.Rows.Count > 0 Then
                                If MyTempDataTable.Rows(0).Item("ControlVisibleText").ToString = "Y" Then
                                    cmdBatchDateChange.Visible = True
                                Else
                                    cmdBatchDateChange.Visible = False
                                End If
                                Continue For
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' TD and ET rows are laid out in the FD and ST panels, so only the panel code is
                ' remapped; the label and the entry control are still found by the row's own
                ' ControlCode.
                If strControlCode = "TD" Then
                    strControlCode = "FD"
                ElseIf strControlCode = "ET" Then
                    strControlCode = "ST"
                ElseIf strControlCode = "BHN" Then
                    ' ControlTextBox hides this button again when BHN is configured as a text or
                    ' number entry.
                    cmdSearchBatch.Visible = True
                End If

                objControls = tblControls.Controls.Find("pnl" & IIf(strControlCode = "TD", "FD", strControlCode), True)
                objControls = tblControls.Controls.Find("pnl" & strControlCode, True)

                If objControls Is Nothing Then Continue For
                If objControls.Length = 0 Then Continue For
                ' pnlTableControlPanel and objControls are shared fields that the helper methods
                ' below read.
                pnlTableControlPanel = objControls(0)

                strControlVisible = "N"
                If MyDataTable.Rows(i).Item("ControlVisible") = "Y" Then strControlVisible = "Y"
                ' Under an override, Y shows the panel and N hides it and collapses its row. TD
                ' and ET are exempt from hiding because their panel also holds the FD or ST field.
                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                    'Make visible controllpanel for data table using control visible
                    If MyTempDataTable.Rows(0).Item("ControlVisibleText") = "Y" Then pnlTableControlPanel.Visible = True
                    'Make invisible controllpanel for data table using control visible
                    If MyTempDataTable.Rows(0).Item("ControlVisibleText") = "N" And (MyDataTable.Rows(i).Item("ControlCode") <> "TD" And MyDataTable.Rows(i).Item("ControlCode") <> "ET") Then
                        pnlTableControlPanel.Visible = False

                        ' A 0 % row in a Percent layout takes no height, so the hidden panel
                        ' leaves no gap.
                        intRowIndex = Me.tblControls.GetRow(pnlTableControlPanel)
                        tblControls.RowStyles.Item(intRowIndex).SizeType = SizeType.Percent
                        tblControls.RowStyles.Item(intRowIndex).Height = 0.0

                    End If
                Else
                    'Make visible controllpanel for Reports_Screen_Lookup table using control visible
                    If MyDataTable.Rows(i).Item("ControlVisible") = "Y" Then
                        pnlTableControlPanel.Visible = True
                    Else
                        'Make invisible controllpanel for Reports_Screen_Lookup table using control visible
                        pnlTableControlPanel.Visible = False
                    End If
                End If
                ' SetDefaultControls left every row at 0 %: a panel shown gets its row's height back.
                If pnlTableControlPanel.Visible Then tblControls.RowStyles.Item(tblControls.GetRow(pnlTableControlPanel)).SizeType = SizeType.AutoSize

                'Label Text and Visible Section
                objControls = pnlTableControlPanel.Controls.Find("lbl" & MyDataTable.Rows(i).Item("ControlCode"), True)
                ' For TD this finds lblTD inside the FD panel; the label is shown here, and the
                ' checks below may hide it again.
                lblLabel = objControls(0)
                lblLabel.Visible = True
                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                    ' Tag carries the override's ControlValidation; rows without an override get
                    ' "Y".
                    lblLabel.Text = MyTempDataTable.Rows(0).Item("ControlText") & ""
                    lblLabel.Tag = MyTempDataTable.Rows(0).Item("ControlValidation") & ""
                    Dim strVer As String = GetClassFileVersion.ToString
                    ' The dots are removed from the version string and the digits are compared as
                    ' one integer; above 2207 the label is left-aligned.
                    If CInt(strVer.Replace(".", "")) > 2207 Then
                        lblLabel.TextAlign = ContentAlignment.MiddleLeft
                    End If
                    ' An N override hides only the label here; for TD and ET the panel itself
                    ' stays visible.
                    If MyTempDataTable.Rows(0).Item("ControlVisibleText") = "N" Then lblLabel.Visible = False
                Else
                    If MyDataTable.Rows(i).Item("ControlVisible") = "Y" Then
                        lblLabel.Text = MyDataTable.Rows(i).Item("ControlLabel")
                        lblLabel.Tag = "Y"
                        Dim strVer As String = GetClassFileVersion.ToString
                        If CInt(strVer.Replace(".", "")) > 2207 Then
                            lblLabel.TextAlign = ContentAlignment.MiddleLeft
                        End If
                    Else
                        lblLabel.Visible = False
                    End If
                End If

                ' Both branches make the same calls in the same order. ToggleControlVisibility
                ' leaves the entry control in objControls, and the calls after it act on that
                ' control. The override's ControlTypeText and ControlDropDwonValue take the place
                ' of the lookup's ControlType and DropDownValue.
                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then 'ReportScreen Table

                    ToggleControlVisibility(MyTempDataTable.Rows(0).Item("ControlTypeText"), MyTempDataTable.Rows(0).Item("ControlTypeText"), MyDataTable.Rows(i).Item("ControlCode"))
                    SetControlVisibility(MyTempDataTable.Rows(0).Item("ControlVisibleText"))
                    ControlDropDownValue(MyTempDataTable.Rows(0).Item("ControlDropDwonValue") & "", MyTempDataTable.Rows(0).Item("ControlTypeText"))
                    ControlTextBox(MyTempDataTable.Rows(0).Item("ControlTypeText"))
                    ControlDatePicker(MyTempDataTable.Rows(0).Item("ControlTypeText"), MyTempDataTable.Rows(0).Item("ControlDropDwonValue") & "")

                Else 'ReportScreenLockUp Table

                    ToggleControlVisibility(MyDataTable.Rows(i).Item("ControlType"), MyDataTable.Rows(i).Item("ControlType"), MyDataTable.Rows(i).Item("ControlCode"))
                    SetControlVisibility(MyDataTable.Rows(i).Item("ControlVisible"))
                    ControlDropDownValue((MyDataTable.Rows(i).Item("DropDownValue") & "").ToString, MyDataTable.Rows(i).Item("ControlType"))
                    ControlTextBox(MyDataTable.Rows(i).Item("ControlType"))
                    ControlDatePicker(MyDataTable.Rows(i).Item("ControlType"), MyDataTable.Rows(i).Item("DropDownValue") & "")

                End If


            Next
            ' The panel area is revealed only once every row has been laid out.
            pnlNoSelection.Visible = False
            tblControls.Visible = True
            If Not MyDataTable Is Nothing Then
                MyDataTable.Dispose()
            End If
            ' Type 11 swaps the tag drop-down for the tag-select button and its count label.
            If intApplicationType = 11 Then
                cmbTAGS.Visible = False
                btnSelectTag.Visible = True
                lbltxtTagCount.Visible = True
            End If
            ' The report names are loaded directly only when the unit panel is hidden; otherwise
            ' PopulateUnit is called instead.
            If pnlU.Visible = True Then
                PopulateUnit()
            Else
                PopulateReportName("", "")
            End If
            If pnlSH.Visible = True Then
                PopulateShift()
            End If
            EnableESignatureControls(True)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Puts the panel's entry control into objControls by type: TD hides the text box and returns
    ''' the combo, TT hides the combo and returns the text box, DT and DTT return the date picker.
    ''' Any other type leaves objControls unchanged.
    ''' </summary>
    Private Sub ToggleControlVisibility(strControlType As String, strControlTypeCode As String, strControlCode As String)
        If strControlType = "TD" Then
            objControls = pnlTableControlPanel.Controls.Find("txt" & strControlCode, True)
            If Not objControls Is Nothing Then
                If objControls.Length > 0 Then objControls(0).Visible = False
            End If
            'Set cmb Bcoz when user click on cmd start and end control are not visible on condition txt show otherwise cmb visible//
            'cmb ID control hidden coz when user click newly populated but in right after if any user click on control condition visible True//
            objControls = pnlTableControlPanel.Controls.Find("cmb" & strControlCode, True)
        ElseIf strControlType = "TT" Then
            objControls = pnlTableControlPanel.Controls.Find("cmb" & strControlCode, True)
            If Not objControls Is Nothing Then
                If objControls.Length > 0 Then objControls(0).Visible = False
            End If
            objControls = pnlTableControlPanel.Controls.Find("txt" & strControlCode, True)
        ElseIf strControlType = "DT" Or strControlType = "DTT" Then
            objControls = pnlTableControlPanel.Controls.Find("dtp" & strControlCode, True)
        End If
    End Sub
    ''' <summary>
    ''' Acts only on the first control found; N hides it and any other value shows it.
    ''' </summary>
    Private Sub SetControlVisibility(strControlVisible As String)
        If objControls Is Nothing Then Exit Sub
        If objControls.Length = 0 Then Exit Sub
        If strControlVisible = "N" Then
            objControls(0).Visible = False
        Else
            objControls(0).Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Only TD rows with a value are handled. For cmbLI, M or S fixes the unit: the option panel is
    ''' hidden, cmbLI moves into its place with its label after it, and the matching option is
    ''' checked and its handler is called. Any other value is an '@' list, e.g. '1@5@15' gives three
    ''' items.
    ''' </summary>
    Private Sub ControlDropDownValue(strControlDropDwonValue As String, strControlType As String)
        If If(strControlDropDwonValue, "") <> String.Empty And strControlType = "TD" Then

            ' Relies on ToggleControlVisibility having left the combo of a TD row in objControls.
            cmbComboBox = objControls(0)
            cmbComboBox.Visible = True
            If cmbComboBox.Name = "cmbLI" And strControlDropDwonValue = "M" Then
                pnlMinSec.Visible = False
                cmbLI.Left = pnlMinSec.Left
                lblMinSec.Left = cmbLI.Right + 5
                optMins.Checked = True
                optMins_CheckedChanged(optMins, Nothing)
            ElseIf cmbComboBox.Name = "cmbLI" And strControlDropDwonValue = "S" Then
                pnlMinSec.Visible = False
                cmbLI.Left = pnlMinSec.Left
                lblMinSec.Left = cmbLI.Right + 5
                optSec.Checked = True
                optMins_CheckedChanged(optSec, Nothing)
            Else
                cmbComboBox.Items.Clear()
                strStringArray = strControlDropDwonValue.ToString.Split("@")
                For intRowIndex = 0 To strStringArray.Length - 1
                    cmbComboBox.Items.Add(strStringArray(intRowIndex))
                Next
                ' A cmbLI with more than one item is a custom interval list; a single item clears
                ' the flag.
                If cmbComboBox.Name = "cmbLI" And strStringArray.Length > 1 Then
                    blnCustomLogInterval = True
                ElseIf cmbComboBox.Name = "cmbLI" Then
                    blnCustomLogInterval = False
                End If
            End If
            ' The first item is selected so the field never starts empty.
            If cmbComboBox.Items.Count > 0 Then cmbComboBox.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' DT and DTT pickers use the configured value as their custom format. A format with neither dd
    ''' nor DD moves the value to the first of its month at midnight, e.g. 'MMM yyyy' on 17 March
    ''' gives 1 March.
    ''' </summary>
    Private Sub ControlDatePicker(strControlType As String, strControlDropDwonValue As String)
        If strControlType = "DT" Or strControlType = "DTT" Then
            If strControlDropDwonValue <> String.Empty Then
                dtpDatePicker = objControls(0)
                Try
                    dtpDatePicker.CustomFormat = strControlDropDwonValue
                    If Not strControlDropDwonValue.Contains("dd") AndAlso Not strControlDropDwonValue.Contains("DD") Then
                        dtpDatePicker.Value = New DateTime(dtpDatePicker.Value.Year, dtpDatePicker.Value.Month, 1)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the shared strControlCode, which has already been remapped (TD→FD, ET→ST); a BHN row
    ''' typed TT or TN hides the batch search button.
    ''' </summary>
    Private Sub ControlTextBox(strControlType As String)
        If strControlType = "TT" Or strControlType = "TN" Then
            If strControlCode = "BHN" Then cmdSearchBatch.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the screen to its empty state before a report type is laid out. Every panel except
    ''' pnlButton is hidden and its row collapsed to 0 %, so the layout loop has to restore each row
    ''' it shows. The lists are emptied, both pickers are set to now, and pnlNoSelection covers the
    ''' area.
    ''' </summary>
    Private Sub SetDefaultControls()
        tblControls.Visible = False
        For Each ctrl As Control In tblControls.Controls
            pnlTableControlPanel = ctrl
            If Not pnlTableControlPanel Is Nothing Then
                ' The button panel's row is never collapsed, so the action buttons stay in place.
                If pnlTableControlPanel.Name = "pnlButton" Then
                    Continue For
                End If
                pnlTableControlPanel.Visible = False
                intRowIndex = Me.tblControls.GetRow(pnlTableControlPanel)
                tblControls.RowStyles.Item(intRowIndex).SizeType = SizeType.Percent
                tblControls.RowStyles.Item(intRowIndex).Height = 0.0
            End If
        Next

        ' Minutes is the default interval unit until a cmbLI setting of M or S changes it.
        optMins.Checked = True
        txtBS.Text = String.Empty
        If cmbTBLT.Items.Count > 0 Then cmbTBLT.Items.Clear()
        dtpST.Text = "00:00:00 00:00"
        dtpET.Text = "00:00:00 00:00"
        dtpSD.Value = System.DateTime.Now.ToString
        dtpED.Value = System.DateTime.Now.ToString
        If cmbSH.Items.Count > 0 Then cmbSH.Items.Clear()
        If cmbBHN.Items.Count > 0 Then cmbBHN.Items.Clear()
        If cmbTAGS.Items.Count > 0 Then cmbTAGS.Items.Clear()
        If cmbRN.Items.Count > 0 Then cmbRN.Items.Clear()
        If cmbPR.Items.Count > 0 Then cmbPR.Items.Clear()
        If cmbSU.Items.Count > 0 Then cmbSU.Items.Clear()
        If cmbU.Items.Count > 0 Then cmbU.Items.Clear()
        If cmbLN.Items.Count > 0 Then cmbLN.Items.Clear()
        ' pnlNoSelection fills the area until the layout loop finishes and hides it.
        pnlNoSelection.Visible = True
        pnlNoSelection.BringToFront()
        pnlNoSelection.Dock = DockStyle.Fill
    End Sub
    Private Sub BatchSelection_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs)
        Application.Exit()
    End Sub
    ''' <summary>
    ''' ApplicationSetup_DT is loaded before InitializeComponent because the window style is read
    ''' from its first row.
    ''' </summary>
    Public Sub New()

        ApplicationSetup_DT = GetSQLiteDataTable("Select * from ApplicationSetup", strConfigDBName, True, Nothing)

        If ApplicationSetup_DT IsNot Nothing Then
            ' & "" turns DBNull into an empty string, so only an exact N removes the control box.
            If ApplicationSetup_DT.Rows(0).Item("AllowResize") & "" = "N" Then
                Me.ControlBox = False
            Else
                Me.ControlBox = True
            End If

            ' Only an exact Y opens the form maximized.
            If ApplicationSetup_DT.Rows(0).Item("FullScreenApperance") & "" = "Y" Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
            End If
        End If

        Me.StartPosition = FormStartPosition.CenterScreen
        ' This call is required by the designer.
        InitializeComponent()

    End Sub
#End Region

#Region " Forms Events "

    Private Sub Report_Builder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = strApplicationName

            'Add the Waiting control to this form
            frmWait = AddPleaseWaitControl(Me)

            '***************************************************** Start Getting Current user *****************************************************    
            strLoginName = String.Empty
            Try
                ' Each argument is logged and overwrites strLoginName, so the last argument is the
                ' user; with no arguments, GetCurrentUserName is used.
                For Each strRecentLoginName As String In My.Application.CommandLineArgs
                    strLoginName = strRecentLoginName.ToString
                    WriteErrorLogFile("UserName:-" + strRecentLoginName.ToString)
                    WriteErrorLogFileXml("Report Data", "SCADA", "Current User", String.Empty, String.Empty, strRecentLoginName.ToString, String.Empty)
                Next
            Catch ex As Exception
                WriteErrorLogFileXml("Report Data", "SCADA", "Current User", String.Empty, String.Empty, strLoginName, ex.Message)
            End Try

            If strLoginName = String.Empty Then
                Try
                    strLoginName = GetCurrentUserName()
                    lblCurrentUser.Text = "Current User:-" + GetCurrentUserName()
                Catch ex As Exception
                    lblCurrentUser.Text = "Current User:-"
                End Try
            End If
            ' Sets the label in every case from strLoginName, so if GetCurrentUserName threw, the
            ' label shows an empty user.
            lblCurrentUser.Text = "Current User:-" + strLoginName
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^ End Getting Current user ^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

            CheckTempLicense()

            tmrDateTime.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region " Controls Code Here "

#End Region

End Class
