Imports System.Configuration
Imports System.Data.SQLite
Imports System.IO
''' <summary>
''' Start of TalveTor: takes the config database's folder, file name and password from the
''' settings (App.config), makes the database from Database/ConfigDB.sql when the file is
''' absent, and shows LoginForm, which opens the main window.
''' </summary>
Public Module AppMain

    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim strError As String = OpenConfigDatabase()
        If strError <> String.Empty Then
            MsgBox(strError, MsgBoxStyle.Critical, strApplicationName)
            Exit Sub
        End If
        Application.Run(New LoginForm)
    End Sub

    ''' <summary>
    ''' Sets strDBPath, strConfigDBName and strDBPassword from the settings, creates the database
    ''' when absent and checks it opens. Returns "" or the error.
    ''' </summary>
    Public Function OpenConfigDatabase() As String
        strApplicationName = My.Application.Info.Title
        Dim strFolder As String = ConfigurationManager.AppSettings("ConfigDBPath") & ""
        If Not Path.IsPathRooted(strFolder) Then strFolder = Path.Combine(Application.StartupPath, strFolder)
        If Not strFolder.EndsWith(Path.DirectorySeparatorChar) Then strFolder &= Path.DirectorySeparatorChar
        strDBPath = strFolder
        strConfigDBName = ConfigurationManager.AppSettings("ConfigDBName") & ""
        strDBPassword = ConfigurationManager.AppSettings("ConfigDBPassword") & ""
        If Not File.Exists(strDBPath & strConfigDBName) Then
            Dim strError As String = CreateConfigDatabase(Path.Combine(Application.StartupPath, "Database", "ConfigDB.sql"))
            If strError <> String.Empty Then Return strError
        End If
        Return ConnectSQLiteDatbase()
    End Function

    ''' <summary>Makes the config database file from the schema script (tables and first-start rows).</summary>
    Public Function CreateConfigDatabase(ByVal strScriptFile As String) As String
        Try
            Directory.CreateDirectory(strDBPath)
            Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
                objConn.Open()
                Using objCmd As New SQLiteCommand(File.ReadAllText(strScriptFile), objConn)
                    objCmd.ExecuteNonQuery()
                End Using
            End Using
            Return String.Empty
        Catch ex As Exception
            Return ex.Message & vbNewLine & strDBPath & strConfigDBName
        End Try
    End Function

End Module
