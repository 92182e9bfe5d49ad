' Compile gaps of Report_Module_Setup filled minimally so TalveTor builds; the designer (the ~80
' controls its code uses), CreateSQLDataBaseTable and TempLicenseValidate are the job of the
' Report_Module_Setup issue.
Partial Public Class Report_Module_Setup

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Name = "Report_Module_Setup"
        Me.Text = "Report_Module_Setup"
    End Sub

    Private Sub CreateSQLDataBaseTable()
        Throw New NotImplementedException("CreateSQLDataBaseTable")
    End Sub

    Private Sub TempLicenseValidate()
        Throw New NotImplementedException("TempLicenseValidate")
    End Sub
End Class
