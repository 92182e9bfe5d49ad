Imports System.Data.SqlClient
' The user audit trail: with ApplicationSetup.AuditLog = "Y" each save writes a Log_Audit row into the SQL Server
' audit database ApplicationSetup names, here on the SQL Server stand-in (stubs/SqlServerStandIn, 127.0.0.1:1433,
' started by .ci/run, login of stubs/SqlServerStandIn/logins.txt).
Public Class AuditTrailTests

    ''' <summary>
    ''' Connection-string prefix that ends in a semicolon, so each use appends "Initial Catalog=..."
    ''' directly. It carries the server and login that every SqlConnection in this test reuses.
    ''' </summary>
    Private Const strServer As String = "Data Source=127.0.0.1;User ID=sa;Password=StandIn#2026;"

    <Fact>
    Public Sub EachSaveWritesTheUserAuditTrailRow()
        ' The screens' messages are collected in d.Messages, which the assertions read. Forms that
        ' open during a click are answered through d.Handler.
        Using d As New Dialogs
            ' Eight hex digits of a new Guid make the catalog name unique per run (for example
            ' "TalveTorAudit" followed by "3f9a1c2b"), so repeated runs never meet an existing
            ' database.
            Dim strDatabase As String = "TalveTorAudit" & Guid.NewGuid.ToString("N").Substring(0, 8)
            Using objConn As New SqlConnection(strServer & "Initial Catalog=master")
                objConn.Open()
                ' CREATE DATABASE has to run on a connection to master, because the new catalog
                ' cannot be opened until it exists. The name is concatenated without brackets,
                ' which works because it holds only letters and hex digits.
                Call New SqlCommand("CREATE DATABASE " & strDatabase, objConn).ExecuteNonQuery()
            End Using
            Using objConn As New SqlConnection(strServer & "Initial Catalog=" & strDatabase)
                objConn.Open()
                ' Of this schema, the assertions read only LoginName, UserName, Parameter and
                ' NewValue, in identity order of LogAuditId.
                Call New SqlCommand("CREATE TABLE Log_Audit (LogAuditId bigint IDENTITY(1,1) NOT NULL, LogDate datetime NULL, UserId bigint NULL, LoginName nvarchar(50) NULL, UserName nvarchar(100) NULL, Parameter nvarchar(100) NULL, OldValue nvarchar(500) NULL, NewValue nvarchar(500) NULL, Comments nvarchar(500) NULL)", objConn).ExecuteNonQuery()
            End Using
            ' The configuration database is pointed at the fresh catalog with SQL authentication
            ' and AuditLog='Y' before LogIn runs. That order is what makes the login itself
            ' produce the first audit row checked below.
            UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET AuditLog='Y', SourceAuthentication='S', SourceServer='127.0.0.1', SourcePort='1433', SourceUserName='sa', SourcePassword='StandIn#2026', SourceDataBase='" & strDatabase & "'", strConfigDBName, False)
            ' The Finally block turns auditing back off even when an assertion fails, so later
            ' tests do not write audit rows.
            Try
                Dim mdi As MDIParent1 = LogIn("admin", "admin")
                Dim frm As Units = OpenFromMenu(Of Units)(mdi, "Units")
                frm.frmtoolBar.cmdAdd.PerformClick()
                frm.txtSrNo.Text = "9" : frm.txtName.Text = "AUDITED_UNIT" : frm.txtCode.Text = "AU"
                frm.frmtoolBar.cmdSave.PerformClick()
                Assert.Contains("NEW RECORD SAVED SUCESSFULLY", d.Messages)

                Using objConn As New SqlConnection(strServer & "Initial Catalog=" & strDatabase)
                    objConn.Open()
                    Dim dt As New DataTable
                    Call New SqlDataAdapter("SELECT LoginName, UserName, Parameter, NewValue FROM Log_Audit ORDER BY LogAuditId", objConn).Fill(dt)
                    ' Rows are read in identity order and the login happened before any save, so
                    ' row 0 must be the login entry.
                    Assert.Equal("Login", dt.Rows(0)("Parameter"))
                    Assert.Equal("USER LOGGED IN SUCCESSFULLY", dt.Rows(0)("NewValue"))
                    ' The unit save is the last audited action before this read, so its row is the
                    ' last one.
                    Dim drUnit As DataRow = dt.Rows(dt.Rows.Count - 1)
                    Assert.Equal("admin", drUnit("LoginName"))
                    Assert.Equal("ADMINISTRATOR", drUnit("UserName"))
                    Assert.Contains("AUDITED_UNIT", drUnit("NewValue").ToString)
                End Using

                ' A tag saved again on the same source writes its changed field and no Source Type row.
                Dim lngSource As Long = InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType,SourceAlias) VALUES ('SQL','AUDIT_SOURCE')", strConfigDBName, False)
                Dim frmTags As Tag_Config_Manage = OpenFromMenu(Of Tag_Config_Manage)(mdi, "Tag_Config_Manage")
                ' The new SourceId is passed as a string to match the combo's bound values.
                frmTags.cmbSourceType.SelectedValue = CStr(lngSource)
                frmTags.cmbReportType.SelectedValue = "DL"
                frmTags.txtTagName.Text = "AUDITED_TAG" : frmTags.txtTagPath.Text = "Audit.Tag" : frmTags.txtTagID.Text = "1"
                frmTags.frmtoolBar.cmdSave.PerformClick()
                ' The handler is installed before Find is clicked, so the search form that Find
                ' opens picks AUDITED_TAG.
                d.Handler = PickInSearch("AUDITED_TAG", 0, 1)
                frmTags.frmtoolBar.cmdFind.PerformClick()
                frmTags.txtTagDesc.Text = "audited"
                frmTags.frmtoolBar.cmdSave.PerformClick()
                ' The last message shows that the second save took the update path, not a second
                ' insert.
                Assert.Equal("RECORD UPDATED SUCCESSFULLY", d.Messages.Last)
                Using objConn As New SqlConnection(strServer & "Initial Catalog=" & strDatabase)
                    objConn.Open()
                    Dim dt As New DataTable
                    ' Only one row may come back, "Tag Description": the description changed on
                    ' the update, while the unchanged source wrote no Source Type row in either
                    ' save.
                    Call New SqlDataAdapter("SELECT Parameter FROM Log_Audit WHERE Parameter IN ('Source Type','Tag Description')", objConn).Fill(dt)
                    Assert.Equal({"Tag Description"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
                End Using
            Finally
                ' AuditLog is reset in the configuration table first, and the setup is then read
                ' again, so the running program follows the restored setting.
                UpdateSQLLiteTabelQuery("UPDATE ApplicationSetup SET AuditLog='N'", strConfigDBName, False)
                GetApplicationSetup()
            End Try
        End Using
    End Sub

End Class
