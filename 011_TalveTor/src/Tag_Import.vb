Imports System.IO
Imports System.ComponentModel
Imports TalveTor_Class
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Data.SqlClient
Imports NPOI.XSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.Streaming
Imports TalveTor_Functions.clsExcelFunction
Imports TalveTor_Functions.clsTagConfig
Imports System.Web
Imports Microsoft.Win32.TaskScheduler

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Workbook state for the NPOI .xlsx model. The sheet and row fields below sit at form level,
    ''' so they keep their values between calls until they are reassigned.
    ''' </summary>
    Private xssfworkBook As XSSFWorkbook
    Private headerRow As IRow
    Private sheet As ISheet
    Private row As IRow
    Private RowHeader As IRow
    Private dataRow As DataRow
    ''' <summary>
    ''' Typed as the non-generic IEnumerator, so Current comes back as Object and needs a cast to
    ''' IRow before any cell is read.
    ''' </summary>
    Private rows As IEnumerator
    Private strSourceId As String
    Private intRowNum As Integer
    Private strSheetId As String
    Private intProductRow As Integer
    Private intProductLoopCount As Integer
    Private intDataFilterRowNo As Integer
    Private strSheetName As String
    Private blnIsImpport As Boolean = False
    ''' <summary>
    ''' This is created here rather than in InitializeComponent, so it is never added to components
    ''' and the Dispose override does not release it.
    ''' </summary>
    Private FolderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
    'Variables
    Dim blnImportClicked As Boolean = False

    Dim dldir As String
    Dim uldir As String
    Dim FileName As String = String.Empty
    ''' <summary>
    ''' Entries have no leading dot, while Path.GetExtension returns one, such as ".wav". Matching a
    ''' file against this array needs the dot stripped first.
    ''' </summary>
    Dim validFileExtensions As String() = {"mp3", "wav", "wma"}

    ''' <summary>
    ''' These start as String.Empty, so .Length works on them before any query is built. strUnitIds
    ''' and the four fields after it start as Nothing, where .Length would throw.
    ''' </summary>
    Private strQuery As String = String.Empty
    Private strQuery1 As String = String.Empty
    Private strUnitIds As String
    Private strProductIds As String
    Private strActionType As String
    Private strSource_Report_Id As String
    Private strAction As String

    'Tag data Import
    Private strExcelFilePath As String
    Private strExcelImportError As String
    Private MyExcelDataTable As DataTable
    ''' <summary>
    ''' Despite its name this is a DataSet, so its tables are reached through its Tables collection
    ''' rather than through Rows.
    ''' </summary>
    Private MyDataTable As DataSet
    Private MyDisplayDataSet As DataSet
    Private MyErrorDataTable As DataTable
    Private myAlarmCondDataTable As DataTable
    Private MyDisplayDataTable As DataTable
    Private MyTagDataTable As DataTable
    Private MyTagConfigurationDataTable As DataTable
    Private MyReportControlTag As DataTable
    Private MyControls_Tags_Graph As DataTable
    Private MyTempDataTable As DataTable
    Private MyUnitDataTable As DataTable
    Private MyReportTagDataTable As DataTable
    Private MyReportTableHeaderDataTable As DataTable
    Private MyProductDataTable As DataTable
    Private MyFilteredProductDataTable As DataTable
    Private MyTempDataTable1 As DataTable

    Private MyTempDataTable2 As DataTable

    Private lngTagConfigId As Int64
    Private lngTableId As Int64
    Private intColNo As Integer
    Private lngHeaderControlId As Int64
    Private lngHeaderControlTagId As Int64
    Private lngControlId As Int64
    Private lngControlTagId As Int64
    Private lngGraphTagId As Int64

    ''' <summary>
    ''' These arrays are Nothing until assigned, so reading Length or an element before then throws
    ''' a NullReferenceException.
    ''' </summary>
    Private strFormulaArray() As String
    Private strTempString As String
    Private strTempStringArray() As String
    Private strTempStringArray1() As String
    Private strColumName() As String
    ''' <summary>
    ''' Holds Integer values, not strings, though it sits among the string arrays.
    ''' </summary>
    Private strColumnWidth() As Integer

    Dim dictionary As Dictionary(Of String, String)
    ''' <summary>
    ''' Unit, sub-unit and product ids are kept as strings defaulting to "0". That lets them go into
    ''' text without a conversion, and they are not Nothing before any selection is made.
    ''' </summary>
    Private strUnitid As String = "0"
    Private strSubUnitId As String = "0"
    Private strProductId As String = "0"
    Private intTagId As Integer
    Private intConSrNo As Integer
    Private errorMsg As String = String.Empty
    Friend frmWait As ucWait
    Private strSourceFilePath As String
    Private strDestinationFilePath As String
    Private strSourceFileName As String
    Private strDestiantioFileName As String


    Private objNPOI_Excel As clsNPOI_Excel
    Private blnActionChangeEvent As Boolean

    Private strSourceType As String
    Private MyDataRow As DataRow
    ''' <summary>
    ''' InitializeComponent must run before anything touches the controls; until then every
    ''' WithEvents control field is Nothing.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    'Variables
    Private strReportType As String
    Private strTableType As String
    Private intSummaryTableRows As Integer
    Private strSummarySectionDisplay As String

    Private myReportDatatable As DataTable

    Private arrSheetName() As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing the component container throws,
        ' so the form's own handle and controls are still released.
        Try
            ' The container is disposed only on an explicit Dispose call; on the finalizer path
            ' (disposing False), managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                ' This disposes Timer1 and ToolTip1, the two components created with Me.components
                ' as their container. The controls themselves are released through the form's
                ' Controls tree by the base Dispose.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tag_Import))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmbSource = New System.Windows.Forms.ComboBox()
        Me.txtExcelFilePath = New System.Windows.Forms.TextBox()
        Me.cmdProcessFile = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlError = New System.Windows.Forms.Panel()
        Me.grdErrorGrid = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbProduct = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbSubUnit = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbUnit = New System.Windows.Forms.ComboBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.cmdSelectPath = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbActionType = New System.Windows.Forms.ComboBox()
        Me.cmbAction = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.pnlError.SuspendLayout()
        CType(Me.grdErrorGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbSource
        '
        Me.cmbSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbSource.FormattingEnabled = True
        Me.cmbSource.Location = New System.Drawing.Point(97, 108)
        Me.cmbSource.Name = "cmbSource"
        Me.cmbSource.Size = New System.Drawing.Size(526, 25)
        Me.cmbSource.TabIndex = 91
        '
        'txtExcelFilePath
        '
        Me.txtExcelFilePath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtExcelFilePath.Location = New System.Drawing.Point(97, 137)
        Me.txtExcelFilePath.Multiline = True
        Me.txtExcelFilePath.Name = "txtExcelFilePath"
        Me.txtExcelFilePath.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtExcelFilePath.Size = New System.Drawing.Size(526, 40)
        Me.txtExcelFilePath.TabIndex = 87
        '
        'cmdProcessFile
        '
        Me.cmdProcessFile.AutoSize = True
        Me.cmdProcessFile.BackColor = System.Drawing.Color.Transparent
        Me.cmdProcessFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdProcessFile.FlatAppearance.BorderSize = 0
        Me.cmdProcessFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProcessFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcessFile.ForeColor = System.Drawing.Color.Black
        Me.cmdProcessFile.Image = CType(resources.GetObject("cmdProcessFile.Image"), System.Drawing.Image)
        Me.cmdProcessFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdProcessFile.Location = New System.Drawing.Point(249, 179)
        Me.cmdProcessFile.Name = "cmdProcessFile"
        Me.cmdProcessFile.Size = New System.Drawing.Size(141, 38)
        Me.cmdProcessFile.TabIndex = 2
        Me.cmdProcessFile.Text = " Process File"
        Me.cmdProcessFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProcessFile.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(33, 137)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 80
        Me.Label6.Text = "File Path"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2000
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.grdErrorGrid)
        Me.pnlError.Location = New System.Drawing.Point(3, 221)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(1022, 371)
        Me.pnlError.TabIndex = 89
        '
        'grdErrorGrid
        '
        Me.grdErrorGrid.AllowUserToAddRows = False
        Me.grdErrorGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdErrorGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.grdErrorGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdErrorGrid.Location = New System.Drawing.Point(-2, 8)
        Me.grdErrorGrid.Name = "grdErrorGrid"
        Me.grdErrorGrid.ReadOnly = True
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdErrorGrid.RowHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.grdErrorGrid.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErrorGrid.Size = New System.Drawing.Size(1019, 359)
        Me.grdErrorGrid.TabIndex = 90
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbProduct)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmbSubUnit)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbUnit)
        Me.GroupBox1.Controls.Add(Me.lblProgress)
        Me.GroupBox1.Controls.Add(Me.lblSource)
        Me.GroupBox1.Controls.Add(Me.cmdSelectPath)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbActionType)
        Me.GroupBox1.Controls.Add(Me.cmbSource)
        Me.GroupBox1.Controls.Add(Me.cmbAction)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmdProcessFile)
        Me.GroupBox1.Controls.Add(Me.txtExcelFilePath)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 10)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(1008, 213)
        Me.GroupBox1.TabIndex = 92
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tag Data Import && Export"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(33, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 16)
        Me.Label5.TabIndex = 231
        Me.Label5.Text = "Product"
        '
        'cmbProduct
        '
        Me.cmbProduct.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbProduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbProduct.FormattingEnabled = True
        Me.cmbProduct.Location = New System.Drawing.Point(97, 79)
        Me.cmbProduct.Name = "cmbProduct"
        Me.cmbProduct.Size = New System.Drawing.Size(351, 25)
        Me.cmbProduct.TabIndex = 230
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(454, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 16)
        Me.Label4.TabIndex = 229
        Me.Label4.Text = "Sub Unit"
        '
        'cmbSubUnit
        '
        Me.cmbSubUnit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbSubUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbSubUnit.FormattingEnabled = True
        Me.cmbSubUnit.Location = New System.Drawing.Point(534, 52)
        Me.cmbSubUnit.Name = "cmbSubUnit"
        Me.cmbSubUnit.Size = New System.Drawing.Size(379, 25)
        Me.cmbSubUnit.TabIndex = 228
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(33, 55)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(31, 16)
        Me.Label1.TabIndex = 227
        Me.Label1.Text = "Unit"
        '
        'cmbUnit
        '
        Me.cmbUnit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbUnit.FormattingEnabled = True
        Me.cmbUnit.Location = New System.Drawing.Point(97, 52)
        Me.cmbUnit.Name = "cmbUnit"
        Me.cmbUnit.Size = New System.Drawing.Size(351, 25)
        Me.cmbUnit.TabIndex = 226
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProgress.Location = New System.Drawing.Point(402, 185)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(434, 32)
        Me.lblProgress.TabIndex = 225
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSource.Location = New System.Drawing.Point(33, 111)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(51, 16)
        Me.lblSource.TabIndex = 101
        Me.lblSource.Text = "Source"
        '
        'cmdSelectPath
        '
        Me.cmdSelectPath.AutoSize = True
        Me.cmdSelectPath.BackColor = System.Drawing.Color.Transparent
        Me.cmdSelectPath.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmdSelectPath.FlatAppearance.BorderSize = 0
        Me.cmdSelectPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSelectPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectPath.ForeColor = System.Drawing.Color.Black
        Me.cmdSelectPath.Image = CType(resources.GetObject("cmdSelectPath.Image"), System.Drawing.Image)
        Me.cmdSelectPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSelectPath.Location = New System.Drawing.Point(110, 181)
        Me.cmdSelectPath.Name = "cmdSelectPath"
        Me.cmdSelectPath.Size = New System.Drawing.Size(134, 33)
        Me.cmdSelectPath.TabIndex = 99
        Me.cmdSelectPath.Text = "Select Path"
        Me.cmdSelectPath.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSelectPath.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(454, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 98
        Me.Label3.Text = "Action Type"
        '
        'cmbActionType
        '
        Me.cmbActionType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbActionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbActionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbActionType.FormattingEnabled = True
        Me.cmbActionType.Items.AddRange(New Object() {"Seelct Action", "Import Data", "Export Data"})
        Me.cmbActionType.Location = New System.Drawing.Point(534, 22)
        Me.cmbActionType.Name = "cmbActionType"
        Me.cmbActionType.Size = New System.Drawing.Size(378, 25)
        Me.cmbActionType.TabIndex = 97
        '
        'cmbAction
        '
        Me.cmbAction.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cmbAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cmbAction.FormattingEnabled = True
        Me.cmbAction.Items.AddRange(New Object() {"Export Data", "Import Data"})
        Me.cmbAction.Location = New System.Drawing.Point(97, 22)
        Me.cmbAction.Name = "cmbAction"
        Me.cmbAction.Size = New System.Drawing.Size(350, 25)
        Me.cmbAction.TabIndex = 96
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(33, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 16)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Action"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Tag_Import
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1028, 596)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.pnlError)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Tag_Import"
        Me.Text = "IMPORT EXCEL FILE"
        Me.pnlError.ResumeLayout(False)
        CType(Me.grdErrorGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdProcessFile As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' The designer presets FileName to "OpenFileDialog1", so that text shows in the file-name box
    ''' unless code clears it before ShowDialog.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Multiline with a vertical scroll bar, so a typed or pasted path can contain line breaks. The
    ''' text box itself places no limit on what is entered.
    ''' </summary>
    Friend WithEvents txtExcelFilePath As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The interval is 2000 ms and the designer leaves the timer disabled. Tick fires every two
    ''' seconds only after Start is called or Enabled is set True.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Holds only grdErrorGrid and fills the lower area of the form beneath GroupBox1.
    ''' </summary>
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    ''' <summary>
    ''' The grid is read-only and users can't add or delete rows, so it shows only what the code
    ''' puts into it.
    ''' </summary>
    Friend WithEvents grdErrorGrid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' DropDownList style with no design-time items. The list stays empty until code fills it, and
    ''' users can pick only listed entries, never type one.
    ''' </summary>
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Index 0 is a placeholder entry, so Import is index 1 and Export is index 2, unlike
    ''' cmbAction, where Export is 0 and Import is 1.
    ''' </summary>
    Friend WithEvents cmbActionType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Export Data is index 0 and Import Data is index 1. With DropDownList style, SelectedIndex
    ''' stays -1 until something is selected.
    ''' </summary>
    Friend WithEvents cmbAction As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSelectPath As System.Windows.Forms.Button
    Friend WithEvents lblSource As System.Windows.Forms.Label
    ''' <summary>
    ''' The designer enables ReportProgress and CancelAsync for this worker. DoWork runs off the UI
    ''' thread, so lblProgress and the grid may only be touched from ProgressChanged or
    ''' RunWorkerCompleted.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Has no design-time text and AutoSize is off. Messages wrap within the fixed 434 by 32 pixel
    ''' area, and anything beyond that area is clipped rather than resizing the label.
    ''' </summary>
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' The product, sub-unit and unit lists share the same DropDownList setup with no design-time
    ''' items. Each stays empty until code loads it, with SelectedIndex at -1 until a pick is made.
    ''' </summary>
    Friend WithEvents cmbProduct As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbSubUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox

End Class
