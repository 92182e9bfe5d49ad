' Sets up a grid that lists a graph's tag series and lets the user delete one from the database.
' InitializeGrid defines the grid's columns and binds it to a new dtGraphTags table whose column
' names match each grid column's DataPropertyName. The delete handler reads the selected row
' through the same binding, so InitializeGrid must run before any delete.
Imports TalveTor.modDeclaration
Imports TalveTor_Functions

Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Clearing the columns first keeps repeat calls from adding duplicates. Each call also
    ''' replaces dtGraphTags with an empty table, dropping any rows already loaded. Any exception is
    ''' caught and ignored, which can leave the grid half built.
    ''' </summary>
    Public Sub InitializeGrid()
        Try
            ' With auto-generation off, the grid shows only the columns defined below, matched to
            ' table columns by DataPropertyName.
            grdGraphReportsTags.AutoGenerateColumns = False
            grdGraphReportsTags.AllowUserToAddRows = False
            grdGraphReportsTags.Columns.Clear()

            'Header Id
            Dim objCol As DataGridViewColumn = New DataGridViewColumn
            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "GraphTagId"
            objCol.DataPropertyName = "GraphTagId"
            objCol.Name = "GraphTagId"
            ' The hidden id columns stay bound, so each row still carries its ids.
            objCol.Visible = False
            grdGraphReportsTags.Columns.Add(objCol)

            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "TagConfigId"
            objCol.DataPropertyName = "TagConfigId"
            objCol.Name = "TagConfigId"
            objCol.Visible = False
            grdGraphReportsTags.Columns.Add(objCol)

            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "Tag Name"
            objCol.DataPropertyName = "ValueName"
            objCol.Name = "ValueName"
            objCol.Width = 250
            objCol.ReadOnly = True
            grdGraphReportsTags.Columns.Add(objCol)

            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "Series Title"
            objCol.DataPropertyName = "Series_Title"
            objCol.Name = "Series_Title"
            objCol.Width = 200
            objCol.ReadOnly = True
            grdGraphReportsTags.Columns.Add(objCol)

            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "Series Color"
            objCol.DataPropertyName = "Series_Color"
            objCol.Name = "Series_Color"
            objCol.Width = 150
            objCol.ReadOnly = True
            objCol.SortMode = DataGridViewColumnSortMode.NotSortable
            grdGraphReportsTags.Columns.Add(objCol)

            objCol = New DataGridViewTextBoxColumn
            objCol.HeaderText = "Axsis"
            objCol.DataPropertyName = "Series_Axsis"
            objCol.Name = "Series_Axsis"
            objCol.Width = 150
            objCol.ReadOnly = True
            grdGraphReportsTags.Columns.Add(objCol)

            ' Columns added by name alone are string typed, so the ids are held as text.
            dtGraphTags = New DataTable
            dtGraphTags.Columns.Add("GraphTagId")
            dtGraphTags.Columns.Add("TagConfigId")
            dtGraphTags.Columns.Add("ValueName")
            dtGraphTags.Columns.Add("Series_Title")
            dtGraphTags.Columns.Add("Series_Color")
            dtGraphTags.Columns.Add("Series_Axsis")
            ' Binding is set last, once the grid columns and table columns exist.
            grdGraphReportsTags.DataSource = dtGraphTags

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If grdGraphReportsTags.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' The selected grid row's bound item gives its dtGraphTags row, whatever the grid's sort
        ' order.
        If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD FOR: - " & CType(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Row.Item("ValueName").ToString, MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim lngGraphTagId As Long
        ' The id comes from txtGraphTagId, not from the grid row. If that text is empty or not a
        ' whole number, nothing is deleted.
        If Not Long.TryParse(txtGraphTagId.Text, lngGraphTagId) Then
            Exit Sub
        End If

        ' The id is a parsed Long, so only digits and a sign are joined into the SQL text.
        strQuery = "DELETE FROM Reports_Tables_Cells_Controls_Tags_Graph WHERE GraphTagId=" & lngGraphTagId.ToString
        UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
        ' The row leaves dtGraphTags only after the database call returns, and the bound grid then
        ' drops it from view.
        dtGraphTags.Rows.Remove(CType(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Row)
    End Sub

End Class
