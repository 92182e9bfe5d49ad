Imports System.Data.SqlClient

Namespace DalviTor_2_2_BTR

    ''' <summary>
    ''' Custom step after a scheduled backup or archive: runs the stored procedure named by the
    ''' schedule's CustomFunction on the backed-up database with the completion message and the
    ''' source's time (now plus its TimeOffset in minutes), and writes its @Message answer to the
    ''' schedule log.
    ''' </summary>
    Public Class clsBackup_Custom

        Public Sub New(ByVal strCustomFunction As String, ByVal strMessage As String, ByVal strConnectionString As String, ByVal intTimeOffset As Integer)
            Dim strResult As String = String.Empty
            Dim objParams() As SqlParameter = {
                New SqlParameter("@EventMessage", SqlDbType.NVarChar, 500) With {.Value = strMessage},
                New SqlParameter("@EventDateTime", SqlDbType.DateTime) With {.Value = DateAdd(DateInterval.Minute, intTimeOffset, Now)},
                New SqlParameter("@Message", SqlDbType.NVarChar, 500) With {.Direction = ParameterDirection.Output}}
            ExecuteSP(strCustomFunction, objParams, strConnectionString, strResult)
            UpdateScheduleLog("CUSTOM FUNCTION " & strCustomFunction & ": " & strResult, "Schedule")
        End Sub

    End Class

End Namespace
