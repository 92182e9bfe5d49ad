' Declares the controls, fields and disposal logic of a Windows Forms configuration dialog. The
' dialog edits a setting's control type, display options, SQL query, web method, value limits,
' default and dropdown values, file and folder name flags, and a grid of script events. It also
' holds a checkable list of controls on its own panel and a tooltip panel that a row of small
' buttons can show. The constructor builds every control through InitializeComponent. Dispose
' releases the designer component container before the base form is torn down. The five private
' fields at the top are not assigned by any code shown here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Configure
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' No initializer, so this is Nothing until some code assigns a table; reading rows before then
    ''' throws.
    ''' </summary>
    Dim myDatatable As DataTable
    Dim frmWait As ucWait
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be concatenated or compared before
    ''' any query is built.
    ''' </summary>
    Dim strQuery As String = ""
    ''' <summary>
    ''' This field has no As clause, and type inference does not apply to fields, so its declared
    ''' type is Object even though it starts out holding a String.
    ''' </summary>
    Dim strJSFunctionParameterType = ""
    Dim strLNTControls As String = ""

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every WithEvents control field below is
    ''' Nothing and event handlers are not attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; assigning a new control to one of
    ''' these fields moves the handlers to the new instance.
    ''' </summary>
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents cmdClose As Windows.Forms.Button
    Friend WithEvents lblControlId As Windows.Forms.Label
    Friend WithEvents lblSubGroupId As Windows.Forms.Label
    Friend WithEvents lblGroupId As Windows.Forms.Label
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents cmbImageClass As Windows.Forms.ComboBox
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents txtWebMethod As Windows.Forms.TextBox
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents txtSqlQuery As Windows.Forms.TextBox
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents cmbDisplayControl As Windows.Forms.ComboBox
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents cmbPopulateOnLoad As Windows.Forms.ComboBox
    Friend WithEvents txtNote As Windows.Forms.TextBox
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents txtDefaultValue As Windows.Forms.TextBox
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents txtDropdownValue As Windows.Forms.TextBox
    Friend WithEvents lblDropdown As Windows.Forms.Label
    Friend WithEvents txtTextLength As Windows.Forms.TextBox
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents txtMaxValue As Windows.Forms.TextBox
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents txtMinValue As Windows.Forms.TextBox
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents chkControlValidate As Windows.Forms.CheckBox
    Friend WithEvents txtControlText As Windows.Forms.TextBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents txtSuffix As Windows.Forms.TextBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label20 As Windows.Forms.Label
    Friend WithEvents cmbControlType As Windows.Forms.ComboBox
    Friend WithEvents txtSettingGroupCode As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents txtSrNo As Windows.Forms.TextBox
    Friend WithEvents lblCount As Windows.Forms.Label
    ''' <summary>
    ''' Grid that lists the script events configured for the control being edited.
    ''' </summary>
    Friend WithEvents grdJSEvents As Windows.Forms.DataGridView
    ''' <summary>
    ''' Separate panel that holds the checkable control list and its own close button, apart from
    ''' the main editing group.
    ''' </summary>
    Friend WithEvents pnlControlsList As Windows.Forms.Panel
    Friend WithEvents cmdCloseControlList As Windows.Forms.Button
    Friend WithEvents Label19 As Windows.Forms.Label
    Friend WithEvents chkControlsList As Windows.Forms.CheckedListBox
    Friend WithEvents cmdSave As Windows.Forms.Button
    Friend WithEvents lblJSEvent As Windows.Forms.Label
    Friend WithEvents lblSettingCode As Windows.Forms.Label
    Friend WithEvents cmbSourceId As Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As Windows.Forms.ToolTip
    ''' <summary>
    ''' Each Tooltip-prefixed button sits beside the field it names; the tooltip panel and its text
    ''' box below are where tooltip text can be shown.
    ''' </summary>
    Friend WithEvents TooltipRowNo As Windows.Forms.Button
    Friend WithEvents TooltipDisplayControl As Windows.Forms.Button
    Friend WithEvents TooltipSource As Windows.Forms.Button
    Friend WithEvents TooltipSQLQuery As Windows.Forms.Button
    Friend WithEvents TooltipPopulateOnLoad As Windows.Forms.Button
    Friend WithEvents TooltipNote As Windows.Forms.Button
    Friend WithEvents tooltipDropdown As Windows.Forms.Button
    Friend WithEvents TooltipControlText As Windows.Forms.Button
    Friend WithEvents TooltipSRNo As Windows.Forms.Button
    Friend WithEvents TooltipWebMethod As Windows.Forms.Button
    Friend WithEvents TooltipControlValidate As Windows.Forms.Button
    Friend WithEvents TooltipTextLength As Windows.Forms.Button
    Friend WithEvents TooltipMinvalue As Windows.Forms.Button
    Friend WithEvents TooltipControlSuffix As Windows.Forms.Button
    Friend WithEvents TooltipImageClass As Windows.Forms.Button
    Friend WithEvents TooltipDefaultValue As Windows.Forms.Button
    Friend WithEvents TooltipMaxvalue As Windows.Forms.Button
    Friend WithEvents TooltipForJSGrid As Windows.Forms.Button
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents cmbDisplayHeader As Windows.Forms.ComboBox
    ''' <summary>
    ''' Panel holding the tooltip text box and its close button.
    ''' </summary>
    Friend WithEvents pnlTooltips As Windows.Forms.Panel
    Friend WithEvents cmdTooltipClose As Windows.Forms.Button
    Friend WithEvents TooltipDisplayEsignHeader As Windows.Forms.Button
    Friend WithEvents TooltipControlType As Windows.Forms.Button
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents txtTooltip As Windows.Forms.TextBox
    Friend WithEvents Button1 As Windows.Forms.Button
    Friend WithEvents lblRecordId As Windows.Forms.Label
    Friend WithEvents TooltipAutoLogInterval As Windows.Forms.Button
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents cmbAutoLoginInterval As Windows.Forms.ComboBox
    Friend WithEvents TooltipPartofFolderName As Windows.Forms.Button
    Friend WithEvents chkPartOfFolderName As Windows.Forms.CheckBox
    Friend WithEvents TooltipPartofFileName As System.Windows.Forms.Button
    Friend WithEvents chkPartOfFileName As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblSubGroup As System.Windows.Forms.Label
    ''' <summary>
    ''' The bare Label type resolves only because System.Windows.Forms is available as an imported
    ''' namespace in this project.
    ''' </summary>
    Friend WithEvents Label12 As Label
    Friend WithEvents lblGroup As Label
End Class
