Imports System.ComponentModel
Imports TalveTor_Class.modProjectFuntion
''' <summary>
''' Tag_Import's worker progress and completion, the unit / sub-unit / product cascade and the error grid.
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

    Private Sub Import_Tag_Mapping()
        Throw New NotImplementedException("Import_Tag_Mapping")
    End Sub
    Private Sub Import_Graph_Settings()
        Throw New NotImplementedException("Import_Graph_Settings")
    End Sub
    Private Sub Import_Graph_Tag_Mapping()
        Throw New NotImplementedException("Import_Graph_Tag_Mapping")
    End Sub
    Private Sub Import_Unit_SubUnit_Mapping(ByVal strSheet As String)
        Throw New NotImplementedException("Import_Unit_SubUnit_Mapping")
    End Sub
    Private Sub Import_Product_Mapping()
        Throw New NotImplementedException("Import_Product_Mapping")
    End Sub
    Private Function Download_Graph_Settings() As DataTable
        Throw New NotImplementedException("Download_Graph_Settings")
    End Function
    Private Function Download_Graph_Tag_Mapping() As DataTable
        Throw New NotImplementedException("Download_Graph_Tag_Mapping")
    End Function
    Private Function DownloadUnit_SubUnit_Products(ByVal strSheet As String) As DataTable
        Throw New NotImplementedException("DownloadUnit_SubUnit_Products")
    End Function
    Private Function ValidateFormulaField(ByVal strValue As String, ByVal strType As String) As String
        Throw New NotImplementedException("ValidateFormulaField")
    End Function
End Class
