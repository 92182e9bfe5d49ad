''' <summary>
''' Project helpers that the configuration screens share (TalveTor_Class.modProjectFuntion, also
''' called through the object mobProjectRelatedFunction): check-list fillers and readers and
''' the report-screen lookups.
''' </summary>
Public Class modProjectFuntion

    ''' <summary>Comma-separated values of column strColumn of the checked items.</summary>
    Public Shared Function GetCheckListIds(ByVal objList As CheckedListBox, ByVal strColumn As String) As String
        Dim lstIds As New List(Of String)
        For Each objItem As Object In objList.CheckedItems
            If TypeOf objItem Is DataRowView Then
                lstIds.Add(CType(objItem, DataRowView)(strColumn).ToString)
            Else
                lstIds.Add(objItem.ToString)
            End If
        Next
        Return String.Join(",", lstIds)
    End Function

    Private Shared Sub FillCheckList(ByVal objList As CheckedListBox, ByVal strQuery As String, ByVal strValue As String, ByVal strText As String)
        Dim dt As DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
        If IsNothing(dt) Then Exit Sub
        objList.DataSource = dt
        objList.DisplayMember = strText
        objList.ValueMember = strValue
    End Sub

    Public Shared Sub PopulateUnitListBox(ByVal objList As CheckedListBox)
        FillCheckList(objList, "SELECT UnitId, UnitName FROM Units WHERE GroupLevel=0 ORDER BY UnitSrno", "UnitId", "UnitName")
    End Sub

    Public Shared Sub PopulateGroupListBox(ByVal objList As CheckedListBox)
        FillCheckList(objList, "SELECT GroupId, GroupName FROM Groups ORDER BY GroupLevel, GroupSrno", "GroupId", "GroupName")
    End Sub

    ''' <summary>Products that belong to any of the units in strUnitIds (comma-separated).</summary>
    Public Shared Sub PopulateProductListBox(ByVal objList As CheckedListBox, ByVal strUnitIds As String)
        Dim lstWhere As New List(Of String)
        For Each strId As String In (strUnitIds & "").Split(","c)
            If IsNumeric(strId) Then lstWhere.Add("(',' || UnitIds || ',') LIKE '%," & CLng(strId) & ",%'")
        Next
        If lstWhere.Count = 0 Then lstWhere.Add("1=0")
        FillCheckList(objList, "SELECT ProductId, ProductName FROM Products WHERE " & String.Join(" OR ", lstWhere) & " ORDER BY ProductName", "ProductId", "ProductName")
    End Sub

End Class
