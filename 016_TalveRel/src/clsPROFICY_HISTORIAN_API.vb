Imports System.ComponentModel
Imports Proficy.Historian.ClientAccess.API

''' <summary>
''' Proficy Historian reads: connect with the source's user and password (a handle above 0), read the samples of the
''' tags of a report table over a period, disconnect. ReadTagValue gives one row per sample (TagConfigId, TagPath,
''' LogDateTime, TagValue, Quality); mode "MR" gives the raw samples, any other mode one sample per log interval
''' (the last one at or before each step).
''' </summary>
Public Class clsPROFICY_HISTORIAN_API

    Public Function ConnectPROFICY_HISTORIANServer(ByVal strServer As String, ByVal strUserName As String, ByVal strPassword As String,
                                                  ByVal blnShowMessage As Boolean, Optional ByRef OutEx As Exception = Nothing) As Integer
        Try
            Return HistorianConnection.Connect(strServer, strUserName, strPassword)
        Catch ex As Exception
            OutEx = ex
            Return 0
        End Try
    End Function

    Public Function ReadTagValue(ByVal MyTagTable As DataTable, ByVal strFromDateTime As String, ByVal strToDateTime As String,
                                 ByVal lngInterval As Long, ByVal intHandle As Integer, ByVal strMode As String,
                                 ByVal objBackGroundWorker As BackgroundWorker, ByVal blnShowMessage As Boolean,
                                 Optional ByRef OutEx As Exception = Nothing) As DataTable
        Dim MyDataTable As New DataTable
        MyDataTable.Columns.Add("TagConfigId", GetType(String))
        MyDataTable.Columns.Add("TagPath", GetType(String))
        MyDataTable.Columns.Add("LogDateTime", GetType(DateTime))
        MyDataTable.Columns.Add("TagValue", GetType(Object))
        MyDataTable.Columns.Add("Quality", GetType(String))
        Try
            Dim dtFrom = CDate(strFromDateTime), dtTo = CDate(strToDateTime)
            For Each drTag As DataRow In MyTagTable.Rows
                If Not objBackGroundWorker Is Nothing AndAlso objBackGroundWorker.CancellationPending Then Exit For
                Dim samples = HistorianConnection.ReadRaw(intHandle, drTag("TagPath").ToString, dtFrom, dtTo)
                If strMode = "MR" OrElse lngInterval <= 0 Then
                    For Each s In samples
                        MyDataTable.Rows.Add(drTag("TagConfigId").ToString, drTag("TagPath").ToString, s.TimeStamp, s.Value, s.Quality)
                    Next
                Else
                    Dim dtStep = dtFrom
                    While dtStep <= dtTo
                        Dim dtAt = dtStep
                        Dim s = samples.LastOrDefault(Function(x) x.TimeStamp <= dtAt)
                        If Not s Is Nothing Then MyDataTable.Rows.Add(drTag("TagConfigId").ToString, drTag("TagPath").ToString, dtStep, s.Value, s.Quality)
                        dtStep = dtStep.AddSeconds(lngInterval)
                    End While
                End If
            Next
        Catch ex As Exception
            OutEx = ex
        End Try
        Return MyDataTable
    End Function

    ''' <summary>The names of the server's tags matching strMask (* = any text), for TalveTor's tag screen.</summary>
    Public Function BrowseTags(ByVal strServer As String, ByVal strUserName As String, ByVal strPassword As String, ByVal strMask As String) As List(Of String)
        Dim intHandle As Integer = ConnectPROFICY_HISTORIANServer(strServer, strUserName, strPassword, True)
        If intHandle <= 0 Then Return New List(Of String)
        Try
            Return HistorianConnection.BrowseTags(intHandle, strMask)
        Finally
            DisConnectPROFICY_HISTORIANServer(strServer, True)
        End Try
    End Function

    Public Sub DisConnectPROFICY_HISTORIANServer(ByVal strServer As String, ByVal blnShowMessage As Boolean, Optional ByRef OutEx As Exception = Nothing)
        Try
            HistorianConnection.Disconnect(strServer)
        Catch ex As Exception
            OutEx = ex
        End Try
    End Sub
End Class
