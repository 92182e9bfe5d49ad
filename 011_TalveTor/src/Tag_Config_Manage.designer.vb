<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tag_Config_Manage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tag_Config_Manage))
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblFormName = New System.Windows.Forms.Label()
        Me.pnlSQL = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTagDesc = New System.Windows.Forms.TextBox()
        Me.txtSourceType = New System.Windows.Forms.TextBox()
        Me.txtTagPath = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.optNotactive = New System.Windows.Forms.RadioButton()
        Me.optActive = New System.Windows.Forms.RadioButton()
        Me.cmdAddAllTags = New System.Windows.Forms.Button()
        Me.lblLastModification = New System.Windows.Forms.Label()
        Me.cmbGetTagPath = New System.Windows.Forms.Button()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.txtRecordId = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTagID = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTagName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbSourceType = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(8, 89)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(1345, 1)
        Me.Label21.TabIndex = 94
        Me.Label21.Text = "Label21"
        '
        'lblFormName
        '
        Me.lblFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormName.Location = New System.Drawing.Point(16, 11)
        Me.lblFormName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFormName.Name = "lblFormName"
        Me.lblFormName.Size = New System.Drawing.Size(368, 70)
        Me.lblFormName.TabIndex = 93
        Me.lblFormName.Text = "Tag Path*"
        Me.lblFormName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSQL
        '
        Me.pnlSQL.Controls.Add(Me.Label2)
        Me.pnlSQL.Controls.Add(Me.txtTagDesc)
        Me.pnlSQL.Controls.Add(Me.txtSourceType)
        Me.pnlSQL.Controls.Add(Me.txtTagPath)
        Me.pnlSQL.Controls.Add(Me.Label10)
        Me.pnlSQL.Controls.Add(Me.optNotactive)
        Me.pnlSQL.Controls.Add(Me.optActive)
        Me.pnlSQL.Controls.Add(Me.cmdAddAllTags)
        Me.pnlSQL.Controls.Add(Me.lblLastModification)
        Me.pnlSQL.Controls.Add(Me.cmbGetTagPath)
        Me.pnlSQL.Controls.Add(Me.cmbReportType)
        Me.pnlSQL.Controls.Add(Me.txtRecordId)
        Me.pnlSQL.Controls.Add(Me.Label1)
        Me.pnlSQL.Controls.Add(Me.txtTagID)
        Me.pnlSQL.Controls.Add(Me.Label6)
        Me.pnlSQL.Controls.Add(Me.Label5)
        Me.pnlSQL.Controls.Add(Me.Label4)
        Me.pnlSQL.Controls.Add(Me.txtTagName)
        Me.pnlSQL.Controls.Add(Me.Label3)
        Me.pnlSQL.Controls.Add(Me.cmbSourceType)
        Me.pnlSQL.Location = New System.Drawing.Point(5, 97)
        Me.pnlSQL.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlSQL.Name = "pnlSQL"
        Me.pnlSQL.Size = New System.Drawing.Size(1277, 306)
        Me.pnlSQL.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 193)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 20)
        Me.Label2.TabIndex = 266
        Me.Label2.Text = "Tag Desc"
        '
        'txtTagDesc
        '
        Me.txtTagDesc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTagDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagDesc.Location = New System.Drawing.Point(119, 189)
        Me.txtTagDesc.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagDesc.MaxLength = 1000
        Me.txtTagDesc.Name = "txtTagDesc"
        Me.txtTagDesc.Size = New System.Drawing.Size(659, 26)
        Me.txtTagDesc.TabIndex = 265
        '
        'txtSourceType
        '
        Me.txtSourceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtSourceType.Location = New System.Drawing.Point(705, 22)
        Me.txtSourceType.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSourceType.MaxLength = 50
        Me.txtSourceType.Name = "txtSourceType"
        Me.txtSourceType.Size = New System.Drawing.Size(89, 27)
        Me.txtSourceType.TabIndex = 264
        Me.txtSourceType.Visible = False
        '
        'txtTagPath
        '
        Me.txtTagPath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTagPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagPath.Location = New System.Drawing.Point(117, 107)
        Me.txtTagPath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagPath.MaxLength = 100
        Me.txtTagPath.Name = "txtTagPath"
        Me.txtTagPath.Size = New System.Drawing.Size(660, 26)
        Me.txtTagPath.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(46, 270)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 20)
        Me.Label10.TabIndex = 262
        Me.Label10.Text = "Status"
        '
        'optNotactive
        '
        Me.optNotactive.AutoSize = True
        Me.optNotactive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optNotactive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNotactive.Location = New System.Drawing.Point(200, 268)
        Me.optNotactive.Margin = New System.Windows.Forms.Padding(4)
        Me.optNotactive.Name = "optNotactive"
        Me.optNotactive.Size = New System.Drawing.Size(107, 24)
        Me.optNotactive.TabIndex = 6
        Me.optNotactive.Text = "Not Active"
        Me.optNotactive.UseVisualStyleBackColor = True
        '
        'optActive
        '
        Me.optActive.AutoSize = True
        Me.optActive.Checked = True
        Me.optActive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optActive.Location = New System.Drawing.Point(119, 268)
        Me.optActive.Margin = New System.Windows.Forms.Padding(4)
        Me.optActive.Name = "optActive"
        Me.optActive.Size = New System.Drawing.Size(76, 24)
        Me.optActive.TabIndex = 5
        Me.optActive.TabStop = True
        Me.optActive.Text = "Active"
        Me.optActive.UseVisualStyleBackColor = True
        '
        'cmdAddAllTags
        '
        Me.cmdAddAllTags.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAddAllTags.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAddAllTags.FlatAppearance.BorderSize = 0
        Me.cmdAddAllTags.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddAllTags.Image = CType(resources.GetObject("cmdAddAllTags.Image"), System.Drawing.Image)
        Me.cmdAddAllTags.Location = New System.Drawing.Point(1097, 101)
        Me.cmdAddAllTags.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdAddAllTags.Name = "cmdAddAllTags"
        Me.cmdAddAllTags.Size = New System.Drawing.Size(45, 38)
        Me.cmdAddAllTags.TabIndex = 109
        Me.ToolTip1.SetToolTip(Me.cmdAddAllTags, "CLICK HERE TO ALL TAGS")
        Me.cmdAddAllTags.UseVisualStyleBackColor = True
        Me.cmdAddAllTags.Visible = False
        '
        'lblLastModification
        '
        Me.lblLastModification.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastModification.Location = New System.Drawing.Point(837, 25)
        Me.lblLastModification.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastModification.Name = "lblLastModification"
        Me.lblLastModification.Size = New System.Drawing.Size(428, 20)
        Me.lblLastModification.TabIndex = 108
        '
        'cmbGetTagPath
        '
        Me.cmbGetTagPath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmbGetTagPath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbGetTagPath.FlatAppearance.BorderSize = 0
        Me.cmbGetTagPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbGetTagPath.Image = CType(resources.GetObject("cmbGetTagPath.Image"), System.Drawing.Image)
        Me.cmbGetTagPath.Location = New System.Drawing.Point(1093, 58)
        Me.cmbGetTagPath.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbGetTagPath.Name = "cmbGetTagPath"
        Me.cmbGetTagPath.Size = New System.Drawing.Size(45, 38)
        Me.cmbGetTagPath.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cmbGetTagPath, "CLICK HERE TO FETCH TAGPATH*")
        Me.cmbGetTagPath.UseVisualStyleBackColor = True
        Me.cmbGetTagPath.Visible = False
        '
        'cmbReportType
        '
        Me.cmbReportType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(119, 64)
        Me.cmbReportType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(363, 28)
        Me.cmbReportType.TabIndex = 1
        '
        'txtRecordId
        '
        Me.txtRecordId.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtRecordId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecordId.Location = New System.Drawing.Point(593, 21)
        Me.txtRecordId.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRecordId.Name = "txtRecordId"
        Me.txtRecordId.Size = New System.Drawing.Size(61, 26)
        Me.txtRecordId.TabIndex = 107
        Me.txtRecordId.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(44, 234)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 20)
        Me.Label1.TabIndex = 106
        Me.Label1.Text = "Tag ID"
        '
        'txtTagID
        '
        Me.txtTagID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTagID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagID.Location = New System.Drawing.Point(119, 230)
        Me.txtTagID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagID.MaxLength = 100
        Me.txtTagID.Name = "txtTagID"
        Me.txtTagID.Size = New System.Drawing.Size(425, 26)
        Me.txtTagID.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(21, 110)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 20)
        Me.Label6.TabIndex = 104
        Me.Label6.Text = "Tag Path*"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 150)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 20)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Tag Name*"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(52, 66)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 20)
        Me.Label4.TabIndex = 102
        Me.Label4.Text = "Type*"
        '
        'txtTagName
        '
        Me.txtTagName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTagName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagName.Location = New System.Drawing.Point(119, 148)
        Me.txtTagName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagName.MaxLength = 100
        Me.txtTagName.Name = "txtTagName"
        Me.txtTagName.Size = New System.Drawing.Size(659, 26)
        Me.txtTagName.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(35, 25)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 20)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "Source*"
        '
        'cmbSourceType
        '
        Me.cmbSourceType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSourceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSourceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourceType.FormattingEnabled = True
        Me.cmbSourceType.Location = New System.Drawing.Point(119, 21)
        Me.cmbSourceType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSourceType.Name = "cmbSourceType"
        Me.cmbSourceType.Size = New System.Drawing.Size(363, 28)
        Me.cmbSourceType.TabIndex = 0
        '
        'Tag_Config_Manage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1283, 409)
        Me.Controls.Add(Me.pnlSQL)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblFormName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tag_Config_Manage"
        Me.Text = "TAG CONFIGURATION"
        Me.pnlSQL.ResumeLayout(False)
        Me.pnlSQL.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label21 As Label
    Friend WithEvents lblFormName As Label
    Friend WithEvents pnlSQL As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtTagName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbSourceType As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtTagID As TextBox
    Friend WithEvents txtRecordId As TextBox
    Friend WithEvents cmbReportType As ComboBox
    Friend WithEvents cmbGetTagPath As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents lblLastModification As Label
    Friend WithEvents cmdAddAllTags As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents optNotactive As RadioButton
    Friend WithEvents optActive As RadioButton
    Friend WithEvents txtTagPath As TextBox
    Friend WithEvents txtSourceType As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtTagDesc As TextBox
End Class
