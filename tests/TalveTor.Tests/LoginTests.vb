' TalveTor's start: LoginForm against the config database made from Database/ConfigDB.sql, then the main window.
Public Class LoginTests

    <Fact>
    Public Sub WrongPasswordIsRefusedAndAdminOpensTheMainWindowWithItsMenu()
        Using d As New Dialogs
            Assert.Null(LogIn("admin", "not-the-password"))
            Assert.Contains("INVALID LOGIN PASSWORD", d.Messages)

            Dim mdi As MDIParent1 = LogIn("admin", "admin")
            Assert.NotNull(mdi)
            Assert.True(mdi.IsMdiContainer)
            Assert.Equal("admin", strLoginName)
            ' The menu comes from Project_Menu: an entry per screen, grouped by MenuGroup.
            Assert.Equal(New String() {"MASTERS", "SOURCES", "TAGS", "REPORTS", "SETUP", "EXIT"}, mdi.mnuMain.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
            ' Configure is the editor CONFIGURATION SETTINGS opens for a row: it has no menu entry.
            Assert.NotNull(MenuItem(mdi, "ConfigurationSettings"))
            Assert.Null(MenuItem(mdi, "Configure"))
            Dim frm As Units = OpenFromMenu(Of Units)(mdi, "Units")
            Assert.Same(mdi, frm.MdiParent)
            Assert.Equal("UNITS", frm.Text)
            Assert.Equal("AEDF", frm.frmtoolBar.strAccess)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownLoginIsRefused()
        Using d As New Dialogs
            Assert.Null(LogIn("nobody", "x"))
            Assert.Contains("INVALID LOGIN NAME", d.Messages)
        End Using
    End Sub

End Class
