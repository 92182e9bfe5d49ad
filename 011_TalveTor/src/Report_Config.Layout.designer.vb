Partial Class Report_Config
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Report_Config))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstReports = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tbReport = New System.Windows.Forms.TabControl()
        Me.tpPH = New System.Windows.Forms.TabPage()
        Me.flpPH = New System.Windows.Forms.FlowLayoutPanel()
        Me.ContextDuplicate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopySection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyDataLogReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyBatchReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyAlarmReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyAuditReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyShiftReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyMKTReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSectionAligment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tpPHL = New System.Windows.Forms.TabPage()
        Me.flpPHL = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpPHR = New System.Windows.Forms.TabPage()
        Me.flpPHR = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpRH = New System.Windows.Forms.TabPage()
        Me.flpRH = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpDS = New System.Windows.Forms.TabPage()
        Me.flpDS = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpRF = New System.Windows.Forms.TabPage()
        Me.flpRF = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpPF = New System.Windows.Forms.TabPage()
        Me.flpPF = New System.Windows.Forms.FlowLayoutPanel()
        Me.tpPreview = New System.Windows.Forms.TabPage()
        Me.pnlWebBrowser = New System.Windows.Forms.Panel()
        Me.pnlWait = New System.Windows.Forms.Panel()
        Me.Marque = New System.Windows.Forms.ProgressBar()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.txtTagSearch = New System.Windows.Forms.TextBox()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.contextProperties = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTableCell = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddControl = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrPreviewReport = New System.Windows.Forms.Timer(Me.components)
        Me.bgPreviewReport = New System.ComponentModel.BackgroundWorker()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdGroupTable = New System.Windows.Forms.Button()
        Me.cmdDynamicTable = New System.Windows.Forms.Button()
        Me.cmdEventTable = New System.Windows.Forms.Button()
        Me.cmdPivotDate = New System.Windows.Forms.Button()
        Me.cmdSplitTable = New System.Windows.Forms.Button()
        Me.cmdMKTTable = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.cmdSummaryTable = New System.Windows.Forms.Button()
        Me.cmdDataTable = New System.Windows.Forms.Button()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdTable = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdReports = New System.Windows.Forms.Button()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tbReport.SuspendLayout()
        Me.tpPH.SuspendLayout()
        Me.ContextDuplicate.SuspendLayout()
        Me.tpPHL.SuspendLayout()
        Me.tpPHR.SuspendLayout()
        Me.tpRH.SuspendLayout()
        Me.tpDS.SuspendLayout()
        Me.tpRF.SuspendLayout()
        Me.tpPF.SuspendLayout()
        Me.tpPreview.SuspendLayout()
        Me.pnlWebBrowser.SuspendLayout()
        Me.pnlWait.SuspendLayout()
        Me.contextProperties.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'lstReports
        '
        Me.lstReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstReports.FormattingEnabled = True
        Me.lstReports.ItemHeight = 20
        Me.lstReports.Location = New System.Drawing.Point(7, 86)
        Me.lstReports.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(357, 604)
        Me.lstReports.TabIndex = 218
        Me.ToolTip1.SetToolTip(Me.lstReports, "DOUBLE CLICK TO MODIFY")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'pnlMain
        '
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.cmdEdit)
        Me.pnlMain.Controls.Add(Me.Panel1)
        Me.pnlMain.Controls.Add(Me.tbReport)
        Me.pnlMain.Controls.Add(Me.cmbReportType)
        Me.pnlMain.Controls.Add(Me.lstReports)
        Me.pnlMain.Controls.Add(Me.cmdDelete)
        Me.pnlMain.Controls.Add(Me.cmdReports)
        Me.pnlMain.Controls.Add(Me.cmdSearch)
        Me.pnlMain.Controls.Add(Me.txtTagSearch)
        Me.pnlMain.Controls.Add(Me.cmbUnit)
        Me.pnlMain.Location = New System.Drawing.Point(5, 2)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1341, 864)
        Me.pnlMain.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdGroupTable)
        Me.Panel1.Controls.Add(Me.cmdDynamicTable)
        Me.Panel1.Controls.Add(Me.cmdEventTable)
        Me.Panel1.Controls.Add(Me.cmdPivotDate)
        Me.Panel1.Controls.Add(Me.cmdSplitTable)
        Me.Panel1.Controls.Add(Me.cmdMKTTable)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.cmdSummaryTable)
        Me.Panel1.Controls.Add(Me.cmdDataTable)
        Me.Panel1.Controls.Add(Me.cmdDesign)
        Me.Panel1.Controls.Add(Me.cmdTable)
        Me.Panel1.Location = New System.Drawing.Point(384, 5)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1502, 69)
        Me.Panel1.TabIndex = 223
        '
        'tbReport
        '
        Me.tbReport.Controls.Add(Me.tpPH)
        Me.tbReport.Controls.Add(Me.tpPHL)
        Me.tbReport.Controls.Add(Me.tpPHR)
        Me.tbReport.Controls.Add(Me.tpRH)
        Me.tbReport.Controls.Add(Me.tpDS)
        Me.tbReport.Controls.Add(Me.tpRF)
        Me.tbReport.Controls.Add(Me.tpPF)
        Me.tbReport.Controls.Add(Me.tpPreview)
        Me.tbReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbReport.ImageList = Me.ImageList1
        Me.tbReport.Location = New System.Drawing.Point(371, 78)
        Me.tbReport.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbReport.Name = "tbReport"
        Me.tbReport.SelectedIndex = 0
        Me.tbReport.Size = New System.Drawing.Size(961, 652)
        Me.tbReport.TabIndex = 222
        '
        'tpPH
        '
        Me.tpPH.AutoScroll = True
        Me.tpPH.BackColor = System.Drawing.Color.DarkGray
        Me.tpPH.Controls.Add(Me.flpPH)
        Me.tpPH.ImageKey = "Headder-24.png"
        Me.tpPH.Location = New System.Drawing.Point(4, 39)
        Me.tpPH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPH.Name = "tpPH"
        Me.tpPH.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPH.Size = New System.Drawing.Size(953, 609)
        Me.tpPH.TabIndex = 0
        Me.tpPH.Text = "Page Header"
        '
        'flpPH
        '
        Me.flpPH.AutoScroll = True
        Me.flpPH.AutoSize = True
        Me.flpPH.BackColor = System.Drawing.Color.White
        Me.flpPH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpPH.ContextMenuStrip = Me.ContextDuplicate
        Me.flpPH.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPH.Location = New System.Drawing.Point(3, 2)
        Me.flpPH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpPH.Name = "flpPH"
        Me.flpPH.Size = New System.Drawing.Size(778, 504)
        Me.flpPH.TabIndex = 0
        Me.flpPH.WrapContents = False
        '
        'ContextDuplicate
        '
        Me.ContextDuplicate.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextDuplicate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopySection, Me.mnuSectionAligment})
        Me.ContextDuplicate.Name = "ContextMenuStrip1"
        Me.ContextDuplicate.Size = New System.Drawing.Size(246, 52)
        Me.ContextDuplicate.Text = "Title"
        '
        'mnuCopySection
        '
        Me.mnuCopySection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyDataLogReport, Me.mnuCopyBatchReport, Me.mnuCopyAlarmReport, Me.mnuCopyAuditReport, Me.mnuCopyShiftReport, Me.mnuCopyMKTReport})
        Me.mnuCopySection.Name = "mnuCopySection"
        Me.mnuCopySection.Size = New System.Drawing.Size(245, 24)
        Me.mnuCopySection.Text = "Copy Section"
        '
        'mnuCopyDataLogReport
        '
        Me.mnuCopyDataLogReport.Name = "mnuCopyDataLogReport"
        Me.mnuCopyDataLogReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyDataLogReport.Tag = "DL"
        Me.mnuCopyDataLogReport.Text = "Data Log"
        '
        'mnuCopyBatchReport
        '
        Me.mnuCopyBatchReport.Name = "mnuCopyBatchReport"
        Me.mnuCopyBatchReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyBatchReport.Tag = "BH"
        Me.mnuCopyBatchReport.Text = "Batch Report"
        '
        'mnuCopyAlarmReport
        '
        Me.mnuCopyAlarmReport.Name = "mnuCopyAlarmReport"
        Me.mnuCopyAlarmReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyAlarmReport.Tag = "AL"
        Me.mnuCopyAlarmReport.Text = "Alarm Report"
        '
        'mnuCopyAuditReport
        '
        Me.mnuCopyAuditReport.Name = "mnuCopyAuditReport"
        Me.mnuCopyAuditReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyAuditReport.Tag = "AU"
        Me.mnuCopyAuditReport.Text = "Audit Report"
        '
        'mnuCopyShiftReport
        '
        Me.mnuCopyShiftReport.Name = "mnuCopyShiftReport"
        Me.mnuCopyShiftReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyShiftReport.Tag = "SH"
        Me.mnuCopyShiftReport.Text = "Shift Report"
        '
        'mnuCopyMKTReport
        '
        Me.mnuCopyMKTReport.Name = "mnuCopyMKTReport"
        Me.mnuCopyMKTReport.Size = New System.Drawing.Size(173, 26)
        Me.mnuCopyMKTReport.Tag = "MKT"
        Me.mnuCopyMKTReport.Text = "MKT"
        '
        'mnuSectionAligment
        '
        Me.mnuSectionAligment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVertical, Me.mnuHorizontal})
        Me.mnuSectionAligment.Name = "mnuSectionAligment"
        Me.mnuSectionAligment.Size = New System.Drawing.Size(245, 24)
        Me.mnuSectionAligment.Text = "Section Control Aligment"
        '
        'mnuVertical
        '
        Me.mnuVertical.Name = "mnuVertical"
        Me.mnuVertical.Size = New System.Drawing.Size(162, 26)
        Me.mnuVertical.Text = "Vertical"
        '
        'mnuHorizontal
        '
        Me.mnuHorizontal.Name = "mnuHorizontal"
        Me.mnuHorizontal.Size = New System.Drawing.Size(162, 26)
        Me.mnuHorizontal.Text = "Horizonatal"
        '
        'tpPHL
        '
        Me.tpPHL.BackColor = System.Drawing.Color.DarkGray
        Me.tpPHL.Controls.Add(Me.flpPHL)
        Me.tpPHL.Location = New System.Drawing.Point(4, 39)
        Me.tpPHL.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPHL.Name = "tpPHL"
        Me.tpPHL.Size = New System.Drawing.Size(953, 609)
        Me.tpPHL.TabIndex = 6
        Me.tpPHL.Text = "Page Left Header"
        '
        'flpPHL
        '
        Me.flpPHL.AutoScroll = True
        Me.flpPHL.AutoSize = True
        Me.flpPHL.BackColor = System.Drawing.Color.White
        Me.flpPHL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpPHL.ContextMenuStrip = Me.ContextDuplicate
        Me.flpPHL.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPHL.Location = New System.Drawing.Point(3, 1)
        Me.flpPHL.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpPHL.Name = "flpPHL"
        Me.flpPHL.Size = New System.Drawing.Size(778, 504)
        Me.flpPHL.TabIndex = 1
        Me.flpPHL.WrapContents = False
        '
        'tpPHR
        '
        Me.tpPHR.BackColor = System.Drawing.Color.DarkGray
        Me.tpPHR.Controls.Add(Me.flpPHR)
        Me.tpPHR.Location = New System.Drawing.Point(4, 39)
        Me.tpPHR.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPHR.Name = "tpPHR"
        Me.tpPHR.Size = New System.Drawing.Size(953, 609)
        Me.tpPHR.TabIndex = 7
        Me.tpPHR.Text = "Page Right Header"
        '
        'flpPHR
        '
        Me.flpPHR.AutoScroll = True
        Me.flpPHR.AutoSize = True
        Me.flpPHR.BackColor = System.Drawing.Color.White
        Me.flpPHR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpPHR.ContextMenuStrip = Me.ContextDuplicate
        Me.flpPHR.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPHR.Location = New System.Drawing.Point(1, 1)
        Me.flpPHR.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpPHR.Name = "flpPHR"
        Me.flpPHR.Size = New System.Drawing.Size(778, 504)
        Me.flpPHR.TabIndex = 2
        Me.flpPHR.WrapContents = False
        '
        'tpRH
        '
        Me.tpRH.AutoScroll = True
        Me.tpRH.BackColor = System.Drawing.Color.DarkGray
        Me.tpRH.Controls.Add(Me.flpRH)
        Me.tpRH.Location = New System.Drawing.Point(4, 39)
        Me.tpRH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpRH.Name = "tpRH"
        Me.tpRH.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpRH.Size = New System.Drawing.Size(953, 609)
        Me.tpRH.TabIndex = 1
        Me.tpRH.Text = "Report Header"
        '
        'flpRH
        '
        Me.flpRH.AutoScroll = True
        Me.flpRH.AutoSize = True
        Me.flpRH.BackColor = System.Drawing.Color.White
        Me.flpRH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpRH.ContextMenuStrip = Me.ContextDuplicate
        Me.flpRH.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpRH.Location = New System.Drawing.Point(3, 2)
        Me.flpRH.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpRH.Name = "flpRH"
        Me.flpRH.Size = New System.Drawing.Size(778, 504)
        Me.flpRH.TabIndex = 1
        Me.flpRH.WrapContents = False
        '
        'tpDS
        '
        Me.tpDS.AutoScroll = True
        Me.tpDS.BackColor = System.Drawing.Color.DarkGray
        Me.tpDS.Controls.Add(Me.flpDS)
        Me.tpDS.Location = New System.Drawing.Point(4, 39)
        Me.tpDS.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpDS.Name = "tpDS"
        Me.tpDS.Size = New System.Drawing.Size(953, 609)
        Me.tpDS.TabIndex = 2
        Me.tpDS.Text = "Data Section"
        '
        'flpDS
        '
        Me.flpDS.AutoScroll = True
        Me.flpDS.AutoSize = True
        Me.flpDS.BackColor = System.Drawing.Color.White
        Me.flpDS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpDS.ContextMenuStrip = Me.ContextDuplicate
        Me.flpDS.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpDS.Location = New System.Drawing.Point(0, 0)
        Me.flpDS.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpDS.Name = "flpDS"
        Me.flpDS.Size = New System.Drawing.Size(778, 504)
        Me.flpDS.TabIndex = 2
        Me.flpDS.WrapContents = False
        '
        'tpRF
        '
        Me.tpRF.AutoScroll = True
        Me.tpRF.BackColor = System.Drawing.Color.DarkGray
        Me.tpRF.Controls.Add(Me.flpRF)
        Me.tpRF.Location = New System.Drawing.Point(4, 39)
        Me.tpRF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpRF.Name = "tpRF"
        Me.tpRF.Size = New System.Drawing.Size(953, 609)
        Me.tpRF.TabIndex = 3
        Me.tpRF.Text = "Report Footer"
        '
        'flpRF
        '
        Me.flpRF.AutoScroll = True
        Me.flpRF.AutoSize = True
        Me.flpRF.BackColor = System.Drawing.Color.White
        Me.flpRF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpRF.ContextMenuStrip = Me.ContextDuplicate
        Me.flpRF.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpRF.Location = New System.Drawing.Point(3, 2)
        Me.flpRF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpRF.Name = "flpRF"
        Me.flpRF.Size = New System.Drawing.Size(778, 504)
        Me.flpRF.TabIndex = 2
        Me.flpRF.WrapContents = False
        '
        'tpPF
        '
        Me.tpPF.AutoScroll = True
        Me.tpPF.BackColor = System.Drawing.Color.DarkGray
        Me.tpPF.Controls.Add(Me.flpPF)
        Me.tpPF.Location = New System.Drawing.Point(4, 39)
        Me.tpPF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPF.Name = "tpPF"
        Me.tpPF.Size = New System.Drawing.Size(953, 609)
        Me.tpPF.TabIndex = 4
        Me.tpPF.Text = "Page Footer"
        '
        'flpPF
        '
        Me.flpPF.AutoScroll = True
        Me.flpPF.AutoSize = True
        Me.flpPF.BackColor = System.Drawing.Color.White
        Me.flpPF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.flpPF.ContextMenuStrip = Me.ContextDuplicate
        Me.flpPF.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpPF.Location = New System.Drawing.Point(3, 2)
        Me.flpPF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.flpPF.Name = "flpPF"
        Me.flpPF.Size = New System.Drawing.Size(778, 504)
        Me.flpPF.TabIndex = 2
        Me.flpPF.WrapContents = False
        '
        'tpPreview
        '
        Me.tpPreview.Controls.Add(Me.pnlWebBrowser)
        Me.tpPreview.Location = New System.Drawing.Point(4, 39)
        Me.tpPreview.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tpPreview.Name = "tpPreview"
        Me.tpPreview.Size = New System.Drawing.Size(953, 609)
        Me.tpPreview.TabIndex = 5
        Me.tpPreview.Text = "Preview"
        Me.tpPreview.UseVisualStyleBackColor = True
        '
        'pnlWebBrowser
        '
        Me.pnlWebBrowser.Controls.Add(Me.pnlWait)
        Me.pnlWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.pnlWebBrowser.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlWebBrowser.Name = "pnlWebBrowser"
        Me.pnlWebBrowser.Size = New System.Drawing.Size(953, 609)
        Me.pnlWebBrowser.TabIndex = 1
        '
        'pnlWait
        '
        Me.pnlWait.BackColor = System.Drawing.Color.Transparent
        Me.pnlWait.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWait.Controls.Add(Me.Marque)
        Me.pnlWait.Controls.Add(Me.MessageLabel)
        Me.pnlWait.Location = New System.Drawing.Point(365, 213)
        Me.pnlWait.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(531, 82)
        Me.pnlWait.TabIndex = 1
        Me.pnlWait.Visible = False
        '
        'Marque
        '
        Me.Marque.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Marque.Location = New System.Drawing.Point(11, 62)
        Me.Marque.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Marque.MarqueeAnimationSpeed = 1
        Me.Marque.Name = "Marque"
        Me.Marque.Size = New System.Drawing.Size(448, 15)
        Me.Marque.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.Marque.TabIndex = 5
        '
        'MessageLabel
        '
        Me.MessageLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MessageLabel.BackColor = System.Drawing.Color.Transparent
        Me.MessageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLabel.Location = New System.Drawing.Point(11, 18)
        Me.MessageLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(448, 28)
        Me.MessageLabel.TabIndex = 4
        Me.MessageLabel.Text = "Please wait ..."
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Headder-24.png")
        '
        'cmbReportType
        '
        Me.cmbReportType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(7, 10)
        Me.cmbReportType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(357, 28)
        Me.cmbReportType.TabIndex = 219
        '
        'txtTagSearch
        '
        Me.txtTagSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtTagSearch.Location = New System.Drawing.Point(7, 50)
        Me.txtTagSearch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtTagSearch.MaxLength = 50
        Me.txtTagSearch.Name = "txtTagSearch"
        Me.txtTagSearch.Size = New System.Drawing.Size(193, 27)
        Me.txtTagSearch.TabIndex = 208
        '
        'cmbUnit
        '
        Me.cmbUnit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUnit.FormattingEnabled = True
        Me.cmbUnit.Location = New System.Drawing.Point(7, 10)
        Me.cmbUnit.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(357, 28)
        Me.cmbUnit.TabIndex = 221
        Me.cmbUnit.Visible = False
        '
        'contextProperties
        '
        Me.contextProperties.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.contextProperties.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTable, Me.mnuTableCell, Me.mnuAddControl})
        Me.contextProperties.Name = "ContextMenuStrip1"
        Me.contextProperties.Size = New System.Drawing.Size(171, 76)
        Me.contextProperties.Text = "Title"
        '
        'mnuTable
        '
        Me.mnuTable.Name = "mnuTable"
        Me.mnuTable.Size = New System.Drawing.Size(170, 24)
        Me.mnuTable.Text = "Table Settings"
        '
        'mnuTableCell
        '
        Me.mnuTableCell.Name = "mnuTableCell"
        Me.mnuTableCell.Size = New System.Drawing.Size(170, 24)
        Me.mnuTableCell.Text = "Cell Settings"
        '
        'mnuAddControl
        '
        Me.mnuAddControl.Name = "mnuAddControl"
        Me.mnuAddControl.Size = New System.Drawing.Size(170, 24)
        Me.mnuAddControl.Text = "Add Controls"
        '
        'bgPreviewReport
        '
        Me.bgPreviewReport.WorkerReportsProgress = True
        Me.bgPreviewReport.WorkerSupportsCancellation = True
        '
        'cmdEdit
        '
        Me.cmdEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdEdit.FlatAppearance.BorderSize = 0
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEdit.Image = CType(resources.GetObject("cmdEdit.Image"), System.Drawing.Image)
        Me.cmdEdit.Location = New System.Drawing.Point(285, 46)
        Me.cmdEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(37, 38)
        Me.cmdEdit.TabIndex = 224
        Me.ToolTip1.SetToolTip(Me.cmdEdit, "EDIT REPORT")
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdGroupTable
        '
        Me.cmdGroupTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdGroupTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdGroupTable.FlatAppearance.BorderSize = 0
        Me.cmdGroupTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGroupTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGroupTable.Image = CType(resources.GetObject("cmdGroupTable.Image"), System.Drawing.Image)
        Me.cmdGroupTable.Location = New System.Drawing.Point(1100, 10)
        Me.cmdGroupTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdGroupTable.Name = "cmdGroupTable"
        Me.cmdGroupTable.Size = New System.Drawing.Size(190, 49)
        Me.cmdGroupTable.TabIndex = 221
        Me.cmdGroupTable.Tag = "GPT"
        Me.cmdGroupTable.Text = "Group Table"
        Me.cmdGroupTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdGroupTable, "CLICK HERE TO ADD GROUP TABLE")
        Me.cmdGroupTable.UseVisualStyleBackColor = True
        '
        'cmdDynamicTable
        '
        Me.cmdDynamicTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDynamicTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDynamicTable.FlatAppearance.BorderSize = 0
        Me.cmdDynamicTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDynamicTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDynamicTable.Image = CType(resources.GetObject("cmdDynamicTable.Image"), System.Drawing.Image)
        Me.cmdDynamicTable.Location = New System.Drawing.Point(1298, 10)
        Me.cmdDynamicTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDynamicTable.Name = "cmdDynamicTable"
        Me.cmdDynamicTable.Size = New System.Drawing.Size(200, 49)
        Me.cmdDynamicTable.TabIndex = 220
        Me.cmdDynamicTable.Tag = "DYT"
        Me.cmdDynamicTable.Text = "Dynamic Table"
        Me.cmdDynamicTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdDynamicTable, "CLICK HERE TO ADD DYNAMIC TABLE")
        Me.cmdDynamicTable.UseVisualStyleBackColor = True
        Me.cmdDynamicTable.Visible = False
        '
        'cmdEventTable
        '
        Me.cmdEventTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdEventTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdEventTable.FlatAppearance.BorderSize = 0
        Me.cmdEventTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEventTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEventTable.Image = CType(resources.GetObject("cmdEventTable.Image"), System.Drawing.Image)
        Me.cmdEventTable.Location = New System.Drawing.Point(289, 10)
        Me.cmdEventTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdEventTable.Name = "cmdEventTable"
        Me.cmdEventTable.Size = New System.Drawing.Size(147, 49)
        Me.cmdEventTable.TabIndex = 219
        Me.cmdEventTable.Tag = "EVT"
        Me.cmdEventTable.Text = "Event Table"
        Me.cmdEventTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdEventTable, "CLICK HERE TO ADD EVENT TABLE")
        Me.cmdEventTable.UseVisualStyleBackColor = True
        '
        'cmdPivotDate
        '
        Me.cmdPivotDate.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdPivotDate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPivotDate.FlatAppearance.BorderSize = 0
        Me.cmdPivotDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPivotDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPivotDate.Image = CType(resources.GetObject("cmdPivotDate.Image"), System.Drawing.Image)
        Me.cmdPivotDate.Location = New System.Drawing.Point(436, 11)
        Me.cmdPivotDate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPivotDate.Name = "cmdPivotDate"
        Me.cmdPivotDate.Size = New System.Drawing.Size(147, 49)
        Me.cmdPivotDate.TabIndex = 218
        Me.cmdPivotDate.Tag = "DPT"
        Me.cmdPivotDate.Text = "Pivot Date"
        Me.cmdPivotDate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdPivotDate, "CLICK HERE TO ADD PIVOT  DATA TABLE")
        Me.cmdPivotDate.UseVisualStyleBackColor = True
        '
        'cmdSplitTable
        '
        Me.cmdSplitTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSplitTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSplitTable.FlatAppearance.BorderSize = 0
        Me.cmdSplitTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSplitTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSplitTable.Image = CType(resources.GetObject("cmdSplitTable.Image"), System.Drawing.Image)
        Me.cmdSplitTable.Location = New System.Drawing.Point(757, 10)
        Me.cmdSplitTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSplitTable.Name = "cmdSplitTable"
        Me.cmdSplitTable.Size = New System.Drawing.Size(175, 49)
        Me.cmdSplitTable.TabIndex = 217
        Me.cmdSplitTable.Tag = "SPT"
        Me.cmdSplitTable.Text = "Split Data Table"
        Me.cmdSplitTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdSplitTable, "CLICK HERE TO ADD SPLIT TABLE")
        Me.cmdSplitTable.UseVisualStyleBackColor = True
        '
        'cmdMKTTable
        '
        Me.cmdMKTTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdMKTTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMKTTable.FlatAppearance.BorderSize = 0
        Me.cmdMKTTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMKTTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMKTTable.Image = CType(resources.GetObject("cmdMKTTable.Image"), System.Drawing.Image)
        Me.cmdMKTTable.Location = New System.Drawing.Point(932, 10)
        Me.cmdMKTTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdMKTTable.Name = "cmdMKTTable"
        Me.cmdMKTTable.Size = New System.Drawing.Size(165, 49)
        Me.cmdMKTTable.TabIndex = 216
        Me.cmdMKTTable.Tag = "MKT"
        Me.cmdMKTTable.Text = "MKT Table"
        Me.cmdMKTTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdMKTTable, "CLICK HERE TO ADD MKT TABLE")
        Me.cmdMKTTable.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(968, 4)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(191, 38)
        Me.Button3.TabIndex = 215
        Me.Button3.Text = "Design Mode"
        Me.Button3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.Button3, "CLICK HERE TO TOOGLE DESIGN MORE")
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'cmdSummaryTable
        '
        Me.cmdSummaryTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSummaryTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSummaryTable.FlatAppearance.BorderSize = 0
        Me.cmdSummaryTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSummaryTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSummaryTable.Image = CType(resources.GetObject("cmdSummaryTable.Image"), System.Drawing.Image)
        Me.cmdSummaryTable.Location = New System.Drawing.Point(583, 11)
        Me.cmdSummaryTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSummaryTable.Name = "cmdSummaryTable"
        Me.cmdSummaryTable.Size = New System.Drawing.Size(175, 49)
        Me.cmdSummaryTable.TabIndex = 214
        Me.cmdSummaryTable.Tag = "SUT"
        Me.cmdSummaryTable.Text = "Summary Table"
        Me.cmdSummaryTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdSummaryTable, "CLICK HERE TO ADD SUMMARY TABLE")
        Me.cmdSummaryTable.UseVisualStyleBackColor = True
        '
        'cmdDataTable
        '
        Me.cmdDataTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDataTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDataTable.FlatAppearance.BorderSize = 0
        Me.cmdDataTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataTable.Image = CType(resources.GetObject("cmdDataTable.Image"), System.Drawing.Image)
        Me.cmdDataTable.Location = New System.Drawing.Point(143, 11)
        Me.cmdDataTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDataTable.Name = "cmdDataTable"
        Me.cmdDataTable.Size = New System.Drawing.Size(147, 49)
        Me.cmdDataTable.TabIndex = 213
        Me.cmdDataTable.Tag = "DAT"
        Me.cmdDataTable.Text = "Data Table"
        Me.cmdDataTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdDataTable, "CLICK HERE TO ADD DATA TABLE")
        Me.cmdDataTable.UseVisualStyleBackColor = True
        '
        'cmdDesign
        '
        Me.cmdDesign.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDesign.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDesign.FlatAppearance.BorderSize = 0
        Me.cmdDesign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDesign.Image = CType(resources.GetObject("cmdDesign.Image"), System.Drawing.Image)
        Me.cmdDesign.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDesign.Location = New System.Drawing.Point(968, 34)
        Me.cmdDesign.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(191, 38)
        Me.cmdDesign.TabIndex = 211
        Me.cmdDesign.Text = "Design Mode"
        Me.cmdDesign.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdDesign, "CLICK HERE TO TOOGLE DESIGN MORE")
        Me.cmdDesign.UseVisualStyleBackColor = True
        Me.cmdDesign.Visible = False
        '
        'cmdTable
        '
        Me.cmdTable.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdTable.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdTable.FlatAppearance.BorderSize = 0
        Me.cmdTable.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTable.Image = CType(resources.GetObject("cmdTable.Image"), System.Drawing.Image)
        Me.cmdTable.Location = New System.Drawing.Point(-4, 11)
        Me.cmdTable.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdTable.Name = "cmdTable"
        Me.cmdTable.Size = New System.Drawing.Size(147, 49)
        Me.cmdTable.TabIndex = 210
        Me.cmdTable.Tag = "STD"
        Me.cmdTable.Text = "Std Table"
        Me.cmdTable.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdTable, "CLICK HERE TO ADD STD TABLE")
        Me.cmdTable.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDelete.FlatAppearance.BorderSize = 0
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.Location = New System.Drawing.Point(327, 46)
        Me.cmdDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(37, 38)
        Me.cmdDelete.TabIndex = 217
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "DELETE REPORT")
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdReports
        '
        Me.cmdReports.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdReports.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdReports.FlatAppearance.BorderSize = 0
        Me.cmdReports.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdReports.Image = CType(resources.GetObject("cmdReports.Image"), System.Drawing.Image)
        Me.cmdReports.Location = New System.Drawing.Point(245, 46)
        Me.cmdReports.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Size = New System.Drawing.Size(37, 38)
        Me.cmdReports.TabIndex = 216
        Me.ToolTip1.SetToolTip(Me.cmdReports, "ADD NEW REPORT")
        Me.cmdReports.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSearch.FlatAppearance.BorderSize = 0
        Me.cmdSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSearch.Image = CType(resources.GetObject("cmdSearch.Image"), System.Drawing.Image)
        Me.cmdSearch.Location = New System.Drawing.Point(204, 46)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(37, 38)
        Me.cmdSearch.TabIndex = 209
        Me.ToolTip1.SetToolTip(Me.cmdSearch, "CLICK HERE TO SEARCH TAG")
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'Report_Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1372, 750)
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Report_Config"
        Me.Text = "TAG CONFIGURATION"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.tbReport.ResumeLayout(False)
        Me.tpPH.ResumeLayout(False)
        Me.tpPH.PerformLayout()
        Me.ContextDuplicate.ResumeLayout(False)
        Me.tpPHL.ResumeLayout(False)
        Me.tpPHL.PerformLayout()
        Me.tpPHR.ResumeLayout(False)
        Me.tpPHR.PerformLayout()
        Me.tpRH.ResumeLayout(False)
        Me.tpRH.PerformLayout()
        Me.tpDS.ResumeLayout(False)
        Me.tpDS.PerformLayout()
        Me.tpRF.ResumeLayout(False)
        Me.tpRF.PerformLayout()
        Me.tpPF.ResumeLayout(False)
        Me.tpPF.PerformLayout()
        Me.tpPreview.ResumeLayout(False)
        Me.pnlWebBrowser.ResumeLayout(False)
        Me.pnlWait.ResumeLayout(False)
        Me.contextProperties.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
