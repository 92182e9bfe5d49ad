''' <summary>
''' Process-wise log intervals of Report_Builder: one row per process with its log interval in
''' minutes. Save keeps the rows in DT_RMG_LogInterval, which the report check requires when the
''' interval button is shown.
''' </summary>
Public Class Solbebex_Log_Interval_RMG
    Inherits UserControl

    ''' <summary>
    ''' Users add rows through the grid's blank new row. Column 0 holds the process and column 1 the
    ''' interval, and cmdSave_Click reads both by index.
    ''' </summary>
    Friend WithEvents grdInterval As New DataGridView With {.Dock = DockStyle.Fill, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Friend WithEvents cmdSave As New Button With {.Text = "SAVE", .Dock = DockStyle.Left, .Width = 100}
    Friend WithEvents cmdClose As New Button With {.Text = "CLOSE", .Dock = DockStyle.Right, .Width = 100}

    Public Sub New()
        Dim pnlButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 32}
        pnlButtons.Controls.Add(cmdSave)
        pnlButtons.Controls.Add(cmdClose)
        grdInterval.Columns.Add("Process", "PROCESS")
        grdInterval.Columns.Add("LogInterval", "LOG INTERVAL (IN MIN)")
        ' The Fill grid is added first, so it is docked last and takes only the space that the top
        ' label and the bottom button panel leave.
        Controls.Add(grdInterval)
        Controls.Add(New Label With {.Text = "PROCESS WISE LOG INTERVAL", .Dock = DockStyle.Top, .Height = 26, .Font = New Font(Font, FontStyle.Bold)})
        Controls.Add(pnlButtons)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.White
        Size = New Size(420, 300)
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim dtInterval As New DataTable
        dtInterval.Columns.Add("Process", GetType(String))
        dtInterval.Columns.Add("LogInterval", GetType(Integer))
        For Each grdRow As DataGridViewRow In grdInterval.Rows
            If grdRow.IsNewRow OrElse grdRow.Cells(0).Value & "" = String.Empty Then Continue For
            ' Val reads the leading number, so "15 min" gives 15. "abc" or a blank cell gives 0
            ' and stops the save, which leaves DT_RMG_LogInterval unchanged and the panel open.
            If Val(grdRow.Cells(1).Value & "") <= 0 Then
                MsgBox("PLEASE ENTER LOG INTERVAL OF " & grdRow.Cells(0).Value.ToString.ToUpper, MsgBoxStyle.Information)
                Exit Sub
            End If
            ' CInt rounds the fraction that Val keeps, so 2.7 is stored as 3.
            dtInterval.Rows.Add(grdRow.Cells(0).Value.ToString, CInt(Val(grdRow.Cells(1).Value & "")))
        Next
        ' Replaces the whole table with the rows just read; rows with no process name are not
        ' kept.
        DT_RMG_LogInterval = dtInterval
        Visible = False
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Hides without saving. Grid edits stay in the grid, but DT_RMG_LogInterval keeps its last
        ' saved rows.
        Visible = False
    End Sub

End Class
