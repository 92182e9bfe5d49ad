Imports System.Data.SQLite
Imports TalveTor_Functions.modSQL
''' <summary>
''' Tag_Config_Manage's "fetch tag path" and "add all tags" buttons: the selected source's tags, browsed through
''' the source's own client (OPC HDA, OPC DA, Proficy Historian, or the tag table of an SQL source), are picked
''' one at a time into the form or all stored at once, each passing the screen's duplicate check.
''' </summary>
Partial Public Class Tag_Config_Manage

    ''' <summary>
    ''' One menu is reused for every browse and rebuilt on each click of cmbGetTagPath.
    ''' </summary>
    Friend ReadOnly mnuSourceTags As New ContextMenuStrip

    ''' <summary>The buttons show for the source types whose tags can be browsed.</summary>
    Private Sub txtSourceType_TextChanged(sender As Object, e As EventArgs) Handles txtSourceType.TextChanged
        ' The type text must match one of these exactly, case included; any other source type
        ' hides both buttons.
        Dim blnBrowse As Boolean = {"OPC HDA", "OPC DA", "PROFICY HISTORIAN", "SQL"}.Contains(txtSourceType.Text)
        cmbGetTagPath.Visible = blnBrowse
        cmdAddAllTags.Visible = blnBrowse
    End Sub

    Private Sub cmbGetTagPath_Click(sender As Object, e As EventArgs) Handles cmbGetTagPath.Click
        ' GetSourceTags has already told the user why when it returns Nothing.
        Dim dtTags As DataTable = GetSourceTags()
        If dtTags Is Nothing Then Exit Sub
        mnuSourceTags.Items.Clear()
        For Each drTag As DataRow In dtTags.Rows
            ' Each item carries its DataRow in Tag, so SourceTag_Click can fill the form without
            ' browsing again.
            mnuSourceTags.Items.Add(drTag("TagPath").ToString, Nothing, AddressOf SourceTag_Click).Tag = drTag
        Next
        mnuSourceTags.Show(cmbGetTagPath, New Point(0, cmbGetTagPath.Height))
    End Sub

    Private Sub SourceTag_Click(sender As Object, e As EventArgs)
        ' The Tag set when the menu was built holds the row with TagPath, TagName and TagId; for
        ' OPC and Proficy sources TagId is empty.
        Dim drTag As DataRow = CType(CType(sender, ToolStripItem).Tag, DataRow)
        txtTagPath.Text = drTag("TagPath").ToString
        txtTagName.Text = drTag("TagName").ToString
        txtTagID.Text = drTag("TagId").ToString
    End Sub

    ''' <summary>Stores every browsed tag the source does not hold yet (active, in the chosen tag group).</summary>
    Private Sub cmdAddAllTags_Click(sender As Object, e As EventArgs) Handles cmdAddAllTags.Click
        ' Index 0 and -1 both count as no type chosen.
        If cmbReportType.SelectedIndex <= 0 Then
            MsgBox("PLEASE SELECT TYPE", vbInformation)
            cmbReportType.Focus()
            Exit Sub
        End If
        Dim dtTags As DataTable = GetSourceTags()
        If dtTags Is Nothing Then Exit Sub
        ' The count includes tags the source already holds, which are skipped below, so it can be
        ' larger than the number finally added.
        If MsgBox("ARE YOU SURE YOU WANT TO ADD " & dtTags.Rows.Count & " TAGS OF " & cmbSourceType.Text, vbYesNo) = vbNo Then Exit Sub
        txtRecordId.Clear()
        Dim intAdded As Integer = 0
        ' All inserts share one connection with no transaction, so if one insert fails, the rows
        ' stored before it stay.
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            For Each drTag As DataRow In dtTags.Rows
                ' Tags are matched by path, and a tag that CheckDuplicateTag reports is skipped
                ' without a message.
                If CheckDuplicateTag(drTag("TagPath").ToString) Then Continue For
                Using objCmd As New SQLiteCommand("Insert Into Tag_Configuration (SourceID,SourceType,TagGroup,TagName,TagPath,TagId,TagStatus,CreatedBy,ModifedBy) Values (@SourceID,@SourceType,@TagGroup,@TagName,@TagPath,@TagId,'0',@Login,@Login)", objConn)
                    objCmd.Parameters.AddWithValue("@SourceID", Val(cmbSourceType.SelectedValue))
                    objCmd.Parameters.AddWithValue("@SourceType", txtSourceType.Text)
                    objCmd.Parameters.AddWithValue("@TagGroup", cmbReportType.SelectedValue.ToString)
                    objCmd.Parameters.AddWithValue("@TagName", drTag("TagName").ToString)
                    objCmd.Parameters.AddWithValue("@TagPath", drTag("TagPath").ToString)
                    objCmd.Parameters.AddWithValue("@TagId", drTag("TagId").ToString)
                    ' Appending "" turns a Nothing login into an empty string, so the parameter
                    ' always gets a value.
                    objCmd.Parameters.AddWithValue("@Login", strLoginName & "")
                    ' ExecuteNonQuery returns the rows affected, 1 per insert, so intAdded counts
                    ' only rows actually stored.
                    intAdded += objCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Manage Tag", "", intAdded & " TAGS ADDED FROM " & cmbSourceType.Text, String.Empty)
        MsgBox(intAdded & " NEW TAGS ADDED SUCCESSFULLY", vbInformation)
    End Sub

    ''' <summary>The selected source's tags (TagPath, TagName, TagId), or Nothing after telling the user why not.</summary>
    Private Function GetSourceTags() As DataTable
        If cmbSourceType.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT SOURCE", vbInformation)
            cmbSourceType.Focus()
            Return Nothing
        End If
        ' The source row is read by its id from the configuration database, not taken from the
        ' form.
        Dim dtSource As DataTable = GetConfigDataTable("Select * FROM Source_Config Where SourceId=@p0", CLng(Val(cmbSourceType.SelectedValue)))
        ' A missing source row returns Nothing with no message, unlike the other exits of this
        ' function.
        If dtSource Is Nothing OrElse dtSource.Rows.Count = 0 Then Return Nothing
        Dim drSource As DataRow = dtSource.Rows(0)
        Dim dtTags As New DataTable
        dtTags.Columns.Add("TagPath") : dtTags.Columns.Add("TagName") : dtTags.Columns.Add("TagId")
        Dim lstTags As New List(Of String)
        Me.Cursor = Cursors.WaitCursor
        Select Case drSource("SourceType").ToString
            Case "OPC HDA"
                ' The OPC and Proficy clients return plain path strings; these are turned into
                ' rows after the Select, with the path reused as the name and an empty id.
                lstTags = New clsOPCHDA().BrowseTags(drSource("SourceServer").ToString)
            Case "OPC DA"
                lstTags = New clsOPCDA().BrowseTags(drSource("SourceServer").ToString, "")
            Case "PROFICY HISTORIAN"
                ' "*" is passed as the mask so all tags are listed.
                lstTags = New clsPROFICY_HISTORIAN_API().BrowseTags(drSource("SourceServer").ToString, drSource("SourceUserName").ToString, drSource("SourcePassword").ToString, "*")
            Case "SQL"
                ' The tag table and its id / path columns are the ones SQL_Config stores for the source.
                Dim dtSQLTags As DataTable = GetSQLDataTable("SELECT " & drSource("TagIdCol").ToString & " AS TagId, " & drSource("TagPathCol").ToString & " AS TagPath FROM " & drSource("TagTable").ToString,
                                                             GetSqlconnectionString(drSource("SourceId").ToString), True)
                ' For SQL sources the path also serves as the name: a row with TagId 17 and
                ' TagPath "Line1.Temp" becomes ("Line1.Temp", "Line1.Temp", "17").
                If dtSQLTags IsNot Nothing Then
                    For Each drTag As DataRow In dtSQLTags.Rows
                        dtTags.Rows.Add(drTag("TagPath"), drTag("TagPath"), drTag("TagId"))
                    Next
                End If
        End Select
        Me.Cursor = Cursors.Default
        ' For SQL sources and for any type not listed above, lstTags is still the empty list, so
        ' this loop adds nothing.
        For Each strTag As String In lstTags
            dtTags.Rows.Add(strTag, strTag, String.Empty)
        Next
        ' An empty result, including a source type the Select does not handle, shows a message and
        ' returns Nothing, so callers only need to check for Nothing.
        If dtTags.Rows.Count = 0 Then
            MsgBox("NO TAGS FOUND IN SELECTED SOURCE", vbInformation)
            Return Nothing
        End If
        Return dtTags
    End Function

End Class
