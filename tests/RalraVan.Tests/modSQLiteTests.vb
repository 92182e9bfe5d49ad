''' <summary>
''' Exercises the SQLite helpers against the config database that the shared ConfigDB collection
''' fixture builds once. The constructor takes that fixture, so xUnit makes it before any test here
''' runs; the helpers then find the file through the globals strDBPath, strConfigDBName and
''' strDBPassword that it set. Tests add Units and Source_Config rows to the same file, so each one
''' checks only rows it made itself or rows the script seeds, such as the admin user and the single
''' ApplicationSetup row. One test swaps the global password and restores it in Finally, since later
''' calls read it.
''' </summary>
<Collection("ConfigDB")>
Public Class modSQLiteTests

    Private ReadOnly objDatabase As ConfigDatabase

    Public Sub New(ByVal database As ConfigDatabase)
        objDatabase = database
    End Sub

    <Fact>
    Public Sub InsertUpdateAndReadBackARow()
        ' The returned Long is the new row's id; a positive value shows the insert took, and it
        ' gives the key the next statements use.
        Dim lngUnitId As Long = InsertSQLLiteRecordQuery("Insert Into Units (UnitSrno,UnitName,UnitCode,UnitDesc,CreatedBy,ModifedBy) Values (1,'BOILER','B1','STEAM','admin','admin')", strConfigDBName, False)
        Assert.True(lngUnitId > 0)

        Assert.Equal(1, UpdateSQLLiteTabelQuery("Update Units Set UnitName='BOILER 2' Where UnitID = " & lngUnitId, strConfigDBName, False))

        Dim dtUnit As DataTable = GetSQLiteDataTable("select * from Units where UnitId=" & lngUnitId, strConfigDBName, False)
        Assert.Equal("BOILER 2", dtUnit.Rows(0)("UnitName"))
        Assert.Equal("B1", GetSQLiteDataString("select UnitCode from Units where UnitId=" & lngUnitId, strConfigDBName))
    End Sub

    <Fact>
    Public Sub ReaderRowsCanBeReadAndAWriteFollows()
        ' The reader is disposed before the insert that follows, so the test shows a write still
        ' succeeds once a reader from the same helpers has been used and closed.
        Using rdrUser As System.Data.SQLite.SQLiteDataReader = GetSQLiteDataReader("Select LoginName from Users Where LoginName='admin'", strConfigDBName)
            Assert.True(rdrUser.Read())
            Assert.Equal("admin", rdrUser("LoginName"))
        End Using
        Assert.True(InsertSQLLiteRecordQuery("Insert Into Units (UnitSrno,UnitName,UnitCode,UnitDesc,CreatedBy,ModifedBy) Values (2,'PUMP','P1','WATER','admin','admin')", strConfigDBName, False) > 0)
    End Sub

    <Fact>
    Public Sub BadQueryIsCaughtAndLogged()
        Dim objEx As Exception = Nothing
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "PdfReport"))

        Dim dtResult As DataTable = GetSQLiteDataTable("select * from NoSuchTable", strConfigDBName, False, objEx)

        Assert.Null(dtResult)
        Assert.NotNull(objEx)
        Assert.Contains("NoSuchTable", objEx.Message)
        ' The whole exception message must appear in the log file, not just the missing table's
        ' name.
        Assert.Contains(objEx.Message, File.ReadAllText(Path.Combine(Application.StartupPath, "PdfReport", "Log.txt")))
        Assert.Equal(0, UpdateSQLLiteTabelQuery("Update NoSuchTable Set X=1", strConfigDBName, False))
    End Sub

    <Fact>
    Public Sub WrongPasswordDoesNotReadTheDatabase()
        Dim strPassword As String = strDBPassword
        Dim objEx As Exception = Nothing
        Try
            ' strDBPassword is global state that the SQLite helpers read for their connection, so
            ' changing it affects the next call.
            strDBPassword = "wrong"
            Assert.Null(GetSQLiteDataTable("select * from Users", strConfigDBName, False, objEx))
            Assert.NotNull(objEx)
        Finally
            strDBPassword = strPassword
        End Try
        ' This runs after the restore, so a pass shows the password is back and the file is still
        ' readable.
        Assert.Equal(1, GetSQLiteDataTable("select * from ApplicationSetup", strConfigDBName, False).Rows.Count)
    End Sub

    <Fact>
    Public Sub ConnectivityCheckHandsBackItsError()
        Dim objEx As Exception = Nothing

        ' A path inside a folder that does not exist fails and fills the ByRef exception; the real
        ' path then returns True.
        Assert.False(CheckSQLiteDatbaseConnectivity(Path.Combine(strDBPath, "NoSuchFolder", strConfigDBName), strDBPassword, objEx))
        Assert.NotNull(objEx)
        Assert.True(CheckSQLiteDatbaseConnectivity(strDBPath & strConfigDBName, strDBPassword, objEx))
    End Sub

    <Fact>
    Public Sub SourceThatNeverAnswersEndsTheConnectionTest()
        ' A server that takes the connection and never answers.
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        ' Port 0 let the system choose a free port; it is read back here and written into
        ' SourcePort.
        Dim intPort As Integer = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
        Dim lngSourceId As Long = InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword) VALUES ('SQL','Silent','S','127.0.0.1','" & intPort & "','Plant','sa','x')", strConfigDBName, False)

        ' The call runs on a task so that a hang shows up as the 90-second wait failing, not as a
        ' stuck test run.
        Dim objTest As Task(Of String) = Task.Run(Function() GetSqlconnectionString(lngSourceId, False))
        Assert.True(objTest.Wait(TimeSpan.FromSeconds(90)))
        ' The test expects an empty string back for a source that accepts the connection but never
        ' answers.
        Assert.Equal("", objTest.Result)
        objListener.Stop()
    End Sub

    <Fact>
    Public Sub AdministratorPasswordMatchesTheLoginCheck()
        ' LoginForm compares Users.UserPassword with clsCryptography.Encrypt of the typed password.
        Dim dtUser As DataTable = GetSQLiteDataTable("Select * from Users Where LoginName='admin'", strConfigDBName, False)
        ' Encrypt must give the same output for the same input each time, because the stored value
        ' is compared in its encrypted form.
        Assert.Equal(clsCryptography.Encrypt("admin"), dtUser.Rows(0)("UserPassword").ToString)
    End Sub

End Class
