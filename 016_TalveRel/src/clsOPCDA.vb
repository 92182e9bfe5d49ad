''' <summary>
''' OPC DA reads (through the OPC DA automation server object): connect, read the current value of each tag of a
''' report table, disconnect. ReadTagValue gives one row per tag (LogDateTime, TagValue, TagConfigId, Quality),
''' which the report engine pivots on TagConfigId.
''' </summary>
Public Class clsOPCDA

    Public Function ConnectOPCServer(ByVal strServerName As String, ByVal strNode As String, ByVal blnShowMessage As Boolean) As GBDAAutomation.OPCServer
        Try
            Dim objServer As New GBDAAutomation.OPCServer
            objServer.Connect(strServerName, strNode)
            Return objServer
        Catch ex As Exception
            WriteErrorLogFile("ConnectOPCServer(DA):- " & strServerName & vbNewLine & ex.Message)
            If blnShowMessage Then strSQlError = ex.Message
            Return Nothing
        End Try
    End Function

    Public Function ReadTagValue(ByVal MyTagTable As DataTable, ByVal objServer As GBDAAutomation.OPCServer) As DataTable
        Dim MyDataTable As New DataTable
        MyDataTable.Columns.Add("LogDateTime", GetType(DateTime))
        MyDataTable.Columns.Add("TagValue", GetType(Object))
        MyDataTable.Columns.Add("TagConfigId", GetType(String))
        MyDataTable.Columns.Add("Quality", GetType(String))
        Dim objValue As Object = Nothing, strQuality As String = String.Empty, dtTimeStamp As DateTime
        ' All tags of one read share the time of the read, so the pivot gives one row.
        Dim dtRead As DateTime = Now
        For Each drTag As DataRow In MyTagTable.Rows
            Try
                If objServer.ReadItem(drTag("TagPath").ToString, objValue, strQuality, dtTimeStamp) Then
                    MyDataTable.Rows.Add(dtRead, objValue, drTag("TagConfigId").ToString, strQuality)
                Else
                    WriteErrorLogFile("OPC DA ReadTagValue:- Invalid Tag " & drTag("TagPath").ToString)
                End If
            Catch ex As Exception
                WriteErrorLogFile("OPC DA ReadTagValue:- " & ex.Message)
            End Try
        Next
        Return MyDataTable
    End Function

    Public Sub DisconnectOPCServer(ByVal objServer As GBDAAutomation.OPCServer)
        Try
            If Not objServer Is Nothing Then objServer.Disconnect()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The item ids of the server's leaves (TalveTor's tag screen picks tags from them).</summary>
    Public Function BrowseTags(ByVal strServerName As String, ByVal strNode As String) As List(Of String)
        Dim lstTags As New List(Of String)
        Dim objServer As GBDAAutomation.OPCServer = ConnectOPCServer(strServerName, strNode, True)
        If objServer Is Nothing Then Return lstTags
        Try
            Dim objBrowser As GBDAAutomation.OPCBrowser = objServer.CreateBrowser()
            objBrowser.ShowLeafs(True)
            For Each strLeaf As String In objBrowser
                lstTags.Add(objBrowser.GetItemID(strLeaf))
            Next
        Finally
            DisconnectOPCServer(objServer)
        End Try
        Return lstTags
    End Function

    Public Sub PopulateOPCServer(ByVal cmbServer As ComboBox, ByVal strNode As String)
        cmbServer.Items.Clear()
        For Each strServer As String In New GBDAAutomation.OPCServer().GetOPCServers(strNode)
            cmbServer.Items.Add(strServer)
        Next
    End Sub
End Class
