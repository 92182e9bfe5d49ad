Imports System.ComponentModel

''' <summary>
''' OPC HDA reads for the report engine and the source screens: connect to a server by its URL, read the
''' interpolated values of the tags of a report table over a period at the log interval, disconnect.
''' The read follows modOPCHDA.ReadTagValue; the result has one row per time stamp (LogDateTime) and one column
''' per tag named "[TagConfigId]".
''' </summary>
Public Class clsOPCHDA

    ''' <summary>
    ''' Returns Nothing when the connection fails. strSQlError is set only when blnShowMessage is
    ''' True, while the log file is always written.
    ''' </summary>
    Public Function ConnectOPCServer(ByVal strServerName As String, ByVal blnShowMessage As Boolean) As Opc.Hda.Server
        Dim objServer As Opc.Hda.Server = Nothing
        Try
            objServer = New Opc.Hda.Server(New OpcCom.Factory(), Nothing) With {.Url = New Opc.URL(strServerName)}
            objServer.Connect()
        Catch ex As Exception
            WriteErrorLogFile("ConnectOPCServer:- " & strServerName & vbNewLine & ex.Message)
            If blnShowMessage Then strSQlError = ex.Message
            objServer = Nothing
        End Try
        Return objServer
    End Function

    ''' <summary>
    ''' Nothing means not connected, no valid tag, cancellation or an exception. An empty
    ''' three-column table means the tags were valid but returned no values.
    ''' </summary>
    Public Function ReadTagValue(ByVal MyTagTable As DataTable, ByVal strFromDateTime As String, ByVal strToDateTime As String,
                                 ByVal lngInterval As Long, ByVal objServer As Opc.Hda.Server, ByVal objBackGroundWorker As BackgroundWorker,
                                 ByVal strTableType As String, ByVal blnShowMessage As Boolean, Optional ByVal strTagColumn As String = "",
                                 Optional ByRef OutEx As Exception = Nothing) As DataTable
        Dim MyLongTable As New DataTable
        MyLongTable.Columns.Add("LogDateTime", GetType(DateTime))
        MyLongTable.Columns.Add("TagValue", GetType(Object))
        MyLongTable.Columns.Add("TagConfigId", GetType(String))
        Try
            If objServer Is Nothing OrElse Not objServer.IsConnected Then Return Nothing
            ' By default tags are read from TagPath. strTagColumn lets a caller name another
            ' column of MyTagTable.
            If strTagColumn = String.Empty Then strTagColumn = "TagPath"

            Dim items As New List(Of Opc.Hda.Item)
            ' Keyed case-insensitively, so a tag listed twice in any letter case is read once,
            ' with the TagConfigId of its first row.
            Dim dicTagConfigId As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each drTag As DataRow In MyTagTable.Rows
                Dim strTag = drTag(strTagColumn).ToString
                If strTag = String.Empty OrElse dicTagConfigId.ContainsKey(strTag) Then Continue For
                Dim objIds() As Opc.ItemIdentifier = {New Opc.ItemIdentifier(strTag)}
                ' The server handle from CreateItems is what ReadProcessed uses to identify the
                ' item.
                Dim objResult() As Opc.IdentifiedResult = objServer.CreateItems(objIds)
                ' A tag counts as valid only if its result code's name contains "_OK".
                If Not objServer.ValidateItems(objIds)(0).ResultID.ToString.Contains("_OK") Then
                    WriteErrorLogFile("OPC HDA ReadTagValue:- Invalid Tag " & strTag)
                    Continue For
                End If
                dicTagConfigId(strTag) = drTag("TagConfigId").ToString
                ' INTERPOLATIVE asks the server for one interpolated value per interval instead of
                ' raw samples.
                items.Add(New Opc.Hda.Item With {.AggregateID = Opc.Hda.AggregateID.INTERPOLATIVE, .ItemName = strTag, .ServerHandle = objResult(0).ServerHandle})
            Next
            If items.Count = 0 Then Return Nothing

            ' Strings are turned into dates by CDate, so they must parse under the current
            ' culture. All items are read in one call.
            Dim results() As Opc.Hda.ItemValueCollection = objServer.ReadProcessed(New Opc.Hda.Time(CDate(strFromDateTime)), New Opc.Hda.Time(CDate(strToDateTime)), lngInterval, items.ToArray)
            ' Handles are released as soon as the values are in, even though the rows are built
            ' afterwards.
            objServer.ReleaseItems(items.ToArray)
            For Each objValues As Opc.Hda.ItemValueCollection In results
                ' Cancellation is checked once per tag, and any rows built so far are dropped.
                If Not objBackGroundWorker Is Nothing AndAlso objBackGroundWorker.CancellationPending Then Return Nothing
                For Each objValue As Opc.Hda.ItemValue In objValues
                    ' The value row is mapped back through ItemName, and the case-insensitive keys
                    ' let a name that differs only in case still match.
                    MyLongTable.Rows.Add(objValue.Timestamp, objValue.Value, dicTagConfigId(objValues.ItemName))
                Next
            Next
            If MyLongTable.Rows.Count = 0 Then Return MyLongTable
            ' For example, 2 tags with 3 time stamps each give 6 long rows, which the pivot folds
            ' into 3 rows.
            Return New Pivot(MyLongTable, objBackGroundWorker, 0).PivotData("LogDateTime", "TagValue", "TagConfigId")
        Catch ex As Exception
            ' OutEx lets a caller tell an exception apart from the other Nothing results.
            OutEx = ex
            WriteErrorLogFile("OPC HDA ReadTagValue:- " & ex.Message)
            Return Nothing
        End Try
    End Function

    Public Sub DisconnectOPCServer(ByVal objServer As Opc.Hda.Server)
        Try
            ' Errors are swallowed, so this can run in a Finally block without masking the
            ' original exception.
            If Not objServer Is Nothing AndAlso objServer.IsConnected Then objServer.Disconnect()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The item names the server offers at its browse root (TalveTor's tag screen picks tags from them).</summary>
    Public Function BrowseTags(ByVal strServerName As String) As List(Of String)
        Dim lstTags As New List(Of String)
        Dim objServer As Opc.Hda.Server = ConnectOPCServer(strServerName, True)
        If objServer Is Nothing Then Return lstTags
        Try
            Dim objResults() As Opc.ResultID = Nothing
            Using objBrowser As Opc.Hda.IBrowser = objServer.CreateBrowser(Nothing, objResults)
                ' Only the browse root is listed, and branches are not descended into.
                For Each objElement As Opc.Hda.BrowseElement In objBrowser.Browse(Nothing)
                    If objElement.IsItem Then lstTags.Add(objElement.ItemName)
                Next
            End Using
        Finally
            ' The server is disconnected even when browsing throws. That exception still reaches
            ' the caller.
            DisconnectOPCServer(objServer)
        End Try
        Return lstTags
    End Function

    Public Sub PopulateOPCServer(ByVal cmbServer As ComboBox, Optional ByVal strNode As String = "")
        ' Clearing first keeps repeated calls from duplicating entries.
        cmbServer.Items.Clear()
        For Each strServer In Opc.Hda.Server.GetAvailableServers()
            cmbServer.Items.Add(strServer)
        Next
    End Sub
End Class
