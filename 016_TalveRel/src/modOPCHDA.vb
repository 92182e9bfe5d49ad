' Reads historical tag values from an OPC HDA server through the OPC .NET COM wrapper and returns
' them as a table. ConnectOPCHDA must run first, because it creates the module-level server object
' that ReadTagValue and DisconnectServer both use. ReadTagValue creates and validates one server
' item per tag. It then reads interpolated values between two times at a fixed interval and
' releases the items again. Besides the table, it leaves the tag names in strColumnList and the
' first tag's timestamps in strTimeData, and it records failures in strErrorMessage instead of
' throwing them.
Imports Opc
Imports OpcCom
Imports Opc.Hda
Imports System.Windows.Forms
Imports System.Data
Imports System.Collections.Generic
Imports DalviTor_2_2_Functions.modGeneralFunctions


Public Module modOPCHDA


    'COM Connection objects
    Private HDA_WinCCOPCServer As Opc.Hda.Server
    Private HDA_COMFactory As OpcCom.Factory
    Private HDA_SS As Opc.Hda.ServerStatus

    'Item List
    Private itemIdentifier As Opc.ItemIdentifier
    Private items() As Opc.ItemIdentifier
    Private addItemResults() As Opc.IdentifiedResult
    Private validateItemResults() As Opc.IdentifiedResult
    Private ItemsList() As Item

    'Time
    Private StartTime As Time
    Private EndTime As Time


    ''' <summary>
    ''' ReadTagValue fills this for charting with the timestamp strings of the first tag's values
    ''' only.
    ''' </summary>
    Public strTimeData() As String
    ''' <summary>
    ''' ReadTagValue fills this with the requested tag names, in the order they were passed.
    ''' </summary>
    Public strColumnList() As String

    ''' <summary>
    ''' Holds the failing tag names, one per line, or an exception message, and is reset to empty at
    ''' the start of each read.
    ''' </summary>
    Private strErrorMessage As String
    Private strErrorTag() As String


    ''' <summary>
    ''' Returns "OK" on success or the exception message otherwise, so callers must compare the
    ''' returned text instead of catching errors.
    ''' </summary>
    Function ConnectOPCHDA(strOPCHDAServerName As String) As String
        Dim strErrMSG As String

        Try
            HDA_COMFactory = New OpcCom.Factory()
            HDA_SS = New Opc.Hda.ServerStatus()

            HDA_WinCCOPCServer = New Opc.Hda.Server(HDA_COMFactory, Nothing) With {.Url = New Opc.URL(strOPCHDAServerName)}

            HDA_WinCCOPCServer.Connect()

            strErrMSG = "OK"

        Catch ex As Exception
            strErrMSG = ex.Message
        End Try

        Return strErrMSG


    End Function


#Region "Read History Data from OPC HDA Server"


    ''' <summary>
    ''' Returns Nothing when the server is missing or disconnected, when any tag fails validation,
    ''' or when the read throws, and in the last two cases strErrorMessage says why. Both dates are
    ''' parsed with CDate, so they must be in a format the current culture accepts.
    ''' </summary>
    Public Function ReadTagValue(strTagPath() As String, _
                                 dtpFromDate As String, _
                                 dtpToDate As String, _
                                 lngInterval As Long) As System.Data.DataTable

        Dim dTable As DataTable
        strErrorMessage = String.Empty

        Try

            'Check if the server is connected.
            If IsNothing(HDA_WinCCOPCServer) Then
                Return Nothing
            End If

            If Not HDA_WinCCOPCServer.IsConnected Then
                Return Nothing
            End If

            'if item value fail to read it will load error tag into array
            ReDim strErrorTag(strTagPath.Length)

            Dim ii As Integer = 0
            ReDim ItemsList(strTagPath.Length - 1)
            ReDim strColumnList(strTagPath.Length - 1)

            ' Each tag is created and validated on its own, so a bad tag is reported by name
            ' instead of failing the whole batch.
            For lCount As Integer = 0 To UBound(strTagPath)
                strColumnList(lCount) = strTagPath(lCount)
                itemIdentifier = New Opc.ItemIdentifier(strTagPath(lCount))
                items = New Opc.ItemIdentifier() {itemIdentifier}

                addItemResults = HDA_WinCCOPCServer.CreateItems(items)
                validateItemResults = HDA_WinCCOPCServer.ValidateItems(items)

                ' Any result whose ID text lacks "_OK" counts as a failure, so two bad tags A and
                ' B give the message "A", a newline, then "B".
                If Not validateItemResults(0).ResultID.ToString.Contains("_OK") Then
                    strErrorTag(ii) = strTagPath(lCount)

                    If strErrorMessage <> String.Empty Then
                        strErrorMessage = strErrorMessage & vbNewLine
                    End If
                    strErrorMessage = strErrorMessage & strTagPath(lCount)
                    ii = ii + 1
                End If
            Next

            'if contains error tag then return nothing
            If Not IsNothing(strErrorTag(0)) Then
                ReleaseAllItems()
                Return Nothing
            End If

            ii = 0
            ' Builds the read request from the server's own item list, which supplies the server
            ' handles, so that list must hold just the items created above, which is why items are
            ' released after each read.
            For Each itm As Opc.ItemIdentifier In HDA_WinCCOPCServer.Items
                ItemsList(ii) = New Item()
                ' Asks for values interpolated at each interval boundary instead of raw samples.
                ItemsList(ii).AggregateID = AggregateID.INTERPOLATIVE
                ItemsList(ii).ItemName = itm.ItemName
                ItemsList(ii).ServerHandle = itm.ServerHandle
                ii = ii + 1
            Next

            StartTime = New Time(New DateTime(CDate(dtpFromDate).Year, CDate(dtpFromDate).Month, CDate(dtpFromDate).Day, _
                                 CDate(dtpFromDate).Hour, CDate(dtpFromDate).Minute, CDate(dtpFromDate).Second, CDate(dtpFromDate).Millisecond))


            EndTime = New Time(New DateTime(CDate(dtpToDate).Year, CDate(dtpToDate).Month, CDate(dtpToDate).Day, _
                               CDate(dtpToDate).Hour, CDate(dtpToDate).Minute, CDate(dtpToDate).Second, CDate(dtpToDate).Millisecond))


            Try
                Dim results() As Opc.Hda.ItemValueCollection = HDA_WinCCOPCServer.ReadProcessed(StartTime, EndTime, lngInterval, ItemsList)

                'Reset DataTable
                dTable = New DataTable
                dTable.Columns.Add("TagName")
                dTable.Columns.Add("TimeStamp")
                dTable.Columns.Add("TagValue")

                Dim lngCount As Long = 0
                Dim iCount As Integer = 0
                Dim intCount As Integer = 0
                ' Each collection holds one tag's values and rows are appended tag after tag, so
                ' the table is grouped by tag, not by time.
                For Each valvalues As Opc.Hda.ItemValueCollection In results

                    If iCount = 0 Then
                        ' Sized to Count plus one: with 10 values for the first tag, slots 0 to 10
                        ' exist and slots 0 to 9 get filled.
                        ReDim strTimeData(valvalues.Count)
                    End If

                    'Access values
                    For Each value As Opc.Hda.ItemValue In valvalues
                        dTable.Rows.Add()
                        dTable.Rows(dTable.Rows.Count - 1)(0) = valvalues.ItemName
                        dTable.Rows(dTable.Rows.Count - 1)(1) = TranslateDateTime(value.Timestamp)
                        dTable.Rows(dTable.Rows.Count - 1)(2) = value.Value

                        dTable.AcceptChanges()

                        'for chart graphing purpose
                        If iCount = 0 Then
                            If intCount = 0 Then
                                ReDim strTimeData(valvalues.Count)
                                intCount = intCount + 1
                            End If
                            strTimeData(CInt(lngCount)) = TranslateDateTime(value.Timestamp)
                        End If
                        lngCount = lngCount + 1
                    Next
                    iCount = iCount + 1
                Next

                ReadTagValue = dTable

            Catch ex As Exception
                ' On this path dTable is never assigned to the result, so the function returns
                ' Nothing.
                strErrorMessage = ex.Message & vbNewLine & vbNewLine & " SYSTEM BUSY PLEASE TRY AFTER 5 MINS"
            End Try

            HDA_WinCCOPCServer.ReleaseItems(ItemsList)

        Catch ex As Exception
            strErrorMessage = ex.Message & vbNewLine & vbNewLine & " SYSTEM BUSY PLEASE TRY AFTER 5 MINS"
            ReleaseAllItems()
        End Try

    End Function

    ''' <summary>
    ''' Errors are ignored so that cleanup cannot throw out of the callers' catch blocks.
    ''' </summary>
    Private Sub ReleaseAllItems()
        Try
            Dim lst As New List(Of Opc.ItemIdentifier)
            For Each itm As Opc.ItemIdentifier In HDA_WinCCOPCServer.Items
                lst.Add(itm)
            Next
            If lst.Count > 0 Then
                HDA_WinCCOPCServer.ReleaseItems(lst.ToArray())
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Any error is ignored, including a server object that was never created.
    ''' </summary>
    Public Sub DisconnectServer()
        Try
            If HDA_WinCCOPCServer.IsConnected Then
                HDA_WinCCOPCServer.Disconnect()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

End Module
