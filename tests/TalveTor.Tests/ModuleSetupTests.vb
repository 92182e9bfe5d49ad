Imports System.Data.SqlClient
' Report_Module_Setup (modules, counts, settings, SQL Server log database, activation), opened from the main window's
' menu. The SQL Server is the stand-in (stubs/SqlServerStandIn, 127.0.0.1:1433, started by .ci/run).
Public Class ModuleSetupTests
    Implements IDisposable

    ''' <summary>
    ''' Connection-string prefix that ends in a semicolon, so callers can append "Initial
    ''' Catalog=..." directly. It names no database, so on its own it connects to the login's
    ''' default one.
    ''' </summary>
    Private Const strServer As String = "Data Source=127.0.0.1;User ID=sa;Password=StandIn#2026;"

    ''' <summary>Puts back the first-start setup (Database/ConfigDB.sql) for the other tests.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs after each test in this class. It resets every column the tests write and
        ' renames the DL module back, because the save test renames it to DATA LOGS.
        ' ClientInstallation is stored encrypted, so its reset value goes through
        ' clsCryptography.Encrypt like the other encrypted columns. The two statements travel in
        ' one string, separated by a semicolon.
        UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET ProductCode='', ActivationKey='', TagCount='', UnitSubUnitCount='', ClientInstallation='" & clsCryptography.Encrypt("NA") &
            "', FullScreenApperance='N', AllowResize='Y', AuditLog='N', PrintLog='N', AllowSave='Y', AllowPrint='Y', SourceAuthentication='S', SourceServer='127.0.0.1'" &
            ", SourceDataBase='', SourceUserName='', SourcePassword='', SourcePort='1433'; UPDATE Reports_Modules SET ModuleName='DATA LOG' WHERE ReportType='DL'", strConfigDBName, False)
        ' Called after the update, so whatever GetApplicationSetup reads comes from the reset rows
        ' and not from the rows the test left behind.
        GetApplicationSetup()
    End Sub

    ''' <summary>Stores the setup the test starts from and opens the screen once it has shown it.</summary>
    Private Shared Function OpenScreen(ByVal strSet As String) As Report_Module_Setup
        ' TestDb.Init runs before the update so that the update writes to the database the screen
        ' will read.
        TestDb.Init()
        ' The UPDATE has no WHERE clause, so asserting exactly one affected row also checks that
        ' ApplicationSetup holds a single row.
        Assert.Equal(1, UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET " & strSet, strConfigDBName, False))
        ' The screen is reached the way a user reaches it: logged in as admin and opened through
        ' the main window's menu.
        Dim frm As Report_Module_Setup = OpenFromMenu(Of Report_Module_Setup)(LogIn("admin", "admin"), "Report_Module_Setup")
        ' The screen fills its controls from Timer1, so the asserts that follow must wait until
        ' that timer has stopped.
        WaitForLoad(frm)
        Return frm
    End Function

    ''' <summary>
    ''' Pumps the message loop every 10 ms until Timer1 is off or 20 seconds have passed. Unlike
    ''' WaitFor in the design tests, it does not fail on timeout; a screen that never finishes
    ''' loading shows up in the asserts that follow.
    ''' </summary>
    Private Shared Sub WaitForLoad(ByVal frm As Report_Module_Setup)
        Dim dtEnd As Date = Now.AddSeconds(20)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While frm.Timer1.Enabled AndAlso Now < dtEnd
    End Sub

    ''' <summary>
    ''' Builds the SET clause: product code, tag count, unit count and client count are encrypted,
    ''' as the columns store them. The unit count is fixed at 10, matching the fourth segment of
    ''' every product code used here. AuditLog, PrintLog and the server fields are left out, so each
    ''' caller appends them after a comma.
    ''' </summary>
    Private Shared Function Setup(ByVal strProductCode As String, ByVal strTags As String, ByVal strClients As String) As String
        Return "ProductCode='" & clsCryptography.Encrypt(strProductCode) & "', TagCount='" & clsCryptography.Encrypt(strTags) &
               "', UnitSubUnitCount='" & clsCryptography.Encrypt("10") & "', ClientInstallation='" & clsCryptography.Encrypt(strClients) &
               "', ActivationKey='', FullScreenApperance='Y', AllowResize='N', AllowSave='Y', AllowPrint='N', SourceAuthentication='S', SourcePort='1433'"
    End Function

    <Fact>
    Public Sub OpenShowsTheSetup_ModulesChangeTheProductCode_RefreshReloads()
        ' While d is in scope, d.Messages collects the texts of the message boxes the screen
        ' shows, and the asserts read them from there.
        Using d As New Dialogs
            ' Module key 288 = 100100000: Batch and Alarm on.
            Dim frm As Report_Module_Setup = OpenScreen(Setup("2210-288-99999-10-3", "99999", "3") &
                ", AuditLog='N', PrintLog='Y', SourceServer='127.0.0.1', SourceDataBase='LOGS', SourceUserName='sa', SourcePassword='pw'")
            Assert.True(frm.chkBatch.Checked)
            Assert.True(frm.chkAlarm.Checked)
            Assert.False(frm.chkDataLog.Checked Or frm.chkMKT.Checked Or frm.chkAudit.Checked Or frm.chkShift.Checked Or frm.chkESignature.Checked)
            ' A tag segment of 99999 is shown as UNLIMITED rather than as the number itself.
            Assert.Equal("UNLIMITED", frm.cmbTagCount.Text)
            Assert.Equal("10", frm.cmbUnitSubUnitCount.Text)
            Assert.Equal("3", frm.cmbClientInstallation.Text)
            Assert.Equal("2210-288-99999-10-3", frm.txtProductCode.Text)
            ' The product key box is expected to show the machine fingerprint value.
            Assert.Equal(RalraVan.Security.FingerPrint.Value, frm.txtProductKey.Text)
            ' Each Y/N column maps to an index: FullScreen Y→0, AllowResize N→1, AuditLog N→1,
            ' PrintLog Y→0, AllowSave Y→0, AllowPrint N→1. So Y is index 0 and N is index 1 in
            ' each combo.
            Assert.Equal({0, 1, 1, 0, 0, 1}, {frm.cmbFullScreenApperance, frm.cmbAllowResize, frm.cmbAuditLog, frm.cmbPrintLog, frm.cmbAllowSave, frm.cmbAllowPrint}.Select(Function(c) c.SelectedIndex))
            ' The print log needs the SQL Server settings.
            Assert.True(frm.grpSQL.Enabled)
            Assert.Equal({"127.0.0.1", "LOGS", "sa", "pw", "1433"}, {frm.cmbSQLServer.Text, frm.txtDatabase.Text, frm.txtSQLUserName.Text, frm.txtSQLPassword.Text, frm.txtPort.Text})
            ' The stored authentication 'S' appears as index 1.
            Assert.Equal(1, frm.cmbAuthentication.SelectedIndex)
            ' Module names are read from Reports_Modules; DATA LOG is the name Dispose restores.
            Assert.Equal("DATA LOG", frm.txtDL.Text)
            Assert.Equal("MKT", frm.txtMKT.Text)
            Assert.Equal("UNITS", frm.txtUnit.Text)

            ' Data Log on: 110100000; Batch off: 010100000; then 500 tags and no client count.
            frm.txtActivationKey.Text = "OLD-KEY"
            ' The key is filled in first so the test can show that a product-code change clears
            ' it. Data Log adds its 128 bit: 288 + 128 = 416.
            frm.chkDataLog.Checked = True
            Assert.Equal("2210-416-99999-10-3", frm.txtProductCode.Text)
            Assert.Equal("", frm.txtActivationKey.Text)
            ' Clearing Batch removes 256: 416 − 256 = 160.
            frm.chkBatch.Checked = False
            Assert.Equal("2210-160-99999-10-3", frm.txtProductCode.Text)
            ' The third and fifth segments follow the tag and client combos, and NA is written
            ' literally into the code: 2210-160-500-10-NA.
            frm.cmbTagCount.SelectedItem = "500"
            frm.cmbClientInstallation.SelectedItem = "NA"
            Assert.Equal("2210-160-500-10-NA", frm.txtProductCode.Text)
            ' E-signature on needs the SQL settings too; all three off disables them.
            frm.cmbPrintLog.SelectedIndex = 1
            ' PrintLog index 1 is N, and AuditLog was already N, so with E-signature off all three
            ' are off and the SQL group is disabled.
            Assert.False(frm.grpSQL.Enabled)
            frm.chkESignature.Checked = True
            Assert.True(frm.grpSQL.Enabled)

            ' Refresh asks before discarding the edits. The reload that follows shows the answer
            ' let it go ahead, so every edit returns to the stored 288 setup.
            frm.cmdRefresh.PerformClick()
            WaitForLoad(frm)
            Assert.Contains("ARE YOU SURE YOU WANT TO DISCARD CHANGES", d.Messages)
            Assert.True(frm.chkBatch.Checked)
            Assert.False(frm.chkDataLog.Checked Or frm.chkESignature.Checked)
            Assert.Equal("2210-288-99999-10-3", frm.txtProductCode.Text)
            Assert.Equal("UNLIMITED", frm.cmbTagCount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveStoresTheSetup_MakesTheLogTables_AndWritesTheAuditRows()
        Using d As New Dialogs
            ' A fresh database name per run, so the save has to create the log database itself.
            Dim strDatabase As String = "ModuleSetup" & Guid.NewGuid.ToString("N").Substring(0, 8)
            ' Batch on (100000000); the log database does not exist yet.
            Dim frm As Report_Module_Setup = OpenScreen(Setup("2210-256-500-10-NA", "500", "NA") &
                ", AuditLog='N', PrintLog='N', SourceServer='127.0.0.1', SourceDataBase='" & strDatabase & "', SourceUserName='sa', SourcePassword='StandIn#2026'")
            ' Audit log on: the save makes the log database and its tables; later saves are audited.
            frm.cmbAuditLog.SelectedIndex = 0
            frm.cmdUpdate.PerformClick()
            ' The first save must succeed before the second one, because the audit rows come from
            ' the second save only.
            Assert.Equal("RECORDS UPDATED SUCCESSFULLY", d.Messages.Last())
            Assert.Equal("Y", Rows("SELECT AuditLog FROM ApplicationSetup").Rows(0)(0))

            ' MKT adds its 64 bit to Batch's 256, so the product code becomes 320 with 1000 tags.
            frm.chkMKT.Checked = True
            frm.cmbTagCount.SelectedItem = "1000"
            frm.txtDL.Text = "DATA LOGS"
            frm.cmdUpdate.PerformClick()
            ' Both saves must have shown the success message: two in all.
            Assert.Equal(2, d.Messages.Where(Function(m) m = "RECORDS UPDATED SUCCESSFULLY").Count())

            Dim drSetup As DataRow = Rows("SELECT * FROM ApplicationSetup").Rows(0)
            Assert.Equal("2210-320-1000-10-NA", clsCryptography.Decrypt(drSetup("ProductCode")))
            Assert.Equal("1000", clsCryptography.Decrypt(drSetup("TagCount")))
            Assert.Equal("Y", drSetup("AllowSave"))
            ' The module name is stored in the config database, not in ApplicationSetup.
            Assert.Equal("DATA LOGS", Rows("SELECT ModuleName FROM Reports_Modules WHERE ReportType='DL'").Rows(0)(0))

            ' Opens the database the first save was expected to create on the SQL Server.
            Using objConn As New SqlConnection(strServer & "Initial Catalog=" & strDatabase)
                objConn.Open()
                Dim dtTables As New DataTable
                Call New SqlDataAdapter("SELECT name FROM sys.tables ORDER BY name", objConn).Fill(dtTables)
                ' Exactly these three tables, in name order, and no others.
                Assert.Equal({"E_Signature_Log", "Log_Audit", "Log_Print"}, dtTables.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
                Dim dtAudit As New DataTable
                Call New SqlDataAdapter("SELECT Parameter, OldValue, NewValue FROM Log_Audit ORDER BY LogAuditId", objConn).Fill(dtAudit)
                ' Each audit row is flattened to "Parameter|OldValue|NewValue" so the asserts can
                ' match whole rows.
                Dim lstRows As List(Of String) = dtAudit.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0) & "|" & r(1) & "|" & r(2))).ToList()
                Assert.Contains("Module Name|DATA LOG|DATA LOGS", lstRows)
                Assert.Contains("MKT Module Visibility|False|True", lstRows)
                Assert.Contains("No. of Tags|500|1000", lstRows)
                Assert.Contains("Product Code|2210-256-500-10-NA|2210-320-1000-10-NA", lstRows)
                ' The rename is audited as one row; Data Log's visibility box was not touched, so
                ' no visibility row is written under the new name.
                Assert.DoesNotContain(lstRows, Function(r) r.StartsWith("DATA LOGS Module Visibility"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AnActivationKeyIsRefused_AndTheProgramStaysUnlicensed()
        Using d As New Dialogs
            ' No SQL fields are appended, so the server columns keep what the database held
            ' before.
            Dim frm As Report_Module_Setup = OpenScreen(Setup("2210-256-500-10-NA", "500", "NA") & ", AuditLog='N', PrintLog='N'")
            ' Not activated: the temporary licence is offered.
            Assert.True(frm.btnCreateTempLiscence.Visible)
            ' Three keys are tried: an arbitrary one, the machine's product key and the product
            ' code. Each must be refused, and none may license the program or be stored.
            For Each strKey As String In {"ABCDE-12345", frm.txtProductKey.Text, frm.txtProductCode.Text}
                frm.txtActivationKey.Text = strKey
                frm.cmdUpdate.PerformClick()
                Assert.Equal("INVALID ACTIVATION KEY.", d.Messages.Last())
                Assert.Equal("NL", strApplicationLicense)
                Assert.Equal("", Rows("SELECT ActivationKey FROM ApplicationSetup").Rows(0)(0))
            Next
            ' A key put straight into the database does not license the program at start either.
            UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET ActivationKey='ABCDE-12345'", strConfigDBName, False)
            CheckApplicationSetup(False)
            Assert.Equal("NL", strApplicationLicense)
        End Using
    End Sub

    <Fact>
    Public Sub TestConnection_UsesTheFormsSqlServerFields()
        Using d As New Dialogs
            ' The stored server fields are blank, so a successful connection can only come from
            ' the values typed into the form.
            Dim frm As Report_Module_Setup = OpenScreen("PrintLog='Y', SourceServer='', SourceUserName='', SourcePassword=''")
            frm.cmbSQLServer.Text = "127.0.0.1"
            frm.txtPort.Text = "1433"
            frm.cmbAuthentication.SelectedIndex = 1
            frm.txtSQLUserName.Text = "sa"
            frm.txtSQLPassword.Text = "StandIn#2026"
            ' With no database named, the test reaches the server alone.
            frm.txtDatabase.Text = ""
            frm.cmdConnectivitySQL.PerformClick()
            Assert.Equal("DATABASE CONNECTION SUCCESSFUL", d.Messages.Last())

            frm.txtSQLPassword.Text = "wrong"
            frm.cmdConnectivitySQL.PerformClick()
            ' The failure message is expected to carry SQL Server's own login error text.
            Assert.Contains("Login failed", d.Messages.Last())
        End Using
    End Sub

End Class
