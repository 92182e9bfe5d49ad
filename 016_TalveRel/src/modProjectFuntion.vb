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

    Private Shared Sub FillCheckList(ByVal objList As CheckedListBox, ByVal strQuery As String, ByVal strValue As String, ByVal strText As String, ParamArray objValues() As Object)
        Dim dt As DataTable = GetConfigDataTable(strQuery, objValues)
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
        Dim lstValues As New List(Of Object)
        For Each strId As String In (strUnitIds & "").Split(","c)
            If IsNumeric(strId) Then
                lstWhere.Add("(',' || UnitIds || ',') LIKE @p" & lstValues.Count)
                lstValues.Add("%," & CLng(strId) & ",%")
            End If
        Next
        If lstWhere.Count = 0 Then lstWhere.Add("1=0")
        FillCheckList(objList, "SELECT ProductId, ProductName FROM Products WHERE " & String.Join(" OR ", lstWhere) & " ORDER BY ProductName", "ProductId", "ProductName", lstValues.ToArray())
    End Sub

    ''' <summary>Paper orientation of a report: value P or L, as the report engine reads it.</summary>
    Public Shared Sub PopulatePaperOrientation(ByVal objCombo As ComboBox)
        Dim dt As New DataTable
        dt.Columns.Add("Value") : dt.Columns.Add("Name")
        dt.Rows.Add("P", "PORTRAIT") : dt.Rows.Add("L", "LANDSCAPE")
        objCombo.DataSource = dt
        objCombo.DisplayMember = "Name"
        objCombo.ValueMember = "Value"
    End Sub

    ''' <summary>The paper sizes the report engine knows (GetPaperSize).</summary>
    Public Shared Sub PopulatePaperSize(ByVal objCombo As ComboBox)
        objCombo.Items.Clear()
        objCombo.Items.AddRange({"A4", "A3", "A5", "LETTER", "LEGAL", "LEDGER", "EXECUTIVE", "HALFLETTER", "NOTE", "_11X17", "A0", "A1", "A2", "A6", "A7", "A8", "A9", "A10",
            "B0", "B1", "B2", "B3", "B4", "B5", "B6", "B7", "B8", "B9", "B10", "ARCH_A", "ARCH_B", "ARCH_C", "ARCH_D", "ARCH_E",
            "CROWN_OCTAVO", "CROWN_QUARTO", "DEMY_OCTAVO", "DEMY_QUARTO", "FLSA", "FLSE"})
    End Sub

    ''' <summary>Query of the units (first column UnitId).</summary>
    Public Shared Function PopulateUnitQuery() As String
        Return "SELECT UnitId, UnitName, UnitCode, GroupLevel, UnitGroupId FROM Units ORDER BY GroupLevel, UnitSrno"
    End Function

    ''' <summary>Tags of the configured sources (all sources when lngSourceId is 0).</summary>
    Public Shared Sub PopulateTags(ByVal objCombo As ComboBox, ByVal lngSourceId As Long, ByVal strReportType As String)
        PopulateDropDown("SELECT TagConfigID, TagName FROM Tag_Configuration" & IIf(lngSourceId > 0, " WHERE SourceID=" & lngSourceId, "") & " ORDER BY TagName", objCombo, strConfigDBName, "Tag")
    End Sub

    ''' <summary>"Y" when the report type's screen shows the control with this code (Reports_Screen_Lookup), else "N".</summary>
    Public Shared Function ControlDisply_ReportScreen(ByVal strReportType As String, ByVal strControlCode As String) As String
        Using objConn As New System.Data.SQLite.SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            Using objCmd As New System.Data.SQLite.SQLiteCommand("SELECT RSL.ControlVisible FROM Reports_Screen_Lookup RSL WHERE RSL.ControlCode=@Code" &
                " AND ((',' || RSL.ReportType || ',') LIKE @Type OR RSL.ReportType='')", objConn)
                objCmd.Parameters.AddWithValue("@Code", strControlCode)
                objCmd.Parameters.AddWithValue("@Type", "%," & strReportType & ",%")
                objConn.Open()
                Dim objValue As Object = objCmd.ExecuteScalar()
                If objValue Is Nothing Then Return "N"
                Return IIf(objValue.ToString = "N", "N", "Y")
            End Using
        End Using
    End Function

    ''' <summary>Fills the combo with the units and sub-units after a "Select" row named by strName.</summary>
    Public Shared Sub PopulateUnitSubUnitCombo(ByVal objCombo As ComboBox, ByVal strName As String, ByVal lngReportId As Long, ByVal strFilter As String)
        PopulateDropDown("SELECT UnitId, UnitName FROM Units" & IIf(strFilter <> String.Empty, " WHERE " & strFilter, "") & " ORDER BY GroupLevel, UnitSrno", objCombo, strConfigDBName, strName)
    End Sub

End Class
