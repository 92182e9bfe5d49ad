''' <summary>
''' Evaluates the formula text of a report control (tag values already filled in), e.g. "(12.5+7.5)/2" or
''' "IIF(80>75,'HIGH','OK')", with the expression language of DataTable.Compute.
''' </summary>
Public Class EvalProvider
    Public Function Eval(ByVal strExpression As String) As Object
        Using objTable As New DataTable
            Return objTable.Compute(strExpression, String.Empty)
        End Using
    End Function
End Class
