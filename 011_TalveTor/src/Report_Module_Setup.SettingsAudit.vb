' Holds the settings form's audit, license-file and QR-code helpers. Update_AuditLog compares the
' saved setup, module and menu tables against the current controls and writes one audit-trail
' entry for each field whose value differs. While doing so it rebuilds intApplicationModuleKey
' from the decrypted product code plus the chosen tag and client counts. The form reads that key
' after the call. CreateTempLicenseFile writes a message to a file beside the executable.
' btnQRCode_Click shows the product code and key as a QR image.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.Win32.TaskScheduler
Imports MessagingToolkit.QRCode.Codec
Imports Talvetor_Functions
Imports Talvetor_Functions.clsCryptography
Imports Talvetor_Class
Partial Public Class Report_Module_Setup
    Inherits Form
    ''' <summary>
    ''' Needs the three tables loaded before the user edits. AppSetup_dt must have at least one row.
    ''' Any exception ends the pass at that point and is ignored, so fields after the failing one
    ''' are not logged.
    ''' </summary>
    Private Sub Update_AuditLog(AppSetup_dt As DataTable, Modules_dt As DataTable, Menu_dt As DataTable)
        Try
            For i = 0 To Modules_dt.Rows.Count - 1
                ' Controls.Find searches nested controls for the textbox named "txt" plus the
                ' ReportType. If none matches, indexing (0) throws and the rest of the audit is
                ' skipped.
                txtTextBox = CType(TableLayoutPanel1.Controls.Find("txt" & Modules_dt.Rows(i)("ReportType"), True)(0), TextBox)
                ' The comparison uses the untrimmed text, but the logged new value is trimmed and
                ' passed through ReplaceStr1.
                If txtTextBox.Text <> Modules_dt.Rows(i)("ModuleName") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Module Name", Modules_dt.Rows(i)("ModuleName"), ReplaceStr1(txtTextBox.Text.Trim), "")
            Next
            ' The module key is the second dash-separated segment of the decrypted product code. A
            ' code with no dash throws here.
            intApplicationModuleKey = Decrypt(AppSetup_dt.Rows(0)("ProductCode")).ToString.Split("-")(1).ToString
            strModuleString = intApplicationModuleKey
            If CInt(ApplicationSetup_DT.Rows(0)("App_DBVersion").ToString.Replace(".", "")) < 2004 Then
                ' The module key is turned into binary digits. Each position then stands for one
                ' module checkbox, and a digit of 1 is logged as "True".
                strModuleString = MakeString(Convert.ToString(CLng(strModuleString), 2), 7)
            ElseIf CInt(ApplicationSetup_DT.Rows(0)("App_DBVersion").ToString.Replace(".", "")) < 2008 Then
                strModuleString = MakeString(Convert.ToString(CLng(strModuleString), 2), 8)
            Else
                strModuleString = MakeString(Convert.ToString(CLng(strModuleString), 2), 9)
            End If
            ' The first digit is checked against the batch checkbox. Each following line checks
            ' the next digit against its own checkbox, in a fixed order.
            If strModuleString.Substring(0, 1) <> chkBatch.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtBH.Text & " Module Visibility", IIf(strModuleString.Substring(0, 1) = 1, "True", "False"), chkBatch.Checked, "")
            If strModuleString.Substring(1, 1) <> chkDataLog.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtDL.Text & " Module Visibility", IIf(strModuleString.Substring(1, 1) = 1, "True", "False"), chkDataLog.Checked, "")
            If strModuleString.Substring(2, 1) <> chkMKT.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtMKT.Text & " Module Visibility", IIf(strModuleString.Substring(2, 1) = 1, "True", "False"), chkMKT.Checked, "")
            If strModuleString.Substring(3, 1) <> chkAlarm.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtAL.Text & " Module Visibility", IIf(strModuleString.Substring(3, 1) = 1, "True", "False"), chkAlarm.Checked, "")
            If strModuleString.Substring(4, 1) <> chkAudit.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtAU.Text & " Module Visibility", IIf(strModuleString.Substring(4, 1) = 1, "True", "False"), chkAudit.Checked, "")
            If strModuleString.Substring(5, 1) <> chkShift.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, txtSH.Text & " Module Visibility", IIf(strModuleString.Substring(5, 1) = 1, "True", "False"), chkShift.Checked, "")
            If strModuleString.Substring(6, 1) <> chkESignature.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "E-Signature Module Visibility", IIf(strModuleString.Substring(6, 1) = 1, "True", "False"), chkESignature.Checked, "")
            ' The length guard is there because keys built for older versions have fewer digits,
            ' so the backup position may not exist.
            If strModuleString.Length > 7 AndAlso strModuleString.Substring(7, 1) <> chkBackupUtility.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Backup And Truncate Module Visibility", IIf(strModuleString.Substring(7, 1) = 1, "True", "False"), chkBackupUtility.Checked, "")
            ' The ninth digit exists only for the width used from version 2008 upward.
            If strModuleString.Length > 8 AndAlso strModuleString.Substring(8, 1) <> chkReportSchedular.Checked Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Report Schedular Module Visibility", IIf(strModuleString.Substring(8, 1) = 1, "True", "False"), chkReportSchedular.Checked, "")

            ' A stored tag count of 99999 is shown and logged as "UNLIMITED" so that it matches
            ' the combo's entry.
            If cmbTagCount.SelectedItem <> IIf(Decrypt(AppSetup_dt.Rows(0)("TagCount")) = "99999", "UNLIMITED", Decrypt(AppSetup_dt.Rows(0)("TagCount"))) Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "No. of Tags", IIf(Decrypt(AppSetup_dt.Rows(0)("TagCount")) = "99999", "UNLIMITED", Decrypt(AppSetup_dt.Rows(0)("TagCount"))), cmbTagCount.SelectedItem, "")
            If cmbUnitSubUnitCount.SelectedItem <> Decrypt(AppSetup_dt.Rows(0)("UnitSubUnitCount")) Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit / Sub Unit Count", Decrypt(AppSetup_dt.Rows(0)("UnitSubUnitCount")), cmbUnitSubUnitCount.SelectedItem, "")
            If cmbClientInstallation.SelectedItem <> Decrypt(AppSetup_dt.Rows(0)("ClientInstallation")) Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Client Installation", Decrypt(AppSetup_dt.Rows(0)("ClientInstallation")), cmbClientInstallation.SelectedItem, "")

            ' The product code is logged in its decrypted form on the old side.
            If txtProductCode.Text <> Decrypt(AppSetup_dt.Rows(0)("ProductCode")) Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Code", Decrypt(AppSetup_dt.Rows(0)("ProductCode")), ReplaceStr(txtProductCode.Text), "")
            ' The old key comes from strOld_ProductKey rather than from the table, so that field
            ' must hold the key as it was when the form loaded.
            If strOld_ProductKey <> txtProductKey.Text.Trim Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Key", strOld_ProductKey, ReplaceStr(txtProductKey.Text.Trim), "")
            ' The activation key is compared as stored, with no decryption.
            If txtActivationKey.Text.Trim <> AppSetup_dt.Rows(0)("ActivationKey") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Activation Key", AppSetup_dt.Rows(0)("ActivationKey"), ReplaceStr(txtActivationKey.Text.Trim), "")

            ' For these Yes/No combos, index 0 means "Y". The old value is logged as Yes or No,
            ' and the new value as the combo's item text.
            If IIf(cmbFullScreenApperance.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("FullScreenApperance") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Full Screen Apperance", IIf(AppSetup_dt.Rows(0)("FullScreenApperance") = "Y", "Yes", "No"), cmbFullScreenApperance.SelectedItem, "")
            If IIf(cmbAllowResize.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("AllowResize") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "All Resizing", IIf(AppSetup_dt.Rows(0)("AllowResize") = "Y", "Yes", "No"), cmbAllowResize.SelectedItem, "")
            If IIf(cmbAuditLog.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("AuditLog") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Audit Log", IIf(AppSetup_dt.Rows(0)("AuditLog") = "Y", "Yes", "No"), cmbAuditLog.SelectedItem, "")
            If IIf(cmbPrintLog.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("PrintLog") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Print Log", IIf(AppSetup_dt.Rows(0)("PrintLog") = "Y", "Yes", "No"), cmbPrintLog.SelectedItem, "")
            If IIf(cmbAllowSave.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("AllowSave") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Allow Save", IIf(AppSetup_dt.Rows(0)("AllowSave") = "Y", "Yes", "No"), cmbAllowSave.SelectedItem, "")
            If IIf(cmbAllowPrint.SelectedIndex = 0, "Y", "N") <> AppSetup_dt.Rows(0)("AllowPrint") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Allow Print", IIf(AppSetup_dt.Rows(0)("AllowPrint") = "Y", "Yes", "No"), cmbAllowPrint.SelectedItem, "")

            ' Only menu rows whose MenuCommand is Units, Units_Sub or Products are compared. Each
            ' is matched to its own textbox.
            For j = 0 To Menu_dt.Rows.Count - 1
                If Menu_dt.Rows(j)("MenuCommand").ToString = "Units" Then If txtUnit.Text.Trim <> Menu_dt.Rows(j)("MenuName").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Unit Classification", Menu_dt.Rows(j)("MenuName"), ReplaceStr(txtUnit.Text.Trim), "")

                If Menu_dt.Rows(j)("MenuCommand").ToString = "Units_Sub" Then If txtSubUnit.Text.Trim <> Menu_dt.Rows(j)("MenuName").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Sub Unit Classification", Menu_dt.Rows(j)("MenuName"), ReplaceStr(txtSubUnit.Text.Trim), "")
                If Menu_dt.Rows(j)("MenuCommand").ToString = "Products" Then If txtProduct.Text.Trim <> Menu_dt.Rows(j)("MenuName").ToString Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Product Classification", Menu_dt.Rows(j)("MenuName"), ReplaceStr(txtProduct.Text.Trim), "")
            Next
            ' The SQL connection fields are audited only while their group is enabled.
            If grpSQL.Enabled = True Then
                ' Index 0 maps to "W", logged as Windows. Any other index maps to "S", logged as
                ' SQL.
                If IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") <> AppSetup_dt.Rows(0)("SourceAuthentication") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Authentication", IIf(AppSetup_dt.Rows(0)("SourceAuthentication") = "W", "Windows", "SQL"), cmbAuthentication.SelectedItem, "")

                If cmbSQLServer.Text.Trim <> AppSetup_dt.Rows(0)("SourceServer") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Server", AppSetup_dt.Rows(0)("SourceServer"), ReplaceStr(cmbSQLServer.Text.Trim), "")
                If txtDatabase.Text.Trim <> AppSetup_dt.Rows(0)("SourceDataBase") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Database Name", AppSetup_dt.Rows(0)("SourceDataBase"), ReplaceStr(txtDatabase.Text.Trim), "")
                If txtSQLUserName.Text.Trim <> AppSetup_dt.Rows(0)("SourceUserName") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL User Name", AppSetup_dt.Rows(0)("SourceUserName"), ReplaceStr(txtSQLUserName.Text.Trim), "")
                ' A password change is recorded with both values masked, so neither password
                ' reaches the trail.
                If txtSQLPassword.Text.Trim <> AppSetup_dt.Rows(0)("SourcePassword") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Password", "******", "******", "")
                If txtPort.Text.Trim <> AppSetup_dt.Rows(0)("SourcePort") Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Port", AppSetup_dt.Rows(0)("SourcePort"), ReplaceStr(txtPort.Text.Trim), "")
            End If
            ' Adds the tag count to the module key, using 99999 for UNLIMITED. Val gives 0 for
            ' non-numeric text. For example, key 5 with tag count 100 and client index 0 becomes
            ' 105.
            If cmbClientInstallation.SelectedIndex = 0 Then
                intApplicationModuleKey += Val(IIf(cmbTagCount.Text.ToUpper = "UNLIMITED", "99999", cmbTagCount.Text))
            Else
                ' When a client installation other than index 0 is chosen, its numeric text is
                ' added as well. For example, 5 + 100 + 3 = 108.
                intApplicationModuleKey += Val(IIf(cmbTagCount.Text.ToUpper = "UNLIMITED", "99999", cmbTagCount.Text)) + Val(cmbClientInstallation.Text)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' File.CreateText replaces any existing file at that path with strMsg. Write failures are
    ''' ignored, so callers get no sign that nothing was written.
    ''' </summary>
    Public Sub CreateTempLicenseFile(strMsg As String)
        Try
            Try
                Dim file As System.IO.StreamWriter
                Dim strLicFile As String = Application.StartupPath & "\PeltetraLT.dll"
                file = System.IO.File.CreateText(strLicFile)
                file.Write(strMsg)
                ' Closing flushes the text. If Write throws first, the writer is left unclosed.
                file.Close()
            Catch ex As Exception

            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Brings the QR panel to the front and fills its picture with two lines, "Product Code: …" and
    ''' "Product Key: …", encoded as UTF-8.
    ''' </summary>
    Private Sub btnQRCode_Click(sender As Object, e As EventArgs) Handles btnQRCode.Click
        Try
            Dim qrEncoder As New QRCodeEncoder
            ' Byte mode accepts arbitrary UTF-8 text. Level L gives the lowest error correction,
            ' which keeps the symbol smallest.
            qrEncoder.QRCodeEncodeMode = QRCodeEncoder.ENCODE_MODE.BYTE
            qrEncoder.QRCodeErrorCorrect = QRCodeEncoder.ERROR_CORRECTION.L
            pnlQRCode.BringToFront()
            pnlQRCode.Visible = True
            picQRCode.Image = qrEncoder.Encode("Product Code: " & txtProductCode.Text & vbNewLine & "Product Key: " & txtProductKey.Text, Encoding.UTF8)
            ' StretchImage scales the generated bitmap to the picture box size.
            picQRCode.SizeMode = PictureBoxSizeMode.StretchImage
        Catch ioEx As Exception
            ' An encoding failure, for example text too long for a QR symbol, is shown to the
            ' user, and the panel stays visible without an image.
            MessageBox.Show(ioEx.Message)
        End Try
    End Sub
End Class
