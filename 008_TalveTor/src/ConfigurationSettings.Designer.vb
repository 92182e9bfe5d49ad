<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigurationSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigurationSettings))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlLevel = New System.Windows.Forms.Panel()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdShowData = New System.Windows.Forms.Button()
        Me.grdControls = New System.Windows.Forms.DataGridView()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.txtNoOfCount = New System.Windows.Forms.TextBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.cmbControl = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbSubGroup = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.pnlLevel.SuspendLayout()
        CType(Me.grdControls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlLevel
        '
        Me.pnlLevel.Controls.Add(Me.chkSelectAll)
        Me.pnlLevel.Controls.Add(Me.cmdDelete)
        Me.pnlLevel.Controls.Add(Me.cmdShowData)
        Me.pnlLevel.Controls.Add(Me.grdControls)
        Me.pnlLevel.Controls.Add(Me.cmdAdd)
        Me.pnlLevel.Controls.Add(Me.txtNoOfCount)
        Me.pnlLevel.Controls.Add(Me.lblCount)
        Me.pnlLevel.Controls.Add(Me.cmbControl)
        Me.pnlLevel.Controls.Add(Me.Label17)
        Me.pnlLevel.Controls.Add(Me.cmbSubGroup)
        Me.pnlLevel.Controls.Add(Me.Label15)
        Me.pnlLevel.Controls.Add(Me.lblGroup)
        Me.pnlLevel.Controls.Add(Me.cmbGroup)
        Me.pnlLevel.Location = New System.Drawing.Point(7, 6)
        Me.pnlLevel.Name = "pnlLevel"
        Me.pnlLevel.Size = New System.Drawing.Size(954, 539)
        Me.pnlLevel.TabIndex = 0
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectAll.Location = New System.Drawing.Point(12, 159)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(86, 19)
        Me.chkSelectAll.TabIndex = 299
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.Transparent
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDelete.FlatAppearance.BorderSize = 0
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.Color.Black
        Me.cmdDelete.Image = CType(resources.GetObject("cmdDelete.Image"), System.Drawing.Image)
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdDelete.Location = New System.Drawing.Point(403, 104)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(131, 50)
        Me.cmdDelete.TabIndex = 298
        Me.cmdDelete.Text = "&Delete Records"
        Me.cmdDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.cmdDelete, "SELECT RECORDS FROM TABLE BELOW AND DELETE.")
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdShowData
        '
        Me.cmdShowData.BackColor = System.Drawing.Color.Transparent
        Me.cmdShowData.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdShowData.FlatAppearance.BorderSize = 0
        Me.cmdShowData.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdShowData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShowData.ForeColor = System.Drawing.Color.Black
        Me.cmdShowData.Image = CType(resources.GetObject("cmdShowData.Image"), System.Drawing.Image)
        Me.cmdShowData.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdShowData.Location = New System.Drawing.Point(141, 104)
        Me.cmdShowData.Name = "cmdShowData"
        Me.cmdShowData.Size = New System.Drawing.Size(126, 45)
        Me.cmdShowData.TabIndex = 297
        Me.cmdShowData.Text = "&Show Data"
        Me.cmdShowData.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdShowData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.cmdShowData, "REFRESH (DISCARD CHANGES)")
        Me.cmdShowData.UseVisualStyleBackColor = False
        '
        'grdControls
        '
        Me.grdControls.AllowUserToAddRows = False
        Me.grdControls.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdControls.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grdControls.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdControls.Location = New System.Drawing.Point(10, 156)
        Me.grdControls.Name = "grdControls"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdControls.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdControls.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdControls.Size = New System.Drawing.Size(941, 380)
        Me.grdControls.TabIndex = 296
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.Color.Transparent
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAdd.FlatAppearance.BorderSize = 0
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.Color.Black
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAdd.Location = New System.Drawing.Point(273, 104)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(114, 46)
        Me.cmdAdd.TabIndex = 295
        Me.cmdAdd.Text = "Add Controls"
        Me.cmdAdd.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cmdAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.cmdAdd, "ADD RECORDS")
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'txtNoOfCount
        '
        Me.txtNoOfCount.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtNoOfCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoOfCount.Location = New System.Drawing.Point(719, 80)
        Me.txtNoOfCount.MaxLength = 10
        Me.txtNoOfCount.Name = "txtNoOfCount"
        Me.txtNoOfCount.Size = New System.Drawing.Size(167, 22)
        Me.txtNoOfCount.TabIndex = 293
        Me.txtNoOfCount.Visible = False
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(598, 83)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(105, 16)
        Me.lblCount.TabIndex = 294
        Me.lblCount.Text = "Number of count"
        Me.lblCount.Visible = False
        '
        'cmbControl
        '
        Me.cmbControl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbControl.FormattingEnabled = True
        Me.cmbControl.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbControl.Location = New System.Drawing.Point(141, 77)
        Me.cmbControl.Name = "cmbControl"
        Me.cmbControl.Size = New System.Drawing.Size(428, 24)
        Me.cmbControl.TabIndex = 291
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(7, 80)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 16)
        Me.Label17.TabIndex = 292
        Me.Label17.Text = "Control"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbSubGroup
        '
        Me.cmbSubGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSubGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSubGroup.FormattingEnabled = True
        Me.cmbSubGroup.Location = New System.Drawing.Point(141, 44)
        Me.cmbSubGroup.Name = "cmbSubGroup"
        Me.cmbSubGroup.Size = New System.Drawing.Size(428, 24)
        Me.cmbSubGroup.TabIndex = 287
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(7, 47)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 16)
        Me.Label15.TabIndex = 288
        Me.Label15.Text = "Sub Group"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(7, 15)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(45, 16)
        Me.lblGroup.TabIndex = 184
        Me.lblGroup.Text = "Group"
        '
        'cmbGroup
        '
        Me.cmbGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Items.AddRange(New Object() {"Select Level", "1", "2", "3"})
        Me.cmbGroup.Location = New System.Drawing.Point(141, 11)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(428, 24)
        Me.cmbGroup.TabIndex = 0
        '
        'ConfigurationSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(973, 557)
        Me.Controls.Add(Me.pnlLevel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigurationSettings"
        Me.Text = "E-SIGNATURE SETUP"
        Me.pnlLevel.ResumeLayout(False)
        Me.pnlLevel.PerformLayout()
        CType(Me.grdControls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLevel As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubGroup As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbControl As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents grdControls As System.Windows.Forms.DataGridView
    Friend WithEvents txtNoOfCount As System.Windows.Forms.TextBox
    Friend WithEvents cmdShowData As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
End Class
