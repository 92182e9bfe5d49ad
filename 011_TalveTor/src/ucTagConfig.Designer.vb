<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucTagConfig
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlUnit As System.Windows.Forms.Panel
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents pnlProduct As System.Windows.Forms.Panel
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents cmbProduct As System.Windows.Forms.ComboBox
    Friend WithEvents lblTag As System.Windows.Forms.Label
    Friend WithEvents cmbTag As System.Windows.Forms.ComboBox
    Friend WithEvents lblTagType As System.Windows.Forms.Label
    Friend WithEvents cmbTagType As System.Windows.Forms.ComboBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlUnit = New System.Windows.Forms.Panel()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.pnlProduct = New System.Windows.Forms.Panel()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.cmbProduct = New System.Windows.Forms.ComboBox()
        Me.lblTag = New System.Windows.Forms.Label()
        Me.cmbTag = New System.Windows.Forms.ComboBox()
        Me.lblTagType = New System.Windows.Forms.Label()
        Me.cmbTagType = New System.Windows.Forms.ComboBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.lblId = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlUnit.SuspendLayout()
        Me.pnlProduct.SuspendLayout()
        Me.SuspendLayout()
        Me.Timer1.Interval = 100
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(42, 104, 157)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(458, 32)
        Me.lblTitle.Text = "TAG CONFIGURATION"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlUnit.Controls.Add(Me.lblUnit)
        Me.pnlUnit.Controls.Add(Me.cmbUnit)
        Me.pnlUnit.Location = New System.Drawing.Point(10, 45)
        Me.pnlUnit.Name = "pnlUnit"
        Me.pnlUnit.Size = New System.Drawing.Size(436, 36)
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(3, 9)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Text = "Unit / Sub Unit"
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Location = New System.Drawing.Point(145, 5)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(285, 28)
        Me.pnlProduct.Controls.Add(Me.lblProduct)
        Me.pnlProduct.Controls.Add(Me.cmbProduct)
        Me.pnlProduct.Location = New System.Drawing.Point(10, 85)
        Me.pnlProduct.Name = "pnlProduct"
        Me.pnlProduct.Size = New System.Drawing.Size(436, 36)
        Me.lblProduct.AutoSize = True
        Me.lblProduct.Location = New System.Drawing.Point(3, 9)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Text = "Product"
        Me.cmbProduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProduct.Location = New System.Drawing.Point(145, 5)
        Me.cmbProduct.Name = "cmbProduct"
        Me.cmbProduct.Size = New System.Drawing.Size(285, 28)
        Me.lblTag.AutoSize = True
        Me.lblTag.Location = New System.Drawing.Point(13, 139)
        Me.lblTag.Name = "lblTag"
        Me.lblTag.Text = "Tag"
        Me.cmbTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTag.Location = New System.Drawing.Point(155, 135)
        Me.cmbTag.Name = "cmbTag"
        Me.cmbTag.Size = New System.Drawing.Size(285, 28)
        Me.lblTagType.AutoSize = True
        Me.lblTagType.Location = New System.Drawing.Point(13, 179)
        Me.lblTagType.Name = "lblTagType"
        Me.lblTagType.Text = "Tag Type"
        Me.cmbTagType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTagType.Location = New System.Drawing.Point(155, 175)
        Me.cmbTagType.Name = "cmbTagType"
        Me.cmbTagType.Size = New System.Drawing.Size(285, 28)
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(13, 219)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Text = "Format"
        Me.cmbFormat.Location = New System.Drawing.Point(155, 215)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(285, 28)
        Me.lblId.AutoSize = True
        Me.lblId.ForeColor = System.Drawing.Color.Gray
        Me.lblId.Location = New System.Drawing.Point(13, 272)
        Me.lblId.Name = "lblId"
        For Each btnObj As System.Windows.Forms.Button In {Me.btnSave, Me.cmdClose}
            btnObj.BackColor = System.Drawing.Color.FromArgb(42, 104, 157)
            btnObj.Cursor = System.Windows.Forms.Cursors.Hand
            btnObj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
            btnObj.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
            btnObj.ForeColor = System.Drawing.Color.White
            btnObj.Size = New System.Drawing.Size(87, 31)
            btnObj.UseVisualStyleBackColor = False
        Next
        Me.btnSave.Location = New System.Drawing.Point(261, 265)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "&Save"
        Me.cmdClose.Location = New System.Drawing.Point(353, 265)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Text = "&Close"
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlUnit)
        Me.Controls.Add(Me.pnlProduct)
        Me.Controls.Add(Me.lblTag)
        Me.Controls.Add(Me.cmbTag)
        Me.Controls.Add(Me.lblTagType)
        Me.Controls.Add(Me.cmbTagType)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblId)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.Name = "ucTagConfig"
        Me.Size = New System.Drawing.Size(460, 310)
        Me.pnlUnit.ResumeLayout(False)
        Me.pnlUnit.PerformLayout()
        Me.pnlProduct.ResumeLayout(False)
        Me.pnlProduct.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
