Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

End Class
