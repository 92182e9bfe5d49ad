<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginForm))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDongleError = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblMainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.picMain = New System.Windows.Forms.PictureBox()
        Me.tblLogin = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlLoginControl = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtLoginPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdLogin = New System.Windows.Forms.Button()
        Me.txtLoginName = New System.Windows.Forms.TextBox()
        Me.tblVersion = New System.Windows.Forms.TableLayoutPanel()
        Me.File_Version = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.pnlLogo = New System.Windows.Forms.Panel()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tblMainLayout.SuspendLayout()
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblLogin.SuspendLayout()
        Me.pnlLoginControl.SuspendLayout()
        Me.tblVersion.SuspendLayout()
        Me.pnlLogo.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'lblDongleError
        '
        Me.lblDongleError.BackColor = System.Drawing.Color.Transparent
        Me.lblDongleError.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDongleError.ForeColor = System.Drawing.Color.White
        Me.lblDongleError.Location = New System.Drawing.Point(12, 593)
        Me.lblDongleError.Name = "lblDongleError"
        Me.lblDongleError.Size = New System.Drawing.Size(402, 41)
        Me.lblDongleError.TabIndex = 8
        Me.lblDongleError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDongleError.Visible = False
        '
        'tblMainLayout
        '
        Me.tblMainLayout.ColumnCount = 2
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblMainLayout.Controls.Add(Me.picMain, 0, 0)
        Me.tblMainLayout.Controls.Add(Me.tblLogin, 1, 0)
        Me.tblMainLayout.Location = New System.Drawing.Point(42, 22)
        Me.tblMainLayout.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tblMainLayout.Name = "tblMainLayout"
        Me.tblMainLayout.RowCount = 1
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMainLayout.Size = New System.Drawing.Size(850, 597)
        Me.tblMainLayout.TabIndex = 9
        '
        'picMain
        '
        Me.picMain.BackgroundImage = CType(resources.GetObject("picMain.BackgroundImage"), System.Drawing.Image)
        Me.picMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMain.Location = New System.Drawing.Point(0, 0)
        Me.picMain.Margin = New System.Windows.Forms.Padding(0)
        Me.picMain.Name = "picMain"
        Me.picMain.Size = New System.Drawing.Size(425, 597)
        Me.picMain.TabIndex = 0
        Me.picMain.TabStop = False
        '
        'tblLogin
        '
        Me.tblLogin.ColumnCount = 1
        Me.tblLogin.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblLogin.Controls.Add(Me.pnlLoginControl, 0, 2)
        Me.tblLogin.Controls.Add(Me.tblVersion, 0, 3)
        Me.tblLogin.Controls.Add(Me.pnlLogo, 0, 0)
        Me.tblLogin.Controls.Add(Me.Label3, 0, 1)
        Me.tblLogin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblLogin.Location = New System.Drawing.Point(427, 2)
        Me.tblLogin.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.tblLogin.Name = "tblLogin"
        Me.tblLogin.RowCount = 4
        Me.tblLogin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tblLogin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tblLogin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 57.0!))
        Me.tblLogin.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 3.0!))
        Me.tblLogin.Size = New System.Drawing.Size(421, 593)
        Me.tblLogin.TabIndex = 1
        '
        'pnlLoginControl
        '
        Me.pnlLoginControl.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlLoginControl.Controls.Add(Me.Label2)
        Me.pnlLoginControl.Controls.Add(Me.txtLoginPassword)
        Me.pnlLoginControl.Controls.Add(Me.Label1)
        Me.pnlLoginControl.Controls.Add(Me.cmdLogin)
        Me.pnlLoginControl.Controls.Add(Me.txtLoginName)
        Me.pnlLoginControl.Location = New System.Drawing.Point(97, 310)
        Me.pnlLoginControl.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlLoginControl.Name = "pnlLoginControl"
        Me.pnlLoginControl.Size = New System.Drawing.Size(227, 189)
        Me.pnlLoginControl.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 72)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Login Password"
        '
        'txtLoginPassword
        '
        Me.txtLoginPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoginPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoginPassword.Location = New System.Drawing.Point(9, 102)
        Me.txtLoginPassword.Name = "txtLoginPassword"
        Me.txtLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLoginPassword.Size = New System.Drawing.Size(210, 23)
        Me.txtLoginPassword.TabIndex = 6
        Me.txtLoginPassword.Text = "<password>"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 8)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Login Name"
        '
        'cmdLogin
        '
        Me.cmdLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.cmdLogin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdLogin.FlatAppearance.BorderSize = 0
        Me.cmdLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogin.ForeColor = System.Drawing.Color.White
        Me.cmdLogin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLogin.Location = New System.Drawing.Point(9, 136)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(209, 41)
        Me.cmdLogin.TabIndex = 4
        Me.cmdLogin.Text = "Log In"
        Me.cmdLogin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLogin.UseVisualStyleBackColor = False
        '
        'txtLoginName
        '
        Me.txtLoginName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLoginName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoginName.Location = New System.Drawing.Point(9, 37)
        Me.txtLoginName.Name = "txtLoginName"
        Me.txtLoginName.Size = New System.Drawing.Size(210, 23)
        Me.txtLoginName.TabIndex = 1
        Me.txtLoginName.Text = "admin"
        '
        'tblVersion
        '
        Me.tblVersion.BackColor = System.Drawing.Color.Transparent
        Me.tblVersion.ColumnCount = 2
        Me.tblVersion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblVersion.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblVersion.Controls.Add(Me.File_Version, 0, 0)
        Me.tblVersion.Controls.Add(Me.Version, 0, 0)
        Me.tblVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblVersion.Location = New System.Drawing.Point(0, 574)
        Me.tblVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.tblVersion.Name = "tblVersion"
        Me.tblVersion.RowCount = 1
        Me.tblVersion.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblVersion.Size = New System.Drawing.Size(421, 19)
        Me.tblVersion.TabIndex = 1
        '
        'File_Version
        '
        Me.File_Version.BackColor = System.Drawing.Color.Transparent
        Me.File_Version.Dock = System.Windows.Forms.DockStyle.Fill
        Me.File_Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.File_Version.ForeColor = System.Drawing.Color.White
        Me.File_Version.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.File_Version.Location = New System.Drawing.Point(212, 0)
        Me.File_Version.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.File_Version.Name = "File_Version"
        Me.File_Version.Size = New System.Drawing.Size(207, 19)
        Me.File_Version.TabIndex = 3
        Me.File_Version.Text = "File_Version"
        Me.File_Version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Version
        '
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Version.ForeColor = System.Drawing.Color.White
        Me.Version.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Version.Location = New System.Drawing.Point(2, 0)
        Me.Version.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(206, 19)
        Me.Version.TabIndex = 2
        Me.Version.Text = "Version"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLogo
        '
        Me.pnlLogo.Controls.Add(Me.cmdClose)
        Me.pnlLogo.Controls.Add(Me.picLogo)
        Me.pnlLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLogo.Location = New System.Drawing.Point(2, 2)
        Me.pnlLogo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlLogo.Name = "pnlLogo"
        Me.pnlLogo.Size = New System.Drawing.Size(417, 144)
        Me.pnlLogo.TabIndex = 3
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(372, 0)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(45, 20)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "X"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'picLogo
        '
        Me.picLogo.BackgroundImage = CType(resources.GetObject("picLogo.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.picLogo.Location = New System.Drawing.Point(0, 0)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(417, 121)
        Me.picLogo.TabIndex = 2
        Me.picLogo.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 34.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(2, 148)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(417, 88)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Log In"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LoginForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(917, 640)
        Me.Controls.Add(Me.tblMainLayout)
        Me.Controls.Add(Me.lblDongleError)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LoginForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "APPLICATION LOGIN"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tblMainLayout.ResumeLayout(False)
        CType(Me.picMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblLogin.ResumeLayout(False)
        Me.tblLogin.PerformLayout()
        Me.pnlLoginControl.ResumeLayout(False)
        Me.pnlLoginControl.PerformLayout()
        Me.tblVersion.ResumeLayout(False)
        Me.pnlLogo.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblDongleError As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tblMainLayout As TableLayoutPanel
    Friend WithEvents picMain As PictureBox
    Friend WithEvents tblLogin As TableLayoutPanel
    Friend WithEvents pnlLogo As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents cmdClose As Button
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents tblVersion As TableLayoutPanel
    Friend WithEvents File_Version As Label
    Friend WithEvents Version As Label
    Friend WithEvents pnlLoginControl As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents txtLoginPassword As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmdLogin As Button
    Friend WithEvents txtLoginName As TextBox
End Class
