' Provides the setup and tag-entry logic for a graph configuration user control. A one-shot timer
' tick fills the control-type, graph-type, tag, color and axis combos, shows the unit and product
' panels as the report type allows, and then loads the saved graph detail. The axis radio handlers
' reset and lock or unlock the Y-axis limit boxes. The add-tags handler validates the series
' inputs and writes them into the shared dtGraphTags table that backs the grid, either appending a
' new row or overwriting the row selected in the grid.
Imports TalveTor_Class
Imports TalveTor_Functions.modFunctions
Imports System.Net.Mail
Imports System.Drawing.Imaging
Imports TalveTor_Functions
Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    Private Sub uc_Graph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Fills an axis combo from two groups. strAxisFor "S" drops the P group and "P" drops the S
    ''' group. strAxisType "S" adds the bare "P"/"S" entries. The defaults ("S","A") give ten items:
    ''' P, P2 to P5, S, S2 to S5. Each call adds at least four items, so index 0 always exists.
    ''' </summary>
    Public Sub PopulateAxisComboBox(ByVal cmbObj As ComboBox, Optional ByVal strAxisType As String = "S", Optional ByVal strAxisFor As String = "A")
        Try
            cmbObj.Items.Clear()
            If strAxisFor <> "S" Then
                If strAxisType = "S" Then
                    cmbObj.Items.Add("P")
                End If
                cmbObj.Items.Add("P2")
                cmbObj.Items.Add("P3")
                cmbObj.Items.Add("P4")
                cmbObj.Items.Add("P5")
            End If

            If strAxisFor <> "P" Then
                If strAxisType = "S" Then
                    cmbObj.Items.Add("S")
                End If
                cmbObj.Items.Add("S2")
                cmbObj.Items.Add("S3")
                cmbObj.Items.Add("S4")
                cmbObj.Items.Add("S5")
            End If
            ' The string "0" is converted implicitly to index 0. Any exception in this method is
            ' swallowed.
            cmbObj.SelectedIndex = "0"
        Catch ex As Exception
        End Try
    End Sub


    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Auto scaling zeroes both primary Y limits and locks them. The manual handler below also
    ''' zeroes them but leaves them editable.
    ''' </summary>
    Private Sub optYPAxsisScaleAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtAxis_Y_P_Lower_Limt.Text = "0"
        txtAxis_Y_P_Upper_Limt.Text = "0"
        txtAxis_Y_P_Lower_Limt.ReadOnly = True
        txtAxis_Y_P_Upper_Limt.ReadOnly = True
    End Sub

    Private Sub optYPAxsisScaleManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtAxis_Y_P_Lower_Limt.Text = "0"
        txtAxis_Y_P_Upper_Limt.Text = "0"
        txtAxis_Y_P_Lower_Limt.ReadOnly = False
        txtAxis_Y_P_Upper_Limt.ReadOnly = False
    End Sub

    Private Sub optYSAxsisScaleNA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtAxis_Y_S_Lower_Limt.Text = "0"
        txtAxis_Y_S_Upper_Limt.Text = "0"
        txtAxis_Y_S_Lower_Limt.ReadOnly = True
        txtAxis_Y_S_Upper_Limt.ReadOnly = True
    End Sub

    Private Sub optYSAxsisScaleManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtAxis_Y_S_Lower_Limt.Text = "0"
        txtAxis_Y_S_Upper_Limt.Text = "0"
        txtAxis_Y_S_Lower_Limt.ReadOnly = False
        txtAxis_Y_S_Upper_Limt.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Runs once per display. The timer disables itself on the first tick, so the setup is not
    ''' repeated.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ClearControls(Me)
        cmdAddTags.Text = "Add Tags"
        Timer1.Enabled = False
        dictionary = New Dictionary(Of String, String)
        ' Maps each Control_Type name to its value, stored as a string. The combo shows the name
        ' and uses the string value, so SelectedValue must be set with intControlType.ToString to
        ' match.
        For Each controlType As Integer In [Enum].GetValues(GetType(modStructures.Control_Type))
            dictionary.Add([Enum].GetName(GetType(modStructures.Control_Type), controlType), controlType)
        Next
        cmbControlType.DisplayMember = "Key"
        cmbControlType.ValueMember = "Value"
        cmbControlType.DataSource = New BindingSource(dictionary, Nothing)
        cmbControlType.SelectedValue = intControlType.ToString
        PopulateGraphType()
        mobProjectRelatedFunction.PopulateTags(cmbTag, 0, strReportType)
        mobProjectRelatedFunction.PopulateTags(cmbTagXAxis, 0, strReportType)
        pnlXAxisTag.Visible = False
        InitializeGrid()
        PopulateColor(cmbSeries_Color)
        PopulateColor(cmbLedgend_Text_Color)
        PopulateColor(cmbLedgend_Border_Color)
        PopulateAxisComboBox(cmbSeries_Axsis, "S", "A")
        pnlUnit.Visible = False
        If mobProjectRelatedFunction.ControlDisply_ReportScreen(strReportType, "U") = "Y" Then
            pnlUnit.Visible = True
            ' The flag is raised only while the unit combo is filled. It is cleared again before
            ' GetControlGraphDetail runs, whether or not the unit panel was shown.
            blnControlLoad = True
            mobProjectRelatedFunction.PopulateUnitSubUnitCombo(cmbUnit, lblUnit.Text, lngRecordId, "")
        End If
        pnlProduct.Visible = False
        If mobProjectRelatedFunction.ControlDisply_ReportScreen(strReportType, "PR") = "Y" Then
            pnlProduct.Visible = True
        End If
        blnControlLoad = False
        GetControlGraphDetail()
        cmbControlType.Focus()
    End Sub
    ''' <summary>
    ''' Keys "L"/"B" are the stored values and the long names are displayed. Selecting index 0
    ''' defaults to Line Chart.
    ''' </summary>
    Private Sub PopulateGraphType()
        Try
            Dim dictionary_Graphs As Dictionary(Of String, String)
            dictionary_Graphs = New Dictionary(Of String, String)
            dictionary_Graphs.Add("L", "Line Chart")
            dictionary_Graphs.Add("B", "Bar Chart")
            cmbGraphType.DataSource = New BindingSource(dictionary_Graphs, Nothing)
            cmbGraphType.DisplayMember = "Value"
            cmbGraphType.ValueMember = "Key"
            cmbGraphType.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Only hides the control. Its state stays in memory until the next timer-driven setup
        ' clears it.
        Me.Visible = False
    End Sub

    Private Sub Label24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label24.Click

    End Sub

    Private Sub cmbSeries_Color_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSeries_Color.SelectedIndexChanged

    End Sub

    Private Sub cmdAddTags_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTags.Click
        Dim rowindex As Integer
        ' Index 0 counts as "no tag" just like -1, so the first tag entry can never be added. The
        ' checks run in screen order and stop at the first failure, focusing that field.
        If cmbTag.SelectedIndex = 0 Or cmbTag.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT TAG NAME", vbInformation)
            cmbTag.Focus()
        ElseIf txtSeries_Title.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SERIES TITLE", vbInformation)
            txtSeries_Title.Focus()
        ElseIf cmbSeries_Color.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT SERIES COLOR", vbInformation)
            cmbSeries_Color.Focus()
        ElseIf cmbSeries_Axsis.SelectedIndex = -1 Then
            MsgBox("PLEASE SELECT SERIES AXIS", vbInformation)
            cmbSeries_Axsis.Focus()

        Else
            ' The duplicate check is skipped when the grid is empty, because nothing can clash
            ' then.
            If grdGraphReportsTags.Rows.Count > 0 Then
                Dim getDataRow As DataRow
                ' When editing, rows whose GraphTagId equals the one being edited are excluded, so
                ' re-saving an existing row does not match itself. The filter is built by
                ' concatenation, so cmbTag.SelectedValue must be numeric for the expression to parse.
                getDataRow = dtGraphTags.Select("TagConfigId=" & cmbTag.SelectedValue & If(Val(txtGraphTagId.Text) = 0, "", " AND GraphTagId<>" & Val(txtGraphTagId.Text))).FirstOrDefault
                If Not IsNothing(getDataRow) Then
                    MsgBox("TAG ALREADY EXIST IN GRAPH LIST", vbInformation)
                    cmbTag.Focus()
                    Exit Sub
                End If
            End If


            rowindex = 0
            ' An empty or "0" GraphTagId means a new entry. The appended row gets GraphTagId 0,
            ' which is what marks it as unsaved.
            If txtGraphTagId.Text = String.Empty Or txtGraphTagId.Text = "0" Then
                Dim row As DataRow = dtGraphTags.NewRow()
                dtGraphTags.Rows.Add(row)
                rowindex = dtGraphTags.Rows.Count - 1
                dtGraphTags.Rows(rowindex)("GraphTagId") = 0
            Else
                ' Editing writes to the dtGraphTags row bound to the grid's current row, whatever the sort.
                rowindex = dtGraphTags.Rows.IndexOf(CType(grdGraphReportsTags.CurrentRow.DataBoundItem, DataRowView).Row)
            End If
            dtGraphTags.Rows(rowindex)("TagConfigId") = cmbTag.SelectedValue
            dtGraphTags.Rows(rowindex)("ValueName") = cmbTag.Text
            dtGraphTags.Rows(rowindex)("Series_Title") = ReplaceStr1(txtSeries_Title.Text.Trim)
            dtGraphTags.Rows(rowindex)("Series_Color") = cmbSeries_Color.Text
            dtGraphTags.Rows(rowindex)("Series_Axsis") = cmbSeries_Axsis.Text
            ' AcceptChanges clears the Added/Modified row states. After this, only GraphTagId 0
            ' distinguishes new rows from loaded ones.
            dtGraphTags.AcceptChanges()
            ' Resets the entry fields for the next tag. The tag combo goes back to its index-0
            ' entry, while the color and axis combos are cleared to -1.
            cmbTag.SelectedIndex = 0
            txtSeries_Title.Text = String.Empty
            cmbSeries_Color.SelectedIndex = -1
            cmbSeries_Axsis.SelectedIndex = -1
            cmbTag.Focus()
        End If
    End Sub

End Class
