Imports System.Data.SqlClient
Imports System.IO

Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the current setup (ApplicationSetup_DT, Reports_Modules, Project_Menu) once the
    ''' screen is open; Load and Refresh start the timer.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        DisplayPleaseWaitControl(frmWait, True)
        Try
            blnDisplayOperation = False
            Dim objRow As DataRow = ApplicationSetup_DT.Rows(0)

            Dim strTagCount As String = clsCryptography.Decrypt(objRow("TagCount") & "")
            SelectItem(cmbTagCount, IIf(strTagCount = "99999", "UNLIMITED", strTagCount))
            SelectItem(cmbUnitSubUnitCount, clsCryptography.Decrypt(objRow("UnitSubUnitCount") & ""))
            SelectItem(cmbClientInstallation, clsCryptography.Decrypt(objRow("ClientInstallation") & ""))
            txtProductCode.Text = clsCryptography.Decrypt(objRow("ProductCode") & "")
            txtActivationKey.Text = objRow("ActivationKey") & ""

            ' The module key is the second part of the product code; its binary digits, from the
            ' left, are the modules in the order Update_AuditLog reads them.
            Dim arrParts() As String = txtProductCode.Text.Split("-"c)
            Dim strModuleBits As String = MakeString(Convert.ToString(CLng(Val(If(arrParts.Length > 1, arrParts(1), "0"))), 2), ModuleBitCount())
            Dim arrModules() As CheckBox = ModuleCheckBoxes()
            For intBit As Integer = 0 To ModuleBitCount() - 1
                arrModules(intBit).Checked = (strModuleBits.Substring(intBit, 1) = "1")
            Next

            cmbFullScreenApperance.SelectedIndex = IIf(objRow("FullScreenApperance") & "" = "Y", 0, 1)
            cmbAllowResize.SelectedIndex = IIf(objRow("AllowResize") & "" = "Y", 0, 1)
            cmbAuditLog.SelectedIndex = IIf(objRow("AuditLog") & "" = "Y", 0, 1)
            cmbPrintLog.SelectedIndex = IIf(objRow("PrintLog") & "" = "Y", 0, 1)
            cmbAllowSave.SelectedIndex = IIf(objRow("AllowSave") & "" = "Y", 0, 1)
            cmbAllowPrint.SelectedIndex = IIf(objRow("AllowPrint") & "" = "Y", 0, 1)

            cmbAuthentication.SelectedIndex = IIf(objRow("SourceAuthentication") & "" = "W", 0, 1)
            cmbSQLServer.Text = objRow("SourceServer") & ""
            txtDatabase.Text = objRow("SourceDataBase") & ""
            txtSQLUserName.Text = objRow("SourceUserName") & ""
            txtSQLPassword.Text = objRow("SourcePassword") & ""
            txtPort.Text = objRow("SourcePort") & ""

            Modules_dt = GetSQLiteDataTable("Select * from Reports_Modules", strConfigDBName, True, Nothing)
            For Each objModule As DataRow In Modules_dt.Rows
                Dim arrText() As Control = TableLayoutPanel1.Controls.Find("txt" & objModule("ReportType"), True)
                If arrText.Length > 0 Then arrText(0).Text = objModule("ModuleName") & ""
            Next
            Menu_dt = GetSQLiteDataTable("Select * from Project_Menu Where MenuCommand In ('Units','Units_Sub','Products')", strConfigDBName, True, Nothing)
            For Each objMenu As DataRow In Menu_dt.Rows
                Select Case objMenu("MenuCommand").ToString
                    Case "Units" : txtUnit.Text = objMenu("MenuName") & ""
                    Case "Units_Sub" : txtSubUnit.Text = objMenu("MenuName") & ""
                    Case "Products" : txtProduct.Text = objMenu("MenuName") & ""
                End Select
            Next

            txtProductKey.Text = TalveTor_Functions.Security.FingerPrint.Value
            strOld_ProductKey = txtProductKey.Text
            SQLPanelStatus()
            blnDisplayOperation = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
        DisplayPleaseWaitControl(frmWait, False)
    End Sub

    ''' <summary>
    ''' A module ticked or unticked, or another tag, unit or client count: a new product code,
    ''' which needs a new activation key.
    ''' </summary>
    Private Sub chkModule_CheckedChanged(sender As Object, e As EventArgs) Handles chkBatch.CheckedChanged, chkDataLog.CheckedChanged, chkMKT.CheckedChanged,
            chkAlarm.CheckedChanged, chkAudit.CheckedChanged, chkShift.CheckedChanged, chkESignature.CheckedChanged, chkBackupUtility.CheckedChanged,
            chkReportSchedular.CheckedChanged, cmbTagCount.SelectedIndexChanged, cmbClientInstallation.SelectedIndexChanged, cmbUnitSubUnitCount.SelectedIndexChanged
        If sender Is chkESignature Then SQLPanelStatus()
        If Not blnDisplayOperation Then Exit Sub

        ' Product code: application version digits - module key - tags - units - clients, for
        ' example "2210-496-500-10-NA" (Batch, Data Log, MKT, Alarm and Audit on).
        Dim strModuleBits As String = String.Concat(ModuleCheckBoxes().Take(ModuleBitCount()).Select(Function(c) If(c.Checked, "1", "0")))
        txtProductCode.Text = String.Join("-", {ApplicationSetup_DT.Rows(0)("App_DBVersion").ToString.Replace(".", ""),
                                               Convert.ToInt64(strModuleBits, 2).ToString,
                                               IIf(cmbTagCount.Text.ToUpper = "UNLIMITED", "99999", cmbTagCount.Text),
                                               cmbUnitSubUnitCount.Text, cmbClientInstallation.Text})
        txtActivationKey.Text = String.Empty
    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        If MsgBox("ARE YOU SURE YOU WANT TO DISCARD CHANGES", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        GetApplicationSetup()
        Timer1.Enabled = True
    End Sub

    ''' <summary>The module check boxes in the order of the module key's binary digits.</summary>
    Private Function ModuleCheckBoxes() As CheckBox()
        Return {chkBatch, chkDataLog, chkMKT, chkAlarm, chkAudit, chkShift, chkESignature, chkBackupUtility, chkReportSchedular}
    End Function

    ''' <summary>Digits of the module key by App_DBVersion, as Update_AuditLog reads it: 7, 8 or 9.</summary>
    Private Function ModuleBitCount() As Integer
        Dim intVersion As Integer = CInt(ApplicationSetup_DT.Rows(0)("App_DBVersion").ToString.Replace(".", ""))
        Return IIf(intVersion < 2004, 7, IIf(intVersion < 2008, 8, 9))
    End Function

    ''' <summary>Selects strValue in the list, adding it when a stored value is not offered.</summary>
    Private Sub SelectItem(ByVal objCombo As ComboBox, ByVal strValue As String)
        If strValue <> String.Empty AndAlso Not objCombo.Items.Contains(strValue) Then objCombo.Items.Add(strValue)
        objCombo.SelectedIndex = objCombo.Items.IndexOf(strValue)
    End Sub

    ''' <summary>
    ''' Connection string of the SQL Server in the form's fields (server, port, authentication,
    ''' login) for database strDatabase (master when empty), also left in strSQlConnectionString.
    ''' </summary>
    Private Function GetSQLConnectionString(ByVal strDatabase As String) As String
        Dim objBuilder As New SqlConnectionStringBuilder
        objBuilder.DataSource = cmbSQLServer.Text.Trim & IIf(txtPort.Text.Trim = String.Empty OrElse txtPort.Text.Trim = "1433", "", "," & txtPort.Text.Trim)
        objBuilder.InitialCatalog = IIf(strDatabase.Trim = String.Empty, "master", strDatabase.Trim)
        objBuilder.ConnectTimeout = 15
        If cmbAuthentication.SelectedIndex = 1 Then
            objBuilder.UserID = txtSQLUserName.Text
            objBuilder.Password = txtSQLPassword.Text
        Else
            objBuilder.IntegratedSecurity = True
        End If
        strSQlConnectionString = objBuilder.ConnectionString
        Return strSQlConnectionString
    End Function

    ''' <summary>
    ''' Makes the log database (txtDatabase) on the SQL Server of the form's fields when it is
    ''' missing, and in it whichever of E_Signature_Log, Log_Audit and Log_Print is missing.
    ''' </summary>
    Private Sub CreateSQLDataBaseTable()
        Try
            Using objConn As New SqlConnection(GetSQLConnectionString(String.Empty))
                objConn.Open()
                Dim objCmd As New SqlCommand("SELECT COUNT(*) FROM sys.databases WHERE name=@name", objConn)
                objCmd.Parameters.AddWithValue("@name", txtDatabase.Text.Trim)
                If CInt(objCmd.ExecuteScalar()) = 0 Then
                    Call New SqlCommand("CREATE DATABASE [" & txtDatabase.Text.Trim.Replace("]", "]]") & "]", objConn).ExecuteNonQuery()
                End If
            End Using
            Using objConn As New SqlConnection(GetSQLConnectionString(txtDatabase.Text))
                objConn.Open()
                For Each objTable In {("E_Signature_Log", Create_E_Signature_Log_Table()), ("Log_Audit", Create_Log_Audit_Table()), ("Log_Print", Create_Log_Print_Table())}
                    Dim objCmd As New SqlCommand("SELECT COUNT(*) FROM sys.tables WHERE name=@name", objConn)
                    objCmd.Parameters.AddWithValue("@name", objTable.Item1)
                    If CInt(objCmd.ExecuteScalar()) = 0 Then
                        Call New SqlCommand(objTable.Item2, objConn).ExecuteNonQuery()
                    End If
                Next
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "CANNOT CREATE LOG TABLES")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the temporary licence file just created or extended (its encrypted start date,
    ''' "|E" once extended) against LicenseTempDays or LicenseExtendedDays: a start date after
    ''' today or a period that is over leaves the program unlicensed ("NL"). It licenses nothing.
    ''' </summary>
    Private Sub TempLicenseValidate()
        Dim strFile As String = Application.StartupPath & "\PeltetraLT.dll"
        If Not File.Exists(strFile) Then Exit Sub
        Dim arrInfo() As String = clsCryptography.Decrypt(File.ReadAllLines(strFile)(0)).Split("|"c)
        Dim intDays As Integer = CInt(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)(IIf(arrInfo.Length > 1, "LicenseExtendedDays", "LicenseTempDays")).ToString))
        Dim dtStart As Date = CDate(arrInfo(0))
        If dtStart > Now.Date Then
            MsgBox("License Details Mismatch!", MsgBoxStyle.Exclamation, "License Information")
            strApplicationLicense = "NL"
        ElseIf DateDiff(DateInterval.Day, dtStart, Now.Date) > intDays Then
            strApplicationLicense = "NL"
        End If
    End Sub
End Class
