' SQL_Config's control fields, which its designer half (008_TalveTor/src/SQL_Config.Designer.vb) creates
' in InitializeComponent but does not declare.
Partial Public Class SQL_Config
    ''' <summary>
    ''' Holds the non-control components the designer creates, such as ToolTip1; InitializeComponent
    ''' sets it up.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses in the other halves of this partial class bind to these
    ''' fields, so a handler such as cmdClose_Click follows whatever control the field holds.
    ''' </summary>
    Friend WithEvents pnlSave As System.Windows.Forms.Panel
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmdSQLServer As System.Windows.Forms.Button
    ''' <summary>
    ''' Despite its cmb prefix this is a Button: its Click handler lists the server's user databases
    ''' into the cmbDatabase combo.
    ''' </summary>
    Friend WithEvents cmbSQLDatabase As System.Windows.Forms.Button
    ''' <summary>
    ''' cmdSQLTable and cmdSQLTable1 share one Click handler, which tells them apart by sender:
    ''' cmdSQLTable1 fills only the tag table list, and cmdSQLTable fills the three data table
    ''' lists.
    ''' </summary>
    Friend WithEvents cmdSQLTable As System.Windows.Forms.Button
    Friend WithEvents cmdSQLTable1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents cmdStartTimeWhereClause As System.Windows.Forms.Button
    Friend WithEvents cmdEndTimeWhereClause As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' Shows the form's caption, which the Load handler copies into it.
    ''' </summary>
    Friend WithEvents lblFormName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdConnectivitySQL As System.Windows.Forms.Button
    Friend WithEvents cmdTagPriority As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlSQL As System.Windows.Forms.Panel
    Friend WithEvents pnlCustom As System.Windows.Forms.Panel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents pnlTableType As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents pnlTagTable As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlDataTabel As System.Windows.Forms.Panel
    Friend WithEvents lblDDataTable As System.Windows.Forms.Label
    Friend WithEvents lblSDataTable As System.Windows.Forms.Label
    Friend WithEvents lblTagIdValueCol As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblTagValueCol As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

    ''' <summary>
    ''' InitializeComponent has to run here, before Load, because the Load handler and every Handles
    ''' clause use the controls it creates and assigns to the fields above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
