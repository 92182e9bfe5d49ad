''' <summary>
''' Find dialog of the master-data screens. The caller sets the query, the filter captions and
''' columns, the column widths, the delete query and itself as frmActiveForm, then enables Timer1
''' and shows the dialog. Picking a row calls frmActiveForm.DisplayOperation(id, results, row index),
''' so the caller's toolbar can move through the results.
''' </summary>
Public Class Search_Form
    Inherits Form

    ''' <summary>
    ''' Captions shown in cmbFilter. The column name at the same index in strFilterParameterColumn
    ''' is the one that gets searched, so the two arrays are paired by position.
    ''' </summary>
    Public strFilterParameter() As String
    Public strFilterParameterColumn() As String
    ''' <summary>
    ''' Widths are given by column position. A value of "0", or any text that Val reads as 0, hides
    ''' that column instead of sizing it.
    ''' </summary>
    Public strColWidth() As String
    Public strSearchQuery As String = String.Empty
    Public strDeleteQuery As String = String.Empty
    Public strSearchOrderBy As String = String.Empty
    ''' <summary>
    ''' This is late-bound. The object must expose DisplayOperation taking a Long id, a DataSet and
    ''' an Integer row index, or SelectRecord fails at run time.
    ''' </summary>
    Public frmActiveForm As Object

    Public WithEvents Timer1 As Timer
    Public WithEvents pnlFilter As Panel
    Public WithEvents pnlDate As Panel
    Public WithEvents cmbFilter As ComboBox
    Public WithEvents txtFilter As TextBox
    Public WithEvents cmdSearch As Button
    Public WithEvents grdSearch As DataGridView
    Public WithEvents pnlButtons As Panel
    Public WithEvents cmdSelect As Button
    Public WithEvents cmdDelete As Button
    Public WithEvents cmdClose As Button
    Public WithEvents dtpFrom As DateTimePicker
    Public WithEvents dtpTo As DateTimePicker
    Private MySearchDataSet As DataSet

    Public Sub New()
        ' The caller enables the timer after setting the public fields. The first tick, about 100
        ' ms later, then fills the captions and runs the first search.
        Timer1 = New Timer With {.Interval = 100}
        cmbFilter = New ComboBox With {.Name = "cmbFilter", .DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(8, 8), .Width = 160}
        txtFilter = New TextBox With {.Name = "txtFilter", .Location = New Point(176, 8), .Width = 260}
        cmdSearch = New Button With {.Name = "cmdSearch", .Text = "SEARCH", .Location = New Point(444, 6), .Width = 90}
        dtpFrom = New DateTimePicker With {.Location = New Point(4, 4), .Width = 150}
        dtpTo = New DateTimePicker With {.Location = New Point(160, 4), .Width = 150}
        pnlDate = New Panel With {.Name = "pnlDate", .Location = New Point(540, 4), .Size = New Size(320, 30)}
        pnlDate.Controls.AddRange({dtpFrom, dtpTo})
        pnlFilter = New Panel With {.Dock = DockStyle.Top, .Height = 40}
        pnlFilter.Controls.AddRange({cmbFilter, txtFilter, cmdSearch, pnlDate})
        grdSearch = New DataGridView With {.Name = "grdSearch", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False}
        cmdSelect = New Button With {.Name = "cmdSelect", .Text = "SELECT", .Location = New Point(8, 6), .Width = 90}
        cmdDelete = New Button With {.Name = "cmdDelete", .Text = "DELETE", .Location = New Point(106, 6), .Width = 90, .Visible = False}
        cmdClose = New Button With {.Name = "cmdClose", .Text = "CLOSE", .Location = New Point(204, 6), .Width = 90}
        pnlButtons = New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        pnlButtons.Controls.AddRange({cmdSelect, cmdDelete, cmdClose})
        Me.Controls.Add(grdSearch)
        Me.Controls.Add(pnlFilter)
        Me.Controls.Add(pnlButtons)
        Me.Text = "FIND RECORDS"
        Me.Name = "Search_Form"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Size = New Size(900, 500)
        Me.AcceptButton = cmdSearch
        Me.CancelButton = cmdClose
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is disabled first, so the setup runs once for each time the caller enables it.
        Timer1.Enabled = False
        cmbFilter.Items.Clear()
        If Not IsNothing(strFilterParameter) Then cmbFilter.Items.AddRange(strFilterParameter)
        If cmbFilter.Items.Count > 0 Then cmbFilter.SelectedIndex = 0
        SearchRecords()
        txtFilter.Focus()
    End Sub

    ''' <summary>
    ''' Runs strSearchQuery, narrowed to rows whose chosen filter column contains the typed text,
    ''' ordered by strSearchOrderBy, and shows the rows with the caller's column widths.
    ''' </summary>
    Public Sub SearchRecords()
        Dim strQuery As String = strSearchQuery
        ' The filter is applied only when text was typed, a caption is chosen and a column exists
        ' at that caption's index. Otherwise the whole query runs unfiltered.
        Dim blnFilter As Boolean = txtFilter.Text.Trim <> String.Empty AndAlso cmbFilter.SelectedIndex >= 0 AndAlso
            Not IsNothing(strFilterParameterColumn) AndAlso cmbFilter.SelectedIndex < strFilterParameterColumn.Length
        If blnFilter Then
            ' For example, "SELECT Id, Name FROM Tag" with filter column Name becomes "SELECT Id,
            ' Name FROM Tag WHERE Name LIKE @Filter". A query that already contains " WHERE " gets
            ' " AND ..." instead.
            strQuery = strQuery & IIf(strQuery.ToUpper.Contains(" WHERE "), " AND ", " WHERE ") &
                strFilterParameterColumn(cmbFilter.SelectedIndex) & " LIKE @Filter"
        End If
        ' ORDER BY is appended after the filter, so strSearchQuery must end before any ordering
        ' clause of its own.
        If strSearchOrderBy <> String.Empty Then strQuery = strQuery & " ORDER BY " & strSearchOrderBy
        Try
            Using objConn As New System.Data.SQLite.SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
                Using objCmd As New System.Data.SQLite.SQLiteCommand(strQuery, objConn)
                    ' The typed text is wrapped in % so that it matches anywhere in the column.
                    ' For example, "pump" is sent as "%pump%" through a parameter rather than
                    ' being placed in the SQL text.
                    If blnFilter Then objCmd.Parameters.AddWithValue("@Filter", "%" & txtFilter.Text.Trim & "%")
                    ' A fresh DataSet is created for each search, so the grid and SelectRecord
                    ' both work on the latest results.
                    MySearchDataSet = New DataSet
                    Using objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                        objAdapter.Fill(MySearchDataSet)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' When the query fails, the method exits before rebinding, so the grid keeps the
            ' previous results.
            MsgBox(ex.Message, MsgBoxStyle.Information, "FIND RECORDS")
            Exit Sub
        End Try
        grdSearch.DataSource = MySearchDataSet.Tables(0)
        If Not IsNothing(strColWidth) Then
            ' Only as many columns as both the widths and the grid have are touched. Extra widths
            ' are ignored, and extra columns keep their default size.
            For i As Integer = 0 To Math.Min(strColWidth.Length, grdSearch.Columns.Count) - 1
                ' For example, widths {"0","120"} hide column 0 and make column 1 120 pixels wide.
                If Val(strColWidth(i)) = 0 Then
                    grdSearch.Columns(i).Visible = False
                Else
                    grdSearch.Columns(i).Width = Val(strColWidth(i))
                End If
            Next
        End If
    End Sub

    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        SearchRecords()
    End Sub

    ''' <summary>
    ''' Hands the picked row to the calling screen and closes.
    ''' </summary>
    Public Sub SelectRecord()
        If grdSearch.CurrentRow Is Nothing Then
            MsgBox("PLEASE SELECT RECORD", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' The grid row is mapped back to its DataRow, so the index is the row's position in the
        ' table even when the user has sorted the grid.
        Dim intIndex As Integer = MySearchDataSet.Tables(0).Rows.IndexOf(CType(grdSearch.CurrentRow.DataBoundItem, DataRowView).Row)
        ' Column 0 of the query must hold the numeric record id. The whole DataSet and the index
        ' are passed so the caller can step through the results.
        frmActiveForm.DisplayOperation(CLng(MySearchDataSet.Tables(0).Rows(intIndex)(0)), MySearchDataSet, intIndex)
        Me.Close()
    End Sub

    Private Sub cmdSelect_Click(sender As Object, e As EventArgs) Handles cmdSelect.Click
        SelectRecord()
    End Sub

    Private Sub grdSearch_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdSearch.CellDoubleClick
        ' RowIndex is -1 for the header row, so double-clicking a header is ignored.
        If e.RowIndex >= 0 Then SelectRecord()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If grdSearch.CurrentRow Is Nothing Then
            MsgBox("SELECT RECORD TO DELETE", MsgBoxStyle.Information)
            Exit Sub
        End If
        If MsgBox("ARE YOU SURE YOU WANT TO DELETE RECORD", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim lngId As Long = CLng(CType(grdSearch.CurrentRow.DataBoundItem, DataRowView).Row(0))
        ' strDeleteQuery must end where the id completes it, e.g. "DELETE FROM Tag WHERE Id="
        ' followed by 42. The list is refreshed only when the call returns 1.
        If UpdateSQLLiteTabelQuery(strDeleteQuery & lngId, strConfigDBName, True) = 1 Then SearchRecords()
    End Sub

    Private Sub Search_Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The timer is stopped so that a pending tick does not search on a closed form.
        Timer1.Enabled = False
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
