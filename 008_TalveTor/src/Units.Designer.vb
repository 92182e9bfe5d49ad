<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Units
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Units))
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblFormName = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlSQL = New System.Windows.Forms.Panel()
        Me.lblUnitId = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUnitDesc = New System.Windows.Forms.TextBox()
        Me.lblLastModification = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSrNo = New System.Windows.Forms.TextBox()
        Me.txtRecordId = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCode = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.pnlSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(3, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(1009, 1)
        Me.Label21.TabIndex = 96
        Me.Label21.Text = "Label21"
        '
        'lblFormName
        '
        Me.lblFormName.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormName.Location = New System.Drawing.Point(12, 9)
        Me.lblFormName.Name = "lblFormName"
        Me.lblFormName.Size = New System.Drawing.Size(313, 57)
        Me.lblFormName.TabIndex = 95
        Me.lblFormName.Text = "Tag Path*"
        Me.lblFormName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(302, 74)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(25, 23)
        Me.Button2.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.Button2, "ENTER CODE FOR  UNIT (CODE HAS TO UNIQUE FOR INTERNAL IDENTIFICATION")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(436, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 23)
        Me.Button1.TabIndex = 116
        Me.ToolTip1.SetToolTip(Me.Button1, "ENTER NAME FOR UNIT MASTER e.g. REACTOR, EQUIPMENT, VESSEL etc")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlSQL
        '
        Me.pnlSQL.Controls.Add(Me.lblUnitId)
        Me.pnlSQL.Controls.Add(Me.Label2)
        Me.pnlSQL.Controls.Add(Me.txtUnitDesc)
        Me.pnlSQL.Controls.Add(Me.lblLastModification)
        Me.pnlSQL.Controls.Add(Me.Label1)
        Me.pnlSQL.Controls.Add(Me.txtSrNo)
        Me.pnlSQL.Controls.Add(Me.txtRecordId)
        Me.pnlSQL.Controls.Add(Me.Button2)
        Me.pnlSQL.Controls.Add(Me.Button1)
        Me.pnlSQL.Controls.Add(Me.Label6)
        Me.pnlSQL.Controls.Add(Me.Label5)
        Me.pnlSQL.Controls.Add(Me.txtCode)
        Me.pnlSQL.Controls.Add(Me.txtName)
        Me.pnlSQL.Location = New System.Drawing.Point(0, 73)
        Me.pnlSQL.Name = "pnlSQL"
        Me.pnlSQL.Size = New System.Drawing.Size(961, 155)
        Me.pnlSQL.TabIndex = 0
        '
        'lblUnitId
        '
        Me.lblUnitId.AutoSize = True
        Me.lblUnitId.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnitId.Location = New System.Drawing.Point(469, 10)
        Me.lblUnitId.Name = "lblUnitId"
        Me.lblUnitId.Size = New System.Drawing.Size(0, 18)
        Me.lblUnitId.TabIndex = 125
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 16)
        Me.Label2.TabIndex = 124
        Me.Label2.Text = "Description"
        '
        'txtUnitDesc
        '
        Me.txtUnitDesc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtUnitDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitDesc.Location = New System.Drawing.Point(94, 105)
        Me.txtUnitDesc.MaxLength = 50
        Me.txtUnitDesc.Name = "txtUnitDesc"
        Me.txtUnitDesc.Size = New System.Drawing.Size(473, 22)
        Me.txtUnitDesc.TabIndex = 4
        '
        'lblLastModification
        '
        Me.lblLastModification.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastModification.Location = New System.Drawing.Point(632, 10)
        Me.lblLastModification.Name = "lblLastModification"
        Me.lblLastModification.Size = New System.Drawing.Size(321, 16)
        Me.lblLastModification.TabIndex = 122
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(41, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 16)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "Sr. No*"
        '
        'txtSrNo
        '
        Me.txtSrNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSrNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSrNo.Location = New System.Drawing.Point(94, 12)
        Me.txtSrNo.MaxLength = 5
        Me.txtSrNo.Name = "txtSrNo"
        Me.txtSrNo.Size = New System.Drawing.Size(84, 22)
        Me.txtSrNo.TabIndex = 0
        '
        'txtRecordId
        '
        Me.txtRecordId.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtRecordId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRecordId.Location = New System.Drawing.Point(333, 82)
        Me.txtRecordId.MaxLength = 10
        Me.txtRecordId.Name = "txtRecordId"
        Me.txtRecordId.Size = New System.Drawing.Size(39, 22)
        Me.txtRecordId.TabIndex = 118
        Me.txtRecordId.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(47, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 16)
        Me.Label6.TabIndex = 115
        Me.Label6.Text = "Code*"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(44, 46)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 16)
        Me.Label5.TabIndex = 114
        Me.Label5.Text = "Name*"
        '
        'txtCode
        '
        Me.txtCode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCode.Location = New System.Drawing.Point(94, 74)
        Me.txtCode.MaxLength = 25
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(203, 22)
        Me.txtCode.TabIndex = 2
        '
        'txtName
        '
        Me.txtName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(94, 43)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(337, 22)
        Me.txtName.TabIndex = 1
        '
        'Units
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(962, 240)
        Me.Controls.Add(Me.pnlSQL)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblFormName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Units"
        Me.Text = "UNIT MASTER"
        Me.pnlSQL.ResumeLayout(False)
        Me.pnlSQL.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblFormName As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlSQL As System.Windows.Forms.Panel
    Friend WithEvents txtRecordId As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtCode As TextBox
    Friend WithEvents txtName As TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSrNo As System.Windows.Forms.TextBox
    Friend WithEvents lblLastModification As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents txtUnitDesc As Windows.Forms.TextBox
    Friend WithEvents lblUnitId As Windows.Forms.Label
End Class
