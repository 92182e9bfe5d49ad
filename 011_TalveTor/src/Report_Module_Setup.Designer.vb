Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

    'Creates the controls the screen's code reads, writes and joins (fields in Report_Module_Setup.vb).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkDataLog = New System.Windows.Forms.CheckBox()
        Me.txtDL = New System.Windows.Forms.TextBox()
        Me.chkBatch = New System.Windows.Forms.CheckBox()
        Me.txtBH = New System.Windows.Forms.TextBox()
        Me.chkShift = New System.Windows.Forms.CheckBox()
        Me.txtSH = New System.Windows.Forms.TextBox()
        Me.chkAlarm = New System.Windows.Forms.CheckBox()
        Me.txtAL = New System.Windows.Forms.TextBox()
        Me.chkAudit = New System.Windows.Forms.CheckBox()
        Me.txtAU = New System.Windows.Forms.TextBox()
        Me.chkMKT = New System.Windows.Forms.CheckBox()
        Me.txtMKT = New System.Windows.Forms.TextBox()
        Me.chkESignature = New System.Windows.Forms.CheckBox()
        Me.chkBackupUtility = New System.Windows.Forms.CheckBox()
        Me.chkReportSchedular = New System.Windows.Forms.CheckBox()
        Me.grpLevel3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSubUnit = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtProduct = New System.Windows.Forms.TextBox()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbFullScreenApperance = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbAllowResize = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbAuditLog = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbPrintLog = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmbAllowSave = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cmbAllowPrint = New System.Windows.Forms.ComboBox()
        Me.UsernameLabel = New System.Windows.Forms.Label()
        Me.txtProductKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtActivationKey = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbTagCount = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbUnitSubUnitCount = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbClientInstallation = New System.Windows.Forms.ComboBox()
        Me.btnCreateTempLiscence = New System.Windows.Forms.Button()
        Me.btnCopyProductInfo = New System.Windows.Forms.Button()
        Me.btnQRCode = New System.Windows.Forms.Button()
        Me.grpSQL = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbSQLServer = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbAuthentication = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSQLUserName = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSQLPassword = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDatabase = New System.Windows.Forms.TextBox()
        Me.cmdSQLServer = New System.Windows.Forms.Button()
        Me.cmdConnectivitySQL = New System.Windows.Forms.Button()
        Me.pnlSave = New System.Windows.Forms.Panel()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlQRCode = New System.Windows.Forms.Panel()
        Me.picQRCode = New System.Windows.Forms.PictureBox()
        Me.btnCloseQRCode = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpLevel3.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.grpSQL.SuspendLayout()
        Me.pnlSave.SuspendLayout()
        Me.pnlQRCode.SuspendLayout()
        Me.SuspendLayout()
        'TableLayoutPanel1
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(400, 297)
        'chkDataLog
        Me.chkDataLog.Name = "chkDataLog"
        Me.chkDataLog.Size = New System.Drawing.Size(160, 24)
        Me.chkDataLog.TabIndex = 1
        Me.chkDataLog.Text = "Data Log"
        'txtDL
        Me.txtDL.Name = "txtDL"
        Me.txtDL.Size = New System.Drawing.Size(210, 20)
        Me.txtDL.TabIndex = 2
        'chkBatch
        Me.chkBatch.Name = "chkBatch"
        Me.chkBatch.Size = New System.Drawing.Size(160, 24)
        Me.chkBatch.TabIndex = 3
        Me.chkBatch.Text = "Batch"
        'txtBH
        Me.txtBH.Name = "txtBH"
        Me.txtBH.Size = New System.Drawing.Size(210, 20)
        Me.txtBH.TabIndex = 4
        'chkShift
        Me.chkShift.Name = "chkShift"
        Me.chkShift.Size = New System.Drawing.Size(160, 24)
        Me.chkShift.TabIndex = 5
        Me.chkShift.Text = "Shift"
        'txtSH
        Me.txtSH.Name = "txtSH"
        Me.txtSH.Size = New System.Drawing.Size(210, 20)
        Me.txtSH.TabIndex = 6
        'chkAlarm
        Me.chkAlarm.Name = "chkAlarm"
        Me.chkAlarm.Size = New System.Drawing.Size(160, 24)
        Me.chkAlarm.TabIndex = 7
        Me.chkAlarm.Text = "Alarm"
        'txtAL
        Me.txtAL.Name = "txtAL"
        Me.txtAL.Size = New System.Drawing.Size(210, 20)
        Me.txtAL.TabIndex = 8
        'chkAudit
        Me.chkAudit.Name = "chkAudit"
        Me.chkAudit.Size = New System.Drawing.Size(160, 24)
        Me.chkAudit.TabIndex = 9
        Me.chkAudit.Text = "Audit"
        'txtAU
        Me.txtAU.Name = "txtAU"
        Me.txtAU.Size = New System.Drawing.Size(210, 20)
        Me.txtAU.TabIndex = 10
        'chkMKT
        Me.chkMKT.Name = "chkMKT"
        Me.chkMKT.Size = New System.Drawing.Size(160, 24)
        Me.chkMKT.TabIndex = 11
        Me.chkMKT.Text = "MKT"
        'txtMKT
        Me.txtMKT.Name = "txtMKT"
        Me.txtMKT.Size = New System.Drawing.Size(210, 20)
        Me.txtMKT.TabIndex = 12
        'chkESignature
        Me.chkESignature.Name = "chkESignature"
        Me.chkESignature.Size = New System.Drawing.Size(160, 24)
        Me.chkESignature.TabIndex = 13
        Me.chkESignature.Text = "E-Signature"
        'chkBackupUtility
        Me.chkBackupUtility.Name = "chkBackupUtility"
        Me.chkBackupUtility.Size = New System.Drawing.Size(160, 24)
        Me.chkBackupUtility.TabIndex = 14
        Me.chkBackupUtility.Text = "Backup And Truncate"
        'chkReportSchedular
        Me.chkReportSchedular.Name = "chkReportSchedular"
        Me.chkReportSchedular.Size = New System.Drawing.Size(160, 24)
        Me.chkReportSchedular.TabIndex = 15
        Me.chkReportSchedular.Text = "Report Schedular"
        'grpLevel3
        Me.grpLevel3.Location = New System.Drawing.Point(12, 318)
        Me.grpLevel3.Name = "grpLevel3"
        Me.grpLevel3.Size = New System.Drawing.Size(400, 110)
        Me.grpLevel3.Text = "Classification"
        'Label9
        Me.Label9.Location = New System.Drawing.Point(10, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.Text = "Unit"
        'txtUnit
        Me.txtUnit.Location = New System.Drawing.Point(170, 22)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(210, 20)
        Me.txtUnit.TabIndex = 18
        'Label11
        Me.Label11.Location = New System.Drawing.Point(10, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 20)
        Me.Label11.Text = "Sub Unit"
        'txtSubUnit
        Me.txtSubUnit.Location = New System.Drawing.Point(170, 50)
        Me.txtSubUnit.Name = "txtSubUnit"
        Me.txtSubUnit.Size = New System.Drawing.Size(210, 20)
        Me.txtSubUnit.TabIndex = 20
        'Label13
        Me.Label13.Location = New System.Drawing.Point(10, 81)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 20)
        Me.Label13.Text = "Product"
        'txtProduct
        Me.txtProduct.Location = New System.Drawing.Point(170, 78)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(210, 20)
        Me.txtProduct.TabIndex = 22
        'pnlSettings
        Me.pnlSettings.Location = New System.Drawing.Point(12, 437)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(400, 100)
        'Label3
        Me.Label3.Location = New System.Drawing.Point(0, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Full Screen Apperance"
        'cmbFullScreenApperance
        Me.cmbFullScreenApperance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFullScreenApperance.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbFullScreenApperance.Location = New System.Drawing.Point(120, 5)
        Me.cmbFullScreenApperance.Name = "cmbFullScreenApperance"
        Me.cmbFullScreenApperance.Size = New System.Drawing.Size(70, 21)
        Me.cmbFullScreenApperance.TabIndex = 25
        'Label4
        Me.Label4.Location = New System.Drawing.Point(200, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "Allow Resize"
        'cmbAllowResize
        Me.cmbAllowResize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllowResize.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbAllowResize.Location = New System.Drawing.Point(320, 5)
        Me.cmbAllowResize.Name = "cmbAllowResize"
        Me.cmbAllowResize.Size = New System.Drawing.Size(70, 21)
        Me.cmbAllowResize.TabIndex = 27
        'Label5
        Me.Label5.Location = New System.Drawing.Point(0, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Audit Log"
        'cmbAuditLog
        Me.cmbAuditLog.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuditLog.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbAuditLog.Location = New System.Drawing.Point(120, 37)
        Me.cmbAuditLog.Name = "cmbAuditLog"
        Me.cmbAuditLog.Size = New System.Drawing.Size(70, 21)
        Me.cmbAuditLog.TabIndex = 29
        'Label18
        Me.Label18.Location = New System.Drawing.Point(200, 40)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 20)
        Me.Label18.Text = "Print Log"
        'cmbPrintLog
        Me.cmbPrintLog.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrintLog.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbPrintLog.Location = New System.Drawing.Point(320, 37)
        Me.cmbPrintLog.Name = "cmbPrintLog"
        Me.cmbPrintLog.Size = New System.Drawing.Size(70, 21)
        Me.cmbPrintLog.TabIndex = 31
        'Label21
        Me.Label21.Location = New System.Drawing.Point(0, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 20)
        Me.Label21.Text = "Allow Save"
        'cmbAllowSave
        Me.cmbAllowSave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllowSave.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbAllowSave.Location = New System.Drawing.Point(120, 69)
        Me.cmbAllowSave.Name = "cmbAllowSave"
        Me.cmbAllowSave.Size = New System.Drawing.Size(70, 21)
        Me.cmbAllowSave.TabIndex = 33
        'Label22
        Me.Label22.Location = New System.Drawing.Point(200, 72)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 20)
        Me.Label22.Text = "Allow Print"
        'cmbAllowPrint
        Me.cmbAllowPrint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllowPrint.Items.AddRange(New Object() {"Yes", "No"})
        Me.cmbAllowPrint.Location = New System.Drawing.Point(320, 69)
        Me.cmbAllowPrint.Name = "cmbAllowPrint"
        Me.cmbAllowPrint.Size = New System.Drawing.Size(70, 21)
        Me.cmbAllowPrint.TabIndex = 35
        'UsernameLabel
        Me.UsernameLabel.Location = New System.Drawing.Point(430, 15)
        Me.UsernameLabel.Name = "UsernameLabel"
        Me.UsernameLabel.Size = New System.Drawing.Size(130, 20)
        Me.UsernameLabel.Text = "Product Key"
        'txtProductKey
        Me.txtProductKey.ReadOnly = True
        Me.txtProductKey.Location = New System.Drawing.Point(560, 12)
        Me.txtProductKey.Name = "txtProductKey"
        Me.txtProductKey.Size = New System.Drawing.Size(280, 20)
        Me.txtProductKey.TabIndex = 37
        'Label2
        Me.Label2.Location = New System.Drawing.Point(430, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 20)
        Me.Label2.Text = "Product Code"
        'txtProductCode
        Me.txtProductCode.ReadOnly = True
        Me.txtProductCode.Location = New System.Drawing.Point(560, 42)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(280, 20)
        Me.txtProductCode.TabIndex = 39
        'Label1
        Me.Label1.Location = New System.Drawing.Point(430, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 20)
        Me.Label1.Text = "Activation Key"
        'txtActivationKey
        Me.txtActivationKey.Location = New System.Drawing.Point(560, 72)
        Me.txtActivationKey.Name = "txtActivationKey"
        Me.txtActivationKey.Size = New System.Drawing.Size(280, 20)
        Me.txtActivationKey.TabIndex = 41
        'Label7
        Me.Label7.Location = New System.Drawing.Point(430, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 20)
        Me.Label7.Text = "No. of Tags"
        'cmbTagCount
        Me.cmbTagCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTagCount.Items.AddRange(New Object() {"50", "100", "250", "500", "1000", "2000", "5000", "UNLIMITED"})
        Me.cmbTagCount.Location = New System.Drawing.Point(560, 102)
        Me.cmbTagCount.Name = "cmbTagCount"
        Me.cmbTagCount.Size = New System.Drawing.Size(280, 21)
        Me.cmbTagCount.TabIndex = 43
        'Label10
        Me.Label10.Location = New System.Drawing.Point(430, 135)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 20)
        Me.Label10.Text = "Unit / Sub Unit Count"
        'cmbUnitSubUnitCount
        Me.cmbUnitSubUnitCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnitSubUnitCount.Items.AddRange(New Object() {"1", "5", "10", "25", "50", "100"})
        Me.cmbUnitSubUnitCount.Location = New System.Drawing.Point(560, 132)
        Me.cmbUnitSubUnitCount.Name = "cmbUnitSubUnitCount"
        Me.cmbUnitSubUnitCount.Size = New System.Drawing.Size(280, 21)
        Me.cmbUnitSubUnitCount.TabIndex = 45
        'Label8
        Me.Label8.Location = New System.Drawing.Point(430, 165)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(130, 20)
        Me.Label8.Text = "Client Installation"
        'cmbClientInstallation
        Me.cmbClientInstallation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClientInstallation.Items.AddRange(New Object() {"NA", "1", "2", "3", "4", "5", "10"})
        Me.cmbClientInstallation.Location = New System.Drawing.Point(560, 162)
        Me.cmbClientInstallation.Name = "cmbClientInstallation"
        Me.cmbClientInstallation.Size = New System.Drawing.Size(280, 21)
        Me.cmbClientInstallation.TabIndex = 47
        'btnCreateTempLiscence
        Me.btnCreateTempLiscence.Location = New System.Drawing.Point(430, 195)
        Me.btnCreateTempLiscence.Name = "btnCreateTempLiscence"
        Me.btnCreateTempLiscence.Size = New System.Drawing.Size(140, 28)
        Me.btnCreateTempLiscence.TabIndex = 48
        Me.btnCreateTempLiscence.Text = "Temporary License"
        'btnCopyProductInfo
        Me.btnCopyProductInfo.Location = New System.Drawing.Point(575, 195)
        Me.btnCopyProductInfo.Name = "btnCopyProductInfo"
        Me.btnCopyProductInfo.Size = New System.Drawing.Size(140, 28)
        Me.btnCopyProductInfo.TabIndex = 49
        Me.btnCopyProductInfo.Text = "Copy Product Info"
        'btnQRCode
        Me.btnQRCode.Location = New System.Drawing.Point(720, 195)
        Me.btnQRCode.Name = "btnQRCode"
        Me.btnQRCode.Size = New System.Drawing.Size(120, 28)
        Me.btnQRCode.TabIndex = 50
        Me.btnQRCode.Text = "QR Code"
        'grpSQL
        Me.grpSQL.Location = New System.Drawing.Point(430, 235)
        Me.grpSQL.Name = "grpSQL"
        Me.grpSQL.Size = New System.Drawing.Size(410, 235)
        Me.grpSQL.Text = "SQL Server (Audit / Print / E-Signature Log)"
        'Label17
        Me.Label17.Location = New System.Drawing.Point(10, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(140, 20)
        Me.Label17.Text = "Server"
        'cmbSQLServer
        Me.cmbSQLServer.Location = New System.Drawing.Point(150, 25)
        Me.cmbSQLServer.Name = "cmbSQLServer"
        Me.cmbSQLServer.Size = New System.Drawing.Size(200, 21)
        Me.cmbSQLServer.TabIndex = 53
        'Label14
        Me.Label14.Location = New System.Drawing.Point(10, 56)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(140, 20)
        Me.Label14.Text = "Authentication"
        'cmbAuthentication
        Me.cmbAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Server Authentication"})
        Me.cmbAuthentication.Location = New System.Drawing.Point(150, 53)
        Me.cmbAuthentication.Name = "cmbAuthentication"
        Me.cmbAuthentication.Size = New System.Drawing.Size(240, 21)
        Me.cmbAuthentication.TabIndex = 55
        'Label15
        Me.Label15.Location = New System.Drawing.Point(10, 84)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(140, 20)
        Me.Label15.Text = "User Name"
        'txtSQLUserName
        Me.txtSQLUserName.Location = New System.Drawing.Point(150, 81)
        Me.txtSQLUserName.Name = "txtSQLUserName"
        Me.txtSQLUserName.Size = New System.Drawing.Size(240, 20)
        Me.txtSQLUserName.TabIndex = 57
        'Label16
        Me.Label16.Location = New System.Drawing.Point(10, 112)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(140, 20)
        Me.Label16.Text = "Password"
        'txtSQLPassword
        Me.txtSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLPassword.Location = New System.Drawing.Point(150, 109)
        Me.txtSQLPassword.Name = "txtSQLPassword"
        Me.txtSQLPassword.Size = New System.Drawing.Size(240, 20)
        Me.txtSQLPassword.TabIndex = 59
        'Label20
        Me.Label20.Location = New System.Drawing.Point(10, 140)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(140, 20)
        Me.Label20.Text = "Port"
        'txtPort
        Me.txtPort.Location = New System.Drawing.Point(150, 137)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(80, 20)
        Me.txtPort.TabIndex = 61
        'Label12
        Me.Label12.Location = New System.Drawing.Point(10, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(140, 20)
        Me.Label12.Text = "Database"
        'txtDatabase
        Me.txtDatabase.Location = New System.Drawing.Point(150, 165)
        Me.txtDatabase.Name = "txtDatabase"
        Me.txtDatabase.Size = New System.Drawing.Size(240, 20)
        Me.txtDatabase.TabIndex = 63
        'cmdSQLServer
        Me.cmdSQLServer.Location = New System.Drawing.Point(355, 24)
        Me.cmdSQLServer.Name = "cmdSQLServer"
        Me.cmdSQLServer.Size = New System.Drawing.Size(35, 23)
        Me.cmdSQLServer.TabIndex = 64
        Me.cmdSQLServer.Text = "..."
        'cmdConnectivitySQL
        Me.cmdConnectivitySQL.Location = New System.Drawing.Point(150, 195)
        Me.cmdConnectivitySQL.Name = "cmdConnectivitySQL"
        Me.cmdConnectivitySQL.Size = New System.Drawing.Size(140, 28)
        Me.cmdConnectivitySQL.TabIndex = 65
        Me.cmdConnectivitySQL.Text = "Test Connection"
        'pnlSave
        Me.pnlSave.Location = New System.Drawing.Point(430, 480)
        Me.pnlSave.Name = "pnlSave"
        Me.pnlSave.Size = New System.Drawing.Size(410, 40)
        'cmdUpdate
        Me.cmdUpdate.Location = New System.Drawing.Point(0, 5)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(125, 30)
        Me.cmdUpdate.TabIndex = 67
        Me.cmdUpdate.Text = "Save"
        'cmdRefresh
        Me.cmdRefresh.Location = New System.Drawing.Point(135, 5)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(125, 30)
        Me.cmdRefresh.TabIndex = 68
        Me.cmdRefresh.Text = "Refresh"
        'cmdClose
        Me.cmdClose.Location = New System.Drawing.Point(270, 5)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(125, 30)
        Me.cmdClose.TabIndex = 69
        Me.cmdClose.Text = "Close"
        'pnlQRCode
        Me.pnlQRCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlQRCode.Visible = False
        Me.pnlQRCode.Location = New System.Drawing.Point(470, 12)
        Me.pnlQRCode.Name = "pnlQRCode"
        Me.pnlQRCode.Size = New System.Drawing.Size(300, 340)
        'picQRCode
        Me.picQRCode.Location = New System.Drawing.Point(10, 10)
        Me.picQRCode.Name = "picQRCode"
        Me.picQRCode.Size = New System.Drawing.Size(278, 278)
        Me.picQRCode.TabStop = False
        'btnCloseQRCode
        Me.btnCloseQRCode.Location = New System.Drawing.Point(10, 298)
        Me.btnCloseQRCode.Name = "btnCloseQRCode"
        Me.btnCloseQRCode.Size = New System.Drawing.Size(278, 30)
        Me.btnCloseQRCode.TabIndex = 72
        Me.btnCloseQRCode.Text = "Close"
        '
        'Placing
        '
        Me.TableLayoutPanel1.Controls.Add(Me.chkDataLog, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDL, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkBatch, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtBH, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkShift, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSH, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAlarm, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAL, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkAudit, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAU, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkMKT, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtMKT, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkESignature, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.chkBackupUtility, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.chkReportSchedular, 0, 8)
        Me.grpLevel3.Controls.Add(Me.Label9)
        Me.grpLevel3.Controls.Add(Me.txtUnit)
        Me.grpLevel3.Controls.Add(Me.Label11)
        Me.grpLevel3.Controls.Add(Me.txtSubUnit)
        Me.grpLevel3.Controls.Add(Me.Label13)
        Me.grpLevel3.Controls.Add(Me.txtProduct)
        Me.pnlSettings.Controls.Add(Me.Label3)
        Me.pnlSettings.Controls.Add(Me.cmbFullScreenApperance)
        Me.pnlSettings.Controls.Add(Me.Label4)
        Me.pnlSettings.Controls.Add(Me.cmbAllowResize)
        Me.pnlSettings.Controls.Add(Me.Label5)
        Me.pnlSettings.Controls.Add(Me.cmbAuditLog)
        Me.pnlSettings.Controls.Add(Me.Label18)
        Me.pnlSettings.Controls.Add(Me.cmbPrintLog)
        Me.pnlSettings.Controls.Add(Me.Label21)
        Me.pnlSettings.Controls.Add(Me.cmbAllowSave)
        Me.pnlSettings.Controls.Add(Me.Label22)
        Me.pnlSettings.Controls.Add(Me.cmbAllowPrint)
        Me.grpSQL.Controls.Add(Me.Label17)
        Me.grpSQL.Controls.Add(Me.cmbSQLServer)
        Me.grpSQL.Controls.Add(Me.Label14)
        Me.grpSQL.Controls.Add(Me.cmbAuthentication)
        Me.grpSQL.Controls.Add(Me.Label15)
        Me.grpSQL.Controls.Add(Me.txtSQLUserName)
        Me.grpSQL.Controls.Add(Me.Label16)
        Me.grpSQL.Controls.Add(Me.txtSQLPassword)
        Me.grpSQL.Controls.Add(Me.Label20)
        Me.grpSQL.Controls.Add(Me.txtPort)
        Me.grpSQL.Controls.Add(Me.Label12)
        Me.grpSQL.Controls.Add(Me.txtDatabase)
        Me.grpSQL.Controls.Add(Me.cmdSQLServer)
        Me.grpSQL.Controls.Add(Me.cmdConnectivitySQL)
        Me.pnlSave.Controls.Add(Me.cmdUpdate)
        Me.pnlSave.Controls.Add(Me.cmdRefresh)
        Me.pnlSave.Controls.Add(Me.cmdClose)
        Me.pnlQRCode.Controls.Add(Me.picQRCode)
        Me.pnlQRCode.Controls.Add(Me.btnCloseQRCode)
        '
        'Report_Module_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 545)
        Me.Controls.Add(Me.pnlQRCode)
        Me.Controls.Add(Me.pnlSave)
        Me.Controls.Add(Me.grpSQL)
        Me.Controls.Add(Me.btnQRCode)
        Me.Controls.Add(Me.btnCopyProductInfo)
        Me.Controls.Add(Me.btnCreateTempLiscence)
        Me.Controls.Add(Me.cmbClientInstallation)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbUnitSubUnitCount)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbTagCount)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtActivationKey)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtProductCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtProductKey)
        Me.Controls.Add(Me.UsernameLabel)
        Me.Controls.Add(Me.pnlSettings)
        Me.Controls.Add(Me.grpLevel3)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Report_Module_Setup"
        Me.Text = "Report Module Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpLevel3.ResumeLayout(False)
        Me.grpLevel3.PerformLayout()
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.grpSQL.ResumeLayout(False)
        Me.grpSQL.PerformLayout()
        Me.pnlSave.ResumeLayout(False)
        Me.pnlSave.PerformLayout()
        Me.pnlQRCode.ResumeLayout(False)
        Me.pnlQRCode.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
