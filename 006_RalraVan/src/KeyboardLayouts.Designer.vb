<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KeyboardLayouts
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KeyboardLayouts))
        Me.pnlKeyBoard = New System.Windows.Forms.Panel()
        Me.txtKeyBoardValue = New System.Windows.Forms.TextBox()
        Me.lblControlName = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.label1 = New System.Windows.Forms.Label()
        Me.cmdKBRIGHT = New System.Windows.Forms.Button()
        Me.cmdKBDOWN = New System.Windows.Forms.Button()
        Me.cmdKBUP = New System.Windows.Forms.Button()
        Me.cmdKBLEFT = New System.Windows.Forms.Button()
        Me.cmdKB10 = New System.Windows.Forms.Button()
        Me.cmdShift = New System.Windows.Forms.Button()
        Me.cmdCaps = New System.Windows.Forms.Button()
        Me.cmdKBEnter = New System.Windows.Forms.Button()
        Me.cmdKBBackSpace = New System.Windows.Forms.Button()
        Me.cmdKBF = New System.Windows.Forms.Button()
        Me.cmdKBB2 = New System.Windows.Forms.Button()
        Me.cmdKBB1 = New System.Windows.Forms.Button()
        Me.cmdKBSpace = New System.Windows.Forms.Button()
        Me.cmdKBM = New System.Windows.Forms.Button()
        Me.cmdKBZ = New System.Windows.Forms.Button()
        Me.cmdKBV = New System.Windows.Forms.Button()
        Me.cmdKBC = New System.Windows.Forms.Button()
        Me.cmdKBX = New System.Windows.Forms.Button()
        Me.cmdKBN = New System.Windows.Forms.Button()
        Me.cmdKBB = New System.Windows.Forms.Button()
        Me.cmdKBS = New System.Windows.Forms.Button()
        Me.cmdKBA = New System.Windows.Forms.Button()
        Me.cmdKBH = New System.Windows.Forms.Button()
        Me.cmdKBG = New System.Windows.Forms.Button()
        Me.cmdKBD = New System.Windows.Forms.Button()
        Me.cmdKBL = New System.Windows.Forms.Button()
        Me.cmdKBK = New System.Windows.Forms.Button()
        Me.cmdKBJ = New System.Windows.Forms.Button()
        Me.cmdKBP = New System.Windows.Forms.Button()
        Me.cmdKBO = New System.Windows.Forms.Button()
        Me.cmdKBW = New System.Windows.Forms.Button()
        Me.cmdKBQ = New System.Windows.Forms.Button()
        Me.cmdKBT = New System.Windows.Forms.Button()
        Me.cmdKBR = New System.Windows.Forms.Button()
        Me.cmdKBE = New System.Windows.Forms.Button()
        Me.cmdKBI = New System.Windows.Forms.Button()
        Me.cmdKBU = New System.Windows.Forms.Button()
        Me.cmdKBY = New System.Windows.Forms.Button()
        Me.cmdKBB3 = New System.Windows.Forms.Button()
        Me.cmdKBPlusMinus = New System.Windows.Forms.Button()
        Me.cmdKB0 = New System.Windows.Forms.Button()
        Me.cmdKB3 = New System.Windows.Forms.Button()
        Me.cmdKB2 = New System.Windows.Forms.Button()
        Me.cmdKB1 = New System.Windows.Forms.Button()
        Me.cmdKB6 = New System.Windows.Forms.Button()
        Me.cmdKB5 = New System.Windows.Forms.Button()
        Me.cmdKB4 = New System.Windows.Forms.Button()
        Me.cmdKB9 = New System.Windows.Forms.Button()
        Me.cmdKB8 = New System.Windows.Forms.Button()
        Me.cmdKB7 = New System.Windows.Forms.Button()
        Me.pnlKeyBoard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlKeyBoard
        '
        Me.pnlKeyBoard.Controls.Add(Me.txtKeyBoardValue)
        Me.pnlKeyBoard.Controls.Add(Me.lblControlName)
        Me.pnlKeyBoard.Controls.Add(Me.button1)
        Me.pnlKeyBoard.Controls.Add(Me.label1)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBRIGHT)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBDOWN)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBUP)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBLEFT)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB10)
        Me.pnlKeyBoard.Controls.Add(Me.cmdShift)
        Me.pnlKeyBoard.Controls.Add(Me.cmdCaps)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBEnter)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBBackSpace)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBF)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBB2)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBB1)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBSpace)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBM)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBZ)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBV)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBC)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBX)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBN)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBB)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBS)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBA)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBH)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBG)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBD)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBL)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBK)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBJ)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBP)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBO)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBW)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBQ)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBT)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBR)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBE)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBI)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBU)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBY)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBB3)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKBPlusMinus)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB0)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB3)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB2)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB1)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB6)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB5)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB4)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB9)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB8)
        Me.pnlKeyBoard.Controls.Add(Me.cmdKB7)
        Me.pnlKeyBoard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlKeyBoard.Location = New System.Drawing.Point(0, 0)
        Me.pnlKeyBoard.Name = "pnlKeyBoard"
        Me.pnlKeyBoard.Size = New System.Drawing.Size(791, 411)
        Me.pnlKeyBoard.TabIndex = 0
        '
        'txtKeyBoardValue
        '
        Me.txtKeyBoardValue.Location = New System.Drawing.Point(216, 13)
        Me.txtKeyBoardValue.Multiline = True
        Me.txtKeyBoardValue.Name = "txtKeyBoardValue"
        Me.txtKeyBoardValue.Size = New System.Drawing.Size(441, 53)
        Me.txtKeyBoardValue.TabIndex = 198
        '
        'lblControlName
        '
        Me.lblControlName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControlName.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblControlName.Location = New System.Drawing.Point(0, 14)
        Me.lblControlName.Name = "lblControlName"
        Me.lblControlName.Size = New System.Drawing.Size(210, 50)
        Me.lblControlName.TabIndex = 197
        Me.lblControlName.Text = "Control name"
        Me.lblControlName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'button1
        '
        Me.button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button1.ForeColor = System.Drawing.Color.Navy
        Me.button1.Location = New System.Drawing.Point(669, 13)
        Me.button1.Margin = New System.Windows.Forms.Padding(4)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(97, 37)
        Me.button1.TabIndex = 196
        Me.button1.Text = "Set Text"
        Me.button1.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.Black
        Me.label1.Location = New System.Drawing.Point(9, 69)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(764, 3)
        Me.label1.TabIndex = 195
        Me.label1.Text = "label1"
        '
        'cmdKBRIGHT
        '
        Me.cmdKBRIGHT.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBRIGHT.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBRIGHT.Image = CType(resources.GetObject("cmdKBRIGHT.Image"), System.Drawing.Image)
        Me.cmdKBRIGHT.Location = New System.Drawing.Point(760, 271)
        Me.cmdKBRIGHT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBRIGHT.Name = "cmdKBRIGHT"
        Me.cmdKBRIGHT.Size = New System.Drawing.Size(104, 50)
        Me.cmdKBRIGHT.TabIndex = 193
        Me.cmdKBRIGHT.UseVisualStyleBackColor = True
        Me.cmdKBRIGHT.Visible = False
        '
        'cmdKBDOWN
        '
        Me.cmdKBDOWN.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBDOWN.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBDOWN.Image = CType(resources.GetObject("cmdKBDOWN.Image"), System.Drawing.Image)
        Me.cmdKBDOWN.Location = New System.Drawing.Point(673, 295)
        Me.cmdKBDOWN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBDOWN.Name = "cmdKBDOWN"
        Me.cmdKBDOWN.Size = New System.Drawing.Size(79, 26)
        Me.cmdKBDOWN.TabIndex = 192
        Me.cmdKBDOWN.UseVisualStyleBackColor = True
        Me.cmdKBDOWN.Visible = False
        '
        'cmdKBUP
        '
        Me.cmdKBUP.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBUP.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBUP.Image = CType(resources.GetObject("cmdKBUP.Image"), System.Drawing.Image)
        Me.cmdKBUP.Location = New System.Drawing.Point(674, 271)
        Me.cmdKBUP.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBUP.Name = "cmdKBUP"
        Me.cmdKBUP.Size = New System.Drawing.Size(79, 26)
        Me.cmdKBUP.TabIndex = 191
        Me.cmdKBUP.UseVisualStyleBackColor = True
        Me.cmdKBUP.Visible = False
        '
        'cmdKBLEFT
        '
        Me.cmdKBLEFT.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBLEFT.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBLEFT.Image = CType(resources.GetObject("cmdKBLEFT.Image"), System.Drawing.Image)
        Me.cmdKBLEFT.Location = New System.Drawing.Point(557, 271)
        Me.cmdKBLEFT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBLEFT.Name = "cmdKBLEFT"
        Me.cmdKBLEFT.Size = New System.Drawing.Size(104, 50)
        Me.cmdKBLEFT.TabIndex = 190
        Me.cmdKBLEFT.UseVisualStyleBackColor = True
        Me.cmdKBLEFT.Visible = False
        '
        'cmdKB10
        '
        Me.cmdKB10.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB10.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB10.Location = New System.Drawing.Point(503, 270)
        Me.cmdKB10.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB10.Name = "cmdKB10"
        Me.cmdKB10.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB10.TabIndex = 189
        Me.cmdKB10.Text = "."
        Me.cmdKB10.UseVisualStyleBackColor = True
        '
        'cmdShift
        '
        Me.cmdShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShift.ForeColor = System.Drawing.Color.Navy
        Me.cmdShift.Location = New System.Drawing.Point(17, 270)
        Me.cmdShift.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdShift.Name = "cmdShift"
        Me.cmdShift.Size = New System.Drawing.Size(108, 57)
        Me.cmdShift.TabIndex = 188
        Me.cmdShift.Text = "Shift"
        Me.cmdShift.UseVisualStyleBackColor = True
        '
        'cmdCaps
        '
        Me.cmdCaps.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCaps.ForeColor = System.Drawing.Color.Navy
        Me.cmdCaps.Location = New System.Drawing.Point(17, 206)
        Me.cmdCaps.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCaps.Name = "cmdCaps"
        Me.cmdCaps.Size = New System.Drawing.Size(108, 57)
        Me.cmdCaps.TabIndex = 187
        Me.cmdCaps.Text = "Caps"
        Me.cmdCaps.UseVisualStyleBackColor = True
        '
        'cmdKBEnter
        '
        Me.cmdKBEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBEnter.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBEnter.Location = New System.Drawing.Point(611, 206)
        Me.cmdKBEnter.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBEnter.Name = "cmdKBEnter"
        Me.cmdKBEnter.Size = New System.Drawing.Size(108, 57)
        Me.cmdKBEnter.TabIndex = 186
        Me.cmdKBEnter.Text = "Enter"
        Me.cmdKBEnter.UseVisualStyleBackColor = True
        '
        'cmdKBBackSpace
        '
        Me.cmdKBBackSpace.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBBackSpace.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBBackSpace.Location = New System.Drawing.Point(661, 79)
        Me.cmdKBBackSpace.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBBackSpace.Name = "cmdKBBackSpace"
        Me.cmdKBBackSpace.Size = New System.Drawing.Size(117, 50)
        Me.cmdKBBackSpace.TabIndex = 185
        Me.cmdKBBackSpace.Text = "Backspace"
        Me.cmdKBBackSpace.UseVisualStyleBackColor = True
        '
        'cmdKBF
        '
        Me.cmdKBF.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBF.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBF.Location = New System.Drawing.Point(233, 206)
        Me.cmdKBF.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBF.Name = "cmdKBF"
        Me.cmdKBF.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBF.TabIndex = 184
        Me.cmdKBF.Text = "F"
        Me.cmdKBF.UseVisualStyleBackColor = True
        '
        'cmdKBB2
        '
        Me.cmdKBB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBB2.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBB2.Location = New System.Drawing.Point(611, 141)
        Me.cmdKBB2.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBB2.Name = "cmdKBB2"
        Me.cmdKBB2.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBB2.TabIndex = 183
        Me.cmdKBB2.Text = "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "]"
        Me.cmdKBB2.UseVisualStyleBackColor = True
        '
        'cmdKBB1
        '
        Me.cmdKBB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBB1.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBB1.Location = New System.Drawing.Point(557, 141)
        Me.cmdKBB1.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBB1.Name = "cmdKBB1"
        Me.cmdKBB1.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBB1.TabIndex = 182
        Me.cmdKBB1.Text = "{" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "["
        Me.cmdKBB1.UseVisualStyleBackColor = True
        '
        'cmdKBSpace
        '
        Me.cmdKBSpace.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBSpace.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBSpace.Location = New System.Drawing.Point(17, 334)
        Me.cmdKBSpace.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBSpace.Name = "cmdKBSpace"
        Me.cmdKBSpace.Size = New System.Drawing.Size(536, 50)
        Me.cmdKBSpace.TabIndex = 181
        Me.cmdKBSpace.Text = "SPACE"
        Me.cmdKBSpace.UseVisualStyleBackColor = True
        '
        'cmdKBM
        '
        Me.cmdKBM.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBM.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBM.Location = New System.Drawing.Point(449, 271)
        Me.cmdKBM.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBM.Name = "cmdKBM"
        Me.cmdKBM.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBM.TabIndex = 180
        Me.cmdKBM.Text = "M"
        Me.cmdKBM.UseVisualStyleBackColor = True
        '
        'cmdKBZ
        '
        Me.cmdKBZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBZ.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBZ.Location = New System.Drawing.Point(125, 271)
        Me.cmdKBZ.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBZ.Name = "cmdKBZ"
        Me.cmdKBZ.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBZ.TabIndex = 179
        Me.cmdKBZ.Text = "Z"
        Me.cmdKBZ.UseVisualStyleBackColor = True
        '
        'cmdKBV
        '
        Me.cmdKBV.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBV.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBV.Location = New System.Drawing.Point(287, 271)
        Me.cmdKBV.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBV.Name = "cmdKBV"
        Me.cmdKBV.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBV.TabIndex = 178
        Me.cmdKBV.Text = "V"
        Me.cmdKBV.UseVisualStyleBackColor = True
        '
        'cmdKBC
        '
        Me.cmdKBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBC.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBC.Location = New System.Drawing.Point(233, 271)
        Me.cmdKBC.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBC.Name = "cmdKBC"
        Me.cmdKBC.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBC.TabIndex = 177
        Me.cmdKBC.Text = "C"
        Me.cmdKBC.UseVisualStyleBackColor = True
        '
        'cmdKBX
        '
        Me.cmdKBX.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBX.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBX.Location = New System.Drawing.Point(179, 271)
        Me.cmdKBX.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBX.Name = "cmdKBX"
        Me.cmdKBX.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBX.TabIndex = 176
        Me.cmdKBX.Text = "X"
        Me.cmdKBX.UseVisualStyleBackColor = True
        '
        'cmdKBN
        '
        Me.cmdKBN.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBN.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBN.Location = New System.Drawing.Point(395, 271)
        Me.cmdKBN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBN.Name = "cmdKBN"
        Me.cmdKBN.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBN.TabIndex = 175
        Me.cmdKBN.Text = "N"
        Me.cmdKBN.UseVisualStyleBackColor = True
        '
        'cmdKBB
        '
        Me.cmdKBB.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBB.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBB.Location = New System.Drawing.Point(341, 271)
        Me.cmdKBB.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBB.Name = "cmdKBB"
        Me.cmdKBB.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBB.TabIndex = 174
        Me.cmdKBB.Text = "B"
        Me.cmdKBB.UseVisualStyleBackColor = True
        '
        'cmdKBS
        '
        Me.cmdKBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBS.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBS.Location = New System.Drawing.Point(179, 206)
        Me.cmdKBS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBS.Name = "cmdKBS"
        Me.cmdKBS.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBS.TabIndex = 173
        Me.cmdKBS.Text = "S"
        Me.cmdKBS.UseVisualStyleBackColor = True
        '
        'cmdKBA
        '
        Me.cmdKBA.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBA.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBA.Location = New System.Drawing.Point(125, 206)
        Me.cmdKBA.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBA.Name = "cmdKBA"
        Me.cmdKBA.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBA.TabIndex = 172
        Me.cmdKBA.Text = "A"
        Me.cmdKBA.UseVisualStyleBackColor = True
        '
        'cmdKBH
        '
        Me.cmdKBH.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBH.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBH.Location = New System.Drawing.Point(395, 206)
        Me.cmdKBH.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBH.Name = "cmdKBH"
        Me.cmdKBH.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBH.TabIndex = 171
        Me.cmdKBH.Text = "H"
        Me.cmdKBH.UseVisualStyleBackColor = True
        '
        'cmdKBG
        '
        Me.cmdKBG.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBG.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBG.Location = New System.Drawing.Point(341, 206)
        Me.cmdKBG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBG.Name = "cmdKBG"
        Me.cmdKBG.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBG.TabIndex = 170
        Me.cmdKBG.Text = "G"
        Me.cmdKBG.UseVisualStyleBackColor = True
        '
        'cmdKBD
        '
        Me.cmdKBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBD.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBD.Location = New System.Drawing.Point(287, 206)
        Me.cmdKBD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBD.Name = "cmdKBD"
        Me.cmdKBD.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBD.TabIndex = 169
        Me.cmdKBD.Text = "D"
        Me.cmdKBD.UseVisualStyleBackColor = True
        '
        'cmdKBL
        '
        Me.cmdKBL.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBL.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBL.Location = New System.Drawing.Point(557, 206)
        Me.cmdKBL.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBL.Name = "cmdKBL"
        Me.cmdKBL.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBL.TabIndex = 168
        Me.cmdKBL.Text = "L"
        Me.cmdKBL.UseVisualStyleBackColor = True
        '
        'cmdKBK
        '
        Me.cmdKBK.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBK.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBK.Location = New System.Drawing.Point(503, 206)
        Me.cmdKBK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBK.Name = "cmdKBK"
        Me.cmdKBK.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBK.TabIndex = 167
        Me.cmdKBK.Text = "K"
        Me.cmdKBK.UseVisualStyleBackColor = True
        '
        'cmdKBJ
        '
        Me.cmdKBJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBJ.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBJ.Location = New System.Drawing.Point(449, 206)
        Me.cmdKBJ.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBJ.Name = "cmdKBJ"
        Me.cmdKBJ.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBJ.TabIndex = 166
        Me.cmdKBJ.Text = "J"
        Me.cmdKBJ.UseVisualStyleBackColor = True
        '
        'cmdKBP
        '
        Me.cmdKBP.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBP.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBP.Location = New System.Drawing.Point(503, 141)
        Me.cmdKBP.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBP.Name = "cmdKBP"
        Me.cmdKBP.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBP.TabIndex = 165
        Me.cmdKBP.Text = "P"
        Me.cmdKBP.UseVisualStyleBackColor = True
        '
        'cmdKBO
        '
        Me.cmdKBO.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBO.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBO.Location = New System.Drawing.Point(449, 141)
        Me.cmdKBO.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBO.Name = "cmdKBO"
        Me.cmdKBO.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBO.TabIndex = 164
        Me.cmdKBO.Text = "O"
        Me.cmdKBO.UseVisualStyleBackColor = True
        '
        'cmdKBW
        '
        Me.cmdKBW.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBW.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBW.Location = New System.Drawing.Point(71, 141)
        Me.cmdKBW.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBW.Name = "cmdKBW"
        Me.cmdKBW.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBW.TabIndex = 163
        Me.cmdKBW.Text = "W"
        Me.cmdKBW.UseVisualStyleBackColor = True
        '
        'cmdKBQ
        '
        Me.cmdKBQ.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBQ.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBQ.Location = New System.Drawing.Point(17, 142)
        Me.cmdKBQ.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBQ.Name = "cmdKBQ"
        Me.cmdKBQ.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBQ.TabIndex = 162
        Me.cmdKBQ.Text = "Q"
        Me.cmdKBQ.UseVisualStyleBackColor = True
        '
        'cmdKBT
        '
        Me.cmdKBT.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBT.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBT.Location = New System.Drawing.Point(233, 141)
        Me.cmdKBT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBT.Name = "cmdKBT"
        Me.cmdKBT.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBT.TabIndex = 161
        Me.cmdKBT.Text = "T"
        Me.cmdKBT.UseVisualStyleBackColor = True
        '
        'cmdKBR
        '
        Me.cmdKBR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBR.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBR.Location = New System.Drawing.Point(179, 141)
        Me.cmdKBR.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBR.Name = "cmdKBR"
        Me.cmdKBR.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBR.TabIndex = 160
        Me.cmdKBR.Text = "R"
        Me.cmdKBR.UseVisualStyleBackColor = True
        '
        'cmdKBE
        '
        Me.cmdKBE.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBE.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBE.Location = New System.Drawing.Point(125, 141)
        Me.cmdKBE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBE.Name = "cmdKBE"
        Me.cmdKBE.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBE.TabIndex = 159
        Me.cmdKBE.Text = "E"
        Me.cmdKBE.UseVisualStyleBackColor = True
        '
        'cmdKBI
        '
        Me.cmdKBI.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBI.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBI.Location = New System.Drawing.Point(395, 141)
        Me.cmdKBI.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBI.Name = "cmdKBI"
        Me.cmdKBI.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBI.TabIndex = 158
        Me.cmdKBI.Text = "I"
        Me.cmdKBI.UseVisualStyleBackColor = True
        '
        'cmdKBU
        '
        Me.cmdKBU.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBU.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBU.Location = New System.Drawing.Point(341, 141)
        Me.cmdKBU.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBU.Name = "cmdKBU"
        Me.cmdKBU.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBU.TabIndex = 157
        Me.cmdKBU.Text = "U"
        Me.cmdKBU.UseVisualStyleBackColor = True
        '
        'cmdKBY
        '
        Me.cmdKBY.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBY.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBY.Location = New System.Drawing.Point(287, 141)
        Me.cmdKBY.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBY.Name = "cmdKBY"
        Me.cmdKBY.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBY.TabIndex = 156
        Me.cmdKBY.Text = "Y"
        Me.cmdKBY.UseVisualStyleBackColor = True
        '
        'cmdKBB3
        '
        Me.cmdKBB3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBB3.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBB3.Location = New System.Drawing.Point(557, 77)
        Me.cmdKBB3.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBB3.Name = "cmdKBB3"
        Me.cmdKBB3.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBB3.TabIndex = 155
        Me.cmdKBB3.Text = "__" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "-"
        Me.cmdKBB3.UseVisualStyleBackColor = True
        '
        'cmdKBPlusMinus
        '
        Me.cmdKBPlusMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKBPlusMinus.ForeColor = System.Drawing.Color.Navy
        Me.cmdKBPlusMinus.Location = New System.Drawing.Point(611, 76)
        Me.cmdKBPlusMinus.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKBPlusMinus.Name = "cmdKBPlusMinus"
        Me.cmdKBPlusMinus.Size = New System.Drawing.Size(50, 57)
        Me.cmdKBPlusMinus.TabIndex = 154
        Me.cmdKBPlusMinus.Text = "+" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "="
        Me.cmdKBPlusMinus.UseVisualStyleBackColor = True
        '
        'cmdKB0
        '
        Me.cmdKB0.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB0.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB0.Location = New System.Drawing.Point(503, 76)
        Me.cmdKB0.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB0.Name = "cmdKB0"
        Me.cmdKB0.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB0.TabIndex = 153
        Me.cmdKB0.Text = ")" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "0"
        Me.cmdKB0.UseVisualStyleBackColor = True
        '
        'cmdKB3
        '
        Me.cmdKB3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB3.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB3.Location = New System.Drawing.Point(125, 76)
        Me.cmdKB3.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB3.Name = "cmdKB3"
        Me.cmdKB3.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB3.TabIndex = 152
        Me.cmdKB3.Text = "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3"
        Me.cmdKB3.UseVisualStyleBackColor = True
        '
        'cmdKB2
        '
        Me.cmdKB2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB2.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB2.Location = New System.Drawing.Point(71, 78)
        Me.cmdKB2.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB2.Name = "cmdKB2"
        Me.cmdKB2.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB2.TabIndex = 151
        Me.cmdKB2.Text = "@" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2"
        Me.cmdKB2.UseVisualStyleBackColor = True
        '
        'cmdKB1
        '
        Me.cmdKB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB1.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB1.Location = New System.Drawing.Point(17, 78)
        Me.cmdKB1.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB1.Name = "cmdKB1"
        Me.cmdKB1.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB1.TabIndex = 150
        Me.cmdKB1.Text = "!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "1"
        Me.cmdKB1.UseVisualStyleBackColor = True
        '
        'cmdKB6
        '
        Me.cmdKB6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB6.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB6.Location = New System.Drawing.Point(287, 76)
        Me.cmdKB6.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB6.Name = "cmdKB6"
        Me.cmdKB6.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB6.TabIndex = 149
        Me.cmdKB6.Text = "^" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "6"
        Me.cmdKB6.UseVisualStyleBackColor = True
        '
        'cmdKB5
        '
        Me.cmdKB5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB5.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB5.Location = New System.Drawing.Point(233, 76)
        Me.cmdKB5.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB5.Name = "cmdKB5"
        Me.cmdKB5.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB5.TabIndex = 148
        Me.cmdKB5.Text = "%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "5"
        Me.cmdKB5.UseVisualStyleBackColor = True
        '
        'cmdKB4
        '
        Me.cmdKB4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB4.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB4.Location = New System.Drawing.Point(179, 76)
        Me.cmdKB4.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB4.Name = "cmdKB4"
        Me.cmdKB4.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB4.TabIndex = 147
        Me.cmdKB4.Text = "$" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "4"
        Me.cmdKB4.UseVisualStyleBackColor = True
        '
        'cmdKB9
        '
        Me.cmdKB9.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB9.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB9.Location = New System.Drawing.Point(449, 76)
        Me.cmdKB9.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB9.Name = "cmdKB9"
        Me.cmdKB9.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB9.TabIndex = 146
        Me.cmdKB9.Text = "(" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "9"
        Me.cmdKB9.UseVisualStyleBackColor = True
        '
        'cmdKB8
        '
        Me.cmdKB8.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB8.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB8.Location = New System.Drawing.Point(395, 76)
        Me.cmdKB8.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB8.Name = "cmdKB8"
        Me.cmdKB8.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB8.TabIndex = 145
        Me.cmdKB8.Text = "*" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "8"
        Me.cmdKB8.UseVisualStyleBackColor = True
        '
        'cmdKB7
        '
        Me.cmdKB7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdKB7.ForeColor = System.Drawing.Color.Navy
        Me.cmdKB7.Location = New System.Drawing.Point(341, 76)
        Me.cmdKB7.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdKB7.Name = "cmdKB7"
        Me.cmdKB7.Size = New System.Drawing.Size(50, 57)
        Me.cmdKB7.TabIndex = 144
        Me.cmdKB7.Text = "&&" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "7"
        Me.cmdKB7.UseVisualStyleBackColor = True
        '
        'KeyboardLayouts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(791, 411)
        Me.Controls.Add(Me.pnlKeyBoard)
        Me.Name = "KeyboardLayouts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.pnlKeyBoard.ResumeLayout(False)
        Me.pnlKeyBoard.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlKeyBoard As System.Windows.Forms.Panel
    Friend cmdKBRIGHT As System.Windows.Forms.Button
    Friend cmdKBDOWN As System.Windows.Forms.Button
    Friend cmdKBUP As System.Windows.Forms.Button
    Friend cmdKBLEFT As System.Windows.Forms.Button
    Friend cmdKB10 As System.Windows.Forms.Button
    Friend WithEvents cmdShift As System.Windows.Forms.Button
    Friend WithEvents cmdCaps As System.Windows.Forms.Button
    Friend cmdKBEnter As System.Windows.Forms.Button
    Friend cmdKBBackSpace As System.Windows.Forms.Button
    Friend cmdKBF As System.Windows.Forms.Button
    Friend cmdKBB2 As System.Windows.Forms.Button
    Friend cmdKBB1 As System.Windows.Forms.Button
    Friend cmdKBSpace As System.Windows.Forms.Button
    Friend cmdKBM As System.Windows.Forms.Button
    Friend cmdKBZ As System.Windows.Forms.Button
    Friend cmdKBV As System.Windows.Forms.Button
    Friend cmdKBC As System.Windows.Forms.Button
    Friend cmdKBX As System.Windows.Forms.Button
    Friend cmdKBN As System.Windows.Forms.Button
    Friend cmdKBB As System.Windows.Forms.Button
    Friend cmdKBS As System.Windows.Forms.Button
    Friend cmdKBA As System.Windows.Forms.Button
    Friend cmdKBH As System.Windows.Forms.Button
    Friend cmdKBG As System.Windows.Forms.Button
    Friend cmdKBD As System.Windows.Forms.Button
    Friend cmdKBL As System.Windows.Forms.Button
    Friend cmdKBK As System.Windows.Forms.Button
    Friend cmdKBJ As System.Windows.Forms.Button
    Friend cmdKBP As System.Windows.Forms.Button
    Friend cmdKBO As System.Windows.Forms.Button
    Friend cmdKBW As System.Windows.Forms.Button
    Friend cmdKBQ As System.Windows.Forms.Button
    Friend cmdKBT As System.Windows.Forms.Button
    Friend cmdKBR As System.Windows.Forms.Button
    Friend cmdKBE As System.Windows.Forms.Button
    Friend cmdKBI As System.Windows.Forms.Button
    Friend cmdKBU As System.Windows.Forms.Button
    Friend cmdKBY As System.Windows.Forms.Button
    Friend cmdKBB3 As System.Windows.Forms.Button
    Friend cmdKBPlusMinus As System.Windows.Forms.Button
    Friend cmdKB0 As System.Windows.Forms.Button
    Friend cmdKB3 As System.Windows.Forms.Button
    Friend cmdKB2 As System.Windows.Forms.Button
    Friend cmdKB1 As System.Windows.Forms.Button
    Friend cmdKB6 As System.Windows.Forms.Button
    Friend cmdKB5 As System.Windows.Forms.Button
    Friend cmdKB4 As System.Windows.Forms.Button
    Friend cmdKB9 As System.Windows.Forms.Button
    Friend cmdKB8 As System.Windows.Forms.Button
    Friend cmdKB7 As System.Windows.Forms.Button
    Friend WithEvents button1 As System.Windows.Forms.Button
    Private label1 As System.Windows.Forms.Label
    Private lblControlName As System.Windows.Forms.Label
    Private txtKeyBoardValue As System.Windows.Forms.TextBox
End Class
