' Compile gaps of Report_Config filled minimally so TalveTor builds (Report_Config has no code in
' the repo); its handlers and these members are the job of the report-design issue.
Partial Public Class Report_Config
    Public Sub ControlMouseDown(sender As Object, e As MouseEventArgs)
    End Sub
    Public Sub cmbReportType_SelectedIndexChanged(sender As Object, e As EventArgs)
    End Sub
End Class

' User controls that Report_Config declares and nothing in the repo defines.
Public Class ucTagConfig
    Inherits UserControl
End Class
Public Class uc_WhereClause
    Inherits UserControl
End Class
Public Class ucReportSection
    Inherits UserControl
End Class
Public Class ucMoveRowCol
    Inherits UserControl
End Class
