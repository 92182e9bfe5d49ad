<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Configure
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Configure))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TooltipAutoLogInterval = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbAutoLoginInterval = New System.Windows.Forms.ComboBox()
        Me.lblRecordId = New System.Windows.Forms.Label()
        Me.TooltipControlType = New System.Windows.Forms.Button()
        Me.TooltipDisplayEsignHeader = New System.Windows.Forms.Button()
        Me.cmbDisplayHeader = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TooltipForJSGrid = New System.Windows.Forms.Button()
        Me.TooltipWebMethod = New System.Windows.Forms.Button()
        Me.TooltipControlValidate = New System.Windows.Forms.Button()
        Me.TooltipTextLength = New System.Windows.Forms.Button()
        Me.TooltipMinvalue = New System.Windows.Forms.Button()
        Me.TooltipControlSuffix = New System.Windows.Forms.Button()
        Me.TooltipImageClass = New System.Windows.Forms.Button()
        Me.TooltipDefaultValue = New System.Windows.Forms.Button()
        Me.TooltipMaxvalue = New System.Windows.Forms.Button()
        Me.TooltipDisplayControl = New System.Windows.Forms.Button()
        Me.TooltipSource = New System.Windows.Forms.Button()
        Me.TooltipSQLQuery = New System.Windows.Forms.Button()
        Me.TooltipPopulateOnLoad = New System.Windows.Forms.Button()
        Me.TooltipNote = New System.Windows.Forms.Button()
        Me.tooltipDropdown = New System.Windows.Forms.Button()
        Me.TooltipControlText = New System.Windows.Forms.Button()
        Me.TooltipSRNo = New System.Windows.Forms.Button()
        Me.TooltipRowNo = New System.Windows.Forms.Button()
        Me.cmbSourceId = New System.Windows.Forms.ComboBox()
        Me.lblJSEvent = New System.Windows.Forms.Label()
        Me.lblControlId = New System.Windows.Forms.Label()
        Me.lblSubGroupId = New System.Windows.Forms.Label()
        Me.lblGroupId = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.grdJSEvents = New System.Windows.Forms.DataGridView()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cmbImageClass = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtWebMethod = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSqlQuery = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbDisplayControl = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbPopulateOnLoad = New System.Windows.Forms.ComboBox()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDefaultValue = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDropdownValue = New System.Windows.Forms.TextBox()
        Me.lblDropdown = New System.Windows.Forms.Label()
        Me.txtTextLength = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMaxValue = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMinValue = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkControlValidate = New System.Windows.Forms.CheckBox()
        Me.txtControlText = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbControlType = New System.Windows.Forms.ComboBox()
        Me.txtSettingGroupCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSettingCode = New System.Windows.Forms.Label()
        Me.txtSrNo = New System.Windows.Forms.TextBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.pnlTooltips = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtTooltip = New System.Windows.Forms.TextBox()
        Me.cmdTooltipClose = New System.Windows.Forms.Button()
        Me.pnlControlsList = New System.Windows.Forms.Panel()
        Me.cmdCloseControlList = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkControlsList = New System.Windows.Forms.CheckedListBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.grdJSEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTooltips.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlControlsList.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TooltipAutoLogInterval)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.cmbAutoLoginInterval)
        Me.Panel1.Controls.Add(Me.lblRecordId)
        Me.Panel1.Controls.Add(Me.TooltipControlType)
        Me.Panel1.Controls.Add(Me.TooltipDisplayEsignHeader)
        Me.Panel1.Controls.Add(Me.cmbDisplayHeader)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.TooltipForJSGrid)
        Me.Panel1.Controls.Add(Me.TooltipWebMethod)
        Me.Panel1.Controls.Add(Me.TooltipControlValidate)
        Me.Panel1.Controls.Add(Me.TooltipTextLength)
        Me.Panel1.Controls.Add(Me.TooltipMinvalue)
        Me.Panel1.Controls.Add(Me.TooltipControlSuffix)
        Me.Panel1.Controls.Add(Me.TooltipImageClass)
        Me.Panel1.Controls.Add(Me.TooltipDefaultValue)
        Me.Panel1.Controls.Add(Me.TooltipMaxvalue)
        Me.Panel1.Controls.Add(Me.TooltipDisplayControl)
        Me.Panel1.Controls.Add(Me.TooltipSource)
        Me.Panel1.Controls.Add(Me.TooltipSQLQuery)
        Me.Panel1.Controls.Add(Me.TooltipPopulateOnLoad)
        Me.Panel1.Controls.Add(Me.TooltipNote)
        Me.Panel1.Controls.Add(Me.tooltipDropdown)
        Me.Panel1.Controls.Add(Me.TooltipControlText)
        Me.Panel1.Controls.Add(Me.TooltipSRNo)
        Me.Panel1.Controls.Add(Me.TooltipRowNo)
        Me.Panel1.Controls.Add(Me.cmbSourceId)
        Me.Panel1.Controls.Add(Me.lblJSEvent)
        Me.Panel1.Controls.Add(Me.lblControlId)
        Me.Panel1.Controls.Add(Me.lblSubGroupId)
        Me.Panel1.Controls.Add(Me.lblGroupId)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.cmbImageClass)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.txtWebMethod)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.txtSqlQuery)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.cmbDisplayControl)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.cmbPopulateOnLoad)
        Me.Panel1.Controls.Add(Me.txtNote)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtDefaultValue)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.txtDropdownValue)
        Me.Panel1.Controls.Add(Me.lblDropdown)
        Me.Panel1.Controls.Add(Me.txtTextLength)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtMaxValue)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.txtMinValue)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.chkControlValidate)
        Me.Panel1.Controls.Add(Me.txtControlText)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSuffix)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.cmbControlType)
        Me.Panel1.Controls.Add(Me.txtSettingGroupCode)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblSettingCode)
        Me.Panel1.Controls.Add(Me.txtSrNo)
        Me.Panel1.Controls.Add(Me.lblCount)
        Me.Panel1.Location = New System.Drawing.Point(2, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1031, 682)
        Me.Panel1.TabIndex = 1
        '
        'TooltipAutoLogInterval
        '
        Me.TooltipAutoLogInterval.BackColor = System.Drawing.Color.Transparent
        Me.TooltipAutoLogInterval.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipAutoLogInterval.FlatAppearance.BorderSize = 0
        Me.TooltipAutoLogInterval.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipAutoLogInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipAutoLogInterval.ForeColor = System.Drawing.Color.Black
        Me.TooltipAutoLogInterval.Image = CType(resources.GetObject("TooltipAutoLogInterval.Image"), System.Drawing.Image)
        Me.TooltipAutoLogInterval.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipAutoLogInterval.Location = New System.Drawing.Point(987, 375)
        Me.TooltipAutoLogInterval.Name = "TooltipAutoLogInterval"
        Me.TooltipAutoLogInterval.Size = New System.Drawing.Size(29, 21)
        Me.TooltipAutoLogInterval.TabIndex = 372
        Me.ToolTip1.SetToolTip(Me.TooltipAutoLogInterval, resources.GetString("TooltipAutoLogInterval.ToolTip"))
        Me.TooltipAutoLogInterval.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(525, 380)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 16)
        Me.Label9.TabIndex = 371
        Me.Label9.Text = "Auto Log Interval"
        '
        'cmbAutoLoginInterval
        '
        Me.cmbAutoLoginInterval.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbAutoLoginInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoLoginInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAutoLoginInterval.FormattingEnabled = True
        Me.cmbAutoLoginInterval.Location = New System.Drawing.Point(663, 376)
        Me.cmbAutoLoginInterval.Name = "cmbAutoLoginInterval"
        Me.cmbAutoLoginInterval.Size = New System.Drawing.Size(315, 24)
        Me.cmbAutoLoginInterval.TabIndex = 20
        '
        'lblRecordId
        '
        Me.lblRecordId.AutoSize = True
        Me.lblRecordId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecordId.Location = New System.Drawing.Point(527, 378)
        Me.lblRecordId.Name = "lblRecordId"
        Me.lblRecordId.Size = New System.Drawing.Size(0, 16)
        Me.lblRecordId.TabIndex = 369
        Me.lblRecordId.Visible = False
        '
        'TooltipControlType
        '
        Me.TooltipControlType.BackColor = System.Drawing.Color.Transparent
        Me.TooltipControlType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipControlType.FlatAppearance.BorderSize = 0
        Me.TooltipControlType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipControlType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipControlType.ForeColor = System.Drawing.Color.Black
        Me.TooltipControlType.Image = CType(resources.GetObject("TooltipControlType.Image"), System.Drawing.Image)
        Me.TooltipControlType.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipControlType.Location = New System.Drawing.Point(985, 43)
        Me.TooltipControlType.Name = "TooltipControlType"
        Me.TooltipControlType.Size = New System.Drawing.Size(29, 21)
        Me.TooltipControlType.TabIndex = 368
        Me.ToolTip1.SetToolTip(Me.TooltipControlType, "Type of Control")
        Me.TooltipControlType.UseVisualStyleBackColor = False
        '
        'TooltipDisplayEsignHeader
        '
        Me.TooltipDisplayEsignHeader.BackColor = System.Drawing.Color.Transparent
        Me.TooltipDisplayEsignHeader.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipDisplayEsignHeader.FlatAppearance.BorderSize = 0
        Me.TooltipDisplayEsignHeader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipDisplayEsignHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipDisplayEsignHeader.ForeColor = System.Drawing.Color.Black
        Me.TooltipDisplayEsignHeader.Image = CType(resources.GetObject("TooltipDisplayEsignHeader.Image"), System.Drawing.Image)
        Me.TooltipDisplayEsignHeader.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipDisplayEsignHeader.Location = New System.Drawing.Point(460, 375)
        Me.TooltipDisplayEsignHeader.Name = "TooltipDisplayEsignHeader"
        Me.TooltipDisplayEsignHeader.Size = New System.Drawing.Size(29, 21)
        Me.TooltipDisplayEsignHeader.TabIndex = 367
        Me.ToolTip1.SetToolTip(Me.TooltipDisplayEsignHeader, "Esign Headers for Esign Report will display or not : Yes / No")
        Me.TooltipDisplayEsignHeader.UseVisualStyleBackColor = False
        '
        'cmbDisplayHeader
        '
        Me.cmbDisplayHeader.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbDisplayHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDisplayHeader.Enabled = False
        Me.cmbDisplayHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDisplayHeader.FormattingEnabled = True
        Me.cmbDisplayHeader.Location = New System.Drawing.Point(163, 375)
        Me.cmbDisplayHeader.Name = "cmbDisplayHeader"
        Me.cmbDisplayHeader.Size = New System.Drawing.Size(293, 24)
        Me.cmbDisplayHeader.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 378)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 16)
        Me.Label5.TabIndex = 364
        Me.Label5.Text = "Display Esign Header"
        '
        'TooltipForJSGrid
        '
        Me.TooltipForJSGrid.BackColor = System.Drawing.Color.Transparent
        Me.TooltipForJSGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipForJSGrid.FlatAppearance.BorderSize = 0
        Me.TooltipForJSGrid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipForJSGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipForJSGrid.ForeColor = System.Drawing.Color.Black
        Me.TooltipForJSGrid.Image = CType(resources.GetObject("TooltipForJSGrid.Image"), System.Drawing.Image)
        Me.TooltipForJSGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipForJSGrid.Location = New System.Drawing.Point(985, 458)
        Me.TooltipForJSGrid.Name = "TooltipForJSGrid"
        Me.TooltipForJSGrid.Size = New System.Drawing.Size(29, 21)
        Me.TooltipForJSGrid.TabIndex = 362
        Me.ToolTip1.SetToolTip(Me.TooltipForJSGrid, "These are the javascripts functions to be shoot for this control")
        Me.TooltipForJSGrid.UseVisualStyleBackColor = False
        '
        'TooltipWebMethod
        '
        Me.TooltipWebMethod.BackColor = System.Drawing.Color.Transparent
        Me.TooltipWebMethod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipWebMethod.FlatAppearance.BorderSize = 0
        Me.TooltipWebMethod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipWebMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipWebMethod.ForeColor = System.Drawing.Color.Black
        Me.TooltipWebMethod.Image = CType(resources.GetObject("TooltipWebMethod.Image"), System.Drawing.Image)
        Me.TooltipWebMethod.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipWebMethod.Location = New System.Drawing.Point(463, 305)
        Me.TooltipWebMethod.Name = "TooltipWebMethod"
        Me.TooltipWebMethod.Size = New System.Drawing.Size(29, 21)
        Me.TooltipWebMethod.TabIndex = 361
        Me.ToolTip1.SetToolTip(Me.TooltipWebMethod, "Web method")
        Me.TooltipWebMethod.UseVisualStyleBackColor = False
        '
        'TooltipControlValidate
        '
        Me.TooltipControlValidate.BackColor = System.Drawing.Color.Transparent
        Me.TooltipControlValidate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipControlValidate.FlatAppearance.BorderSize = 0
        Me.TooltipControlValidate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipControlValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipControlValidate.ForeColor = System.Drawing.Color.Black
        Me.TooltipControlValidate.Image = CType(resources.GetObject("TooltipControlValidate.Image"), System.Drawing.Image)
        Me.TooltipControlValidate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipControlValidate.Location = New System.Drawing.Point(817, 110)
        Me.TooltipControlValidate.Name = "TooltipControlValidate"
        Me.TooltipControlValidate.Size = New System.Drawing.Size(29, 21)
        Me.TooltipControlValidate.TabIndex = 360
        Me.ToolTip1.SetToolTip(Me.TooltipControlValidate, "if Control is Required then check the checkbox else uncheck it.")
        Me.TooltipControlValidate.UseVisualStyleBackColor = False
        '
        'TooltipTextLength
        '
        Me.TooltipTextLength.BackColor = System.Drawing.Color.Transparent
        Me.TooltipTextLength.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipTextLength.FlatAppearance.BorderSize = 0
        Me.TooltipTextLength.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipTextLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipTextLength.ForeColor = System.Drawing.Color.Black
        Me.TooltipTextLength.Image = CType(resources.GetObject("TooltipTextLength.Image"), System.Drawing.Image)
        Me.TooltipTextLength.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipTextLength.Location = New System.Drawing.Point(460, 171)
        Me.TooltipTextLength.Name = "TooltipTextLength"
        Me.TooltipTextLength.Size = New System.Drawing.Size(29, 21)
        Me.TooltipTextLength.TabIndex = 358
        Me.ToolTip1.SetToolTip(Me.TooltipTextLength, "Control's Text length for Textbox")
        Me.TooltipTextLength.UseVisualStyleBackColor = False
        '
        'TooltipMinvalue
        '
        Me.TooltipMinvalue.BackColor = System.Drawing.Color.Transparent
        Me.TooltipMinvalue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipMinvalue.FlatAppearance.BorderSize = 0
        Me.TooltipMinvalue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipMinvalue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipMinvalue.ForeColor = System.Drawing.Color.Black
        Me.TooltipMinvalue.Image = CType(resources.GetObject("TooltipMinvalue.Image"), System.Drawing.Image)
        Me.TooltipMinvalue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipMinvalue.Location = New System.Drawing.Point(462, 142)
        Me.TooltipMinvalue.Name = "TooltipMinvalue"
        Me.TooltipMinvalue.Size = New System.Drawing.Size(29, 21)
        Me.TooltipMinvalue.TabIndex = 357
        Me.ToolTip1.SetToolTip(Me.TooltipMinvalue, "Control's Minimum value for numeric textbox")
        Me.TooltipMinvalue.UseVisualStyleBackColor = False
        '
        'TooltipControlSuffix
        '
        Me.TooltipControlSuffix.BackColor = System.Drawing.Color.Transparent
        Me.TooltipControlSuffix.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipControlSuffix.FlatAppearance.BorderSize = 0
        Me.TooltipControlSuffix.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipControlSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipControlSuffix.ForeColor = System.Drawing.Color.Black
        Me.TooltipControlSuffix.Image = CType(resources.GetObject("TooltipControlSuffix.Image"), System.Drawing.Image)
        Me.TooltipControlSuffix.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipControlSuffix.Location = New System.Drawing.Point(463, 78)
        Me.TooltipControlSuffix.Name = "TooltipControlSuffix"
        Me.TooltipControlSuffix.Size = New System.Drawing.Size(29, 21)
        Me.TooltipControlSuffix.TabIndex = 356
        Me.ToolTip1.SetToolTip(Me.TooltipControlSuffix, resources.GetString("TooltipControlSuffix.ToolTip"))
        Me.TooltipControlSuffix.UseVisualStyleBackColor = False
        '
        'TooltipImageClass
        '
        Me.TooltipImageClass.BackColor = System.Drawing.Color.Transparent
        Me.TooltipImageClass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipImageClass.FlatAppearance.BorderSize = 0
        Me.TooltipImageClass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipImageClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipImageClass.ForeColor = System.Drawing.Color.Black
        Me.TooltipImageClass.Image = CType(resources.GetObject("TooltipImageClass.Image"), System.Drawing.Image)
        Me.TooltipImageClass.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipImageClass.Location = New System.Drawing.Point(985, 342)
        Me.TooltipImageClass.Name = "TooltipImageClass"
        Me.TooltipImageClass.Size = New System.Drawing.Size(29, 21)
        Me.TooltipImageClass.TabIndex = 355
        Me.ToolTip1.SetToolTip(Me.TooltipImageClass, "Image class for control")
        Me.TooltipImageClass.UseVisualStyleBackColor = False
        '
        'TooltipDefaultValue
        '
        Me.TooltipDefaultValue.BackColor = System.Drawing.Color.Transparent
        Me.TooltipDefaultValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipDefaultValue.FlatAppearance.BorderSize = 0
        Me.TooltipDefaultValue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipDefaultValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipDefaultValue.ForeColor = System.Drawing.Color.Black
        Me.TooltipDefaultValue.Image = CType(resources.GetObject("TooltipDefaultValue.Image"), System.Drawing.Image)
        Me.TooltipDefaultValue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipDefaultValue.Location = New System.Drawing.Point(985, 169)
        Me.TooltipDefaultValue.Name = "TooltipDefaultValue"
        Me.TooltipDefaultValue.Size = New System.Drawing.Size(29, 21)
        Me.TooltipDefaultValue.TabIndex = 354
        Me.ToolTip1.SetToolTip(Me.TooltipDefaultValue, "Default value for control")
        Me.TooltipDefaultValue.UseVisualStyleBackColor = False
        '
        'TooltipMaxvalue
        '
        Me.TooltipMaxvalue.BackColor = System.Drawing.Color.Transparent
        Me.TooltipMaxvalue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipMaxvalue.FlatAppearance.BorderSize = 0
        Me.TooltipMaxvalue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipMaxvalue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipMaxvalue.ForeColor = System.Drawing.Color.Black
        Me.TooltipMaxvalue.Image = CType(resources.GetObject("TooltipMaxvalue.Image"), System.Drawing.Image)
        Me.TooltipMaxvalue.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipMaxvalue.Location = New System.Drawing.Point(985, 137)
        Me.TooltipMaxvalue.Name = "TooltipMaxvalue"
        Me.TooltipMaxvalue.Size = New System.Drawing.Size(29, 21)
        Me.TooltipMaxvalue.TabIndex = 353
        Me.ToolTip1.SetToolTip(Me.TooltipMaxvalue, "Control's Maximum value for numeric textbox")
        Me.TooltipMaxvalue.UseVisualStyleBackColor = False
        '
        'TooltipDisplayControl
        '
        Me.TooltipDisplayControl.BackColor = System.Drawing.Color.Transparent
        Me.TooltipDisplayControl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipDisplayControl.FlatAppearance.BorderSize = 0
        Me.TooltipDisplayControl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipDisplayControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipDisplayControl.ForeColor = System.Drawing.Color.Black
        Me.TooltipDisplayControl.Image = CType(resources.GetObject("TooltipDisplayControl.Image"), System.Drawing.Image)
        Me.TooltipDisplayControl.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipDisplayControl.Location = New System.Drawing.Point(463, 271)
        Me.TooltipDisplayControl.Name = "TooltipDisplayControl"
        Me.TooltipDisplayControl.Size = New System.Drawing.Size(29, 21)
        Me.TooltipDisplayControl.TabIndex = 352
        Me.ToolTip1.SetToolTip(Me.TooltipDisplayControl, "Control should be displayed or not")
        Me.TooltipDisplayControl.UseVisualStyleBackColor = False
        '
        'TooltipSource
        '
        Me.TooltipSource.BackColor = System.Drawing.Color.Transparent
        Me.TooltipSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipSource.FlatAppearance.BorderSize = 0
        Me.TooltipSource.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipSource.ForeColor = System.Drawing.Color.Black
        Me.TooltipSource.Image = CType(resources.GetObject("TooltipSource.Image"), System.Drawing.Image)
        Me.TooltipSource.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipSource.Location = New System.Drawing.Point(463, 342)
        Me.TooltipSource.Name = "TooltipSource"
        Me.TooltipSource.Size = New System.Drawing.Size(29, 21)
        Me.TooltipSource.TabIndex = 351
        Me.ToolTip1.SetToolTip(Me.TooltipSource, "Database Source through which control will get populated")
        Me.TooltipSource.UseVisualStyleBackColor = False
        '
        'TooltipSQLQuery
        '
        Me.TooltipSQLQuery.BackColor = System.Drawing.Color.Transparent
        Me.TooltipSQLQuery.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipSQLQuery.FlatAppearance.BorderSize = 0
        Me.TooltipSQLQuery.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipSQLQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipSQLQuery.ForeColor = System.Drawing.Color.Black
        Me.TooltipSQLQuery.Image = CType(resources.GetObject("TooltipSQLQuery.Image"), System.Drawing.Image)
        Me.TooltipSQLQuery.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipSQLQuery.Location = New System.Drawing.Point(985, 293)
        Me.TooltipSQLQuery.Name = "TooltipSQLQuery"
        Me.TooltipSQLQuery.Size = New System.Drawing.Size(29, 21)
        Me.TooltipSQLQuery.TabIndex = 350
        Me.ToolTip1.SetToolTip(Me.TooltipSQLQuery, "Sql Query through which controls should be populated")
        Me.TooltipSQLQuery.UseVisualStyleBackColor = False
        '
        'TooltipPopulateOnLoad
        '
        Me.TooltipPopulateOnLoad.BackColor = System.Drawing.Color.Transparent
        Me.TooltipPopulateOnLoad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipPopulateOnLoad.FlatAppearance.BorderSize = 0
        Me.TooltipPopulateOnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipPopulateOnLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipPopulateOnLoad.ForeColor = System.Drawing.Color.Black
        Me.TooltipPopulateOnLoad.Image = CType(resources.GetObject("TooltipPopulateOnLoad.Image"), System.Drawing.Image)
        Me.TooltipPopulateOnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipPopulateOnLoad.Location = New System.Drawing.Point(463, 110)
        Me.TooltipPopulateOnLoad.Name = "TooltipPopulateOnLoad"
        Me.TooltipPopulateOnLoad.Size = New System.Drawing.Size(29, 21)
        Me.TooltipPopulateOnLoad.TabIndex = 349
        Me.ToolTip1.SetToolTip(Me.TooltipPopulateOnLoad, "Control should populate on load : Yes or No")
        Me.TooltipPopulateOnLoad.UseVisualStyleBackColor = False
        '
        'TooltipNote
        '
        Me.TooltipNote.BackColor = System.Drawing.Color.Transparent
        Me.TooltipNote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipNote.FlatAppearance.BorderSize = 0
        Me.TooltipNote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipNote.ForeColor = System.Drawing.Color.Black
        Me.TooltipNote.Image = CType(resources.GetObject("TooltipNote.Image"), System.Drawing.Image)
        Me.TooltipNote.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipNote.Location = New System.Drawing.Point(985, 222)
        Me.TooltipNote.Name = "TooltipNote"
        Me.TooltipNote.Size = New System.Drawing.Size(29, 21)
        Me.TooltipNote.TabIndex = 347
        Me.ToolTip1.SetToolTip(Me.TooltipNote, "Note")
        Me.TooltipNote.UseVisualStyleBackColor = False
        '
        'tooltipDropdown
        '
        Me.tooltipDropdown.BackColor = System.Drawing.Color.Transparent
        Me.tooltipDropdown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.tooltipDropdown.FlatAppearance.BorderSize = 0
        Me.tooltipDropdown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.tooltipDropdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tooltipDropdown.ForeColor = System.Drawing.Color.Black
        Me.tooltipDropdown.Image = CType(resources.GetObject("tooltipDropdown.Image"), System.Drawing.Image)
        Me.tooltipDropdown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tooltipDropdown.Location = New System.Drawing.Point(463, 222)
        Me.tooltipDropdown.Name = "tooltipDropdown"
        Me.tooltipDropdown.Size = New System.Drawing.Size(29, 21)
        Me.tooltipDropdown.TabIndex = 346
        Me.ToolTip1.SetToolTip(Me.tooltipDropdown, "For Dropdown ")
        Me.tooltipDropdown.UseVisualStyleBackColor = False
        '
        'TooltipControlText
        '
        Me.TooltipControlText.BackColor = System.Drawing.Color.Transparent
        Me.TooltipControlText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipControlText.FlatAppearance.BorderSize = 0
        Me.TooltipControlText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipControlText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipControlText.ForeColor = System.Drawing.Color.Black
        Me.TooltipControlText.Image = CType(resources.GetObject("TooltipControlText.Image"), System.Drawing.Image)
        Me.TooltipControlText.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipControlText.Location = New System.Drawing.Point(985, 79)
        Me.TooltipControlText.Name = "TooltipControlText"
        Me.TooltipControlText.Size = New System.Drawing.Size(29, 21)
        Me.TooltipControlText.TabIndex = 345
        Me.ToolTip1.SetToolTip(Me.TooltipControlText, "Control's label's text")
        Me.TooltipControlText.UseVisualStyleBackColor = False
        '
        'TooltipSRNo
        '
        Me.TooltipSRNo.BackColor = System.Drawing.Color.Transparent
        Me.TooltipSRNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipSRNo.FlatAppearance.BorderSize = 0
        Me.TooltipSRNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipSRNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipSRNo.ForeColor = System.Drawing.Color.Black
        Me.TooltipSRNo.Image = CType(resources.GetObject("TooltipSRNo.Image"), System.Drawing.Image)
        Me.TooltipSRNo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipSRNo.Location = New System.Drawing.Point(462, 44)
        Me.TooltipSRNo.Name = "TooltipSRNo"
        Me.TooltipSRNo.Size = New System.Drawing.Size(29, 21)
        Me.TooltipSRNo.TabIndex = 344
        Me.ToolTip1.SetToolTip(Me.TooltipSRNo, "Control's sequence in particular Row")
        Me.TooltipSRNo.UseVisualStyleBackColor = False
        '
        'TooltipRowNo
        '
        Me.TooltipRowNo.BackColor = System.Drawing.Color.Transparent
        Me.TooltipRowNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TooltipRowNo.FlatAppearance.BorderSize = 0
        Me.TooltipRowNo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TooltipRowNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TooltipRowNo.ForeColor = System.Drawing.Color.Black
        Me.TooltipRowNo.Image = CType(resources.GetObject("TooltipRowNo.Image"), System.Drawing.Image)
        Me.TooltipRowNo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TooltipRowNo.Location = New System.Drawing.Point(463, 12)
        Me.TooltipRowNo.Name = "TooltipRowNo"
        Me.TooltipRowNo.Size = New System.Drawing.Size(29, 21)
        Me.TooltipRowNo.TabIndex = 343
        Me.ToolTip1.SetToolTip(Me.TooltipRowNo, "Row No. of control")
        Me.TooltipRowNo.UseVisualStyleBackColor = False
        '
        'cmbSourceId
        '
        Me.cmbSourceId.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSourceId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSourceId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSourceId.FormattingEnabled = True
        Me.cmbSourceId.Location = New System.Drawing.Point(164, 340)
        Me.cmbSourceId.Name = "cmbSourceId"
        Me.cmbSourceId.Size = New System.Drawing.Size(294, 24)
        Me.cmbSourceId.TabIndex = 17
        '
        'lblJSEvent
        '
        Me.lblJSEvent.AutoSize = True
        Me.lblJSEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblJSEvent.Location = New System.Drawing.Point(483, 117)
        Me.lblJSEvent.Name = "lblJSEvent"
        Me.lblJSEvent.Size = New System.Drawing.Size(0, 16)
        Me.lblJSEvent.TabIndex = 341
        Me.lblJSEvent.Visible = False
        '
        'lblControlId
        '
        Me.lblControlId.AutoSize = True
        Me.lblControlId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControlId.Location = New System.Drawing.Point(457, 258)
        Me.lblControlId.Name = "lblControlId"
        Me.lblControlId.Size = New System.Drawing.Size(0, 16)
        Me.lblControlId.TabIndex = 339
        Me.lblControlId.Visible = False
        '
        'lblSubGroupId
        '
        Me.lblSubGroupId.AutoSize = True
        Me.lblSubGroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubGroupId.Location = New System.Drawing.Point(560, 230)
        Me.lblSubGroupId.Name = "lblSubGroupId"
        Me.lblSubGroupId.Size = New System.Drawing.Size(0, 16)
        Me.lblSubGroupId.TabIndex = 338
        Me.lblSubGroupId.Visible = False
        '
        'lblGroupId
        '
        Me.lblGroupId.AutoSize = True
        Me.lblGroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupId.Location = New System.Drawing.Point(74, 12)
        Me.lblGroupId.Name = "lblGroupId"
        Me.lblGroupId.Size = New System.Drawing.Size(0, 16)
        Me.lblGroupId.TabIndex = 337
        Me.lblGroupId.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdSave)
        Me.GroupBox1.Controls.Add(Me.cmdClose)
        Me.GroupBox1.Controls.Add(Me.grdJSEvents)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 407)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(973, 268)
        Me.GroupBox1.TabIndex = 336
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Event Configuration"
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.Transparent
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSave.FlatAppearance.BorderSize = 0
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.Black
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(298, 220)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(103, 34)
        Me.cmdSave.TabIndex = 21
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdClose.FlatAppearance.BorderSize = 0
        Me.cmdClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.cmdClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.Black
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(437, 220)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(103, 34)
        Me.cmdClose.TabIndex = 22
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'grdJSEvents
        '
        Me.grdJSEvents.AllowUserToAddRows = False
        Me.grdJSEvents.AllowUserToDeleteRows = False
        Me.grdJSEvents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdJSEvents.Location = New System.Drawing.Point(9, 17)
        Me.grdJSEvents.Name = "grdJSEvents"
        Me.grdJSEvents.ReadOnly = True
        Me.grdJSEvents.RowHeadersVisible = False
        Me.grdJSEvents.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdJSEvents.Size = New System.Drawing.Size(958, 191)
        Me.grdJSEvents.TabIndex = 297
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(527, 344)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 16)
        Me.Label18.TabIndex = 335
        Me.Label18.Text = "Control Image Class"
        '
        'cmbImageClass
        '
        Me.cmbImageClass.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbImageClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbImageClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbImageClass.FormattingEnabled = True
        Me.cmbImageClass.Location = New System.Drawing.Point(663, 340)
        Me.cmbImageClass.Name = "cmbImageClass"
        Me.cmbImageClass.Size = New System.Drawing.Size(316, 24)
        Me.cmbImageClass.TabIndex = 18
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(7, 344)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(51, 16)
        Me.Label17.TabIndex = 333
        Me.Label17.Text = "Source"
        '
        'txtWebMethod
        '
        Me.txtWebMethod.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtWebMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWebMethod.Location = New System.Drawing.Point(164, 305)
        Me.txtWebMethod.MaxLength = 200
        Me.txtWebMethod.Name = "txtWebMethod"
        Me.txtWebMethod.Size = New System.Drawing.Size(292, 22)
        Me.txtWebMethod.TabIndex = 16
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(7, 308)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(85, 16)
        Me.Label16.TabIndex = 331
        Me.Label16.Text = "Web Method"
        '
        'txtSqlQuery
        '
        Me.txtSqlQuery.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSqlQuery.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSqlQuery.Location = New System.Drawing.Point(663, 271)
        Me.txtSqlQuery.MaxLength = 1000
        Me.txtSqlQuery.Multiline = True
        Me.txtSqlQuery.Name = "txtSqlQuery"
        Me.txtSqlQuery.Size = New System.Drawing.Size(316, 64)
        Me.txtSqlQuery.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(527, 291)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(73, 16)
        Me.Label15.TabIndex = 329
        Me.Label15.Text = "SQL Query"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 276)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 16)
        Me.Label14.TabIndex = 327
        Me.Label14.Text = "Display Control"
        '
        'cmbDisplayControl
        '
        Me.cmbDisplayControl.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbDisplayControl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDisplayControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDisplayControl.FormattingEnabled = True
        Me.cmbDisplayControl.Location = New System.Drawing.Point(164, 272)
        Me.cmbDisplayControl.Name = "cmbDisplayControl"
        Me.cmbDisplayControl.Size = New System.Drawing.Size(294, 24)
        Me.cmbDisplayControl.TabIndex = 14
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(8, 112)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(114, 16)
        Me.Label13.TabIndex = 325
        Me.Label13.Text = "Populate on Load"
        '
        'cmbPopulateOnLoad
        '
        Me.cmbPopulateOnLoad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbPopulateOnLoad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPopulateOnLoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPopulateOnLoad.FormattingEnabled = True
        Me.cmbPopulateOnLoad.Location = New System.Drawing.Point(164, 108)
        Me.cmbPopulateOnLoad.Name = "cmbPopulateOnLoad"
        Me.cmbPopulateOnLoad.Size = New System.Drawing.Size(293, 24)
        Me.cmbPopulateOnLoad.TabIndex = 6
        '
        'txtNote
        '
        Me.txtNote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.Location = New System.Drawing.Point(663, 200)
        Me.txtNote.MaxLength = 1000
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(316, 64)
        Me.txtNote.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(527, 227)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(37, 16)
        Me.Label11.TabIndex = 321
        Me.Label11.Text = "Note"
        '
        'txtDefaultValue
        '
        Me.txtDefaultValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtDefaultValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDefaultValue.Location = New System.Drawing.Point(663, 170)
        Me.txtDefaultValue.MaxLength = 200
        Me.txtDefaultValue.Name = "txtDefaultValue"
        Me.txtDefaultValue.Size = New System.Drawing.Size(316, 22)
        Me.txtDefaultValue.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(527, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(133, 16)
        Me.Label10.TabIndex = 319
        Me.Label10.Text = "Control Default Value"
        '
        'txtDropdownValue
        '
        Me.txtDropdownValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtDropdownValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDropdownValue.Location = New System.Drawing.Point(164, 200)
        Me.txtDropdownValue.MaxLength = 1000
        Me.txtDropdownValue.Multiline = True
        Me.txtDropdownValue.Name = "txtDropdownValue"
        Me.txtDropdownValue.Size = New System.Drawing.Size(294, 64)
        Me.txtDropdownValue.TabIndex = 12
        '
        'lblDropdown
        '
        Me.lblDropdown.AutoSize = True
        Me.lblDropdown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDropdown.Location = New System.Drawing.Point(8, 227)
        Me.lblDropdown.Name = "lblDropdown"
        Me.lblDropdown.Size = New System.Drawing.Size(153, 16)
        Me.lblDropdown.TabIndex = 317
        Me.lblDropdown.Text = "Control Dropdown Value"
        '
        'txtTextLength
        '
        Me.txtTextLength.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtTextLength.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTextLength.Location = New System.Drawing.Point(164, 170)
        Me.txtTextLength.MaxLength = 50
        Me.txtTextLength.Name = "txtTextLength"
        Me.txtTextLength.Size = New System.Drawing.Size(292, 22)
        Me.txtTextLength.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(122, 16)
        Me.Label8.TabIndex = 315
        Me.Label8.Text = "Control Text Length"
        '
        'txtMaxValue
        '
        Me.txtMaxValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtMaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxValue.Location = New System.Drawing.Point(663, 141)
        Me.txtMaxValue.MaxLength = 50
        Me.txtMaxValue.Name = "txtMaxValue"
        Me.txtMaxValue.Size = New System.Drawing.Size(316, 22)
        Me.txtMaxValue.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(527, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 16)
        Me.Label6.TabIndex = 313
        Me.Label6.Text = "Control Max Value"
        '
        'txtMinValue
        '
        Me.txtMinValue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtMinValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinValue.Location = New System.Drawing.Point(164, 141)
        Me.txtMinValue.MaxLength = 50
        Me.txtMinValue.Name = "txtMinValue"
        Me.txtMinValue.Size = New System.Drawing.Size(292, 22)
        Me.txtMinValue.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 16)
        Me.Label7.TabIndex = 311
        Me.Label7.Text = "Control Min Value"
        '
        'chkControlValidate
        '
        Me.chkControlValidate.AutoSize = True
        Me.chkControlValidate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkControlValidate.Location = New System.Drawing.Point(663, 110)
        Me.chkControlValidate.Margin = New System.Windows.Forms.Padding(2)
        Me.chkControlValidate.Name = "chkControlValidate"
        Me.chkControlValidate.Size = New System.Drawing.Size(127, 21)
        Me.chkControlValidate.TabIndex = 7
        Me.chkControlValidate.Text = "Control Validate"
        Me.chkControlValidate.UseVisualStyleBackColor = True
        '
        'txtControlText
        '
        Me.txtControlText.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtControlText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControlText.Location = New System.Drawing.Point(663, 78)
        Me.txtControlText.MaxLength = 200
        Me.txtControlText.Name = "txtControlText"
        Me.txtControlText.Size = New System.Drawing.Size(316, 22)
        Me.txtControlText.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(527, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 306
        Me.Label4.Text = "Control Text"
        '
        'txtSuffix
        '
        Me.txtSuffix.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuffix.Location = New System.Drawing.Point(164, 78)
        Me.txtSuffix.MaxLength = 200
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(292, 22)
        Me.txtSuffix.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 16)
        Me.Label3.TabIndex = 304
        Me.Label3.Text = "Control Suffix"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(527, 47)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 16)
        Me.Label20.TabIndex = 302
        Me.Label20.Text = "Control Type"
        '
        'cmbControlType
        '
        Me.cmbControlType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbControlType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbControlType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbControlType.FormattingEnabled = True
        Me.cmbControlType.Location = New System.Drawing.Point(663, 43)
        Me.cmbControlType.Name = "cmbControlType"
        Me.cmbControlType.Size = New System.Drawing.Size(316, 24)
        Me.cmbControlType.TabIndex = 3
        '
        'txtSettingGroupCode
        '
        Me.txtSettingGroupCode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSettingGroupCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSettingGroupCode.Location = New System.Drawing.Point(164, 12)
        Me.txtSettingGroupCode.MaxLength = 200
        Me.txtSettingGroupCode.Name = "txtSettingGroupCode"
        Me.txtSettingGroupCode.Size = New System.Drawing.Size(292, 22)
        Me.txtSettingGroupCode.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 16)
        Me.Label1.TabIndex = 300
        Me.Label1.Text = "Row No."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(527, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 298
        Me.Label2.Text = "Setting Code"
        '
        'lblSettingCode
        '
        Me.lblSettingCode.AutoSize = True
        Me.lblSettingCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingCode.Location = New System.Drawing.Point(663, 15)
        Me.lblSettingCode.Name = "lblSettingCode"
        Me.lblSettingCode.Size = New System.Drawing.Size(143, 16)
        Me.lblSettingCode.TabIndex = 297
        Me.lblSettingCode.Text = "Setting Group Code"
        '
        'txtSrNo
        '
        Me.txtSrNo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtSrNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSrNo.Location = New System.Drawing.Point(164, 43)
        Me.txtSrNo.MaxLength = 200
        Me.txtSrNo.Name = "txtSrNo"
        Me.txtSrNo.Size = New System.Drawing.Size(292, 22)
        Me.txtSrNo.TabIndex = 2
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(8, 47)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(74, 16)
        Me.lblCount.TabIndex = 296
        Me.lblCount.Text = "Column No"
        '
        'pnlTooltips
        '
        Me.pnlTooltips.AutoScroll = True
        Me.pnlTooltips.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTooltips.Controls.Add(Me.Panel2)
        Me.pnlTooltips.Controls.Add(Me.Button1)
        Me.pnlTooltips.Controls.Add(Me.cmdTooltipClose)
        Me.pnlTooltips.Location = New System.Drawing.Point(159, 161)
        Me.pnlTooltips.Name = "pnlTooltips"
        Me.pnlTooltips.Size = New System.Drawing.Size(772, 220)
        Me.pnlTooltips.TabIndex = 366
        Me.pnlTooltips.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(288, 185)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(79, 32)
        Me.Button1.TabIndex = 343
        Me.Button1.Text = "Copy Text"
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtTooltip)
        Me.Panel2.Location = New System.Drawing.Point(3, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(764, 179)
        Me.Panel2.TabIndex = 342
        '
        'txtTooltip
        '
        Me.txtTooltip.Enabled = False
        Me.txtTooltip.ForeColor = System.Drawing.Color.Blue
        Me.txtTooltip.Location = New System.Drawing.Point(6, 7)
        Me.txtTooltip.Multiline = True
        Me.txtTooltip.Name = "txtTooltip"
        Me.txtTooltip.Size = New System.Drawing.Size(758, 169)
        Me.txtTooltip.TabIndex = 0
        '
        'cmdTooltipClose
        '
        Me.cmdTooltipClose.BackColor = System.Drawing.Color.Transparent
        Me.cmdTooltipClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdTooltipClose.FlatAppearance.BorderSize = 0
        Me.cmdTooltipClose.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.cmdTooltipClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.cmdTooltipClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTooltipClose.ForeColor = System.Drawing.Color.Black
        Me.cmdTooltipClose.Image = CType(resources.GetObject("cmdTooltipClose.Image"), System.Drawing.Image)
        Me.cmdTooltipClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdTooltipClose.Location = New System.Drawing.Point(397, 185)
        Me.cmdTooltipClose.Name = "cmdTooltipClose"
        Me.cmdTooltipClose.Size = New System.Drawing.Size(79, 32)
        Me.cmdTooltipClose.TabIndex = 341
        Me.cmdTooltipClose.Text = "&Close"
        Me.cmdTooltipClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTooltipClose.UseVisualStyleBackColor = False
        '
        'pnlControlsList
        '
        Me.pnlControlsList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlControlsList.Controls.Add(Me.cmdCloseControlList)
        Me.pnlControlsList.Controls.Add(Me.Label19)
        Me.pnlControlsList.Controls.Add(Me.chkControlsList)
        Me.pnlControlsList.Location = New System.Drawing.Point(261, 183)
        Me.pnlControlsList.Name = "pnlControlsList"
        Me.pnlControlsList.Size = New System.Drawing.Size(389, 329)
        Me.pnlControlsList.TabIndex = 340
        Me.pnlControlsList.Visible = False
        '
        'cmdCloseControlList
        '
        Me.cmdCloseControlList.BackColor = System.Drawing.Color.Transparent
        Me.cmdCloseControlList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdCloseControlList.FlatAppearance.BorderSize = 0
        Me.cmdCloseControlList.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Silver
        Me.cmdCloseControlList.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.cmdCloseControlList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCloseControlList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseControlList.ForeColor = System.Drawing.Color.Black
        Me.cmdCloseControlList.Image = CType(resources.GetObject("cmdCloseControlList.Image"), System.Drawing.Image)
        Me.cmdCloseControlList.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCloseControlList.Location = New System.Drawing.Point(170, 290)
        Me.cmdCloseControlList.Name = "cmdCloseControlList"
        Me.cmdCloseControlList.Size = New System.Drawing.Size(79, 34)
        Me.cmdCloseControlList.TabIndex = 341
        Me.cmdCloseControlList.Text = "&Close"
        Me.cmdCloseControlList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCloseControlList.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(2, 112)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(101, 16)
        Me.Label19.TabIndex = 324
        Me.Label19.Text = "Select Controls "
        '
        'chkControlsList
        '
        Me.chkControlsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkControlsList.FormattingEnabled = True
        Me.chkControlsList.Location = New System.Drawing.Point(103, 8)
        Me.chkControlsList.Name = "chkControlsList"
        Me.chkControlsList.Size = New System.Drawing.Size(278, 276)
        Me.chkControlsList.TabIndex = 8
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'Configure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1037, 682)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlControlsList)
        Me.Controls.Add(Me.pnlTooltips)
        Me.Name = "Configure"
        Me.Text = "Configure"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.grdJSEvents, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTooltips.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlControlsList.ResumeLayout(False)
        Me.pnlControlsList.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblControlId As System.Windows.Forms.Label
    Friend WithEvents lblSubGroupId As System.Windows.Forms.Label
    Friend WithEvents lblGroupId As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmbImageClass As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtWebMethod As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSqlQuery As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbDisplayControl As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbPopulateOnLoad As System.Windows.Forms.ComboBox
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDropdownValue As System.Windows.Forms.TextBox
    Friend WithEvents lblDropdown As System.Windows.Forms.Label
    Friend WithEvents txtTextLength As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMaxValue As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMinValue As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkControlValidate As System.Windows.Forms.CheckBox
    Friend WithEvents txtControlText As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbControlType As System.Windows.Forms.ComboBox
    Friend WithEvents txtSettingGroupCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSrNo As System.Windows.Forms.TextBox
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents grdJSEvents As System.Windows.Forms.DataGridView
    Friend WithEvents pnlControlsList As System.Windows.Forms.Panel
    Friend WithEvents cmdCloseControlList As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkControlsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblJSEvent As System.Windows.Forms.Label
    Friend WithEvents lblSettingCode As System.Windows.Forms.Label
    Friend WithEvents cmbSourceId As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TooltipRowNo As System.Windows.Forms.Button
    Friend WithEvents TooltipDisplayControl As System.Windows.Forms.Button
    Friend WithEvents TooltipSource As System.Windows.Forms.Button
    Friend WithEvents TooltipSQLQuery As System.Windows.Forms.Button
    Friend WithEvents TooltipPopulateOnLoad As System.Windows.Forms.Button
    Friend WithEvents TooltipNote As System.Windows.Forms.Button
    Friend WithEvents tooltipDropdown As System.Windows.Forms.Button
    Friend WithEvents TooltipControlText As System.Windows.Forms.Button
    Friend WithEvents TooltipSRNo As System.Windows.Forms.Button
    Friend WithEvents TooltipWebMethod As System.Windows.Forms.Button
    Friend WithEvents TooltipControlValidate As System.Windows.Forms.Button
    Friend WithEvents TooltipTextLength As System.Windows.Forms.Button
    Friend WithEvents TooltipMinvalue As System.Windows.Forms.Button
    Friend WithEvents TooltipControlSuffix As System.Windows.Forms.Button
    Friend WithEvents TooltipImageClass As System.Windows.Forms.Button
    Friend WithEvents TooltipDefaultValue As System.Windows.Forms.Button
    Friend WithEvents TooltipMaxvalue As System.Windows.Forms.Button
    Friend WithEvents TooltipForJSGrid As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbDisplayHeader As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTooltips As System.Windows.Forms.Panel
    Friend WithEvents cmdTooltipClose As System.Windows.Forms.Button
    Friend WithEvents TooltipDisplayEsignHeader As System.Windows.Forms.Button
    Friend WithEvents TooltipControlType As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtTooltip As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblRecordId As System.Windows.Forms.Label
    Friend WithEvents TooltipAutoLogInterval As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbAutoLoginInterval As System.Windows.Forms.ComboBox
End Class
