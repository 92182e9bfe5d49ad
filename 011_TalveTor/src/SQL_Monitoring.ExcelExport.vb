Imports ClosedXML.Excel
''' <summary>
''' SQL_Monitoring's export: the records shown (one tab per tag) go to an Excel workbook, one sheet per tab,
''' from the tabs' menu.
''' </summary>
Partial Public Class SQL_Monitoring

    Private ReadOnly mnuData As New ContextMenuStrip
    Private WithEvents mnuExportExcel As New ToolStripMenuItem("EXPORT TO EXCEL")

    Private Sub SQL_Monitoring_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mnuData.Items.Add(mnuExportExcel)
        tbData.ContextMenuStrip = mnuData
    End Sub

    Private Sub mnuExportExcel_Click(sender As Object, e As EventArgs) Handles mnuExportExcel.Click
        If tbData.TabPages.Count = 0 Then
            MsgBox("PLEASE SEARCH RECORDS TO EXPORT", MsgBoxStyle.Information)
            Exit Sub
        End If
        Using dlgSave As New SaveFileDialog With {.Filter = "Excel Files(.xlsx)|*.xlsx", .FileName = "SQL_Monitoring.xlsx"}
            If dlgSave.ShowDialog() <> DialogResult.OK Then Exit Sub
            ExportToExcel(dlgSave.FileName)
        End Using
    End Sub

    ''' <summary>Writes each tab's grid to a sheet named by its tab (Excel allows 31 characters, without []:*?/\).</summary>
    Friend Sub ExportToExcel(ByVal strFileName As String)
        Try
            Using objWorkbook As New XLWorkbook
                For Each tpData As TabPage In tbData.TabPages
                    Dim grdData As DataGridView = tpData.Controls.OfType(Of DataGridView)().First()
                    Dim strSheet As String = System.Text.RegularExpressions.Regex.Replace(tpData.Text, "[\[\]:*?/\\]", "_")
                    strSheet = Strings.Left(tbData.TabPages.IndexOf(tpData) + 1 & " " & strSheet, 31)
                    objWorkbook.Worksheets.Add(strSheet).Cell(1, 1).InsertTable(CType(grdData.DataSource, DataTable), "Table_" & (tbData.TabPages.IndexOf(tpData) + 1))
                Next
                objWorkbook.SaveAs(strFileName)
            End Using
            MsgBox("DATA EXPORTED SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "EXPORT TO EXCEL")
        End Try
    End Sub

End Class
