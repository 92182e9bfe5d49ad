' Globals that every VB part reads through the functions library (DalviTor_2_2_Functions /
' TalveTor_Functions .modDeclaration). Where the config database lives and its password are not
' set here: each program sets strDBPath, strConfigDBName and strDBPassword from its own settings
' when it starts.
Public Module modDeclaration

    ' Config database (SQLite): folder (ending with a path separator), file name and password.
    Public strDBPath As String = String.Empty
    Public strConfigDBName As String = String.Empty
    Public strDBPassword As String = String.Empty

    ' SQL Server connection string last built by GetSqlconnectionString, and the last SQL error.
    Public strSQlConnectionString As String = String.Empty
    Public strSQlError As String = String.Empty

    ' Rows of the ApplicationSetup table, loaded by the program at start.
    Public ApplicationSetup_DT As DataTable

    ' The report being built: rows of the config tables for one report, loaded by the caller
    ' (Report_Builder, Report_Schedule) before CreateReport, and the e-signature log row.
    Public Reports_DT As DataTable
    Public Reports_Tables_DT As DataTable
    Public Reports_Tables_Cells_DT As DataTable
    Public Reports_Tables_Cells_Controls_DT As DataTable
    Public Reports_Tables_Cells_Controls_Tags_DT As DataTable
    Public Reports_Tables_Cells_Controls_Graph_DT As DataTable
    Public Reports_Tag_DataTable As DataTable
    Public Reports_ESignature_Log As DataTable
    ' Source data read for the report, one table per source.
    Public MySourceDataSet As New DataSet

    ' Log interval of the report in seconds.
    Public intLogInterval As Integer
    ' Progress shown while a report is built.
    Public strProgress As String = String.Empty
    Public strProgressSection As String = String.Empty
    Public lngProgress As Long
    ' Path of the last PDF report written.
    Public pdfPath As String = String.Empty
    ' Widest left and right page-header panels, indenting the report body.
    Public IndentationLeft As Single
    Public IndentationRight As Single

    ' "NL" runs the programs unlicensed (demo); only the programs' own licence checks change it.
    Public strApplicationLicense As String = "NL"
    Public intApplicationTimeLeft As Integer
    Public intApplicationType As Integer
    Public intApplicationModuleKey As Integer
    Public strApplicationName As String = String.Empty
    Public intBrandId As Integer
    Public intConfiguredTagCount As Integer
    Public intLicenseTagCount As Integer
    Public strLicenseUpgradeMsg As String = String.Empty
    Public strMacAddr As String = String.Empty
    Public strBIOSID As String = String.Empty
    Public strCPUid As String = String.Empty

    ' The user logged in and the rights of the open form.
    Public intUserId As Integer
    Public strLoginName As String = String.Empty
    Public strUserName As String = String.Empty
    Public intGroupId As Integer
    Public strUserGroupID As String = String.Empty
    Public strFormAccess As String = String.Empty
    Public intESignatureUserLevel As Integer

    ' Actions written to the user audit trail.
    Public strRecordInsert As String = "Record Inserted"
    Public strRecordUpdate As String = "Record Updated"
    Public strRecordDelete As String = "Record Deleted"

    ' Folder of cached files that DrataNo clears at start.
    Public strCachePath As String = String.Empty
    ' Key DrataNo hands to the PDF viewer's RegisterLicense at start (none here).
    Public SyncFusionLicense As String = String.Empty
    ' DrataNo mode (intApplicationType, from its settings) of the report builder with tag selection.
    Public Enum ApplicationTypes
        BuildingDemandSoftware = 11
    End Enum
    ' Toolbar colour (red, green, blue).
    Public intToolBarR As Integer
    Public intToolBarG As Integer
    Public intToolBarB As Integer

    ''' <summary>
    ''' Returns the application's version, ApplicationSetup.App_DBVersion (for example "2.2.1.0"),
    ''' when it is at least strVersion (for example "2.1.0.0"), otherwise an empty string. Callers
    ''' switch to the newer behaviour on a non-empty result; ApplicationSetup_DT must be loaded.
    ''' </summary>
    Public Function CheckApplicationVersion(ByVal strVersion As String) As String
        Dim objAppVersion As Version = Nothing
        Dim objVersion As Version = Nothing
        If ApplicationSetup_DT IsNot Nothing AndAlso ApplicationSetup_DT.Rows.Count > 0 AndAlso ApplicationSetup_DT.Columns.Contains("App_DBVersion") Then
            If Version.TryParse(ApplicationSetup_DT.Rows(0)("App_DBVersion").ToString, objAppVersion) AndAlso Version.TryParse(strVersion, objVersion) AndAlso objAppVersion >= objVersion Then
                Return objAppVersion.ToString
            End If
        End If
        Return String.Empty
    End Function

End Module
