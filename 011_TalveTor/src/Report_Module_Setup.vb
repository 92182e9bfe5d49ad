' Declares a Windows Forms setup window: its controls, the form-level state its handlers share,
' and its construction and disposal. The WithEvents control fields are filled when the constructor
' calls InitializeComponent. After that they can be read and handled. The private fields below
' them keep values between handler calls for the life of the form instance. Dispose releases the
' component container before handing off to the base Form.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Report_Module_Setup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring each control WithEvents lets methods bind to its events with a Handles clause, and
    ''' assigning a new control to the field moves those bindings to it.
    ''' </summary>
    Friend WithEvents pnlOPC As Panel
    Friend WithEvents pnlSave As Panel
    Friend WithEvents cmdClose As Button
    Friend WithEvents cmdUpdate As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cmdRefresh As Button
    Friend WithEvents lblLastModification As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents chkDataLog As CheckBox
    Friend WithEvents chkBatch As CheckBox
    Friend WithEvents chkShift As CheckBox
    Friend WithEvents UsernameLabel As Label
    Friend WithEvents txtProductKey As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtActivationKey As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents chkESignature As CheckBox
    Friend WithEvents chkAudit As CheckBox
    Friend WithEvents chkAlarm As CheckBox
    Friend WithEvents chkMKT As CheckBox
    Friend WithEvents txtProductCode As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents cmbTagCount As ComboBox
    Friend WithEvents cmbClientInstallation As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents grpLevel3 As GroupBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtProduct As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents txtSubUnit As TextBox
    Friend WithEvents txtUnit As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents cmbUnitSubUnitCount As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtSH As TextBox
    Friend WithEvents txtAU As TextBox
    Friend WithEvents txtAL As TextBox
    Friend WithEvents txtMKT As TextBox
    Friend WithEvents txtDL As TextBox
    Friend WithEvents txtBH As TextBox
    Friend WithEvents cmbFullScreenApperance As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbAllowResize As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents grpSQL As GroupBox
    Friend WithEvents cmdSQLServer As Button
    Friend WithEvents cmbAuthentication As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txtSQLUserName As TextBox
    Friend WithEvents txtSQLPassword As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents cmbSQLServer As ComboBox
    Friend WithEvents cmdConnectivitySQL As Button
    Friend WithEvents txtPort As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cmbAuditLog As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbPrintLog As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtDatabase As TextBox
    Friend WithEvents pnlSettings As Panel
    Friend WithEvents Label18 As Label
    Friend WithEvents chkBackupUtility As CheckBox
    Friend WithEvents chkReportSchedular As CheckBox
    Friend WithEvents Label19 As Label
    Friend WithEvents cmbAllowPrint As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents cmbAllowSave As ComboBox
    Friend WithEvents Label22 As Label
    Friend WithEvents btnCreateTempLiscence As Button
    Friend WithEvents btnCopyProductInfo As Button
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents btnQRCode As Button
    Friend WithEvents pnlQRCode As Panel
    Friend WithEvents btnCloseQRCode As Button
    Friend WithEvents picQRCode As PictureBox
    Friend WithEvents Label23 As Label

    ''' <summary>
    ''' These form-level fields keep their values from one event handler to the next, so a value set
    ''' by one handler is still there for later ones on the same form.
    ''' </summary>
    Dim myDatatable As DataTable
    Dim frmWait As ucWait
    Dim blnDisplayOperation As Boolean
    ''' <summary>
    ''' Starting at String.Empty rather than Nothing lets string operations run on it before any
    ''' handler assigns it.
    ''' </summary>
    Dim strModuleString As String = String.Empty
    Dim txtTextBox As TextBox
    Dim strQuery As String
    Dim strMessage As String
    ''' <summary>
    ''' A class-level field without an As clause gets no inferred type, so this is typed Object even
    ''' though it starts as an empty string.
    ''' </summary>
    Dim strTempLicenseFile = ""

    ''' <summary>
    ''' These three tables start as Nothing, so code that reads them has to check that they were
    ''' filled first.
    ''' </summary>
    Dim MyModuleDataTable As DataTable = Nothing
    Dim Modules_dt As DataTable = Nothing
    Dim Menu_dt As DataTable = Nothing
    Dim strOld_ProductKey As String
    Dim strNewValue() As String
    ''' <summary>
    ''' This form-level writer is the reason System.IO is imported; it stays open until code closes
    ''' it.
    ''' </summary>
    Dim sw As StreamWriter
    Dim blnAppendStatus As Boolean = False

    ''' <summary>
    ''' InitializeComponent has to run before anything else touches the control fields, because they
    ''' are Nothing until it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The attribute makes the debugger step over this method instead of stopping in it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True; on the finalizer path other
        ' managed objects may already be collected.
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
