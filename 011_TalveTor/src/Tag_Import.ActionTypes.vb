' Form logic for importing and exporting configuration data through Excel workbooks.
' PopulateActionType fills the action combo for import ("I") or export ("E") mode, and choosing an
' action sets the shared column-name and width arrays, rebuilds the grid and reloads the
' Source/Report and unit selectors. Load must run before any export, because it creates
' objNPOI_Excel, which DownloadTagConfigurationFile uses to write sheets into the file named by
' strDestinationFilePath and strDestiantioFileName. Every method logs exceptions with
' WriteErrorLogFileXml and does not rethrow them, so a failure leaves the form partly set up.
Imports TalveTor_Class
Imports TalveTor_Functions
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modStructures

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a code-to-label dictionary with the empty key first as the prompt; export splits the
    ''' tag list into TCT and TCD. Any other strType gives only the prompt and USP, which every mode
    ''' gets.
    ''' </summary>
    Private Sub PopulateActionType(strType As String)
        Try
            Dim max As New Dictionary(Of [String], [String])()
            max.Add("", "Select Action Type")
            If strType = "I" Then
                max.Add("TC", "Tag List")
                max.Add("TM", "Tag Mapping List")
                max.Add("SSL", "Summary Section List")
                max.Add("GS", "Graph Settings")
                max.Add("GTM", "Graph Tag Mapping")
            ElseIf strType = "E" Then
                max.Add("TCT", "Tag List Without Data")
                max.Add("TCD", "Tag List With Data")
                max.Add("TM", "Tag Mapping List")
                max.Add("SSL", "Summary Section List")
                max.Add("GS", "Graph Settings")
                max.Add("GTM", "Graph Tag Mapping")
            End If
            max.Add("USP", "Unit/Sub Unit/Product Creation")
            ' A BindingSource over the dictionary exposes KeyValuePair items, so "Value" is the
            ' label shown and "Key" is the code returned by SelectedValue.
            cmbActionType.DataSource = New BindingSource(max, Nothing)
            cmbActionType.DisplayMember = "Value"
            cmbActionType.ValueMember = "Key"
            cmbActionType.SelectedIndex = 0
        Catch ex As Exception
            WriteErrorLogFileXml("PopulateActionType", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' The grid columns depend on the chosen action, so picking an action rebuilds the grid and
    ''' reloads the dependent combos unless blnActionChangeEvent is set.
    ''' </summary>
    Private Sub cmbActionType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbActionType.SelectedIndexChanged
        '-----------------------For setting data for Column.------------------------
        ' We have store Column Name and its Width according to Form And Require select option
        '----------------------------------------------------------------------------
        Try
            ' USP disables all four filter combos; every other choice, including the prompt, makes
            ' the unit combo visible and enables them.
            If cmbActionType.SelectedValue = "USP" Then 'It is New Implement for Unit Subunit & Product
                cmbUnit.Enabled = False
                cmbSubUnit.Enabled = False
                cmbProduct.Enabled = False
                cmbSource.Enabled = False
            Else
                cmbUnit.Visible = True
                cmbUnit.Enabled = True
                cmbSubUnit.Enabled = True
                cmbProduct.Enabled = True
                cmbSource.Enabled = True
            End If
            ' While blnActionChangeEvent is True, only the source list and file path are cleared,
            ' and the grid, strActionType and the unit combos stay as they were.
            If blnActionChangeEvent Then
                cmbSource.DataSource = Nothing
                txtExcelFilePath.Text = String.Empty
            Else
                grdErrorGrid.DataSource = Nothing
                ' Each branch fills parallel arrays where strColumName(i) is paired with
                ' strColumnWidth(i), e.g. for a tag list TagName is index 2 with width "200". If
                ' the prompt is selected, no branch matches and both arrays keep their previous
                ' values.
                If cmbActionType.SelectedValue = "TC" Or cmbActionType.SelectedValue = "TCD" Or cmbActionType.SelectedValue = "TCT" Then
                    strColumName = {"TagConfigId", "TagGroup", "TagName", "TagPath", "TagId", "TagStatus"}
                    strColumnWidth = {"75", "75", "200", "200", "75", "75"}
                ElseIf cmbActionType.SelectedValue = "TM" Or cmbActionType.SelectedValue = "TM" Or cmbActionType.SelectedValue = "SSL" Then
                    strColumName = {"ControlId", "ControlTagId", "UnitId", "UnitName", "ProductId", "ProductName", "Tag Header Text", "TagPath", "TagType", _
                            "TagVisible", "TagResolution", "Tag Font", "Tag Color", "Text Formula", "Font Formula", "Color Formula", "Tag text"}
                    strColumnWidth = {"75", "75", "75", "125", "75", "125", "125", "150", "75", "75", _
                            "75", "100", "75", "125", "125", "125", "125"}
                ElseIf cmbActionType.SelectedValue = "GS" Then
                    strColumName = {"ControlId", "ControlTagId", "UnitId", "UnitName", "ProductId", "ProductName", "Graph Control", "GraphType", "GraphTitle", "Y P Display", _
                                        "Y P Title", "Y P UL", "Y P LL", "Y S Display", "Y S Title", "Y S UL", "Y S LL", "X Title", "X Axsis TagPath", "UL Safety Title", "UL Safety Limit", _
                                        "LL Safety Title", "LL Safety Limit", "Legends", "Legend Font", "Legend Display Position", "Legend Text Color", "Axis X Label Angle", "Axis X MajorGrid Interval", "Axis X MinorGrid Interval", "Axis X Label Font", _
                                        "Axis Y P Label Font", "Axis Y S Label Font", "Axis X Title Font", "Axis Y P Title Font", "Axis Y S Title Font", "Legend Alignment", "Legend Border Color", "Legend Border Width"}
                    strColumnWidth = {"75", "75", "75", "125", "75", "125", "125", "150", "75", "75", _
                                        "125", "75", "125", "75", "75", "75", "125", "75", "75", "125", "150", _
                                        "125", "75", "125", "75", "75", "125", "75", "75", "75", "75", "75", _
                                          "125", "125", "125", "125", "125", "125", "75", "75", "75"}
                ElseIf cmbActionType.SelectedValue = "GTM" Then
                    strColumName = {"ControlTagId", "GraphTagId", "UnitId", "UnitName", "ProductId", "ProductName", "Graph Control", "TagPath", "Series Title", "Series Color", _
                                        "Series Axsis"}
                    strColumnWidth = {"75", "75", "75", "125", "75", "125", "125", "150", "125", "125", "125"}
                ElseIf cmbActionType.SelectedValue = "USP" Then
                    strColumName = {"ID", "SrNo", "Name", "Code", "UnitName"}
                    strColumnWidth = {"75", "100", "150", "100", "150"}
                End If
                InitializeGrid()
                ' Only the tag list actions list Source_Config rows under the label "Source";
                ' every other action, including USP and the prompt, lists Reports under "Report".
                If cmbActionType.SelectedValue = "TC" Or cmbActionType.SelectedValue = "TCD" Or cmbActionType.SelectedValue = "TCT" Then
                    lblSource.Text = "Source"
                    PopulateDropDown("Select SourceId, SourceAlias FROM Source_Config Order By SourceAlias ", cmbSource, strConfigDBName, "Source")
                Else
                    lblSource.Text = "Report"
                    PopulateDropDown("SELECT ReportId,ReportName From Reports Order By ReportName", cmbSource, strConfigDBName, "Report")
                End If
                ' The chosen code is kept in strActionType for later steps on this form.
                strActionType = cmbActionType.SelectedValue
                ' Unit, sub-unit and product go back to their first entry, and sub-unit and
                ' product are disabled until a unit is chosen again.
                cmbUnit.SelectedIndex = 0
                cmbSubUnit.SelectedIndex = 0
                cmbProduct.SelectedIndex = 0
                cmbSubUnit.Enabled = False
                cmbProduct.Enabled = False
            End If
        Catch ex As Exception
            WriteErrorLogFileXml("cmbActionType_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Applies FormSettings and creates the NPOI helper that DownloadTagConfigurationFile needs. It
    ''' also maps each ControlDataPosition value, as a string key, to its member name; a member with
    ''' value 2 is stored under the key "2".
    ''' </summary>
    Private Sub ImportExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormSettings(Me)
            objNPOI_Excel = New clsNPOI_Excel
            cmbAction.SelectedIndex = 0
            dictionary = New Dictionary(Of String, String)()
            ' Two members sharing one value would make Add throw, sending control to the catch and
            ' skipping the unit list below.
            For Each m As Integer In [Enum].GetValues(GetType(ControlDataPosition))
                dictionary.Add(m, [Enum].GetName(GetType(ControlDataPosition), m))
            Next
            ' Only units with GroupLevel 0 are listed.
            PopulateDropDown("SELECT UnitId,UnitName FROM Units WHERE GroupLevel=0  ORDER BY UnitName", cmbUnit, strConfigDBName, "Unit Name")
            cmbUnit.SelectedIndex = 0
            cmbSubUnit.Enabled = False
            cmbProduct.Enabled = False

        Catch ex As Exception
            WriteErrorLogFileXml("ImportExcel_Load", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Writes nothing unless strDataOption is "Y". An empty strSheet falls back to strSheetName,
    ''' and the file path is the folder, a backslash and the file name.
    ''' </summary>
    Private Sub DownloadTagConfigurationFile(strDataOption As String, DT As DataTable, Optional strSheet As String = "")

        Try
            If strDataOption = "Y" Then
                If strSheet = "" Then
                    strSheet = strSheetName
                End If
                ' The branch tests strSheetName, not strSheet. For these sheets, a "Tag_Path"
                ' sheet is written after DT when MyTagConfigurationDataTable is set.
                If strSheetName = "Tag_Mapping" Or strSheetName = "Graph_Settings" Or strSheetName = "Graph_Tag_Mapping" Or strSheetName = "SourceId" Or strSheetName = "Unit,Sub_Unit,Product" Then
                    objNPOI_Excel.WriteExcelWithNPOI(strDestinationFilePath & "\" & strDestiantioFileName, strSheet, DT, Nothing, BackgroundWorker1)
                    If MyTagConfigurationDataTable IsNot Nothing Then
                        ' ToTable with distinct False copies only these four columns and keeps
                        ' duplicate rows. The narrowed table replaces the field, so later calls
                        ' reuse it.
                        MyTagConfigurationDataTable = (New DataView(MyTagConfigurationDataTable)).ToTable("Selected", False, "TagConfigId", "TagName", "TagPath", "TagId")
                        ' The column names, in table order, are passed as the field list for the
                        ' Tag_Path sheet.
                        Dim fields() As String = (From dc As DataColumn In MyTagConfigurationDataTable.Columns Select dc.ColumnName).ToArray
                        objNPOI_Excel.WriteExcelWithNPOI(strDestinationFilePath & "\" & strDestiantioFileName, "Tag_Path", MyTagConfigurationDataTable, fields, BackgroundWorker1)
                    End If
                Else
                    objNPOI_Excel.WriteExcelWithNPOI(strDestinationFilePath & "\" & strDestiantioFileName, strSheet, DT, Nothing, BackgroundWorker1)
                End If
            End If
        Catch ex As Exception
            WriteErrorLogFileXml("DownloadTagConfigurationFile", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Clears strDestinationFilePath, then shows the chosen folder only in txtExcelFilePath; on
    ''' Cancel the text box keeps its old value.
    ''' </summary>
    Private Sub GetSelectedFolderPath()
        '-----It is for getting path to user's desire----------
        Try
            strDestinationFilePath = String.Empty
            With FolderBrowserDialog1
                ' Browsing is rooted at the Desktop, with "c:\" selected at first.
                .RootFolder = Environment.SpecialFolder.Desktop
                .SelectedPath = "c:\"
                .Description = "SELECT DESTINATION DIRECTORY"
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Return

                txtExcelFilePath.Text = .SelectedPath
            End With
        Catch ex As Exception
            WriteErrorLogFileXml("GetSelectedFolderPath", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

End Class
