' UserConfig: users with a group and status, who then log in through LoginForm.
Public Class UserConfigTests

    ''' <summary>
    ''' A save without a user name shows a prompt and writes no row; a complete save then stores the
    ''' group and the password, and a later Find and resave leaves the stored password unchanged.
    ''' </summary>
    <Fact>
    Public Sub AddedUserLogsInWithTheGroupsMenuAndSavingAgainKeepsThePassword()
        Using d As New Dialogs
            Dim frm As UserConfig = OpenFromMenu(Of UserConfig)(LogIn("admin", "admin"), "UserConfig")

            frm.frmtoolBar.cmdAdd.PerformClick()
            frm.txtLoginName.Text = "oper1"
            frm.txtUserPassword.Text = "secret1"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("PLEASE ENTER USER NAME", d.Messages)
            ' The Users table has no row for oper1, so the check for a user name runs before any
            ' insert.
            Assert.Empty(Rows("SELECT UserId FROM Users WHERE LoginName='oper1'").Rows)

            frm.txtUserName.Text = "OPERATOR ONE"
            frm.cmbUserGroupId.SelectedValue = 2L
            frm.txtPwdFrequency.Text = "30"
            frm.optActive.Checked = True
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("NEW RECORD SAVED SUCESSFULLY", d.Messages)
            Dim dt As DataTable = Rows("SELECT * FROM Users WHERE LoginName='oper1'")
            Assert.Equal(2L, CLng(dt.Rows(0)("UserGroupId")))
            ' The stored column is compared with clsCryptography.Encrypt of the typed text, so
            ' this needs Encrypt to give the same output for the same input each time.
            Assert.Equal(clsCryptography.Encrypt("secret1"), dt.Rows(0)("UserPassword"))

            ' Shown again and saved without retyping the password: the login still works.
            d.Handler = PickInSearch("OPERATOR ONE", 0)
            ' The handler is set before cmdFind is clicked, so it answers the search dialog that
            ' the click opens by picking row 0 for OPERATOR ONE.
            frm.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("oper1", frm.txtLoginName.Text)
            Assert.Equal("USER", frm.cmbUserGroupId.Text)
            frm.txtPwdFrequency.Text = "45"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("RECORD UPDATED SUCESSFULLY", d.Messages)
            ' The update leaves the column equal to a single encryption of secret1.
            Assert.Equal(clsCryptography.Encrypt("secret1"), Rows("SELECT UserPassword FROM Users WHERE LoginName='oper1'").Rows(0)(0))

            ' LogIn returns the MDI form on success and Nothing when it refuses, as in the blocked
            ' case below; strUserName then holds the user's UserName.
            Dim mdi As MDIParent1 = LogIn("oper1", "secret1")
            Assert.NotNull(mdi)
            Assert.Equal("OPERATOR ONE", strUserName)
            ' Group 2 sees the master screens but not the user screen.
            Assert.NotNull(MenuItem(mdi, "Groups"))
            Assert.Null(MenuItem(mdi, "UserConfig"))
        End Using
    End Sub

    <Fact>
    Public Sub BlockedUserIsRefused()
        Using d As New Dialogs
            ' The row is inserted straight into the table with UserStatus 2, and LogIn refuses
            ' this account.
            UpdateSQLLiteTabelQuery("INSERT INTO Users (UserName, LoginName, UserPassword, UserGroupId, UserStatus) VALUES ('BLOCKED', 'blocked1', '" & clsCryptography.Encrypt("pw") & "', 2, 2)", strConfigDBName, False)
            Assert.Null(LogIn("blocked1", "pw"))
            Assert.Contains("USER ACCOUNT IS LOCKED. PLEASE CONTACT APPLICATION ADMINISTRATOR", d.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub PastedFrequencyIsStoredAsItsNumberAndAPasswordWithAQuoteLogsIn()
        Using d As New Dialogs
            Dim frm As UserConfig = OpenFromMenu(Of UserConfig)(LogIn("admin", "admin"), "UserConfig")

            frm.frmtoolBar.cmdAdd.PerformClick()
            frm.txtUserName.Text = "OPERATOR TWO"
            frm.txtLoginName.Text = "oper2"
            ' A single quote in the password is saved, shown again by Find and accepted by LogIn.
            frm.txtUserPassword.Text = "it's2"
            frm.cmbUserGroupId.SelectedValue = 2L
            ' Pasted text passes the key filter; the number it starts with is what is stored.
            frm.txtPwdFrequency.Text = "7x"
            frm.optActive.Checked = True
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("NEW RECORD SAVED SUCESSFULLY", d.Messages)
            ' The CAST to TEXT gives "7", so only the leading number of "7x" is kept.
            Assert.Equal("7", Rows("SELECT CAST(PasswordFrequency AS TEXT) FROM Users WHERE LoginName='oper2'").Rows(0)(0))

            d.Handler = PickInSearch("OPERATOR TWO", 0)
            frm.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("it's2", frm.txtUserPassword.Text)
            frm.txtPwdFrequency.Text = "8y"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Contains("RECORD UPDATED SUCESSFULLY", d.Messages)
            ' An update turns "8y" into 8, the same way the insert handled "7x".
            Assert.Equal("8", Rows("SELECT CAST(PasswordFrequency AS TEXT) FROM Users WHERE LoginName='oper2'").Rows(0)(0))

            Assert.NotNull(LogIn("oper2", "it's2"))
        End Using
    End Sub

End Class
