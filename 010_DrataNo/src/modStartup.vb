Imports System.Configuration
Imports System.IO

''' <summary>
''' Settings of DrataNo (App.config, appSettings): where the config database is, its password,
''' the mode (intApplicationType: 0 report builder, 1 report scheduler, 2 CSV scheduler,
''' 3 database restore, 10 auto report viewer, 11 builder with tag selection) and the cache folder.
''' </summary>
Public Module modStartup

    ''' <summary>Copies the settings into the globals the program reads.</summary>
    Public Sub LoadSettings()
        strApplicationName = My.Application.Info.Title
        intApplicationType = CInt(Val(ConfigurationManager.AppSettings("ApplicationType") & ""))
        strDBPath = SettingFolder("ConfigDBPath")
        strConfigDBName = ConfigurationManager.AppSettings("ConfigDBName") & ""
        strDBPassword = ConfigurationManager.AppSettings("ConfigDBPassword") & ""
        ' the audit routine of the shared custom-function class (CreateAuditLog) reads the same config database
        clsCustomizeFunction.strDBPath = strDBPath : clsCustomizeFunction.strConfigDBName = strConfigDBName : clsCustomizeFunction.strDBPassword = strDBPassword
        strCachePath = SettingFolder("CachePath")
    End Sub

    ''' <summary>A folder setting, relative to the program's folder unless rooted, ending with a separator.</summary>
    Private Function SettingFolder(ByVal strKey As String) As String
        Dim strFolder As String = ConfigurationManager.AppSettings(strKey) & ""
        If Not Path.IsPathRooted(strFolder) Then strFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFolder)
        If Not strFolder.EndsWith(Path.DirectorySeparatorChar) Then strFolder &= Path.DirectorySeparatorChar
        Return strFolder
    End Function

    ''' <summary>
    ''' The startup form. SplashScreen_Load empties strDBPassword (the config database it was
    ''' written for had none); the shared config database has one, so the password the settings
    ''' gave is put back once that Load handler has run, before the connection tick.
    ''' </summary>
    Public Function CreateStartupForm() As SplashScreen
        Dim strPassword As String = strDBPassword
        Dim frmSplash As New SplashScreen
        AddHandler frmSplash.Load, Sub(sender As Object, e As EventArgs) strDBPassword = strPassword
        Return frmSplash
    End Function

End Module
