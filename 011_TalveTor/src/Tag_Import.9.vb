' Compile gaps of Tag_Import filled minimally so TalveTor builds; the import and download routines
' are the job of the Tag_Import issue.
Partial Public Class Tag_Import
    Private Sub InitializeGrid()
    End Sub
    Private Sub Import_Tag_Mapping()
        Throw New NotImplementedException("Import_Tag_Mapping")
    End Sub
    Private Sub Import_Graph_Settings()
        Throw New NotImplementedException("Import_Graph_Settings")
    End Sub
    Private Sub Import_Graph_Tag_Mapping()
        Throw New NotImplementedException("Import_Graph_Tag_Mapping")
    End Sub
    Private Sub Import_Unit_SubUnit_Mapping(ByVal strSheet As String)
        Throw New NotImplementedException("Import_Unit_SubUnit_Mapping")
    End Sub
    Private Sub Import_Product_Mapping()
        Throw New NotImplementedException("Import_Product_Mapping")
    End Sub
    Private Function Download_Graph_Settings() As DataTable
        Throw New NotImplementedException("Download_Graph_Settings")
    End Function
    Private Function Download_Graph_Tag_Mapping() As DataTable
        Throw New NotImplementedException("Download_Graph_Tag_Mapping")
    End Function
    Private Function DownloadUnit_SubUnit_Products(ByVal strSheet As String) As DataTable
        Throw New NotImplementedException("DownloadUnit_SubUnit_Products")
    End Function
    Private Function ValidateFormulaField(ByVal strValue As String, ByVal strType As String) As String
        Throw New NotImplementedException("ValidateFormulaField")
    End Function
End Class
