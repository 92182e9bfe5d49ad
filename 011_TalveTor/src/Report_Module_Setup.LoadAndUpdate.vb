Imports System.Data.SQLite
Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.Win32.TaskScheduler
Imports TalveTor_Class
Imports TalveTor_Functions
Imports TalveTor_Functions.modDeclaration
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modSQLite

Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the form opens. It applies the shared form settings, attaches the wait control and
    ''' starts Timer1. It then checks whether this machine's derived serial matches the stored
    ''' activation key, and that result decides whether the temporary-licence button is offered.
    ''' </summary>
    Private Sub Application_Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)
        frmWait = AddPleaseWaitControl(Me)
        Timer1.Enabled = True

        ' When intApplicationType is 1, the level 3, SQL and settings areas are hidden, the save
        ' panel moves up and the form shrinks to 470. The first three rows of TableLayoutPanel1
        ' get an absolute height of 0 so they take no space.
        If intApplicationType = 1 Then
            pnlSave.Location = New Point(262, 359)
            grpLevel3.Visible = False
            grpSQL.Visible = False
            pnlSettings.Visible = False
            Me.Height = 470

            For p = 0 To 2
                TableLayoutPanel1.RowStyles(p).SizeType = SizeType.Absolute
                TableLayoutPanel1.RowStyles(p).Height = 0
            Next
        End If

        ' The serial is derived in two steps. First, hyphens are removed from the machine
        ' fingerprint. Then the value FromBase36 returns for the first five characters is added to
        ' intApplicationModuleKey and passed to SerialFromKey. For example, if FromBase36 returns
        ' 100 and the module key is 5, SerialFromKey receives 105. Substring(0, 5) throws if fewer
        ' than five characters remain.
        Dim strSerialNumber As String = Replace(TalveTor_Functions.Security.FingerPrint.Value.ToString(), "-", "")
        strSerialNumber = SerialFromKey(intApplicationModuleKey + (modSerial.FromBase36(strSerialNumber.Substring(0, 5))))
        ' Reads row 0 of ApplicationSetup_DT, so that table must already hold at least one row.
        ' The stored ActivationKey is compared as plain text because cmdUpdate_Click saves it
        ' unencrypted.
        If strSerialNumber = ApplicationSetup_DT.Rows(0)("ActivationKey") Then
            btnCreateTempLiscence.Visible = False
        Else
            btnCreateTempLiscence.Visible = True
            Call CheckTempLicense()
        End If

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates the SQL inputs first, then verifies any entered activation key. After that it
    ''' writes ApplicationSetup, and only if that succeeds does it rename the report modules and
    ''' refresh the audit log. Any validation failure or key mismatch exits before the database is
    ''' touched.
    ''' </summary>
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Dim strQuery As String, strTempQuery As String, strProductKey As String, strESignature As String
        Dim strUserAudit As String = "", intCount As Integer
        ' Reset on every click so the blank-line separator below depends only on whether
        ' ZELInfo.txt existed this time.
        blnAppendStatus = False

        ' SQL fields are checked only while grpSQL is enabled. An empty database name falls back
        ' to ZEL_Audit_Log rather than blocking the save.
        If grpSQL.Enabled = True Then
            If cmbSQLServer.Text.Trim() = String.Empty Then
                MsgBox("PLEASE ENTER SQL SERVER NAME", MsgBoxStyle.Information) : cmbSQLServer.Focus() : Exit Sub
            End If

            If txtDatabase.Text.Trim() = String.Empty Then
                txtDatabase.Text = "ZEL_Audit_Log"
            End If

            ' Index 1 is the choice that needs a user name and password. It is saved as "S" below,
            ' while index 0 is saved as "W".
            If cmbAuthentication.SelectedIndex = 1 Then
                If txtSQLUserName.Text.Trim() = String.Empty Then
                    MsgBox("PLEASE ENTER SQL DATABASE USER NAME", MsgBoxStyle.Information) : txtSQLUserName.Focus() : Exit Sub
                End If

                If txtSQLPassword.Text.Trim() = String.Empty Then
                    MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", MsgBoxStyle.Information) : txtSQLPassword.Focus() : Exit Sub
                End If
            End If
        End If

        ' Verification runs only for a non-empty key. With a blank key, strUserAudit stays empty,
        ' so MACAddress is left out of the update, yet ActivationKey is still written with the
        ' blank text.
        If txtActivationKey.Text <> String.Empty Then
            ' The expected key is derived from the product key the same way the load handler
            ' derives it from the fingerprint. The product key therefore needs at least five
            ' characters after its hyphens are removed.
            strProductKey = Replace(txtProductKey.Text, "-", "")
            strProductKey = SerialFromKey(intApplicationModuleKey + (FromBase36(strProductKey.Substring(0, 5))))
            ' Each label and each value is encrypted separately, joined as "label : value" pairs
            ' with semicolons, then split back apart. That gives 11 entries, one per pair,
            ' provided no encrypted part itself contains a semicolon.
            strNewValue = (clsCryptography.Encrypt("Date Time") & " : " & clsCryptography.Encrypt(Now.ToString()) & ";" &
                      clsCryptography.Encrypt("TC") & " :  " & clsCryptography.Encrypt(cmbTagCount.Text.ToString()) & ";" &
                      clsCryptography.Encrypt("PC") & " : " & clsCryptography.Encrypt(txtProductCode.Text.ToString()) & ";" &
                      clsCryptography.Encrypt("AK") & " : " & clsCryptography.Encrypt(txtActivationKey.Text.ToString()) & ";" &
                      clsCryptography.Encrypt("PK") & " : " & clsCryptography.Encrypt(txtProductKey.Text.ToString()) & ";" &
                      clsCryptography.Encrypt("CI") & " : " & clsCryptography.Encrypt(strCPUid) & ";" &
                      clsCryptography.Encrypt("BI") & " : " & clsCryptography.Encrypt(strBIOSID) & ";" &
                      clsCryptography.Encrypt("MA") & " : " & clsCryptography.Encrypt(strMacAddr) & ";" &
                      clsCryptography.Encrypt("AMK") & " : " & clsCryptography.Encrypt(intApplicationModuleKey.ToString()) & ";" &
                      clsCryptography.Encrypt("SN") & " : " & clsCryptography.Encrypt(System.Environment.MachineName.ToString()) & ";" &
                      clsCryptography.Encrypt("CLI") & " : " & clsCryptography.Encrypt(cmbClientInstallation.Text.ToString())).ToString().Split(";")

            ' The record is written before the key is compared, so rejected attempts are logged
            ' too. Any exception while writing is caught and ignored, so the activation check
            ' continues either way.
            Try
                If Not System.IO.File.Exists(Application.StartupPath & "\ZELInfo.txt") Then
                    sw = System.IO.File.CreateText(Application.StartupPath & "\ZELInfo.txt")
                Else
                    sw = System.IO.File.AppendText(Application.StartupPath & "\ZELInfo.txt")
                    blnAppendStatus = True
                End If

                ' Only the first entry of an appended record gets three leading newlines, which
                ' separates it from the previous record in the file.
                For intCount = 0 To strNewValue.Length - 1
                    If intCount = 0 Then
                        If blnAppendStatus = True Then
                            sw.WriteLine(Environment.NewLine & Environment.NewLine & Environment.NewLine & strNewValue(intCount))
                        Else
                            sw.WriteLine(strNewValue(intCount))
                        End If
                    Else
                        sw.WriteLine(strNewValue(intCount))
                    End If
                Next
                sw.Close()
            Catch ex As Exception

            End Try

            ' On a match, MACAddress is added to the ApplicationSetup update. The user audit trail
            ' then receives the previous values, decrypted from ApplicationSetup_DT, beside the
            ' newly entered plain values.
            If Not strProductKey = txtActivationKey.Text.ToString() Then
                MsgBox("INVALID ACTIVATION KEY.", MsgBoxStyle.Information)
                Exit Sub
            Else
                strUserAudit = ",MACAddress='" & clsCryptography.Encrypt(strMacAddr) & "'"
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Activate License",
                                    "TC:" & clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("TagCount")).ToString() & ";" &
                                                            "PC:" & clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ProductCode")).ToString() & ";" &
                                                            "AK:" & clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ActivationKey")).ToString() & ";" &
                                                            "CLI:" & clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ClientInstallation")).ToString(),
                                    "TC:" & cmbTagCount.Text.ToString() & ";" &
                                        "PC:" & txtProductCode.Text.ToString() & ";" &
                                        "AK:" & txtActivationKey.Text.ToString() & ";" &
                                         "PK:" & txtProductKey.Text.ToString() & ";" &
                                        "CI:" & strCPUid & ";" &
                                        "BI:" & strBIOSID & ";" &
                                        "MA:" & strMacAddr & ";" &
                                        "AMK:" & intApplicationModuleKey.ToString() & ";" &
                                        "SN:" & System.Environment.MachineName.ToString() & ";" &
                                        "CLI:" & cmbClientInstallation.Text.ToString(), "")
            End If
        End If

        ' "UNLIMITED" is matched case-insensitively and stored as 99999. Every other tag count is
        ' stored as typed, and both are encrypted.
        strTempQuery = clsCryptography.Encrypt(IIf(cmbTagCount.Text.ToUpper = "UNLIMITED", "99999", cmbTagCount.Text))
        strESignature = clsCryptography.Encrypt(IIf(chkESignature.Checked = True, "Y", "N"))
        ' These snapshots are read before any update, so Update_AuditLog later gets the module and
        ' menu rows as they were before this save.
        Modules_dt = GetSQLiteDataTable("Select * from Reports_Modules", strConfigDBName, True, Nothing)
        Menu_dt = GetSQLiteDataTable("Select * from Project_Menu Where MenuCommand In ('Units','Units_Sub','Products')", strConfigDBName, True, Nothing)
        ' There is no WHERE clause, so every ApplicationSetup row is updated. For each combo box,
        ' index 0 maps to "Y" (or "W" for authentication) and any other index maps to "N" (or
        ' "S").
        strQuery = "Update ApplicationSetup Set ProductCode='" & clsCryptography.Encrypt(txtProductCode.Text) & "', TagCount='" & strTempQuery & "',UnitSubUnitCount='" & clsCryptography.Encrypt(cmbUnitSubUnitCount.Text) & "'
            ,ESignature='" & strESignature & "',ClientInstallation='" & clsCryptography.Encrypt(cmbClientInstallation.Text) & "', ActivationKey='" & txtActivationKey.Text & "',FullScreenApperance='" & IIf(cmbFullScreenApperance.SelectedIndex = 0, "Y", "N") & "',AllowResize='" & IIf(cmbAllowResize.SelectedIndex = 0, "Y", "N") & "'" &
                      ",AuditLog='" & IIf(cmbAuditLog.SelectedIndex = 0, "Y", "N") & "'" & ",PrintLog='" & IIf(cmbPrintLog.SelectedIndex = 0, "Y", "N") & "',
             SourceAuthentication ='" & IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") & "',
             SourceServer ='" & ReplaceStr1(cmbSQLServer.Text.Trim()) & "',
             SourceDataBase ='" & ReplaceStr1(txtDatabase.Text) & "',
             SourceUserName ='" & ReplaceStr1(txtSQLUserName.Text) & "',
             SourcePassword ='" & ReplaceStr1(txtSQLPassword.Text) & "',
             SourcePort = '" & ReplaceStr1(txtPort.Text.Trim()) & "'" & ",AllowSave='" & IIf(cmbAllowSave.SelectedIndex = 0, "Y", "N") & "'" & ",AllowPrint='" & IIf(cmbAllowPrint.SelectedIndex = 0, "Y", "N") & "'" & strUserAudit
        ' The method goes on only when UpdateSQLLiteTabelQuery returns 1. Any other result ends it
        ' silently, without a message.
        intCount = UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
        If intCount = 1 Then
            ' The SQL database table is created only when the SQL settings were enabled and
            ' checked above.
            If grpSQL.Enabled = True Then
                CreateSQLDataBaseTable()
            End If

            ' The batch still starts with the ApplicationSetup update, so that statement runs
            ' again together with the six module-name updates. The second call must also return 1.
            strQuery = strQuery & ";Update Reports_Modules Set ModuleName= '" & ReplaceStr1(txtDL.Text.Trim()) & "' where ReportType='DL';"
            strQuery = strQuery & ";Update Reports_Modules Set  ModuleName='" & ReplaceStr1(txtBH.Text.Trim()) & "' where ReportType='BH';"
            strQuery = strQuery & ";Update Reports_Modules Set ModuleName='" & ReplaceStr1(txtSH.Text.Trim()) & "' where ReportType='SH';"
            strQuery = strQuery & ";Update Reports_Modules Set ModuleName='" & ReplaceStr1(txtAL.Text.Trim()) & "' where ReportType='AL';"
            strQuery = strQuery & "; Update Reports_Modules Set ModuleName='" & ReplaceStr1(txtAU.Text.Trim()) & "' where ReportType='AU';"
            strQuery = strQuery & ";Update Reports_Modules Set ModuleName= '" & ReplaceStr1(txtMKT.Text.Trim()) & "' where ReportType='MKT';"

            intCount = UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
            If intCount = 1 Then
                ' Reached only after both calls return 1. The audit log is written with the
                ' earlier tables, the setup is reloaded, and then the success message is shown.
                Call Update_AuditLog(ApplicationSetup_DT, Modules_dt, Menu_dt)
                GetApplicationSetup()
                MsgBox("RECORDS UPDATED SUCCESSFULLY", MsgBoxStyle.Information)
            End If
        End If
    End Sub

End Class
