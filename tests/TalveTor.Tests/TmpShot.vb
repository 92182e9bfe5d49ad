Public Class TmpShot
    <Fact>
    Public Sub Shot()
        Using d As New Dialogs
            Dim mdi As MDIParent1 = LogIn("admin", "admin")
            Dim t As New ReportDesignTests
            t.ReportConfig_DesignReopenGraphPreviewCopyDelete_NoDelete(mdi, d)
        End Using
    End Sub
End Class
