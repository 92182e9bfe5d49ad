' FILLS DATABASE LISTS FROM A LIVE SQL SERVER, LISTS OPC SERVERS, AND COPIES A SAVED SOURCE
' CONFIGURATION INTO READ-ONLY LABELS AND INTO EDIT CONTROLS. SAVED CONFIGURATIONS ARE FOUND IN
' SOURCEDETAILSDT BY THE SQLCONFIG NAME CHOSEN IN A COMBO, AND THE MATCHES ARE COPIED INTO THE
' SHARED DT_DISPLAYDATA TABLE, OF WHICH ONLY THE FIRST ROW IS SHOWN. THE TWO DATABASE HANDLERS
' BUILD THE SERVER NAME INTO THE SHARED STRSERVERNAME FIELD, CONNECT WITH WINDOWS OR SQL
' AUTHENTICATION BY THE AUTHENTICATION COMBO'S INDEX, AND READ THE USER DATABASE NAMES. THE
' DATABASE LOOKUPS REPORT FAILURES IN A MESSAGE BOX, WHILE THE DISPLAY ROUTINES SWALLOW THEM.
Partial Public Class Manual_Source
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' FILLS CMBSQLCSVDATABASE WITH THE USER DATABASES OF THE SERVER ENTERED ON THE SQL-TO-CSV TAB.
    ''' WITH NO SERVER NAME IT WARNS AND RETURNS BEFORE ANY CONNECTION IS TRIED.
    ''' </summary>
    Private Sub cmbSQLCSVDatabaseP_Click(sender As Object, e As EventArgs) Handles cmbSQLCSVDatabaseP.Click
        If cmbSQLCSVServer.Text = String.Empty Then
            MsgBox("PLEASE SELECT SQL SERVER NAME", vbInformation)
            cmbSQLCSVDatabase.Focus()
            Exit Sub
        End If
        'GET DATATABASE
        Dim DR() As String
        Dim cnn As SqlClient.SqlConnection = Nothing
        DR = Nothing
        Try
            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)
            ' THE LIST IS CLEARED BEFORE CONNECTING, SO A FAILED CONNECTION LEAVES IT EMPTY RATHER
            ' THAN SHOWING THE DATABASES OF AN EARLIER SERVER.
            cmbSQLCSVDatabase.Items.Clear()
            ' 1433 IS THE SQL SERVER DEFAULT PORT, SO ONLY THE NAME IS USED. ANY OTHER PORT IS
            ' ADDED AFTER A COMMA, E.G. HOST\INST WITH PORT 1500 GIVES HOST\INST,1500. DOUBLED
            ' BACKSLASHES ARE FOLDED TO ONE FIRST.
            If txtSQLCSVPort.Text = "1433" Then
                ' STRSERVERNAME IS NOT A LOCAL, SO THE NAME BUILT HERE STAYS IN IT AFTER THIS
                ' HANDLER RETURNS.
                strServerName = cmbSQLCSVServer.Text.Replace("\\", "\").ToString()
            Else
                strServerName = cmbSQLCSVServer.Text.Replace("\\", "\").ToString() + "," + txtSQLCSVPort.Text
            End If
            Dim Connect As String
            ' INDEX 0 MEANS WINDOWS AUTHENTICATION, SO NO USER OR PASSWORD IS SENT. ANY OTHER
            ' INDEX USES THE TYPED SQL LOGIN AGAINST MASTER WITH A 30 SECOND CONNECT TIMEOUT.
            If cmbSQLCSVAuthentication.SelectedIndex = 0 Then
                Connect = "Data Source=" + strServerName + ";Integrated Security=True;persist security info=False;Trusted_Connection=Yes;"
            Else
                Connect = "Data Source=" + strServerName + ";Initial Catalog=master;Persist Security Info=True;User ID=" + txtSQLCSVUserName.Text.ToString() + ";password=" + txtSQLCSVPassword.Text.ToString() + ";Connect Timeout=30;"
            End If
            cnn = New SqlClient.SqlConnection(Connect)
            cnn.Open()

            Dim command As SqlClient.SqlCommand
            Dim sql As String
            ' DATABASE IDS 1 TO 4 ARE THE SQL SERVER SYSTEM DATABASES, SO ONLY USER DATABASES ARE
            ' LISTED, SORTED BY NAME.
            sql = "SELECT name from sys.databases WHERE database_id > 4 Order By name"
            command = New SqlClient.SqlCommand(sql, cnn)
            ' THE COMMAND AND READER ARE DISPOSED BY THE USING BLOCKS. THE CONNECTION IS NOT IN A
            ' USING BLOCK, SO IT IS DISPOSED BY HAND ON BOTH THE SUCCESS PATH AND THE ERROR PATH
            ' BELOW.
            Using command
                Using datareader = command.ExecuteReader
                    Do While datareader.Read
                        ' ITEM(0) IS THE NAME COLUMN, THE ONLY ONE SELECTED.
                        cmbSQLCSVDatabase.Items.Add(datareader.Item(0).ToString)
                    Loop
                End Using
            End Using
            If cnn IsNot Nothing Then cnn.Dispose()
            DisplayPleaseWaitControl(frmWait, False)
        Catch ex As Exception
            ' ON ANY FAILURE, SUCH AS A WRONG SERVER, LOGIN OR PORT, THE CONNECTION IS RELEASED
            ' AND THE WAIT CONTROL IS TURNED OFF BEFORE THE MESSAGE IS SHOWN, SO THE FORM IS NOT
            ' LEFT IN ITS WAITING STATE.
            If cnn IsNot Nothing Then cnn.Dispose()
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, vbInformation)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' WINDOWS AUTHENTICATION (INDEX 0) NEEDS NO CREDENTIALS, SO THE BOXES ARE EMPTIED AND LOCKED.
    ''' SQL AUTHENTICATION UNLOCKS THEM BUT KEEPS WHATEVER THEY ALREADY HOLD.
    ''' </summary>
    Private Sub cmbSQLCSVAuthentication_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSQLCSVAuthentication.SelectedIndexChanged
        If cmbSQLCSVAuthentication.SelectedIndex = 0 Then
            txtSQLCSVUserName.Text = String.Empty
            txtSQLCSVPassword.Text = String.Empty
            txtSQLCSVPassword.ReadOnly = True
            txtSQLCSVUserName.ReadOnly = True
        Else
            txtSQLCSVPassword.ReadOnly = False
            txtSQLCSVUserName.ReadOnly = False
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' SAME LOOKUP AS THE SQL-TO-CSV HANDLER ABOVE, BUT IT READS THE SQL TAB'S SERVER, PORT,
    ''' AUTHENTICATION AND LOGIN CONTROLS AND FILLS CMBDATABASE.
    ''' </summary>
    Private Sub cmbSQLDatabase_Click(sender As Object, e As EventArgs) Handles cmbSQLDatabase.Click
        If cmbSQLServer.Text = String.Empty Then
            MsgBox("PLEASE SELECT SQL SERVER NAME", vbInformation)
            cmbSQLDatabase.Focus()
            Exit Sub
        End If
        'GET DATATABASE
        Dim DR() As String
        Dim cnn As SqlClient.SqlConnection = Nothing
        DR = Nothing
        Try
            DisplayPleaseWaitControl(frmWait, True)
            Delay(1)
            cmbDatabase.Items.Clear()
            ' SAME SERVER,PORT RULE AS THE SQL-TO-CSV TAB.
            If txtPort.Text = "1433" Then
                strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString()
            Else
                strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString() + "," + txtPort.Text
            End If
            Dim Connect As String
            If cmbAuthentication.SelectedIndex = 0 Then
                Connect = "Data Source=" + strServerName + ";Integrated Security=True;persist security info=False;Trusted_Connection=Yes;"
            Else
                Connect = "Data Source=" + strServerName + ";Initial Catalog=master;Persist Security Info=True;User ID=" + txtSQLUserName.Text.ToString() + ";password=" + txtSQLPassword.Text.ToString() + ";Connect Timeout=30;"
            End If
            cnn = New SqlClient.SqlConnection(Connect)
            cnn.Open()

            Dim command As SqlClient.SqlCommand
            Dim sql As String
            sql = "SELECT name from sys.databases WHERE database_id > 4 Order By name"
            command = New SqlClient.SqlCommand(sql, cnn)
            Using command
                Using datareader = command.ExecuteReader
                    Do While datareader.Read
                        cmbDatabase.Items.Add(datareader.Item(0).ToString)
                    Loop
                End Using
            End Using
            If cnn IsNot Nothing Then cnn.Dispose()
            DisplayPleaseWaitControl(frmWait, False)
        Catch ex As Exception
            If cnn IsNot Nothing Then cnn.Dispose()
            DisplayPleaseWaitControl(frmWait, False)
            MsgBox(ex.Message, vbInformation)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' BOTH BROWSE BUTTONS SHARE THIS HANDLER. CMBSOURCETYPE, NOT THE BUTTON PRESSED, DECIDES WHICH
    ''' SERVER LIST IS FILLED. ANY OTHER SOURCE TYPE ONLY SETS AND RESETS THE CURSOR.
    ''' </summary>
    Private Sub cmdHDAServer_Click(sender As Object, e As EventArgs) Handles cmdDAServer.Click, cmdHDAServer.Click
        Me.Cursor = Cursors.WaitCursor
        If cmbSourceType.Text = "OPC DA" Then
            objOPCDA.PopulateOPCServer(cmbOPCDAServer, "")
        ElseIf cmbSourceType.Text = "OPC HDA" Then
            objOPCHDA.PopulateOPCServer(cmbOPCHDAServer)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmbSourceConfig_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSQLSourceConfig.SelectedIndexChanged
        DisplaySourceDetails()
    End Sub

    ''' <summary>
    ''' SHOWS THE SAVED SERVER NAME FOR A PROFICY HISTORIAN, OPC DA OR OPC HDA CONFIGURATION.
    ''' STRTYPE PICKS WHICH COMBO SUPPLIES THE CONFIGURATION NAME, AND ALSO WHICH LABEL AND TEXT BOX
    ''' RECEIVE THE SOURCESERVER VALUE.
    ''' </summary>
    Private Sub DisplayProficyHisDetails(strType As String)
        Dim Results As String = String.Empty
        ' RESET FIRST, SO A STRTYPE THAT MATCHES NO BRANCH LEAVES IT AS NOTHING, AND NO CONTROL IS
        ' CHANGED FROM ROWS LEFT BY AN EARLIER CALL.
        DT_DisplayData = Nothing
        'FOR IDENTIFYING THE DATA DT_DisplayData.Rows.Count SO THAT IT CAN OVER COME ISSUE IN VB 
        ' THAT COMES WHEN IT CARRY DATA FROM FROM ARRAY TO DATATABLE.
        Try
            If strType = "PROFICY HISTORIAN" Then
                ' SINGLE QUOTES ARE DOUBLED FOR THE FILTER EXPRESSION, E.G. A CONFIG NAMED PLANT'S
                ' LINE GIVES SQLCONFIG = 'PLANT''S LINE'. WHEN NO ROW MATCHES, COPYTODATATABLE
                ' THROWS, AND THE EMPTY CATCH LEAVES THE CONTROLS AS THEY WERE.
                DT_DisplayData = SourceDetailsDT.Select("SqlConfig = '" + cmbProficyHistorian.Text.Replace("'", "''") + "'").CopyToDataTable
            ElseIf strType = "OPC DA" Then
                DT_DisplayData = SourceDetailsDT.Select("SqlConfig = '" + cmbOPCDAHistorian.Text.Replace("'", "''") + "'").CopyToDataTable
            ElseIf strType = "OPC HDA" Then
                DT_DisplayData = SourceDetailsDT.Select("SqlConfig = '" + cmbOPCHDAHistorian.Text.Replace("'", "''") + "'").CopyToDataTable
            End If
            If DT_DisplayData IsNot Nothing Then
                If DT_DisplayData.Rows.Count > 0 Then
                    If strType = "OPC DA" Then
                        ' ONLY THE FIRST MATCHING ROW IS USED IF SEVERAL CONFIGURATIONS SHARE A
                        ' NAME.
                        lblOPCDAServerName.Text = DT_DisplayData.Rows(0).Item("SourceServer").ToString
                    ElseIf strType = "OPC HDA" Then
                        lblOPCHDAServerName.Text = DT_DisplayData.Rows(0).Item("SourceServer").ToString
                    ElseIf strType = "PROFICY HISTORIAN" Then
                        lblPFHServerName.Text = DT_DisplayData.Rows(0).Item("SourceServer").ToString
                    End If
                    If strType = "OPC DA" Then
                        ' THE EDIT BOX GETS THE SAME SOURCESERVER VALUE AS THE LABEL, SO IT STARTS
                        ' FROM THE SAVED SERVER AND CAN THEN BE CHANGED.
                        txtOPCDAServer.Text = DT_DisplayData.Rows(0).Item("SourceServer") & ""
                    ElseIf strType = "OPC HDA" Then
                        txtOPCHDAServer.Text = DT_DisplayData.Rows(0).Item("SourceServer") & ""
                    ElseIf strType = "PROFICY HISTORIAN" Then
                        txtPFHServer.Text = DT_DisplayData.Rows(0).Item("SourceServer") & ""
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' LOADS THE CONFIGURATION CHOSEN IN CMBSQLSOURCECONFIG INTO THE SQL TAB: THE LABELS SHOW THE
    ''' SAVED VALUES, AND THE EDIT CONTROLS ARE FILLED SO THEY CAN BE CHANGED. DT_DISPLAYDATA IS NOT
    ''' RESET HERE, SO IF THE LOOKUP THROWS, IT KEEPS ITS EARLIER CONTENTS.
    ''' </summary>
    Private Sub DisplaySourceDetails()
        Dim Auth As String = String.Empty
        Try
            DT_DisplayData = SourceDetailsDT.Select("SqlConfig = '" + cmbSQLSourceConfig.Text.Replace("'", "''") + "'").CopyToDataTable
            If DT_DisplayData IsNot Nothing Then
                If DT_DisplayData.Rows.Count > 0 Then
                    lblSourceServerValue.Text = DT_DisplayData.Rows(0).Item("SourceServer").ToString
                    lblSourceDataBaseValue.Text = DT_DisplayData.Rows(0).Item("SourceDataBase").ToString
                    ' A STORED AUTHENTICATION OF W SHOWS AS WINDOW. ANY OTHER VALUE, INCLUDING AN
                    ' EMPTY ONE, SHOWS AS SQL.
                    If DT_DisplayData.Rows(0).Item("SourceAuthentication").ToString = "W" Then
                        Auth = "Window"
                    Else
                        Auth = "SQL"
                    End If
                    lblSourceAuthValue.Text = Auth
                    lblSourceUserValue.Text = DT_DisplayData.Rows(0).Item("SourceUserName").ToString
                    lblSourcePassValue.Text = DT_DisplayData.Rows(0).Item("SourcePassword").ToString
                    'SETTING VALUE IN EDIT CONTROL
                    If DT_DisplayData.Rows(0).Item("SourceAuthentication") & String.Empty = "W" Then
                        ' W MAPS TO INDEX 0, THE ENTRY THAT CMBSQLDATABASE_CLICK TURNS INTO AN
                        ' INTEGRATED-SECURITY CONNECTION. EVERY OTHER VALUE MAPS TO THE SQL LOGIN
                        ' ENTRY.
                        cmbAuthentication.SelectedIndex = 0
                    Else
                        cmbAuthentication.SelectedIndex = 1
                    End If

                    cmbSQLServer.Text = DT_DisplayData.Rows(0).Item("SourceServer") & String.Empty
                    cmbDatabase.Text = DT_DisplayData.Rows(0).Item("SourceDataBase") & String.Empty
                    txtSQLUserName.Text = DT_DisplayData.Rows(0).Item("SourceUserName") & String.Empty
                    txtSQLPassword.Text = DT_DisplayData.Rows(0).Item("SourcePassword") & String.Empty

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' SAME AS DISPLAYSOURCEDETAILS, BUT IT READS CMBSQLCSVSOURCECONFIG AND FILLS THE SQL-TO-CSV
    ''' TAB'S LABELS AND EDIT CONTROLS.
    ''' </summary>
    Private Sub DisplayCSVSourceDetails()
        Dim Auth As String = String.Empty
        Try
            Auth = String.Empty
            DT_DisplayData = SourceDetailsDT.Select("SqlConfig = '" + cmbSQLCSVSourceConfig.Text.Replace("'", "''") + "'").CopyToDataTable
            If DT_DisplayData IsNot Nothing Then
                If DT_DisplayData.Rows.Count > 0 Then
                    lblSQLCSVServerName.Text = DT_DisplayData.Rows(0).Item("SourceServer").ToString
                    lblSQLCSVDatabaseName.Text = DT_DisplayData.Rows(0).Item("SourceDataBase").ToString
                    If DT_DisplayData.Rows(0).Item("SourceAuthentication").ToString = "W" Then
                        Auth = "Window"
                    Else
                        Auth = "SQL"
                    End If
                    lblSQLCSVAuth.Text = Auth

                    lblSQLCSVUserName.Text = DT_DisplayData.Rows(0).Item("SourceUserName").ToString
                    lblSQLCSVPassword.Text = DT_DisplayData.Rows(0).Item("SourcePassword").ToString
                    'SETTING SOURCE DETAILS VALUES IN EDIT CONTROL
                    If DT_DisplayData.Rows(0).Item("SourceAuthentication") & String.Empty = "W" Then
                        ' WHEN THE INDEX CHANGES TO 0,
                        ' CMBSQLCSVAUTHENTICATION_SELECTEDINDEXCHANGED EMPTIES AND LOCKS THE LOGIN
                        ' BOXES. THE BOXES ARE FILLED ONLY AFTERWARDS, SO THAT HANDLER DOES NOT
                        ' WIPE THE SAVED USER AND PASSWORD.
                        cmbSQLCSVAuthentication.SelectedIndex = 0
                    Else
                        cmbSQLCSVAuthentication.SelectedIndex = 1
                    End If

                    cmbSQLCSVServer.Text = DT_DisplayData.Rows(0).Item("SourceServer") & String.Empty
                    cmbSQLCSVDatabase.Text = DT_DisplayData.Rows(0).Item("SourceDataBase") & String.Empty
                    ' THESE ASSIGNMENTS MUST STAY AFTER THE INDEX IS SET ABOVE, OR THE
                    ' AUTHENTICATION CHANGE HANDLER COULD CLEAR THE VALUES JUST LOADED.
                    txtSQLCSVUserName.Text = DT_DisplayData.Rows(0).Item("SourceUserName") & String.Empty
                    txtSQLCSVPassword.Text = DT_DisplayData.Rows(0).Item("SourcePassword") & String.Empty

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
