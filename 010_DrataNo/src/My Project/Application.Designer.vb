Namespace My

    ' MyType WindowsForms: the compiler's Sub Main runs this application; SplashScreen is the startup
    ' form, and the program ends when it closes (Report_Builder and Report_Schedule end it with
    ' Application.Exit).
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Global.DrataNo.modStartup.LoadSettings()
            Me.MainForm = Global.DrataNo.modStartup.CreateStartupForm()
        End Sub

    End Class

End Namespace
