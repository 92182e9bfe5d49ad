Partial Class Manual_Source
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Manual_Source))
        Me.pnlSourceFilter = New System.Windows.Forms.Panel()
        Me.lblSourceType = New System.Windows.Forms.Label()
        Me.cmbSourceType = New System.Windows.Forms.ComboBox()
        Me.pnlSource = New System.Windows.Forms.Panel()
        Me.tbMain = New System.Windows.Forms.TabControl()
        Me.tblSQL = New System.Windows.Forms.TabPage()
        Me.lblSourceConfig = New System.Windows.Forms.Label()
        Me.pnlSourceDetails = New System.Windows.Forms.Panel()
        Me.cmdSQLUpdate = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.cmbSQLDatabase = New System.Windows.Forms.Button()
        Me.cmbDatabase = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSQLPassword = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSQLUserName = New System.Windows.Forms.TextBox()
        Me.cmdConnectivitySQL = New System.Windows.Forms.Button()
        Me.cmdSQLServer = New System.Windows.Forms.Button()
        Me.cmbSQLServer = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbAuthentication = New System.Windows.Forms.ComboBox()
        Me.cmbSQLSourceConfig = New System.Windows.Forms.ComboBox()
        Me.pnlExistingSourceDetails = New System.Windows.Forms.Panel()
        Me.lblSourcePassValue = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSourceUserValue = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblSourceAuthValue = New System.Windows.Forms.Label()
        Me.lblSourceAuthentication = New System.Windows.Forms.Label()
        Me.lblSourceDataBaseValue = New System.Windows.Forms.Label()
        Me.lblSourceDataBase = New System.Windows.Forms.Label()
        Me.lblSourceServerValue = New System.Windows.Forms.Label()
        Me.lblSourceServer = New System.Windows.Forms.Label()
        Me.tblOPCDA = New System.Windows.Forms.TabPage()
        Me.pnlOPCDASourceDetails = New System.Windows.Forms.Panel()
        Me.cmdOPCDAUpdate = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmdDAServer = New System.Windows.Forms.Button()
        Me.txtOPCDAServer = New System.Windows.Forms.TextBox()
        Me.cmbOPCDAServer = New System.Windows.Forms.ComboBox()
        Me.pnlOPCDAExistingSource = New System.Windows.Forms.Panel()
        Me.lblOPCDAServerName = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbOPCDAHistorian = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tblOPCHDA = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdOPCHDAUpdate = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cmdHDAServer = New System.Windows.Forms.Button()
        Me.txtOPCHDAServer = New System.Windows.Forms.TextBox()
        Me.cmbOPCHDAServer = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblOPCHDAServerName = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbOPCHDAHistorian = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tblSQL_CSV = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmdSQLCSVUpdate = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtSQLCSVPort = New System.Windows.Forms.TextBox()
        Me.cmbSQLCSVDatabaseP = New System.Windows.Forms.Button()
        Me.cmbSQLCSVDatabase = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSQLCSVPassword = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtSQLCSVUserName = New System.Windows.Forms.TextBox()
        Me.cmdConnectivityCSVSQL = New System.Windows.Forms.Button()
        Me.cmdSQLCSVServer = New System.Windows.Forms.Button()
        Me.cmbSQLCSVServer = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cmbSQLCSVAuthentication = New System.Windows.Forms.ComboBox()
        Me.pnlSQLCSVExistingData = New System.Windows.Forms.Panel()
        Me.lblSQLCSVPassword = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblSQLCSVUserName = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblSQLCSVAuth = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblSQLCSVDatabaseName = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblSQLCSVServerName = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbSQLCSVSourceConfig = New System.Windows.Forms.ComboBox()
        Me.tblPROFICY_HISTORIAN = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbProficyHistorian = New System.Windows.Forms.ComboBox()
        Me.pnlProHistSourceDetails = New System.Windows.Forms.Panel()
        Me.cmdPFHUpdate = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPFHServer = New System.Windows.Forms.TextBox()
        Me.pnlProficyExistingSource = New System.Windows.Forms.Panel()
        Me.lblPFHServerName = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tblMS_ACCESS = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdMSAccessSource = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdMSAccessUpdate = New System.Windows.Forms.Button()
        Me.txtMSAccessSourcePath = New System.Windows.Forms.TextBox()
        Me.lblMSAccessSourcePath = New System.Windows.Forms.Label()
        Me.cmdMSAccessSourcePath = New System.Windows.Forms.Button()
        Me.lblMSPassword = New System.Windows.Forms.Label()
        Me.txtMSAccessPass = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlSourceFilter.SuspendLayout()
        Me.pnlSource.SuspendLayout()
        Me.tbMain.SuspendLayout()
        Me.tblSQL.SuspendLayout()
        Me.pnlSourceDetails.SuspendLayout()
        Me.pnlExistingSourceDetails.SuspendLayout()
        Me.tblOPCDA.SuspendLayout()
        Me.pnlOPCDASourceDetails.SuspendLayout()
        Me.pnlOPCDAExistingSource.SuspendLayout()
        Me.tblOPCHDA.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tblSQL_CSV.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.pnlSQLCSVExistingData.SuspendLayout()
        Me.tblPROFICY_HISTORIAN.SuspendLayout()
        Me.pnlProHistSourceDetails.SuspendLayout()
        Me.pnlProficyExistingSource.SuspendLayout()
        Me.tblMS_ACCESS.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSourceFilter
        '
        Me.pnlSourceFilter.Controls.Add(Me.cmdClose)
        Me.pnlSourceFilter.Controls.Add(Me.lblSourceType)
        Me.pnlSourceFilter.Controls.Add(Me.cmbSourceType)
        Me.pnlSourceFilter.Location = New System.Drawing.Point(4, 0)
        Me.pnlSourceFilter.Name = "pnlSourceFilter"
        Me.pnlSourceFilter.Size = New System.Drawing.Size(1060, 90)
        Me.pnlSourceFilter.TabIndex = 0
        '
        'lblSourceType
        '
        Me.lblSourceType.AutoSize = True
        Me.lblSourceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceType.Location = New System.Drawing.Point(26, 33)
        Me.lblSourceType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceType.Name = "lblSourceType"
        Me.lblSourceType.Size = New System.Drawing.Size(103, 20)
        Me.lblSourceType.TabIndex = 143
        Me.lblSourceType.Text = "Source Type"
        '
        'cmbSourceType
        '
        Me.cmbSourceType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSourceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSourceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourceType.FormattingEnabled = True
        Me.cmbSourceType.Location = New System.Drawing.Point(160, 30)
        Me.cmbSourceType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSourceType.Name = "cmbSourceType"
        Me.cmbSourceType.Size = New System.Drawing.Size(345, 28)
        Me.cmbSourceType.TabIndex = 142
        '
        'pnlSource
        '
        Me.pnlSource.Controls.Add(Me.tbMain)
        Me.pnlSource.Location = New System.Drawing.Point(4, 95)
        Me.pnlSource.Name = "pnlSource"
        Me.pnlSource.Size = New System.Drawing.Size(1061, 653)
        Me.pnlSource.TabIndex = 1
        '
        'tbMain
        '
        Me.tbMain.Controls.Add(Me.tblSQL)
        Me.tbMain.Controls.Add(Me.tblOPCDA)
        Me.tbMain.Controls.Add(Me.tblOPCHDA)
        Me.tbMain.Controls.Add(Me.tblSQL_CSV)
        Me.tbMain.Controls.Add(Me.tblPROFICY_HISTORIAN)
        Me.tbMain.Controls.Add(Me.tblMS_ACCESS)
        Me.tbMain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tbMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMain.Location = New System.Drawing.Point(8, 4)
        Me.tbMain.Margin = New System.Windows.Forms.Padding(4)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.SelectedIndex = 0
        Me.tbMain.Size = New System.Drawing.Size(1052, 648)
        Me.tbMain.TabIndex = 0
        '
        'tblSQL
        '
        Me.tblSQL.AutoScroll = True
        Me.tblSQL.Controls.Add(Me.lblSourceConfig)
        Me.tblSQL.Controls.Add(Me.pnlSourceDetails)
        Me.tblSQL.Controls.Add(Me.cmbSQLSourceConfig)
        Me.tblSQL.Controls.Add(Me.pnlExistingSourceDetails)
        Me.tblSQL.Location = New System.Drawing.Point(4, 29)
        Me.tblSQL.Name = "tblSQL"
        Me.tblSQL.Padding = New System.Windows.Forms.Padding(3)
        Me.tblSQL.Size = New System.Drawing.Size(1044, 615)
        Me.tblSQL.TabIndex = 0
        Me.tblSQL.Text = "SQL"
        Me.tblSQL.UseVisualStyleBackColor = True
        '
        'lblSourceConfig
        '
        Me.lblSourceConfig.AutoSize = True
        Me.lblSourceConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceConfig.Location = New System.Drawing.Point(14, 23)
        Me.lblSourceConfig.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceConfig.Name = "lblSourceConfig"
        Me.lblSourceConfig.Size = New System.Drawing.Size(115, 20)
        Me.lblSourceConfig.TabIndex = 145
        Me.lblSourceConfig.Text = "Source Config"
        '
        'pnlSourceDetails
        '
        Me.pnlSourceDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSourceDetails.Controls.Add(Me.cmdSQLUpdate)
        Me.pnlSourceDetails.Controls.Add(Me.Button2)
        Me.pnlSourceDetails.Controls.Add(Me.Label1)
        Me.pnlSourceDetails.Controls.Add(Me.txtPort)
        Me.pnlSourceDetails.Controls.Add(Me.cmbSQLDatabase)
        Me.pnlSourceDetails.Controls.Add(Me.cmbDatabase)
        Me.pnlSourceDetails.Controls.Add(Me.Label5)
        Me.pnlSourceDetails.Controls.Add(Me.Label7)
        Me.pnlSourceDetails.Controls.Add(Me.txtSQLPassword)
        Me.pnlSourceDetails.Controls.Add(Me.Label6)
        Me.pnlSourceDetails.Controls.Add(Me.txtSQLUserName)
        Me.pnlSourceDetails.Controls.Add(Me.cmdConnectivitySQL)
        Me.pnlSourceDetails.Controls.Add(Me.cmdSQLServer)
        Me.pnlSourceDetails.Controls.Add(Me.cmbSQLServer)
        Me.pnlSourceDetails.Controls.Add(Me.Label4)
        Me.pnlSourceDetails.Controls.Add(Me.Label3)
        Me.pnlSourceDetails.Controls.Add(Me.cmbAuthentication)
        Me.pnlSourceDetails.Location = New System.Drawing.Point(0, 243)
        Me.pnlSourceDetails.Name = "pnlSourceDetails"
        Me.pnlSourceDetails.Size = New System.Drawing.Size(1035, 366)
        Me.pnlSourceDetails.TabIndex = 0
        '
        'cmdSQLUpdate
        '
        Me.cmdSQLUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdSQLUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSQLUpdate.FlatAppearance.BorderSize = 0
        Me.cmdSQLUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSQLUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSQLUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdSQLUpdate.Image = CType(resources.GetObject("cmdSQLUpdate.Image"), System.Drawing.Image)
        Me.cmdSQLUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSQLUpdate.Location = New System.Drawing.Point(461, 292)
        Me.cmdSQLUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSQLUpdate.Name = "cmdSQLUpdate"
        Me.cmdSQLUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdSQLUpdate.TabIndex = 99
        Me.cmdSQLUpdate.Text = "&Update"
        Me.cmdSQLUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSQLUpdate.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button2.FlatAppearance.BorderSize = 0
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(328, 265)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(33, 28)
        Me.Button2.TabIndex = 98
        Me.ToolTip1.SetToolTip(Me.Button2, "Recommended Port" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1. 1433" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. 4433")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(117, 270)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 20)
        Me.Label1.TabIndex = 97
        Me.Label1.Text = "Port*"
        '
        'txtPort
        '
        Me.txtPort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPort.Location = New System.Drawing.Point(180, 264)
        Me.txtPort.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPort.MaxLength = 5
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(135, 26)
        Me.txtPort.TabIndex = 96
        Me.txtPort.Text = "1433"
        '
        'cmbSQLDatabase
        '
        Me.cmbSQLDatabase.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmbSQLDatabase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLDatabase.FlatAppearance.BorderSize = 0
        Me.cmbSQLDatabase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbSQLDatabase.Image = CType(resources.GetObject("cmbSQLDatabase.Image"), System.Drawing.Image)
        Me.cmbSQLDatabase.Location = New System.Drawing.Point(544, 110)
        Me.cmbSQLDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLDatabase.Name = "cmbSQLDatabase"
        Me.cmbSQLDatabase.Size = New System.Drawing.Size(45, 38)
        Me.cmbSQLDatabase.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.cmbSQLDatabase, "CLICK HERE TO DATABASE")
        Me.cmbSQLDatabase.UseVisualStyleBackColor = True
        '
        'cmbDatabase
        '
        Me.cmbDatabase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDatabase.FormattingEnabled = True
        Me.cmbDatabase.Location = New System.Drawing.Point(180, 115)
        Me.cmbDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDatabase.Name = "cmbDatabase"
        Me.cmbDatabase.Size = New System.Drawing.Size(363, 28)
        Me.cmbDatabase.TabIndex = 60
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(76, 118)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 20)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Database*"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(74, 221)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 20)
        Me.Label7.TabIndex = 59
        Me.Label7.Text = "Password*"
        '
        'txtSQLPassword
        '
        Me.txtSQLPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSQLPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLPassword.Location = New System.Drawing.Point(180, 215)
        Me.txtSQLPassword.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSQLPassword.MaxLength = 25
        Me.txtSQLPassword.Name = "txtSQLPassword"
        Me.txtSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPassword.Size = New System.Drawing.Size(288, 26)
        Me.txtSQLPassword.TabIndex = 58
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(63, 169)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "User Name*"
        '
        'txtSQLUserName
        '
        Me.txtSQLUserName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSQLUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLUserName.Location = New System.Drawing.Point(180, 166)
        Me.txtSQLUserName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSQLUserName.MaxLength = 128
        Me.txtSQLUserName.Name = "txtSQLUserName"
        Me.txtSQLUserName.Size = New System.Drawing.Size(288, 26)
        Me.txtSQLUserName.TabIndex = 56
        '
        'cmdConnectivitySQL
        '
        Me.cmdConnectivitySQL.BackColor = System.Drawing.Color.Transparent
        Me.cmdConnectivitySQL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdConnectivitySQL.FlatAppearance.BorderSize = 0
        Me.cmdConnectivitySQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConnectivitySQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnectivitySQL.ForeColor = System.Drawing.Color.Black
        Me.cmdConnectivitySQL.Image = CType(resources.GetObject("cmdConnectivitySQL.Image"), System.Drawing.Image)
        Me.cmdConnectivitySQL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConnectivitySQL.Location = New System.Drawing.Point(408, 8)
        Me.cmdConnectivitySQL.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdConnectivitySQL.Name = "cmdConnectivitySQL"
        Me.cmdConnectivitySQL.Size = New System.Drawing.Size(268, 36)
        Me.cmdConnectivitySQL.TabIndex = 55
        Me.cmdConnectivitySQL.Text = "&Check Connectivity"
        Me.cmdConnectivitySQL.UseVisualStyleBackColor = False
        '
        'cmdSQLServer
        '
        Me.cmdSQLServer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSQLServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSQLServer.FlatAppearance.BorderSize = 0
        Me.cmdSQLServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSQLServer.Image = CType(resources.GetObject("cmdSQLServer.Image"), System.Drawing.Image)
        Me.cmdSQLServer.Location = New System.Drawing.Point(544, 58)
        Me.cmdSQLServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSQLServer.Name = "cmdSQLServer"
        Me.cmdSQLServer.Size = New System.Drawing.Size(45, 44)
        Me.cmdSQLServer.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.cmdSQLServer, "CLICK HERE TO FETCH SQL SERVER INSTANCE")
        Me.cmdSQLServer.UseVisualStyleBackColor = True
        '
        'cmbSQLServer
        '
        Me.cmbSQLServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLServer.FormattingEnabled = True
        Me.cmbSQLServer.Location = New System.Drawing.Point(180, 64)
        Me.cmbSQLServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLServer.Name = "cmbSQLServer"
        Me.cmbSQLServer.Size = New System.Drawing.Size(363, 28)
        Me.cmbSQLServer.TabIndex = 52
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(60, 67)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 20)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "SQL Server*"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(42, 17)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 20)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Authentication*"
        '
        'cmbAuthentication
        '
        Me.cmbAuthentication.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAuthentication.FormattingEnabled = True
        Me.cmbAuthentication.Items.AddRange(New Object() {"Windows", "SQL"})
        Me.cmbAuthentication.Location = New System.Drawing.Point(180, 13)
        Me.cmbAuthentication.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAuthentication.Name = "cmbAuthentication"
        Me.cmbAuthentication.Size = New System.Drawing.Size(188, 28)
        Me.cmbAuthentication.TabIndex = 9
        '
        'cmbSQLSourceConfig
        '
        Me.cmbSQLSourceConfig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLSourceConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSQLSourceConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLSourceConfig.FormattingEnabled = True
        Me.cmbSQLSourceConfig.Location = New System.Drawing.Point(156, 20)
        Me.cmbSQLSourceConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLSourceConfig.Name = "cmbSQLSourceConfig"
        Me.cmbSQLSourceConfig.Size = New System.Drawing.Size(463, 28)
        Me.cmbSQLSourceConfig.TabIndex = 144
        '
        'pnlExistingSourceDetails
        '
        Me.pnlExistingSourceDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourcePassValue)
        Me.pnlExistingSourceDetails.Controls.Add(Me.Label2)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceUserValue)
        Me.pnlExistingSourceDetails.Controls.Add(Me.Label10)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceAuthValue)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceAuthentication)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceDataBaseValue)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceDataBase)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceServerValue)
        Me.pnlExistingSourceDetails.Controls.Add(Me.lblSourceServer)
        Me.pnlExistingSourceDetails.Location = New System.Drawing.Point(0, 62)
        Me.pnlExistingSourceDetails.Name = "pnlExistingSourceDetails"
        Me.pnlExistingSourceDetails.Size = New System.Drawing.Size(1035, 176)
        Me.pnlExistingSourceDetails.TabIndex = 0
        '
        'lblSourcePassValue
        '
        Me.lblSourcePassValue.AutoSize = True
        Me.lblSourcePassValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourcePassValue.Location = New System.Drawing.Point(578, 76)
        Me.lblSourcePassValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourcePassValue.Name = "lblSourcePassValue"
        Me.lblSourcePassValue.Size = New System.Drawing.Size(167, 24)
        Me.lblSourcePassValue.TabIndex = 157
        Me.lblSourcePassValue.Text = "SourcePassword"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(451, 75)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 24)
        Me.Label2.TabIndex = 156
        Me.Label2.Text = "Password :"
        '
        'lblSourceUserValue
        '
        Me.lblSourceUserValue.AutoSize = True
        Me.lblSourceUserValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceUserValue.Location = New System.Drawing.Point(178, 71)
        Me.lblSourceUserValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceUserValue.Name = "lblSourceUserValue"
        Me.lblSourceUserValue.Size = New System.Drawing.Size(175, 24)
        Me.lblSourceUserValue.TabIndex = 155
        Me.lblSourceUserValue.Text = "SourceUserName"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(48, 70)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 24)
        Me.Label10.TabIndex = 154
        Me.Label10.Text = "UserName :"
        '
        'lblSourceAuthValue
        '
        Me.lblSourceAuthValue.AutoSize = True
        Me.lblSourceAuthValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceAuthValue.Location = New System.Drawing.Point(178, 22)
        Me.lblSourceAuthValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceAuthValue.Name = "lblSourceAuthValue"
        Me.lblSourceAuthValue.Size = New System.Drawing.Size(175, 24)
        Me.lblSourceAuthValue.TabIndex = 151
        Me.lblSourceAuthValue.Text = "SourceAuthName"
        '
        'lblSourceAuthentication
        '
        Me.lblSourceAuthentication.AutoSize = True
        Me.lblSourceAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceAuthentication.Location = New System.Drawing.Point(13, 20)
        Me.lblSourceAuthentication.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceAuthentication.Name = "lblSourceAuthentication"
        Me.lblSourceAuthentication.Size = New System.Drawing.Size(155, 24)
        Me.lblSourceAuthentication.TabIndex = 150
        Me.lblSourceAuthentication.Text = "Authentication :"
        '
        'lblSourceDataBaseValue
        '
        Me.lblSourceDataBaseValue.AutoSize = True
        Me.lblSourceDataBaseValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceDataBaseValue.Location = New System.Drawing.Point(178, 120)
        Me.lblSourceDataBaseValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceDataBaseValue.Name = "lblSourceDataBaseValue"
        Me.lblSourceDataBaseValue.Size = New System.Drawing.Size(219, 24)
        Me.lblSourceDataBaseValue.TabIndex = 149
        Me.lblSourceDataBaseValue.Text = "SourceDataBaseName"
        '
        'lblSourceDataBase
        '
        Me.lblSourceDataBase.AutoSize = True
        Me.lblSourceDataBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceDataBase.Location = New System.Drawing.Point(59, 120)
        Me.lblSourceDataBase.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceDataBase.Name = "lblSourceDataBase"
        Me.lblSourceDataBase.Size = New System.Drawing.Size(109, 24)
        Me.lblSourceDataBase.TabIndex = 148
        Me.lblSourceDataBase.Text = "DataBase :"
        '
        'lblSourceServerValue
        '
        Me.lblSourceServerValue.AutoSize = True
        Me.lblSourceServerValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceServerValue.Location = New System.Drawing.Point(578, 26)
        Me.lblSourceServerValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceServerValue.Name = "lblSourceServerValue"
        Me.lblSourceServerValue.Size = New System.Drawing.Size(193, 24)
        Me.lblSourceServerValue.TabIndex = 147
        Me.lblSourceServerValue.Text = "SourceServerName"
        '
        'lblSourceServer
        '
        Me.lblSourceServer.AutoSize = True
        Me.lblSourceServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceServer.Location = New System.Drawing.Point(431, 25)
        Me.lblSourceServer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSourceServer.Name = "lblSourceServer"
        Me.lblSourceServer.Size = New System.Drawing.Size(129, 24)
        Me.lblSourceServer.TabIndex = 146
        Me.lblSourceServer.Text = "SQL Server :"
        '
        'tblOPCDA
        '
        Me.tblOPCDA.Controls.Add(Me.pnlOPCDASourceDetails)
        Me.tblOPCDA.Controls.Add(Me.pnlOPCDAExistingSource)
        Me.tblOPCDA.Controls.Add(Me.cmbOPCDAHistorian)
        Me.tblOPCDA.Controls.Add(Me.Label12)
        Me.tblOPCDA.Location = New System.Drawing.Point(4, 29)
        Me.tblOPCDA.Name = "tblOPCDA"
        Me.tblOPCDA.Padding = New System.Windows.Forms.Padding(3)
        Me.tblOPCDA.Size = New System.Drawing.Size(1044, 615)
        Me.tblOPCDA.TabIndex = 1
        Me.tblOPCDA.Text = "OPC DA"
        Me.tblOPCDA.UseVisualStyleBackColor = True
        '
        'pnlOPCDASourceDetails
        '
        Me.pnlOPCDASourceDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOPCDASourceDetails.Controls.Add(Me.cmdOPCDAUpdate)
        Me.pnlOPCDASourceDetails.Controls.Add(Me.Label15)
        Me.pnlOPCDASourceDetails.Controls.Add(Me.cmdDAServer)
        Me.pnlOPCDASourceDetails.Controls.Add(Me.txtOPCDAServer)
        Me.pnlOPCDASourceDetails.Controls.Add(Me.cmbOPCDAServer)
        Me.pnlOPCDASourceDetails.Location = New System.Drawing.Point(3, 142)
        Me.pnlOPCDASourceDetails.Name = "pnlOPCDASourceDetails"
        Me.pnlOPCDASourceDetails.Size = New System.Drawing.Size(1043, 168)
        Me.pnlOPCDASourceDetails.TabIndex = 149
        '
        'cmdOPCDAUpdate
        '
        Me.cmdOPCDAUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdOPCDAUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdOPCDAUpdate.FlatAppearance.BorderSize = 0
        Me.cmdOPCDAUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOPCDAUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOPCDAUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdOPCDAUpdate.Image = CType(resources.GetObject("cmdOPCDAUpdate.Image"), System.Drawing.Image)
        Me.cmdOPCDAUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdOPCDAUpdate.Location = New System.Drawing.Point(409, 98)
        Me.cmdOPCDAUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOPCDAUpdate.Name = "cmdOPCDAUpdate"
        Me.cmdOPCDAUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdOPCDAUpdate.TabIndex = 101
        Me.cmdOPCDAUpdate.Text = "&Update"
        Me.cmdOPCDAUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOPCDAUpdate.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(30, 18)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 20)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "OPC DA Server"
        '
        'cmdDAServer
        '
        Me.cmdDAServer.BackColor = System.Drawing.Color.Transparent
        Me.cmdDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdDAServer.FlatAppearance.BorderSize = 0
        Me.cmdDAServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDAServer.ForeColor = System.Drawing.Color.Black
        Me.cmdDAServer.Image = CType(resources.GetObject("cmdDAServer.Image"), System.Drawing.Image)
        Me.cmdDAServer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDAServer.Location = New System.Drawing.Point(823, 12)
        Me.cmdDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDAServer.Name = "cmdDAServer"
        Me.cmdDAServer.Size = New System.Drawing.Size(53, 31)
        Me.cmdDAServer.TabIndex = 52
        Me.cmdDAServer.UseVisualStyleBackColor = False
        '
        'txtOPCDAServer
        '
        Me.txtOPCDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtOPCDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOPCDAServer.Location = New System.Drawing.Point(177, 62)
        Me.txtOPCDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOPCDAServer.MaxLength = 50
        Me.txtOPCDAServer.Name = "txtOPCDAServer"
        Me.txtOPCDAServer.Size = New System.Drawing.Size(620, 26)
        Me.txtOPCDAServer.TabIndex = 50
        '
        'cmbOPCDAServer
        '
        Me.cmbOPCDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbOPCDAServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOPCDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOPCDAServer.FormattingEnabled = True
        Me.cmbOPCDAServer.Location = New System.Drawing.Point(177, 15)
        Me.cmbOPCDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOPCDAServer.Name = "cmbOPCDAServer"
        Me.cmbOPCDAServer.Size = New System.Drawing.Size(620, 28)
        Me.cmbOPCDAServer.TabIndex = 49
        '
        'pnlOPCDAExistingSource
        '
        Me.pnlOPCDAExistingSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOPCDAExistingSource.Controls.Add(Me.lblOPCDAServerName)
        Me.pnlOPCDAExistingSource.Controls.Add(Me.Label13)
        Me.pnlOPCDAExistingSource.Location = New System.Drawing.Point(2, 69)
        Me.pnlOPCDAExistingSource.Name = "pnlOPCDAExistingSource"
        Me.pnlOPCDAExistingSource.Size = New System.Drawing.Size(1045, 67)
        Me.pnlOPCDAExistingSource.TabIndex = 148
        '
        'lblOPCDAServerName
        '
        Me.lblOPCDAServerName.AutoSize = True
        Me.lblOPCDAServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPCDAServerName.Location = New System.Drawing.Point(177, 19)
        Me.lblOPCDAServerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOPCDAServerName.Name = "lblOPCDAServerName"
        Me.lblOPCDAServerName.Size = New System.Drawing.Size(197, 24)
        Me.lblOPCDAServerName.TabIndex = 55
        Me.lblOPCDAServerName.Text = "OPCDAServerName"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 19)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 24)
        Me.Label13.TabIndex = 54
        Me.Label13.Text = "Server Name : "
        '
        'cmbOPCDAHistorian
        '
        Me.cmbOPCDAHistorian.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbOPCDAHistorian.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOPCDAHistorian.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOPCDAHistorian.FormattingEnabled = True
        Me.cmbOPCDAHistorian.Location = New System.Drawing.Point(177, 26)
        Me.cmbOPCDAHistorian.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOPCDAHistorian.Name = "cmbOPCDAHistorian"
        Me.cmbOPCDAHistorian.Size = New System.Drawing.Size(624, 28)
        Me.cmbOPCDAHistorian.TabIndex = 147
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(43, 29)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(115, 20)
        Me.Label12.TabIndex = 146
        Me.Label12.Text = "Source Config"
        '
        'tblOPCHDA
        '
        Me.tblOPCHDA.Controls.Add(Me.Panel2)
        Me.tblOPCHDA.Controls.Add(Me.Panel1)
        Me.tblOPCHDA.Controls.Add(Me.cmbOPCHDAHistorian)
        Me.tblOPCHDA.Controls.Add(Me.Label16)
        Me.tblOPCHDA.Location = New System.Drawing.Point(4, 29)
        Me.tblOPCHDA.Name = "tblOPCHDA"
        Me.tblOPCHDA.Size = New System.Drawing.Size(1044, 615)
        Me.tblOPCHDA.TabIndex = 2
        Me.tblOPCHDA.Text = "OPC HDA"
        Me.tblOPCHDA.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.cmdOPCHDAUpdate)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.cmdHDAServer)
        Me.Panel2.Controls.Add(Me.txtOPCHDAServer)
        Me.Panel2.Controls.Add(Me.cmbOPCHDAServer)
        Me.Panel2.Location = New System.Drawing.Point(2, 146)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1044, 168)
        Me.Panel2.TabIndex = 151
        '
        'cmdOPCHDAUpdate
        '
        Me.cmdOPCHDAUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdOPCHDAUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdOPCHDAUpdate.FlatAppearance.BorderSize = 0
        Me.cmdOPCHDAUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOPCHDAUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOPCHDAUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdOPCHDAUpdate.Image = CType(resources.GetObject("cmdOPCHDAUpdate.Image"), System.Drawing.Image)
        Me.cmdOPCHDAUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdOPCHDAUpdate.Location = New System.Drawing.Point(409, 98)
        Me.cmdOPCHDAUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOPCHDAUpdate.Name = "cmdOPCHDAUpdate"
        Me.cmdOPCHDAUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdOPCHDAUpdate.TabIndex = 101
        Me.cmdOPCHDAUpdate.Text = "&Update"
        Me.cmdOPCHDAUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOPCHDAUpdate.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(17, 18)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(141, 20)
        Me.Label19.TabIndex = 51
        Me.Label19.Text = "OPC HDA Server"
        '
        'cmdHDAServer
        '
        Me.cmdHDAServer.BackColor = System.Drawing.Color.Transparent
        Me.cmdHDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdHDAServer.FlatAppearance.BorderSize = 0
        Me.cmdHDAServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHDAServer.ForeColor = System.Drawing.Color.Black
        Me.cmdHDAServer.Image = CType(resources.GetObject("cmdHDAServer.Image"), System.Drawing.Image)
        Me.cmdHDAServer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdHDAServer.Location = New System.Drawing.Point(823, 12)
        Me.cmdHDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdHDAServer.Name = "cmdHDAServer"
        Me.cmdHDAServer.Size = New System.Drawing.Size(46, 31)
        Me.cmdHDAServer.TabIndex = 52
        Me.cmdHDAServer.UseVisualStyleBackColor = False
        '
        'txtOPCHDAServer
        '
        Me.txtOPCHDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtOPCHDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOPCHDAServer.Location = New System.Drawing.Point(177, 62)
        Me.txtOPCHDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOPCHDAServer.MaxLength = 50
        Me.txtOPCHDAServer.Name = "txtOPCHDAServer"
        Me.txtOPCHDAServer.Size = New System.Drawing.Size(620, 26)
        Me.txtOPCHDAServer.TabIndex = 50
        '
        'cmbOPCHDAServer
        '
        Me.cmbOPCHDAServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbOPCHDAServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOPCHDAServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOPCHDAServer.FormattingEnabled = True
        Me.cmbOPCHDAServer.Location = New System.Drawing.Point(177, 15)
        Me.cmbOPCHDAServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOPCHDAServer.Name = "cmbOPCHDAServer"
        Me.cmbOPCHDAServer.Size = New System.Drawing.Size(620, 28)
        Me.cmbOPCHDAServer.TabIndex = 49
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblOPCHDAServerName)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Location = New System.Drawing.Point(2, 73)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1045, 67)
        Me.Panel1.TabIndex = 150
        '
        'lblOPCHDAServerName
        '
        Me.lblOPCHDAServerName.AutoSize = True
        Me.lblOPCHDAServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOPCHDAServerName.Location = New System.Drawing.Point(173, 19)
        Me.lblOPCHDAServerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOPCHDAServerName.Name = "lblOPCHDAServerName"
        Me.lblOPCHDAServerName.Size = New System.Drawing.Size(212, 24)
        Me.lblOPCHDAServerName.TabIndex = 55
        Me.lblOPCHDAServerName.Text = "OPCHDAServerName"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 19)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 24)
        Me.Label18.TabIndex = 54
        Me.Label18.Text = "Server Name : "
        '
        'cmbOPCHDAHistorian
        '
        Me.cmbOPCHDAHistorian.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbOPCHDAHistorian.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOPCHDAHistorian.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOPCHDAHistorian.FormattingEnabled = True
        Me.cmbOPCHDAHistorian.Location = New System.Drawing.Point(180, 28)
        Me.cmbOPCHDAHistorian.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbOPCHDAHistorian.Name = "cmbOPCHDAHistorian"
        Me.cmbOPCHDAHistorian.Size = New System.Drawing.Size(620, 28)
        Me.cmbOPCHDAHistorian.TabIndex = 149
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(43, 28)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(115, 20)
        Me.Label16.TabIndex = 148
        Me.Label16.Text = "Source Config"
        '
        'tblSQL_CSV
        '
        Me.tblSQL_CSV.Controls.Add(Me.Panel4)
        Me.tblSQL_CSV.Controls.Add(Me.pnlSQLCSVExistingData)
        Me.tblSQL_CSV.Controls.Add(Me.Label17)
        Me.tblSQL_CSV.Controls.Add(Me.cmbSQLCSVSourceConfig)
        Me.tblSQL_CSV.Location = New System.Drawing.Point(4, 29)
        Me.tblSQL_CSV.Name = "tblSQL_CSV"
        Me.tblSQL_CSV.Size = New System.Drawing.Size(1044, 615)
        Me.tblSQL_CSV.TabIndex = 3
        Me.tblSQL_CSV.Text = "SQL CSV"
        Me.tblSQL_CSV.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.cmdSQLCSVUpdate)
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.Label30)
        Me.Panel4.Controls.Add(Me.txtSQLCSVPort)
        Me.Panel4.Controls.Add(Me.cmbSQLCSVDatabaseP)
        Me.Panel4.Controls.Add(Me.cmbSQLCSVDatabase)
        Me.Panel4.Controls.Add(Me.Label31)
        Me.Panel4.Controls.Add(Me.Label32)
        Me.Panel4.Controls.Add(Me.txtSQLCSVPassword)
        Me.Panel4.Controls.Add(Me.Label33)
        Me.Panel4.Controls.Add(Me.txtSQLCSVUserName)
        Me.Panel4.Controls.Add(Me.cmdConnectivityCSVSQL)
        Me.Panel4.Controls.Add(Me.cmdSQLCSVServer)
        Me.Panel4.Controls.Add(Me.cmbSQLCSVServer)
        Me.Panel4.Controls.Add(Me.Label34)
        Me.Panel4.Controls.Add(Me.Label35)
        Me.Panel4.Controls.Add(Me.cmbSQLCSVAuthentication)
        Me.Panel4.Location = New System.Drawing.Point(3, 229)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1035, 381)
        Me.Panel4.TabIndex = 149
        '
        'cmdSQLCSVUpdate
        '
        Me.cmdSQLCSVUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdSQLCSVUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSQLCSVUpdate.FlatAppearance.BorderSize = 0
        Me.cmdSQLCSVUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSQLCSVUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSQLCSVUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdSQLCSVUpdate.Image = CType(resources.GetObject("cmdSQLCSVUpdate.Image"), System.Drawing.Image)
        Me.cmdSQLCSVUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSQLCSVUpdate.Location = New System.Drawing.Point(430, 303)
        Me.cmdSQLCSVUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSQLCSVUpdate.Name = "cmdSQLCSVUpdate"
        Me.cmdSQLCSVUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdSQLCSVUpdate.TabIndex = 116
        Me.cmdSQLCSVUpdate.Text = "&Update"
        Me.cmdSQLCSVUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSQLCSVUpdate.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(325, 275)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(33, 28)
        Me.Button3.TabIndex = 115
        Me.ToolTip1.SetToolTip(Me.Button3, "Recommended Port" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1. 1433" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. 4433")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(114, 280)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(46, 20)
        Me.Label30.TabIndex = 114
        Me.Label30.Text = "Port*"
        '
        'txtSQLCSVPort
        '
        Me.txtSQLCSVPort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSQLCSVPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLCSVPort.Location = New System.Drawing.Point(177, 274)
        Me.txtSQLCSVPort.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSQLCSVPort.MaxLength = 5
        Me.txtSQLCSVPort.Name = "txtSQLCSVPort"
        Me.txtSQLCSVPort.Size = New System.Drawing.Size(135, 26)
        Me.txtSQLCSVPort.TabIndex = 113
        Me.txtSQLCSVPort.Text = "1433"
        '
        'cmbSQLCSVDatabaseP
        '
        Me.cmbSQLCSVDatabaseP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmbSQLCSVDatabaseP.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLCSVDatabaseP.FlatAppearance.BorderSize = 0
        Me.cmbSQLCSVDatabaseP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbSQLCSVDatabaseP.Image = CType(resources.GetObject("cmbSQLCSVDatabaseP.Image"), System.Drawing.Image)
        Me.cmbSQLCSVDatabaseP.Location = New System.Drawing.Point(541, 120)
        Me.cmbSQLCSVDatabaseP.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLCSVDatabaseP.Name = "cmbSQLCSVDatabaseP"
        Me.cmbSQLCSVDatabaseP.Size = New System.Drawing.Size(45, 38)
        Me.cmbSQLCSVDatabaseP.TabIndex = 111
        Me.ToolTip1.SetToolTip(Me.cmbSQLCSVDatabaseP, "CLICK HERE TO DATABASE")
        Me.cmbSQLCSVDatabaseP.UseVisualStyleBackColor = True
        '
        'cmbSQLCSVDatabase
        '
        Me.cmbSQLCSVDatabase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLCSVDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLCSVDatabase.FormattingEnabled = True
        Me.cmbSQLCSVDatabase.Location = New System.Drawing.Point(177, 125)
        Me.cmbSQLCSVDatabase.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLCSVDatabase.Name = "cmbSQLCSVDatabase"
        Me.cmbSQLCSVDatabase.Size = New System.Drawing.Size(363, 28)
        Me.cmbSQLCSVDatabase.TabIndex = 110
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(73, 128)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(87, 20)
        Me.Label31.TabIndex = 112
        Me.Label31.Text = "Database*"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(71, 231)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(89, 20)
        Me.Label32.TabIndex = 109
        Me.Label32.Text = "Password*"
        '
        'txtSQLCSVPassword
        '
        Me.txtSQLCSVPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSQLCSVPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLCSVPassword.Location = New System.Drawing.Point(177, 225)
        Me.txtSQLCSVPassword.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSQLCSVPassword.MaxLength = 25
        Me.txtSQLCSVPassword.Name = "txtSQLCSVPassword"
        Me.txtSQLCSVPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLCSVPassword.Size = New System.Drawing.Size(288, 26)
        Me.txtSQLCSVPassword.TabIndex = 108
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(60, 179)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 20)
        Me.Label33.TabIndex = 107
        Me.Label33.Text = "User Name*"
        '
        'txtSQLCSVUserName
        '
        Me.txtSQLCSVUserName.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSQLCSVUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSQLCSVUserName.Location = New System.Drawing.Point(177, 176)
        Me.txtSQLCSVUserName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSQLCSVUserName.MaxLength = 128
        Me.txtSQLCSVUserName.Name = "txtSQLCSVUserName"
        Me.txtSQLCSVUserName.Size = New System.Drawing.Size(288, 26)
        Me.txtSQLCSVUserName.TabIndex = 106
        '
        'cmdConnectivityCSVSQL
        '
        Me.cmdConnectivityCSVSQL.BackColor = System.Drawing.Color.Transparent
        Me.cmdConnectivityCSVSQL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdConnectivityCSVSQL.FlatAppearance.BorderSize = 0
        Me.cmdConnectivityCSVSQL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConnectivityCSVSQL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnectivityCSVSQL.ForeColor = System.Drawing.Color.Black
        Me.cmdConnectivityCSVSQL.Image = CType(resources.GetObject("cmdConnectivityCSVSQL.Image"), System.Drawing.Image)
        Me.cmdConnectivityCSVSQL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdConnectivityCSVSQL.Location = New System.Drawing.Point(405, 18)
        Me.cmdConnectivityCSVSQL.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdConnectivityCSVSQL.Name = "cmdConnectivityCSVSQL"
        Me.cmdConnectivityCSVSQL.Size = New System.Drawing.Size(268, 36)
        Me.cmdConnectivityCSVSQL.TabIndex = 105
        Me.cmdConnectivityCSVSQL.Text = "&Check Connectivity"
        Me.cmdConnectivityCSVSQL.UseVisualStyleBackColor = False
        '
        'cmdSQLCSVServer
        '
        Me.cmdSQLCSVServer.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdSQLCSVServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSQLCSVServer.FlatAppearance.BorderSize = 0
        Me.cmdSQLCSVServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSQLCSVServer.Image = CType(resources.GetObject("cmdSQLCSVServer.Image"), System.Drawing.Image)
        Me.cmdSQLCSVServer.Location = New System.Drawing.Point(541, 68)
        Me.cmdSQLCSVServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSQLCSVServer.Name = "cmdSQLCSVServer"
        Me.cmdSQLCSVServer.Size = New System.Drawing.Size(45, 44)
        Me.cmdSQLCSVServer.TabIndex = 103
        Me.ToolTip1.SetToolTip(Me.cmdSQLCSVServer, "CLICK HERE TO FETCH SQL SERVER INSTANCE")
        Me.cmdSQLCSVServer.UseVisualStyleBackColor = True
        '
        'cmbSQLCSVServer
        '
        Me.cmbSQLCSVServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLCSVServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLCSVServer.FormattingEnabled = True
        Me.cmbSQLCSVServer.Location = New System.Drawing.Point(177, 74)
        Me.cmbSQLCSVServer.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLCSVServer.Name = "cmbSQLCSVServer"
        Me.cmbSQLCSVServer.Size = New System.Drawing.Size(363, 28)
        Me.cmbSQLCSVServer.TabIndex = 102
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(57, 77)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(103, 20)
        Me.Label34.TabIndex = 104
        Me.Label34.Text = "SQL Server*"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(39, 27)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(121, 20)
        Me.Label35.TabIndex = 101
        Me.Label35.Text = "Authentication*"
        '
        'cmbSQLCSVAuthentication
        '
        Me.cmbSQLCSVAuthentication.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLCSVAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSQLCSVAuthentication.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLCSVAuthentication.FormattingEnabled = True
        Me.cmbSQLCSVAuthentication.Items.AddRange(New Object() {"Windows", "SQL"})
        Me.cmbSQLCSVAuthentication.Location = New System.Drawing.Point(177, 23)
        Me.cmbSQLCSVAuthentication.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLCSVAuthentication.Name = "cmbSQLCSVAuthentication"
        Me.cmbSQLCSVAuthentication.Size = New System.Drawing.Size(188, 28)
        Me.cmbSQLCSVAuthentication.TabIndex = 100
        '
        'pnlSQLCSVExistingData
        '
        Me.pnlSQLCSVExistingData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSQLCSVExistingData.Controls.Add(Me.lblSQLCSVPassword)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.Label21)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.lblSQLCSVUserName)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.Label23)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.lblSQLCSVAuth)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.Label25)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.lblSQLCSVDatabaseName)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.Label27)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.lblSQLCSVServerName)
        Me.pnlSQLCSVExistingData.Controls.Add(Me.Label29)
        Me.pnlSQLCSVExistingData.Location = New System.Drawing.Point(3, 68)
        Me.pnlSQLCSVExistingData.Name = "pnlSQLCSVExistingData"
        Me.pnlSQLCSVExistingData.Size = New System.Drawing.Size(1035, 157)
        Me.pnlSQLCSVExistingData.TabIndex = 148
        '
        'lblSQLCSVPassword
        '
        Me.lblSQLCSVPassword.AutoSize = True
        Me.lblSQLCSVPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLCSVPassword.Location = New System.Drawing.Point(573, 73)
        Me.lblSQLCSVPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSQLCSVPassword.Name = "lblSQLCSVPassword"
        Me.lblSQLCSVPassword.Size = New System.Drawing.Size(167, 24)
        Me.lblSQLCSVPassword.TabIndex = 167
        Me.lblSQLCSVPassword.Text = "SourcePassword"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(446, 72)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(112, 24)
        Me.Label21.TabIndex = 166
        Me.Label21.Text = "Password :"
        '
        'lblSQLCSVUserName
        '
        Me.lblSQLCSVUserName.AutoSize = True
        Me.lblSQLCSVUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLCSVUserName.Location = New System.Drawing.Point(173, 68)
        Me.lblSQLCSVUserName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSQLCSVUserName.Name = "lblSQLCSVUserName"
        Me.lblSQLCSVUserName.Size = New System.Drawing.Size(175, 24)
        Me.lblSQLCSVUserName.TabIndex = 165
        Me.lblSQLCSVUserName.Text = "SourceUserName"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(43, 67)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 24)
        Me.Label23.TabIndex = 164
        Me.Label23.Text = "UserName :"
        '
        'lblSQLCSVAuth
        '
        Me.lblSQLCSVAuth.AutoSize = True
        Me.lblSQLCSVAuth.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLCSVAuth.Location = New System.Drawing.Point(173, 19)
        Me.lblSQLCSVAuth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSQLCSVAuth.Name = "lblSQLCSVAuth"
        Me.lblSQLCSVAuth.Size = New System.Drawing.Size(175, 24)
        Me.lblSQLCSVAuth.TabIndex = 163
        Me.lblSQLCSVAuth.Text = "SourceAuthName"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(8, 17)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(155, 24)
        Me.Label25.TabIndex = 162
        Me.Label25.Text = "Authentication :"
        '
        'lblSQLCSVDatabaseName
        '
        Me.lblSQLCSVDatabaseName.AutoSize = True
        Me.lblSQLCSVDatabaseName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLCSVDatabaseName.Location = New System.Drawing.Point(173, 117)
        Me.lblSQLCSVDatabaseName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSQLCSVDatabaseName.Name = "lblSQLCSVDatabaseName"
        Me.lblSQLCSVDatabaseName.Size = New System.Drawing.Size(219, 24)
        Me.lblSQLCSVDatabaseName.TabIndex = 161
        Me.lblSQLCSVDatabaseName.Text = "SourceDataBaseName"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(54, 117)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(109, 24)
        Me.Label27.TabIndex = 160
        Me.Label27.Text = "DataBase :"
        '
        'lblSQLCSVServerName
        '
        Me.lblSQLCSVServerName.AutoSize = True
        Me.lblSQLCSVServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSQLCSVServerName.Location = New System.Drawing.Point(573, 23)
        Me.lblSQLCSVServerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSQLCSVServerName.Name = "lblSQLCSVServerName"
        Me.lblSQLCSVServerName.Size = New System.Drawing.Size(193, 24)
        Me.lblSQLCSVServerName.TabIndex = 159
        Me.lblSQLCSVServerName.Text = "SourceServerName"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(426, 22)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(129, 24)
        Me.Label29.TabIndex = 158
        Me.Label29.Text = "SQL Server :"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(15, 22)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(115, 20)
        Me.Label17.TabIndex = 147
        Me.Label17.Text = "Source Config"
        '
        'cmbSQLCSVSourceConfig
        '
        Me.cmbSQLCSVSourceConfig.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSQLCSVSourceConfig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSQLCSVSourceConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSQLCSVSourceConfig.FormattingEnabled = True
        Me.cmbSQLCSVSourceConfig.Location = New System.Drawing.Point(157, 22)
        Me.cmbSQLCSVSourceConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSQLCSVSourceConfig.Name = "cmbSQLCSVSourceConfig"
        Me.cmbSQLCSVSourceConfig.Size = New System.Drawing.Size(463, 28)
        Me.cmbSQLCSVSourceConfig.TabIndex = 146
        '
        'tblPROFICY_HISTORIAN
        '
        Me.tblPROFICY_HISTORIAN.Controls.Add(Me.Label11)
        Me.tblPROFICY_HISTORIAN.Controls.Add(Me.cmbProficyHistorian)
        Me.tblPROFICY_HISTORIAN.Controls.Add(Me.pnlProHistSourceDetails)
        Me.tblPROFICY_HISTORIAN.Controls.Add(Me.pnlProficyExistingSource)
        Me.tblPROFICY_HISTORIAN.Location = New System.Drawing.Point(4, 29)
        Me.tblPROFICY_HISTORIAN.Name = "tblPROFICY_HISTORIAN"
        Me.tblPROFICY_HISTORIAN.Size = New System.Drawing.Size(1044, 615)
        Me.tblPROFICY_HISTORIAN.TabIndex = 4
        Me.tblPROFICY_HISTORIAN.Text = "PROFICY HISTORIAN"
        Me.tblPROFICY_HISTORIAN.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(43, 25)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 20)
        Me.Label11.TabIndex = 147
        Me.Label11.Text = "Source Config"
        '
        'cmbProficyHistorian
        '
        Me.cmbProficyHistorian.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbProficyHistorian.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProficyHistorian.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProficyHistorian.FormattingEnabled = True
        Me.cmbProficyHistorian.Location = New System.Drawing.Point(170, 22)
        Me.cmbProficyHistorian.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbProficyHistorian.Name = "cmbProficyHistorian"
        Me.cmbProficyHistorian.Size = New System.Drawing.Size(624, 28)
        Me.cmbProficyHistorian.TabIndex = 146
        '
        'pnlProHistSourceDetails
        '
        Me.pnlProHistSourceDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProHistSourceDetails.Controls.Add(Me.cmdPFHUpdate)
        Me.pnlProHistSourceDetails.Controls.Add(Me.Label8)
        Me.pnlProHistSourceDetails.Controls.Add(Me.txtPFHServer)
        Me.pnlProHistSourceDetails.Location = New System.Drawing.Point(3, 153)
        Me.pnlProHistSourceDetails.Name = "pnlProHistSourceDetails"
        Me.pnlProHistSourceDetails.Size = New System.Drawing.Size(1042, 139)
        Me.pnlProHistSourceDetails.TabIndex = 1
        '
        'cmdPFHUpdate
        '
        Me.cmdPFHUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdPFHUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdPFHUpdate.FlatAppearance.BorderSize = 0
        Me.cmdPFHUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPFHUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPFHUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdPFHUpdate.Image = CType(resources.GetObject("cmdPFHUpdate.Image"), System.Drawing.Image)
        Me.cmdPFHUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdPFHUpdate.Location = New System.Drawing.Point(398, 57)
        Me.cmdPFHUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPFHUpdate.Name = "cmdPFHUpdate"
        Me.cmdPFHUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdPFHUpdate.TabIndex = 100
        Me.cmdPFHUpdate.Text = "&Update"
        Me.cmdPFHUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdPFHUpdate.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(19, 13)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 40)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Proficy Historian " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Server"
        '
        'txtPFHServer
        '
        Me.txtPFHServer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtPFHServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPFHServer.Location = New System.Drawing.Point(170, 13)
        Me.txtPFHServer.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPFHServer.MaxLength = 50
        Me.txtPFHServer.Name = "txtPFHServer"
        Me.txtPFHServer.Size = New System.Drawing.Size(620, 26)
        Me.txtPFHServer.TabIndex = 51
        '
        'pnlProficyExistingSource
        '
        Me.pnlProficyExistingSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlProficyExistingSource.Controls.Add(Me.lblPFHServerName)
        Me.pnlProficyExistingSource.Controls.Add(Me.Label9)
        Me.pnlProficyExistingSource.Location = New System.Drawing.Point(0, 77)
        Me.pnlProficyExistingSource.Name = "pnlProficyExistingSource"
        Me.pnlProficyExistingSource.Size = New System.Drawing.Size(1045, 67)
        Me.pnlProficyExistingSource.TabIndex = 0
        '
        'lblPFHServerName
        '
        Me.lblPFHServerName.AutoSize = True
        Me.lblPFHServerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPFHServerName.Location = New System.Drawing.Point(170, 25)
        Me.lblPFHServerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPFHServerName.Name = "lblPFHServerName"
        Me.lblPFHServerName.Size = New System.Drawing.Size(167, 24)
        Me.lblPFHServerName.TabIndex = 54
        Me.lblPFHServerName.Text = "PFHServerName"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 23)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 24)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "Server Name : "
        '
        'tblMS_ACCESS
        '
        Me.tblMS_ACCESS.Controls.Add(Me.Panel3)
        Me.tblMS_ACCESS.Location = New System.Drawing.Point(4, 29)
        Me.tblMS_ACCESS.Name = "tblMS_ACCESS"
        Me.tblMS_ACCESS.Size = New System.Drawing.Size(1044, 615)
        Me.tblMS_ACCESS.TabIndex = 5
        Me.tblMS_ACCESS.Text = "MS ACCESS / SQL LITE"
        Me.tblMS_ACCESS.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.cmdMSAccessSource)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.cmdMSAccessUpdate)
        Me.Panel3.Controls.Add(Me.txtMSAccessSourcePath)
        Me.Panel3.Controls.Add(Me.lblMSAccessSourcePath)
        Me.Panel3.Controls.Add(Me.cmdMSAccessSourcePath)
        Me.Panel3.Controls.Add(Me.lblMSPassword)
        Me.Panel3.Controls.Add(Me.txtMSAccessPass)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1035, 299)
        Me.Panel3.TabIndex = 151
        '
        'cmdMSAccessSource
        '
        Me.cmdMSAccessSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMSAccessSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmdMSAccessSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMSAccessSource.FormattingEnabled = True
        Me.cmdMSAccessSource.Items.AddRange(New Object() {"MS ACCESS", "SQL LITE"})
        Me.cmdMSAccessSource.Location = New System.Drawing.Point(142, 13)
        Me.cmdMSAccessSource.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdMSAccessSource.Name = "cmdMSAccessSource"
        Me.cmdMSAccessSource.Size = New System.Drawing.Size(252, 28)
        Me.cmdMSAccessSource.TabIndex = 102
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(62, 17)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 20)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "Source"
        '
        'cmdMSAccessUpdate
        '
        Me.cmdMSAccessUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdMSAccessUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMSAccessUpdate.FlatAppearance.BorderSize = 0
        Me.cmdMSAccessUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMSAccessUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMSAccessUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdMSAccessUpdate.Image = CType(resources.GetObject("cmdMSAccessUpdate.Image"), System.Drawing.Image)
        Me.cmdMSAccessUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdMSAccessUpdate.Location = New System.Drawing.Point(352, 217)
        Me.cmdMSAccessUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdMSAccessUpdate.Name = "cmdMSAccessUpdate"
        Me.cmdMSAccessUpdate.Size = New System.Drawing.Size(99, 60)
        Me.cmdMSAccessUpdate.TabIndex = 100
        Me.cmdMSAccessUpdate.Text = "&Update"
        Me.cmdMSAccessUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdMSAccessUpdate.UseVisualStyleBackColor = False
        '
        'txtMSAccessSourcePath
        '
        Me.txtMSAccessSourcePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtMSAccessSourcePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMSAccessSourcePath.Location = New System.Drawing.Point(142, 117)
        Me.txtMSAccessSourcePath.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMSAccessSourcePath.MaxLength = 25
        Me.txtMSAccessSourcePath.Multiline = True
        Me.txtMSAccessSourcePath.Name = "txtMSAccessSourcePath"
        Me.txtMSAccessSourcePath.ReadOnly = True
        Me.txtMSAccessSourcePath.Size = New System.Drawing.Size(459, 62)
        Me.txtMSAccessSourcePath.TabIndex = 63
        '
        'lblMSAccessSourcePath
        '
        Me.lblMSAccessSourcePath.AutoSize = True
        Me.lblMSAccessSourcePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMSAccessSourcePath.Location = New System.Drawing.Point(17, 120)
        Me.lblMSAccessSourcePath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMSAccessSourcePath.Name = "lblMSAccessSourcePath"
        Me.lblMSAccessSourcePath.Size = New System.Drawing.Size(107, 20)
        Me.lblMSAccessSourcePath.TabIndex = 62
        Me.lblMSAccessSourcePath.Text = "Source Path*"
        '
        'cmdMSAccessSourcePath
        '
        Me.cmdMSAccessSourcePath.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdMSAccessSourcePath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdMSAccessSourcePath.FlatAppearance.BorderSize = 0
        Me.cmdMSAccessSourcePath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMSAccessSourcePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMSAccessSourcePath.Image = CType(resources.GetObject("cmdMSAccessSourcePath.Image"), System.Drawing.Image)
        Me.cmdMSAccessSourcePath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdMSAccessSourcePath.Location = New System.Drawing.Point(610, 125)
        Me.cmdMSAccessSourcePath.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdMSAccessSourcePath.Name = "cmdMSAccessSourcePath"
        Me.cmdMSAccessSourcePath.Size = New System.Drawing.Size(220, 44)
        Me.cmdMSAccessSourcePath.TabIndex = 64
        Me.cmdMSAccessSourcePath.Tag = ""
        Me.cmdMSAccessSourcePath.Text = "Browse Source"
        Me.cmdMSAccessSourcePath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMSAccessSourcePath.UseVisualStyleBackColor = True
        '
        'lblMSPassword
        '
        Me.lblMSPassword.AutoSize = True
        Me.lblMSPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMSPassword.Location = New System.Drawing.Point(35, 70)
        Me.lblMSPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMSPassword.Name = "lblMSPassword"
        Me.lblMSPassword.Size = New System.Drawing.Size(89, 20)
        Me.lblMSPassword.TabIndex = 61
        Me.lblMSPassword.Text = "Password*"
        '
        'txtMSAccessPass
        '
        Me.txtMSAccessPass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtMSAccessPass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMSAccessPass.Location = New System.Drawing.Point(142, 64)
        Me.txtMSAccessPass.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMSAccessPass.MaxLength = 25
        Me.txtMSAccessPass.Name = "txtMSAccessPass"
        Me.txtMSAccessPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMSAccessPass.Size = New System.Drawing.Size(459, 26)
        Me.txtMSAccessPass.TabIndex = 60
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.Black
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdClose.Location = New System.Drawing.Point(952, 13)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(99, 60)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'Manual_Source
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1070, 752)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlSource)
        Me.Controls.Add(Me.pnlSourceFilter)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Manual_Source"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MANUAL SOURCE MAPPING"
        Me.pnlSourceFilter.ResumeLayout(False)
        Me.pnlSourceFilter.PerformLayout()
        Me.pnlSource.ResumeLayout(False)
        Me.tbMain.ResumeLayout(False)
        Me.tblSQL.ResumeLayout(False)
        Me.tblSQL.PerformLayout()
        Me.pnlSourceDetails.ResumeLayout(False)
        Me.pnlSourceDetails.PerformLayout()
        Me.pnlExistingSourceDetails.ResumeLayout(False)
        Me.pnlExistingSourceDetails.PerformLayout()
        Me.tblOPCDA.ResumeLayout(False)
        Me.tblOPCDA.PerformLayout()
        Me.pnlOPCDASourceDetails.ResumeLayout(False)
        Me.pnlOPCDASourceDetails.PerformLayout()
        Me.pnlOPCDAExistingSource.ResumeLayout(False)
        Me.pnlOPCDAExistingSource.PerformLayout()
        Me.tblOPCHDA.ResumeLayout(False)
        Me.tblOPCHDA.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tblSQL_CSV.ResumeLayout(False)
        Me.tblSQL_CSV.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlSQLCSVExistingData.ResumeLayout(False)
        Me.pnlSQLCSVExistingData.PerformLayout()
        Me.tblPROFICY_HISTORIAN.ResumeLayout(False)
        Me.tblPROFICY_HISTORIAN.PerformLayout()
        Me.pnlProHistSourceDetails.ResumeLayout(False)
        Me.pnlProHistSourceDetails.PerformLayout()
        Me.pnlProficyExistingSource.ResumeLayout(False)
        Me.pnlProficyExistingSource.PerformLayout()
        Me.tblMS_ACCESS.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
