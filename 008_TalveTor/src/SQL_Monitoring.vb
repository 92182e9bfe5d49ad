' Lets the user pick SQL or OPC sources and their configured tags from a tree, then shows each
' checked tag's history for a date range in its own grid tab. On load, a one-shot timer fills the
' source combo from row counts in the SQLite configuration database. Selecting a combo entry
' rebuilds the tree from the source master table and Tag_Configuration. Each parent node keeps its
' source id in its key, and each child keeps a tag index in its Tag property. RockWell_DataDisplay
' reads these to build one multi-statement query per source, passing it through the shared arrays
' strQuerys, strTagName and strSQlId to the binding loop.
Imports TalveTor.modDeclaration
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modSQL
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Class.ClsReportConfig
Imports ClosedXML.Excel

Public Class SQL_Monitoring

#Disable Warning BC42029 ' Because this call is not awaited, the current method continues to run before the call is completed
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Dim strQuery As String
    Dim MyDataSet As DataSet
    Dim frmWait As UserControl
    Dim MyGridDatabase As DataSet
    Dim MyTempDataTable As DataTable
    Dim MyTempDetailsDataTable As DataTable
    Dim strValueId As String = String.Empty
    Public myDataTable As DataTable
    'REPORT DATA TABLE
    Public myReportDatatable As DataTable
    Public strTextAlign As String
    Public strTempGridIndex As Long
    Public strReportQuery As String = Nothing
    Public strTempString As String
    ''' <summary>
    ''' Parallel arrays indexed by batch number: one ';'-joined query batch, its '~'-joined tag
    ''' names in the same order, and the source id whose connection runs that batch.
    ''' </summary>
    Dim strQuerys(50) As String
    Dim strSQlId(50) As String
    Dim strTagName(50) As String
    ''' <summary>
    ''' One result set per batch, where table k holds the rows for tag name k of that batch.
    ''' </summary>
    Dim MySQLDataSet(50) As DataSet
    Dim strSQl As String
    Dim i, j, k As Integer
    Private grdDataGridView As DataGridView
    Dim strTemp() As String
    Dim blnTagChecked As Boolean
    Private fromIndex As Integer
    Dim MyTagDatatable As DataTable
    Private Sub cmdSearchRecords_Click(sender As Object, e As EventArgs) Handles cmdSearchRecords.Click
        txtError.Visible = False
        DisplayPleaseWaitControl(frmWait, True)
        Delay(1)
        RockWell_DataDisplay()
        DisplayPleaseWaitControl(frmWait, False)
    End Sub
    ''' <summary>
    ''' Walks the tree and turns each source with at least one checked tag into one batch, then
    ''' replaces every tab with one grid per returned table. For example, source A with T1 and T2
    ''' checked and source B with T3 checked gives strQuerys(0) = "q(T1);q(T2)", strTagName(0) =
    ''' "T1~T2", strQuerys(1) = "q(T3)", and i = 2.
    ''' </summary>
    Private Sub RockWell_DataDisplay()
        ' ReDim without Preserve resets every element to Nothing, so the 'Is Nothing' checks below
        ' start each batch without a leading separator.
        ReDim strQuerys(100)
        ReDim strTagName(50)
        i = 0
        j = 0
        txtError.Text = String.Empty
        For Each mynode As TreeNode In trvSource.Nodes
            Try
                blnTagChecked = False
                For Each mySubnode As TreeNode In mynode.Nodes
                    Try
                        If mySubnode.Checked = True Then
                            'SELECT QUERY
                            blnTagChecked = True
                            ' The parent node's key is the source id set by PopulateTagTree.
                            strSQlId(i) = mynode.Name
                            If Not strTagName(i) Is Nothing Then strTagName(i) = strTagName(i) & "~"
                            strTagName(i) = strTagName(i) & mySubnode.Text
                            If Not strQuerys(i) Is Nothing Then strQuerys(i) = strQuerys(i) & ";"
                            ' The child node's Tag holds the tag index, and BETWEEN includes both
                            ' range bounds.
                            strQuery = "SELECT DateAndTime,TagIndex,Cast(Val as nvarchar(100)) as Val FROM FloatTable WHERE TagIndex=" & mySubnode.Tag & " AND DateAndTime BETWEEN '" & TranslateDateTime(dtpFromDate.Value) & "' And '" & TranslateDateTime(dtpTodate.Value) & "'"
                            ' Val is cast to nvarchar in both branches so that float and string
                            ' values share one column type for UNION ALL.
                            strQuery &= vbCrLf & " UNION ALL " & vbCrLf & "SELECT DateAndTime,TagIndex,Cast(Val as Nvarchar(100)) as Val FROM StringTable WHERE TagIndex=" & mySubnode.Tag & " AND DateAndTime BETWEEN '" & TranslateDateTime(dtpFromDate.Value) & "' And '" & TranslateDateTime(dtpTodate.Value) & "'"
                            strQuery = "SELECT * FROM (" & vbCrLf & strQuery & " ) MT ORDER BY DateAndTime ASC"
                            ' Each ';'-separated statement in the batch returns its own result
                            ' table, in tree order, matching the order of names in strTagName.
                            strQuerys(i) &= strQuery
                        End If
                        txtError.Text = strQuerys(i)
                    Catch ex As Exception
                        frmWait.Visible = False
                        txtError.Visible = True
                        MsgBox(ex.Message, MsgBoxStyle.Information, "TAG LOOP")
                        Exit Sub
                    End Try
                Next

            Catch ex As Exception
                frmWait.Visible = False
                txtError.Visible = True
                MsgBox(ex.Message, MsgBoxStyle.Information, "TAG GROUP LOOP")
            End Try
            ' Only sources with a checked tag take a batch slot, so i ends as the number of
            ' batches.
            If blnTagChecked = True Then i = i + 1
        Next
        ' Zero batches means no tag anywhere was checked.
        If i = 0 Then
            frmWait.Visible = False
            MsgBox("PLEASE SELECT TAGS FROM LIST", MsgBoxStyle.Information)
            Exit Sub
        End If
        If tbData.TabPages.Count > 0 Then
            k = tbData.TabPages.Count - 1
            ' Removing from the last index down keeps the remaining indices valid while pages are
            ' removed.
            For j = tbData.TabPages.Count - 1 To 0 Step -1
                Try
                    tbData.TabPages.RemoveAt(j)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Information, "TAB REMOVAL")
                End Try
            Next j
        End If
        For j = 0 To i - 1
            Try
                'DATABIND
                MySQLDataSet(j) = GetSQLDataSet(strQuerys(j), GetSqlconnectionString(strSQlId(j), True))
                ' Splitting on '~' restores the tag names in the same order as the result tables,
                ' so strTemp(k) labels table k.
                strTemp = strTagName(j).Split("~"c)
                For k = 0 To MySQLDataSet(j).Tables.Count - 1
                    tbData.TabPages.Add(strTemp(k))
                    tbData.TabPages(tbData.TabPages.Count - 1).Text = strTemp(k)
                    tbData.TabPages(tbData.TabPages.Count - 1).ToolTipText = strTemp(k)
                    grdDataGridView = New DataGridView
                    tbData.TabPages(tbData.TabPages.Count - 1).Controls.Add(grdDataGridView)
                    grdDataGridView.Height = tbData.Height - 25
                    grdDataGridView.Width = tbData.Width - 25
                    grdDataGridView.DataSource = MySQLDataSet(j).Tables(k)
                Next

            Catch ex As Exception
                frmWait.Visible = False
                MsgBox(ex.Message, MsgBoxStyle.Information, "DATA BINDING")
                txtError.Visible = True
                ' Leaving the loop keeps the tabs already added for earlier batches.
                Exit For
            End Try
        Next j
    End Sub

    Private Sub ReportConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormSettings(Me)
        ' Sizing is taken from the MDI parent, so the form must be opened as an MDI child.
        Me.Width = MdiParent.Width - 75
        Me.Height = MdiParent.Height - 100
        pnlMain.Width = Me.Width - 50
        pnlMain.Height = Me.Height - 50

        frmWait = AddPleaseWaitControl(Me)
        ' Population is deferred to the timer tick and runs after Load has finished.
        Timer1.Enabled = True
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this tick run only once.
        Timer1.Enabled = False
        Try
            frmWait.Visible = True
            frmWait.BringToFront()
            Delay(1)
            PopulateSQLOPCOPtion()
        Catch ex As Exception
        Finally
            frmWait.Visible = False
        End Try
    End Sub
    Private Sub PopulateSQLOPCOPtion()
        Dim MyDictionary As New Dictionary(Of String, String)
        ' The two statements return two tables, one count per source type.
        MyDataSet = GetSQLLiteDataSet("Select COUNT(SQLID) As SQLCOUNT FROM SQL_Master;" & _
                                "Select Count(OPCId) As OPCCOUNT FROM OPC_Master", strConfigDBName)

        If MyDataSet.Tables(0).Rows.Count > 0 Then
            If MyDataSet.Tables(0).Rows(0)("SQLCOUNT") > 0 Then
                ' The dictionary key type is String, so 1 is stored as "1". The combo uses the key
                ' as its value, and PopulateTagTree compares against it.
                MyDictionary.Add(1, "SQL")
            End If
        End If
        If MyDataSet.Tables(1).Rows.Count > 0 Then
            If MyDataSet.Tables(1).Rows(0)("OPCCOUNT") > 0 Then
                MyDictionary.Add(2, "OPC")
            End If
        End If

        cmbSource.DisplayMember = "Value"
        cmbSource.ValueMember = "Key"
        cmbSource.DataSource = New BindingSource(MyDictionary, Nothing)
        ' Setting the index raises SelectedIndexChanged, which fills the tree.
        cmbSource.SelectedIndex = 0
    End Sub
    Private Sub cmbSource_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSource.SelectedIndexChanged
        If cmbSource.SelectedIndex = -1 Then Exit Sub
        PopulateTagTree()
    End Sub
    Private Sub PopulateTagTree()
        Dim i As Integer
        Dim L As Long
        ' Value 1 selects SQL sources, and any other value selects OPC sources.
        If cmbSource.SelectedValue = 1 Then
            strQuery = " Select SQLID As SourceId, SQLAlias As SourceName,'SQL' as SourceType FROM SQL_Master ORDER BY SQLAlias"
        Else
            strQuery = "SELECT OPCId as SourceId, OPCAlias as SourceName,'OPC' as SourceType FROM OPC_Master ORDER BY OPCAlias"
        End If

        myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If myDataTable Is Nothing Then Exit Sub
        trvSource.Nodes.Clear()
        i = 0
        For rowIndex As Integer = 0 To myDataTable.Rows.Count - 1
            ' The search filter is applied per source, so sources with no matching tags are left
            ' out.
            strQuery = "SELECT TagConfigID, TagId ,TagName FROM Tag_Configuration WHERE SourceID=" & myDataTable.Rows(rowIndex)("SourceId") & " AND SourceType = '" & myDataTable.Rows(rowIndex)("SourceType") & "' "
            If txtTagSearch.Text.Trim <> String.Empty Then
                strQuery &= " AND TagName like '%" & ReplaceStr1(txtTagSearch.Text) & "%'"
            End If
            strQuery &= " ORDER BY TagName "
            MyDataSet = GetSQLLiteDataSet(strQuery, strConfigDBName)
            ' A failed tag query skips that source without adding a node.
            If MyDataSet Is Nothing Then Continue For
            If MyDataSet.Tables(0).Rows.Count > 0 Then
                ' i tracks the next parent node's index because skipped sources add no node, so
                ' rowIndex cannot address the tree.
                trvSource.Nodes.Add(CStr(myDataTable.Rows(rowIndex)("SourceId")), CStr(myDataTable.Rows(rowIndex)("SourceName")))
                For L = 0 To MyDataSet.Tables(0).Rows.Count - 1
                    ' The child key is TagConfigID, and the Tag holds TagId, which later becomes
                    ' TagIndex in the history query.
                    trvSource.Nodes(i).Nodes.Add(MyDataSet.Tables(0).Rows(L)("TagConfigID").ToString, CStr(MyDataSet.Tables(0).Rows(L)("TagName")))
                    trvSource.Nodes(i).Nodes(trvSource.Nodes(i).Nodes.Count - 1).Tag = MyDataSet.Tables(0).Rows(L)("TagId")
                Next
                i = i + 1
            End If
        Next
        If MyDataSet IsNot Nothing Then MyDataSet.Dispose()
        If myDataTable IsNot Nothing Then myDataTable.Dispose()
    End Sub
    ''' <summary>
    ''' Recursion sets the check state at every depth below the parent.
    ''' </summary>
    Private Sub CheckChildNodes(ByVal parent As TreeNode, ByVal checked As Boolean)
        For Each child As TreeNode In parent.Nodes
            child.Checked = checked
            If child.Nodes.Count > 0 Then
                ' Recurse into the node-tree
                CheckChildNodes(child, checked)
            End If
        Next child
    End Sub
    Private Sub cmdSearch_Click(sender As Object, e As EventArgs) Handles cmdSearch.Click
        PopulateTagTree()
    End Sub
    Private Sub trvSource_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles trvSource.AfterCheck
        ' When Checked is set from code, e.Action is TreeViewAction.Unknown (zero), so only user
        ' checks cascade. The assignments in CheckChildNodes raise AfterCheck but do not cascade
        ' again from each child.
        If e.Action Then
            ' If the parent node's checkstate changes then apply that to the children
            If e.Node.Nodes.Count > 0 Then
                CheckChildNodes(e.Node, e.Node.Checked)
            End If
        End If
    End Sub
    Private Sub txtTagSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTagSearch.KeyPress
        ' Pressing Enter reapplies the tag filter, the same as the search button.
        If e.KeyChar = ChrW(Keys.Enter) Then
            PopulateTagTree()
        End If
    End Sub
End Class
