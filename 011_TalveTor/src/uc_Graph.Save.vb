Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>Number text of a limit or interval box, or NULL when empty.</summary>
    Private Shared Function NumberOrNull(ByVal strText As String) As Object
        ' Empty or blank text becomes DBNull, so the column stores NULL rather than 0. Other text
        ' goes through Val, which reads only the leading number: "12.5x" gives 12.5 and "abc"
        ' gives 0.
        If strText.Trim = String.Empty Then Return DBNull.Value
        Return Val(strText)
    End Function

    ''' <summary>
    ''' Saves the chart control lngControlId for the chosen unit and product: its
    ''' Reports_Tables_Cells_Controls_Tags row (the columns GetControlGraphDetail reads, the X-axis
    ''' tag as TagConfigId) and one Reports_Tables_Cells_Controls_Tags_Graph row per series.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' ValidateMe shows its own message and focuses the failing field, so nothing is written
        ' when it returns False.
        If ValidateMe() = False Then Exit Sub
        Try
            ' A hidden unit panel or index 0 of the unit list both count as no unit and store
            ' NULL. The product below falls back to 0 instead, and the lookup further down tests
            ' for exactly that pair.
            Dim objUnitId As Object = IIf(pnlUnit.Visible AndAlso cmbUnit.SelectedIndex > 0, cmbUnit.SelectedValue, DBNull.Value)
            Dim objProductId As Object = IIf(pnlProduct.Visible AndAlso cmbProduct.SelectedIndex > 0, cmbProduct.SelectedValue, 0)
            ' Keys and Values enumerate in matching order, so the insert and update below can bind
            ' the i-th key to parameter @pi.
            Dim objColumns As New Dictionary(Of String, Object) From {
                {"TagConfigId", IIf(cmbTagXAxis.SelectedIndex > 0, cmbTagXAxis.SelectedValue, 0)},
                {"ControlFormat", txtControlFormat.Text.Trim}, {"GraphType", cmbGraphType.SelectedValue & ""}, {"GraphTitle", txtGraphTitle.Text.Trim},
                {"Display_Legends", optDisplay_Legends_Yes.Checked}, {"LegendFont", txtLegend_Font.Text},
                {"Legend_Display_Position", cmbLegend_Display_Position.SelectedIndex}, {"LegendTextColor", cmbLedgend_Text_Color.Text},
                {"Legend_Alignment", cmbLegend_Alignment.SelectedIndex}, {"Ledgend_Border_Color", cmbLedgend_Border_Color.Text},
                {"Legend_Border_Width", Val(txtLegend_Border_Width.Text)},
                {"Axis_X_Title", txtAxis_X_Title.Text.Trim}, {"Axis_X_Title_Font", txtAxis_X_Title_Font.Text}, {"Axis_X_Label_Font", txtAxis_X_Label_Font.Text},
                {"Axis_X_Label_Angle", Val(cmbAxis_X_Label_Angle.Text)}, {"Axis_X_MajorGrid_Interval", NumberOrNull(txtAxis_X_MajorGrid_Interval.Text)},
                {"Axis_X_MinorGrid_Interval", NumberOrNull(txtAxis_X_MinorGrid_Interval.Text)}, {"Axis_Y_Label_Format", cmbYAxisLabelFormat.SelectedIndex},
                {"Axis_Y_P_Title", txtAxis_Y_P_Title.Text.Trim}, {"Axis_Y_P_Title_Font", txtAxis_Y_P_Title_Font.Text}, {"Axis_Y_P_Label_Font", txtAxis_Y_P_Label_Font.Text},
                {"Axis_Y_P_Limit_Display", optAxis_Y_P_Limit_Display_Yes.Checked},
                {"Axis_Y_P_Lower_Limt", NumberOrNull(txtAxis_Y_P_Lower_Limt.Text)}, {"Axis_Y_P_Upper_Limt", NumberOrNull(txtAxis_Y_P_Upper_Limt.Text)},
                {"Axis_Y_P2_Title", txtAxis_Y_P_2_Title.Text.Trim}, {"Axis_Y_P2_Lower_Limt", NumberOrNull(txtAxis_Y_P_2_Lower_Limt.Text)}, {"Axis_Y_P2_Upper_Limt", NumberOrNull(txtAxis_Y_P_2_Upper_Limt.Text)},
                {"Axis_Y_P3_Title", txtAxis_Y_P_3_Title.Text.Trim}, {"Axis_Y_P3_Lower_Limt", NumberOrNull(txtAxis_Y_P_3_Lower_Limt.Text)}, {"Axis_Y_P3_Upper_Limt", NumberOrNull(txtAxis_Y_P_3_Upper_Limt.Text)},
                {"Axis_Y_S_Title", txtAxis_Y_S_Title.Text.Trim}, {"Axis_Y_S_Title_Font", txtAxis_Y_S_Title_Font.Text}, {"Axis_Y_S_Label_Font", txtAxis_Y_S_Label_Font.Text},
                {"Axis_Y_S_Limit_Display", optAxis_Y_S_Limit_Display_Yes.Checked},
                {"Axis_Y_S_Lower_Limt", NumberOrNull(txtAxis_Y_S_Lower_Limt.Text)}, {"Axis_Y_S_Upper_Limt", NumberOrNull(txtAxis_Y_S_Upper_Limt.Text)},
                {"Axis_Y_S2_Title", txtAxis_Y_S_2_Title.Text.Trim}, {"Axis_Y_S2_Lower_Limt", NumberOrNull(txtAxis_Y_S_2_Lower_Limt.Text)}, {"Axis_Y_S2_Upper_Limt", NumberOrNull(txtAxis_Y_S_2_Upper_Limt.Text)},
                {"Axis_Y_S3_Title", txtAxis_Y_S_3_Title.Text.Trim}, {"Axis_Y_S3_Lower_Limt", NumberOrNull(txtAxis_Y_S_3_Lower_Limt.Text)}, {"Axis_Y_S3_Upper_Limt", NumberOrNull(txtAxis_Y_S_3_Upper_Limt.Text)},
                {"Upper_Safety_Limit_Title", txtUpperSafety_Limit_Title.Text.Trim}, {"Upper_Safety_Limit", NumberOrNull(txtUpperSafety_Limit.Text)},
                {"Lower_Safety_Limit_Title", txtLowerSafety_Limit_Title.Text.Trim}, {"Lower_Safety_Limit", NumberOrNull(txtLowerSafety_Limit.Text)},
                {"UnitId", objUnitId}, {"ProductId", objProductId}, {"ModifedBy", strLoginName}}

            ' The text row the properties dialog made for this control (no unit, no product) becomes its chart row.
            If lngControlTagId = 0 AndAlso IsDBNull(objUnitId) AndAlso objProductId.Equals(0) Then
                ' Reuses the earliest row for this control that has no unit and no product. A save
                ' of the default variant then updates that row rather than inserting a second one.
                ' The SQL uses SQLite's LIMIT.
                MyDataTable = GetConfigDataTable("SELECT ControlTagId FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId=@p0 AND (UnitId IS NULL OR UnitId='' OR UnitId=0) AND (ProductId IS NULL OR ProductId=0) ORDER BY ControlTagId LIMIT 1", lngControlId)
                If MyDataTable.Rows.Count > 0 Then lngControlTagId = CLng(MyDataTable.Rows(0)("ControlTagId"))
            End If
            ' Values are read here before the insert branch adds three more columns, and read
            ' again after them. This keeps the parameter list the same length as the column list
            ' in both branches.
            Dim objValues As List(Of Object) = objColumns.Values.ToList
            If lngControlTagId = 0 Then
                ' These three columns are set only on insert, so an update never changes the
                ' owning control, report or creator.
                objColumns.Add("ControlId", lngControlId)
                objColumns.Add("ReportId", lngRecordId)
                objColumns.Add("CreatedBy", strLoginName)
                objValues = objColumns.Values.ToList
                ' With columns A, B and C, this builds "(A,B,C) VALUES (@p0,@p1,@p2)". The
                ' returned id is kept in lngControlTagId, so the next save of this control takes
                ' the update branch and the series rows below can reference it.
                lngControlTagId = InsertConfigRecord("INSERT INTO Reports_Tables_Cells_Controls_Tags (" & String.Join(",", objColumns.Keys) & ") VALUES (" &
                                                     String.Join(",", Enumerable.Range(0, objColumns.Count).Select(Function(i) "@p" & i)) & ")", objValues.ToArray)
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Graph", "", txtGraphTitle.Text.Trim & " " & strRecordInsert, String.Empty)
            Else
                ' The id goes last, so it binds to the parameter after the columns. With 50
                ' columns they use @p0 to @p49 and the WHERE clause uses @p50.
                objValues.Add(lngControlTagId)
                ExecuteConfigQuery("UPDATE Reports_Tables_Cells_Controls_Tags SET " & String.Join(",", objColumns.Keys.Select(Function(k, i) k & "=@p" & i)) &
                                   ",ModifedDate=datetime('now','localtime') WHERE ControlTagId=@p" & objColumns.Count, objValues.ToArray)
                UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Graph", "", txtGraphTitle.Text.Trim & " " & strRecordUpdate, String.Empty)
            End If
            ' Only the control's type is changed on the parent control row, and only when a type
            ' is chosen.
            If cmbControlType.SelectedValue IsNot Nothing Then
                ExecuteConfigQuery("UPDATE Reports_Tables_Cells_Controls SET ControlType=@p0 WHERE ControlId=@p1", CInt(cmbControlType.SelectedValue), lngControlId)
            End If

            ' Each grid row becomes one series row linked to lngControlTagId. dtGraphTags holds
            ' ids as strings, and Val of an empty or DBNull value is 0, which marks a series not
            ' yet stored.
            For Each drTag As DataRow In dtGraphTags.Rows
                If Val(drTag("GraphTagId") & "") = 0 Then
                    ' The new id is written back into the row, so saving again updates this series
                    ' instead of inserting it twice. @p6 fills both CreatedBy and ModifedBy.
                    drTag("GraphTagId") = InsertConfigRecord("INSERT INTO Reports_Tables_Cells_Controls_Tags_Graph (ControlTagId, ReportId, TagConfigId, Series_Title, Series_Color, Series_Axsis, CreatedBy, ModifedBy)" &
                        " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p6)", lngControlTagId, lngRecordId, drTag("TagConfigId"), drTag("Series_Title"), drTag("Series_Color"), drTag("Series_Axsis"), strLoginName)
                Else
                    ExecuteConfigQuery("UPDATE Reports_Tables_Cells_Controls_Tags_Graph SET TagConfigId=@p0, Series_Title=@p1, Series_Color=@p2, Series_Axsis=@p3, ModifedBy=@p4 WHERE GraphTagId=@p5",
                        drTag("TagConfigId"), drTag("Series_Title"), drTag("Series_Color"), drTag("Series_Axsis"), strLoginName, drTag("GraphTagId"))
                End If
            Next
            ' Marks every series row as unchanged once the database writes have run.
            dtGraphTags.AcceptChanges()
            ' Shows the report, control and control-tag ids that this save used.
            lblId.Text = "RId=" & lngRecordId.ToString & " CId=" & lngControlId.ToString & " CTId=" & lngControlTagId.ToString
            MsgBox("RECORDS SAVED SUCESSFULLY", vbInformation)
        Catch ex As Exception
            ' Any exception ends the save at the step that threw. Statements that already ran stay
            ' written, and series rows after the failing one are not saved.
            MsgBox("SAVE OPERATION FAILED" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
