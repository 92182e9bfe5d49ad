''' <summary>
''' Tag selection panel (report builder of the tag-selection mode): the configured tags with check
''' boxes. Close keeps the checked tags (TagConfigId, TagName) in MyTagDataTable and raises CloseClick.
''' </summary>
Public Class ucTagSelection
    Inherits UserControl

    Public Event CloseClick(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Only Close fills this table, and it clears and rebuilds it each time, so it holds the tags
    ''' checked at the last Close. Its two columns are added in the constructor.
    ''' </summary>
    Public MyTagDataTable As New DataTable

    Friend WithEvents lstTags As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Friend WithEvents cmdClose As New Button With {.Text = "CLOSE", .Dock = DockStyle.Bottom, .Height = 30}
    ''' <summary>
    ''' Stays Nothing until the panel is first shown. OnVisibleChanged then loads it once and keeps
    ''' it for every later showing.
    ''' </summary>
    Private dtTags As DataTable

    Public Sub New()
        MyTagDataTable.Columns.Add("TagConfigId", GetType(Long))
        MyTagDataTable.Columns.Add("TagName", GetType(String))
        Controls.Add(lstTags)
        Controls.Add(New Label With {.Text = "SELECT TAGS", .Dock = DockStyle.Top, .Height = 26, .Font = New Font(Font, FontStyle.Bold)})
        Controls.Add(cmdClose)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.White
        Size = New Size(420, 360)
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible AndAlso dtTags Is Nothing Then
            dtTags = GetSQLiteDataTable("SELECT TagConfigId, TagName FROM Tag_Configuration ORDER BY TagName", strConfigDBName, True)
            ' A failed load leaves dtTags as Nothing, so the query runs again the next time the
            ' panel becomes visible.
            If dtTags Is Nothing Then Exit Sub
            lstTags.DisplayMember = "TagName"
            ' Rows are added as DataRowView items, not through DataSource. DisplayMember shows
            ' TagName, and cmdClose_Click casts each checked item back to DataRowView to read both
            ' columns.
            For Each objRow As DataRowView In dtTags.DefaultView
                lstTags.Items.Add(objRow)
            Next
        End If
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        MyTagDataTable.Rows.Clear()
        For Each objRow As DataRowView In lstTags.CheckedItems
            MyTagDataTable.Rows.Add(CLng(objRow("TagConfigId")), objRow("TagName").ToString)
        Next
        RaiseEvent CloseClick(Me, EventArgs.Empty)
    End Sub

End Class
