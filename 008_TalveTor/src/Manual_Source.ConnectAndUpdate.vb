' Lets the user discover SQL Server instances, build and test connection strings, and save edited
' data-source settings for each source type the form handles. The SQL controls and the SQL_CSV
' controls each have their own path: a server-list button, a connectivity test, and a
' connection-string builder. Both builders write the same shared strServerName and
' strSQlConnectionString, so a test must build the string just before it opens it. The update
' handler serves every source type's update button: it checks credentials, composes an UPDATE on
' Source_Config chosen by strType, keys it on values from the first row of DT_DisplayData, runs it
' against the configuration database, then reloads the matching selection combo. Other handlers
' keep the credential boxes, the OPC server text and the tab selection in step with the controls.
Imports TalveTor.modFunctions
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler
Imports System.Math
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modSQLite
Imports System.String
Imports System.Data.Odbc
Imports ClosedXML.Excel
Imports TalveTor_Functions.modDeclaration
Partial Public Class Manual_Source
    Inherits System.Windows.Forms.Form

#Region "Declaration"



#End Region

#Region "Manual_Source"

#Region "SQL"

    ''' <summary>
    ''' Fills cmbSQLServer with the instances found. The wait form is hidden on both the success
    ''' path and the exception path, so it does not stay up after a failure.
    ''' </summary>
    Private Sub cmdSQLServer_Click(sender As Object, e As EventArgs) Handles cmdSQLServer.Click
        Try

            ' Clearing first keeps repeated clicks from stacking duplicate server entries in the
            ' list.
            cmbSQLServer.Items.Clear()
            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)

            Dim serverTable As DataTable
            ' The returned table is read only through its ServerName and InstanceName columns. An
            ' empty table leaves the combo empty and shows no message.
            serverTable = GetSQLDataSources()

            For Each row As DataRow In serverTable.Rows
                ' When InstanceName is empty or equals ServerName, the name alone is listed. Otherwise it is
                ' listed as ServerName\InstanceName, for example PLANT01 and SQLEXPRESS give
                ' PLANT01\SQLEXPRESS.
                If row("InstanceName").ToString = String.Empty OrElse row("InstanceName").ToString = row("ServerName").ToString Then
                    cmbSQLServer.Items.Add(row("ServerName"))
                Else
                    cmbSQLServer.Items.Add(row("ServerName") & "\" & row("InstanceName"))
                End If
            Next
            DisplayPleaseWaitControl(frmWait, False)
        Catch ex As Exception
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the SQL tab inputs and builds the connection string. It then opens and closes a
    ''' connection only to prove the server can be reached; nothing stays open and nothing is saved.
    ''' </summary>
    Private Sub cmdConnectivitySQL_Click(sender As Object, e As EventArgs) Handles cmdConnectivitySQL.Click
        ' The server name is mandatory. An empty database name is allowed only if the user agrees
        ' to connect to master.
        If cmbSQLServer.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL SERVER NAME", MsgBoxStyle.Information)
            cmbSQLServer.Focus()
            Exit Sub
        End If
        If cmbDatabase.Text.Trim = String.Empty Then
            ' Answering No ends the test here and returns focus to the server combo.
            If MsgBox("YOU HAVE NOT ENTERED DATABASE NAME, WOULD YOU LIKE TO CONNECT WITH MASTER DATABASE", MsgBoxStyle.YesNo) = vbNo Then
                MsgBox("PLEASE ENTER SQL DATABASE NAME", MsgBoxStyle.Information)
                cmbSQLServer.Focus()
                Exit Sub
            End If
        End If

        ' Index 1 is the SQL-login mode; the update handler stores index 0 as W. Only index 1
        ' requires a user name and password before the test.
        If cmbAuthentication.SelectedIndex = 1 Then
            If txtSQLUserName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE USER NAME", MsgBoxStyle.Information)
                txtSQLUserName.Focus()
                Exit Sub
            End If

            If txtSQLPassword.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", MsgBoxStyle.Information)
                txtSQLPassword.Focus()
                Exit Sub
            End If
        End If

        ' The return value is not used. The call matters because it rewrites
        ' strSQlConnectionString, which the lines below open.
        CheckSQLConnectivity()

        Try
            Dim sqlconnectivity As SqlConnection = New SqlConnection(strSQlConnectionString)
            ' Open throws on an unreachable server, a bad login or an unknown database. The catch
            ' shows that message under the CANNOT CONNECT DATABASE title.
            sqlconnectivity.Open()

            sqlconnectivity.Close()
            MsgBox("DATABASE CONNECTION SUCCESSFUL", MsgBoxStyle.Information, strApplicationName)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information, "CANNOT CONNECT DATABASE")
        End Try
    End Sub

    ''' <summary>
    ''' Builds strServerName and then strSQlConnectionString from the SQL tab controls. The result
    ''' is set to True only after both strings have been assigned.
    ''' </summary>
    Private Function CheckSQLConnectivity()

        CheckSQLConnectivity = False

        ' Port 1433 is left out of Data Source, and any other port text is appended after a comma.
        ' For example, server PLANT01\SQLEXPRESS with port 1500 gives PLANT01\SQLEXPRESS,1500.
        If txtPort.Text = "1433" Then
            ' VB does not escape backslashes, so this collapses a literal doubled backslash to
            ' one: PLANT01\\SQLEXPRESS becomes PLANT01\SQLEXPRESS.
            strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString
        Else
            strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString & "," & txtPort.Text
        End If

        If cmbAuthentication.SelectedIndex = 1 Then
            ' SQL login: IIf turns an empty database name into master. The typed user name and
            ' password are placed in the string, with a 15-second connect timeout.
            strSQlConnectionString = "Data Source=" & strServerName & ";" & _
                             "Initial Catalog=" & IIf(cmbDatabase.Text = String.Empty, "master", cmbDatabase.Text) & ";" & _
                             "Persist Security Info=True;" & _
                             "User ID=" & txtSQLUserName.Text & ";" & _
                             "password=" & txtSQLPassword.Text & ";" & _
                             "Connect Timeout=15" & ";"
        Else
            ' Windows authentication connects as the current Windows identity. The database text
            ' goes in as typed, so an empty combo gives an empty Initial Catalog.
            strSQlConnectionString = "Data Source=" & strServerName & ";Initial Catalog=" & cmbDatabase.Text & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"
        End If

        CheckSQLConnectivity = True
    End Function

    ''' <summary>
    ''' Does the same work as CheckSQLConnectivity but reads the SQL_CSV controls. It overwrites the
    ''' same shared strServerName and strSQlConnectionString, so whichever builder ran last decides
    ''' what the next Open uses.
    ''' </summary>
    Private Function CheckSQLCSVConnectivity()

        CheckSQLCSVConnectivity = False

        If txtSQLCSVPort.Text = "1433" Then
            strServerName = cmbSQLCSVServer.Text.Replace("\\", "\").ToString
        Else
            strServerName = cmbSQLCSVServer.Text.Replace("\\", "\").ToString & "," & txtSQLCSVPort.Text
        End If

        If cmbSQLCSVAuthentication.SelectedIndex = 1 Then
            strSQlConnectionString = "Data Source=" & strServerName & ";" & _
                             "Initial Catalog=" & IIf(cmbSQLCSVDatabase.Text = String.Empty, "master", cmbSQLCSVDatabase.Text) & ";" & _
                             "Persist Security Info=True;" & _
                             "User ID=" & txtSQLCSVUserName.Text & ";" & _
                             "password=" & txtSQLCSVPassword.Text & ";" & _
                             "Connect Timeout=15" & ";"
        Else
            strSQlConnectionString = "Data Source=" & strServerName & ";Initial Catalog=" & cmbSQLCSVDatabase.Text & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"
        End If

        CheckSQLCSVConnectivity = True
    End Function

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a quoted SQL literal; for example, it's
    ''' becomes it''s. Convert.ToString turns Nothing or DBNull into an empty string, so empty
    ''' DataRow cells do not throw here.
    ''' </summary>
    Private Function QuoteSql(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    '****************************************************************************************************************************************
    'ROUTINE TO UPDATE DATA SOURCE CONFIGURATION
    '****************************************************************************************************************************************

    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdPFHUpdate.Click, cmdMSAccessUpdate.Click, cmdSQLCSVUpdate.Click, cmdSQLUpdate.Click, cmdOPCDAUpdate.Click, cmdOPCHDAUpdate.Click
        ' One handler serves all six update buttons. strType is not assigned here; it decides
        ' which controls are validated, which columns are written and how the WHERE clause finds
        ' the row.
        Dim strQuery As String = String.Empty
        Dim intSelectedIndex As Integer

        Try
            ' This test is case-sensitive, unlike the upper-cased comparisons below. Every type
            ' other than exactly SQL_CSV is validated against the SQL tab controls whenever
            ' cmbAuthentication sits at index 1.
            If strType = "SQL_CSV" Then
                If cmbSQLCSVAuthentication.SelectedIndex = 1 Then
                    If txtSQLCSVUserName.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL DATABASE USER NAME", MsgBoxStyle.Information)
                        txtSQLCSVUserName.Focus()
                        Exit Sub
                    End If

                    If txtSQLCSVPassword.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", MsgBoxStyle.Information)
                        txtSQLCSVPassword.Focus()
                        Exit Sub
                    End If

                    ' The port is required only in SQL-login mode. With Windows authentication,
                    ' whatever port text is present is saved as is.
                    If txtSQLCSVPort.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL PORT", MsgBoxStyle.Information)
                        txtSQLCSVPort.Focus()
                        Exit Sub
                    End If
                End If
            Else
                If cmbAuthentication.SelectedIndex = 1 Then
                    If txtSQLUserName.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL DATABASE USER NAME", MsgBoxStyle.Information)
                        txtSQLUserName.Focus()
                        Exit Sub
                    End If

                    If txtSQLPassword.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", MsgBoxStyle.Information)
                        txtSQLPassword.Focus()
                        Exit Sub
                    End If

                    If txtPort.Text.Trim = String.Empty Then
                        MsgBox("PLEASE ENTER SQL PORT", MsgBoxStyle.Information)
                        txtPort.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' strType is upper-cased before each comparison, so sql and SQL pick the same branch.
            ' If no branch matches, strQuery stays empty and is still passed to the update call.
            If strType.ToString.ToUpper = "SQL" Then
                ' Stores W for index 0 and S for any other index. The WHERE clause uses the server
                ' and database held in DT_DisplayData's first row, so the row is still found after
                ' the user edits the server name. If that table has no rows, the exception is
                ' shown by the catch below.
                strQuery = "Update Source_Config Set SourceAuthentication='" & IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") & "'," &
                    " SourceServer='" & QuoteSql(cmbSQLServer.Text.Trim) & "',SourceDataBase='" & QuoteSql(cmbDatabase.Text) & "',SourceUserName='" & QuoteSql(txtSQLUserName.Text) & "',SourcePassword ='" & QuoteSql(txtSQLPassword.Text) & "'," &
                    " SourcePort = '" & QuoteSql(txtPort.Text.Trim) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceServer = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceServer")) & "' AND SourceDataBase = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceDataBase")) & "'"
            ElseIf strType.ToString.ToUpper = "PROFICY HISTORIAN" Then
                ' Proficy Historian rows are matched on the old server alone, so every
                ' Source_Config row with that server receives the new name.
                strQuery = "Update Source_Config Set SourceServer ='" & QuoteSql(txtPFHServer.Text) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceServer = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceServer")) & "'"
            ElseIf strType.ToString.ToUpper = "OPC DA" Then
                ' OPC rows are also matched on SourceType. A server name shared by DA and HDA
                ' entries is changed only for the type currently shown in cmbSourceType.
                strQuery = "Update Source_Config Set SourceServer ='" & QuoteSql(txtOPCDAServer.Text) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceServer = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceServer")) & "' AND SourceType = '" & QuoteSql(cmbSourceType.Text) & "'"
            ElseIf strType.ToString.ToUpper = "OPC HDA" Then
                strQuery = "Update Source_Config Set SourceServer ='" & QuoteSql(txtOPCHDAServer.Text) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceServer = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceServer")) & "' AND SourceType = '" & QuoteSql(cmbSourceType.Text) & "'"
            ElseIf strType.ToString.ToUpper = "MS ACCESS" Or strType.ToString.ToUpper = "SQLITE" Then
                ' MS Access and SQLite rows are matched on SourceType alone, so every row of the
                ' selected type gets the same file path and password.
                strQuery = "Update Source_Config Set SourceServer ='" & QuoteSql(txtMSAccessSourcePath.Text) & "', SourcePassword='" & QuoteSql(txtMSAccessPass.Text.Trim) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceType = '" & QuoteSql(cmbSourceType.Text) & "'"
            ElseIf strType.ToString.ToUpper = "SQL_CSV" Then
                ' Mirrors the SQL branch but reads the SQL_CSV controls. It writes W or S from
                ' cmbSQLCSVAuthentication in the same way.
                strQuery = "Update Source_Config Set SourceAuthentication='" & IIf(cmbSQLCSVAuthentication.SelectedIndex = 0, "W", "S") & "'," &
                                    " SourceServer='" & QuoteSql(cmbSQLCSVServer.Text.Trim) & "',SourceDataBase='" & QuoteSql(cmbSQLCSVDatabase.Text) & "',SourceUserName='" & QuoteSql(txtSQLCSVUserName.Text) & "',SourcePassword ='" & QuoteSql(txtSQLCSVPassword.Text) & "'," &
                                    " SourcePort = '" & QuoteSql(txtSQLCSVPort.Text.Trim) & "', ModifedDate='" & TranslateDateTime(Now) & "' Where SourceServer = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceServer")) & "' AND SourceDataBase = '" & QuoteSql(DT_DisplayData.Rows(0).Item("SourceDataBase")) & "'"

            End If

            ' Only a return of 1 shows the success message. Other results leave the user without a
            ' message, an exception shows its message, and the combo reload below still runs.
            If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                MsgBox("RECORD UPDATED SUCESSFULLY", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

        ' This runs outside the Try. For SQL and Proficy, the selected index is saved and then
        ' restored after PopulateConfigType refills the list. The saved index must still be valid
        ' for the refilled list, otherwise setting it throws.
        If strType.ToString.ToUpper = "SQL" Then
            intSelectedIndex = cmbSQLSourceConfig.SelectedIndex
            PopulateConfigType(cmbSQLSourceConfig, strType)
            cmbSQLSourceConfig.SelectedIndex = intSelectedIndex
        ElseIf strType.ToString.ToUpper = "PROFICY HISTORIAN" Then
            intSelectedIndex = cmbProficyHistorian.SelectedIndex
            PopulateConfigType(cmbProficyHistorian, strType)
            cmbProficyHistorian.SelectedIndex = intSelectedIndex
        ElseIf strType.ToString.ToUpper = "OPC DA" Then
            ' The OPC DA and OPC HDA lists are refilled without restoring the previous selection.
            PopulateConfigType(cmbOPCDAHistorian, strType)
        ElseIf strType.ToString.ToUpper = "OPC HDA" Then
            PopulateConfigType(cmbOPCHDAHistorian, strType)
        ElseIf cmbSourceType.Text.ToString = "SQL_CSV" Then
            PopulateConfigType(cmbSQLCSVSourceConfig, strType)
        End If
    End Sub


    Private Sub txtSplitDataLimit_KeyPress(sender As Object, e As KeyPressEventArgs)
    End Sub

    Private Sub cmdServer_Click(sender As Object, e As EventArgs)
    End Sub


#End Region

#Region "OPC"

    Private Sub cmbOPCServer_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    ''*************************************************************************************************************************************
    'ROUTINE TO DISPLAY OPC DA SERVER NAME BASED ON OPC HDA SERVER SELECTION
    '*************************************************************************************************************************************


    Private Sub cmbOPCDAServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOPCDAServer.SelectedIndexChanged
        If cmbOPCDAServer.SelectedIndex >= 0 Then
            If cmbSourceType.Text = "OPC HDA" Then
                txtOPCDAServer.Text = "opchda://localhost/" & cmbOPCDAServer.Text
            Else
                txtOPCDAServer.Text = cmbOPCDAServer.Text
            End If
        End If
    End Sub

    Private Sub cmbOPCHDAServer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOPCHDAServer.SelectedIndexChanged
        If cmbOPCHDAServer.SelectedIndex >= 0 Then
            If cmbSourceType.Text = "OPC HDA" Then
                txtOPCHDAServer.Text = "opchda://localhost/" & cmbOPCHDAServer.Text
            Else
                txtOPCHDAServer.Text = cmbOPCHDAServer.Text
            End If
        End If
    End Sub


#End Region

#Region "CHECKING OS AUTHENTICATION"

    ''' <summary>
    ''' Index 0 clears both credential boxes and locks them, so no earlier login is kept for Windows
    ''' authentication. Switching back to SQL login unlocks the boxes but does not restore the
    ''' cleared text.
    ''' </summary>
    Private Sub cmbAuthentication_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuthentication.SelectedIndexChanged

        If cmbAuthentication.SelectedIndex = 0 Then
            txtSQLUserName.Text = String.Empty
            txtSQLPassword.Text = String.Empty
            txtSQLPassword.ReadOnly = True
            txtSQLUserName.ReadOnly = True
        Else
            txtSQLPassword.ReadOnly = False
            txtSQLUserName.ReadOnly = False
        End If

    End Sub

#End Region

#Region "CHECKING Manual_Source - SELECTION"

    ''' <summary>
    ''' e.Cancel takes the current checkCancel value, and the flag is then set back to True. A tab
    ''' change therefore goes through only once each time other code sets checkCancel to False; any
    ''' other change, including a user click, is cancelled.
    ''' </summary>
    Private Sub tbMain_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles tbMain.Selecting
        e.Cancel = checkCancel
        checkCancel = True
    End Sub


#End Region

    Private Sub cmdMSAccessSource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmdMSAccessSource.SelectedIndexChanged

    End Sub

    Private Sub cmdMSAccessSourcePath_Click(sender As Object, e As EventArgs) Handles cmdMSAccessSourcePath.Click

        ' The filter offers an Access entry for .mdb and a SQLite entry for .db. Each pattern list
        ' also contains *, so any file can be picked under either entry.
        OpenFileDialog1.Filter = "MSACCESS Files|*.mdb;*|SQLite|*.db;*"

        ' Cancelling the dialog leaves the current path text unchanged.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtMSAccessSourcePath.Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' One handler serves the Proficy, OPC DA and OPC HDA combos. It passes strType, so the details
    ''' shown follow the current source type rather than the combo that raised the event.
    ''' </summary>
    Private Sub cmbProficyHistorian_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProficyHistorian.SelectedIndexChanged, cmbOPCDAHistorian.SelectedIndexChanged, cmbOPCHDAHistorian.SelectedIndexChanged
        DisplayProficyHisDetails(strType)
    End Sub

    Private Sub cmbSQLCSVSourceConfig_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSQLCSVSourceConfig.SelectedIndexChanged
        ' Shows the details of the SQL_CSV entry that was just chosen.
        DisplayCSVSourceDetails()
    End Sub

#Region "CSV_SQL"

    ''' <summary>
    ''' Works like cmdConnectivitySQL_Click but reads the SQL_CSV controls. It calls
    ''' CheckSQLCSVConnectivity, which replaces the shared connection string that the SQL tab test
    ''' also uses.
    ''' </summary>
    Private Sub cmdConnectivityCSVSQL_Click(sender As Object, e As EventArgs) Handles cmdConnectivityCSVSQL.Click
        If cmbSQLCSVServer.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL SERVER NAME", MsgBoxStyle.Information)
            cmbSQLCSVServer.Focus()
            Exit Sub
        End If
        If cmbSQLCSVDatabase.Text.Trim = String.Empty Then
            ' Declining master stops the test and returns focus to the server combo.
            If MsgBox("YOU HAVE NOT ENTERED DATABASE NAME, WOULD YOU LIKE TO CONNECT WITH MASTER DATABASE", MsgBoxStyle.YesNo) = vbNo Then
                MsgBox("PLEASE ENTER SQL DATABASE NAME", MsgBoxStyle.Information)
                cmbSQLCSVServer.Focus()
                Exit Sub
            End If
        End If

        ' As on the SQL tab, index 1 is SQL-login mode, and only that mode requires a user name
        ' and password.
        If cmbSQLCSVAuthentication.SelectedIndex = 1 Then
            If txtSQLCSVUserName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE USER NAME", MsgBoxStyle.Information)
                txtSQLCSVUserName.Focus()
                Exit Sub
            End If

            If txtSQLCSVPassword.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", MsgBoxStyle.Information)
                txtSQLCSVPassword.Focus()
                Exit Sub
            End If
        End If

        ' The return value is not used. The call matters because it rewrites
        ' strSQlConnectionString before the Open below.
        CheckSQLCSVConnectivity()

        Try
            Dim sqlconnectivity As SqlConnection = New SqlConnection(strSQlConnectionString)
            sqlconnectivity.Open()

            sqlconnectivity.Close()
            MsgBox("DATABASE CONNECTION SUCCESSFUL", MsgBoxStyle.Information, strApplicationName)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Information, "CANNOT CONNECT DATABASE")
        End Try
    End Sub

    ''' <summary>
    ''' Fills cmbSQLCSVServer from the same discovery call and naming rule used for the SQL tab. The
    ''' wait form is hidden on both paths.
    ''' </summary>
    Private Sub cmdSQLCSVServer_Click(sender As Object, e As EventArgs) Handles cmdSQLCSVServer.Click

        Try

            ' Clearing first keeps repeated clicks from adding duplicate entries to the SQL_CSV
            ' server list.
            cmbSQLCSVServer.Items.Clear()
            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)

            Dim serverTable As DataTable
            serverTable = GetSQLDataSources()

            For Each row As DataRow In serverTable.Rows
                If row("InstanceName").ToString = String.Empty OrElse row("InstanceName").ToString = row("ServerName").ToString Then
                    cmbSQLCSVServer.Items.Add(row("ServerName"))
                Else
                    cmbSQLCSVServer.Items.Add(row("ServerName") & "\" & row("InstanceName"))
                End If
            Next
            DisplayPleaseWaitControl(frmWait, False)
        Catch ex As Exception
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

#End Region

#End Region

End Class
