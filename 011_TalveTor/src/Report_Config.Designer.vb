<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Report_Config
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtTagSearch As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdReports As System.Windows.Forms.Button
    Friend WithEvents lstReports As System.Windows.Forms.ListBox
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents tbReport As System.Windows.Forms.TabControl
    Friend WithEvents tpPH As System.Windows.Forms.TabPage
    Friend WithEvents tpRH As System.Windows.Forms.TabPage
    Friend WithEvents tpDS As System.Windows.Forms.TabPage
    Friend WithEvents tpRF As System.Windows.Forms.TabPage
    Friend WithEvents tpPF As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdTable As System.Windows.Forms.Button
    Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Friend WithEvents flpPH As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents contextProperties As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTableCell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpPreview As System.Windows.Forms.TabPage
    Friend WithEvents pnlWebBrowser As System.Windows.Forms.Panel
    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents tmrPreviewReport As System.Windows.Forms.Timer
    Friend WithEvents bgPreviewReport As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuAddControl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents flpRH As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpDS As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpRF As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpPF As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdSummaryTable As System.Windows.Forms.Button
    Friend WithEvents cmdDataTable As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ContextDuplicate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopySection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents mnuCopyDataLogReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyBatchReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAlarmReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyAuditReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyShiftReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyMKTReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdMKTTable As System.Windows.Forms.Button
    Friend WithEvents cmdSplitTable As System.Windows.Forms.Button
    Friend WithEvents mnuSectionAligment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpPHL As System.Windows.Forms.TabPage
    Friend WithEvents tpPHR As System.Windows.Forms.TabPage
    Friend WithEvents flpPHL As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flpPHR As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdPivotDate As System.Windows.Forms.Button
    Friend WithEvents cmdEventTable As System.Windows.Forms.Button
    Friend WithEvents cmdDynamicTable As System.Windows.Forms.Button
    Friend WithEvents cmdGroupTable As System.Windows.Forms.Button
End Class
