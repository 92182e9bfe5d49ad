Partial Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(uc_Graph))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlGraph = New System.Windows.Forms.Panel()
        Me.tbGraph = New System.Windows.Forms.TabControl()
        Me.tpGraphSettings = New System.Windows.Forms.TabPage()
        Me.cmbYAxisLabelFormat = New System.Windows.Forms.ComboBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cmdAxis_X_Title_Font = New System.Windows.Forms.Button()
        Me.txtAxis_X_Title_Font = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtAxis_X_MinorGrid_Interval = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtAxis_X_MajorGrid_Interval = New System.Windows.Forms.TextBox()
        Me.cmdAxis_X_Label_Font = New System.Windows.Forms.Button()
        Me.txtAxis_X_Label_Font = New System.Windows.Forms.TextBox()
        Me.cmbAxis_X_Label_Angle = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.pnlXAxisTag = New System.Windows.Forms.Panel()
        Me.cmbTagXAxis = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAxis_X_Title = New System.Windows.Forms.TextBox()
        Me.grpLedgend = New System.Windows.Forms.GroupBox()
        Me.cmbLedgend_Border_Color = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtLegend_Border_Width = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmbLegend_Alignment = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cmdLegend_Font = New System.Windows.Forms.Button()
        Me.txtLegend_Font = New System.Windows.Forms.TextBox()
        Me.cmbLegend_Display_Position = New System.Windows.Forms.ComboBox()
        Me.cmbLedgend_Text_Color = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblId = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txtControlFormat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdAxis_Y_S_Multiple_Limit = New System.Windows.Forms.Button()
        Me.cmdAxis_Y_S_Multiple_Title = New System.Windows.Forms.Button()
        Me.cmdAxis_Y_S_Title_Font = New System.Windows.Forms.Button()
        Me.txtAxis_Y_S_Title_Font = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cmdAxis_Y_S_Label_Font = New System.Windows.Forms.Button()
        Me.txtAxis_Y_S_Label_Font = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAxis_Y_S_Title = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtAxis_Y_S_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_S_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.optAxis_Y_S_Limit_Display_No = New System.Windows.Forms.RadioButton()
        Me.optAxis_Y_S_Limit_Display_Yes = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtLowerSafety_Limit_Title = New System.Windows.Forms.TextBox()
        Me.txtLowerSafety_Limit = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtGraphId = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdAxis_Y_P_Multiple_Limit = New System.Windows.Forms.Button()
        Me.cmdAxis_Y_P_Multiple_Title = New System.Windows.Forms.Button()
        Me.cmdAxis_Y_P_Title_Font = New System.Windows.Forms.Button()
        Me.txtAxis_Y_P_Title_Font = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmdAxis_Y_P_Label_Font = New System.Windows.Forms.Button()
        Me.txtAxis_Y_P_Label_Font = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtAxis_Y_P_Title = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.optAxis_Y_P_Limit_Display_No = New System.Windows.Forms.RadioButton()
        Me.optAxis_Y_P_Limit_Display_Yes = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtAxis_Y_P_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_P_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.cmbGraphType = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtUpperSafety_Limit_Title = New System.Windows.Forms.TextBox()
        Me.txtUpperSafety_Limit = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblColHeader1 = New System.Windows.Forms.Label()
        Me.txtGraphTitle = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optDisplay_Legends_No = New System.Windows.Forms.RadioButton()
        Me.optDisplay_Legends_Yes = New System.Windows.Forms.RadioButton()
        Me.pnlAxis_Y_P_Multiple_Title = New System.Windows.Forms.Panel()
        Me.txtAxis_Y_P_3_Title = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cmdClose_Y_P_Multiple_Title = New System.Windows.Forms.Button()
        Me.txtAxis_Y_P_2_Title = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.pnlAxis_Y_P_Multiple_Limit = New System.Windows.Forms.Panel()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.txtAxis_Y_P_3_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_P_3_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtAxis_Y_P_2_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_P_2_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cmdClose_Y_P_Multiple_Limit = New System.Windows.Forms.Button()
        Me.pnlAxis_Y_S_Multiple_Title = New System.Windows.Forms.Panel()
        Me.txtAxis_Y_S_3_Title = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cmdClose_Y_S_Multiple_Title = New System.Windows.Forms.Button()
        Me.txtAxis_Y_S_2_Title = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.pnlAxis_Y_S_Multiple_Limit = New System.Windows.Forms.Panel()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.txtAxis_Y_S_3_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_S_3_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.txtAxis_Y_S_2_Upper_Limt = New System.Windows.Forms.TextBox()
        Me.txtAxis_Y_S_2_Lower_Limt = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cmdClose_Y_S_Multiple_Limit = New System.Windows.Forms.Button()
        Me.tpGraphTags = New System.Windows.Forms.TabPage()
        Me.txtGraphTagId = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbTag = New System.Windows.Forms.ComboBox()
        Me.txtSeries_Title = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.grdGraphReportsTags = New System.Windows.Forms.DataGridView()
        Me.cmdAddTags = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmbSeries_Axsis = New System.Windows.Forms.ComboBox()
        Me.cmbSeries_Color = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.cmbControlType = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pnlUnit = New System.Windows.Forms.Panel()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.pnlProduct = New System.Windows.Forms.Panel()
        Me.cmbProduct = New System.Windows.Forms.ComboBox()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.pnlGraph.SuspendLayout()
        Me.tbGraph.SuspendLayout()
        Me.tpGraphSettings.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.pnlXAxisTag.SuspendLayout()
        Me.grpLedgend.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlAxis_Y_P_Multiple_Title.SuspendLayout()
        Me.pnlAxis_Y_P_Multiple_Limit.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.pnlAxis_Y_S_Multiple_Title.SuspendLayout()
        Me.pnlAxis_Y_S_Multiple_Limit.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.tpGraphTags.SuspendLayout()
        CType(Me.grdGraphReportsTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.pnlUnit.SuspendLayout()
        Me.pnlProduct.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGraph
        '
        Me.pnlGraph.AutoScroll = True
        Me.pnlGraph.AutoSize = True
        Me.pnlGraph.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGraph.Controls.Add(Me.tbGraph)
        Me.pnlGraph.Controls.Add(Me.cmdClose)
        Me.pnlGraph.Controls.Add(Me.btnSave)
        Me.pnlGraph.Location = New System.Drawing.Point(0, 37)
        Me.pnlGraph.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlGraph.Name = "pnlGraph"
        Me.pnlGraph.Size = New System.Drawing.Size(1164, 644)
        Me.pnlGraph.TabIndex = 0
        '
        'tbGraph
        '
        Me.tbGraph.Controls.Add(Me.tpGraphSettings)
        Me.tbGraph.Controls.Add(Me.tpGraphTags)
        Me.tbGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbGraph.Location = New System.Drawing.Point(4, 4)
        Me.tbGraph.Name = "tbGraph"
        Me.tbGraph.SelectedIndex = 0
        Me.tbGraph.Size = New System.Drawing.Size(1154, 598)
        Me.tbGraph.TabIndex = 266
        '
        'tpGraphSettings
        '
        Me.tpGraphSettings.BackColor = System.Drawing.Color.Transparent
        Me.tpGraphSettings.Controls.Add(Me.cmbYAxisLabelFormat)
        Me.tpGraphSettings.Controls.Add(Me.Label63)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox7)
        Me.tpGraphSettings.Controls.Add(Me.grpLedgend)
        Me.tpGraphSettings.Controls.Add(Me.lblId)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox5)
        Me.tpGraphSettings.Controls.Add(Me.Label2)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox2)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox4)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox1)
        Me.tpGraphSettings.Controls.Add(Me.cmbGraphType)
        Me.tpGraphSettings.Controls.Add(Me.GroupBox3)
        Me.tpGraphSettings.Controls.Add(Me.lblColHeader1)
        Me.tpGraphSettings.Controls.Add(Me.txtGraphTitle)
        Me.tpGraphSettings.Controls.Add(Me.Label20)
        Me.tpGraphSettings.Controls.Add(Me.Panel3)
        Me.tpGraphSettings.Controls.Add(Me.pnlAxis_Y_P_Multiple_Limit)
        Me.tpGraphSettings.Controls.Add(Me.pnlAxis_Y_P_Multiple_Title)
        Me.tpGraphSettings.Controls.Add(Me.pnlAxis_Y_S_Multiple_Limit)
        Me.tpGraphSettings.Controls.Add(Me.pnlAxis_Y_S_Multiple_Title)
        Me.tpGraphSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpGraphSettings.Location = New System.Drawing.Point(4, 27)
        Me.tpGraphSettings.Name = "tpGraphSettings"
        Me.tpGraphSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGraphSettings.Size = New System.Drawing.Size(1146, 567)
        Me.tpGraphSettings.TabIndex = 0
        Me.tpGraphSettings.Text = "Graph Settings"
        '
        'cmbYAxisLabelFormat
        '
        Me.cmbYAxisLabelFormat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbYAxisLabelFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYAxisLabelFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbYAxisLabelFormat.FormattingEnabled = True
        Me.cmbYAxisLabelFormat.Items.AddRange(New Object() {"None", "0", "0.0", "0.00", "0.000", "0k", "0.0k", "0.00k", "0.000k"})
        Me.cmbYAxisLabelFormat.Location = New System.Drawing.Point(1002, 224)
        Me.cmbYAxisLabelFormat.Name = "cmbYAxisLabelFormat"
        Me.cmbYAxisLabelFormat.Size = New System.Drawing.Size(106, 25)
        Me.cmbYAxisLabelFormat.TabIndex = 272
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label63.ForeColor = System.Drawing.Color.Black
        Me.Label63.Location = New System.Drawing.Point(867, 229)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(133, 17)
        Me.Label63.TabIndex = 273
        Me.Label63.Text = "Y Axis Label Format"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cmdAxis_X_Title_Font)
        Me.GroupBox7.Controls.Add(Me.txtAxis_X_Title_Font)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.txtAxis_X_MinorGrid_Interval)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.txtAxis_X_MajorGrid_Interval)
        Me.GroupBox7.Controls.Add(Me.cmdAxis_X_Label_Font)
        Me.GroupBox7.Controls.Add(Me.txtAxis_X_Label_Font)
        Me.GroupBox7.Controls.Add(Me.cmbAxis_X_Label_Angle)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.Label29)
        Me.GroupBox7.Controls.Add(Me.pnlXAxisTag)
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.txtAxis_X_Title)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox7.Location = New System.Drawing.Point(7, 118)
        Me.GroupBox7.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox7.Size = New System.Drawing.Size(1103, 83)
        Me.GroupBox7.TabIndex = 267
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "X-Axis"
        '
        'cmdAxis_X_Title_Font
        '
        Me.cmdAxis_X_Title_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_X_Title_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_X_Title_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_X_Title_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_X_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_X_Title_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_X_Title_Font.Image = CType(resources.GetObject("cmdAxis_X_Title_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_X_Title_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_X_Title_Font.Location = New System.Drawing.Point(640, 7)
        Me.cmdAxis_X_Title_Font.Name = "cmdAxis_X_Title_Font"
        Me.cmdAxis_X_Title_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_X_Title_Font.TabIndex = 254
        Me.cmdAxis_X_Title_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_X_Title_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_X_Title_Font
        '
        Me.txtAxis_X_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_X_Title_Font.Location = New System.Drawing.Point(363, 16)
        Me.txtAxis_X_Title_Font.MaxLength = 4
        Me.txtAxis_X_Title_Font.Name = "txtAxis_X_Title_Font"
        Me.txtAxis_X_Title_Font.ReadOnly = True
        Me.txtAxis_X_Title_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_X_Title_Font.TabIndex = 253
        Me.txtAxis_X_Title_Font.Text = "Arial, 9.75pt"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(287, 19)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(67, 17)
        Me.Label31.TabIndex = 252
        Me.Label31.Text = "Title Font"
        '
        'txtAxis_X_MinorGrid_Interval
        '
        Me.txtAxis_X_MinorGrid_Interval.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAxis_X_MinorGrid_Interval.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_X_MinorGrid_Interval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_X_MinorGrid_Interval.Location = New System.Drawing.Point(1020, 51)
        Me.txtAxis_X_MinorGrid_Interval.MaxLength = 10
        Me.txtAxis_X_MinorGrid_Interval.Name = "txtAxis_X_MinorGrid_Interval"
        Me.txtAxis_X_MinorGrid_Interval.Size = New System.Drawing.Size(71, 22)
        Me.txtAxis_X_MinorGrid_Interval.TabIndex = 251
        Me.txtAxis_X_MinorGrid_Interval.Text = "0"
        Me.txtAxis_X_MinorGrid_Interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(899, 53)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(120, 17)
        Me.Label30.TabIndex = 250
        Me.Label30.Text = "MinorGrid Interval"
        '
        'txtAxis_X_MajorGrid_Interval
        '
        Me.txtAxis_X_MajorGrid_Interval.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAxis_X_MajorGrid_Interval.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_X_MajorGrid_Interval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_X_MajorGrid_Interval.Location = New System.Drawing.Point(811, 51)
        Me.txtAxis_X_MajorGrid_Interval.MaxLength = 10
        Me.txtAxis_X_MajorGrid_Interval.Name = "txtAxis_X_MajorGrid_Interval"
        Me.txtAxis_X_MajorGrid_Interval.Size = New System.Drawing.Size(71, 22)
        Me.txtAxis_X_MajorGrid_Interval.TabIndex = 249
        Me.txtAxis_X_MajorGrid_Interval.Text = "0"
        Me.txtAxis_X_MajorGrid_Interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdAxis_X_Label_Font
        '
        Me.cmdAxis_X_Label_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_X_Label_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_X_Label_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_X_Label_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_X_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_X_Label_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_X_Label_Font.Image = CType(resources.GetObject("cmdAxis_X_Label_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_X_Label_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_X_Label_Font.Location = New System.Drawing.Point(640, 42)
        Me.cmdAxis_X_Label_Font.Name = "cmdAxis_X_Label_Font"
        Me.cmdAxis_X_Label_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_X_Label_Font.TabIndex = 248
        Me.cmdAxis_X_Label_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_X_Label_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_X_Label_Font
        '
        Me.txtAxis_X_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_X_Label_Font.Location = New System.Drawing.Point(363, 51)
        Me.txtAxis_X_Label_Font.MaxLength = 4
        Me.txtAxis_X_Label_Font.Name = "txtAxis_X_Label_Font"
        Me.txtAxis_X_Label_Font.ReadOnly = True
        Me.txtAxis_X_Label_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_X_Label_Font.TabIndex = 247
        Me.txtAxis_X_Label_Font.Text = "Arial, 9.75pt"
        '
        'cmbAxis_X_Label_Angle
        '
        Me.cmbAxis_X_Label_Angle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbAxis_X_Label_Angle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAxis_X_Label_Angle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbAxis_X_Label_Angle.FormattingEnabled = True
        Me.cmbAxis_X_Label_Angle.Items.AddRange(New Object() {"30", "40", "-90"})
        Me.cmbAxis_X_Label_Angle.Location = New System.Drawing.Point(94, 50)
        Me.cmbAxis_X_Label_Angle.Name = "cmbAxis_X_Label_Angle"
        Me.cmbAxis_X_Label_Angle.Size = New System.Drawing.Size(187, 25)
        Me.cmbAxis_X_Label_Angle.TabIndex = 246
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(690, 54)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 17)
        Me.Label27.TabIndex = 244
        Me.Label27.Text = "MajorGrid Interval"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(287, 54)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(75, 17)
        Me.Label28.TabIndex = 240
        Me.Label28.Text = "Label Font"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(5, 53)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(83, 17)
        Me.Label29.TabIndex = 243
        Me.Label29.Text = "Label Angle"
        '
        'pnlXAxisTag
        '
        Me.pnlXAxisTag.Controls.Add(Me.cmbTagXAxis)
        Me.pnlXAxisTag.Controls.Add(Me.Label12)
        Me.pnlXAxisTag.Location = New System.Drawing.Point(680, 11)
        Me.pnlXAxisTag.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlXAxisTag.Name = "pnlXAxisTag"
        Me.pnlXAxisTag.Size = New System.Drawing.Size(415, 29)
        Me.pnlXAxisTag.TabIndex = 4
        Me.pnlXAxisTag.Visible = False
        '
        'cmbTagXAxis
        '
        Me.cmbTagXAxis.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTagXAxis.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbTagXAxis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbTagXAxis.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTagXAxis.FormattingEnabled = True
        Me.cmbTagXAxis.Location = New System.Drawing.Point(85, 2)
        Me.cmbTagXAxis.Name = "cmbTagXAxis"
        Me.cmbTagXAxis.Size = New System.Drawing.Size(326, 25)
        Me.cmbTagXAxis.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(10, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(73, 16)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Tag Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(5, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 17)
        Me.Label5.TabIndex = 238
        Me.Label5.Text = "Title"
        '
        'txtAxis_X_Title
        '
        Me.txtAxis_X_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_X_Title.Location = New System.Drawing.Point(46, 16)
        Me.txtAxis_X_Title.MaxLength = 50
        Me.txtAxis_X_Title.Name = "txtAxis_X_Title"
        Me.txtAxis_X_Title.Size = New System.Drawing.Size(235, 23)
        Me.txtAxis_X_Title.TabIndex = 3
        '
        'grpLedgend
        '
        Me.grpLedgend.Controls.Add(Me.cmbLedgend_Border_Color)
        Me.grpLedgend.Controls.Add(Me.Label38)
        Me.grpLedgend.Controls.Add(Me.txtLegend_Border_Width)
        Me.grpLedgend.Controls.Add(Me.Label37)
        Me.grpLedgend.Controls.Add(Me.cmbLegend_Alignment)
        Me.grpLedgend.Controls.Add(Me.Label36)
        Me.grpLedgend.Controls.Add(Me.cmdLegend_Font)
        Me.grpLedgend.Controls.Add(Me.txtLegend_Font)
        Me.grpLedgend.Controls.Add(Me.cmbLegend_Display_Position)
        Me.grpLedgend.Controls.Add(Me.cmbLedgend_Text_Color)
        Me.grpLedgend.Controls.Add(Me.Label26)
        Me.grpLedgend.Controls.Add(Me.Label6)
        Me.grpLedgend.Controls.Add(Me.Label25)
        Me.grpLedgend.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.grpLedgend.Location = New System.Drawing.Point(7, 39)
        Me.grpLedgend.Margin = New System.Windows.Forms.Padding(2)
        Me.grpLedgend.Name = "grpLedgend"
        Me.grpLedgend.Padding = New System.Windows.Forms.Padding(2)
        Me.grpLedgend.Size = New System.Drawing.Size(991, 79)
        Me.grpLedgend.TabIndex = 266
        Me.grpLedgend.TabStop = False
        Me.grpLedgend.Text = "Ledgend"
        '
        'cmbLedgend_Border_Color
        '
        Me.cmbLedgend_Border_Color.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbLedgend_Border_Color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLedgend_Border_Color.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbLedgend_Border_Color.FormattingEnabled = True
        Me.cmbLedgend_Border_Color.Location = New System.Drawing.Point(554, 48)
        Me.cmbLedgend_Border_Color.Name = "cmbLedgend_Border_Color"
        Me.cmbLedgend_Border_Color.Size = New System.Drawing.Size(216, 25)
        Me.cmbLedgend_Border_Color.TabIndex = 254
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(461, 52)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(88, 17)
        Me.Label38.TabIndex = 253
        Me.Label38.Text = "Border Color"
        '
        'txtLegend_Border_Width
        '
        Me.txtLegend_Border_Width.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtLegend_Border_Width.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLegend_Border_Width.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLegend_Border_Width.Location = New System.Drawing.Point(378, 49)
        Me.txtLegend_Border_Width.MaxLength = 10
        Me.txtLegend_Border_Width.Name = "txtLegend_Border_Width"
        Me.txtLegend_Border_Width.Size = New System.Drawing.Size(71, 22)
        Me.txtLegend_Border_Width.TabIndex = 252
        Me.txtLegend_Border_Width.Text = "0"
        Me.txtLegend_Border_Width.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label37.ForeColor = System.Drawing.Color.Black
        Me.Label37.Location = New System.Drawing.Point(287, 52)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(91, 17)
        Me.Label37.TabIndex = 251
        Me.Label37.Text = "Border Width"
        '
        'cmbLegend_Alignment
        '
        Me.cmbLegend_Alignment.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbLegend_Alignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLegend_Alignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbLegend_Alignment.FormattingEnabled = True
        Me.cmbLegend_Alignment.Items.AddRange(New Object() {"Near", "Center", "Far"})
        Me.cmbLegend_Alignment.Location = New System.Drawing.Point(121, 48)
        Me.cmbLegend_Alignment.Name = "cmbLegend_Alignment"
        Me.cmbLegend_Alignment.Size = New System.Drawing.Size(155, 25)
        Me.cmbLegend_Alignment.TabIndex = 250
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(6, 52)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(70, 17)
        Me.Label36.TabIndex = 249
        Me.Label36.Text = "Alignment"
        '
        'cmdLegend_Font
        '
        Me.cmdLegend_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdLegend_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdLegend_Font.FlatAppearance.BorderSize = 0
        Me.cmdLegend_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdLegend_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLegend_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdLegend_Font.Image = CType(resources.GetObject("cmdLegend_Font.Image"), System.Drawing.Image)
        Me.cmdLegend_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLegend_Font.Location = New System.Drawing.Point(640, 9)
        Me.cmdLegend_Font.Name = "cmdLegend_Font"
        Me.cmdLegend_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdLegend_Font.TabIndex = 248
        Me.cmdLegend_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLegend_Font.UseVisualStyleBackColor = True
        '
        'txtLegend_Font
        '
        Me.txtLegend_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtLegend_Font.Location = New System.Drawing.Point(363, 17)
        Me.txtLegend_Font.MaxLength = 4
        Me.txtLegend_Font.Name = "txtLegend_Font"
        Me.txtLegend_Font.ReadOnly = True
        Me.txtLegend_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtLegend_Font.TabIndex = 247
        Me.txtLegend_Font.Text = "Arial, 9.75pt"
        '
        'cmbLegend_Display_Position
        '
        Me.cmbLegend_Display_Position.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbLegend_Display_Position.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLegend_Display_Position.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbLegend_Display_Position.FormattingEnabled = True
        Me.cmbLegend_Display_Position.Items.AddRange(New Object() {"Top", "Right", "Bottom", "Left"})
        Me.cmbLegend_Display_Position.Location = New System.Drawing.Point(121, 17)
        Me.cmbLegend_Display_Position.Name = "cmbLegend_Display_Position"
        Me.cmbLegend_Display_Position.Size = New System.Drawing.Size(155, 25)
        Me.cmbLegend_Display_Position.TabIndex = 246
        '
        'cmbLedgend_Text_Color
        '
        Me.cmbLedgend_Text_Color.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbLedgend_Text_Color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLedgend_Text_Color.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbLedgend_Text_Color.FormattingEnabled = True
        Me.cmbLedgend_Text_Color.Location = New System.Drawing.Point(771, 17)
        Me.cmbLedgend_Text_Color.Name = "cmbLedgend_Text_Color"
        Me.cmbLedgend_Text_Color.Size = New System.Drawing.Size(216, 25)
        Me.cmbLedgend_Text_Color.TabIndex = 245
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(693, 21)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(72, 17)
        Me.Label26.TabIndex = 244
        Me.Label26.Text = "Text Color"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(287, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 17)
        Me.Label6.TabIndex = 240
        Me.Label6.Text = "Font"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(6, 21)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(108, 17)
        Me.Label25.TabIndex = 243
        Me.Label25.Text = "Display Position"
        '
        'lblId
        '
        Me.lblId.AutoSize = True
        Me.lblId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblId.Location = New System.Drawing.Point(911, 17)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(21, 16)
        Me.lblId.TabIndex = 265
        Me.lblId.Text = "ID"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txtControlFormat)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(852, 263)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(243, 49)
        Me.GroupBox5.TabIndex = 264
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Date Format"
        '
        'txtControlFormat
        '
        Me.txtControlFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtControlFormat.Location = New System.Drawing.Point(11, 21)
        Me.txtControlFormat.MaxLength = 50
        Me.txtControlFormat.Name = "txtControlFormat"
        Me.txtControlFormat.Size = New System.Drawing.Size(218, 23)
        Me.txtControlFormat.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(294, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 17)
        Me.Label2.TabIndex = 196
        Me.Label2.Text = "Title"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdAxis_Y_S_Multiple_Limit)
        Me.GroupBox2.Controls.Add(Me.cmdAxis_Y_S_Multiple_Title)
        Me.GroupBox2.Controls.Add(Me.cmdAxis_Y_S_Title_Font)
        Me.GroupBox2.Controls.Add(Me.txtAxis_Y_S_Title_Font)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.cmdAxis_Y_S_Label_Font)
        Me.GroupBox2.Controls.Add(Me.txtAxis_Y_S_Label_Font)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtAxis_Y_S_Title)
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(430, 263)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(414, 224)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Y-Axis (Secondary Axis)"
        '
        'cmdAxis_Y_S_Multiple_Limit
        '
        Me.cmdAxis_Y_S_Multiple_Limit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_S_Multiple_Limit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_S_Multiple_Limit.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_S_Multiple_Limit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_S_Multiple_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_S_Multiple_Limit.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_S_Multiple_Limit.Image = CType(resources.GetObject("cmdAxis_Y_S_Multiple_Limit.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_S_Multiple_Limit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_S_Multiple_Limit.Location = New System.Drawing.Point(340, 191)
        Me.cmdAxis_Y_S_Multiple_Limit.Name = "cmdAxis_Y_S_Multiple_Limit"
        Me.cmdAxis_Y_S_Multiple_Limit.Size = New System.Drawing.Size(31, 25)
        Me.cmdAxis_Y_S_Multiple_Limit.TabIndex = 268
        Me.cmdAxis_Y_S_Multiple_Limit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_S_Multiple_Limit.UseVisualStyleBackColor = True
        '
        'cmdAxis_Y_S_Multiple_Title
        '
        Me.cmdAxis_Y_S_Multiple_Title.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_S_Multiple_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_S_Multiple_Title.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_S_Multiple_Title.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_S_Multiple_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_S_Multiple_Title.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_S_Multiple_Title.Image = CType(resources.GetObject("cmdAxis_Y_S_Multiple_Title.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_S_Multiple_Title.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_S_Multiple_Title.Location = New System.Drawing.Point(319, 21)
        Me.cmdAxis_Y_S_Multiple_Title.Name = "cmdAxis_Y_S_Multiple_Title"
        Me.cmdAxis_Y_S_Multiple_Title.Size = New System.Drawing.Size(31, 25)
        Me.cmdAxis_Y_S_Multiple_Title.TabIndex = 267
        Me.cmdAxis_Y_S_Multiple_Title.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_S_Multiple_Title.UseVisualStyleBackColor = True
        '
        'cmdAxis_Y_S_Title_Font
        '
        Me.cmdAxis_Y_S_Title_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_S_Title_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_S_Title_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_S_Title_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_S_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_S_Title_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_S_Title_Font.Image = CType(resources.GetObject("cmdAxis_Y_S_Title_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_S_Title_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_S_Title_Font.Location = New System.Drawing.Point(374, 41)
        Me.cmdAxis_Y_S_Title_Font.Name = "cmdAxis_Y_S_Title_Font"
        Me.cmdAxis_Y_S_Title_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_Y_S_Title_Font.TabIndex = 266
        Me.cmdAxis_Y_S_Title_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_S_Title_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_Y_S_Title_Font
        '
        Me.txtAxis_Y_S_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_S_Title_Font.Location = New System.Drawing.Point(98, 50)
        Me.txtAxis_Y_S_Title_Font.MaxLength = 4
        Me.txtAxis_Y_S_Title_Font.Name = "txtAxis_Y_S_Title_Font"
        Me.txtAxis_Y_S_Title_Font.ReadOnly = True
        Me.txtAxis_Y_S_Title_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_Y_S_Title_Font.TabIndex = 265
        Me.txtAxis_Y_S_Title_Font.Text = "Arial, 9.75pt"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(9, 53)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(67, 17)
        Me.Label34.TabIndex = 264
        Me.Label34.Text = "Title Font"
        '
        'cmdAxis_Y_S_Label_Font
        '
        Me.cmdAxis_Y_S_Label_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_S_Label_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_S_Label_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_S_Label_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_S_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_S_Label_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_S_Label_Font.Image = CType(resources.GetObject("cmdAxis_Y_S_Label_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_S_Label_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_S_Label_Font.Location = New System.Drawing.Point(374, 73)
        Me.cmdAxis_Y_S_Label_Font.Name = "cmdAxis_Y_S_Label_Font"
        Me.cmdAxis_Y_S_Label_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_Y_S_Label_Font.TabIndex = 263
        Me.cmdAxis_Y_S_Label_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_S_Label_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_Y_S_Label_Font
        '
        Me.txtAxis_Y_S_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_S_Label_Font.Location = New System.Drawing.Point(98, 79)
        Me.txtAxis_Y_S_Label_Font.MaxLength = 4
        Me.txtAxis_Y_S_Label_Font.Name = "txtAxis_Y_S_Label_Font"
        Me.txtAxis_Y_S_Label_Font.ReadOnly = True
        Me.txtAxis_Y_S_Label_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_Y_S_Label_Font.TabIndex = 262
        Me.txtAxis_Y_S_Label_Font.Text = "Arial, 9.75pt"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label35.ForeColor = System.Drawing.Color.Black
        Me.Label35.Location = New System.Drawing.Point(9, 82)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(75, 17)
        Me.Label35.TabIndex = 261
        Me.Label35.Text = "Label Font"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 17)
        Me.Label1.TabIndex = 249
        Me.Label1.Text = "Title"
        '
        'txtAxis_Y_S_Title
        '
        Me.txtAxis_Y_S_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_S_Title.Location = New System.Drawing.Point(98, 22)
        Me.txtAxis_Y_S_Title.MaxLength = 50
        Me.txtAxis_Y_S_Title.Name = "txtAxis_Y_S_Title"
        Me.txtAxis_Y_S_Title.Size = New System.Drawing.Size(218, 23)
        Me.txtAxis_Y_S_Title.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label17, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label18, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtAxis_Y_S_Upper_Limt, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtAxis_Y_S_Lower_Limt, 1, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(98, 158)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(239, 58)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(4, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(112, 27)
        Me.Label17.TabIndex = 109
        Me.Label17.Text = "Upper Limit"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(123, 1)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 27)
        Me.Label18.TabIndex = 111
        Me.Label18.Text = "Lower Limit"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAxis_Y_S_Upper_Limt
        '
        Me.txtAxis_Y_S_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_Upper_Limt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAxis_Y_S_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_Upper_Limt.Location = New System.Drawing.Point(4, 32)
        Me.txtAxis_Y_S_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_S_Upper_Limt.Name = "txtAxis_Y_S_Upper_Limt"
        Me.txtAxis_Y_S_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_S_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_S_Upper_Limt.Text = "0"
        Me.txtAxis_Y_S_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_S_Lower_Limt
        '
        Me.txtAxis_Y_S_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_Lower_Limt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAxis_Y_S_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_Lower_Limt.Location = New System.Drawing.Point(123, 32)
        Me.txtAxis_Y_S_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_S_Lower_Limt.Name = "txtAxis_Y_S_Lower_Limt"
        Me.txtAxis_Y_S_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_S_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_S_Lower_Limt.Text = "0"
        Me.txtAxis_Y_S_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(9, 122)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(84, 16)
        Me.Label14.TabIndex = 233
        Me.Label14.Text = "Display Limit"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.optAxis_Y_S_Limit_Display_No)
        Me.Panel1.Controls.Add(Me.optAxis_Y_S_Limit_Display_Yes)
        Me.Panel1.Location = New System.Drawing.Point(98, 110)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(218, 40)
        Me.Panel1.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(100, 11)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Secondary Axsis"
        '
        'optAxis_Y_S_Limit_Display_No
        '
        Me.optAxis_Y_S_Limit_Display_No.AutoSize = True
        Me.optAxis_Y_S_Limit_Display_No.Checked = True
        Me.optAxis_Y_S_Limit_Display_No.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optAxis_Y_S_Limit_Display_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAxis_Y_S_Limit_Display_No.Location = New System.Drawing.Point(56, 10)
        Me.optAxis_Y_S_Limit_Display_No.Name = "optAxis_Y_S_Limit_Display_No"
        Me.optAxis_Y_S_Limit_Display_No.Size = New System.Drawing.Size(44, 20)
        Me.optAxis_Y_S_Limit_Display_No.TabIndex = 1
        Me.optAxis_Y_S_Limit_Display_No.TabStop = True
        Me.optAxis_Y_S_Limit_Display_No.Text = "No"
        Me.optAxis_Y_S_Limit_Display_No.UseVisualStyleBackColor = True
        '
        'optAxis_Y_S_Limit_Display_Yes
        '
        Me.optAxis_Y_S_Limit_Display_Yes.AutoSize = True
        Me.optAxis_Y_S_Limit_Display_Yes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optAxis_Y_S_Limit_Display_Yes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAxis_Y_S_Limit_Display_Yes.Location = New System.Drawing.Point(9, 10)
        Me.optAxis_Y_S_Limit_Display_Yes.Name = "optAxis_Y_S_Limit_Display_Yes"
        Me.optAxis_Y_S_Limit_Display_Yes.Size = New System.Drawing.Size(50, 20)
        Me.optAxis_Y_S_Limit_Display_Yes.TabIndex = 0
        Me.optAxis_Y_S_Limit_Display_Yes.Text = "Yes"
        Me.optAxis_Y_S_Limit_Display_Yes.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.txtLowerSafety_Limit_Title)
        Me.GroupBox4.Controls.Add(Me.txtLowerSafety_Limit)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.txtGraphId)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox4.Location = New System.Drawing.Point(442, 207)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(424, 49)
        Me.GroupBox4.TabIndex = 263
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Lower Safety Limit"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(9, 21)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 17)
        Me.Label19.TabIndex = 240
        Me.Label19.Text = "Title"
        '
        'txtLowerSafety_Limit_Title
        '
        Me.txtLowerSafety_Limit_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtLowerSafety_Limit_Title.Location = New System.Drawing.Point(46, 19)
        Me.txtLowerSafety_Limit_Title.MaxLength = 20
        Me.txtLowerSafety_Limit_Title.Name = "txtLowerSafety_Limit_Title"
        Me.txtLowerSafety_Limit_Title.Size = New System.Drawing.Size(216, 23)
        Me.txtLowerSafety_Limit_Title.TabIndex = 4
        '
        'txtLowerSafety_Limit
        '
        Me.txtLowerSafety_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtLowerSafety_Limit.Location = New System.Drawing.Point(311, 19)
        Me.txtLowerSafety_Limit.MaxLength = 10
        Me.txtLowerSafety_Limit.Name = "txtLowerSafety_Limit"
        Me.txtLowerSafety_Limit.Size = New System.Drawing.Size(98, 23)
        Me.txtLowerSafety_Limit.TabIndex = 5
        Me.txtLowerSafety_Limit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(267, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(44, 17)
        Me.Label22.TabIndex = 243
        Me.Label22.Text = "Value"
        '
        'txtGraphId
        '
        Me.txtGraphId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtGraphId.Location = New System.Drawing.Point(298, -10)
        Me.txtGraphId.MaxLength = 4
        Me.txtGraphId.Name = "txtGraphId"
        Me.txtGraphId.Size = New System.Drawing.Size(98, 23)
        Me.txtGraphId.TabIndex = 246
        Me.txtGraphId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGraphId.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdAxis_Y_P_Multiple_Limit)
        Me.GroupBox1.Controls.Add(Me.cmdAxis_Y_P_Multiple_Title)
        Me.GroupBox1.Controls.Add(Me.cmdAxis_Y_P_Title_Font)
        Me.GroupBox1.Controls.Add(Me.txtAxis_Y_P_Title_Font)
        Me.GroupBox1.Controls.Add(Me.Label32)
        Me.GroupBox1.Controls.Add(Me.cmdAxis_Y_P_Label_Font)
        Me.GroupBox1.Controls.Add(Me.txtAxis_Y_P_Label_Font)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.txtAxis_Y_P_Title)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(7, 263)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(414, 224)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Y-Axis (Primary Axis)"
        '
        'cmdAxis_Y_P_Multiple_Limit
        '
        Me.cmdAxis_Y_P_Multiple_Limit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_P_Multiple_Limit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_P_Multiple_Limit.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_P_Multiple_Limit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_P_Multiple_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_P_Multiple_Limit.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_P_Multiple_Limit.Image = CType(resources.GetObject("cmdAxis_Y_P_Multiple_Limit.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_P_Multiple_Limit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_P_Multiple_Limit.Location = New System.Drawing.Point(337, 188)
        Me.cmdAxis_Y_P_Multiple_Limit.Name = "cmdAxis_Y_P_Multiple_Limit"
        Me.cmdAxis_Y_P_Multiple_Limit.Size = New System.Drawing.Size(31, 25)
        Me.cmdAxis_Y_P_Multiple_Limit.TabIndex = 262
        Me.cmdAxis_Y_P_Multiple_Limit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_P_Multiple_Limit.UseVisualStyleBackColor = True
        '
        'cmdAxis_Y_P_Multiple_Title
        '
        Me.cmdAxis_Y_P_Multiple_Title.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_P_Multiple_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_P_Multiple_Title.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_P_Multiple_Title.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_P_Multiple_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_P_Multiple_Title.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_P_Multiple_Title.Image = CType(resources.GetObject("cmdAxis_Y_P_Multiple_Title.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_P_Multiple_Title.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_P_Multiple_Title.Location = New System.Drawing.Point(316, 21)
        Me.cmdAxis_Y_P_Multiple_Title.Name = "cmdAxis_Y_P_Multiple_Title"
        Me.cmdAxis_Y_P_Multiple_Title.Size = New System.Drawing.Size(31, 25)
        Me.cmdAxis_Y_P_Multiple_Title.TabIndex = 261
        Me.cmdAxis_Y_P_Multiple_Title.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_P_Multiple_Title.UseVisualStyleBackColor = True
        '
        'cmdAxis_Y_P_Title_Font
        '
        Me.cmdAxis_Y_P_Title_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_P_Title_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_P_Title_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_P_Title_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_P_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_P_Title_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_P_Title_Font.Image = CType(resources.GetObject("cmdAxis_Y_P_Title_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_P_Title_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_P_Title_Font.Location = New System.Drawing.Point(373, 41)
        Me.cmdAxis_Y_P_Title_Font.Name = "cmdAxis_Y_P_Title_Font"
        Me.cmdAxis_Y_P_Title_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_Y_P_Title_Font.TabIndex = 260
        Me.cmdAxis_Y_P_Title_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_P_Title_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_Y_P_Title_Font
        '
        Me.txtAxis_Y_P_Title_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_P_Title_Font.Location = New System.Drawing.Point(96, 50)
        Me.txtAxis_Y_P_Title_Font.MaxLength = 4
        Me.txtAxis_Y_P_Title_Font.Name = "txtAxis_Y_P_Title_Font"
        Me.txtAxis_Y_P_Title_Font.ReadOnly = True
        Me.txtAxis_Y_P_Title_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_Y_P_Title_Font.TabIndex = 259
        Me.txtAxis_Y_P_Title_Font.Text = "Arial, 9.75pt"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(6, 53)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(67, 17)
        Me.Label32.TabIndex = 258
        Me.Label32.Text = "Title Font"
        '
        'cmdAxis_Y_P_Label_Font
        '
        Me.cmdAxis_Y_P_Label_Font.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdAxis_Y_P_Label_Font.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAxis_Y_P_Label_Font.FlatAppearance.BorderSize = 0
        Me.cmdAxis_Y_P_Label_Font.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAxis_Y_P_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAxis_Y_P_Label_Font.ForeColor = System.Drawing.Color.Transparent
        Me.cmdAxis_Y_P_Label_Font.Image = CType(resources.GetObject("cmdAxis_Y_P_Label_Font.Image"), System.Drawing.Image)
        Me.cmdAxis_Y_P_Label_Font.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAxis_Y_P_Label_Font.Location = New System.Drawing.Point(373, 70)
        Me.cmdAxis_Y_P_Label_Font.Name = "cmdAxis_Y_P_Label_Font"
        Me.cmdAxis_Y_P_Label_Font.Size = New System.Drawing.Size(29, 32)
        Me.cmdAxis_Y_P_Label_Font.TabIndex = 257
        Me.cmdAxis_Y_P_Label_Font.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAxis_Y_P_Label_Font.UseVisualStyleBackColor = True
        '
        'txtAxis_Y_P_Label_Font
        '
        Me.txtAxis_Y_P_Label_Font.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_P_Label_Font.Location = New System.Drawing.Point(96, 79)
        Me.txtAxis_Y_P_Label_Font.MaxLength = 4
        Me.txtAxis_Y_P_Label_Font.Name = "txtAxis_Y_P_Label_Font"
        Me.txtAxis_Y_P_Label_Font.ReadOnly = True
        Me.txtAxis_Y_P_Label_Font.Size = New System.Drawing.Size(273, 23)
        Me.txtAxis_Y_P_Label_Font.TabIndex = 256
        Me.txtAxis_Y_P_Label_Font.Text = "Arial, 9.75pt"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(6, 82)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(75, 17)
        Me.Label33.TabIndex = 255
        Me.Label33.Text = "Label Font"
        '
        'txtAxis_Y_P_Title
        '
        Me.txtAxis_Y_P_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_P_Title.Location = New System.Drawing.Point(96, 22)
        Me.txtAxis_Y_P_Title.MaxLength = 50
        Me.txtAxis_Y_P_Title.Name = "txtAxis_Y_P_Title"
        Me.txtAxis_Y_P_Title.Size = New System.Drawing.Size(218, 23)
        Me.txtAxis_Y_P_Title.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(6, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 17)
        Me.Label11.TabIndex = 219
        Me.Label11.Text = "Title"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.optAxis_Y_P_Limit_Display_No)
        Me.Panel2.Controls.Add(Me.optAxis_Y_P_Limit_Display_Yes)
        Me.Panel2.Location = New System.Drawing.Point(96, 110)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(192, 40)
        Me.Panel2.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(100, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Primary Axsis"
        '
        'optAxis_Y_P_Limit_Display_No
        '
        Me.optAxis_Y_P_Limit_Display_No.AutoSize = True
        Me.optAxis_Y_P_Limit_Display_No.Checked = True
        Me.optAxis_Y_P_Limit_Display_No.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optAxis_Y_P_Limit_Display_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAxis_Y_P_Limit_Display_No.Location = New System.Drawing.Point(56, 10)
        Me.optAxis_Y_P_Limit_Display_No.Name = "optAxis_Y_P_Limit_Display_No"
        Me.optAxis_Y_P_Limit_Display_No.Size = New System.Drawing.Size(44, 20)
        Me.optAxis_Y_P_Limit_Display_No.TabIndex = 1
        Me.optAxis_Y_P_Limit_Display_No.TabStop = True
        Me.optAxis_Y_P_Limit_Display_No.Text = "No"
        Me.optAxis_Y_P_Limit_Display_No.UseVisualStyleBackColor = True
        '
        'optAxis_Y_P_Limit_Display_Yes
        '
        Me.optAxis_Y_P_Limit_Display_Yes.AutoSize = True
        Me.optAxis_Y_P_Limit_Display_Yes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optAxis_Y_P_Limit_Display_Yes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAxis_Y_P_Limit_Display_Yes.Location = New System.Drawing.Point(9, 10)
        Me.optAxis_Y_P_Limit_Display_Yes.Name = "optAxis_Y_P_Limit_Display_Yes"
        Me.optAxis_Y_P_Limit_Display_Yes.Size = New System.Drawing.Size(50, 20)
        Me.optAxis_Y_P_Limit_Display_Yes.TabIndex = 0
        Me.optAxis_Y_P_Limit_Display_Yes.Text = "Yes"
        Me.optAxis_Y_P_Limit_Display_Yes.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 16)
        Me.Label4.TabIndex = 218
        Me.Label4.Text = "Display Limit"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label16, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAxis_Y_P_Upper_Limt, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAxis_Y_P_Lower_Limt, 1, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(96, 158)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(239, 58)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(4, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 27)
        Me.Label15.TabIndex = 109
        Me.Label15.Text = "Upper Limit"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(123, 1)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 27)
        Me.Label16.TabIndex = 111
        Me.Label16.Text = "Lower Limit"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAxis_Y_P_Upper_Limt
        '
        Me.txtAxis_Y_P_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_Upper_Limt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAxis_Y_P_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_Upper_Limt.Location = New System.Drawing.Point(4, 32)
        Me.txtAxis_Y_P_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_P_Upper_Limt.Name = "txtAxis_Y_P_Upper_Limt"
        Me.txtAxis_Y_P_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_P_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_P_Upper_Limt.Text = "0"
        Me.txtAxis_Y_P_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_P_Lower_Limt
        '
        Me.txtAxis_Y_P_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_Lower_Limt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAxis_Y_P_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_Lower_Limt.Location = New System.Drawing.Point(123, 32)
        Me.txtAxis_Y_P_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_P_Lower_Limt.Name = "txtAxis_Y_P_Lower_Limt"
        Me.txtAxis_Y_P_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_P_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_P_Lower_Limt.Text = "0"
        Me.txtAxis_Y_P_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbGraphType
        '
        Me.cmbGraphType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbGraphType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbGraphType.FormattingEnabled = True
        Me.cmbGraphType.Location = New System.Drawing.Point(101, 8)
        Me.cmbGraphType.Name = "cmbGraphType"
        Me.cmbGraphType.Size = New System.Drawing.Size(182, 25)
        Me.cmbGraphType.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtUpperSafety_Limit_Title)
        Me.GroupBox3.Controls.Add(Me.txtUpperSafety_Limit)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 207)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(424, 49)
        Me.GroupBox3.TabIndex = 262
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Upper Safety Limit"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(35, 17)
        Me.Label7.TabIndex = 240
        Me.Label7.Text = "Title"
        '
        'txtUpperSafety_Limit_Title
        '
        Me.txtUpperSafety_Limit_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtUpperSafety_Limit_Title.Location = New System.Drawing.Point(46, 19)
        Me.txtUpperSafety_Limit_Title.MaxLength = 20
        Me.txtUpperSafety_Limit_Title.Name = "txtUpperSafety_Limit_Title"
        Me.txtUpperSafety_Limit_Title.Size = New System.Drawing.Size(216, 23)
        Me.txtUpperSafety_Limit_Title.TabIndex = 4
        '
        'txtUpperSafety_Limit
        '
        Me.txtUpperSafety_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtUpperSafety_Limit.Location = New System.Drawing.Point(311, 19)
        Me.txtUpperSafety_Limit.MaxLength = 10
        Me.txtUpperSafety_Limit.Name = "txtUpperSafety_Limit"
        Me.txtUpperSafety_Limit.Size = New System.Drawing.Size(98, 23)
        Me.txtUpperSafety_Limit.TabIndex = 5
        Me.txtUpperSafety_Limit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(267, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 17)
        Me.Label8.TabIndex = 243
        Me.Label8.Text = "Value"
        '
        'lblColHeader1
        '
        Me.lblColHeader1.AutoSize = True
        Me.lblColHeader1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.lblColHeader1.ForeColor = System.Drawing.Color.Black
        Me.lblColHeader1.Location = New System.Drawing.Point(13, 13)
        Me.lblColHeader1.Name = "lblColHeader1"
        Me.lblColHeader1.Size = New System.Drawing.Size(84, 17)
        Me.lblColHeader1.TabIndex = 180
        Me.lblColHeader1.Text = "Graph Type"
        '
        'txtGraphTitle
        '
        Me.txtGraphTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtGraphTitle.Location = New System.Drawing.Point(331, 10)
        Me.txtGraphTitle.MaxLength = 100
        Me.txtGraphTitle.Name = "txtGraphTitle"
        Me.txtGraphTitle.Size = New System.Drawing.Size(330, 23)
        Me.txtGraphTitle.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(665, 14)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(118, 16)
        Me.Label20.TabIndex = 244
        Me.Label20.Text = "Display Ledgends"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optDisplay_Legends_No)
        Me.Panel3.Controls.Add(Me.optDisplay_Legends_Yes)
        Me.Panel3.Location = New System.Drawing.Point(785, 5)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(102, 33)
        Me.Panel3.TabIndex = 2
        '
        'optDisplay_Legends_No
        '
        Me.optDisplay_Legends_No.AutoSize = True
        Me.optDisplay_Legends_No.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optDisplay_Legends_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDisplay_Legends_No.Location = New System.Drawing.Point(56, 8)
        Me.optDisplay_Legends_No.Name = "optDisplay_Legends_No"
        Me.optDisplay_Legends_No.Size = New System.Drawing.Size(44, 20)
        Me.optDisplay_Legends_No.TabIndex = 1
        Me.optDisplay_Legends_No.Text = "No"
        Me.optDisplay_Legends_No.UseVisualStyleBackColor = True
        '
        'optDisplay_Legends_Yes
        '
        Me.optDisplay_Legends_Yes.AutoSize = True
        Me.optDisplay_Legends_Yes.Checked = True
        Me.optDisplay_Legends_Yes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.optDisplay_Legends_Yes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDisplay_Legends_Yes.Location = New System.Drawing.Point(9, 8)
        Me.optDisplay_Legends_Yes.Name = "optDisplay_Legends_Yes"
        Me.optDisplay_Legends_Yes.Size = New System.Drawing.Size(50, 20)
        Me.optDisplay_Legends_Yes.TabIndex = 0
        Me.optDisplay_Legends_Yes.TabStop = True
        Me.optDisplay_Legends_Yes.Text = "Yes"
        Me.optDisplay_Legends_Yes.UseVisualStyleBackColor = True
        '
        'pnlAxis_Y_P_Multiple_Title
        '
        Me.pnlAxis_Y_P_Multiple_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAxis_Y_P_Multiple_Title.Controls.Add(Me.txtAxis_Y_P_3_Title)
        Me.pnlAxis_Y_P_Multiple_Title.Controls.Add(Me.Label39)
        Me.pnlAxis_Y_P_Multiple_Title.Controls.Add(Me.cmdClose_Y_P_Multiple_Title)
        Me.pnlAxis_Y_P_Multiple_Title.Controls.Add(Me.txtAxis_Y_P_2_Title)
        Me.pnlAxis_Y_P_Multiple_Title.Controls.Add(Me.Label40)
        Me.pnlAxis_Y_P_Multiple_Title.Location = New System.Drawing.Point(7, 283)
        Me.pnlAxis_Y_P_Multiple_Title.Name = "pnlAxis_Y_P_Multiple_Title"
        Me.pnlAxis_Y_P_Multiple_Title.Size = New System.Drawing.Size(414, 204)
        Me.pnlAxis_Y_P_Multiple_Title.TabIndex = 268
        '
        'txtAxis_Y_P_3_Title
        '
        Me.txtAxis_Y_P_3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_P_3_Title.Location = New System.Drawing.Point(95, 48)
        Me.txtAxis_Y_P_3_Title.MaxLength = 50
        Me.txtAxis_Y_P_3_Title.Name = "txtAxis_Y_P_3_Title"
        Me.txtAxis_Y_P_3_Title.Size = New System.Drawing.Size(309, 23)
        Me.txtAxis_Y_P_3_Title.TabIndex = 263
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(7, 51)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(76, 17)
        Me.Label39.TabIndex = 269
        Me.Label39.Text = "Axis 3 Title"
        '
        'cmdClose_Y_P_Multiple_Title
        '
        Me.cmdClose_Y_P_Multiple_Title.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose_Y_P_Multiple_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose_Y_P_Multiple_Title.FlatAppearance.BorderSize = 0
        Me.cmdClose_Y_P_Multiple_Title.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose_Y_P_Multiple_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose_Y_P_Multiple_Title.ForeColor = System.Drawing.Color.Black
        Me.cmdClose_Y_P_Multiple_Title.Image = CType(resources.GetObject("cmdClose_Y_P_Multiple_Title.Image"), System.Drawing.Image)
        Me.cmdClose_Y_P_Multiple_Title.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose_Y_P_Multiple_Title.Location = New System.Drawing.Point(320, 167)
        Me.cmdClose_Y_P_Multiple_Title.Name = "cmdClose_Y_P_Multiple_Title"
        Me.cmdClose_Y_P_Multiple_Title.Size = New System.Drawing.Size(84, 32)
        Me.cmdClose_Y_P_Multiple_Title.TabIndex = 266
        Me.cmdClose_Y_P_Multiple_Title.Text = "&Close"
        Me.cmdClose_Y_P_Multiple_Title.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose_Y_P_Multiple_Title.UseVisualStyleBackColor = False
        '
        'txtAxis_Y_P_2_Title
        '
        Me.txtAxis_Y_P_2_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_P_2_Title.Location = New System.Drawing.Point(95, 7)
        Me.txtAxis_Y_P_2_Title.MaxLength = 50
        Me.txtAxis_Y_P_2_Title.Name = "txtAxis_Y_P_2_Title"
        Me.txtAxis_Y_P_2_Title.Size = New System.Drawing.Size(309, 23)
        Me.txtAxis_Y_P_2_Title.TabIndex = 262
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(7, 10)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(76, 17)
        Me.Label40.TabIndex = 267
        Me.Label40.Text = "Axis 2 Title"
        '
        'pnlAxis_Y_P_Multiple_Limit
        '
        Me.pnlAxis_Y_P_Multiple_Limit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAxis_Y_P_Multiple_Limit.Controls.Add(Me.GroupBox8)
        Me.pnlAxis_Y_P_Multiple_Limit.Controls.Add(Me.GroupBox6)
        Me.pnlAxis_Y_P_Multiple_Limit.Controls.Add(Me.cmdClose_Y_P_Multiple_Limit)
        Me.pnlAxis_Y_P_Multiple_Limit.Location = New System.Drawing.Point(7, 283)
        Me.pnlAxis_Y_P_Multiple_Limit.Name = "pnlAxis_Y_P_Multiple_Limit"
        Me.pnlAxis_Y_P_Multiple_Limit.Size = New System.Drawing.Size(414, 204)
        Me.pnlAxis_Y_P_Multiple_Limit.TabIndex = 269
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.txtAxis_Y_P_3_Upper_Limt)
        Me.GroupBox8.Controls.Add(Me.txtAxis_Y_P_3_Lower_Limt)
        Me.GroupBox8.Controls.Add(Me.Label43)
        Me.GroupBox8.Controls.Add(Me.Label44)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox8.Location = New System.Drawing.Point(3, 45)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox8.Size = New System.Drawing.Size(404, 42)
        Me.GroupBox8.TabIndex = 278
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Axis 3"
        '
        'txtAxis_Y_P_3_Upper_Limt
        '
        Me.txtAxis_Y_P_3_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_3_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_3_Upper_Limt.Location = New System.Drawing.Point(84, 13)
        Me.txtAxis_Y_P_3_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_P_3_Upper_Limt.Name = "txtAxis_Y_P_3_Upper_Limt"
        Me.txtAxis_Y_P_3_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_P_3_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_3_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_P_3_Upper_Limt.Text = "0"
        Me.txtAxis_Y_P_3_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_P_3_Lower_Limt
        '
        Me.txtAxis_Y_P_3_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_3_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_3_Lower_Limt.Location = New System.Drawing.Point(288, 13)
        Me.txtAxis_Y_P_3_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_P_3_Lower_Limt.Name = "txtAxis_Y_P_3_Lower_Limt"
        Me.txtAxis_Y_P_3_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_P_3_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_3_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_P_3_Lower_Limt.Text = "0"
        Me.txtAxis_Y_P_3_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(-2, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 17)
        Me.Label43.TabIndex = 267
        Me.Label43.Text = "Upper Limit"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label44.ForeColor = System.Drawing.Color.Black
        Me.Label44.Location = New System.Drawing.Point(204, 16)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(79, 17)
        Me.Label44.TabIndex = 275
        Me.Label44.Text = "Lower Limit"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtAxis_Y_P_2_Upper_Limt)
        Me.GroupBox6.Controls.Add(Me.txtAxis_Y_P_2_Lower_Limt)
        Me.GroupBox6.Controls.Add(Me.Label46)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox6.Size = New System.Drawing.Size(404, 42)
        Me.GroupBox6.TabIndex = 277
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Axis 2"
        '
        'txtAxis_Y_P_2_Upper_Limt
        '
        Me.txtAxis_Y_P_2_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_2_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_2_Upper_Limt.Location = New System.Drawing.Point(84, 13)
        Me.txtAxis_Y_P_2_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_P_2_Upper_Limt.Name = "txtAxis_Y_P_2_Upper_Limt"
        Me.txtAxis_Y_P_2_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_P_2_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_2_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_P_2_Upper_Limt.Text = "0"
        Me.txtAxis_Y_P_2_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_P_2_Lower_Limt
        '
        Me.txtAxis_Y_P_2_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_P_2_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_P_2_Lower_Limt.Location = New System.Drawing.Point(288, 13)
        Me.txtAxis_Y_P_2_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_P_2_Lower_Limt.Name = "txtAxis_Y_P_2_Lower_Limt"
        Me.txtAxis_Y_P_2_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_P_2_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_P_2_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_P_2_Lower_Limt.Text = "0"
        Me.txtAxis_Y_P_2_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(-2, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(80, 17)
        Me.Label46.TabIndex = 267
        Me.Label46.Text = "Upper Limit"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label47.ForeColor = System.Drawing.Color.Black
        Me.Label47.Location = New System.Drawing.Point(204, 16)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(79, 17)
        Me.Label47.TabIndex = 275
        Me.Label47.Text = "Lower Limit"
        '
        'cmdClose_Y_P_Multiple_Limit
        '
        Me.cmdClose_Y_P_Multiple_Limit.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose_Y_P_Multiple_Limit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose_Y_P_Multiple_Limit.FlatAppearance.BorderSize = 0
        Me.cmdClose_Y_P_Multiple_Limit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose_Y_P_Multiple_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose_Y_P_Multiple_Limit.ForeColor = System.Drawing.Color.Black
        Me.cmdClose_Y_P_Multiple_Limit.Image = CType(resources.GetObject("cmdClose_Y_P_Multiple_Limit.Image"), System.Drawing.Image)
        Me.cmdClose_Y_P_Multiple_Limit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose_Y_P_Multiple_Limit.Location = New System.Drawing.Point(321, 172)
        Me.cmdClose_Y_P_Multiple_Limit.Name = "cmdClose_Y_P_Multiple_Limit"
        Me.cmdClose_Y_P_Multiple_Limit.Size = New System.Drawing.Size(84, 32)
        Me.cmdClose_Y_P_Multiple_Limit.TabIndex = 281
        Me.cmdClose_Y_P_Multiple_Limit.Text = "&Close"
        Me.cmdClose_Y_P_Multiple_Limit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose_Y_P_Multiple_Limit.UseVisualStyleBackColor = False
        '
        'pnlAxis_Y_S_Multiple_Title
        '
        Me.pnlAxis_Y_S_Multiple_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAxis_Y_S_Multiple_Title.Controls.Add(Me.txtAxis_Y_S_3_Title)
        Me.pnlAxis_Y_S_Multiple_Title.Controls.Add(Me.Label53)
        Me.pnlAxis_Y_S_Multiple_Title.Controls.Add(Me.cmdClose_Y_S_Multiple_Title)
        Me.pnlAxis_Y_S_Multiple_Title.Controls.Add(Me.txtAxis_Y_S_2_Title)
        Me.pnlAxis_Y_S_Multiple_Title.Controls.Add(Me.Label54)
        Me.pnlAxis_Y_S_Multiple_Title.Location = New System.Drawing.Point(430, 283)
        Me.pnlAxis_Y_S_Multiple_Title.Name = "pnlAxis_Y_S_Multiple_Title"
        Me.pnlAxis_Y_S_Multiple_Title.Size = New System.Drawing.Size(414, 204)
        Me.pnlAxis_Y_S_Multiple_Title.TabIndex = 270
        '
        'txtAxis_Y_S_3_Title
        '
        Me.txtAxis_Y_S_3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_S_3_Title.Location = New System.Drawing.Point(95, 48)
        Me.txtAxis_Y_S_3_Title.MaxLength = 50
        Me.txtAxis_Y_S_3_Title.Name = "txtAxis_Y_S_3_Title"
        Me.txtAxis_Y_S_3_Title.Size = New System.Drawing.Size(309, 23)
        Me.txtAxis_Y_S_3_Title.TabIndex = 263
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(7, 51)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(76, 17)
        Me.Label53.TabIndex = 269
        Me.Label53.Text = "Axis 3 Title"
        '
        'cmdClose_Y_S_Multiple_Title
        '
        Me.cmdClose_Y_S_Multiple_Title.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose_Y_S_Multiple_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose_Y_S_Multiple_Title.FlatAppearance.BorderSize = 0
        Me.cmdClose_Y_S_Multiple_Title.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose_Y_S_Multiple_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose_Y_S_Multiple_Title.ForeColor = System.Drawing.Color.Black
        Me.cmdClose_Y_S_Multiple_Title.Image = CType(resources.GetObject("cmdClose_Y_S_Multiple_Title.Image"), System.Drawing.Image)
        Me.cmdClose_Y_S_Multiple_Title.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose_Y_S_Multiple_Title.Location = New System.Drawing.Point(320, 167)
        Me.cmdClose_Y_S_Multiple_Title.Name = "cmdClose_Y_S_Multiple_Title"
        Me.cmdClose_Y_S_Multiple_Title.Size = New System.Drawing.Size(84, 32)
        Me.cmdClose_Y_S_Multiple_Title.TabIndex = 266
        Me.cmdClose_Y_S_Multiple_Title.Text = "&Close"
        Me.cmdClose_Y_S_Multiple_Title.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose_Y_S_Multiple_Title.UseVisualStyleBackColor = False
        '
        'txtAxis_Y_S_2_Title
        '
        Me.txtAxis_Y_S_2_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtAxis_Y_S_2_Title.Location = New System.Drawing.Point(95, 7)
        Me.txtAxis_Y_S_2_Title.MaxLength = 50
        Me.txtAxis_Y_S_2_Title.Name = "txtAxis_Y_S_2_Title"
        Me.txtAxis_Y_S_2_Title.Size = New System.Drawing.Size(309, 23)
        Me.txtAxis_Y_S_2_Title.TabIndex = 262
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(7, 10)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(76, 17)
        Me.Label54.TabIndex = 267
        Me.Label54.Text = "Axis 2 Title"
        '
        'pnlAxis_Y_S_Multiple_Limit
        '
        Me.pnlAxis_Y_S_Multiple_Limit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAxis_Y_S_Multiple_Limit.Controls.Add(Me.GroupBox13)
        Me.pnlAxis_Y_S_Multiple_Limit.Controls.Add(Me.GroupBox14)
        Me.pnlAxis_Y_S_Multiple_Limit.Controls.Add(Me.cmdClose_Y_S_Multiple_Limit)
        Me.pnlAxis_Y_S_Multiple_Limit.Location = New System.Drawing.Point(430, 283)
        Me.pnlAxis_Y_S_Multiple_Limit.Name = "pnlAxis_Y_S_Multiple_Limit"
        Me.pnlAxis_Y_S_Multiple_Limit.Size = New System.Drawing.Size(414, 204)
        Me.pnlAxis_Y_S_Multiple_Limit.TabIndex = 271
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.txtAxis_Y_S_3_Upper_Limt)
        Me.GroupBox13.Controls.Add(Me.txtAxis_Y_S_3_Lower_Limt)
        Me.GroupBox13.Controls.Add(Me.Label59)
        Me.GroupBox13.Controls.Add(Me.Label60)
        Me.GroupBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox13.Location = New System.Drawing.Point(3, 45)
        Me.GroupBox13.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox13.Size = New System.Drawing.Size(404, 42)
        Me.GroupBox13.TabIndex = 278
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Axis 3"
        '
        'txtAxis_Y_S_3_Upper_Limt
        '
        Me.txtAxis_Y_S_3_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_3_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_3_Upper_Limt.Location = New System.Drawing.Point(84, 13)
        Me.txtAxis_Y_S_3_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_S_3_Upper_Limt.Name = "txtAxis_Y_S_3_Upper_Limt"
        Me.txtAxis_Y_S_3_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_S_3_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_3_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_S_3_Upper_Limt.Text = "0"
        Me.txtAxis_Y_S_3_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_S_3_Lower_Limt
        '
        Me.txtAxis_Y_S_3_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_3_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_3_Lower_Limt.Location = New System.Drawing.Point(288, 13)
        Me.txtAxis_Y_S_3_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_S_3_Lower_Limt.Name = "txtAxis_Y_S_3_Lower_Limt"
        Me.txtAxis_Y_S_3_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_S_3_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_3_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_S_3_Lower_Limt.Text = "0"
        Me.txtAxis_Y_S_3_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label59.ForeColor = System.Drawing.Color.Black
        Me.Label59.Location = New System.Drawing.Point(-2, 16)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(80, 17)
        Me.Label59.TabIndex = 267
        Me.Label59.Text = "Upper Limit"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label60.ForeColor = System.Drawing.Color.Black
        Me.Label60.Location = New System.Drawing.Point(204, 16)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(79, 17)
        Me.Label60.TabIndex = 275
        Me.Label60.Text = "Lower Limit"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtAxis_Y_S_2_Upper_Limt)
        Me.GroupBox14.Controls.Add(Me.txtAxis_Y_S_2_Lower_Limt)
        Me.GroupBox14.Controls.Add(Me.Label61)
        Me.GroupBox14.Controls.Add(Me.Label62)
        Me.GroupBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold)
        Me.GroupBox14.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox14.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox14.Size = New System.Drawing.Size(404, 42)
        Me.GroupBox14.TabIndex = 277
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Axis 2"
        '
        'txtAxis_Y_S_2_Upper_Limt
        '
        Me.txtAxis_Y_S_2_Upper_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_2_Upper_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_2_Upper_Limt.Location = New System.Drawing.Point(84, 13)
        Me.txtAxis_Y_S_2_Upper_Limt.MaxLength = 10
        Me.txtAxis_Y_S_2_Upper_Limt.Name = "txtAxis_Y_S_2_Upper_Limt"
        Me.txtAxis_Y_S_2_Upper_Limt.ReadOnly = True
        Me.txtAxis_Y_S_2_Upper_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_2_Upper_Limt.TabIndex = 0
        Me.txtAxis_Y_S_2_Upper_Limt.Text = "0"
        Me.txtAxis_Y_S_2_Upper_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAxis_Y_S_2_Lower_Limt
        '
        Me.txtAxis_Y_S_2_Lower_Limt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtAxis_Y_S_2_Lower_Limt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAxis_Y_S_2_Lower_Limt.Location = New System.Drawing.Point(288, 13)
        Me.txtAxis_Y_S_2_Lower_Limt.MaxLength = 10
        Me.txtAxis_Y_S_2_Lower_Limt.Name = "txtAxis_Y_S_2_Lower_Limt"
        Me.txtAxis_Y_S_2_Lower_Limt.ReadOnly = True
        Me.txtAxis_Y_S_2_Lower_Limt.Size = New System.Drawing.Size(112, 22)
        Me.txtAxis_Y_S_2_Lower_Limt.TabIndex = 1
        Me.txtAxis_Y_S_2_Lower_Limt.Text = "0"
        Me.txtAxis_Y_S_2_Lower_Limt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label61.ForeColor = System.Drawing.Color.Black
        Me.Label61.Location = New System.Drawing.Point(-2, 16)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(80, 17)
        Me.Label61.TabIndex = 267
        Me.Label61.Text = "Upper Limit"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label62.ForeColor = System.Drawing.Color.Black
        Me.Label62.Location = New System.Drawing.Point(204, 16)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(79, 17)
        Me.Label62.TabIndex = 275
        Me.Label62.Text = "Lower Limit"
        '
        'cmdClose_Y_S_Multiple_Limit
        '
        Me.cmdClose_Y_S_Multiple_Limit.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose_Y_S_Multiple_Limit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose_Y_S_Multiple_Limit.FlatAppearance.BorderSize = 0
        Me.cmdClose_Y_S_Multiple_Limit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose_Y_S_Multiple_Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose_Y_S_Multiple_Limit.ForeColor = System.Drawing.Color.Black
        Me.cmdClose_Y_S_Multiple_Limit.Image = CType(resources.GetObject("cmdClose_Y_S_Multiple_Limit.Image"), System.Drawing.Image)
        Me.cmdClose_Y_S_Multiple_Limit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose_Y_S_Multiple_Limit.Location = New System.Drawing.Point(321, 172)
        Me.cmdClose_Y_S_Multiple_Limit.Name = "cmdClose_Y_S_Multiple_Limit"
        Me.cmdClose_Y_S_Multiple_Limit.Size = New System.Drawing.Size(84, 32)
        Me.cmdClose_Y_S_Multiple_Limit.TabIndex = 281
        Me.cmdClose_Y_S_Multiple_Limit.Text = "&Close"
        Me.cmdClose_Y_S_Multiple_Limit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose_Y_S_Multiple_Limit.UseVisualStyleBackColor = False
        '
        'tpGraphTags
        '
        Me.tpGraphTags.Controls.Add(Me.txtGraphTagId)
        Me.tpGraphTags.Controls.Add(Me.Label3)
        Me.tpGraphTags.Controls.Add(Me.cmbTag)
        Me.tpGraphTags.Controls.Add(Me.txtSeries_Title)
        Me.tpGraphTags.Controls.Add(Me.Label21)
        Me.tpGraphTags.Controls.Add(Me.btnClear)
        Me.tpGraphTags.Controls.Add(Me.grdGraphReportsTags)
        Me.tpGraphTags.Controls.Add(Me.cmdAddTags)
        Me.tpGraphTags.Controls.Add(Me.Label9)
        Me.tpGraphTags.Controls.Add(Me.cmdDelete)
        Me.tpGraphTags.Controls.Add(Me.cmbSeries_Axsis)
        Me.tpGraphTags.Controls.Add(Me.cmbSeries_Color)
        Me.tpGraphTags.Controls.Add(Me.Label24)
        Me.tpGraphTags.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpGraphTags.Location = New System.Drawing.Point(4, 27)
        Me.tpGraphTags.Name = "tpGraphTags"
        Me.tpGraphTags.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGraphTags.Size = New System.Drawing.Size(1146, 567)
        Me.tpGraphTags.TabIndex = 1
        Me.tpGraphTags.Text = "Graph Tags"
        Me.tpGraphTags.UseVisualStyleBackColor = True
        '
        'txtGraphTagId
        '
        Me.txtGraphTagId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtGraphTagId.Location = New System.Drawing.Point(760, 10)
        Me.txtGraphTagId.MaxLength = 4
        Me.txtGraphTagId.Name = "txtGraphTagId"
        Me.txtGraphTagId.Size = New System.Drawing.Size(98, 23)
        Me.txtGraphTagId.TabIndex = 261
        Me.txtGraphTagId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtGraphTagId.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 16)
        Me.Label3.TabIndex = 253
        Me.Label3.Text = "Tag Name"
        '
        'cmbTag
        '
        Me.cmbTag.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTag.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbTag.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTag.FormattingEnabled = True
        Me.cmbTag.Location = New System.Drawing.Point(89, 9)
        Me.cmbTag.Name = "cmbTag"
        Me.cmbTag.Size = New System.Drawing.Size(316, 25)
        Me.cmbTag.TabIndex = 8
        '
        'txtSeries_Title
        '
        Me.txtSeries_Title.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSeries_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.txtSeries_Title.Location = New System.Drawing.Point(496, 11)
        Me.txtSeries_Title.MaxLength = 25
        Me.txtSeries_Title.Name = "txtSeries_Title"
        Me.txtSeries_Title.Size = New System.Drawing.Size(220, 23)
        Me.txtSeries_Title.TabIndex = 9
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(417, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(79, 17)
        Me.Label21.TabIndex = 259
        Me.Label21.Text = "Series Title"
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.Transparent
        Me.btnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnClear.FlatAppearance.BorderSize = 0
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnClear.ForeColor = System.Drawing.Color.Black
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnClear.Location = New System.Drawing.Point(794, 39)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(84, 32)
        Me.btnClear.TabIndex = 14
        Me.btnClear.Text = "&Clear"
        Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'grdGraphReportsTags
        '
        Me.grdGraphReportsTags.AllowDrop = True
        Me.grdGraphReportsTags.AllowUserToAddRows = False
        Me.grdGraphReportsTags.AllowUserToDeleteRows = False
        Me.grdGraphReportsTags.AllowUserToOrderColumns = True
        Me.grdGraphReportsTags.AllowUserToResizeColumns = False
        Me.grdGraphReportsTags.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGraphReportsTags.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.grdGraphReportsTags.ColumnHeadersHeight = 25
        Me.grdGraphReportsTags.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdGraphReportsTags.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdGraphReportsTags.DefaultCellStyle = DataGridViewCellStyle4
        Me.grdGraphReportsTags.Location = New System.Drawing.Point(9, 77)
        Me.grdGraphReportsTags.Name = "grdGraphReportsTags"
        Me.grdGraphReportsTags.RowHeadersWidth = 45
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGraphReportsTags.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdGraphReportsTags.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdGraphReportsTags.Size = New System.Drawing.Size(849, 219)
        Me.grdGraphReportsTags.TabIndex = 249
        '
        'cmdAddTags
        '
        Me.cmdAddTags.BackColor = System.Drawing.Color.Transparent
        Me.cmdAddTags.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdAddTags.FlatAppearance.BorderSize = 0
        Me.cmdAddTags.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddTags.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddTags.ForeColor = System.Drawing.Color.Black
        Me.cmdAddTags.Image = CType(resources.GetObject("cmdAddTags.Image"), System.Drawing.Image)
        Me.cmdAddTags.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddTags.Location = New System.Drawing.Point(546, 39)
        Me.cmdAddTags.Name = "cmdAddTags"
        Me.cmdAddTags.Size = New System.Drawing.Size(120, 32)
        Me.cmdAddTags.TabIndex = 12
        Me.cmdAddTags.Text = "&Add Tag"
        Me.cmdAddTags.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAddTags.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(322, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 17)
        Me.Label9.TabIndex = 260
        Me.Label9.Text = "Series Axsis"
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
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDelete.Location = New System.Drawing.Point(670, 39)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(120, 32)
        Me.cmdDelete.TabIndex = 13
        Me.cmdDelete.Text = "&Delete Tag"
        Me.cmdDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmbSeries_Axsis
        '
        Me.cmbSeries_Axsis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSeries_Axsis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeries_Axsis.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbSeries_Axsis.FormattingEnabled = True
        Me.cmbSeries_Axsis.Items.AddRange(New Object() {"Primary", "Secondary"})
        Me.cmbSeries_Axsis.Location = New System.Drawing.Point(406, 44)
        Me.cmbSeries_Axsis.Name = "cmbSeries_Axsis"
        Me.cmbSeries_Axsis.Size = New System.Drawing.Size(132, 25)
        Me.cmbSeries_Axsis.TabIndex = 11
        '
        'cmbSeries_Color
        '
        Me.cmbSeries_Color.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSeries_Color.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeries_Color.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbSeries_Color.FormattingEnabled = True
        Me.cmbSeries_Color.Location = New System.Drawing.Point(89, 44)
        Me.cmbSeries_Color.Name = "cmbSeries_Color"
        Me.cmbSeries_Color.Size = New System.Drawing.Size(216, 25)
        Me.cmbSeries_Color.TabIndex = 10
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(6, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 17)
        Me.Label24.TabIndex = 258
        Me.Label24.Text = "Series Color"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.cmdClose.Location = New System.Drawing.Point(418, 608)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(85, 31)
        Me.cmdClose.TabIndex = 16
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(104, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnSave.ForeColor = System.Drawing.SystemColors.Control
        Me.btnSave.Location = New System.Drawing.Point(326, 608)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(87, 31)
        Me.btnSave.TabIndex = 15
        Me.btnSave.Text = "&Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmbControlType)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Location = New System.Drawing.Point(2, 3)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(359, 30)
        Me.Panel4.TabIndex = 2
        '
        'cmbControlType
        '
        Me.cmbControlType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbControlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbControlType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbControlType.FormattingEnabled = True
        Me.cmbControlType.Location = New System.Drawing.Point(115, 3)
        Me.cmbControlType.Name = "cmbControlType"
        Me.cmbControlType.Size = New System.Drawing.Size(238, 25)
        Me.cmbControlType.TabIndex = 0
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(20, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(85, 16)
        Me.Label23.TabIndex = 228
        Me.Label23.Text = "Control Type"
        '
        'pnlUnit
        '
        Me.pnlUnit.Controls.Add(Me.cmbUnit)
        Me.pnlUnit.Controls.Add(Me.lblUnit)
        Me.pnlUnit.Location = New System.Drawing.Point(365, 3)
        Me.pnlUnit.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlUnit.Name = "pnlUnit"
        Me.pnlUnit.Size = New System.Drawing.Size(434, 30)
        Me.pnlUnit.TabIndex = 3
        '
        'cmbUnit
        '
        Me.cmbUnit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUnit.FormattingEnabled = True
        Me.cmbUnit.Location = New System.Drawing.Point(115, 4)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(315, 25)
        Me.cmbUnit.TabIndex = 0
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnit.Location = New System.Drawing.Point(10, 6)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(91, 16)
        Me.lblUnit.TabIndex = 228
        Me.lblUnit.Text = "Unit / Sub Unit"
        '
        'pnlProduct
        '
        Me.pnlProduct.Controls.Add(Me.cmbProduct)
        Me.pnlProduct.Controls.Add(Me.lblProduct)
        Me.pnlProduct.Location = New System.Drawing.Point(803, 4)
        Me.pnlProduct.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlProduct.Name = "pnlProduct"
        Me.pnlProduct.Size = New System.Drawing.Size(361, 30)
        Me.pnlProduct.TabIndex = 222
        '
        'cmbProduct
        '
        Me.cmbProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbProduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProduct.FormattingEnabled = True
        Me.cmbProduct.Location = New System.Drawing.Point(59, 3)
        Me.cmbProduct.Name = "cmbProduct"
        Me.cmbProduct.Size = New System.Drawing.Size(285, 25)
        Me.cmbProduct.TabIndex = 0
        '
        'lblProduct
        '
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProduct.Location = New System.Drawing.Point(3, 9)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(54, 16)
        Me.lblProduct.TabIndex = 228
        Me.lblProduct.Text = "Product"
        '
        'uc_Graph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlProduct)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.pnlUnit)
        Me.Controls.Add(Me.pnlGraph)
        Me.Name = "uc_Graph"
        Me.Size = New System.Drawing.Size(1186, 683)
        Me.pnlGraph.ResumeLayout(False)
        Me.tbGraph.ResumeLayout(False)
        Me.tpGraphSettings.ResumeLayout(False)
        Me.tpGraphSettings.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.pnlXAxisTag.ResumeLayout(False)
        Me.pnlXAxisTag.PerformLayout()
        Me.grpLedgend.ResumeLayout(False)
        Me.grpLedgend.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlAxis_Y_P_Multiple_Title.ResumeLayout(False)
        Me.pnlAxis_Y_P_Multiple_Title.PerformLayout()
        Me.pnlAxis_Y_P_Multiple_Limit.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.pnlAxis_Y_S_Multiple_Title.ResumeLayout(False)
        Me.pnlAxis_Y_S_Multiple_Title.PerformLayout()
        Me.pnlAxis_Y_S_Multiple_Limit.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.tpGraphTags.ResumeLayout(False)
        Me.tpGraphTags.PerformLayout()
        CType(Me.grdGraphReportsTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlUnit.ResumeLayout(False)
        Me.pnlUnit.PerformLayout()
        Me.pnlProduct.ResumeLayout(False)
        Me.pnlProduct.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
