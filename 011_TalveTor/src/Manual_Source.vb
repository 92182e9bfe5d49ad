' Declares the controls and private state of a Windows Forms form for entering and updating
' data-source connection settings. Its panels and a tab page hold text boxes for server, path,
' port, user name and password, combo boxes for server, database and authentication, and buttons.
' The form's other partial files hold the code that uses these fields. Those files build the
' layout and handle events, and the event handlers share the state below for the life of the form.
Imports TalveTor_Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Manual_Source
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so methods with a matching Handles clause are wired to
    ''' it. Assigning a new control to one of these fields unhooks those handlers from the old
    ''' instance and hooks them to the new one.
    ''' </summary>
    Friend WithEvents pnlProHistSourceDetails As System.Windows.Forms.Panel
    Friend WithEvents cmdPFHUpdate As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPFHServer As System.Windows.Forms.TextBox
    Friend WithEvents pnlProficyExistingSource As System.Windows.Forms.Panel
    Friend WithEvents lblPFHServerName As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tblMS_ACCESS As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' This field is a ComboBox, not a button, despite its prefix.
    ''' </summary>
    Friend WithEvents cmdMSAccessSource As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdMSAccessUpdate As System.Windows.Forms.Button
    Friend WithEvents txtMSAccessSourcePath As System.Windows.Forms.TextBox
    Friend WithEvents lblMSAccessSourcePath As System.Windows.Forms.Label
    Friend WithEvents cmdMSAccessSourcePath As System.Windows.Forms.Button
    Friend WithEvents lblMSPassword As System.Windows.Forms.Label
    Friend WithEvents txtMSAccessPass As System.Windows.Forms.TextBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdSQLCSVUpdate As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtSQLCSVPort As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This field is a Button, not a combo box, despite its prefix. Don't confuse it with
    ''' cmbSQLCSVDatabase on the next line.
    ''' </summary>
    Friend WithEvents cmbSQLCSVDatabaseP As System.Windows.Forms.Button
    Friend WithEvents cmbSQLCSVDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtSQLCSVPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtSQLCSVUserName As System.Windows.Forms.TextBox
    Friend WithEvents cmdConnectivityCSVSQL As System.Windows.Forms.Button
    Friend WithEvents cmdSQLCSVServer As System.Windows.Forms.Button
    Friend WithEvents cmbSQLCSVServer As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents cmbSQLCSVAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents pnlSQLCSVExistingData As System.Windows.Forms.Panel
    Friend WithEvents lblSQLCSVPassword As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblSQLCSVUserName As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblSQLCSVAuth As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblSQLCSVDatabaseName As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblSQLCSVServerName As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmbSQLCSVSourceConfig As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdClose As System.Windows.Forms.Button

    Friend frmtoolBar As ucToolBar

    ''' <summary>
    ''' Plain Dim fields in a class are Private. They keep their values between event handlers on
    ''' the same form instance.
    ''' </summary>
    Dim strType As String
    Dim strQuery As String
    Dim myDataTable As DataTable
    Dim MyDistinctSourceDataTable As DataTable
    Dim DT_DisplayData As DataTable
    Friend frmWait As ucWait
    Dim SourceDetailsDT As DataTable
    Dim strServerName As String
    ''' <summary>
    ''' These client objects start as Nothing, so code must assign them before any member call.
    ''' </summary>
    Dim objOPCUA As clsOPCUA
    Dim objOPCHDA As clsOPCHDA
    Dim objOPCDA As clsOPCDA
    Dim objPROFICY_HISTORIAN As clsPROFICY_HISTORIAN_API
    Dim objHDAOPCServer As Opc.Hda.Server
    ''' <summary>
    ''' Defaults to False until some handler sets it.
    ''' </summary>
    Private checkCancel As Boolean

End Class
