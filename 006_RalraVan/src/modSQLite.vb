' Gives access to password-protected SQLite database files and builds SQL Server connection
' strings from one of them. Most routines form the data source from the shared strDBPath folder
' plus a file name and pass strDBPassword as the password. Each one opens a connection, runs one
' query or statement, and closes the connection in Finally. Reads return a DataTable, a DataSet,
' the first cell as text, or an open reader; writes return a success flag or the new row id.
' GetSqlconnectionString links this module to modSQL's style of connection: it reads a
' Source_Config row through GetSQLiteDataTable, builds a SqlClient connection string, and
' test-opens it before returning it.
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Management

Public Module modSQLite
    Private SQLiteConn As SQLiteConnection
    Private MyDataAdapter As SQLiteDataAdapter
    Private MyDataSet As DataSet
    Private MyCommand As SQLiteCommand
    Private MySQLDataTable As DataTable
    Private adoCommand As SQLiteCommand = Nothing
    Private strQuery As String
    Private Conn As SQLiteConnection = Nothing


    ''' <summary>
    ''' Test-opens the config database. It returns an empty string on success, or the exception
    ''' message followed by a new line and the full file path on failure.
    ''' </summary>
    Function ConnectSQLiteDatbase() As String
        Dim strResults As String = String.Empty

        Try

            Dim SQLiteConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword, True)

            SQLiteConn.Open()

            If SQLiteConn.State = ConnectionState.Open Then
                SQLiteConn.Close()
                SQLiteConn.Dispose()
            End If




        Catch ex As Exception
            strResults = ex.Message & vbNewLine & strDBPath & strConfigDBName

        End Try
        Return strResults
    End Function
    ''' <summary>
    ''' Performs the same test-open as ConnectSQLiteDatbase but returns only True or False. The
    ''' exception is discarded, so a False result carries no reason.
    ''' </summary>
    Function ConnectConfigDB() As Boolean
        Dim ConnectResults As Boolean = False
        Try
            Dim SQLiteConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)

            SQLiteConn.Open()

            If SQLiteConn.State = ConnectionState.Open Then
                SQLiteConn.Close()
                SQLiteConn.Dispose()
            End If
            ConnectResults = True
        Catch ex As Exception

        End Try
        Return ConnectResults
    End Function


    ''' <summary>
    ''' Takes a full file path rather than a name under strDBPath, and uses only local objects, so
    ''' it shares no state with the other readers. It returns the first result table, or Nothing
    ''' with the exception in FuncEx after a message box or log line chosen by blnMsgBoxAlert.
    ''' </summary>
    Function GetSQLiteDataTable_FromPath(ByVal strQuery As String, strDatabasePath As String, Optional ByVal blnMsgBoxAlert As Boolean = True, Optional ByRef FuncEx As Exception = Nothing) As DataTable
        Dim SQLiteConn As SQLiteConnection = Nothing
        Dim MyDataAdapter As SQLiteDataAdapter = Nothing
        Try

            SQLiteConn = New SQLiteConnection("data source =" & strDatabasePath & ";Password =" & strDBPassword)
            SQLiteConn.Open()

            MyDataAdapter = New SQLiteDataAdapter(strQuery, SQLiteConn)
            MyDataAdapter.SelectCommand.CommandType = CommandType.Text
            Dim MyDataSet As New DataSet
            MyDataAdapter.Fill(MyDataSet)


            ' A query with no result set makes Tables(0) throw inside the Try, so that case also
            ' returns Nothing.
            Return MyDataSet.Tables(0)


        Catch ex As Exception
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteErrorLogFileFUNC(ex.Message)
            End If

            FuncEx = ex
            Return Nothing
        Finally
            If Not IsNothing(MyDataAdapter) Then MyDataAdapter.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Takes the same steps as GetSQLiteDataTable_FromPath, but the file is strDBPath plus
    ''' strActiveDB. The connection, adapter and dataset are the module-level fields, so each call
    ''' replaces the ones left by the previous call.
    ''' </summary>
    Function GetSQLiteDataTable(ByVal strQuery As String, ByVal strActiveDB As String, Optional ByVal blnMsgBoxAlert As Boolean = True, Optional ByRef FuncEx As Exception = Nothing) As DataTable

        Try
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & strActiveDB & ";Password =" & strDBPassword)
            SQLiteConn.Open()

            MyDataAdapter = New SQLiteDataAdapter(strQuery, SQLiteConn)
            MyDataAdapter.SelectCommand.CommandType = CommandType.Text
            MyDataSet = New DataSet
            MyDataAdapter.Fill(MyDataSet)


            Return MyDataSet.Tables(0)


        Catch ex As Exception
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteErrorLogFileFUNC(ex.Message)
            End If

            FuncEx = ex
            Return Nothing
        Finally
            If Not IsNothing(MyDataAdapter) Then MyDataAdapter.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()
        End Try

    End Function
    ''' <summary>
    ''' Returns the first column of the first row as text, e.g. a count query that yields 42 returns
    ''' "42". An empty result gives an empty string. An error gives Nothing after a message box,
    ''' with no option to log instead.
    ''' </summary>
    Function GetSQLiteDataString(ByVal strQuery As String, ByVal strActiveDB As String) As String
        Dim strCount As String = String.Empty

        Try
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & strActiveDB & ";Password =" & strDBPassword)
            SQLiteConn.Open()

            MyDataAdapter = New SQLiteDataAdapter(strQuery, SQLiteConn)
            MyDataAdapter.SelectCommand.CommandType = CommandType.Text
            MyDataSet = New DataSet
            MyDataAdapter.Fill(MyDataSet)

            If Not IsNothing(MyDataSet.Tables(0)) Then
                If MyDataSet.Tables(0).Rows.Count > 0 Then
                    strCount = MyDataSet.Tables(0).Rows(0)(0).ToString
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return Nothing

        Finally
            If Not IsNothing(MyDataAdapter) Then MyDataAdapter.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()
        End Try

        Return strCount
    End Function
    ''' <summary>
    ''' Returns an open reader that owns its connection, so the caller must close the reader to
    ''' release the database file. On failure it shows a message box and returns Nothing.
    ''' </summary>
    Function GetSQLiteDataReader(ByVal strQuery As String, ByVal strActiveDB As String) As SQLiteDataReader
        Try
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & strActiveDB & ";Password =" & strDBPassword)
            SQLiteConn.Open()


            MyCommand = New SQLiteCommand(strQuery, SQLiteConn)
            ' The connection closes when the caller closes the reader.
            Return MyCommand.ExecuteReader(CommandBehavior.CloseConnection)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return Nothing

        Finally
            ' The connection is not closed here, because closing it would invalidate the returned
            ' reader.
            If Not IsNothing(MyDataAdapter) Then MyDataAdapter.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Builds the command from the connection and hands it to the adapter, so every result table
    ''' comes back in one DataSet. On failure it returns Nothing after a message box.
    ''' </summary>
    Function GetSQLLiteDataSet(ByVal strQuery As String, ByVal strActiveDb As String) As DataSet
        Dim adapter As SQLiteDataAdapter = Nothing
        Dim sqlite_Conn As SQLiteConnection = Nothing
        Dim datasource As DataSet = Nothing
        Dim command As SQLiteCommand = Nothing
        Try
            sqlite_Conn = New SQLiteConnection("Data Source =" & strDBPath & strActiveDb & ";Password =" & strDBPassword & "")
            sqlite_Conn.Open()
            command = sqlite_Conn.CreateCommand
            command.CommandText = strQuery
            adapter = New SQLiteDataAdapter(command)
            datasource = New DataSet
            adapter.Fill(datasource)
            Return (datasource)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            Return Nothing
        Finally
            If Not IsNothing(adapter) Then adapter.Dispose()
            If Not IsNothing(datasource) Then datasource.Dispose()
            If Not IsNothing(sqlite_Conn) Then If sqlite_Conn.State = ConnectionState.Open Then sqlite_Conn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns 1 when the statement runs without throwing and 0 otherwise, ignoring the scalar
    ''' result. bnlMsgBox chooses a message box or a log line for the error.
    ''' </summary>
    Function UpdateSQLLiteTabelQuery(ByVal strQuery As String, ByVal strActiveDb As String, Optional ByVal bnlMsgBox As Boolean = True) As Integer
        Dim SuccessfulFlag As Integer = 0
        Dim SQLiteConn As SQLiteConnection = Nothing
        Dim sqlCmd As SQLiteCommand = Nothing

        Try
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & strActiveDb & ";Password =" & strDBPassword)
            SQLiteConn.Open()

            sqlCmd = New SQLiteCommand(strQuery, SQLiteConn)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.ExecuteScalar()
            SuccessfulFlag = 1

        Catch ex As Exception
            If bnlMsgBox Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteErrorLogFileFUNC(ex.Message)
            End If

        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()

        End Try

        Return SuccessfulFlag
    End Function

    ''' <summary>
    ''' Runs an insert inside a transaction and returns the new rowid, or 0 on failure.
    ''' </summary>
    Function InsertSQLLiteRecordQuery(ByVal strQuery As String, ByVal strActiveDb As String, Optional ByVal blnMsgBoxAlert As Boolean = True) As Long
        Dim SQLiteConn As SQLiteConnection = Nothing
        Dim sqlCmd As SQLiteCommand = Nothing
        Dim SQLiteTrans As SQLiteTransaction = Nothing
        Dim LastRecordid As Long = 0


        Try
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & strActiveDb & ";Password =" & strDBPassword)
            SQLiteConn.Open()

            SQLiteTrans = SQLiteConn.BeginTransaction()
            sqlCmd = New SQLiteCommand(strQuery, SQLiteConn)
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.ExecuteNonQuery()

            ' LastInsertRowId is read on the same fresh connection before Commit, so it reflects
            ' this statement. If the statement inserted nothing, it stays at the connection's
            ' initial value of 0.
            LastRecordid = SQLiteConn.LastInsertRowId
            SQLiteTrans.Commit()

        Catch ex As Exception
            ' Rollback runs only if BeginTransaction succeeded. A failure while opening leaves
            ' SQLiteTrans as Nothing and LastRecordid as 0.
            If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteErrorLogFileFUNC("InsertSQLLiteRecordQuery: - " & ex.Message)
            End If

        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()
            If Not SQLiteTrans Is Nothing Then SQLiteTrans.Dispose()

        End Try
        Return LastRecordid
    End Function
    ''' <summary>
    ''' Returns True when a file named strActiveDB already exists in the strDBPath folder; it
    ''' neither opens nor checks the file.
    ''' </summary>
    Function DuplicateDataBase(strActiveDB As String) As Boolean

        Return System.IO.File.Exists(strDBPath & strActiveDB)
    End Function
    ''' <summary>
    ''' Looks up the Source_Config row whose SourceId equals strSQLID and returns a tested SQL
    ''' Server connection string. It returns an empty string when the lookup fails, no row matches,
    ''' or the test connection fails. The shared strSQlConnectionString is assigned before the test,
    ''' so that value changes even when the returned string is empty.
    ''' </summary>
    Function GetSqlconnectionString(strSQLID As String, Optional ByVal blnMsgBoxAlert As Boolean = True, Optional ByRef FuncEx As Exception = Nothing) As String

        Dim sqlConnectionString As String = String.Empty
        Try

            Dim Query As String
            Dim strDatabaseName As String = String.Empty
            Dim strServer As String = String.Empty
            ' Single quotes in the id are doubled so the value stays inside the quoted literal,
            ' e.g. a'b becomes a''b.
            Query = "Select * from Source_Config where SourceId='" & Replace(strSQLID, "'", "''") & "'"
            ' A message box is always used for this lookup's errors. Any error also lands in
            ' FuncEx and is logged with the query passed through Encrypt, and Exit Try then
            ' returns the empty string.
            Dim DS = GetSQLiteDataTable(Query, strConfigDBName, True, FuncEx)
            If Not FuncEx Is Nothing Then
                WriteErrorLogFileXml("SQLite", String.Empty, "Source Information", String.Empty, Encrypt(Query), String.Empty, FuncEx.Message)

                Exit Try
            End If

            Query = String.Empty
            If DS IsNot Nothing AndAlso DS.Rows.Count > 0 Then
                strDatabaseName = DS.Rows(0).Item("SourceDataBase")

                ' Port 1433, the SQL Server default, is left off the server name. Any other port
                ' is appended after a comma, e.g. server db1 with port 1450 gives db1,1450.
                If DS.Rows(0).Item("SourcePort").ToString = "1433" Then
                    strServer = DS.Rows(0).Item("SourceServer")
                Else
                    strServer = DS.Rows(0).Item("SourceServer").ToString & "," & DS.Rows(0).Item("SourcePort").ToString
                End If


                ' An authentication value of S uses the stored user name and password. Any other
                ' value, including an empty one, uses Windows integrated security.
                If DS.Rows(0).Item("SourceAuthentication").ToString = "S" Then
                    strSQlConnectionString = "Data Source=" & strServer & ";Initial Catalog=" & strDatabaseName & ";Persist Security Info=True;User ID=" & DS.Rows(0).Item("SourceUserName").ToString & ";password=" & DS.Rows(0).Item("SourcePassword").ToString & ";Connect Timeout=30;"
                Else
                    strSQlConnectionString = "Data Source=" & strServer & ";Initial Catalog=" & strDatabaseName & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"

                End If

                ' The string is opened and closed once as a test, and it becomes the return value
                ' only if that test succeeds.
                Try
                    Dim Conn As New SqlConnection(strSQlConnectionString)
                    Conn.Open()
                    Conn.Close()
                    sqlConnectionString = strSQlConnectionString
                Catch ex As Exception
                    WriteErrorLogFileFUNC("CANNOT CONNECT TO:- " & ex.Message)
                    If blnMsgBoxAlert Then
                        MsgBox(ex.Message, MsgBoxStyle.Information, "CANNOT CONNECT TO" & DS.Rows(0).Item("SourceAlias").ToString)
                    Else
                        WriteErrorLogFileFUNC("CANNOT CONNECT TO" & DS.Rows(0).Item("SourceAlias").ToString & " : - " & ReplaceStr1(ex.Message))
                    End If
                    sqlConnectionString = String.Empty

                End Try

            End If
        Catch ex As Exception
            WriteErrorLogFileFUNC("GetSqlconnectionString:- " & ex.Message)
        End Try
        Return sqlConnectionString
    End Function

    ''' <summary>
    ''' Its parameters shadow the shared strDBPath and strDBPassword, so it tests whatever full file
    ''' path and password it is given. On failure it returns False and passes the exception back
    ''' through OutEx.
    ''' </summary>
    Public Function CheckSQLiteDatbaseConnectivity(strDBPath As String, strDBPassword As String, ByRef OutEx As Exception) As Boolean
        Try

            Dim SQLiteConn As SQLiteConnection
            SQLiteConn = New SQLiteConnection("data source =" & strDBPath & ";Password =" & strDBPassword, True)
            SQLiteConn.Open()
            If SQLiteConn.State = ConnectionState.Open Then
                SQLiteConn.Close()
                SQLiteConn.Dispose()
            End If
            Return True
        Catch ex As Exception
            OutEx = ex
            Return False
        End Try
    End Function

End Module
