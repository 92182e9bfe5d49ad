Partial Class Report_Config
    Inherits System.Windows.Forms.Form

    Private WithEvents Marque As ProgressBar
    Public WithEvents MessageLabel As Label
End Class
