<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SQL_Monitoring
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SQL_Monitoring))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.dtpTodate = New System.Windows.Forms.DateTimePicker()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.cmdSearchRecords = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblFromDate = New System.Windows.Forms.Label()
        Me.tbData = New System.Windows.Forms.TabControl()
        Me.txtTagSearch = New System.Windows.Forms.TextBox()
        Me.cmbSource = New System.Windows.Forms.ComboBox()
        Me.trvSource = New System.Windows.Forms.TreeView()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'cmdSearch
        '
        Me.cmdSearch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSearch.FlatAppearance.BorderSize = 0
        Me.cmdSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSearch.Image = CType(resources.GetObject("cmdSearch.Image"), System.Drawing.Image)
        Me.cmdSearch.Location = New System.Drawing.Point(315, 51)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(45, 38)
        Me.cmdSearch.TabIndex = 209
        Me.ToolTip1.SetToolTip(Me.cmdSearch, "CLICK HERE TO FETCH TAGPATH*")
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'dtpTodate
        '
        Me.dtpTodate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTodate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dtpTodate.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpTodate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpTodate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTodate.Location = New System.Drawing.Point(645, 42)
        Me.dtpTodate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpTodate.Name = "dtpTodate"
        Me.dtpTodate.ShowUpDown = True
        Me.dtpTodate.Size = New System.Drawing.Size(205, 30)
        Me.dtpTodate.TabIndex = 75
        Me.ToolTip1.SetToolTip(Me.dtpTodate, "TO DATE")
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFromDate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.dtpFromDate.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtpFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(238, 42)
        Me.dtpFromDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.ShowUpDown = True
        Me.dtpFromDate.Size = New System.Drawing.Size(205, 30)
        Me.dtpFromDate.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.dtpFromDate, "FROM DATE")
        '
        'cmdSearchRecords
        '
        Me.cmdSearchRecords.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSearchRecords.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSearchRecords.FlatAppearance.BorderSize = 0
        Me.cmdSearchRecords.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSearchRecords.Image = CType(resources.GetObject("cmdSearchRecords.Image"), System.Drawing.Image)
        Me.cmdSearchRecords.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSearchRecords.Location = New System.Drawing.Point(887, 38)
        Me.cmdSearchRecords.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSearchRecords.Name = "cmdSearchRecords"
        Me.cmdSearchRecords.Size = New System.Drawing.Size(209, 38)
        Me.cmdSearchRecords.TabIndex = 210
        Me.cmdSearchRecords.Text = "Search Records"
        Me.cmdSearchRecords.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdSearchRecords, "CLICK HERE TO FETCH TAGPATH*")
        Me.cmdSearchRecords.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.GroupBox1)
        Me.pnlMain.Controls.Add(Me.tbData)
        Me.pnlMain.Controls.Add(Me.cmdSearch)
        Me.pnlMain.Controls.Add(Me.txtTagSearch)
        Me.pnlMain.Controls.Add(Me.cmbSource)
        Me.pnlMain.Controls.Add(Me.trvSource)
        Me.pnlMain.Controls.Add(Me.txtError)
        Me.pnlMain.Location = New System.Drawing.Point(6, 2)
        Me.pnlMain.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1544, 864)
        Me.pnlMain.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSearchRecords)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.dtpTodate)
        Me.GroupBox1.Controls.Add(Me.lblFromDate)
        Me.GroupBox1.Controls.Add(Me.dtpFromDate)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(424, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1103, 92)
        Me.GroupBox1.TabIndex = 214
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DATE && TIME FILTER"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(451, 39)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(186, 36)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "To Date && Time"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFromDate
        '
        Me.lblFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.Image = CType(resources.GetObject("lblFromDate.Image"), System.Drawing.Image)
        Me.lblFromDate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFromDate.Location = New System.Drawing.Point(15, 39)
        Me.lblFromDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(215, 36)
        Me.lblFromDate.TabIndex = 76
        Me.lblFromDate.Text = "From Date && Time"
        Me.lblFromDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbData
        '
        Me.tbData.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbData.Location = New System.Drawing.Point(422, 104)
        Me.tbData.Name = "tbData"
        Me.tbData.SelectedIndex = 0
        Me.tbData.Size = New System.Drawing.Size(1113, 752)
        Me.tbData.TabIndex = 213
        '
        'txtTagSearch
        '
        Me.txtTagSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtTagSearch.Location = New System.Drawing.Point(4, 56)
        Me.txtTagSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagSearch.MaxLength = 50
        Me.txtTagSearch.Name = "txtTagSearch"
        Me.txtTagSearch.Size = New System.Drawing.Size(303, 27)
        Me.txtTagSearch.TabIndex = 208
        '
        'cmbSource
        '
        Me.cmbSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbSource.FormattingEnabled = True
        Me.cmbSource.Location = New System.Drawing.Point(7, 10)
        Me.cmbSource.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(303, 28)
        Me.cmbSource.TabIndex = 207
        '
        'trvSource
        '
        Me.trvSource.CheckBoxes = True
        Me.trvSource.Location = New System.Drawing.Point(7, 104)
        Me.trvSource.Name = "trvSource"
        Me.trvSource.Size = New System.Drawing.Size(408, 752)
        Me.trvSource.TabIndex = 206
        '
        'txtError
        '
        Me.txtError.Location = New System.Drawing.Point(422, 104)
        Me.txtError.Multiline = True
        Me.txtError.Name = "txtError"
        Me.txtError.Size = New System.Drawing.Size(1113, 752)
        Me.txtError.TabIndex = 215
        '
        'SQL_Monitoring
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1563, 879)
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SQL_Monitoring"
        Me.Text = "TAG CONFIGURATION"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents pnlMain As Panel
    Friend WithEvents Timer1 As Timer
    Friend WithEvents trvSource As TreeView
    Friend WithEvents cmbSource As ComboBox
    Friend WithEvents txtTagSearch As TextBox
    Friend WithEvents cmdSearch As Button
    Friend WithEvents tbData As TabControl
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents cmdSearchRecords As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents dtpTodate As DateTimePicker
    Friend WithEvents lblFromDate As Label
    Friend WithEvents dtpFromDate As DateTimePicker
    Friend WithEvents txtError As TextBox
End Class
