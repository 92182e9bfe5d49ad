Imports System.Data.SQLite

''' <summary>
''' Reads from the config database with the values as parameters (@p0, @p1, ...), on the same
''' connection settings as modSQLite.
''' </summary>
Public Module modConfigQuery

    Public Function GetConfigDataTable(ByVal strQuery As String, ParamArray objValues() As Object) As DataTable
        Dim objTable As New DataTable
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            Using objCmd As New SQLiteCommand(strQuery, objConn)
                For intIndex As Integer = 0 To objValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intIndex, objValues(intIndex))
                Next
                objConn.Open()
                Using objAdapter As New SQLiteDataAdapter(objCmd)
                    objAdapter.Fill(objTable)
                End Using
            End Using
        End Using
        Return objTable
    End Function

End Module
