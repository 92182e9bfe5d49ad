' Declares the state that Report_Config keeps between calls, as private, Friend and public fields,
' and gives the class a constructor that runs InitializeComponent. Only a few fields get starting
' values here. Every other field starts at its type's default: Nothing for reference types and
' arrays, and zero or False for numbers and Booleans.
Imports System.Drawing.Printing
Imports Talvetor_Functions.clsCommonFunctions
Imports Talvetor_Functions.clsReportsFunctions
Imports Talvetor_Functions.Peltetra_DAL
Imports Microsoft.Win32.TaskScheduler
Imports System.Windows.Forms.Control

Partial Public Class Report_Config
    Private strQuery As String
    Dim MyDataSet As DataSet
    Private blnFormLoad As Boolean
    Dim strSummaryTableRows As String
    Private PivotDateCols As String   'Pivot Date Column Name
    Dim strSummaryTableHeaderRows As String
    Dim intTableSrNo As Integer
    ''' <summary>
    ''' All three are Integer because they share one Dim, and each starts at zero.
    ''' </summary>
    Dim index1, index2, index3 As Integer
    Private MyTableDataTable As DataTable
    Dim MyCellDataTable As DataTable
    Dim MyControlDataTable As DataTable   'Description: MyControlDataTable is used in Cell Datagrid cell value update.
    Dim frmWait As UserControl
    Dim MyGridDatabase As DataSet
    Dim MyTempDataTable As DataTable
    Dim MyTempDetailsDataTable As DataTable
    Private strValueId As String = String.Empty
    Private strMouseHoverControl As String
    Public MyDataTable As DataTable  'Description:  MyDataTable is used for temparary Report configuration settings
    Public myReportDatatable As DataTable
    Public strTextAlign As String
    ''' <summary>
    ''' Declared as Long, so despite its prefix it holds a whole number and never a string.
    ''' </summary>
    Public strTempGridIndex As Long
    Public strReportQuery As String = Nothing
    Public strTempString As String
    Public strTempString1 As String
    Public strTempStringArray() As String
    Public strTableType As String
    Private strUnitId As String
    Private strTagConfigId As String
    Private bolDesignMode As Boolean
    Private lngRecordId As Long = 7
    Private intTempRecordId As Long
    Private strTempMenuString As String
    Dim cellPos As System.Drawing.Point
    ''' <summary>
    ''' The array has no declared size, so it stays Nothing until an array is assigned to it.
    ''' </summary>
    Private selectedCell() As Drawing.Point
    Dim lblLabel As Label
    Dim objFlp As FlowLayoutPanel
    Dim control As Control
    Dim CellId As Long
    Dim ControlId As Long
    Dim blnDisplayOperation As Boolean = False
    Dim MyApplicationSetupDataTabl As DataTable
    Dim intcolumn As Integer
    Dim introw As Integer
    Dim objFlowLayoutPanel As FlowLayoutPanel
    Private mouseDownLocation As Point
    Private ObjToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to whichever menu item is assigned here.
    ''' Assigning a new item moves those handlers to it.
    ''' </summary>
    Friend WithEvents ObjSubMenuItem As ToolStripMenuItem
    Dim objCopySection As CopySection
    Dim objPropertiesClass As TableCellControlProperties = Nothing
    Private tblLayout As TableLayoutPanel
    Dim objTagConfig As ucTagConfig
    Dim objGraph As uc_Graph
    Dim objReports As uc_Reports
    Dim objWhereClause As uc_WhereClause
    Private objReportSection As ucReportSection
    Dim objMoveRowCol As ucMoveRowCol
    Dim objWebBrowser As WebBrowser
    Private strControlName As String
    Private strTableIds As String
    Private strTemp() As String
    Private fromIndex As Integer
    Private MyTagDatatable As DataTable
    Private MyDisplayDataTable As DataTable
    Private MyDataRow As DataRow
    ''' <summary>
    ''' Held as the string "1", not as a number.
    ''' </summary>
    Dim strHeaderRows_ST As String = "1"
    Private strCellIds As String
    Private strControlIds As String
    Private selectionStart As Point
    Private selectionEnd As Point
    Private selection As Rectangle
    Private blnmouseDown As Boolean

    ''' <summary>
    ''' Declaring Sub New replaces the default constructor, so InitializeComponent must be called
    ''' here or the designer-built controls are never created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
