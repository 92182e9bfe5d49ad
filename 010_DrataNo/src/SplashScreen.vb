' The splash form's timer drives startup: it loads the application setup, opens the SQLite
' configuration database and checks licensed users, then settles the license state and shows the
' main form chosen by intApplicationType. Licensing has two stages. A configured tag count above
' the licensed limit marks the license "NL", and TempLicenseValidate can set it back to "L" from a
' dated trial record. Before hiding, the form prunes cache files older than 30 days. Shared state
' lives in module-level variables such as ApplicationSetup_DT, strApplicationLicense and
' intApplicationType, so the step order in the tick handler matters.
Imports System.IO
Imports Syncfusion.Licensing
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Class

Public NotInheritable Class SplashScreen
    Private strDateTime As DateTime

    ''' <summary>
    ''' Runs the whole startup sequence once. Every later decision reads the module-level values
    ''' that the first three calls fill in.
    ''' </summary>
    Private Sub tmrDatabaseConnection_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDatabaseConnection.Tick
        ' The timer is stopped first so the sequence cannot start again while message boxes below
        ' are waiting for the user.
        tmrDatabaseConnection.Enabled = False

        GetApplicationSetup()
        ' An empty return means the database opened. Any other text is treated as the error
        ' message shown in the Else branch.
        Dim strStatus = ConnectSQLiteDatbase()
        CheckLicenseUsers()

        If strStatus = String.Empty Then

            If ApplicationSetup_DT IsNot Nothing AndAlso ApplicationSetup_DT.Rows.Count > 0 Then
                ' ClientInstallation is stored encrypted. Only a decrypted value of "NA", combined
                ' with application type 0, makes this instance end other running copies of itself.
                If clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ClientInstallation").ToString()).ToString.Trim = "NA" Then
                    If intApplicationType = 0 Then
                        CheckForExistingInstance()
                    End If
                End If
            End If

            CheckApplicationSetup(True)
            ' The Syncfusion key is registered before any of the main forms below are created.
            Syncfusion.Licensing.SyncfusionLicenseProvider.RegisterLicense(SyncFusionLicense)
            ' Example: 120 configured tags against 100 licensed forces "NL". The upgrade message
            ' appears only when an activation key is stored, so installs without a key go silently
            ' to the trial check.
            If intConfiguredTagCount > intLicenseTagCount Then
                strApplicationLicense = "NL"
                If ApplicationSetup_DT IsNot Nothing AndAlso ApplicationSetup_DT.Rows.Count > 0 AndAlso ApplicationSetup_DT.Rows(0)("ActivationKey").ToString() <> String.Empty Then
                    MsgBox(strLicenseUpgradeMsg)
                End If
            End If
            ' Both an over-limit result and an already unlicensed state go through trial
            ' validation, which may set the state back to "L".
            If strApplicationLicense = "NL" Then
                TempLicenseValidate()
            End If
            ' Types 1, 2, 3 and 10 each open their own form. Type 0 and any other value open the
            ' report builder.
            If intApplicationType = 1 Then
                Report_Schedule.Show()
            ElseIf intApplicationType = 2 Then
                CSV_Schedular.Show()
            ElseIf intApplicationType = 3 Then
                Restore_DataBase.Show()
            ElseIf intApplicationType = 10 Then
                AutoReportViewer.Show()
            Else
                Report_Builder.Show()
            End If
            ' DeleteCacheFiles swallows its own errors, so cache problems do not stop the chosen
            ' form from staying open.
            DeleteCacheFiles()
            Me.Hide()
        Else
            ' End stops the process at once; no main form has been shown on this path.
            MsgBox(strStatus, MsgBoxStyle.Information)
            End
        End If
    End Sub

    ''' <summary>
    ''' Reads the first line of PeltetraLT.dll in the startup folder and decrypts it. Text
    ''' containing "E" is treated as an extended record checked against LicenseExtendedDays. Any
    ''' other text is parsed whole as a start date and checked against LicenseTempDays. Only a start
    ''' date that is not in the future and within the allowed days changes strApplicationLicense to
    ''' "L".
    ''' </summary>
    Private Sub TempLicenseValidate()
        Dim strAppLicenseFile As String
        Dim strLicenseInfo As String
        Dim strArray As String()
        Dim strTemp As String
        Dim dtLicenseStartDate As Date
        Dim intLicenseTempDays As Integer
        Dim intLicenseExtendedDays As Integer
        Dim strDataReader As StreamReader
        strAppLicenseFile = Application.StartupPath & "\PeltetraLT.dll"

        ' When the license is not "NL" or the file is absent, nothing here runs and the state
        ' stays as it is.
        If strApplicationLicense = "NL" And File.Exists(strAppLicenseFile) Then
            ' The setup table may be empty if startup loading failed, so it is fetched again
            ' before its first row is read.
            If ApplicationSetup_DT Is Nothing Then
                ApplicationSetup_DT = GetSQLiteDataTable("select * from ApplicationSetup", strConfigDBName)
            End If
            ' Both day limits are stored encrypted. A decrypted value that is not numeric makes
            ' CType throw out of this method.
            intLicenseTempDays = CType(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseTempDays").ToString), Integer)
            intLicenseExtendedDays = CType(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseExtendedDays").ToString), Integer)
            strDataReader = New StreamReader(strAppLicenseFile)
            strLicenseInfo = strDataReader.ReadLine()
            strDataReader.Close()
            If clsCryptography.Decrypt(strLicenseInfo).Contains("E").ToString Then
                strArray = clsCryptography.Decrypt(strLicenseInfo).ToString.Split("|")
                ' The first "|"-separated field, with its E removed, is converted to a date by
                ' CType using the current culture's date format.
                strTemp = strArray(0).ToString.Replace("E", "")
                dtLicenseStartDate = CType(strTemp, Date)
                If dtLicenseStartDate > Now.Date Then
                    MsgBox("License Details Mismatch!", MsgBoxStyle.Exclamation, "License Information")
                Else
                    ' The empty Then branch leaves the state at "NL" once the period has passed.
                    ' Example: a start 45 days ago with 60 extended days gives 45, which is not
                    ' greater than 60, so the license becomes "L".
                    If DateDiff(DateInterval.Day, dtLicenseStartDate, Now.Date) > intLicenseExtendedDays Then 'Compare license days with set days
                    Else
                        strApplicationLicense = "L"
                    End If
                End If
            ElseIf clsCryptography.Decrypt(strLicenseInfo).Contains("E").ToString = False Then
                ' Example: a start 10 days ago with 30 temporary days gives 10, which is within
                ' the limit, so the license becomes "L"; a start date after today only shows the
                ' mismatch message.
                dtLicenseStartDate = CType(clsCryptography.Decrypt(strLicenseInfo), Date)
                If dtLicenseStartDate > Now.Date Then
                    MsgBox("License Details Mismatch!", MsgBoxStyle.Exclamation, "License Information")
                Else
                    If DateDiff(DateInterval.Day, dtLicenseStartDate, Now.Date) > intLicenseTempDays Then 'Compare license days with set days
                    Else
                        strApplicationLicense = "L"
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The splash image is optional; without the file the form keeps its designer background.
        Dim strSplashScreenPath = Application.StartupPath & "\Images\SplashScreen.jpg"
        If File.Exists(strSplashScreenPath) Then
            ' Image.FromFile keeps the file locked for as long as the image is in use.
            BackgroundImage = Image.FromFile(strSplashScreenPath)
        End If
        ' The password is cleared here, on Load, so it is already empty when the tick handler
        ' connects to the database.
        strDBPassword = String.Empty
    End Sub

    ''' <summary>
    ''' Ends every other process that has the same process name, leaving the current one as the only
    ''' instance. A failure on one process is reported and the loop goes on to the next.
    ''' </summary>
    Public Sub CheckForExistingInstance()
        Dim currentProcess As Process = Process.GetCurrentProcess()
        Dim allProcesses() As Process = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
        allProcesses.OrderBy(Function(x) x.StartTime)
        ' The list includes the current process, so a length above 1 means at least one other
        ' instance exists.
        If allProcesses.Length > 1 Then
            For Each proc As Process In allProcesses
                Try
                    If proc.Id <> currentProcess.Id Then
                        proc.Kill()
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message(), MsgBoxStyle.Information)
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' For one report, adds per-unit rows to Reports_Tables_Cells_Controls_Tags for the 'DS'
    ''' section's SUT tables. Row 1 controls of type 342 get data bindings with format, limit and
    ''' alarm condition strings. Row 0 controls of type 380 get header text built from low and high
    ''' set-point tag ids.
    ''' </summary>
    Private Sub ApplicationCorrection(ByVal intReportId As Int64)
        Dim strQuery As String
        Dim dtUnitDetails, dtTagCountsDetails, dtAllTagCountsDetails, dtAllUnitDetails, dtTagConfigDetails, dtTagInfo, dtTagConfigInfo As DataTable
        Dim dtReportSectionFieldsDetails As DataTable, dtAllReportSectionDetails As Object
        Dim strUnitIds As String()
        Dim strReturnAirControlFormat, strReturnAirControlLimits, strReturnAirControlAlarm, strLLTagName, strHHTagName As String
        strQuery = "SELECT * FROM Units Where GroupLevel=1"
        dtAllUnitDetails = GetSQLiteDataTable(strQuery, strConfigDBName)
        strQuery = "SELECT * FROM Tag_Configuration"
        dtTagConfigDetails = GetSQLiteDataTable(strQuery, strConfigDBName)
        strQuery = "SELECT RTCCT.*,ReportSection,R.UnitId as UnitIds,RT.*,RowNo,ColumnNo FROM 
        Reports_Tables_Cells_Controls RTCC
        LEFT OUTER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCC.ControlId=RTCCT.ControlId
        INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
        INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
        INNER JOIN Reports R ON R.ReportId=RT.ReportId
        WHERE R.ReportId=" & intReportId
        ' This query returns the header cells: row 0, columns after the first, type-380 controls,
        ' in column order.
        strQuery = strQuery & " AND ReportSection='DS' AND RowNo=0 AND ColumnNo > 0 ANd TableType='SUT' AND RTCC.ControlType=380 Order By ColumnNo"
        dtAllReportSectionDetails = GetSQLiteDataTable(strQuery, strConfigDBName)

        strQuery = "SELECT RTCCT.*,ReportSection,R.UnitId as UnitIds,RT.*,RowNo,ColumnNo FROM 
        Reports_Tables_Cells_Controls RTCC
        LEFT OUTER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCC.ControlId=RTCCT.ControlId
        INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
        INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId
        INNER JOIN Reports R ON R.ReportId=RT.ReportId
        WHERE R.ReportId=" & intReportId
        ' This query returns the data cells in row 1, whose template rows drive the binding
        ' inserts.
        strQuery = strQuery & " AND ReportSection='DS' AND RowNo=1 ANd TableType='SUT' AND RTCC.ControlType=342"
        strQuery = strQuery & "  Order By ColumnNo"
        dtReportSectionFieldsDetails = GetSQLiteDataTable(strQuery, strConfigDBName)
        ' The unit list comes from the report's comma-separated UnitId in the first data row. An
        ' empty result throws here, outside the per-unit Try.
        strUnitIds = dtReportSectionFieldsDetails.Rows(0)("UnitIds").ToString.Split(",")
        ' "All" expands to the UnitId of every unit at GroupLevel 1.
        If strUnitIds(0) = "All" Then
            ReDim strUnitIds(dtAllUnitDetails.Rows.Count)
            For IntUnits As Integer = 0 To dtAllUnitDetails.Rows.Count - 1
                strUnitIds(IntUnits) = dtAllUnitDetails.Rows(IntUnits)("UnitId")
            Next
        End If

        For index As Integer = 0 To strUnitIds.Length - 1
            Try
                ' Each unit runs inside one Try. CopyToDataTable throws when a Select finds no
                ' rows, so a missing unit or tag skips the rest of that unit silently.
                dtUnitDetails = dtAllUnitDetails.Select("Unitid=" & strUnitIds(index)).CopyToDataTable
                Try
                    ' When no controls are specific to this unit, control rows with a NULL or zero
                    ' UnitId are used as templates instead.
                    dtTagInfo = dtReportSectionFieldsDetails.Select("UnitId=" & strUnitIds(index), "ColumnNo").CopyToDataTable
                Catch ex As Exception
                    dtTagInfo = dtReportSectionFieldsDetails.Select("UnitId Is NULL Or UnitId=0", "ColumnNo").CopyToDataTable
                End Try

                For intColumn As Integer = 0 To dtTagInfo.Rows.Count - 1
                    ' Column 1 is handled as return-air temperature, column 2 as relative humidity
                    ' and column 3 as an on/off status. Other columns are skipped.
                    If dtTagInfo.Rows(intColumn)("ColumnNo") = 1 Or dtTagInfo.Rows(intColumn)("ColumnNo") = 2 Then
                        ' Condition strings hold ^-delimited fields separated by "|". Only the
                        ' {ControlId} placeholder is filled at this point.
                        strReturnAirControlFormat = "^ReportTag^.^{ControlId}^ ^=^ ^''^,^0^,^FieldValue^||"
                        strReturnAirControlFormat = strReturnAirControlFormat.Replace("{ControlId}", dtTagInfo.Rows(intColumn)("ControlId"))

                        strReturnAirControlLimits = "|^ReportTag^.^{ControlId}^ ^<^ ^{LLTag} (DL)~{LL_TagConfigId}^,^Microsoft Sans Serif, 9.75pt, style=Bold^,^FieldValue^" _
                            & "|^ReportTag^.^{ControlId}^ ^>^ ^{HHTag} (DL)~{HH_TagConfigId}^,^Microsoft Sans Serif, 9.75pt, style=Bold^,^FieldValue^"
                        strReturnAirControlLimits = strReturnAirControlLimits.Replace("{ControlId}", dtTagInfo.Rows(intColumn)("ControlId"))

                        strReturnAirControlAlarm = "|^ReportTag^.^{ControlId}^ ^<^ ^{LLTag} (DL)~{LL_TagConfigId}^,^Red^,^FieldValue^" _
                                                       & "|^ReportTag^.^{ControlId}^ ^>^ ^{HHTag}(DL)~{HH_TagConfigId}^,^Red^,^FieldValue^"
                        strReturnAirControlAlarm = strReturnAirControlAlarm.Replace("{ControlId}", dtTagInfo.Rows(intColumn)("ControlId"))

                        If dtTagInfo.Rows(intColumn)("ColumnNo") = 1 Then
                            ' Tag names come from UnitName. Example: unit "U1" looks up
                            ' "U1_RETURN_AIR_SP_TEMP_L", "U1_RETURN_AIR_SP_TEMP_H" and the data
                            ' tag "Cluster1.U1_RETURN_AIR_TEMP_NEW".
                            strLLTagName = dtUnitDetails.Rows(0)("UnitName") & "_RETURN_AIR_SP_TEMP_L"
                            strHHTagName = dtUnitDetails.Rows(0)("UnitName") & "_RETURN_AIR_SP_TEMP_H"
                            strQuery = "Cluster1." & dtUnitDetails.Rows(0)("UnitName") & "_RETURN_AIR_TEMP_NEW"
                            dtTagConfigInfo = dtTagConfigDetails.Select("TagName='" & strQuery & "'").CopyToDataTable
                            strReturnAirControlFormat = strReturnAirControlFormat.Replace("{TagConfigId}", dtTagConfigInfo.Rows(0)("TagConfigId"))
                        ElseIf dtTagInfo.Rows(intColumn)("ColumnNo") & "" = 2 Then
                            strLLTagName = dtUnitDetails.Rows(0)("UnitName") & "_RH_SPL"
                            strHHTagName = dtUnitDetails.Rows(0)("UnitName") & "_RH_SPH"
                            strQuery = "Cluster1." & dtUnitDetails.Rows(0)("UnitName") & "_ACTUAL_RH"
                            dtTagConfigInfo = dtTagConfigDetails.Select("TagName='" & strQuery & "'").CopyToDataTable
                            strReturnAirControlFormat = strReturnAirControlFormat.Replace("{TagConfigId}", dtTagConfigInfo.Rows(0)("TagConfigId"))
                        End If
                        'Get LL & HH Tag Id's
                        dtTagCountsDetails = dtTagConfigDetails.Select("TagName='" & strLLTagName & "'").CopyToDataTable
                        dtAllTagCountsDetails = dtTagConfigDetails.Select("TagName='" & strHHTagName & "'").CopyToDataTable
                        ' The low and high tag names and ids go into both the bold-font limit
                        ' conditions and the red alarm conditions.
                        strReturnAirControlLimits = strReturnAirControlLimits.Replace("{LLTag}", dtTagCountsDetails.Rows(0)("TagName")).Replace("{LL_TagConfigId}", dtTagCountsDetails.Rows(0)("TagConfigId"))
                        strReturnAirControlAlarm = strReturnAirControlAlarm.Replace("{LLTag}", dtTagCountsDetails.Rows(0)("TagName")).Replace("{LL_TagConfigId}", dtTagCountsDetails.Rows(0)("TagConfigId"))
                        strReturnAirControlLimits = strReturnAirControlLimits.Replace("{HHTag}", dtAllTagCountsDetails.Rows(0)("TagName")).Replace("{HH_TagConfigId}", dtAllTagCountsDetails.Rows(0)("TagConfigId"))
                        strReturnAirControlAlarm = strReturnAirControlAlarm.Replace("{HHTag}", dtAllTagCountsDetails.Rows(0)("TagName")).Replace("{HH_TagConfigId}", dtAllTagCountsDetails.Rows(0)("TagConfigId"))
                    ElseIf dtTagInfo.Rows(intColumn)("ColumnNo") = 3 Then
                        ' Status values 0, 1 and 2 are shown as OFF, ON and NO COMM, coloured red,
                        ' green and black. This column has no limit conditions.
                        strReturnAirControlFormat = "^ReportTag^.^{ControlId}^ ^=^ ^0^,^OFF^,^FieldValue^|^ReportTag^.^{ControlId}^ ^=^ ^1^,^ON^,^FieldValue^|^ReportTag^.^{ControlId}^ ^=^ ^2^,^NO COMM^,^FieldValue^"
                        strReturnAirControlFormat = strReturnAirControlFormat.Replace("{ControlId}", dtTagInfo.Rows(intColumn)("ControlId"))
                        strQuery = "Cluster1." & dtUnitDetails.Rows(0)("UnitName") & "_ONOFF_STS"
                        dtTagConfigInfo = dtTagConfigDetails.Select("TagName='" & strQuery & "'").CopyToDataTable
                        strReturnAirControlFormat = strReturnAirControlFormat.Replace("{TagConfigId}", dtTagConfigInfo.Rows(0)("TagConfigId"))
                        strReturnAirControlLimits = "||"
                        strReturnAirControlAlarm = "^ReportTag^.^{ControlId}^ ^=^ ^0^,^Red^,^FieldValue^|^ReportTag^.^{ControlId}^ ^=^ ^1^,^Green^,^FieldValue^|^ReportTag^.^{ControlId}^ ^=^ ^2^,^Black^,^FieldValue^"
                        strReturnAirControlAlarm = strReturnAirControlAlarm.Replace("{ControlId}", dtTagInfo.Rows(intColumn)("ControlId"))
                    Else
                        Continue For
                    End If
                    ' Rows that already carry a nonzero UnitId are skipped, so only unit-less
                    ' template rows produce per-unit inserts.
                    If Val(dtTagInfo.Rows(intColumn)("UnitId") & "") <> 0 Then
                        Continue For
                    End If
                    ' Column names, including ModifedBy, must match the table as spelled here.
                    strQuery = "INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,UnitId,ControlText,ControlColor,ControlFonts,
                        ControlVisibility,TagType,TagConfigId,ControlFormat,
                        ReplaceTextCondition,ReplaceFontCondition,ReplaceColorCondition,CreatedBy,ModifedBy)"
                    strQuery &= "VALUES ("
                    strQuery &= dtTagInfo.Rows(intColumn)("ControlId")
                    strQuery &= "," & intReportId
                    strQuery &= "," & strUnitIds(index)
                    strQuery &= ",''"
                    strQuery &= ",'Black'"
                    strQuery &= ",'Arial, 9.75pt'"
                    strQuery &= ",'1'"
                    strQuery &= ",'N'"
                    ' The TagConfigId comes from the data tag found above, not from the low or
                    ' high set-point tags.
                    strQuery &= ",'" & dtTagConfigInfo.Rows(0)("TagConfigId") & "'"
                    ' The TagType value is '0' for the status column and '1' for the two
                    ' measurement columns.
                    If dtTagInfo.Rows(intColumn)("ColumnNo") = 3 Then
                        strQuery &= ",'0'"
                    Else
                        strQuery &= ",'1'"
                    End If
                    ' Each condition string goes through ReplaceStr1 before it is placed inside
                    ' single quotes in the SQL text.
                    strQuery &= ",'" & ReplaceStr1(strReturnAirControlFormat) & "'"
                    strQuery &= ",'" & ReplaceStr1(strReturnAirControlLimits) & "'"
                    strQuery &= ",'" & ReplaceStr1(strReturnAirControlAlarm) & "'"
                    strQuery &= ",'admin','admin')"
                    InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                Next

                If dtTagInfo IsNot Nothing Then
                    dtTagInfo.Dispose()
                    dtTagInfo = Nothing
                End If
                Try
                    ' Header cells for this unit are preferred. If there are none, every header
                    ' row of the report is used.
                    dtTagInfo = dtAllReportSectionDetails.Select("UnitId=" & strUnitIds(index), "ColumnNo").CopyToDataTable
                Catch ex As Exception
                    Try
                        dtTagInfo = dtAllReportSectionDetails
                    Catch ex1 As Exception

                    End Try

                End Try

                ' Rows are in ColumnNo order, and reaching column 3 ends the loop, so no header
                ' column from 3 onward is processed.
                For intColumn As Integer = 0 To dtTagInfo.Rows.Count - 1
                    If dtTagInfo.Rows(intColumn)("ColumnNo") = 1 Then
                        strLLTagName = dtUnitDetails.Rows(0)("UnitName") & "_RETURN_AIR_SP_TEMP_L"
                        strHHTagName = dtUnitDetails.Rows(0)("UnitName") & "_RETURN_AIR_SP_TEMP_H"
                        ' Only the names inside the braces are replaced, so ids 12 and 15 produce
                        ' "Temperature", a line break, then "({12} - {15}  °C)".
                        strReturnAirControlFormat = "Temperature" & vbCrLf & "({LL_TagConfigId} - {HH_TagConfigId}  °C)"
                    ElseIf dtTagInfo.Rows(intColumn)("ColumnNo") = 2 Then
                        strLLTagName = dtUnitDetails.Rows(0)("UnitName") & "_RH_SPL"
                        strHHTagName = dtUnitDetails.Rows(0)("UnitName") & "_RH_SPH"
                        strReturnAirControlFormat = "Relative Humidity" & vbCrLf & "({LL_TagConfigId} - {HH_TagConfigId} %)"
                    ElseIf dtTagInfo.Rows(intColumn)("ColumnNo") = 3 Then
                        Exit For
                    End If
                    dtTagCountsDetails = dtTagConfigDetails.Select("TagName='" & strLLTagName & "'").CopyToDataTable
                    dtAllTagCountsDetails = dtTagConfigDetails.Select("TagName='" & strHHTagName & "'").CopyToDataTable
                    strReturnAirControlFormat = strReturnAirControlFormat.Replace("LL_TagConfigId", dtTagCountsDetails.Rows(0)("TagconfigId")).Replace("HH_TagConfigId", dtAllTagCountsDetails.Rows(0)("TagConfigId"))
                    ' Header rows store the built text as ControlText, in bold Arial, with an
                    ' empty ControlFormat.
                    strQuery = "INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,UnitId,ControlText,ControlColor,ControlFonts,
                        ControlFormat,CreatedBy,ModifedBy)"

                    strQuery &= "VALUES ("
                    strQuery &= dtTagInfo.Rows(intColumn)("ControlId")
                    strQuery &= "," & intReportId
                    strQuery &= "," & strUnitIds(index)
                    strQuery &= ",'" & ReplaceStr1(strReturnAirControlFormat) & "'"
                    strQuery &= ",'Black'"
                    strQuery &= ",'Arial, 9.75pt, style=Bold'"
                    strQuery &= ",''"
                    strQuery &= ",'admin','admin')"
                    InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                Next


            Catch ex As Exception

            End Try
        Next


    End Sub

    ''' <summary>
    ''' Walks strCachePath breadth-first with a queue and deletes any file whose last-write date is
    ''' more than 30 days before today. The folder is created first if it is missing.
    ''' </summary>
    Private Sub DeleteCacheFiles()
        Dim strFilePath As String
        Dim dtFileCreateDate As Date
        Dim strDirectory As String
        ' Any exception, such as a locked file, ends the whole pass silently.
        Try
            strFilePath = strCachePath
            strDirectory = strCachePath
            If Not Directory.Exists(strFilePath) Then
                Directory.CreateDirectory(strFilePath)
            End If
            Dim pending As New Queue(Of String)
            pending.Enqueue(strFilePath)
            While pending.Count > 0
                Dim strPath As String = pending.Dequeue()
                Dim strFile As String
                For Each strFile In Directory.GetFiles(strPath)
                    ' Only the date part is kept, so time of day is ignored. A file written 31
                    ' days ago is deleted; one written exactly 30 days ago is kept.
                    dtFileCreateDate = File.GetLastWriteTime(strFile).ToShortDateString()
                    If (DateDiff(DateInterval.Day, dtFileCreateDate, Now().Date)) > 30 Then
                        File.Delete(strFile)
                    End If
                Next strFile
                Dim subDir As String
                For Each subDir In Directory.GetDirectories(strPath)
                    ' A subdirectory is queued unless its upper-cased path equals the cache path
                    ' string.
                    If Not subDir.ToUpper.Equals(strDirectory) Then
                        pending.Enqueue(subDir)
                    End If
                Next subDir
            End While
        Catch ex As Exception

        End Try

    End Sub
End Class
