' Declares the controls and the form-wide state of a Windows Forms report-builder window, as one
' part of a partial, designer-generated class. Controls are grouped in pairs or sets under a
' panel: a label with a combo box, text box or date picker, with a few buttons. Below the controls
' sit class-level slots shared by all code in the class: data tables, query and scratch strings,
' e-signature values, user-control instances and two data-source class instances. None of these
' fields is given an initial value here, so each starts as Nothing, zero or an empty reference
' until assigned.
Imports System.Threading
Imports Microsoft.Win32.TaskScheduler

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Report_Builder
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Each Friend WithEvents field is backed by a property, so assigning a new control detaches
	''' any Handles-clause handlers from the old instance and attaches them to the new one;
	''' replacing a control at run time keeps its event wiring.
	''' </summary>
	Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
	Friend WithEvents lblConnectionTitle As System.Windows.Forms.Label
	Friend WithEvents pnlTitle As System.Windows.Forms.Panel
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' All three timers are Windows Forms timers, which raise Tick on the UI thread; the full
	''' qualification keeps them distinct from System.Threading.Timer, since that namespace is
	''' imported above.
	''' </summary>
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents tmrFocus As System.Windows.Forms.Timer
	Friend WithEvents pnlMain As System.Windows.Forms.Panel
	Friend WithEvents tblControls As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents pnlSH As System.Windows.Forms.Panel
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents lblSH As System.Windows.Forms.Label
	Friend WithEvents cmbSH As System.Windows.Forms.ComboBox
	Friend WithEvents pnlSU As System.Windows.Forms.Panel
	Friend WithEvents lblSU As System.Windows.Forms.Label
	Friend WithEvents pnlTBLT As System.Windows.Forms.Panel
	''' <summary>
	''' Unlike the plain ComboBox fields, this and cmbTAGS use a checked combo box type from an
	''' external library, each paired with a text box and a label inside its own panel.
	''' </summary>
	Friend WithEvents cmbTBLT As EvteVia_CheckedComboBox.CheckedComboBox
	Friend WithEvents txtTBLT As System.Windows.Forms.TextBox
	Friend WithEvents lblTBLT As System.Windows.Forms.Label
	Friend WithEvents pnlButton As System.Windows.Forms.Panel
	Friend WithEvents btnReport As System.Windows.Forms.Button
	Friend WithEvents pnlLI As System.Windows.Forms.Panel
	Friend WithEvents pnlMinSec As System.Windows.Forms.Panel
	''' <summary>
	''' optSec and optMins share pnlMinSec as their container, so Windows Forms treats them as one
	''' radio group and checking one unchecks the other.
	''' </summary>
	Friend WithEvents optSec As System.Windows.Forms.RadioButton
	Friend WithEvents optMins As System.Windows.Forms.RadioButton
	Friend WithEvents lblLI As System.Windows.Forms.Label
	Friend WithEvents cmbLI As System.Windows.Forms.ComboBox
	Friend WithEvents lblMinSec As System.Windows.Forms.Label
	Friend WithEvents pnlST As System.Windows.Forms.Panel
	''' <summary>
	''' Despite the prefix, dtpET and dtpST are Labels and only show text; the date pickers on this
	''' form are dtpTD, dtpFD, dtpED and dtpSD.
	''' </summary>
	Friend WithEvents dtpET As System.Windows.Forms.Label
	Friend WithEvents lblST As System.Windows.Forms.Label
	Friend WithEvents dtpST As System.Windows.Forms.Label
	Friend WithEvents lblET As System.Windows.Forms.Label
	Friend WithEvents pnlBHN As System.Windows.Forms.Panel
	Friend WithEvents cmdSearchBatch As System.Windows.Forms.Button
	Friend WithEvents lblBHN As System.Windows.Forms.Label
	Friend WithEvents cmbBHN As System.Windows.Forms.ComboBox
	Friend WithEvents pnlPR As System.Windows.Forms.Panel
	Friend WithEvents lblPR As System.Windows.Forms.Label
	Friend WithEvents cmbPR As System.Windows.Forms.ComboBox
	Friend WithEvents pnlU As System.Windows.Forms.Panel
	Friend WithEvents lblU As System.Windows.Forms.Label
	Friend WithEvents cmbU As System.Windows.Forms.ComboBox
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents pnlFD As System.Windows.Forms.Panel
	Friend WithEvents lblFD As System.Windows.Forms.Label
	Friend WithEvents lblTD As System.Windows.Forms.Label
	''' <summary>
	''' dtpTD and dtpFD sit in pnlFD with lblTD and lblFD, while dtpED and dtpSD are declared apart
	''' from any panel field.
	''' </summary>
	Friend WithEvents dtpTD As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpFD As System.Windows.Forms.DateTimePicker
	Friend WithEvents pnlRN As System.Windows.Forms.Panel
	Friend WithEvents chkGraph As System.Windows.Forms.CheckBox
	Friend WithEvents lblRN As System.Windows.Forms.Label
	Friend WithEvents chkDataLog As System.Windows.Forms.CheckBox
	Friend WithEvents cmbRN As System.Windows.Forms.ComboBox
	Friend WithEvents pnlBS As System.Windows.Forms.Panel
	Friend WithEvents txtBS As System.Windows.Forms.TextBox
	Friend WithEvents lblBS As System.Windows.Forms.Label
	Friend WithEvents pnlNoSelection As System.Windows.Forms.Panel
	Friend WithEvents pnlReportTypeTitle As System.Windows.Forms.Panel
	Friend WithEvents pnlAF1 As System.Windows.Forms.Panel
	Friend WithEvents txtAF1 As System.Windows.Forms.TextBox
	Friend WithEvents lblAF1 As System.Windows.Forms.Label
	Friend WithEvents pnlAF2 As System.Windows.Forms.Panel
	Friend WithEvents txtAF2 As System.Windows.Forms.TextBox
	Friend WithEvents lblAF2 As System.Windows.Forms.Label
	Friend WithEvents pnlAF3 As System.Windows.Forms.Panel
	Friend WithEvents txtAF3 As System.Windows.Forms.TextBox
	Friend WithEvents lblAF3 As System.Windows.Forms.Label
	Friend WithEvents lblReportTypeTitle As System.Windows.Forms.Label
	Friend WithEvents pnlLogo As System.Windows.Forms.Panel
	Friend WithEvents picRightLogo As System.Windows.Forms.PictureBox
	Friend WithEvents tblHeader As TableLayoutPanel
	Friend WithEvents picLeftLogo As System.Windows.Forms.PictureBox
	Friend WithEvents lblCompanyName As System.Windows.Forms.Label
	Friend WithEvents cmbAF2 As System.Windows.Forms.ComboBox
	Friend WithEvents cmbAF1 As System.Windows.Forms.ComboBox
	Friend WithEvents cmbAF3 As System.Windows.Forms.ComboBox
	Friend WithEvents pnlAF5 As System.Windows.Forms.Panel
	Friend WithEvents lblAF5 As System.Windows.Forms.Label
	Friend WithEvents cmbAF5 As System.Windows.Forms.ComboBox
	Friend WithEvents txtAF5 As System.Windows.Forms.TextBox
	Friend WithEvents pnlAF4 As System.Windows.Forms.Panel
	Friend WithEvents lblAF4 As System.Windows.Forms.Label
	Friend WithEvents cmbAF4 As System.Windows.Forms.ComboBox
	Friend WithEvents txtAF4 As System.Windows.Forms.TextBox
	Friend WithEvents txtBHN As System.Windows.Forms.TextBox
	Friend WithEvents lblCurrentUser As System.Windows.Forms.Label
	Friend WithEvents tblReportType As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents cmdSystemLog As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents cmdMKT As System.Windows.Forms.Button
	Friend WithEvents cmdLevel3 As System.Windows.Forms.Button
	Friend WithEvents cmdLevel2 As System.Windows.Forms.Button
	Friend WithEvents cmdESignatureLog As System.Windows.Forms.Button
	Friend WithEvents cmdShiftReport As System.Windows.Forms.Button
	Friend WithEvents cmdDataLogReport As System.Windows.Forms.Button
	Friend WithEvents cmdBatchReport As System.Windows.Forms.Button
	Friend WithEvents cmdAlarmReport As System.Windows.Forms.Button
	Friend WithEvents cmdAuditReport As System.Windows.Forms.Button
	Friend WithEvents pnlTAGS As System.Windows.Forms.Panel
	Friend WithEvents txtTAGS As System.Windows.Forms.TextBox
	Friend WithEvents cmbTAGS As EvteVia_CheckedComboBox.CheckedComboBox
	Friend WithEvents lblTAGS As System.Windows.Forms.Label
	Friend WithEvents pnlLN As System.Windows.Forms.Panel
	Friend WithEvents cmdSearchLotNo As System.Windows.Forms.Button
	Friend WithEvents lblLN As System.Windows.Forms.Label
	Friend WithEvents cmbLN As System.Windows.Forms.ComboBox
	Friend WithEvents txtLN As System.Windows.Forms.TextBox
	Friend WithEvents dtpED As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpSD As System.Windows.Forms.DateTimePicker
	Friend WithEvents cmdBatchDateChange As System.Windows.Forms.Button
	Friend WithEvents cmdRMGInterval As Button
	Friend WithEvents btnSelectTag As System.Windows.Forms.Button
	Friend WithEvents lbltxtTagCount As System.Windows.Forms.Label
	Friend WithEvents lblLogDateTime As System.Windows.Forms.Label
	Friend WithEvents tmrDateTime As System.Windows.Forms.Timer
	Friend WithEvents txtUN As System.Windows.Forms.TextBox
	Friend WithEvents cmbSU As System.Windows.Forms.ComboBox
	Friend WithEvents txtSUN As System.Windows.Forms.TextBox
	Friend WithEvents txtPN As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Typed as the base UserControl, so any user control can be stored here; only members of
    ''' UserControl are reachable without a cast.
    ''' </summary>
    Dim frmWait As UserControl
    Dim frmESignature_Log As ucESignature_Log
    Dim frmTagSelection As DalviTor_2_2_Class.ucTagSelection
    Dim frmSolbebex_Log_Interval_RMG As Solbebex_Log_Interval_RMG
    ''' <summary>
    ''' Explicit Private here has the same effect as Dim on the other class-level fields, which VB
    ''' also makes Private.
    ''' </summary>
    Private objReportViewer As Report_Viewer

    ''' <summary>
    ''' Class-level Dim fields keep their values between calls, so a row or string set for one
    ''' report stays in place until overwritten.
    ''' </summary>
    Dim myCustomParamRow As DataRow
    ''' <summary>
    ''' Each name in this comma list is a separate String declared As String, and each stays Nothing
    ''' until assigned, so a String method call on one before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Dim strQuery As String, strUnitQuery As String, strGraphUnitQuery As String, strGraphQuery As String
    Dim strControlCode As String
    Dim strControlVisible As String
    Dim strString As String, strTempString As String, strTempArray() As String, strTempString1 As String
    ''' <summary>
    ''' lngESignatureLogId and intESignatureLevel start at 0 as numeric fields, while strESignature
    ''' starts as Nothing.
    ''' </summary>
    Dim strESignature As String, lngESignatureLogId As Long, intESignatureLevel As Integer
    Dim intRowIndex As Integer, lngDiffCount As Long
    ''' <summary>
    ''' An array field declared with empty parentheses is Nothing rather than an empty array until
    ''' it is assigned or ReDim'd, so reading its Length first throws.
    ''' </summary>
    Dim strFontColor() As String
    Dim item As CCBoxItem
    Dim strLogDateTime As String
    ''' <summary>
    ''' Holds string pieces; like strTempArray, it has no elements until a Split result or ReDim is
    ''' assigned.
    ''' </summary>
    Dim strWhereFilterArray() As String
    Dim dr As DataRow
    ''' <summary>
    ''' Stays Nothing until an exception object is stored in it, so a check against Nothing can tell
    ''' whether a failure was recorded.
    ''' </summary>
    Dim OutEx As Exception

    ''' <summary>
    ''' Every DataTable slot below starts as Nothing; a table must be created or returned by a query
    ''' before its Rows or Select are used.
    ''' </summary>
    Dim MyApplicationSetupDataTable As DataTable
    Dim MyDataTable As DataTable
    Dim MyTagDataTable As DataTable
    Dim MyBatchDataTable As DataTable
    Dim MyReportModuleDataTable As DataTable
    ''' <summary>
    ''' The four numbered temporary tables are interchangeable scratch slots, and a later use
    ''' replaces whatever an earlier one left.
    ''' </summary>
    Dim MyTempDataTable As DataTable 'dbtemp
    Dim MyTempDataTable1 As DataTable 'dbtemp
    Dim MyTempDataTable2 As DataTable 'dbtemp
    Dim MyTempDataTable3 As DataTable 'dbtemp
    Dim MyReportScreenDataTable As DataTable
    Dim MySourceTypeDataTable As DataTable
    ''' <summary>
    ''' Fits the return type of DataTable.Select, which gives an array of rows and an empty array
    ''' when no row matches.
    ''' </summary>
    Dim MyDataRow() As DataRow
    Dim MyLotDataTable As DataTable
    Dim strUnitid As String

    ''' <summary>
    ''' These control-typed slots hold one reference each at a time; storing a new control here does
    ''' not remove the old one from any container it was added to.
    ''' </summary>
    Dim pnlTableControlPanel As Panel
    Dim objControls() As Control
    Dim lblLabel As Label
    Dim cmbComboBox As ComboBox
    Dim strStringArray() As String
    ''' <summary>
    ''' Typed as Control instead of TextBox, so it can hold any control and needs a cast before
    ''' TextBox-only members are used.
    ''' </summary>
    Dim txtTextBox As Control
    Dim objComBoBox As ComboBox
    Dim dtpDatePicker As DateTimePicker

    ''' <summary>
    ''' Both data-source instances start as Nothing and must be constructed before any of their
    ''' members are called.
    ''' </summary>
    Dim clsHDA As DalviTor_2_2_Class.clsOPCHDA
    Dim clsPROFICY_HISTORIAN As DalviTor_2_2_Class.clsPROFICY_HISTORIAN_API
End Class
