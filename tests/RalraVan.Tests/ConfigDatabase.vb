Imports System.Configuration
Imports System.Data.SQLite

''' <summary>
''' Makes the config database once for the tests, the way the programs start: folder, file name and
''' password come from the settings (App.config), and the file is made from Database/ConfigDB.sql.
''' </summary>
Public Class ConfigDatabase

    Public Sub New()
        ' The settings file is opened by name: under Mono the test host's own configuration does not
        ' always hold this assembly's appSettings.
        Dim objSettings As KeyValueConfigurationCollection = ConfigurationManager.OpenExeConfiguration(GetType(ConfigDatabase).Assembly.Location).AppSettings.Settings
        Dim strFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, objSettings("ConfigDBPath").Value)
        strDBPath = strFolder & Path.DirectorySeparatorChar
        strConfigDBName = objSettings("ConfigDBName").Value
        strDBPassword = objSettings("ConfigDBPassword").Value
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
