Imports ClosedXML
Imports ClosedXML.Excel

Partial Class uc_Graph
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pnlGraph As System.Windows.Forms.Panel
    Friend WithEvents txtGraphId As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optDisplay_Legends_No As System.Windows.Forms.RadioButton
    Friend WithEvents optDisplay_Legends_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtUpperSafety_Limit As System.Windows.Forms.TextBox
    Friend WithEvents txtUpperSafety_Limit_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAxis_X_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAxis_Y_S_Title As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents optAxis_Y_S_Limit_Display_No As System.Windows.Forms.RadioButton
    Friend WithEvents optAxis_Y_S_Limit_Display_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtAxis_Y_S_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_S_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtAxis_Y_P_Upper_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_P_Lower_Limt As System.Windows.Forms.TextBox
    Friend WithEvents txtAxis_Y_P_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents optAxis_Y_P_Limit_Display_No As System.Windows.Forms.RadioButton
    Friend WithEvents optAxis_Y_P_Limit_Display_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtGraphTitle As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblColHeader1 As System.Windows.Forms.Label
    Friend WithEvents cmbGraphType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grdGraphReportsTags As System.Windows.Forms.DataGridView
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAddTags As System.Windows.Forms.Button
    Friend WithEvents cmbTag As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cmbSeries_Axsis As System.Windows.Forms.ComboBox
    Friend WithEvents txtSeries_Title As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmbSeries_Color As System.Windows.Forms.ComboBox
    Friend WithEvents txtGraphTagId As System.Windows.Forms.TextBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents pnlXAxisTag As Panel
End Class
