' Runs SQL Server work for the rest of the program: it opens connections, calls stored procedures,
' fills DataSets and DataTables from text queries, and runs insert or update statements. Each
' routine builds its own SqlConnection from the connection string passed in, runs one command, and
' closes the connection in a Finally block, so the routines need no order of calls between them.
' Failures are caught rather than thrown. They come back as Nothing, a zero flag, an exception in
' a ByRef FuncEx argument, or a return message, and a message box or log line is chosen by
' blnMsgBoxAlert. GetSQLDataSet and GetSQLDataTable both write the module-level MySQLDatataset
' field, and GetSQLDataTable also reuses the SQLconn and MySQlDataAdapter fields.
Imports System.Data.SqlClient

Public Module modSQL
    Private MySQLDatataset As DataSet
    Private MySQLDataTable As DataTable

    Private SQLconn As SqlConnection = Nothing
    Private MySQlDataAdapter As SqlDataAdapter = Nothing
    Private SqlCommand As SqlCommand = Nothing

    ''' <summary>
    ''' Created without a connection string. ExecuteSP checks its State to decide whether to run on
    ''' it instead of on the connection it builds itself.
    ''' </summary>
    Private myGlobalConn As New SqlConnection

    '=============================================================================================================================================================================================
    'Function for connecting to the SQL DATABASE
    '=============================================================================================================================================================================================
    Public Function GetSQlConnection(ByVal strSQLConnString As String) As SqlConnection
        ' On success the opened connection is returned, and the caller then owns it and must close
        ' it. If the constructor or Open throws, the exception is swallowed and the function
        ' reaches its end, which returns Nothing.
        Dim Conn As SqlConnection = Nothing
        Try
            Conn = New SqlConnection(strSQLConnString)
            Conn.Open()
            Return Conn
        Catch ex As Exception
            Conn = Nothing
        End Try
    End Function

    Public Sub ExecuteSP(ByVal strStoredProc As String, ByVal sqlParams() As SqlParameter, ByVal strSQlConnectionString As String, ByRef ReturnMessage As String)
        ReturnMessage = String.Empty
        Dim strParamters As String = String.Empty
        Dim conn As New SqlConnection(strSQlConnectionString)
        Dim sqlCmd As New SqlCommand(strStoredProc, conn)
        ' When myGlobalConn is already open, the command is rebuilt on it, and the local conn is
        ' never opened.
        If myGlobalConn.State = ConnectionState.Open Then sqlCmd = New SqlCommand(strStoredProc, myGlobalConn)
        sqlCmd.CommandType = CommandType.StoredProcedure
        Try
            For Each Param As SqlParameter In sqlParams
                sqlCmd.Parameters.Add(Param)
                strParamters += "'" & Param.Value & "',"
            Next
            ' The local connection is opened only when the shared one is closed; an open shared
            ' connection is used as it is.
            If myGlobalConn.State = ConnectionState.Closed Then conn.Open()
            sqlCmd.ExecuteNonQuery()
            ' Reading Parameters("@Message") throws if no parameter of that name was passed, and
            ' that lands in the Catch. A Nothing or DBNull value becomes the fixed text ERROR
            ' PROCESSING RECORD.
            If sqlCmd.Parameters("@Message").Value Is Nothing OrElse sqlCmd.Parameters("@Message").Value Is DBNull.Value Then
                ReturnMessage = "ERROR PROCESSING RECORD"
            Else
                ReturnMessage = sqlCmd.Parameters("@Message").Value
            End If
        Catch ex As Exception
            ' Single quotes in the error text become double quotes, e.g. Invalid 'x' becomes
            ' Invalid "x".
            ReturnMessage = ex.Message.Replace("'", ChrW(34))
        Finally
            ' Cleanup runs only when the shared connection is closed. When it is open, the command
            ' and the local connection are not disposed here, and the shared connection stays
            ' open.
            If myGlobalConn.State = ConnectionState.Closed Then
                sqlCmd.Dispose()
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills a new DataSet from a text query with CommandTimeout 0, which means wait indefinitely.
    ''' On failure it returns Nothing and hands the exception back through FuncEx. On success FuncEx
    ''' keeps whatever the caller passed in.
    ''' </summary>
    Public Function GetSQLDataSet(ByVal strQuery As String, ByVal strSQLConnString As String, Optional ByRef FuncEx As Exception = Nothing) As DataSet
        Dim Conn As SqlConnection = Nothing
        Dim MySQlDataAdapter As SqlDataAdapter = Nothing
        Try
            Conn = New SqlConnection(strSQLConnString)
            Conn.Open()
            MySQlDataAdapter = New SqlDataAdapter(strQuery, Conn)
            MySQlDataAdapter.SelectCommand.CommandTimeout = 0
            MySQlDataAdapter.SelectCommand.CommandType = CommandType.Text
            MySQLDatataset = New DataSet
            MySQlDataAdapter.Fill(MySQLDatataset)
            Return MySQLDatataset
        Catch ex As Exception
            FuncEx = ex
            Return Nothing
        Finally
            If Not IsNothing(MySQlDataAdapter) Then MySQlDataAdapter.Dispose()
            If Not IsNothing(MySQLDatataset) Then MySQLDatataset.Dispose()
            If Not IsNothing(Conn) Then If Conn.State = ConnectionState.Open Then Conn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Gets a SQL Data table from a Sql Query 
    ''' </summary>
    ''' <param name="strQuery">Query to Execute</param>
    ''' <returns>DataTable </returns>
    Public Function GetSQLDataTable(ByVal strQuery As String, ByVal strConnectionString As String, Optional ByVal blnMsgBoxAlert As Boolean = True, Optional ByRef FuncEx As Exception = Nothing) As DataTable
        ' Stays Nothing unless the fill succeeds, so every failure path returns Nothing after the
        ' alert and log steps below.
        Dim DataTable As DataTable = Nothing

        ' Every query is written to the log before it runs, whether or not it later fails.
        WriteErrorLogFileFUNC(vbNewLine & "Query:-" & strQuery)
        Try
            SQLconn = New SqlConnection(strConnectionString)
            SQLconn.Open()
            MySQlDataAdapter = New SqlDataAdapter(strQuery, SQLconn)
            MySQlDataAdapter.SelectCommand.CommandType = CommandType.Text
            MySQlDataAdapter.SelectCommand.CommandTimeout = 0
            MySQLDatataset = New DataSet
            MySQlDataAdapter.Fill(MySQLDatataset)
            ' Only the first result table is returned, and any further result sets from a batch
            ' are dropped. A query that yields no result set makes Tables(0) throw into the Catch.
            DataTable = MySQLDatataset.Tables(0)
            MySQlDataAdapter.Dispose()
            MySQlDataAdapter.Dispose()
        Catch ex As Exception
            ' blnMsgBoxAlert picks between a message box and a log line passed through
            ' ReplaceStr1. The Error log line and FuncEx are set in both cases.
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information, "SQL ERROR")
            Else
                WriteErrorLogFileFUNC("SQL ERROR : - " & ReplaceStr1(ex.Message))
            End If
            WriteErrorLogFileFUNC("Error:-" & ex.Message)
            FuncEx = ex
        Finally
            If Not IsNothing(MySQlDataAdapter) Then MySQlDataAdapter.Dispose()
            If Not IsNothing(MySQLDatataset) Then MySQLDatataset.Dispose()
            If Not IsNothing(SQLconn) Then If SQLconn.State = ConnectionState.Open Then SQLconn.Close()
        End Try
        Return DataTable
    End Function


    ''' <summary>
    ''' Runs one text statement and returns 1 when it completes without throwing, or 0 otherwise.
    ''' The value is a success flag, not an inserted row id.
    ''' </summary>
    Function InsertSQLRecordQuery(ByVal strQuery As String, ByVal strConnectionString As String, Optional blnMsgBoxAlert As Boolean = True) As Long
        Dim SQLiteConn As SqlConnection = Nothing
        Dim sqlCmd As SqlCommand = Nothing
        Dim SQLiteTrans As SqlTransaction = Nothing
        Dim LastRecordid As Long = 0


        Try
            SQLiteConn = New SqlConnection(strConnectionString)
            SQLiteConn.Open()

            sqlCmd = New SqlCommand(strQuery, SQLiteConn)
            sqlCmd.CommandType = CommandType.Text
            ' The scalar result is discarded; only whether the call throws decides the flag.
            sqlCmd.ExecuteScalar()
            LastRecordid = 1
        Catch ex As Exception
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                WriteErrorLogFileFUNC("InsertSQLRecordQuery: - " & ex.Message)
            End If

        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()
            If Not SQLiteTrans Is Nothing Then SQLiteTrans.Dispose()

        End Try
        Return LastRecordid
    End Function
    ''' <summary>
    ''' Follows the same pattern as InsertSQLRecordQuery but with no command timeout, returning 1 on
    ''' success and 0 on failure. The shared strSQlError is cleared first and set to the exception
    ''' message on failure, so callers can read the reason after a 0 result.
    ''' </summary>
    Function UpdateSQLTabelQuery(ByVal strQuery As String, ByVal strConnectionString As String, Optional ByVal blnMsgBoxAlert As Boolean = True) As Integer
        Dim SuccessfulFlag As Integer = 0
        strSQlError = String.Empty
        Dim SQLiteConn As SqlConnection = Nothing
        Dim sqlCmd As SqlCommand = Nothing

        Try
            SQLiteConn = New SqlConnection(strConnectionString)
            SQLiteConn.Open()

            sqlCmd = New SqlCommand(strQuery, SQLiteConn)
            sqlCmd.CommandTimeout = 0
            sqlCmd.CommandType = CommandType.Text
            sqlCmd.ExecuteScalar()
            SuccessfulFlag = 1

        Catch ex As Exception
            If blnMsgBoxAlert Then
                MsgBox(ex.Message, MsgBoxStyle.Information)
            Else
                ' With alerts off, the message is logged twice: once on its own and once after the
                ' failing query text.
                WriteErrorLogFileFUNC(ex.Message)
                WriteErrorLogFileFUNC(strQuery & vbNewLine & ex.Message)
            End If
            strSQlError = ex.Message
        Finally
            If Not IsNothing(sqlCmd) Then sqlCmd.Dispose()
            If Not IsNothing(SQLiteConn) Then If SQLiteConn.State = ConnectionState.Open Then SQLiteConn.Close()

        End Try

        Return SuccessfulFlag
    End Function


End Module
