' Handles historian samples whose Quality text marks them as bad, and helps build the Excel report
' sections, as part of the partial report-building class. One routine removes bad samples from a
' table that is already loaded, either whole timestamps or only the flagged rows. Another routine
' connects to the historian through clsPROFICY_HISTORIAN, reads the report's time window, and for
' each bad sample fetches the next good reading of the same tag. These routines share class-level
' tables: MyTempDataTable holds the tag configuration, and MyTemp2DataTable, MyTemp3DataTable and
' MyTemp4DataTable serve as scratch. They also share OutEx, which each historian call sets and the
' caller clears after logging. Worksheet building walks the configured report tables, and a helper
' converts bracketed column names to and from a TId_ prefix form.
Imports System.Xml.Serialization
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Data.SqlClient
Imports DalviTor_2_2_Functions.modStructures
Imports ClosedXML.Excel
Imports System.Web.HttpUtility
Imports Opc.Ua
Imports DalviTor_2_2_Functions
Imports NPOI.HSSF.Util
Imports NPOI.XSSF.UserModel

Partial Public Class clsCreateReport_1_1


    ''' <summary>
    ''' Returns the source table itself, not a copy, so removals also change the caller's
    ''' dtSourceData. strBadQualityText is matched as a substring of Quality. Mode 1 removes every
    ''' row that shares a timestamp with a bad row, mode 2 removes only the bad rows, and any other
    ''' value removes nothing. Example: tags 5, 6 and 7 logged at 10:00 with only tag 5 bad; mode 1
    ''' drops all three rows, while mode 2 drops only tag 5's row.
    ''' </summary>
    Private Function ManageBadQualityData(intBadQuality As Integer, strBadQualityText As String, strBadQualityValue As String, dtSourceData As DataTable) As DataTable

        Dim drFoundDataRow() As DataRow
        Dim dtReturnData, dtProcessData As DataTable
        Dim indexTemp As Long = 0L
        Dim indexLoop As Long

        Try

            dtProcessData = dtSourceData
            drFoundDataRow = dtProcessData.Select("Quality Like '%" & strBadQualityText & "%'")

            ' CopyToDataTable throws when no row matched, so with no bad samples the Catch returns
            ' the source table unchanged.
            dtReturnData = drFoundDataRow.CopyToDataTable
            If Not dtReturnData Is Nothing AndAlso dtReturnData.Rows.Count > 0 Then
                strProgress = "MANAGING BAD QUALITY DATA"

                If intBadQuality = 1 Then

                    For Each rwDeleteData In dtReturnData.Rows

                        ' indexTemp counts the bad rows already handled, so progress runs from 0
                        ' up to one less than the bad-row count.
                        UpdateProgressBar(indexTemp, dtReturnData.Rows.Count, objBackGroundWorker)

                        Dim dtDeleteData As DataTable = Nothing
                        ' Collects every tag's row at this bad row's timestamp, so the whole time
                        ' slice is removed, not just the bad tag.
                        dtDeleteData = dtProcessData.Select("LogDateTime='" & rwDeleteData("LogDateTime") & "'").CopyToDataTable
                        If Not dtDeleteData Is Nothing AndAlso dtDeleteData.Rows.Count > 0 Then
                            For Each rwRowsToDelete In dtDeleteData.Rows
                                ' The rows in dtDeleteData are copies, so each one is located
                                ' again in dtProcessData by TagConfigId plus LogDateTime. If it is
                                ' already gone, FirstOrDefault yields Nothing and IndexOf returns
                                ' -1, which the check below skips.
                                indexLoop = dtProcessData.Rows.IndexOf(dtProcessData.Select("TagConfigId=" & rwRowsToDelete("TagConfigId") & " AND LogDateTime='" & rwRowsToDelete("LogDateTime") & "'").FirstOrDefault)
                                If indexLoop >= 0 Then
                                    ' RemoveAt takes the row out at once rather than marking it,
                                    ' so later Select calls in this loop no longer see it.
                                    dtProcessData.Rows.RemoveAt(indexLoop)
                                End If
                            Next
                        End If
                        indexTemp += 1
                    Next

                    dtProcessData.AcceptChanges()

                ElseIf intBadQuality = 2 Then

                    ' InStr returns a 1-based position or 0, so CBool is True exactly when Quality
                    ' contains the text. ToList fixes the sequence before Delete marks rows, and
                    ' the AcceptChanges that follows removes the marked rows for good.
                    dtProcessData.AsEnumerable.Where(Function([row]) CBool(InStr([row].Item("Quality"), strBadQualityText))).ToList().ForEach(Sub(row) row.Delete())
                    dtProcessData.AcceptChanges()

                End If
            End If

        Catch ex As Exception

            ' dtProcessData and dtSourceData are the same object, so rows removed before a failure
            ' stay removed in the table returned.
            dtProcessData = dtSourceData

        End Try

        Return dtProcessData

    End Function
    ''' <summary>
    ''' Returns Nothing unless the first configuration row in MyTempDataTable names the historian
    ''' source type. Otherwise the result holds every bad-quality sample in the report window plus,
    ''' for each one, the earliest GOOD sample of the same tag read from that timestamp on. Errors
    ''' are reported through the shared OutEx field.
    ''' </summary>
    Private Function GetEventSourceCustomDataTable(strSourceType As String, Optional ByRef strSourceError As String = "") As DataTable

        Dim dtTemp As DataTable = Nothing
        Dim blnConnected As Boolean = False

        Try

            ' The Then branch is empty, so any other source type falls through with dtTemp still
            ' Nothing.
            If Not MyTempDataTable.Rows(0)("SourceType").ToString = "PROFICY HISTORIAN" Then
            Else

                clsPROFICY_HISTORIAN = New clsPROFICY_HISTORIAN_API
                ' Server, user name and password come from the first configuration row. A positive
                ' handle means a connection was made, and that handle gates everything that
                ' follows.
                ihuHandel = clsPROFICY_HISTORIAN.ConnectPROFICY_HISTORIANServer(MyTempDataTable.Rows(0)("SourceServer").ToString, MyTempDataTable.Rows(0)("SourceUserName").ToString, MyTempDataTable.Rows(0)("SourcePassword").ToString, False, OutEx)
                If Not OutEx Is Nothing Then
                    ' Connection attempts are logged on failure and on success, with the server
                    ' name encrypted and an empty message meaning success. OutEx is cleared so
                    ' that later calls start fresh.
                    WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Connecting To Server(EventSource)", clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), String.Empty, String.Empty, OutEx.Message)
                    OutEx = Nothing
                Else
                    WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Connecting To Server(EventSource)", clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), String.Empty, String.Empty, String.Empty)
                End If

                If ihuHandel > 0 Then
                    blnConnected = True

                    ' strTempString is passed unchanged to every ReadTagValue call in this method.
                    strTempString = "MR"

                    Dim strFromDateTime, strToDateTime As String

                    ' Picks the window: batch start and end when both are non-blank, otherwise the
                    ' shift times when ReportType is SH, otherwise FromDateTime to ToDateTime.
                    ' Example: a blank BatchEndTime with ReportType SH uses the shift times.
                    If ReportFormDataTable.Rows(0)("BatchStartTime").ToString.Trim <> "" AndAlso ReportFormDataTable.Rows(0)("BatchEndTime").ToString.Trim <> "" Then
                        strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime"))
                        strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime"))
                    ElseIf ReportFormDataTable.Rows(0)("ReportType") = "SH" Then
                        strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime"))
                        strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime"))
                    Else
                        strFromDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime"))
                        strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime"))
                    End If


                    ' Reads all configured tags over the window at intLogInterval into the shared
                    ' scratch table MyTemp3DataTable.
                    MyTemp3DataTable = clsPROFICY_HISTORIAN.ReadTagValue(MyTempDataTable, strFromDateTime, strToDateTime, intLogInterval, ihuHandel, strTempString, objBackGroundWorker, False, OutEx)
                    If Not OutEx Is Nothing Then
                        ' Each read is logged with the encrypted server, the encrypted
                        ' configuration XML, and the From|To|interval values, so the request can
                        ' be repeated.
                        WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable" & indexLoop.ToString, clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), clsCryptography.Encrypt(GetXMLString(MyTempDataTable)), strFromDateTime & "|" & strToDateTime & "|" & intLogInterval, OutEx.Message)
                        OutEx = Nothing
                    Else
                        WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable" & indexLoop.ToString, clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), clsCryptography.Encrypt(GetXMLString(MyTempDataTable)), strFromDateTime & "|" & strToDateTime & "|" & intLogInterval, String.Empty)
                    End If


                    If Not MyTemp3DataTable Is Nothing AndAlso MyTemp3DataTable.Rows.Count > 0 Then

                        Try

                            ' Seeds the result with the bad samples. CopyToDataTable throws if
                            ' there are none; the inner Catch logs that and leaves dtTemp Nothing,
                            ' so the method then returns Nothing.
                            dtTemp = MyTemp3DataTable.Select("Quality LIKE '%" & MyTempDataTable.Rows(0)("BadQualityText").ToString & "%'").CopyToDataTable


                            ' Next-good lookups happen only when the configured BadQuality is
                            ' above zero; otherwise only the bad rows are returned.
                            If CInt(MyTempDataTable.Rows(0)("BadQuality")) > 0 Then
                                If MyTemp3DataTable.Select("Quality LIKE '%" & MyTempDataTable.Rows(0)("BadQualityText").ToString & "%'").Count > 0 Then
                                    If Not MyTemp2DataTable Is Nothing Then MyTemp2DataTable = Nothing
                                    ' MyTemp2DataTable keeps the full tag configuration because
                                    ' MyTempDataTable is narrowed to one tag per bad row below.
                                    ' MyTemp4DataTable holds the bad rows to walk, while
                                    ' MyTemp3DataTable is reused as scratch.
                                    MyTemp2DataTable = MyTempDataTable.Copy
                                    If Not MyTemp4DataTable Is Nothing Then MyTemp4DataTable = Nothing
                                    MyTemp4DataTable = MyTemp3DataTable.Select("Quality LIKE '%" & MyTempDataTable.Rows(0)("BadQualityText").ToString & "%'").CopyToDataTable
                                    If Not MyTemp4DataTable Is Nothing AndAlso MyTemp4DataTable.Rows.Count > 0 Then
                                        For Each rwTableRow In MyTemp4DataTable.Rows
                                            ' The increment makes indexLoop positive so the While
                                            ' below runs for this bad row; a successful read sets
                                            ' it back to 0.
                                            indexLoop += 1
                                            ' MyTemp3DataTable is emptied and given only this bad
                                            ' row, so Rows(0) in the loop is the timestamp to read
                                            ' from.
                                            If MyTemp3DataTable Is Nothing Then MyTemp3DataTable = MyTemp4DataTable.Clone Else MyTemp3DataTable.Rows.Clear()
                                            MyTemp3DataTable.ImportRow(rwTableRow)
                                            ' MyTempDataTable now holds only this tag's
                                            ' configuration, so the read below covers one tag. It
                                            ' keeps the same columns, so later uses of
                                            ' SourceServer through it still work.
                                            MyTempDataTable = MyTemp2DataTable.Select("TagConfigId=" & rwTableRow("TagConfigId")).CopyToDataTable
                                            If Not MyTempDataTable Is Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then
                                                ' Reading from the bad row's timestamp takes the
                                                ' first row after it whose Quality contains GOOD.
                                                ' Setting indexLoop to 0 then ends the loop.
                                                While indexLoop > 0
                                                    Dim strReadFrom As String = TranslateDateTime(MyTemp3DataTable.Rows(0)("LogDateTime").ToString)
                                                    ' Reads this tag from the bad row's timestamp to the
                                                    ' end of the window, replacing the scratch table
                                                    ' with the result.
                                                    MyTemp3DataTable = clsPROFICY_HISTORIAN.ReadTagValue(MyTempDataTable, TranslateDateTime(MyTemp3DataTable.Rows(0)("LogDateTime").ToString), strToDateTime, intLogInterval, ihuHandel, strTempString, objBackGroundWorker, False, OutEx)
                                                    If Not OutEx Is Nothing Then
                                                        WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable " & MyTempDataTable.Rows(0)("TagPath").ToString, clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), clsCryptography.Encrypt(GetXMLString(MyTempDataTable)), strReadFrom, OutEx.Message)
                                                        OutEx = Nothing
                                                    Else
                                                        WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable " & MyTempDataTable.Rows(0)("TagPath").ToString, clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), clsCryptography.Encrypt(GetXMLString(MyTempDataTable)), strReadFrom, String.Empty)
                                                    End If
                                                    If Not MyTemp3DataTable Is Nothing AndAlso MyTemp3DataTable.Rows.Count > 0 Then
                                                        Dim drGood() As DataRow = MyTemp3DataTable.Select("Quality LIKE '%GOOD%'", "LogDateTime")
                                                        ' When no GOOD row comes back, nothing is added, but
                                                        ' the loop still ends.
                                                        If drGood.Length > 0 Then dtTemp.ImportRow(drGood(0))
                                                        indexLoop = 0
                                                    Else
                                                        ' An empty read is logged as Data Not Found, and the
                                                        ' bad row is left without a matching good sample.
                                                        WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable " & MyTempDataTable.Rows(0)("TagPath").ToString, clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), clsCryptography.Encrypt(GetXMLString(MyTempDataTable)), strReadFrom, "Data Not Found!")
                                                        Exit While
                                                    End If
                                                End While
                                            End If

                                        Next rwTableRow
                                    End If
                                End If
                            End If

                        Catch exBadQuality As Exception
                            ' Any failure in this block, including the empty select, is logged
                            ' here, and the method goes on to disconnect with whatever dtTemp
                            ' already holds.
                            WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "Get Event Source DataTable", clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), String.Empty, String.Empty, exBadQuality.Message)
                        End Try

                    End If

                    ' AcceptChanges marks the imported rows as unchanged before they are returned.
                    If Not dtTemp Is Nothing Then dtTemp.AcceptChanges()

                    ' The scratch tables are released so the shared fields do not carry data into
                    ' the next call.
                    If Not MyTemp2DataTable Is Nothing Then MyTemp2DataTable = Nothing
                    If Not MyTemp3DataTable Is Nothing Then MyTemp3DataTable = Nothing
                    If Not MyTemp4DataTable Is Nothing Then MyTemp4DataTable = Nothing

                    If ihuHandel > 0 Then
                        ' The disconnect uses the first row's SourceServer, which after the
                        ' per-tag loop comes from the narrowed copy of the configuration.
                        clsPROFICY_HISTORIAN.DisConnectPROFICY_HISTORIANServer(MyTempDataTable.Rows(0)("SourceServer"), False, OutEx)
                        blnConnected = False
                        If Not OutEx Is Nothing Then
                            WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "DisConnecting To Server", clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), String.Empty, String.Empty, OutEx.Message)
                            OutEx = Nothing
                        Else
                            WriteErrorLogFileXml("Source Data", "OPC_PROFICY_HISTORIAN", "DisConnecting To Server", clsCryptography.Encrypt(MyTempDataTable.Rows(0)("SourceServer").ToString), String.Empty, String.Empty, String.Empty)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' A disconnect is tried only after a successful connect, and its own errors are
            ' discarded so the original exception reaches OutEx.
            If blnConnected Then
                Try
                    Dim exDisconnect As Exception = Nothing
                    clsPROFICY_HISTORIAN.DisConnectPROFICY_HISTORIANServer(MyTempDataTable.Rows(0)("SourceServer"), False, exDisconnect)
                Catch
                End Try
            End If
            OutEx = ex
        End Try

        ' Returns dtTemp, which may be partly filled if the outer Catch ran.
        GetEventSourceCustomDataTable = dtTemp

    End Function
    ''' <summary>
    ''' Loads each row of MyReports_Tables by its TableId and TableType, then passes it to
    ''' CreateRows along with its position in the list. The worksheet returned by each call feeds
    ''' the next one, so rows build up across tables. When MyReports_Tables is Nothing, the sheet is
    ''' returned unchanged.
    ''' </summary>
    Private Function ReportSectionTables_XLS(ReportId As Integer, worksheet As IXLWorksheet, clsCreateXLReport As clsCreateXLReport) As IXLWorksheet

        'GET REPORTS AND LOOP THROUGH THEM
        Dim intLoop As Integer 'VARIABLE 2 CONTROL REPORTS LOOP
        Dim dsReportsTable As DataSet
        If Not MyReports_Tables Is Nothing Then

            For intLoop = 0 To MyReports_Tables.Rows.Count - 1

                MyTableDataTable = TableDataTable(MyReports_Tables.Rows(intLoop)("TableId"), MyReports_Tables.Rows(intLoop)("TableType"))

                strProgressSection = "PROCESSING DATA FOR:  - " & strReportSection

                UpdateProgressBar(-1, 100, objBackGroundWorker)
                Try

                    ' A failing table is skipped without notice and worksheet keeps its previous
                    ' value, so later tables still run.
                    worksheet = clsCreateXLReport.CreateRows(intLoop, MyTableDataTable, strReportSection, worksheet)

                Catch exc As Exception
                End Try

            Next

        End If

        Return worksheet

    End Function
    ''' <summary>
    ''' Column 0 is left alone. Type T strips brackets and adds the TId_ prefix, so [101] becomes
    ''' TId_101; type A reverses this, so TId_101 becomes [101]. Renames happen in place on dt and
    ''' the caller gets a copy; any other type returns an unchanged copy.
    ''' </summary>
    Private Function Rename_DataTable_ColumnName(dt As DataTable, strRenameType As String) As DataTable
        Rename_DataTable_ColumnName = Nothing
        Try
            If strRenameType = "T" Then
                For indexCol As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(indexCol).ColumnName = "TId_" & dt.Columns(indexCol).ColumnName.Replace("[", String.Empty).Replace("]", String.Empty).ToString()
                Next
            ElseIf strRenameType = "A" Then
                For indexCol As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(indexCol).ColumnName = dt.Columns(indexCol).ColumnName.Replace("TId_", "[") & "]".ToString()
                Next
            End If
        Catch ex As Exception
        Finally
            ' Finally returns a copy even when a rename threw, so columns renamed before the
            ' failure stay renamed. If dt is Nothing, this Copy call throws to the caller.
            Rename_DataTable_ColumnName = dt.Copy()
        End Try
        Return Rename_DataTable_ColumnName
    End Function

End Class
