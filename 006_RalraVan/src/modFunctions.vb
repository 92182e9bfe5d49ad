Imports System.IO

''' <summary>
''' Functions DrataNo (report builder, viewer, scheduler) calls from the functions library: the
''' licence state at start, the SQL Server log database, file names of saved reports, shift ends
''' and the report library's version.
''' </summary>
Public Module modFunctions

    ''' <summary>
    ''' Reads ApplicationSetup and decides the licence: "L" only when the stored activation key is
    ''' the serial of this machine's fingerprint (the same test as the module setup screen), else
    ''' "NL". Also sets the licensed and configured tag counts and the upgrade message.
    ''' </summary>
    Public Sub CheckApplicationSetup(ByVal blnMsgBoxAlert As Boolean)
        strApplicationLicense = "NL"
        ApplicationSetup_DT = GetSQLiteDataTable("SELECT * FROM ApplicationSetup", strConfigDBName, blnMsgBoxAlert)
        If ApplicationSetup_DT Is Nothing OrElse ApplicationSetup_DT.Rows.Count = 0 Then Exit Sub

        Dim strActivationKey As String = ApplicationSetup_DT.Rows(0)("ActivationKey") & ""
        If strActivationKey <> String.Empty Then
            Dim strSerialNumber As String = Replace(Security.FingerPrint.Value.ToString(), "-", "")
            strSerialNumber = SerialFromKey(intApplicationModuleKey + FromBase36(strSerialNumber.Substring(0, 5)))
            If strSerialNumber <> String.Empty AndAlso strSerialNumber = strActivationKey Then strApplicationLicense = "L"
        End If

        Dim strTagCount As String = clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("TagCount") & "")
        intLicenseTagCount = CInt(Val(strTagCount))
        Dim dtTags As DataTable = GetSQLiteDataTable("SELECT COUNT(*) AS TagCount FROM Tag_Configuration", strConfigDBName, blnMsgBoxAlert)
        If dtTags IsNot Nothing AndAlso dtTags.Rows.Count > 0 Then intConfiguredTagCount = CInt(dtTags.Rows(0)("TagCount"))
        strLicenseUpgradeMsg = "CONFIGURED TAGS (" & intConfiguredTagCount & ") ARE MORE THAN LICENSED TAGS (" & intLicenseTagCount & ")." &
            vbNewLine & "APPLICATION RUNNING IN DEMO MODE. PLEASE UPGRADE LICENSE."
    End Sub

    ''' <summary>
    ''' Sets strSQlConnectionString to the SQL Server log database (e-signature and print logs) of
    ''' ApplicationSetup: SourceServer, SourcePort, SourceDataBase, SourceAuthentication ("S" = SQL
    ''' login with SourceUserName and SourcePassword, else Windows).
    ''' </summary>
    Public Function GetLogSQLConnectionString() As String
        Dim objRow As DataRow = ApplicationSetup_DT.Rows(0)
        Dim strServer As String = objRow("SourceServer") & ""
        If objRow("SourcePort") & "" <> String.Empty AndAlso objRow("SourcePort") & "" <> "1433" Then strServer &= "," & objRow("SourcePort")
        If objRow("SourceAuthentication") & "" = "S" Then
            strSQlConnectionString = "Data Source=" & strServer & ";Initial Catalog=" & objRow("SourceDataBase") & ";Persist Security Info=True;User ID=" & objRow("SourceUserName") & ";password=" & objRow("SourcePassword") & ";Connect Timeout=30;"
        Else
            strSQlConnectionString = "Data Source=" & strServer & ";Initial Catalog=" & objRow("SourceDataBase") & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"
        End If
        Return strSQlConnectionString
    End Function

    ''' <summary>
    ''' Full name under which a report is saved in strFolder: report name, unit and period of the
    ''' report (ReportFormDataTable), e.g. "Daily Log_Mixer_20240101_0000_20240101_2359.pdf".
    ''' Returns "" when no name can be made.
    ''' </summary>
    Public Function SaveFile(ByVal strFolder As String) As String
        Try
            Dim objRow As DataRow = ReportFormDataTable.Rows(0)
            Dim lstParts As New List(Of String) From {objRow("ReportName") & ""}
            If objRow("Unit_Name") & "" <> String.Empty Then lstParts.Add(objRow("Unit_Name") & "")
            If objRow("ShiftName") & "" <> String.Empty Then lstParts.Add(objRow("ShiftName") & "")
            lstParts.Add(CDate(objRow("FromDateTime")).ToString("yyyyMMdd_HHmm"))
            lstParts.Add(CDate(objRow("ToDateTime")).ToString("yyyyMMdd_HHmm"))
            Return Path.Combine(strFolder, RemoveIllegalFileNameChars(String.Join("_", lstParts), "-") & ".pdf")
        Catch ex As Exception
            WriteErrorLogFileFUNC("SaveFile:- " & ex.Message)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' End of a shift starting at strFromDateTime ("date FromTime"): the same day at ToTime, or the
    ''' next day when ToTime is not after FromTime (a night shift).
    ''' </summary>
    Public Function GetShiftEndDate(ByVal strFromDateTime As String, ByVal strFromTime As String, ByVal strToTime As String) As String
        Dim dtEnd As Date = CDate(TranslateDate(strFromDateTime) & " " & strToTime)
        If CDate("2000-01-01 " & strToTime) <= CDate("2000-01-01 " & strFromTime) Then dtEnd = dtEnd.AddDays(1)
        Return TranslateDateTime(dtEnd)
    End Function

    ''' <summary>File version of the report library (TalveRel.dll beside the program), e.g. "2.2.1.0".</summary>
    Public Function GetClassFileVersion() As String
        Dim strFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TalveRel.dll")
        If Not File.Exists(strFile) Then Return "0.0.0.0"
        Return FileVersionInfo.GetVersionInfo(strFile).FileVersion
    End Function

End Module
