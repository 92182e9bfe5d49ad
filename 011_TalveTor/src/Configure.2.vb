Partial Class Configure
    Inherits System.Windows.Forms.Form

End Class
