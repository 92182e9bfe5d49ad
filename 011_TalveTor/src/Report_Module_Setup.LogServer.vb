' Event handlers for the setup form, covering product details, a temporary license file, SQL
' Server selection and log-table options. Product details are built from the form fields as
' key=value lines, copied to the clipboard, and can be saved to a text file. The license handler
' creates or extends an encrypted date file next to the executable, updates strApplicationLicense
' and then calls TempLicenseValidate. The SQL handlers list the servers found on the network, lock
' or unlock the credential boxes, and test a connection built from strSQlConnectionString. Two
' functions return CREATE TABLE text for the log tables, and SQLPanelStatus decides whether the
' SQL group is enabled.
Option Explicit On

Imports System.Data.SqlClient
Imports Talvetor_Functions

Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

    'QR CODE
    Private Sub btnCloseQRCode_Click(sender As Object, e As EventArgs) Handles btnCloseQRCode.Click

        Try

            ' Sending the panel behind its siblings and hiding it both take it out of view; any
            ' exception is only shown in a message box.
            Me.pnlQRCode.SendToBack()
            Me.pnlQRCode.Visible = False

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub btnCopyProductInfo_Click(sender As Object, e As EventArgs) Handles btnCopyProductInfo.Click

        Try

            Dim vstrProductInfo As String = ""

            ' Each field becomes one key=value line ending in CR LF; for example, a tag count of 4
            ' gives the line "TagCount=4".
            vstrProductInfo = "TagCount=" + Me.cmbTagCount.Text.ToString + vbCrLf
            vstrProductInfo = vstrProductInfo + "Product Code=" + Me.txtProductCode.Text.ToString + vbCrLf
            vstrProductInfo = vstrProductInfo + "Product Key=" + Me.txtProductKey.Text.ToString + vbCrLf
            vstrProductInfo = vstrProductInfo + "Activation Key=" + Me.txtActivationKey.Text.ToString + vbCrLf
            vstrProductInfo = vstrProductInfo + "Client Installation=" + Me.cmbClientInstallation.Text.ToString + vbCrLf

            ' The text is copied before the save dialog opens, so it stays on the clipboard even
            ' if the user cancels the dialog.
            My.Computer.Clipboard.SetText(vstrProductInfo)

            With SaveFileDialog1
                .FileName = "ProductInfo"
                .Filter = "txt file (*.txt)|*.txt"
                .DefaultExt = "txt"
                .FilterIndex = 1
                .RestoreDirectory = True
            End With

            ' Nothing is written unless the user confirms the dialog with OK.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                If IO.File.Exists(SaveFileDialog1.FileName) Then
                    Using f As New System.IO.FileStream(SaveFileDialog1.FileName, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
                        System.IO.File.Delete(SaveFileDialog1.FileName)
                    End Using
                End If
                Dim sw As New System.IO.StreamWriter(SaveFileDialog1.FileName)
                sw.Write(vstrProductInfo)
                sw.Flush()
                sw.Close()
                MessageBox.Show("Save Successfully")


                Dim startinfo As ProcessStartInfo = New ProcessStartInfo("notepad.exe")

                ' Assigning FileName replaces notepad.exe, so the process that is started is the
                ' saved text file's path itself.
                startinfo.FileName = SaveFileDialog1.FileName

                Dim proc As Process = Process.Start(startinfo)

                startinfo.UseShellExecute = True

            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Declares the Win32 SendMessage call with a string lParam, so a .NET string is passed as the
    ''' message's last argument.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr

    ''' <summary>
    ''' Handles three cases: no license and no file creates a dated file, no license with a file may
    ''' extend it once, and any other state goes straight to TempLicenseValidate.
    ''' </summary>
    Private Sub btnCreateTempLiscence_Click(sender As Object, e As EventArgs) Handles btnCreateTempLiscence.Click

        Dim vstrLT_FileName As String = Application.StartupPath + "\" + "PeltetraLT.dll"

        Dim vdtmLastCheck As DateTime

        ' Both day counts are stored encrypted in the first row of the setup table and must
        ' decrypt to integer text for CInt to succeed.
        Dim vintDays As Integer = CInt(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseTempDays").ToString))

        Dim vintExtendedDays As Integer = CInt(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseExtendedDays").ToString))

        If ((strApplicationLicense = "NL") And (IO.File.Exists(vstrLT_FileName) = False)) Then

            If (MsgBox("ARE YOU SURE YOU WANT TO CREATE TEMPORARY LICENSE ? ", MsgBoxStyle.YesNo) = vbNo) Then

                Exit Sub

            End If

            ' The file holds today's date in yyyy-MM-dd form, encrypted, so later clicks can
            ' measure its age.
            CreateTempLicenseFile(clsCryptography.Encrypt(Format(Now.Date, "yyyy-MM-dd")))

            ' Marks the application as licensed in memory at once, without waiting for the
            ' validation call at the end.
            strApplicationLicense = "L"

            MsgBox("TEMPORARY LICENSE ACTIVATED SUCCESSFULLY AND IT WILL BE ACTIVATED FOR " + vintDays.ToString + " DAYS.", MsgBoxStyle.OkOnly)

        ElseIf ((strApplicationLicense = "NL") And (IO.File.Exists(vstrLT_FileName) = True)) Then

            ' Only the first line of the file is read as the license key.
            Dim vsr As New IO.StreamReader(vstrLT_FileName)

            Dim vstrLicenseKey = vsr.ReadLine()

            vsr.Close()

            'An already extended temporary license cannot be extended again

            If (clsCryptography.Decrypt(vstrLicenseKey).ToString.Contains("|")) Then

                Exit Sub

            End If

            ' The check above has already ruled out "|", so the split yields a single element
            ' holding the date text.
            Dim varrTemp() As String = clsCryptography.Decrypt(vstrLicenseKey).ToString.Split("|")

            vdtmLastCheck = CDate(varrTemp(0).ToString.Replace("|", ""))

            'Extension is offered only after the temporary license days have passed

            If Not (DateDiff(DateInterval.Day, vdtmLastCheck, Now.Date) < vintDays) Then

                ' Worked example: with vintDays of 30, a file dated 31 days ago gives a DateDiff
                ' of 31, so the extension prompt appears; at 29 days nothing happens.
                If (MsgBox("ARE YOU SURE YOU WANT TO EXTEND TEMPORARY LICENSE ? ", MsgBoxStyle.YesNo) = vbNo) Then

                    Exit Sub

                End If

                ' The "|E" suffix marks the file as extended, and the Contains check above stops
                ' any later extension.
                CreateTempLicenseFile(clsCryptography.Encrypt(Format(Now.Date, "yyyy-MM-dd") + "|" + "E"))

                strApplicationLicense = "L"

                MsgBox("TEMPORARY LICENSE EXTENDED SUCCESSFULLY FOR " + vintExtendedDays.ToString + " MORE DAYS.", MsgBoxStyle.OkOnly)

            End If

        End If

        ' Runs on every path except the three early exits, which are the two declined prompts and
        ' an already extended file.
        TempLicenseValidate()

    End Sub

    Private Sub cmdSQLServer_Click(sender As Object, e As EventArgs) Handles cmdSQLServer.Click

        Try

            cmbSQLServer.Items.Clear()

            ' The wait control is shown before the enumeration call, which does not return until
            ' the network search ends.
            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)

            Dim dt As DataTable = System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources()

            ' GetDataSources returns one row per instance found, with ServerName and InstanceName
            ' columns.
            For Each row As DataRow In dt.Rows
                ' When the instance name matches the server name or is empty, the server name
                ' alone is listed. Otherwise the Server\Instance form is used.
                If row("InstanceName").ToString = row("ServerName").ToString OrElse row("InstanceName").ToString = String.Empty Then
                    cmbSQLServer.Items.Add(row("ServerName"))
                Else
                    cmbSQLServer.Items.Add(row("ServerName") & "\" & row("InstanceName"))
                End If

            Next row

            DisplayPleaseWaitControl(frmWait, False)

        Catch ex As Exception

            ' The wait control is hidden on the failure path too, so it never stays on screen
            ' after an error.
            DisplayPleaseWaitControl(frmWait, False)

            MsgBox(ex.Message, MsgBoxStyle.Information)

        End Try

    End Sub

    Private Sub cmbAuthentication_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuthentication.SelectedIndexChanged

        ' Index 0 clears and locks both credential boxes; any other index unlocks them, and the
        ' connection test requires them only for index 1.
        If (Me.cmbAuthentication.SelectedIndex = 0) Then

            txtSQLUserName.Text = String.Empty
            txtSQLPassword.Text = String.Empty
            txtSQLPassword.ReadOnly = True
            txtSQLUserName.ReadOnly = True
        Else
            Me.txtSQLPassword.ReadOnly = False
            Me.txtSQLUserName.ReadOnly = False
        End If

    End Sub

    ''' <summary>
    ''' Returns DDL text only and executes nothing; with no As clause, the return type is Object.
    ''' </summary>
    Private Function Create_Log_Audit_Table()


        Return "CREATE TABLE [dbo].[Log_Audit](
	        [LogAuditId] [bigint] IDENTITY(1,1) NOT NULL,
	        [LogDate] [datetime] NULL,
	        [UserId] [bigint] NULL,
	        [LoginName] [nvarchar](50) NULL,
	        [UserName] [nvarchar](100) NULL,
	        [Parameter] [nvarchar](100) NULL,
	        [OldValue] [nvarchar](500) NULL,
	        [NewValue] [nvarchar](500) NULL,
	        [Comments] [nvarchar](500) NULL
        ) ON [PRIMARY]"

    End Function

    Private Sub cmdConnectivitySQL_Click(sender As Object, e As EventArgs) Handles cmdConnectivitySQL.Click

        ' Checks run in order: server name first, then user name and password only when
        ' authentication index 1 is selected, and focus moves to the first empty field.
        If (cmbSQLServer.Text.Trim() = String.Empty) Then
            MsgBox("PLEASE ENTER SQL SERVER NAME", vbInformation)
            cmbSQLServer.Focus()
            Exit Sub
        End If

        If (cmbAuthentication.SelectedIndex = 1) Then

            If (txtSQLUserName.Text.Trim() = String.Empty) Then
                MsgBox("PLEASE ENTER SQL DATABASE USER NAME", vbInformation)
                txtSQLUserName.Focus()
                Exit Sub
            End If
            If (txtSQLPassword.Text.Trim() = String.Empty) Then
                MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", vbInformation)
                txtSQLPassword.Focus()
                Exit Sub
            End If
        End If

        'TEST the connections

        GetSQLConnectionString(txtDatabase.Text)

        Dim _strConn As String
        Dim _SQLConn As SqlConnection

        ' The connection string is read from strSQlConnectionString right after
        ' GetSQLConnectionString, so that call must leave it set for the database named in
        ' txtDatabase.
        _strConn = strSQlConnectionString

        Try
            _SQLConn = New SqlConnection(_strConn)
            ' The connection is opened and closed at once; success of Open alone is the test.
            _SQLConn.Open()

            _SQLConn.Close()

            MsgBox("DATABASE CONNECTION SUCCESSFUL", vbInformation, strApplicationName)
        Catch ex As Exception
            ' The cursor is reset only on failure, before the error is shown.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, vbInformation, "CANNOT CONNECT DATABASE")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the Log_Print DDL text: a bigint identity key, with every other column nullable.
    ''' </summary>
    Private Function Create_Log_Print_Table()

        Return "CREATE TABLE [dbo].[Log_Print](
	    [LogPrintId] [bigint] IDENTITY(1,1) NOT NULL,
	    [LogDate] [datetime] NULL,
	    [UserId] [bigint] NULL,
	    [LoginName] [nvarchar](50) NULL,
	    [UserName] [nvarchar](100) NULL,
	    [ReportType] [nvarchar](10) NULL,
	    [ReportId] [bigint] NULL,
	    [UnitId] [bigint] NULL,
	    [Unit_Name] [nvarchar](100) NULL,
	    [Unit_Code] [nvarchar](100) NULL,
	    [Unit_Desc] [nvarchar](100) NULL,
	    [Sub_UnitId] [bigint] NULL,
	    [Sub_Unit_Name] [nvarchar](100) NULL,
	    [Sub_Unit_Code] [nvarchar](100) NULL,
	    [Sub_Unit_Desc] [nvarchar](100) NULL,
	    [ProductId] [bigint] NULL,
	    [ProductName] [nvarchar](100) NULL,
	    [ProductCode] [nvarchar](100) NULL,
	    [BatchId] [nvarchar](200) NULL,
	    [BatchNo] [nvarchar](200) NULL,
	    [BatchSize] [nvarchar](100) NULL,
	    [BatchEvents] [nvarchar](200) NULL,
	    [ShiftId] [bigint] NULL,
	    [ShiftName] [nvarchar](100) NULL,
	    [Addon1] [nvarchar](100) NULL,
	    [Addon2] [nvarchar](100) NULL,
	    [Addon3] [nvarchar](100) NULL,
	    [Addon4] [nvarchar](100) NULL,
	    [Addon5] [nvarchar](100) NULL,
	    [Addon6] [nvarchar](100) NULL,
	    [Addon7] [nvarchar](100) NULL,
	    [FromDateTime] [datetime] NULL,
	    [ToDateTime] [datetime] NULL
    ) ON [PRIMARY]"
    End Function

    Private Sub SQLPanelStatus()

        ' The group starts disabled and is enabled when any one condition holds; for example,
        ' e-signature off, print log at index 1 and audit log at index 0 still enables it.
        grpSQL.Enabled = False
        If (chkESignature.Checked = True) Or (cmbPrintLog.SelectedIndex = 0) Or (cmbAuditLog.SelectedIndex = 0) Then
            grpSQL.Enabled = True
        End If

    End Sub

End Class
