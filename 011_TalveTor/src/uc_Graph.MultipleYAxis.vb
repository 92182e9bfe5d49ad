' Sets up the grids and panel switching for editing multiple Y-axis titles and limits on the graph
' control. Initialize_Multiple_Y_Axis_Grid lays out a read-only grid in one of two shapes. It then
' binds the grid to a new table whose column names match the grid's DataPropertyName values. The
' click handlers show or hide the title and limit panels by changing their z-order against
' GroupBox1 or GroupBox2. Each close handler undoes the change made by its matching open handler.
Imports NPOI
Imports NPOI.HSSF
Imports NPOI.HSSF.UserModel
Imports NPOI.HSSF.Model
Imports NPOI.SS.UserModel
Imports ClosedXML.Excel
Imports ClosedXML
Imports NPOI.Util
Imports System.Windows.Forms.DataVisualization.Charting
Imports ClosedXML.Excel.XLWorkbook


Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' strGridType "T" gives an axis column plus a title column; any other value gives the axis
    ''' column plus upper and lower limit columns.
    ''' </summary>
    Private Sub Initialize_Multiple_Y_Axis_Grid(ByVal objgrd As DataGridView, ByVal objTable As DataTable, ByVal strGridType As String)
        'Initialize Axis Multiple Y Axis Title Screen Grid
        Try

            ' Columns come only from the definitions below, not from the bound table, and the
            ' blank new-row line is hidden; clearing first lets the method run again on the same
            ' grid without duplicating columns.
            objgrd.AutoGenerateColumns = False
            objgrd.AllowUserToAddRows = False
            objgrd.Columns.Clear()

            Dim objGridColumn As DataGridViewColumn
            objGridColumn = New DataGridViewColumn

            objGridColumn = New DataGridViewTextBoxColumn
            objGridColumn.HeaderText = "Axsis"
            ' Each DataPropertyName must equal a column name added to objTable below, or that grid
            ' column stays empty after binding.
            objGridColumn.DataPropertyName = "Series_Axsis"
            objGridColumn.Name = "Series_Axsis"
            objGridColumn.Width = 150
            objGridColumn.ReadOnly = True
            objgrd.Columns.Add(objGridColumn)

            If strGridType = "T" Then
                objGridColumn = New DataGridViewTextBoxColumn
                objGridColumn.HeaderText = "Title"
                objGridColumn.DataPropertyName = "Series_Title"
                objGridColumn.Name = "Series_Title"
                objGridColumn.Width = 200
                objGridColumn.ReadOnly = True
                objgrd.Columns.Add(objGridColumn)
            Else
                objGridColumn = New DataGridViewTextBoxColumn
                objGridColumn.HeaderText = "Upper Limit"
                objGridColumn.DataPropertyName = "Upper_Limit"
                objGridColumn.Name = "Upper_Limit"
                objGridColumn.Width = 200
                objGridColumn.ReadOnly = True
                objgrd.Columns.Add(objGridColumn)

                objGridColumn = New DataGridViewTextBoxColumn
                objGridColumn.HeaderText = "Lower Limit"
                objGridColumn.DataPropertyName = "Lower_Limit"
                objGridColumn.Name = "Lower_Limit"
                objGridColumn.Width = 200
                objGridColumn.ReadOnly = True
                objgrd.Columns.Add(objGridColumn)
            End If

            ' objTable is passed ByVal, so the caller's variable is not replaced; the new table is
            ' reachable afterwards only through objgrd.DataSource.
            objTable = New DataTable
            objTable.Columns.Add("Series_Axsis")

            If strGridType = "T" Then
                objTable.Columns.Add("Series_Title")
            Else
                objTable.Columns.Add("Upper_Limit")
                objTable.Columns.Add("Lower_Limit")
            End If

            ' Binding comes last, after the grid columns are defined; rows added to this table
            ' later appear in the grid.
            objgrd.DataSource = objTable

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Both GroupBox1 panels use this pattern: open brings the panel above the group box, and close
    ''' sends it back.
    ''' </summary>
    Private Sub cmdAxis_Y_P_Multiple_Title_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAxis_Y_P_Multiple_Title.Click
        pnlAxis_Y_P_Multiple_Title.BringToFront()
        GroupBox1.SendToBack()
    End Sub
    Private Sub cmdClose_Y_P_Multiple_Title_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose_Y_P_Multiple_Title.Click
        pnlAxis_Y_P_Multiple_Title.SendToBack()
        GroupBox1.BringToFront()
    End Sub

    Private Sub cmdAxis_Y_P_Multiple_Limit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAxis_Y_P_Multiple_Limit.Click
        pnlAxis_Y_P_Multiple_Limit.BringToFront()
        GroupBox1.SendToBack()
    End Sub
    Private Sub cmdClose_Y_P_Multiple_Limit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose_Y_P_Multiple_Limit.Click
        pnlAxis_Y_P_Multiple_Limit.SendToBack()
        GroupBox1.BringToFront()
    End Sub


    ''' <summary>
    ''' These handlers repeat the same pattern for the panels stacked against GroupBox2.
    ''' </summary>
    Private Sub cmdAxis_Y_S_Multiple_Title_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAxis_Y_S_Multiple_Title.Click
        pnlAxis_Y_S_Multiple_Title.BringToFront()
        GroupBox2.SendToBack()
    End Sub
    Private Sub cmdClose_Y_S_Multiple_Title_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose_Y_S_Multiple_Title.Click
        pnlAxis_Y_S_Multiple_Title.SendToBack()
        GroupBox2.BringToFront()
    End Sub

    Private Sub cmdAxis_Y_S_Multiple_Limit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAxis_Y_S_Multiple_Limit.Click
        pnlAxis_Y_S_Multiple_Limit.BringToFront()
        GroupBox2.SendToBack()
    End Sub
    Private Sub cmdClose_Y_S_Multiple_Limit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose_Y_S_Multiple_Limit.Click
        pnlAxis_Y_S_Multiple_Limit.SendToBack()
        GroupBox2.BringToFront()
    End Sub

End Class
