Imports System.IO
Imports Syncfusion.Windows.Forms.PdfViewer

''' <summary>
''' Mode 10: shows the reports saved in ApplicationSetup.FilePath (newest first) and the chosen PDF;
''' the list refreshes every minute, so new scheduled reports appear by themselves.
''' </summary>
Public Class AutoReportViewer
    Inherits Form

    ''' <summary>
    ''' Each item is a full PDF path, which lstReports_SelectedIndexChanged passes as it stands to
    ''' the viewer.
    ''' </summary>
    Friend WithEvents lstReports As New ListBox With {.Dock = DockStyle.Left, .Width = 280}
    Friend WithEvents PdfViewerControl1 As New PdfViewerControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' 60000 ms, so RefreshList reruns once a minute, but only after Load has enabled the timer.
    ''' </summary>
    Friend WithEvents tmrRefresh As New Timer With {.Interval = 60000}

    Public Sub New()
        Text = strApplicationName
        Size = New Size(1000, 700)
        StartPosition = FormStartPosition.CenterScreen
        ' The viewer is added before the list, so the left-docked list is laid out first and the
        ' Fill viewer takes the rest of the form.
        Controls.Add(PdfViewerControl1)
        Controls.Add(lstReports)
        ' With the open button hidden, a file can reach the viewer only by being chosen in the
        ' list.
        PdfViewerControl1.ToolbarSettings.OpenButton.IsVisible = False
    End Sub

    Private Sub AutoReportViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshList()
        tmrRefresh.Enabled = True
    End Sub

    Private Sub RefreshList()
        ' & "" turns a DBNull FilePath into an empty string; Directory.Exists returns False for
        ' it, so the list is left as it was.
        Dim strFolder As String = ApplicationSetup_DT.Rows(0)("FilePath") & ""
        If Not Directory.Exists(strFolder) Then Exit Sub
        ' The selected path is kept before Clear so a refresh can reselect it; if that file is
        ' gone, the newest file (index 0) is chosen.
        Dim strSelected As Object = lstReports.SelectedItem
        lstReports.Items.Clear()
        For Each objFile As FileInfo In New DirectoryInfo(strFolder).GetFiles("*.pdf").OrderByDescending(Function(f) f.LastWriteTime)
            lstReports.Items.Add(objFile.FullName)
        Next
        If strSelected IsNot Nothing AndAlso lstReports.Items.Contains(strSelected) Then
            lstReports.SelectedItem = strSelected
        ElseIf lstReports.Items.Count > 0 Then
            lstReports.SelectedIndex = 0
        End If
    End Sub

    Private Sub tmrRefresh_Tick(sender As Object, e As EventArgs) Handles tmrRefresh.Tick
        RefreshList()
    End Sub

    Private Sub lstReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstReports.SelectedIndexChanged
        ' Items.Clear leaves the index at -1 and that event is skipped; the reselect that follows
        ' raises the event again, so the chosen PDF is reloaded on every refresh.
        If lstReports.SelectedIndex < 0 Then Exit Sub
        Try
            PdfViewerControl1.Load(lstReports.SelectedItem.ToString)
        Catch ex As Exception
            WriteErrorLogFile("AutoReportViewer:- " & ex.Message)
        End Try
    End Sub

    Private Sub AutoReportViewer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

End Class
