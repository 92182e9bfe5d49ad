' Loads a graph control's saved settings from the configuration SQLite database into the editing
' form and lists its series tags in a grid. GetControlGraphDetail picks the settings row for the
' current control, filtered by the unit and product choices when their panels are visible. It
' fills the chart, legend, axis and safety-limit fields and stores the row's ControlTagId in the
' shared lngControlTagId. It then calls DisplayGraphTags, which uses that id to bind the tag rows
' and copy the current one into the tag editor. With no settings row, the form is reset to blank
' defaults instead.
Imports System.Data
Imports TalveTor_Functions.modSQLite
Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the series tags belonging to lngControlTagId, so GetControlGraphDetail must set that
    ''' id before calling here. The LEFT OUTER JOIN keeps a graph tag whose Tag_Configuration row is
    ''' missing, and its ValueName then comes back null. Errors are shown in a message box and not
    ''' rethrown.
    ''' </summary>
    Private Sub DisplayGraphTags()
        Try

            strQuery = "SELECT GraphTagId,GC.TagConfigId,TagName AS ValueName, Series_Title,Series_Color,Series_Axsis " _
           & " FROM Reports_Tables_Cells_Controls_Tags_Graph GC LEFT OUTER JOIN Tag_Configuration TC ON GC.TagConfigId=TC.TagConfigId" _
           & " WHERE GC.ControlTagId=" & lngControlTagId

            dtGraphTags = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            ' A Nothing result ends the method quietly, leaving the grid bound to whatever it
            ' showed before.
            If dtGraphTags Is Nothing Then Exit Sub

            grdGraphReportsTags.DataSource = dtGraphTags
            ' The click handler is invoked directly so the tag editor is filled from the grid's
            ' current row without a user click; with an empty grid it changes nothing.
            grdGraphReportsTags_Click(grdGraphReportsTags, Nothing)

            'CLEAR RECORDSET
            If dtGraphTags IsNot Nothing Then dtGraphTags.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "DISPLAY TAG RECORDS")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Shared by the six limit boxes. Enter (13), Backspace (8), digits and the minus sign pass
    ''' through; any other key is marked handled so it never reaches the box. For example '7' and
    ''' '-' are typed, while 'a' is dropped.
    ''' </summary>
    Private Sub txtSafety_Limit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAxis_Y_P_Upper_Limt.KeyPress, txtAxis_Y_P_Lower_Limt.KeyPress, txtLowerSafety_Limit.KeyPress, txtUpperSafety_Limit.KeyPress, txtAxis_Y_S_Upper_Limt.KeyPress, txtAxis_Y_S_Lower_Limt.KeyPress
        If Asc(e.KeyChar) <> 13 AndAlso Asc(e.KeyChar) <> 8 AndAlso Not IsNumeric(e.KeyChar) AndAlso e.KeyChar <> "-" Then
            e.Handled = True
        End If
    End Sub

    Private Sub cmbTag_Validated(sender As Object, e As EventArgs) Handles cmbTag.Validated
        ' Forces the first tag when the user leaves the box with nothing chosen. An empty list
        ' leaves the selection as it is.
        If cmbTag.SelectedIndex = -1 AndAlso cmbTag.Items.Count > 0 Then cmbTag.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Builds the settings query by concatenating the current ids into the SQL text, then loads
    ''' only the first matching row. The unit filter uses the chosen unit only when its panel is
    ''' visible and an entry past index 0 is selected; otherwise it matches rows whose UnitId is
    ''' null, empty or 0. For example unit index 2 with SelectedValue 5 appends " AND UnitId=5". The
    ''' product filter works the same way but falls back to ProductId=0 only, so rows with a null
    ''' ProductId are not matched.
    ''' </summary>
    Private Sub GetControlGraphDetail()
        Try

            strQuery = "SELECT ControlTagId,TagConfigId,ControlFormat,GraphType,GraphTitle,Display_Legends,Axis_X_Title,Upper_Safety_Limit_Title,Upper_Safety_Limit,
            Lower_Safety_Limit_Title,Lower_Safety_Limit,Axis_Y_P_Title,Axis_Y_P_Limit_Display,
            Axis_Y_P_Upper_Limt,Axis_Y_P_Lower_Limt,Axis_Y_S_Title,Axis_Y_S_Limit_Display,Axis_Y_S_Upper_Limt,Axis_Y_S_Lower_Limt,LegendFont,Legend_Display_Position,LegendTextColor,
            Axis_X_Label_Angle,Axis_X_MajorGrid_Interval,Axis_X_MinorGrid_Interval,Axis_X_Label_Font,Axis_Y_P_Label_Font,Axis_Y_S_Label_Font,
            Axis_X_Title_Font,Axis_Y_P_Title_Font,Axis_Y_S_Title_Font,Legend_Alignment,Ledgend_Border_Color,Legend_Border_Width,
            Axis_Y_P2_Title,Axis_Y_P3_Title,Axis_Y_P4_Title,Axis_Y_P5_Title,Axis_Y_P2_Upper_Limt,Axis_Y_P2_Lower_Limt,Axis_Y_P3_Upper_Limt,Axis_Y_P3_Lower_Limt,
            Axis_Y_P4_Upper_Limt,Axis_Y_P4_Lower_Limt,Axis_Y_P5_Upper_Limt,Axis_Y_P5_Lower_Limt,
            Axis_Y_S2_Title,Axis_Y_S3_Title,Axis_Y_S4_Title,Axis_Y_S5_Title,Axis_Y_S2_Upper_Limt,Axis_Y_S2_Lower_Limt,Axis_Y_S3_Upper_Limt,Axis_Y_S3_Lower_Limt,
            Axis_Y_S4_Upper_Limt,Axis_Y_S4_Lower_Limt,Axis_Y_S5_Upper_Limt,Axis_Y_S5_Lower_Limt,Axis_Y_Label_Format
            FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId=" & lngControlId
            If pnlUnit.Visible And cmbUnit.SelectedIndex > 0 Then
                strQuery &= " AND UnitId=" & cmbUnit.SelectedValue
            Else
                strQuery &= " AND (UnitId IS NULL OR UnitId='' or UnitId=0)"
            End If

            If pnlProduct.Visible And cmbProduct.SelectedIndex > 0 Then
                strQuery &= " AND ProductId=" & cmbProduct.SelectedValue
            Else
                strQuery &= " AND ProductId=0"
            End If

            MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            If MyDataTable.Rows.Count > 0 Then

                ' This id is shared with DisplayGraphTags and the id label at the end, so it must
                ' be set before either runs.
                lngControlTagId = MyDataTable.Rows(0).Item("ControlTagId").ToString

                cmbGraphType.SelectedValue = MyDataTable.Rows(0).Item("GraphType").ToString
                cmbGraphType_SelectedIndexChanged(cmbGraphType, Nothing) 'LOAD DEPENDENCIES

                txtControlFormat.Text = MyDataTable.Rows(0).Item("ControlFormat").ToString
                txtGraphTitle.Text = MyDataTable.Rows(0).Item("GraphTitle").ToString
                ' A null Display_Legends leaves the legend option buttons and fields as the
                ' previous control left them. When true, position and alignment are stored as list
                ' indexes and converted with CInt, so a non-numeric value throws and the rest of
                ' the load ends in the message box.
                If Not IsDBNull(MyDataTable.Rows(0).Item("Display_Legends")) Then
                    If MyDataTable.Rows(0).Item("Display_Legends") Then
                        optDisplay_Legends_Yes.Checked = True
                        txtLegend_Font.Text = MyDataTable.Rows(0).Item("LegendFont").ToString
                        cmbLegend_Display_Position.SelectedIndex = CInt(MyDataTable.Rows(0).Item("Legend_Display_Position").ToString)
                        cmbLedgend_Text_Color.Text = MyDataTable.Rows(0).Item("LegendTextColor").ToString
                        cmbLegend_Alignment.SelectedIndex = CInt(MyDataTable.Rows(0).Item("Legend_Alignment").ToString)
                        cmbLedgend_Border_Color.Text = MyDataTable.Rows(0).Item("Ledgend_Border_Color").ToString
                        txtLegend_Border_Width.Text = MyDataTable.Rows(0).Item("Legend_Border_Width").ToString
                    Else
                        optDisplay_Legends_No.Checked = True
                        txtLegend_Font.Text = ""
                        cmbLegend_Display_Position.SelectedIndex = 0 'FIRST INDEX=LEFT
                        cmbLedgend_Text_Color.SelectedIndex = -1
                        cmbLegend_Alignment.SelectedIndex = 0 '0=Near,1=Center,2=Far-RIGHT
                        cmbLedgend_Border_Color.SelectedIndex = -1
                        txtLegend_Border_Width.Text = 0
                    End If
                End If
                txtAxis_X_Title.Text = MyDataTable.Rows(0).Item("Axis_X_Title").ToString
                ' A null TagConfigId leaves the X-axis tag selection unchanged.
                If Not IsDBNull(MyDataTable.Rows(0).Item("TagConfigId")) Then
                    cmbTagXAxis.SelectedValue = MyDataTable.Rows(0).Item("TagConfigId").ToString
                End If
                txtUpperSafety_Limit_Title.Text = MyDataTable.Rows(0).Item("Upper_Safety_Limit_Title").ToString
                txtUpperSafety_Limit.Text = MyDataTable.Rows(0).Item("Upper_Safety_Limit").ToString
                txtLowerSafety_Limit_Title.Text = MyDataTable.Rows(0).Item("Lower_Safety_Limit_Title").ToString
                txtLowerSafety_Limit.Text = MyDataTable.Rows(0).Item("Lower_Safety_Limit").ToString

                txtAxis_Y_P_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_P_Title").ToString
                txtAxis_Y_P_2_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_P2_Title").ToString
                txtAxis_Y_P_3_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_P3_Title").ToString
                ' True checks Yes and fills the primary, second and third limit pairs; false and
                ' null both fall to No. The CheckedChanged handler is invoked directly with the
                ' chosen button as sender, because setting Checked to a value it already has
                ' raises no event and the dependent fields would otherwise not update.
                If Not IsDBNull(MyDataTable.Rows(0).Item("Axis_Y_P_Limit_Display")) Then
                    If MyDataTable.Rows(0).Item("Axis_Y_P_Limit_Display") Then
                        optAxis_Y_P_Limit_Display_Yes.Checked = True
                        optAxis_Y_P_Limit_Display_Yes_CheckedChanged(optAxis_Y_P_Limit_Display_Yes, Nothing)
                        txtAxis_Y_P_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P_Upper_Limt").ToString
                        txtAxis_Y_P_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P_Lower_Limt").ToString
                        txtAxis_Y_P_2_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P2_Upper_Limt").ToString
                        txtAxis_Y_P_2_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P2_Lower_Limt").ToString
                        txtAxis_Y_P_3_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P3_Upper_Limt").ToString
                        txtAxis_Y_P_3_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_P3_Lower_Limt").ToString
                    Else
                        optAxis_Y_P_Limit_Display_No.Checked = True
                        optAxis_Y_P_Limit_Display_Yes_CheckedChanged(optAxis_Y_P_Limit_Display_No, Nothing)
                    End If
                Else
                    optAxis_Y_P_Limit_Display_No.Checked = True
                    optAxis_Y_P_Limit_Display_Yes_CheckedChanged(optAxis_Y_P_Limit_Display_No, Nothing)
                End If


                txtAxis_Y_S_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_S_Title").ToString
                ' A null label format falls back to the first list entry; otherwise the stored
                ' number is used as the index.
                If Not IsDBNull(MyDataTable.Rows(0).Item("Axis_Y_Label_Format")) Then
                    cmbYAxisLabelFormat.SelectedIndex = CInt(MyDataTable.Rows(0).Item("Axis_Y_Label_Format"))
                Else
                    cmbYAxisLabelFormat.SelectedIndex = 0
                End If
                txtAxis_Y_S_2_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_S2_Title").ToString
                txtAxis_Y_S_3_Title.Text = MyDataTable.Rows(0).Item("Axis_Y_S3_Title").ToString
                ' Mirrors the primary-axis block for the secondary axis: true fills the three
                ' secondary limit pairs, false or null selects No.
                If Not IsDBNull(MyDataTable.Rows(0).Item("Axis_Y_S_Limit_Display")) Then
                    If MyDataTable.Rows(0).Item("Axis_Y_S_Limit_Display") Then
                        optAxis_Y_S_Limit_Display_Yes.Checked = True
                        optAxis_Y_S_Limit_Display_Yes_CheckedChanged(optAxis_Y_S_Limit_Display_Yes, Nothing)
                        txtAxis_Y_S_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S_Upper_Limt").ToString
                        txtAxis_Y_S_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S_Lower_Limt").ToString
                        txtAxis_Y_S_2_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S2_Upper_Limt").ToString
                        txtAxis_Y_S_2_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S2_Lower_Limt").ToString
                        txtAxis_Y_S_3_Upper_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S3_Upper_Limt").ToString
                        txtAxis_Y_S_3_Lower_Limt.Text = MyDataTable.Rows(0).Item("Axis_Y_S3_Lower_Limt").ToString
                    Else
                        optAxis_Y_S_Limit_Display_No.Checked = True
                        optAxis_Y_S_Limit_Display_Yes_CheckedChanged(optAxis_Y_S_Limit_Display_No, Nothing)
                    End If
                Else
                    optAxis_Y_S_Limit_Display_No.Checked = True
                    optAxis_Y_S_Limit_Display_Yes_CheckedChanged(optAxis_Y_S_Limit_Display_No, Nothing)
                End If

                ' The angle is assigned through Text rather than an index, so a stored angle
                ' missing from the list is still displayed.
                cmbAxis_X_Label_Angle.Text = MyDataTable.Rows(0).Item("Axis_X_Label_Angle").ToString
                txtAxis_X_MajorGrid_Interval.Text = MyDataTable.Rows(0).Item("Axis_X_MajorGrid_Interval").ToString
                txtAxis_X_MinorGrid_Interval.Text = MyDataTable.Rows(0).Item("Axis_X_MinorGrid_Interval").ToString
                txtAxis_X_Label_Font.Text = MyDataTable.Rows(0).Item("Axis_X_Label_Font").ToString
                txtAxis_Y_P_Label_Font.Text = MyDataTable.Rows(0).Item("Axis_Y_P_Label_Font").ToString
                txtAxis_Y_S_Label_Font.Text = MyDataTable.Rows(0).Item("Axis_Y_S_Label_Font").ToString
                txtAxis_X_Title_Font.Text = MyDataTable.Rows(0).Item("Axis_X_Title_Font").ToString
                txtAxis_Y_P_Title_Font.Text = MyDataTable.Rows(0).Item("Axis_Y_P_Title_Font").ToString
                txtAxis_Y_S_Title_Font.Text = MyDataTable.Rows(0).Item("Axis_Y_S_Title_Font").ToString

                'TAGS
                DisplayGraphTags()
            Else
                ' No settings row exists for this control, unit and product, so the form is put
                ' into a blank new-graph state. lngControlTagId becomes 0, which the id label then
                ' shows as CTId=0.
                lngControlTagId = 0
                cmbGraphType.SelectedValue = 0
                cmbLegend_Display_Position.SelectedIndex = 0
                cmbLegend_Alignment.SelectedIndex = 0
                txtControlFormat.Text = ""
                txtGraphTitle.Text = String.Empty
                optDisplay_Legends_Yes.Checked = True
                txtAxis_X_Title.Text = String.Empty
                cmbTagXAxis.SelectedValue = -1
                txtUpperSafety_Limit_Title.Text = String.Empty
                txtUpperSafety_Limit.Text = String.Empty
                txtLowerSafety_Limit_Title.Text = String.Empty
                txtLowerSafety_Limit.Text = String.Empty
                txtAxis_Y_P_Title.Text = String.Empty
                cmbYAxisLabelFormat.SelectedIndex = 0
                optAxis_Y_P_Limit_Display_No.Checked = True
                ' The handler is called for the same reason as in the loaded branch: No may
                ' already be checked, and then no event fires.
                optAxis_Y_P_Limit_Display_Yes_CheckedChanged(optAxis_Y_P_Limit_Display_No, Nothing)
                txtAxis_Y_P_Upper_Limt.Text = String.Empty
                txtAxis_Y_P_Lower_Limt.Text = String.Empty
                txtAxis_Y_S_Title.Text = String.Empty
                optAxis_Y_S_Limit_Display_No.Checked = True
                optAxis_Y_S_Limit_Display_Yes_CheckedChanged(optAxis_Y_S_Limit_Display_No, Nothing)
                txtAxis_Y_S_Upper_Limt.Text = String.Empty
                txtAxis_Y_S_Lower_Limt.Text = String.Empty
                ' Emptying the previously loaded tag table keeps the grid's columns while it shows
                ' no series.
                If dtGraphTags IsNot Nothing AndAlso dtGraphTags.Rows.Count > 0 Then dtGraphTags.Rows.Clear()
                grdGraphReportsTags.DataSource = dtGraphTags
                ' PerformClick runs the clear button's Click handler just as a user click would.
                btnClear.PerformClick()
            End If
            ' Runs for both branches, so after a failed lookup the label reads like "RId=3 CId=12
            ' CTId=0".
            lblId.Text = "RId=" & lngRecordId.ToString & " CId=" & lngControlId.ToString & " CTId=" & lngControlTagId.ToString
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "DISPLAY CONTROL GRAPH DETAIL")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the grid's current tag row into the editor fields and switches the add button into
    ''' update mode. It needs the grid bound to a DataTable, since each value comes from the row's
    ''' DataRowView. The handler is also called from DisplayGraphTags after binding.
    ''' </summary>
    Private Sub grdGraphReportsTags_Click(sender As Object, e As EventArgs) Handles grdGraphReportsTags.Click
        If grdGraphReportsTags.Rows.Count > 0 Then
            ' The fields are read from the data row bound to the grid's current row, so sorting
            ' the grid does not change which row is read.
            txtGraphTagId.Text = DirectCast(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Item("GraphTagId").ToString
            cmbTag.SelectedValue = DirectCast(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Item("TagConfigId").ToString
            txtSeries_Title.Text = DirectCast(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Item("Series_Title").ToString
            ' FindStringExact returns -1 when the stored colour is not in the list, so an unknown
            ' value clears the selection rather than keeping the previous colour. The axis line
            ' below behaves the same way.
            cmbSeries_Color.SelectedIndex = cmbSeries_Color.FindStringExact(DirectCast(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Item("Series_Color").ToString)
            cmbSeries_Axsis.SelectedIndex = cmbSeries_Axsis.FindStringExact(DirectCast(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Item("Series_Axsis").ToString)
            ' The caption marks that the editor now holds an existing tag, identified by
            ' txtGraphTagId, rather than a new one.
            cmdAddTags.Text = "Update Tags"
        End If
    End Sub


End Class
