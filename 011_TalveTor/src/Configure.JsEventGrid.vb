' Maintains a grid that maps JavaScript event functions to lists of control ids on a configuration
' form. The grid's columns are created in code. On load, the form clears the control checklist and
' marks rows that already have ids. Double-clicking an id cell opens a checklist panel, pre-checks
' the ids already in that cell and records the target cell in strJSFunctionParameterType. Closing
' the panel reads that string back to write the selection into the same cell, so a double-click
' must come before the close button is used.
Imports System.Data.SqlClient
Imports Microsoft.Win32.TaskScheduler

Partial Public Class Configure
    Inherits System.Windows.Forms.Form

    Sub Configure_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call modFunctions.FormSettings(Me)

        For i As Integer = 0 To chkControlsList.Items.Count - 1
            ' Items are data row views, so (0) reads the item's first column. Only the first item
            ' whose text contains "LogInterval" is kept in strLNTControls; if none matches,
            ' strLNTControls is left as it was.
            If chkControlsList.Items.Item(i)(0).ToString.Contains("LogInterval") Then
                strLNTControls = chkControlsList.Items.Item(i)(0).ToString
                Exit For
            End If
        Next
        ' The checked indices are copied to a list first, so unchecking an item does not change
        ' the collection being looped over.
        For Each j In chkControlsList.CheckedIndices.Cast(Of Integer).ToList
            chkControlsList.SetItemCheckState(j, CheckState.Unchecked)
        Next
        ToolTip1.SetToolTip(TooltipForJSGrid, "These are javascript/JS functions to be called on this controls events." & vbCrLf &
            " 1.onchangeComboPopulate() : Populating Combo (selected controls from Event Configuration table Controlid column) onchange of Another Controls Selection." & vbCrLf &
            "2.onchangeTextPopulate(controlId, objMainIds) : on change event this Function will populate text box Controls selected in ControlId column." & vbCrLf &
            "3.SearchClick(controlId, objMainId, ValidateControlIds = ''): on search click for ex. BatchId control need to be filled then select in controlids column.Also there is optional 3rd parameter wherein you can select controls that need to be validated that you can select in SearchOrResetControlIds column in table " & vbCrLf &
            "4.ValidateControls() : Controls need to be validated should be selected in controlids." & vbCrLf &
            "5.ResetControls(controlId, objResetIds, ClearObjIds = ""): Controls need to be reset should be selected in controlids column in table and if you want to clear the controls then select controls from SearchOrResetControlIds column from table." & vbCrLf &
            "6.onchangeJSTextPopulate(controlId, objMainIds) : populating controls from Dropdown Tags with ^ delimiter")

        For Each row As DataGridViewRow In grdJSEvents.Rows


            ' A row counts as configured when either id column has text. For example, an empty
            ' ControlIds cell with "txtA" in SearchOrReset_ControlIds still sets Checked to True.
            If row.Cells("ControlIds").Value.ToString <> "" Or row.Cells("SearchOrReset_ControlIds").Value.ToString <> "" Then
                row.Cells("Checked").Value = True
            End If

        Next
    End Sub

    Sub Initialize_JS_Grid()
        Try
            ' Columns are not generated from a data source, so the cell names used elsewhere
            ' ("ControlIds", "SearchOrReset_ControlIds") exist only because they are added below.
            grdJSEvents.AutoGenerateColumns = False
            grdJSEvents.AllowUserToAddRows = False
            Dim column As DataGridViewColumn = New DataGridViewColumn
            'Add Columns
            column = New DataGridViewTextBoxColumn
            column.HeaderText = "Event"
            column.Name = "Event"
            column.Width = 150
            column.Visible = True
            column.ReadOnly = True
            With column.DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            With column.HeaderCell
                .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            grdJSEvents.Columns.Add(column)


            column = New DataGridViewTextBoxColumn
            column.HeaderText = "ControlIds"
            column.Name = "ControlIds"
            column.Width = 250
            With column.DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            End With
            With column.HeaderCell
                .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            column.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' The id columns are read-only because their values are meant to be set through the
            ' checklist panel, not typed in.
            column.ReadOnly = True
            grdJSEvents.Columns.Add(column)

            column = New DataGridViewTextBoxColumn
            column.HeaderText = "SearchOrReset_ControlIds"
            column.Name = "SearchOrReset_ControlIds"
            column.Width = 200
            With column.DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            End With
            With column.HeaderCell
                .Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            column.Visible = True
            column.ReadOnly = True
            grdJSEvents.Columns.Add(column)

        Catch ex As Exception
            ' Errors are shown rather than raised, so any columns added before the failure stay in
            ' the grid.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub grdJSEvents_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdJSEvents.CellDoubleClick
        Dim strItem As String()
        Try
            ' And binds tighter than Or here. Column 2 opens the list on any data row, while column 3
            ' opens it only on rows 2 and 4.
            If e.RowIndex >= 0 AndAlso (e.ColumnIndex = 2 Or e.ColumnIndex = 3 And (e.RowIndex = 2 Or e.RowIndex = 4)) Then
                pnlControlsList.Visible = True
                pnlControlsList.BringToFront()
                ' Disabling the rest of the form keeps the user in the checklist panel until
                ' cmdCloseControlList_Click turns these back on.
                Panel1.Enabled = False
                GroupBox1.Enabled = False
                ' Encodes the target cell for the close handler. For example, a double-click on
                ' column 3, row 2 gives "Para1_3_2".
                strJSFunctionParameterType = "Para1_" + e.ColumnIndex.ToString + "_" + e.RowIndex.ToString
                If grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString <> "" Then
                    ' The cell holds comma-separated ids. Each piece must equal an item's display
                    ' value exactly to be checked, so a space after a comma prevents a match.
                    strItem = grdJSEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Split(",")
                End If

                ' strItem stays Nothing for an empty cell, so nothing is pre-checked. This loop
                ' only adds checks and never clears them.
                If Not strItem Is Nothing AndAlso strItem.Length > 0 Then
                    For iLoop = 0 To strItem.Length - 1
                        For iLoopCtrlList = 0 To chkControlsList.Items.Count - 1
                            Dim dr As DataRowView = chkControlsList.Items(iLoopCtrlList)
                            Dim row As DataRow = dr.Row
                            If row(chkControlsList.DisplayMember) = strItem(iLoop) Then
                                chkControlsList.SetItemChecked(iLoopCtrlList, True)
                            End If
                        Next
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmdCloseControlList_Click(sender As Object, e As EventArgs) Handles cmdCloseControlList.Click
        Dim strControlsSelected As String = ""
        Dim strGrdCellName As String = ""
        Dim arrPara() As String
        Dim strFullMessage As String
        strFullMessage = strJSFunctionParameterType.ToString()
        arrPara = strFullMessage.Split("_")
        ' Splitting "Para1_3_2" on "_" gives the column "3" at index 1 and the row "2" at index 2.
        ' Only columns 2 and 3 can be recorded, because of the double-click guard.
        If arrPara(1) = 2 Then strGrdCellName = "ControlIds"
        If arrPara(1) = 3 Then strGrdCellName = "SearchOrReset_ControlIds"
        pnlControlsList.Visible = False
        pnlControlsList.SendToBack()
        Me.BringToFront()
        Panel1.Enabled = True
        GroupBox1.Enabled = True
        ' The selection is collected before the checks are cleared below. It is written back into
        ' the cell the panel was opened from.
        strControlsSelected = mobProjectRelatedFunction.GetCheckListIds(chkControlsList, "Control")
        grdJSEvents.Rows(arrPara(2)).Cells(strGrdCellName).Value = strControlsSelected

        ' Clearing the checks lets the next double-click start from only the ids in its own cell.
        For Each j In chkControlsList.CheckedIndices.Cast(Of Integer).ToList
            Me.chkControlsList.SetItemCheckState(j, CheckState.Unchecked)
        Next
    End Sub
End Class
