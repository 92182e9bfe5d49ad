Imports System.ComponentModel
Imports System.Data.SQLite
Imports TalveTor_Class.modProjectFuntion
''' <summary>
''' Tag_Import's worker progress and completion, the unit / sub-unit / product cascade, the error grid, and the
''' Unit / Sub_Unit / Product workbook (download and import).
''' </summary>
Partial Public Class Tag_Import

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        lblProgress.Text = e.ProgressPercentage & "%"
    End Sub

    ''' <summary>Shows the import's error, else the rows it refused in the error grid, else success.</summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        frmWait.Visible = False
        cmdProcessFile.Enabled = True
        Me.ResetBackColor()
        lblProgress.Text = String.Empty
        grdErrorGrid.DataSource = Nothing
        If strExcelImportError <> String.Empty Then
            MsgBox(strExcelImportError, MsgBoxStyle.Information)
            strExcelImportError = String.Empty
        ElseIf strAction = "1" AndAlso MyErrorDataTable IsNot Nothing AndAlso MyErrorDataTable.Rows.Count > 0 Then
            grdErrorGrid.DataSource = MyErrorDataTable
            MsgBox("SOME RECORDS ARE NOT IMPORTED, PLEASE CHECK THE ERROR LIST", MsgBoxStyle.Information)
        Else
            If strAction = "1" Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, cmbAction.Text, "", ReplaceStr1(cmbSource.Text.Trim) & " Import Data Successfully", String.Empty)
            MsgBox(IIf(strAction = "1", "DATA IMPORTED SUCCESSFULLY", "DATA EXPORTED SUCCESSFULLY"), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>A unit lists its sub-units and its products; "0" stands for none chosen.</summary>
    Private Sub cmbUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnit.SelectedIndexChanged
        Try
            strUnitid = IIf(cmbUnit.SelectedIndex > 0, CStr(cmbUnit.SelectedValue), "0")
            strSubUnitId = "0"
            strProductId = "0"
            PopulateUnitSubUnitCombo(cmbSubUnit, "Sub Unit Name", 0, "UnitGroupId=" & CLng(strUnitid))
            PopulateProducts(strUnitid)
            cmbSubUnit.Enabled = True
            cmbProduct.Enabled = True
        Catch ex As Exception
            WriteErrorLogFileXml("cmbUnit_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>A sub-unit narrows the products to its own.</summary>
    Private Sub cmbSubUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSubUnit.SelectedIndexChanged
        Try
            strSubUnitId = IIf(cmbSubUnit.SelectedIndex > 0, CStr(cmbSubUnit.SelectedValue), "0")
            strProductId = "0"
            PopulateProducts(IIf(strSubUnitId <> "0", strSubUnitId, strUnitid))
        Catch ex As Exception
            WriteErrorLogFileXml("cmbSubUnit_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    Private Sub cmbProduct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProduct.SelectedIndexChanged
        strProductId = IIf(cmbProduct.SelectedIndex > 0, CStr(cmbProduct.SelectedValue), "0")
    End Sub

    Private Sub PopulateProducts(ByVal strUnit As String)
        PopulateDropDown("SELECT ProductId, ProductName FROM Products WHERE (',' || UnitIds || ',') LIKE '%," & CLng(strUnit) & ",%' ORDER BY ProductName", cmbProduct, strConfigDBName, "Product Name")
    End Sub

    ''' <summary>The error grid's columns for the chosen action type (strColumName, strColumnWidth).</summary>
    Private Sub InitializeGrid()
        grdErrorGrid.DataSource = Nothing
        grdErrorGrid.Columns.Clear()
        If strColumName Is Nothing Then Exit Sub
        For intCol As Integer = 0 To strColumName.Length - 1
            grdErrorGrid.Columns.Add(strColumName(intCol), strColumName(intCol))
            grdErrorGrid.Columns(intCol).DataPropertyName = strColumName(intCol)
            grdErrorGrid.Columns(intCol).Width = strColumnWidth(intCol)
        Next
    End Sub

#Region "Unit, Sub-Unit, Product (USP)"

    ''' <summary>
    ''' The rows of one sheet of the Unit / Sub_Unit / Product workbook: ID, SrNo, Name, Code and, for sub-units and
    ''' products, UnitName (the parent unit; a product's units comma-separated).
    ''' </summary>
    Private Function DownloadUnit_SubUnit_Products(ByVal strSheet As String) As DataTable
        If strSheet = "Unit" Then
            Return GetSQLiteDataTable("SELECT UnitId AS ID, UnitSrno AS SrNo, UnitName AS Name, UnitCode AS Code FROM Units WHERE GroupLevel=0 ORDER BY UnitSrno, UnitName", strConfigDBName, False, Nothing)
        ElseIf strSheet = "Sub_Unit" Then
            Return GetSQLiteDataTable("SELECT SU.UnitId AS ID, SU.UnitSrno AS SrNo, SU.UnitName AS Name, SU.UnitCode AS Code, U.UnitName FROM Units SU LEFT JOIN Units U ON U.UnitId=SU.UnitGroupId WHERE SU.GroupLevel=1 ORDER BY U.UnitName, SU.UnitSrno", strConfigDBName, False, Nothing)
        End If
        Return GetSQLiteDataTable("SELECT P.ProductId AS ID, '' AS SrNo, P.ProductName AS Name, P.ProductCode AS Code, (SELECT group_concat(U.UnitName, ',') FROM Units U WHERE (',' || P.UnitIds || ',') LIKE '%,' || U.UnitId || ',%') AS UnitName FROM Products P ORDER BY P.ProductName", strConfigDBName, False, Nothing)
    End Function

    ''' <summary>Units (sheet "Unit") or sub-units (sheet "Sub_Unit", under the unit named in UnitName): ID 0 or blank adds, else updates.</summary>
    Private Sub Import_Unit_SubUnit_Mapping(ByVal strSheet As String)
        Dim blnSubUnit As Boolean = strSheet <> "Unit"
        For r As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Dim drRow As DataRow = MyExcelDataTable.Rows(r)
            UpdateProgressBar(r, MyExcelDataTable.Rows.Count, BackgroundWorker1)
            Dim lngParentId As Long = 0
            If blnSubUnit Then lngParentId = UnitIdOf(drRow("UnitName").ToString.Trim, 0)
            Dim strError As String = ValidateUSPRow(drRow, True)
            If strError = String.Empty AndAlso blnSubUnit AndAlso lngParentId = 0 Then strError = "Unit Name does not Exist"
            If strError = String.Empty AndAlso UnitIdOf(drRow("Name").ToString.Trim, IIf(blnSubUnit, 1, 0), Val(drRow("ID") & "")) > 0 Then strError = "Name Already Exist"
            SaveUSPRow(drRow, strError, "INSERT INTO Units (UnitSrno,GroupLevel,UnitGroupId,UnitName,UnitCode,CreatedBy,ModifedBy) VALUES (@SrNo,@Level,@Parent,@Name,@Code,@Login,@Login)",
                       "UPDATE Units SET UnitSrno=@SrNo,UnitGroupId=@Parent,UnitName=@Name,UnitCode=@Code,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE UnitId=@ID AND GroupLevel=@Level",
                       IIf(blnSubUnit, 1, 0), lngParentId)
        Next
    End Sub

    ''' <summary>Products of the units named in UnitName (comma-separated): ID 0 or blank adds, else updates.</summary>
    Private Sub Import_Product_Mapping()
        For r As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Dim drRow As DataRow = MyExcelDataTable.Rows(r)
            UpdateProgressBar(r, MyExcelDataTable.Rows.Count, BackgroundWorker1)
            Dim lstUnitIds As New List(Of Long)
            For Each strUnit As String In drRow("UnitName").ToString.Split(","c)
                lstUnitIds.Add(Math.Max(UnitIdOf(strUnit.Trim, 0), UnitIdOf(strUnit.Trim, 1)))
            Next
            Dim strError As String = ValidateUSPRow(drRow, False)
            If strError = String.Empty AndAlso lstUnitIds.Contains(0) Then strError = "Unit Name does not Exist"
            SaveUSPRow(drRow, strError, "INSERT INTO Products (ProductName,ProductCode,UnitIds,CreatedBy,ModifedBy) VALUES (@Name,@Code,@UnitIds,@Login,@Login)",
                       "UPDATE Products SET ProductName=@Name,ProductCode=@Code,UnitIds=@UnitIds,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE ProductId=@ID",
                       0, 0, String.Join(",", lstUnitIds))
        Next
    End Sub

    ''' <summary>Adds (ID 0 or blank) or updates the row unless strError says what is wrong; a refused row goes to the error grid.</summary>
    Private Sub SaveUSPRow(ByVal drRow As DataRow, ByVal strError As String, ByVal strInsert As String, ByVal strUpdate As String,
                           ByVal intLevel As Integer, ByVal lngParentId As Long, Optional ByVal strUnitIds As String = "")
        If strError = String.Empty AndAlso ExecuteUSP(IIf(Val(drRow("ID") & "") = 0, strInsert, strUpdate), drRow, intLevel, lngParentId, strUnitIds) = 0 Then strError = "ID does not Exist"
        If strError <> String.Empty Then
            drRow("ImportError") = strError
            MyErrorDataTable.ImportRow(drRow)
        End If
    End Sub

    ''' <summary>"" or what is wrong with the row: ID and SrNo numeric, Name and Code filled.</summary>
    Private Function ValidateUSPRow(ByVal drRow As DataRow, ByVal blnSrNo As Boolean) As String
        If drRow("ID").ToString.Trim <> String.Empty AndAlso Not IsNumeric(drRow("ID")) Then Return "ID should be numeric value"
        If blnSrNo AndAlso Not IsNumeric(drRow("SrNo")) Then Return "SrNo should be numeric value"
        If drRow("Name").ToString.Trim = String.Empty Then Return "Name Cannot be Blank"
        If drRow("Code").ToString.Trim = String.Empty Then Return "Code Cannot be Blank"
        Return String.Empty
    End Function

    ''' <summary>The id of the unit (level 0) or sub-unit (level 1) of that name other than lngExceptId, else 0.</summary>
    Private Function UnitIdOf(ByVal strName As String, ByVal intLevel As Integer, Optional ByVal lngExceptId As Long = 0) As Long
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand("SELECT UnitId FROM Units WHERE UnitName=@Name AND GroupLevel=@Level AND UnitId<>@ID", objConn)
                objCmd.Parameters.AddWithValue("@Name", strName)
                objCmd.Parameters.AddWithValue("@Level", intLevel)
                objCmd.Parameters.AddWithValue("@ID", lngExceptId)
                Return Val(objCmd.ExecuteScalar() & "")
            End Using
        End Using
    End Function

    ''' <summary>Runs an insert or update of the row's values; returns the rows written.</summary>
    Private Function ExecuteUSP(ByVal strSQL As String, ByVal drRow As DataRow, ByVal intLevel As Integer, ByVal lngParentId As Long, Optional ByVal strUnitIds As String = "") As Integer
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                objCmd.Parameters.AddWithValue("@ID", Val(drRow("ID") & ""))
                objCmd.Parameters.AddWithValue("@SrNo", Val(drRow("SrNo") & ""))
                objCmd.Parameters.AddWithValue("@Name", drRow("Name").ToString.Trim)
                objCmd.Parameters.AddWithValue("@Code", drRow("Code").ToString.Trim)
                objCmd.Parameters.AddWithValue("@Level", intLevel)
                objCmd.Parameters.AddWithValue("@Parent", lngParentId)
                objCmd.Parameters.AddWithValue("@UnitIds", strUnitIds)
                objCmd.Parameters.AddWithValue("@Login", strLoginName & "")
                Return objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

#End Region

    ' Not written yet (tag mapping and graph sheets, formula check): each throws, and the worker logs it.
    Private Sub Import_Tag_Mapping()
        Throw New NotImplementedException("Import_Tag_Mapping")
    End Sub
    Private Sub Import_Graph_Settings()
        Throw New NotImplementedException("Import_Graph_Settings")
    End Sub
    Private Sub Import_Graph_Tag_Mapping()
        Throw New NotImplementedException("Import_Graph_Tag_Mapping")
    End Sub
    Private Function Download_Graph_Settings() As DataTable
        Throw New NotImplementedException("Download_Graph_Settings")
    End Function
    Private Function Download_Graph_Tag_Mapping() As DataTable
        Throw New NotImplementedException("Download_Graph_Tag_Mapping")
    End Function
    Private Function ValidateFormulaField(ByVal strValue As String, ByVal strType As String) As String
        Throw New NotImplementedException("ValidateFormulaField")
    End Function
End Class
