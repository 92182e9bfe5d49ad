<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Report_Screen_Setup_Bak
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Report_Screen_Setup_Bak))
        Me.pnlOPC = New System.Windows.Forms.Panel()
        Me.tblDataLog = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl0 = New System.Windows.Forms.Label()
        Me.chk8 = New System.Windows.Forms.CheckBox()
        Me.lbl8 = New System.Windows.Forms.Label()
        Me.cmb12 = New System.Windows.Forms.ComboBox()
        Me.cmb11 = New System.Windows.Forms.ComboBox()
        Me.Pnl1 = New System.Windows.Forms.Panel()
        Me.txt0_1 = New System.Windows.Forms.TextBox()
        Me.txt0 = New System.Windows.Forms.TextBox()
        Me.txt12 = New System.Windows.Forms.TextBox()
        Me.chk12 = New System.Windows.Forms.CheckBox()
        Me.chk11 = New System.Windows.Forms.CheckBox()
        Me.chk10 = New System.Windows.Forms.CheckBox()
        Me.chk9 = New System.Windows.Forms.CheckBox()
        Me.chk7 = New System.Windows.Forms.CheckBox()
        Me.chk6 = New System.Windows.Forms.CheckBox()
        Me.chk5 = New System.Windows.Forms.CheckBox()
        Me.txt10 = New System.Windows.Forms.TextBox()
        Me.txt9 = New System.Windows.Forms.TextBox()
        Me.cmb7 = New System.Windows.Forms.ComboBox()
        Me.cmb6 = New System.Windows.Forms.ComboBox()
        Me.txt6 = New System.Windows.Forms.TextBox()
        Me.txt5 = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.txt11_1 = New System.Windows.Forms.TextBox()
        Me.txt11 = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txt7_1 = New System.Windows.Forms.TextBox()
        Me.txt7 = New System.Windows.Forms.TextBox()
        Me.lbl10 = New System.Windows.Forms.Label()
        Me.lbl9 = New System.Windows.Forms.Label()
        Me.lbl7 = New System.Windows.Forms.Label()
        Me.chk4 = New System.Windows.Forms.CheckBox()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.txt1 = New System.Windows.Forms.TextBox()
        Me.chk1 = New System.Windows.Forms.CheckBox()
        Me.chk0 = New System.Windows.Forms.CheckBox()
        Me.txt2 = New System.Windows.Forms.TextBox()
        Me.chk2 = New System.Windows.Forms.CheckBox()
        Me.chk3 = New System.Windows.Forms.CheckBox()
        Me.txt4 = New System.Windows.Forms.TextBox()
        Me.txt3 = New System.Windows.Forms.TextBox()
        Me.lbl5 = New System.Windows.Forms.Label()
        Me.lbl6 = New System.Windows.Forms.Label()
        Me.lbl11 = New System.Windows.Forms.Label()
        Me.lbl12 = New System.Windows.Forms.Label()
        Me.txt8 = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.pnlSave = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbReportType = New System.Windows.Forms.ComboBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlOPC.SuspendLayout()
        Me.tblDataLog.SuspendLayout()
        Me.Pnl1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlSave.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlOPC
        '
        Me.pnlOPC.Controls.Add(Me.tblDataLog)
        Me.pnlOPC.Location = New System.Drawing.Point(10, 63)
        Me.pnlOPC.Name = "pnlOPC"
        Me.pnlOPC.Size = New System.Drawing.Size(714, 614)
        Me.pnlOPC.TabIndex = 0
        '
        'tblDataLog
        '
        Me.tblDataLog.ColumnCount = 4
        Me.tblDataLog.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.tblDataLog.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.86396!))
        Me.tblDataLog.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.47399!))
        Me.tblDataLog.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.73988!))
        Me.tblDataLog.Controls.Add(Me.lbl0, 0, 1)
        Me.tblDataLog.Controls.Add(Me.chk8, 3, 9)
        Me.tblDataLog.Controls.Add(Me.lbl8, 0, 9)
        Me.tblDataLog.Controls.Add(Me.cmb12, 2, 13)
        Me.tblDataLog.Controls.Add(Me.cmb11, 2, 12)
        Me.tblDataLog.Controls.Add(Me.Pnl1, 1, 1)
        Me.tblDataLog.Controls.Add(Me.txt12, 1, 13)
        Me.tblDataLog.Controls.Add(Me.chk12, 3, 13)
        Me.tblDataLog.Controls.Add(Me.chk11, 3, 12)
        Me.tblDataLog.Controls.Add(Me.chk10, 3, 11)
        Me.tblDataLog.Controls.Add(Me.chk9, 3, 10)
        Me.tblDataLog.Controls.Add(Me.chk7, 3, 8)
        Me.tblDataLog.Controls.Add(Me.chk6, 3, 7)
        Me.tblDataLog.Controls.Add(Me.chk5, 3, 6)
        Me.tblDataLog.Controls.Add(Me.txt10, 1, 11)
        Me.tblDataLog.Controls.Add(Me.txt9, 1, 10)
        Me.tblDataLog.Controls.Add(Me.cmb7, 2, 8)
        Me.tblDataLog.Controls.Add(Me.cmb6, 2, 7)
        Me.tblDataLog.Controls.Add(Me.txt6, 1, 7)
        Me.tblDataLog.Controls.Add(Me.txt5, 1, 6)
        Me.tblDataLog.Controls.Add(Me.Panel3, 1, 12)
        Me.tblDataLog.Controls.Add(Me.Panel2, 1, 8)
        Me.tblDataLog.Controls.Add(Me.lbl10, 0, 11)
        Me.tblDataLog.Controls.Add(Me.lbl9, 0, 10)
        Me.tblDataLog.Controls.Add(Me.lbl7, 0, 8)
        Me.tblDataLog.Controls.Add(Me.chk4, 3, 5)
        Me.tblDataLog.Controls.Add(Me.lbl4, 0, 5)
        Me.tblDataLog.Controls.Add(Me.lbl3, 0, 4)
        Me.tblDataLog.Controls.Add(Me.lbl2, 0, 3)
        Me.tblDataLog.Controls.Add(Me.Label2, 3, 0)
        Me.tblDataLog.Controls.Add(Me.Label15, 0, 0)
        Me.tblDataLog.Controls.Add(Me.Label16, 1, 0)
        Me.tblDataLog.Controls.Add(Me.Label17, 2, 0)
        Me.tblDataLog.Controls.Add(Me.lbl1, 0, 2)
        Me.tblDataLog.Controls.Add(Me.txt1, 1, 2)
        Me.tblDataLog.Controls.Add(Me.chk1, 3, 2)
        Me.tblDataLog.Controls.Add(Me.chk0, 3, 1)
        Me.tblDataLog.Controls.Add(Me.txt2, 1, 3)
        Me.tblDataLog.Controls.Add(Me.chk2, 3, 3)
        Me.tblDataLog.Controls.Add(Me.chk3, 3, 4)
        Me.tblDataLog.Controls.Add(Me.txt4, 1, 5)
        Me.tblDataLog.Controls.Add(Me.txt3, 1, 4)
        Me.tblDataLog.Controls.Add(Me.lbl5, 0, 6)
        Me.tblDataLog.Controls.Add(Me.lbl6, 0, 7)
        Me.tblDataLog.Controls.Add(Me.lbl11, 0, 12)
        Me.tblDataLog.Controls.Add(Me.lbl12, 0, 13)
        Me.tblDataLog.Controls.Add(Me.txt8, 1, 9)
        Me.tblDataLog.Location = New System.Drawing.Point(7, 5)
        Me.tblDataLog.Margin = New System.Windows.Forms.Padding(2)
        Me.tblDataLog.Name = "tblDataLog"
        Me.tblDataLog.RowCount = 14
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblDataLog.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblDataLog.Size = New System.Drawing.Size(692, 600)
        Me.tblDataLog.TabIndex = 0
        '
        'lbl0
        '
        Me.lbl0.BackColor = System.Drawing.Color.Transparent
        Me.lbl0.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl0.ForeColor = System.Drawing.Color.Black
        Me.lbl0.Location = New System.Drawing.Point(3, 50)
        Me.lbl0.Name = "lbl0"
        Me.lbl0.Size = New System.Drawing.Size(201, 50)
        Me.lbl0.TabIndex = 247
        Me.lbl0.Text = "From Date Time / To Date Time"
        Me.lbl0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk8
        '
        Me.chk8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk8.Location = New System.Drawing.Point(591, 388)
        Me.chk8.Margin = New System.Windows.Forms.Padding(2)
        Me.chk8.Name = "chk8"
        Me.chk8.Size = New System.Drawing.Size(64, 21)
        Me.chk8.TabIndex = 17
        Me.chk8.Text = "Yes"
        Me.chk8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk8.UseVisualStyleBackColor = True
        '
        'lbl8
        '
        Me.lbl8.BackColor = System.Drawing.Color.Transparent
        Me.lbl8.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8.ForeColor = System.Drawing.Color.Black
        Me.lbl8.Location = New System.Drawing.Point(3, 386)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(201, 16)
        Me.lbl8.TabIndex = 245
        Me.lbl8.Text = "Batch Events"
        Me.lbl8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmb12
        '
        Me.cmb12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmb12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb12.FormattingEnabled = True
        Me.cmb12.Items.AddRange(New Object() {"TextBox", "DropDown"})
        Me.cmb12.Location = New System.Drawing.Point(479, 556)
        Me.cmb12.Name = "cmb12"
        Me.cmb12.Size = New System.Drawing.Size(103, 24)
        Me.cmb12.TabIndex = 26
        '
        'cmb11
        '
        Me.cmb11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmb11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb11.FormattingEnabled = True
        Me.cmb11.Items.AddRange(New Object() {"Editable", "Non-Editable"})
        Me.cmb11.Location = New System.Drawing.Point(479, 473)
        Me.cmb11.Name = "cmb11"
        Me.cmb11.Size = New System.Drawing.Size(103, 24)
        Me.cmb11.TabIndex = 23
        '
        'Pnl1
        '
        Me.Pnl1.Controls.Add(Me.txt0_1)
        Me.Pnl1.Controls.Add(Me.txt0)
        Me.Pnl1.Location = New System.Drawing.Point(244, 52)
        Me.Pnl1.Margin = New System.Windows.Forms.Padding(2)
        Me.Pnl1.Name = "Pnl1"
        Me.Pnl1.Size = New System.Drawing.Size(212, 79)
        Me.Pnl1.TabIndex = 0
        '
        'txt0_1
        '
        Me.txt0_1.AcceptsReturn = True
        Me.txt0_1.AcceptsTab = True
        Me.txt0_1.BackColor = System.Drawing.Color.White
        Me.txt0_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt0_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt0_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt0_1.Location = New System.Drawing.Point(0, 46)
        Me.txt0_1.Name = "txt0_1"
        Me.txt0_1.Size = New System.Drawing.Size(211, 22)
        Me.txt0_1.TabIndex = 1
        '
        'txt0
        '
        Me.txt0.AcceptsReturn = True
        Me.txt0.AcceptsTab = True
        Me.txt0.BackColor = System.Drawing.Color.White
        Me.txt0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt0.Location = New System.Drawing.Point(0, 3)
        Me.txt0.Name = "txt0"
        Me.txt0.Size = New System.Drawing.Size(211, 22)
        Me.txt0.TabIndex = 0
        '
        'txt12
        '
        Me.txt12.AcceptsReturn = True
        Me.txt12.AcceptsTab = True
        Me.txt12.BackColor = System.Drawing.Color.White
        Me.txt12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt12.Location = New System.Drawing.Point(245, 556)
        Me.txt12.Name = "txt12"
        Me.txt12.Size = New System.Drawing.Size(211, 22)
        Me.txt12.TabIndex = 25
        '
        'chk12
        '
        Me.chk12.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk12.Location = New System.Drawing.Point(591, 555)
        Me.chk12.Margin = New System.Windows.Forms.Padding(2)
        Me.chk12.Name = "chk12"
        Me.chk12.Size = New System.Drawing.Size(64, 21)
        Me.chk12.TabIndex = 27
        Me.chk12.Text = "Yes"
        Me.chk12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk12.UseVisualStyleBackColor = True
        '
        'chk11
        '
        Me.chk11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk11.Location = New System.Drawing.Point(591, 472)
        Me.chk11.Margin = New System.Windows.Forms.Padding(2)
        Me.chk11.Name = "chk11"
        Me.chk11.Size = New System.Drawing.Size(64, 21)
        Me.chk11.TabIndex = 24
        Me.chk11.Text = "Yes"
        Me.chk11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk11.UseVisualStyleBackColor = True
        '
        'chk10
        '
        Me.chk10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk10.Location = New System.Drawing.Point(591, 444)
        Me.chk10.Margin = New System.Windows.Forms.Padding(2)
        Me.chk10.Name = "chk10"
        Me.chk10.Size = New System.Drawing.Size(64, 21)
        Me.chk10.TabIndex = 21
        Me.chk10.Text = "Yes"
        Me.chk10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk10.UseVisualStyleBackColor = True
        '
        'chk9
        '
        Me.chk9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk9.Location = New System.Drawing.Point(591, 416)
        Me.chk9.Margin = New System.Windows.Forms.Padding(2)
        Me.chk9.Name = "chk9"
        Me.chk9.Size = New System.Drawing.Size(64, 21)
        Me.chk9.TabIndex = 19
        Me.chk9.Text = "Yes"
        Me.chk9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk9.UseVisualStyleBackColor = True
        '
        'chk7
        '
        Me.chk7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk7.Location = New System.Drawing.Point(591, 305)
        Me.chk7.Margin = New System.Windows.Forms.Padding(2)
        Me.chk7.Name = "chk7"
        Me.chk7.Size = New System.Drawing.Size(64, 21)
        Me.chk7.TabIndex = 15
        Me.chk7.Text = "Yes"
        Me.chk7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk7.UseVisualStyleBackColor = True
        '
        'chk6
        '
        Me.chk6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk6.Location = New System.Drawing.Point(591, 275)
        Me.chk6.Margin = New System.Windows.Forms.Padding(2)
        Me.chk6.Name = "chk6"
        Me.chk6.Size = New System.Drawing.Size(64, 21)
        Me.chk6.TabIndex = 12
        Me.chk6.Text = "Yes"
        Me.chk6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk6.UseVisualStyleBackColor = True
        '
        'chk5
        '
        Me.chk5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk5.Location = New System.Drawing.Point(591, 247)
        Me.chk5.Margin = New System.Windows.Forms.Padding(2)
        Me.chk5.Name = "chk5"
        Me.chk5.Size = New System.Drawing.Size(64, 21)
        Me.chk5.TabIndex = 9
        Me.chk5.Text = "Yes"
        Me.chk5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk5.UseVisualStyleBackColor = True
        '
        'txt10
        '
        Me.txt10.AcceptsReturn = True
        Me.txt10.AcceptsTab = True
        Me.txt10.BackColor = System.Drawing.Color.White
        Me.txt10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt10.Location = New System.Drawing.Point(245, 445)
        Me.txt10.Name = "txt10"
        Me.txt10.Size = New System.Drawing.Size(211, 22)
        Me.txt10.TabIndex = 20
        '
        'txt9
        '
        Me.txt9.AcceptsReturn = True
        Me.txt9.AcceptsTab = True
        Me.txt9.BackColor = System.Drawing.Color.White
        Me.txt9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt9.Location = New System.Drawing.Point(245, 417)
        Me.txt9.Name = "txt9"
        Me.txt9.Size = New System.Drawing.Size(211, 22)
        Me.txt9.TabIndex = 18
        '
        'cmb7
        '
        Me.cmb7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmb7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb7.FormattingEnabled = True
        Me.cmb7.Items.AddRange(New Object() {"Editable", "Non-Editable"})
        Me.cmb7.Location = New System.Drawing.Point(479, 306)
        Me.cmb7.Name = "cmb7"
        Me.cmb7.Size = New System.Drawing.Size(103, 24)
        Me.cmb7.TabIndex = 14
        '
        'cmb6
        '
        Me.cmb6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmb6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb6.FormattingEnabled = True
        Me.cmb6.Items.AddRange(New Object() {"TextBox", "DropDown"})
        Me.cmb6.Location = New System.Drawing.Point(479, 276)
        Me.cmb6.Name = "cmb6"
        Me.cmb6.Size = New System.Drawing.Size(103, 24)
        Me.cmb6.TabIndex = 11
        '
        'txt6
        '
        Me.txt6.AcceptsReturn = True
        Me.txt6.AcceptsTab = True
        Me.txt6.BackColor = System.Drawing.Color.White
        Me.txt6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt6.Location = New System.Drawing.Point(245, 276)
        Me.txt6.Name = "txt6"
        Me.txt6.Size = New System.Drawing.Size(211, 22)
        Me.txt6.TabIndex = 10
        '
        'txt5
        '
        Me.txt5.AcceptsReturn = True
        Me.txt5.AcceptsTab = True
        Me.txt5.BackColor = System.Drawing.Color.White
        Me.txt5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt5.Location = New System.Drawing.Point(245, 248)
        Me.txt5.Name = "txt5"
        Me.txt5.Size = New System.Drawing.Size(211, 22)
        Me.txt5.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.txt11_1)
        Me.Panel3.Controls.Add(Me.txt11)
        Me.Panel3.Location = New System.Drawing.Point(244, 472)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(212, 79)
        Me.Panel3.TabIndex = 22
        '
        'txt11_1
        '
        Me.txt11_1.AcceptsReturn = True
        Me.txt11_1.AcceptsTab = True
        Me.txt11_1.BackColor = System.Drawing.Color.White
        Me.txt11_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt11_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt11_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt11_1.Location = New System.Drawing.Point(0, 46)
        Me.txt11_1.Name = "txt11_1"
        Me.txt11_1.Size = New System.Drawing.Size(211, 22)
        Me.txt11_1.TabIndex = 1
        '
        'txt11
        '
        Me.txt11.AcceptsReturn = True
        Me.txt11.AcceptsTab = True
        Me.txt11.BackColor = System.Drawing.Color.White
        Me.txt11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt11.Location = New System.Drawing.Point(0, 3)
        Me.txt11.Name = "txt11"
        Me.txt11.Size = New System.Drawing.Size(211, 22)
        Me.txt11.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txt7_1)
        Me.Panel2.Controls.Add(Me.txt7)
        Me.Panel2.Location = New System.Drawing.Point(244, 305)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(212, 79)
        Me.Panel2.TabIndex = 13
        '
        'txt7_1
        '
        Me.txt7_1.AcceptsReturn = True
        Me.txt7_1.AcceptsTab = True
        Me.txt7_1.BackColor = System.Drawing.Color.White
        Me.txt7_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt7_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt7_1.Location = New System.Drawing.Point(0, 46)
        Me.txt7_1.Name = "txt7_1"
        Me.txt7_1.Size = New System.Drawing.Size(211, 22)
        Me.txt7_1.TabIndex = 1
        '
        'txt7
        '
        Me.txt7.AcceptsReturn = True
        Me.txt7.AcceptsTab = True
        Me.txt7.BackColor = System.Drawing.Color.White
        Me.txt7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt7.Location = New System.Drawing.Point(0, 3)
        Me.txt7.Name = "txt7"
        Me.txt7.Size = New System.Drawing.Size(211, 22)
        Me.txt7.TabIndex = 0
        '
        'lbl10
        '
        Me.lbl10.BackColor = System.Drawing.Color.Transparent
        Me.lbl10.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl10.ForeColor = System.Drawing.Color.Black
        Me.lbl10.Location = New System.Drawing.Point(3, 442)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(201, 16)
        Me.lbl10.TabIndex = 244
        Me.lbl10.Text = "Shift Name"
        Me.lbl10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl9
        '
        Me.lbl9.BackColor = System.Drawing.Color.Transparent
        Me.lbl9.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl9.ForeColor = System.Drawing.Color.Black
        Me.lbl9.Location = New System.Drawing.Point(3, 414)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(201, 16)
        Me.lbl9.TabIndex = 244
        Me.lbl9.Text = "Batch Size"
        Me.lbl9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl7
        '
        Me.lbl7.BackColor = System.Drawing.Color.Transparent
        Me.lbl7.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7.ForeColor = System.Drawing.Color.Black
        Me.lbl7.Location = New System.Drawing.Point(3, 303)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(201, 50)
        Me.lbl7.TabIndex = 244
        Me.lbl7.Text = "Batch Start Date  Time / End Date Time"
        Me.lbl7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk4
        '
        Me.chk4.Checked = True
        Me.chk4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk4.Enabled = False
        Me.chk4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk4.Location = New System.Drawing.Point(591, 219)
        Me.chk4.Margin = New System.Windows.Forms.Padding(2)
        Me.chk4.Name = "chk4"
        Me.chk4.Size = New System.Drawing.Size(64, 21)
        Me.chk4.TabIndex = 7
        Me.chk4.Text = "Yes"
        Me.chk4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk4.UseVisualStyleBackColor = True
        '
        'lbl4
        '
        Me.lbl4.BackColor = System.Drawing.Color.Transparent
        Me.lbl4.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4.ForeColor = System.Drawing.Color.Black
        Me.lbl4.Location = New System.Drawing.Point(3, 217)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(201, 21)
        Me.lbl4.TabIndex = 239
        Me.lbl4.Text = "Data Log Section"
        Me.lbl4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl3
        '
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3.ForeColor = System.Drawing.Color.Black
        Me.lbl3.Location = New System.Drawing.Point(3, 189)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(201, 21)
        Me.lbl3.TabIndex = 236
        Me.lbl3.Text = "Report Name"
        Me.lbl3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl2
        '
        Me.lbl2.BackColor = System.Drawing.Color.Transparent
        Me.lbl2.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.ForeColor = System.Drawing.Color.Black
        Me.lbl2.Location = New System.Drawing.Point(3, 161)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(201, 24)
        Me.lbl2.TabIndex = 233
        Me.lbl2.Text = "Product Name"
        Me.lbl2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(592, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 50)
        Me.Label2.TabIndex = 227
        Me.Label2.Text = "Display"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(236, 50)
        Me.Label15.TabIndex = 109
        Me.Label15.Text = "Section"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(245, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(228, 50)
        Me.Label16.TabIndex = 111
        Me.Label16.Text = "Display Text"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold)
        Me.Label17.Location = New System.Drawing.Point(479, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(107, 50)
        Me.Label17.TabIndex = 113
        Me.Label17.Text = "Type"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl1
        '
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.ForeColor = System.Drawing.Color.Black
        Me.lbl1.Location = New System.Drawing.Point(3, 133)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(201, 21)
        Me.lbl1.TabIndex = 122
        Me.lbl1.Text = "Equipment / Reactor"
        Me.lbl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt1
        '
        Me.txt1.AcceptsReturn = True
        Me.txt1.AcceptsTab = True
        Me.txt1.BackColor = System.Drawing.Color.White
        Me.txt1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt1.Location = New System.Drawing.Point(245, 136)
        Me.txt1.Name = "txt1"
        Me.txt1.Size = New System.Drawing.Size(211, 22)
        Me.txt1.TabIndex = 1
        '
        'chk1
        '
        Me.chk1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk1.Location = New System.Drawing.Point(591, 135)
        Me.chk1.Margin = New System.Windows.Forms.Padding(2)
        Me.chk1.Name = "chk1"
        Me.chk1.Size = New System.Drawing.Size(64, 21)
        Me.chk1.TabIndex = 2
        Me.chk1.Text = "Yes"
        Me.chk1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk1.UseVisualStyleBackColor = True
        '
        'chk0
        '
        Me.chk0.Checked = True
        Me.chk0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk0.Enabled = False
        Me.chk0.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk0.Location = New System.Drawing.Point(591, 52)
        Me.chk0.Margin = New System.Windows.Forms.Padding(2)
        Me.chk0.Name = "chk0"
        Me.chk0.Size = New System.Drawing.Size(64, 21)
        Me.chk0.TabIndex = 232
        Me.chk0.Text = "Yes"
        Me.chk0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk0.UseVisualStyleBackColor = True
        '
        'txt2
        '
        Me.txt2.AcceptsReturn = True
        Me.txt2.AcceptsTab = True
        Me.txt2.BackColor = System.Drawing.Color.White
        Me.txt2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt2.Location = New System.Drawing.Point(245, 164)
        Me.txt2.Name = "txt2"
        Me.txt2.Size = New System.Drawing.Size(211, 22)
        Me.txt2.TabIndex = 3
        '
        'chk2
        '
        Me.chk2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk2.Location = New System.Drawing.Point(591, 163)
        Me.chk2.Margin = New System.Windows.Forms.Padding(2)
        Me.chk2.Name = "chk2"
        Me.chk2.Size = New System.Drawing.Size(64, 21)
        Me.chk2.TabIndex = 4
        Me.chk2.Text = "Yes"
        Me.chk2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk2.UseVisualStyleBackColor = True
        '
        'chk3
        '
        Me.chk3.Checked = True
        Me.chk3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk3.Enabled = False
        Me.chk3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chk3.Location = New System.Drawing.Point(591, 191)
        Me.chk3.Margin = New System.Windows.Forms.Padding(2)
        Me.chk3.Name = "chk3"
        Me.chk3.Size = New System.Drawing.Size(64, 21)
        Me.chk3.TabIndex = 237
        Me.chk3.Text = "Yes"
        Me.chk3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk3.UseVisualStyleBackColor = True
        '
        'txt4
        '
        Me.txt4.AcceptsReturn = True
        Me.txt4.AcceptsTab = True
        Me.txt4.BackColor = System.Drawing.Color.White
        Me.txt4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt4.Location = New System.Drawing.Point(245, 220)
        Me.txt4.Name = "txt4"
        Me.txt4.Size = New System.Drawing.Size(211, 22)
        Me.txt4.TabIndex = 6
        '
        'txt3
        '
        Me.txt3.AcceptsReturn = True
        Me.txt3.AcceptsTab = True
        Me.txt3.BackColor = System.Drawing.Color.White
        Me.txt3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt3.Location = New System.Drawing.Point(245, 192)
        Me.txt3.Name = "txt3"
        Me.txt3.Size = New System.Drawing.Size(211, 22)
        Me.txt3.TabIndex = 5
        '
        'lbl5
        '
        Me.lbl5.BackColor = System.Drawing.Color.Transparent
        Me.lbl5.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5.ForeColor = System.Drawing.Color.Black
        Me.lbl5.Location = New System.Drawing.Point(3, 245)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(201, 21)
        Me.lbl5.TabIndex = 242
        Me.lbl5.Text = "Tag Selection"
        Me.lbl5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl6
        '
        Me.lbl6.BackColor = System.Drawing.Color.Transparent
        Me.lbl6.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl6.ForeColor = System.Drawing.Color.Black
        Me.lbl6.Location = New System.Drawing.Point(3, 273)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(201, 16)
        Me.lbl6.TabIndex = 243
        Me.lbl6.Text = "Batch No"
        Me.lbl6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl11
        '
        Me.lbl11.BackColor = System.Drawing.Color.Transparent
        Me.lbl11.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl11.ForeColor = System.Drawing.Color.Black
        Me.lbl11.Location = New System.Drawing.Point(3, 470)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(201, 54)
        Me.lbl11.TabIndex = 233
        Me.lbl11.Text = "Shift Start Date Time / End Date Time"
        Me.lbl11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl12
        '
        Me.lbl12.BackColor = System.Drawing.Color.Transparent
        Me.lbl12.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl12.ForeColor = System.Drawing.Color.Black
        Me.lbl12.Location = New System.Drawing.Point(3, 553)
        Me.lbl12.Name = "lbl12"
        Me.lbl12.Size = New System.Drawing.Size(201, 21)
        Me.lbl12.TabIndex = 245
        Me.lbl12.Text = "Log Interval"
        Me.lbl12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt8
        '
        Me.txt8.AcceptsReturn = True
        Me.txt8.AcceptsTab = True
        Me.txt8.BackColor = System.Drawing.Color.White
        Me.txt8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txt8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt8.Location = New System.Drawing.Point(245, 389)
        Me.txt8.Name = "txt8"
        Me.txt8.Size = New System.Drawing.Size(211, 22)
        Me.txt8.TabIndex = 16
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.Color.Transparent
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdRefresh.FlatAppearance.BorderSize = 0
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.Color.Black
        Me.cmdRefresh.Image = CType(resources.GetObject("cmdRefresh.Image"), System.Drawing.Image)
        Me.cmdRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRefresh.Location = New System.Drawing.Point(463, 5)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(101, 32)
        Me.cmdRefresh.TabIndex = 2
        Me.cmdRefresh.Text = "&Refresh"
        Me.cmdRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdRefresh, "REFRESH (DISCARD CHANGES)")
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdUpdate.FlatAppearance.BorderSize = 0
        Me.cmdUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.ForeColor = System.Drawing.Color.Black
        Me.cmdUpdate.Image = CType(resources.GetObject("cmdUpdate.Image"), System.Drawing.Image)
        Me.cmdUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdUpdate.Location = New System.Drawing.Point(346, 5)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(101, 32)
        Me.cmdUpdate.TabIndex = 1
        Me.cmdUpdate.Text = "&Update"
        Me.cmdUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdUpdate, "UPDATE CONFIGURATION")
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'pnlSave
        '
        Me.pnlSave.Controls.Add(Me.Label14)
        Me.pnlSave.Controls.Add(Me.cmdRefresh)
        Me.pnlSave.Controls.Add(Me.cmbReportType)
        Me.pnlSave.Controls.Add(Me.cmdClose)
        Me.pnlSave.Controls.Add(Me.cmdUpdate)
        Me.pnlSave.Location = New System.Drawing.Point(10, 3)
        Me.pnlSave.Name = "pnlSave"
        Me.pnlSave.Size = New System.Drawing.Size(714, 53)
        Me.pnlSave.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Verdana", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(4, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 21)
        Me.Label14.TabIndex = 229
        Me.Label14.Text = "Report Type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbReportType
        '
        Me.cmbReportType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(120, 10)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(222, 24)
        Me.cmbReportType.TabIndex = 0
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
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(580, 5)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(101, 32)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'Report_Screen_Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(733, 672)
        Me.Controls.Add(Me.pnlSave)
        Me.Controls.Add(Me.pnlOPC)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Report_Screen_Setup"
        Me.Text = "REPORT MODULES SETUP"
        Me.pnlOPC.ResumeLayout(False)
        Me.tblDataLog.ResumeLayout(False)
        Me.tblDataLog.PerformLayout()
        Me.Pnl1.ResumeLayout(False)
        Me.Pnl1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlSave.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlOPC As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tblDataLog As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents txt1 As System.Windows.Forms.TextBox
    Friend WithEvents Pnl1 As System.Windows.Forms.Panel
    Friend WithEvents txt0_1 As System.Windows.Forms.TextBox
    Friend WithEvents txt0 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents chk0 As System.Windows.Forms.CheckBox
    Friend WithEvents txt2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents chk2 As System.Windows.Forms.CheckBox
    Friend WithEvents txt4 As System.Windows.Forms.TextBox
    Friend WithEvents chk3 As System.Windows.Forms.CheckBox
    Friend WithEvents lbl4 As System.Windows.Forms.Label
    Friend WithEvents txt3 As System.Windows.Forms.TextBox
    Friend WithEvents chk4 As System.Windows.Forms.CheckBox
    Friend WithEvents lbl7 As System.Windows.Forms.Label
    Friend WithEvents lbl5 As System.Windows.Forms.Label
    Friend WithEvents lbl6 As System.Windows.Forms.Label
    Friend WithEvents lbl9 As System.Windows.Forms.Label
    Friend WithEvents lbl10 As System.Windows.Forms.Label
    Friend WithEvents lbl11 As System.Windows.Forms.Label
    Friend WithEvents lbl12 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt7_1 As System.Windows.Forms.TextBox
    Friend WithEvents txt7 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txt11_1 As System.Windows.Forms.TextBox
    Friend WithEvents txt11 As System.Windows.Forms.TextBox
    Friend WithEvents pnlSave As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmbReportType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents cmb6 As System.Windows.Forms.ComboBox
    Friend WithEvents txt6 As System.Windows.Forms.TextBox
    Friend WithEvents txt5 As System.Windows.Forms.TextBox
    Friend WithEvents txt10 As System.Windows.Forms.TextBox
    Friend WithEvents txt9 As System.Windows.Forms.TextBox
    Friend WithEvents cmb7 As System.Windows.Forms.ComboBox
    Friend WithEvents txt12 As System.Windows.Forms.TextBox
    Friend WithEvents chk12 As System.Windows.Forms.CheckBox
    Friend WithEvents chk11 As System.Windows.Forms.CheckBox
    Friend WithEvents chk10 As System.Windows.Forms.CheckBox
    Friend WithEvents chk9 As System.Windows.Forms.CheckBox
    Friend WithEvents chk7 As System.Windows.Forms.CheckBox
    Friend WithEvents chk6 As System.Windows.Forms.CheckBox
    Friend WithEvents chk5 As System.Windows.Forms.CheckBox
    Friend WithEvents cmb12 As System.Windows.Forms.ComboBox
    Friend WithEvents cmb11 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl8 As System.Windows.Forms.Label
    Friend WithEvents chk8 As System.Windows.Forms.CheckBox
    Friend WithEvents txt8 As System.Windows.Forms.TextBox
    Friend WithEvents lbl0 As Label
End Class
