''' <summary>
''' Tag of a report control (hosted by Report_Config, opened from the control's context menu):
''' the tag from Tag_Configuration, its type (N number, S text, D date and time) and the format of that
''' type (ControlFormat) that the report engine reads from the control's Reports_Tables_Cells_Controls_Tags
''' row. A report made for units or products keeps one row per unit and product; no unit is the row
''' every unit shares.
''' </summary>
Partial Public Class ucTagConfig
    Inherits System.Windows.Forms.UserControl

    Public lngRecordId As Long
    Public lngControlId As Long
    Public strReportType As String
    Private lngControlTagId As Long
    Private blnControlLoad As Boolean
    Private strReportUnitIds As String = String.Empty
    Private strReportProductIds As String = String.Empty
    ''' <summary>A number's ControlFormat as the engine reads it: 1 to 3 decimals rounded, 4 to 6 truncated to 1 to 3.</summary>
    Private Shared ReadOnly dictResolution As New Dictionary(Of String, String) From {{"0", "No decimals"}, {"1", "1 decimal, rounded"},
        {"2", "2 decimals, rounded"}, {"3", "3 decimals, rounded"}, {"4", "1 decimal, truncated"}, {"5", "2 decimals, truncated"}, {"6", "3 decimals, truncated"}}
    Private Shared ReadOnly strDateFormats() As String = {"dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy HH:mm", "dd-MM-yyyy HH:mm:ss", "dd/MM/yyyy", "HH:mm:ss", "HH:mm"}

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Fills the combo from the first two columns, after a "Select" row, as PopulateDropDown does.</summary>
    Private Shared Sub FillCombo(ByVal cmbObj As ComboBox, ByVal dtList As DataTable, ByVal strName As String)
        Dim drSelect As DataRow = dtList.NewRow
        drSelect(0) = 0
        drSelect(1) = "Select " & strName
        dtList.Rows.InsertAt(drSelect, 0)
        cmbObj.DataSource = dtList
        cmbObj.DisplayMember = dtList.Columns(1).ColumnName
        cmbObj.ValueMember = dtList.Columns(0).ColumnName
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        blnControlLoad = True
        mobProjectRelatedFunction.PopulateTags(cmbTag, 0, strReportType)
        cmbTagType.DisplayMember = "Value"
        cmbTagType.ValueMember = "Key"
        cmbTagType.DataSource = New BindingSource(New Dictionary(Of String, String) From {{"N", "Number"}, {"S", "Text"}, {"D", "Date Time"}}, Nothing)
        Dim dtReport As DataTable = GetConfigDataTable("SELECT UnitId, ProductId FROM Reports WHERE ReportId=@p0", lngRecordId)
        strReportUnitIds = String.Empty
        strReportProductIds = String.Empty
        If dtReport.Rows.Count > 0 Then
            strReportUnitIds = dtReport.Rows(0)("UnitId") & ""
            strReportProductIds = dtReport.Rows(0)("ProductId") & ""
        End If
        ' "All" (no unit chosen for the report) keeps the one row every unit shares.
        pnlUnit.Visible = strReportUnitIds <> String.Empty AndAlso strReportUnitIds <> "All"
        If pnlUnit.Visible Then
            FillCombo(cmbUnit, GetConfigDataTable("SELECT UnitId, UnitName FROM Units WHERE (',' || @p0 || ',') LIKE ('%,' || UnitId || ',%') ORDER BY GroupLevel, UnitSrno", strReportUnitIds), lblUnit.Text)
        End If
        pnlProduct.Visible = strReportProductIds <> String.Empty
        blnControlLoad = False
        FillProducts()
    End Sub

    ''' <summary>The report's products that the chosen unit makes (all the report's products without a unit).</summary>
    Private Sub FillProducts()
        If pnlProduct.Visible Then
            Dim lngUnitId As Long = IIf(pnlUnit.Visible AndAlso cmbUnit.SelectedIndex > 0, Val(cmbUnit.SelectedValue & ""), 0)
            blnControlLoad = True
            FillCombo(cmbProduct, GetConfigDataTable("SELECT ProductId, ProductName FROM Products WHERE (',' || @p0 || ',') LIKE ('%,' || ProductId || ',%')" &
                " AND (@p1=0 OR (',' || UnitIds || ',') LIKE ('%,' || @p1 || ',%')) ORDER BY ProductName", strReportProductIds, lngUnitId), lblProduct.Text)
            blnControlLoad = False
        End If
        DisplayControlTag()
    End Sub

    Private Function UnitId() As Object
        Return IIf(pnlUnit.Visible AndAlso cmbUnit.SelectedIndex > 0, cmbUnit.SelectedValue, DBNull.Value)
    End Function

    Private Function ProductId() As Object
        Return IIf(pnlProduct.Visible AndAlso cmbProduct.SelectedIndex > 0, cmbProduct.SelectedValue, 0)
    End Function

    ''' <summary>Shows the tag, type and format of the control's row for the chosen unit and product.</summary>
    Private Sub DisplayControlTag()
        Dim dtTag As DataTable = GetConfigDataTable("SELECT ControlTagId, TagConfigId, TagType, ControlFormat FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId=@p0" &
            " AND IFNULL(NULLIF(UnitId,''),0)=@p1 AND IFNULL(ProductId,0)=@p2 ORDER BY ControlTagId LIMIT 1", lngControlId, IIf(IsDBNull(UnitId()), 0, UnitId()), ProductId())
        lngControlTagId = 0
        cmbTag.SelectedIndex = IIf(cmbTag.Items.Count > 0, 0, -1)
        cmbTagType.SelectedValue = "N"
        Dim strFormat As String = String.Empty
        If dtTag.Rows.Count > 0 Then
            lngControlTagId = CLng(dtTag.Rows(0)("ControlTagId"))
            If Val(dtTag.Rows(0)("TagConfigId") & "") > 0 Then cmbTag.SelectedValue = CLng(dtTag.Rows(0)("TagConfigId"))
            If dtTag.Rows(0)("TagType") & "" <> String.Empty Then cmbTagType.SelectedValue = dtTag.Rows(0)("TagType").ToString
            strFormat = dtTag.Rows(0)("ControlFormat") & ""
        End If
        ShowFormat(strFormat)
        lblId.Text = "RId=" & lngRecordId & " CId=" & lngControlId & " CTId=" & lngControlTagId
    End Sub

    Private Sub cmbTagType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTagType.SelectedIndexChanged
        ShowFormat(String.Empty)
    End Sub

    ''' <summary>
    ''' The format box of the chosen type: a number's resolution, a date and time's format (strFormat
    ''' when it is one, else the first); text has none.
    ''' </summary>
    Private Sub ShowFormat(ByVal strFormat As String)
        Dim strType As String = cmbTagType.SelectedValue & ""
        lblFormat.Visible = strType = "N" OrElse strType = "D"
        cmbFormat.Visible = lblFormat.Visible
        cmbFormat.DataSource = Nothing
        cmbFormat.Items.Clear()
        If strType = "N" Then
            cmbFormat.DropDownStyle = ComboBoxStyle.DropDownList
            cmbFormat.DisplayMember = "Value"
            cmbFormat.ValueMember = "Key"
            cmbFormat.DataSource = New BindingSource(dictResolution, Nothing)
            cmbFormat.SelectedValue = IIf(dictResolution.ContainsKey(strFormat), strFormat, "2")
        ElseIf strType = "D" Then
            cmbFormat.DropDownStyle = ComboBoxStyle.DropDown
            cmbFormat.Items.AddRange(strDateFormats)
            cmbFormat.Text = IIf(strFormat <> String.Empty AndAlso Not IsNumeric(strFormat), strFormat, strDateFormats(0))
        End If
    End Sub

    ''' <summary>What ShowFormat shows for the chosen type, to be saved as ControlFormat.</summary>
    Private Function ControlFormat() As String
        If cmbTagType.SelectedValue & "" = "N" Then Return cmbFormat.SelectedValue & ""
        Return IIf(cmbTagType.SelectedValue & "" = "D", cmbFormat.Text.Trim, String.Empty)
    End Function

    Private Sub cmbUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnit.SelectedIndexChanged
        If Not blnControlLoad Then FillProducts()
    End Sub

    Private Sub cmbProduct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProduct.SelectedIndexChanged
        If Not blnControlLoad Then DisplayControlTag()
    End Sub

    ''' <summary>
    ''' Stores the tag, its type and format in the control's row for the chosen unit and product; a unit or
    ''' product without a row of its own gets one with the look of the control's first row.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If cmbTag.SelectedIndex <= 0 Then
            MsgBox("PLEASE SELECT TAG", vbInformation)
            Exit Sub
        End If
        Try
            If lngControlTagId = 0 Then
                lngControlTagId = InsertConfigRecord("INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId, ReportId, UnitId, ProductId, TagConfigId, TagType, ControlText, ControlColor, ControlFonts," &
                    " ControlFormat, ControlVisibility, ControlDataPosition, CreatedBy, ModifedBy) SELECT ControlId, ReportId, @p1, @p2, @p3, @p4, ControlText, ControlColor, ControlFonts," &
                    " @p6, ControlVisibility, ControlDataPosition, @p5, @p5 FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId=@p0 ORDER BY ControlTagId LIMIT 1",
                    lngControlId, UnitId(), ProductId(), cmbTag.SelectedValue, cmbTagType.SelectedValue, strLoginName, ControlFormat())
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Tag", "", cmbTag.Text & " " & strRecordInsert, String.Empty)
            Else
                ExecuteConfigQuery("UPDATE Reports_Tables_Cells_Controls_Tags SET TagConfigId=@p0, TagType=@p1, ControlFormat=@p4, ModifedBy=@p2, ModifedDate=datetime('now','localtime') WHERE ControlTagId=@p3",
                    cmbTag.SelectedValue, cmbTagType.SelectedValue, strLoginName, lngControlTagId, ControlFormat())
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Tag", "", cmbTag.Text & " " & strRecordUpdate, String.Empty)
            End If
            lblId.Text = "RId=" & lngRecordId & " CId=" & lngControlId & " CTId=" & lngControlTagId
            MsgBox("RECORDS SAVED SUCESSFULLY", vbInformation)
        Catch ex As Exception
            MsgBox("SAVE OPERATION FAILED" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Visible = False
    End Sub

End Class
