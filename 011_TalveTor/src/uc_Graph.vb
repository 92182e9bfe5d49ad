' Declares the fields of the uc_Graph user control. These cover the Windows Forms controls for the
' titles and lower and upper limits of extra Y_P and Y_S axes, a label-format combo box and a
' toolbar reference. They also include public identifiers that outside code can set, plus private
' query text, data tables, a string dictionary and font-dialog state. As a Partial class, every
' other part of uc_Graph shares these fields.
Imports System.Data.SQLite
Imports TalveTor_Functions.modFunction

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class uc_Graph
	Inherits System.Windows.Forms.UserControl

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in any part of the class bind through Handles clauses, and
    ''' assigning a new control to one of these fields moves those handlers to it.
    ''' </summary>
    Friend WithEvents cmdAxis_Y_P_Multiple_Limit As System.Windows.Forms.Button
    Friend WithEvents cmdClose_Y_P_Multiple_Title As System.Windows.Forms.Button
    Friend WithEvents txtAxis_Y_P_3_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Y_P limit controls come in GroupBox pairs, one for axis 2 and one for axis 3, each with
    ''' a lower and an upper text box; the field names keep the spelling Limt.
    ''' </summary>
    Friend WithEvents pnlAxis_Y_P_Multiple_Limit As System.Windows.Forms.Panel
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAxis_Y_P_3_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_P_3_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAxis_Y_P_2_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_P_2_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents cmdClose_Y_P_Multiple_Limit As System.Windows.Forms.Button
    ''' <summary>
    ''' The Y_S fields mirror the Y_P set: a title panel and a limit panel, each with a cmdAxis and
    ''' a cmdClose button.
    ''' </summary>
    Friend WithEvents pnlAxis_Y_S_Multiple_Title As System.Windows.Forms.Panel
    Friend WithEvents txtAxis_Y_S_3_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents cmdClose_Y_S_Multiple_Title As System.Windows.Forms.Button
    Friend WithEvents txtAxis_Y_S_2_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents cmdAxis_Y_S_Multiple_Limit As System.Windows.Forms.Button
    Friend WithEvents cmdAxis_Y_S_Multiple_Title As System.Windows.Forms.Button
    Friend WithEvents pnlAxis_Y_S_Multiple_Limit As System.Windows.Forms.Panel
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAxis_Y_S_3_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_S_3_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAxis_Y_S_2_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_S_2_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents cmdClose_Y_S_Multiple_Limit As System.Windows.Forms.Button
    Friend WithEvents cmbYAxisLabelFormat As ComboBox
    Friend WithEvents Label63 As Label

    'Define the toolbar to interact with the user controls
    Friend frmtoolBar As ucToolBar

    'Define the public classes/object and variables
    Public lngRecordId As Long
    ''' <summary>
    ''' These public fields start at 0, Nothing or an empty default until a caller assigns them.
    ''' </summary>
    Public lngControlTagId As Long
    Public lngControlId As Long
    Public strTagGroup As String
    Public intControlType As Integer

    ''' <summary>
    ''' Dim fields inside a class are Private, so only uc_Graph's own parts can reach them;
    ''' blnControlLoad starts as False.
    ''' </summary>
    Dim strQuery As String
    Dim blnControlLoad As Boolean
    Dim MyDataTable As DataTable

    Public strReportType As String

    ''' <summary>
    ''' Each DataSet and DataTable field is Nothing until assigned, so any read must follow an
    ''' assignment.
    ''' </summary>
    Dim dsGraphTags As DataSet
    Dim dtGraphTags As DataTable
    Dim MyReportDataTable As DataTable

    ''' <summary>
    ''' Adding a key that is already present throws ArgumentException, while assigning through the
    ''' indexer overwrites the existing value.
    ''' </summary>
    Dim dictionary As Dictionary(Of String, String)

    ''' <summary>
    ''' There is one table for each pairing of Y_P or Y_S with title or limit, matching the four
    ''' panels declared above.
    ''' </summary>
    Dim dtY_P_Multiple_Title As DataTable
    Dim dtY_P_Multiple_Limit As DataTable
    Dim dtY_S_Multiple_Title As DataTable
    Dim dtY_S_Multiple_Limit As DataTable

    ''' <summary>
    ''' objFonts holds a DialogResult, the type FontDialog.ShowDialog returns, such as OK or Cancel.
    ''' </summary>
    Dim objFonts As System.Windows.Forms.DialogResult
    Dim objFontDialog As System.Windows.Forms.FontDialog

End Class
