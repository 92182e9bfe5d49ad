Imports System.Net.Sockets
''' <summary>
''' The SQL Server list of the source screens (Manual_Source, SQL_Config).
''' </summary>
Public Module modSQLServerList

    ''' <summary>
    ''' The SQL Server instances found on the network (ServerName, InstanceName, IsClustered, Version), as
    ''' SqlDataSourceEnumerator gives them. Where the platform has no enumerator (Mono), the default instance of
    ''' this machine is listed when it answers on port 1433; its InstanceName repeats the server name, so the
    ''' screens list it by that name alone.
    ''' </summary>
    Public Function GetSQLDataSources() As DataTable
        Try
            Return System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources()
        Catch ex As NotImplementedException
        End Try
        Dim dtServers As New DataTable
        For Each strColumn As String In {"ServerName", "InstanceName", "IsClustered", "Version"}
            dtServers.Columns.Add(strColumn)
        Next
        Using objClient As New TcpClient(AddressFamily.InterNetwork)
            Try
                If objClient.ConnectAsync("localhost", 1433).Wait(3000) Then dtServers.Rows.Add("localhost", "localhost", "No", "")
            Catch ex As AggregateException
            End Try
        End Using
        Return dtServers
    End Function

End Module
