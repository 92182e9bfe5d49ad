Imports TalveTor_Functions
Imports TalveTor.modDeclaration
Imports TalveTor_Class
''' <summary>
''' The form fills the primary screen and checks a login name and password against the Users table
''' in the configuration database. It records each refused or successful attempt in the user audit
''' trail, and on success hides itself and opens MDIParent1.
''' </summary>
Public Class LoginForm
    Dim intLoginCount As Integer = 0
    ''' <summary>
    ''' Switched off by LoginFormApplicationTimeLeft once the remaining time reaches zero.
    ''' </summary>
    Dim aTimer As System.Timers.Timer
    Private g As Graphics

    ''' <summary>
    ''' Places the form at the screen origin at the primary screen's full size, and starts Timer1 so
    ''' focus moves to the login name box after the form appears.
    ''' </summary>
    Private Sub LoginForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Version.Text = "APPLICAITON VERSION: -" & My.Application.Info.Version.ToString
        File_Version.Text = "FILE VERSION: -" & FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion

        Me.Timer1.Enabled = True
        Me.DoubleBuffered = True
        Me.Top = 0
        Me.Left = 0
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Height = Screen.PrimaryScreen.Bounds.Height

        tblMainLayout.Dock = DockStyle.Fill

        ' Aligns the close button with the top-right corner of the logo panel. For example, with a
        ' panel right edge of 800 and a button width of 40, Left becomes 760.
        cmdClose.Top = pnlLogo.Top

        cmdClose.Left = pnlLogo.Right - cmdClose.Width

    End Sub

    ''' <summary>
    ''' The checks run in order: empty name, empty password, unknown name, locked account, then
    ''' wrong password. Each failure shows a message, moves focus and exits, so a later check runs
    ''' only after the earlier ones pass.
    ''' </summary>
    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click

        Try

            ' A name made only of spaces trims to "" and counts as empty.
            If Trim(txtLoginName.Text.Trim) = "" Then
                MsgBox("PLEASE ENTER LOGIN NAME.".ToUpper(), MsgBoxStyle.Information, Nothing)
                Me.txtLoginName.Focus()
                Exit Sub
            End If

            If Trim(txtLoginPassword.Text.Trim) = "" Then
                MsgBox("PLEASE ENTER USER PASSWORD.".ToUpper(), MsgBoxStyle.Information, Nothing)
                Me.txtLoginPassword.Focus()
                Exit Sub
            End If

            Dim infoSet As DataSet = GetSQLLiteDataSet( _
            "Select * from Users Where LoginName='" & ReplaceStr(txtLoginName.Text.Trim) & "'", strConfigDBName)
            ' When the data set is Nothing, the attempt ends with no message shown.
            If infoSet Is Nothing Then
                Exit Sub
            End If

            If infoSet.Tables(0).Rows.Count = 0 Then
                MsgBox("INVALID LOGIN NAME", MsgBoxStyle.Information, Nothing)
                Me.txtLoginName.Focus()
                Exit Sub
            End If

            ' The shared session values are filled from the first matching row before the status
            ' and password checks. The audit entries below can then name the user even when the
            ' login is refused.
            intUserId = infoSet.Tables(0).Rows(0)("UserId")
            intGroupId = infoSet.Tables(0).Rows(0)("UserGroupId")
            strLoginName = infoSet.Tables(0).Rows(0)("LoginName")
            strUserName = infoSet.Tables(0).Rows(0)("UserName")
            strUserGroupID = infoSet.Tables(0).Rows(0)("UserGroupId")

            ' The status is checked before the password, so an account with status 2 is refused
            ' whatever password is typed.
            If infoSet.Tables(0).Rows(0)("UserStatus") = 2 Then
                Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Login", "", "USER ACCOUNT IS LOCKED. PLEASE CONTACT APPLICATION ADMINISTRATOR", String.Empty)
                MsgBox("USER ACCOUNT IS LOCKED. PLEASE CONTACT APPLICATION ADMINISTRATOR", MsgBoxStyle.Information, Nothing)
                Me.txtLoginPassword.Focus()
                Exit Sub
            End If

            ' The stored value is compared as text with the encrypted typed password. That
            ' password is used untrimmed here, although it was trimmed for the empty check.
            If (infoSet.Tables(0).Rows(0)("UserPassword")).ToString <> clsCryptography.Encrypt(txtLoginPassword.Text).ToString Then
                Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Login", "", "INVALID LOGIN PASSWORD", String.Empty)
                MsgBox("INVALID LOGIN PASSWORD", MsgBoxStyle.Information, Nothing)
                Me.txtLoginPassword.Focus()
                Exit Sub
            Else
                ' The application setup is loaded before the success is audited and before the
                ' main window opens.
                Call GetApplicationSetup()
                Call UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Login", "", "USER LOGGED IN SUCCESSFULLY", String.Empty)
            End If

            ' The form is hidden rather than closed, because closing it would reach
            ' LoginForm_FormClosing and exit the application.
            Me.Hide()
            Dim aboutToShow As MDIParent1 = New MDIParent1()
            aboutToShow.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, Nothing)
        Finally
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Try
            ' Answering No keeps the login form open.
            If MsgBox("ARE YOU SURE YOU WANT TO EXIT APPLICATION", _
             MsgBoxStyle.YesNo, strApplicationName) = MsgBoxResult.No Then
                Exit Sub
            End If
            Application.Exit()
        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub txtUserName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character 13 is Enter, so pressing Enter in the name box moves on to the password box.
        If Asc(e.KeyChar) = 13 Then
            Me.txtLoginPassword.Focus()
        End If
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txtPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Pressing Enter here moves focus to the login button, so a second Enter presses it.
        If Asc(e.KeyChar) = 13 Then
            Me.cmdLogin.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Any close not caused by Application.Exit, such as the window's close box, ends the whole
    ''' application.
    ''' </summary>
    Private Sub LoginForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Application.Exit closes every form, this one too: calling it again from there never ends under Mono.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer switches itself off first, so focus is set only on the first tick after
        ' loading.
        Me.Timer1.Enabled = False

        Try
            Me.DoubleBuffered = True
            txtLoginName.Focus()

        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub btnRestore_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Public Delegate Sub ContinueTrailDelegate()

    Private Sub timer_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs)
        ' Elapsed from System.Timers.Timer can arrive on a worker thread. BeginInvoke queues the
        ' countdown onto the UI thread, because the countdown changes Me.Text.
        If Me.InvokeRequired Then
            Dim cts As New ContinueTrailDelegate(AddressOf LoginFormApplicationTimeLeft)
            Me.BeginInvoke(cts)
        Else
            Call LoginFormApplicationTimeLeft()
        End If

    End Sub

    ''' <summary>
    ''' Each call takes one from the shared remaining time. At 1 it drops to 0, the timer stops and
    ''' End terminates the process at once. At 5 it drops to 4, and the title then shows 4 MINS.
    ''' </summary>
    Sub LoginFormApplicationTimeLeft()

        Try

            TalveTor_Functions.modDeclaration.intApplicationTimeLeft = TalveTor_Functions.modDeclaration.intApplicationTimeLeft - 1

            If TalveTor_Functions.modDeclaration.intApplicationTimeLeft <= 0 Then
                aTimer.Enabled = False
                End
            End If

            Me.Text = strApplicationName & "  (UNREGISTERED VERSION TIME LEFT: " & TalveTor_Functions.modDeclaration.intApplicationTimeLeft & "  MINS)"

        Catch ex As Exception
        Finally
        End Try

    End Sub

    Private Sub cmdLogin_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolTip1.SetToolTip(Me.cmdLogin, "LOG IN")
    End Sub
    Private Sub cmdClose_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolTip1.SetToolTip(Me.cmdClose, "CLOSE")
    End Sub

    Private Sub tblVersion_CellPaint(sender As Object, e As System.Windows.Forms.TableLayoutCellPaintEventArgs) Handles tblVersion.CellPaint

        ' Column 0 is filled blue and every other column red. Return keeps the blue fill from
        ' being painted over.
        If e.Column = 0 Then
            Using brush As New SolidBrush(Color.FromArgb(0, 96, 170))
                e.Graphics.FillRectangle(brush, e.CellBounds)
            End Using
            Return
        End If

        Using brush As New SolidBrush(Color.FromArgb(227, 30, 37))
            e.Graphics.FillRectangle(brush, e.CellBounds)
        End Using

    End Sub

End Class
