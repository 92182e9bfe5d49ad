Imports System.Data.SQLite

''' <summary>
''' Config-database statements of TalveTor and DrataNo with the values as
''' parameters (@p0, @p1, ...), on the same connection settings as modSQLite.
''' </summary>
Public Module modConfigQuery

    Private Function NewConfigCommand(ByVal objConn As SQLiteConnection, ByVal strQuery As String, ByVal objValues() As Object) As SQLiteCommand
        Dim objCmd As New SQLiteCommand(strQuery, objConn)
        For intIndex As Integer = 0 To objValues.Length - 1
            objCmd.Parameters.AddWithValue("@p" & intIndex, IIf(objValues(intIndex) Is Nothing, DBNull.Value, objValues(intIndex)))
        Next
        Return objCmd
    End Function

    Public Function GetConfigDataTable(ByVal strQuery As String, ParamArray objValues() As Object) As DataTable
        Dim objTable As New DataTable
        ' Each call opens its own connection from strDBPath, strConfigDBName and strDBPassword,
        ' which must be set first; the Using blocks close it even when the statement throws, and
        ' the exception reaches the caller.
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objAdapter As New SQLiteDataAdapter(NewConfigCommand(objConn, strQuery, objValues))
                ' A query with no rows leaves the table empty instead of returning Nothing.
                objAdapter.Fill(objTable)
            End Using
        End Using
        Return objTable
    End Function

    ''' <summary>Runs the statement; returns the rows it changed.</summary>
    Public Function ExecuteConfigQuery(ByVal strQuery As String, ParamArray objValues() As Object) As Integer
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As SQLiteCommand = NewConfigCommand(objConn, strQuery, objValues)
                Return objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>Runs the insert; returns the new row's id.</summary>
    Public Function InsertConfigRecord(ByVal strQuery As String, ParamArray objValues() As Object) As Long
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As SQLiteCommand = NewConfigCommand(objConn, strQuery, objValues)
                objCmd.ExecuteNonQuery()
            End Using
            ' The row id is read on the same connection as the insert, so it belongs to this
            ' statement; a statement that inserted nothing gives 0 on this fresh connection.
            Return objConn.LastInsertRowId
        End Using
    End Function

End Module
