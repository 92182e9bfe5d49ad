Imports System.Configuration
Imports System.Data.SQLite

' Mono's configuration system is not safe to load from parallel test collections (the settings then read as
' Nothing), so the tests of this assembly run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Makes the config database once for the tests, the way the programs start: folder, file name and
''' password come from the settings (App.config), and the file is made from Database/ConfigDB.sql.
''' </summary>
Public Class ConfigDatabase

    Public Sub New()
        Dim strFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ConfigDBPath"))
        strDBPath = strFolder & Path.DirectorySeparatorChar
        strConfigDBName = ConfigurationManager.AppSettings("ConfigDBName")
        strDBPassword = ConfigurationManager.AppSettings("ConfigDBPassword")
        If File.Exists(strDBPath & strConfigDBName) Then File.Delete(strDBPath & strConfigDBName)
        Directory.CreateDirectory(strFolder)
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "ConfigDB.sql")), objConn)
                objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class

<CollectionDefinition("ConfigDB")>
Public Class ConfigDatabaseCollection
    Implements ICollectionFixture(Of ConfigDatabase)
End Class
