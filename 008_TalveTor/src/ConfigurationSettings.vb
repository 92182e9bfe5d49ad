' Lets a user build configuration settings for a top-level group and an optional subgroup, stored
' as rows of the Configuration_Setting table in the SQLite config database. A control kind is
' picked from the ControlName enum, numbered codes such as L3Id, AddOn7 or Button2 are worked out
' from what is already saved, and each one is inserted. The rows are then shown in a grid. The
' shared DataTable dtControls carries the current rows: load gives it a first set of columns,
' cmdShowData_Click and cmdAdd_Click refill it from the database, and the double-click handler
' reads it. Double-clicking a row rebuilds the lookups on one reused Configure form with
' PopulateControls, copies the stored row into that form, and opens it modally. Delete removes the
' checked ids and then reloads through cmdShowData_Click.
Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports System.Web.UI.WebControls
Imports TalveTor_Functions

Public Class ConfigurationSettings

    Private myReader As SQLiteDataReader
    Private myDatatable As DataTable
    ''' <summary>
    ''' Wait indicator that AddPleaseWaitControl attaches to this form when it loads.
    ''' </summary>
    Dim frmWait As ucWait
    ''' <summary>
    ''' Maps a stored ControlType code to the text shown in the Configure form's type combo.
    ''' PopulateControls rebuilds it, and the double-click handler uses it to turn a saved code back
    ''' into a combo index.
    ''' </summary>
    Dim dictControlTypes As Dictionary(Of String, String)
    ''' <summary>
    ''' Rows for the selected group or subgroup, in the query's column order. The grid binds to it,
    ''' cmdAdd_Click appends to it, and the double-click handler looks rows up in it by ControlId.
    ''' </summary>
    Dim dtControls As DataTable
    ''' <summary>
    ''' Shared scratch text for SQL. Each handler sets it again before using it, so no value carries
    ''' from one handler to the next.
    ''' </summary>
    Dim strQuery As String = ""
    ''' <summary>
    ''' A single Configure form created at load and reused for every double-click. Its lists are
    ''' refilled each time before it is shown.
    ''' </summary>
    Dim ConfigureScreen As Configure
    Dim headerCheckBox As System.Web.UI.WebControls.CheckBox

    ''' <summary>
    ''' Sets up the form: the control-kind list, the group list, a first set of columns for
    ''' dtControls, the grid columns and the reused Configure form.
    ''' </summary>
    Private Sub Application_Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormSettings(Me)
            frmWait = AddPleaseWaitControl(Me)
            cmbControl.DataSource = Nothing
            cmbControl.Items.Clear()

            ' Each name of the ControlName enum becomes a selectable control kind. The name is
            ' used as both its text and its value.
            Dim myvalues As Array = [Enum].GetNames(GetType(ControlName))

            ' A placeholder sits at index 0, so SelectedIndex 0 means no kind has been chosen.
            ' cmdAdd_Click and cmbControl_SelectedIndexChanged both test for an index greater than
            ' 0.
            Dim ddlLItem As New ListItem("Select Control", "Select Control")
            cmbControl.Items.Add(ddlLItem)
            For i As Integer = 0 To myvalues.Length - 1
                Dim ddlListItem As New ListItem(myvalues(i), myvalues(i))
                cmbControl.Items.Add(ddlListItem)
            Next

            cmbControl.SelectedIndex = 0

            PopulateDropDown("SELECT GroupId,GroupName from Groups where GroupLevel=0 ", cmbGroup, strConfigDBName, "Group")
            ' These columns only apply until the first Show Data or Add, because both of those
            ' replace dtControls with a query result.
            dtControls = New DataTable
            dtControls.Columns.Add("Select")
            dtControls.Columns.Add("Group")
            dtControls.Columns.Add("Sub Group")
            dtControls.Columns.Add("Controls")
            dtControls.Columns.Add("GroupId")
            dtControls.Columns.Add("SubGroupId")
            dtControls.Columns.Add("ControlId")
            dtControls.Columns.Add("Count")

            Initialize_Grid()
            ConfigureScreen = New Configure
            ConfigureScreen.grdJSEvents.DataSource = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Defines the grid's columns by hand. With AutoGenerateColumns off, only these columns appear,
    ''' even though the bound queries also return every Configuration_Setting column. Each
    ''' DataPropertyName matches an alias in those queries.
    ''' </summary>
    Private Sub Initialize_Grid()
        Try
            grdControls.AutoGenerateColumns = False
            grdControls.AllowUserToAddRows = False
            grdControls.Columns.Clear()

            'Select all
            Dim columB As New DataGridViewColumn
            ' Column 0 is named Select. cmdDelete_Click finds it by that name, and
            ' chkSelectAll_CheckedChanged and the double-click check find it by index 0.
            Dim Checked_Column As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn
            Checked_Column.HeaderText = "Select All"
            Checked_Column.Name = "Select"
            Checked_Column.DataPropertyName = "Select"
            Checked_Column.Width = 80
            Checked_Column.Visible = True
            Checked_Column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Checked_Column.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdControls.Columns.Add(Checked_Column)

            grdControls.RowHeadersVisible = False

            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "Group"
            columB.DataPropertyName = "Group"
            columB.Name = "Group"
            columB.Width = 100
            columB.Visible = True
            columB.ReadOnly = True
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdControls.Columns.Add(columB)

            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "SubGroup"
            columB.DataPropertyName = "SubGroup"
            columB.Name = "SubGroup"
            columB.Width = 100
            columB.Visible = True
            columB.ReadOnly = True
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdControls.Columns.Add(columB)

            ' The column order fixes the cell indexes that the double-click handler reads: 3 is
            ' Control, 4 GroupId, 5 SubGroupId and 6 ControlId.
            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "Control"
            columB.DataPropertyName = "Control"
            columB.Name = "Control"
            columB.Width = 100
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            columB.ReadOnly = True

            grdControls.Columns.Add(columB)

            ' The hidden id columns carry the keys that identify a row when it is double-clicked
            ' or deleted.
            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "GroupId"
            columB.DataPropertyName = "GroupId"
            columB.Name = "GroupId"
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.Visible = False
            columB.ReadOnly = True

            grdControls.Columns.Add(columB)

            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "SubGroupId"
            columB.DataPropertyName = "SubGroupId"
            columB.Name = "SubGroupId"
            columB.Visible = False
            columB.ReadOnly = True
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdControls.Columns.Add(columB)


            columB = New DataGridViewTextBoxColumn
            columB.HeaderText = "ControlId"
            columB.DataPropertyName = "ControlId"
            columB.Name = "ControlId"
            columB.Visible = False
            columB.ReadOnly = True
            columB.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            columB.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            grdControls.Columns.Add(columB)

            grdControls.Columns("Select").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Inserts one or more new settings for the chosen group or subgroup. It reloads the saved
    ''' rows, finds the next free number for numbered kinds, inserts each code into the database and
    ''' then appends it to the grid. Problems found inside the loop are gathered into one message
    ''' that is shown at the end.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim drControls As DataRow
        Dim existingControl As String = ""
        Dim i As Integer = 0
        Dim rSearchRows() As DataRow
        Dim strError As String = ""
        ' Numbering starts at 1 unless a saved code of the same kind is found below.
        Dim NewCount As Integer = 1
        Dim id As Long = 0
        Try
            If cmbGroup.SelectedIndex <= 0 Then
                MessageBox.Show("Please select Group")
                Exit Sub
            End If
            If cmbControl.SelectedIndex <= 0 Then
                MessageBox.Show("Please select control")
                Exit Sub
            End If
            ' The stored settings of the chosen group or subgroup are read first on every add.
            ' This lets numbering and duplicate checks see what is already saved.
            If cmbGroup.SelectedIndex > 0 Then
                If cmbGroup.SelectedIndex > 0 Then

                    ' With a subgroup, the setting's GroupId is the subgroup, and its parent gives
                    ' the Group name. Without one, the GroupId is the group itself, and SubGroup
                    ' and SubGroupId are filled with '' and 0.
                    If cmbSubGroup.SelectedIndex > 0 Then
                        strQuery = "select 0 as 'Select',  G.GroupName as [Group],SU.GroupName as SubGroup,  SettingCode as Control,G.GroupId,SU.GroupId as SubGroupId,ConfigSettingId as ControlId,CS.*
                    from Configuration_Setting CS left join Groups SU on CS.GroupId=SU.GroupID left join Groups G on G.Groupid=SU.ParentGroupId
                    where  SU.GroupId=" & cmbSubGroup.SelectedValue.ToString()

                    Else
                        strQuery = "Select  0 as 'Select',G.GroupName As [Group],'' as SubGroup,  SettingCode as Control,G.GroupId,0 as SubGroupId,ConfigSettingId as ControlId,CS.*
                  From Configuration_Setting CS left Join [Groups] G on G.Groupid=CS.GroupId
                  Where G.GroupId =" & cmbGroup.SelectedValue.ToString()
                    End If


                    ' The new rows below are appended to this fresh table, so the grid shows saved
                    ' and new rows together.
                    dtControls = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

                End If
            End If

            ' Takes the last row matching L<digits>Id and adds 1 to its number. For example, L3Id
            ' splits on L into "3Id", and after upper-casing and removing ID this gives 3, so
            ' NewCount is 4. When nothing matches, the index -1 throws and the catch resets
            ' NewCount to 1.
            If cmbControl.Text.ToUpper = "LEVEL" Then
                Try
                    Dim controlRegex As Regex = New Regex("L+[0-9]+Id")
                    Dim selectedDataRows() As DataRow = (From row In dtControls.Select()
                                                         Where controlRegex.IsMatch(row("Control").ToString())).ToArray()

                    NewCount = selectedDataRows(selectedDataRows.Length - 1)("Control").ToString.Split("L")(1).ToString.ToUpper.Replace("ID", "").ToString
                    NewCount = NewCount + 1
                Catch ex As Exception
                    NewCount = 1
                End Try
            ElseIf cmbControl.Text.ToUpper = "ADDON" Then
                Try
                    ' The pattern matches AddOn followed by a digit. The number of the last match
                    ' goes up by one, so AddOn7 gives 8, and no match gives 1.
                    Dim controlRegex As Regex = New Regex("AddOn+[0-9]")
                    Dim selectedDataRows() As DataRow = (From row In dtControls.Select()
                                                         Where controlRegex.IsMatch(row("Control").ToString())).ToArray()

                    NewCount = selectedDataRows(selectedDataRows.Length - 1)("Control").ToString.Replace("AddOn", "").ToString
                    NewCount = NewCount + 1
                Catch ex As Exception
                    NewCount = 1
                End Try
            ElseIf cmbControl.Text = "Button" Then
                Try
                    ' Only codes that are exactly Button followed by digits count here, so
                    ' Button12 gives 13. This branch compares the text with exact case, unlike the
                    ' two above.
                    Dim controlRegex As Regex = New Regex("^Button[0-9]+$")
                    Dim selectedDataRows() As DataRow = (From row In dtControls.Select()
                                                         Where controlRegex.IsMatch(row("Control").ToString())).ToArray()

                    NewCount = selectedDataRows(selectedDataRows.Length - 1)("Control").ToString.Replace("Button", "").ToString
                    NewCount = NewCount + 1
                Catch ex As Exception
                    NewCount = 1
                End Try
            End If

            ' An empty or zero count becomes 1. Kinds whose count box is hidden were reset to 0 on
            ' selection, so they add exactly one row.
            If Val(txtNoOfCount.Text) = 0 Then
                txtNoOfCount.Text = 1
            End If

            If Val(txtNoOfCount.Text) > 0 Then

                ' Loops over the new numbers. For example, NewCount 4 with a count of 3 tries 4, 5
                ' and 6.
                For i = NewCount To ((NewCount + Val(txtNoOfCount.Text)) - 1)
                    drControls = dtControls.NewRow
                    drControls(0) = False
                    drControls(1) = cmbGroup.Text
                    drControls(2) = cmbSubGroup.Text
                    If cmbControl.Text = "AddOn" Then
                        Try
                            ' When AddOn<i> already exists, the code continues to the next number.
                            ' When it does not exist, FirstOrDefault returns Nothing and .Item
                            ' throws, so the Catch block is the path that builds the new row.
                            existingControl = dtControls.Select("Control='" & cmbControl.Text & i.ToString & "'", "ControlId desc").FirstOrDefault.Item("Control").ToString
                            Continue For
                        Catch ex As Exception
                            ' No more than 15 add-ons are allowed. In this branch the kind is
                            ' always AddOn, so only i below 8 enables the display-header combo on
                            ' the Configure form.
                            If i <= 15 Then
                                drControls(3) = cmbControl.Text & i.ToString
                                If cmbControl.Text.ToUpper = "PRODUCTNAME" Or cmbControl.Text.ToUpper = "BATCHID" Or cmbControl.Text.ToUpper = "LOTID" Or cmbControl.Text.ToUpper = "SHIFTNAME" Or cmbControl.Text.ToString().ToUpper = "LEVEL" Or i < 8 Then
                                    Configure.cmbDisplayHeader.Enabled = True
                                Else
                                    Configure.cmbDisplayHeader.Enabled = False
                                End If
                            Else
                                strError = "Addon's cannot be greater than 15"
                                Continue For
                            End If

                        End Try
                    ElseIf cmbControl.Text = "Level" Then
                        ' No more than 5 levels are allowed. Once past 5, every later number is
                        ' refused too, and the message is shown once after the loop.
                        If i <= 5 Then
                            drControls(3) = "L" & i.ToString & "Id"

                        Else
                            strError = "Levels cannot be greater than 5"
                            Continue For
                        End If
                    Else
                        If cmbControl.Text = "Button" Then
                            ' An existing Button<i> is skipped without any message.
                            If dtControls.Select("Control='" & cmbControl.Text & i.ToString & "'").Length > 0 Then
                                Continue For
                            End If
                            drControls(3) = cmbControl.Text & i.ToString
                        Else
                            ' Any other kind is a single, unnumbered code. If it already exists,
                            ' the user is told and nothing is added. If it does not, the throw
                            ' from FirstOrDefault leads to the Catch, which sets the code.
                            Try
                                existingControl = dtControls.Select("Control='" & cmbControl.Text & "'").FirstOrDefault.Item("Control").ToString
                                MessageBox.Show("Control already exists")
                                Continue For
                            Catch ex As Exception
                                drControls(3) = cmbControl.Text
                            End Try
                        End If
                    End If

                    ' Values go in by position, following the query's select list: 0 Select, 1
                    ' Group, 2 SubGroup, 3 Control, 4 GroupId, 5 SubGroupId, 6 ControlId.
                    drControls(4) = cmbGroup.SelectedValue
                    drControls(5) = cmbSubGroup.SelectedValue
                    drControls(7) = i

                    ' The setting is attached to the most specific group chosen. Subgroup 12 under
                    ' group 3 stores GroupId 12, and when Val of the subgroup value is 0 the group
                    ' id 3 is stored instead.
                    strQuery = "insert into Configuration_Setting(GroupId,SettingCode) values (" & IIf(Val(cmbSubGroup.SelectedValue) <> 0, Val(cmbSubGroup.SelectedValue), Val(cmbGroup.SelectedValue)) & ",'" & drControls(3) & "')"
                    ' The id returned by the insert becomes ControlId. The double-click handler
                    ' later reloads the record by ConfigSettingId using this id.
                    id = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                    drControls(6) = id
                    dtControls.Rows.Add(drControls)
                Next
                ' The rows are already in the database, so they are marked unchanged. The table is
                ' only used for display and lookup.
                dtControls.AcceptChanges()
                grdControls.DataSource = dtControls

                grdControls.Columns(4).Visible = False
                grdControls.Columns(5).Visible = False
                grdControls.Columns(6).Visible = False

            End If

            ' Level and add-on limit problems are shown once, after the whole loop has run.
            If strError <> "" Then
                MessageBox.Show(strError)

            End If
            strError = ""
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the subgroup list with the level-1 groups whose parent is the chosen group.
    ''' </summary>
    Private Sub cmbGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGroup.SelectedIndexChanged
        If cmbGroup.SelectedIndex > 0 Then
            PopulateDropDown("SELECT GroupId,GroupName from Groups where GroupLevel=1 and parentgroupid='" & cmbGroup.SelectedValue & "'", cmbSubGroup, strConfigDBName, "Sub Group")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Reloads dtControls with the saved rows of the chosen subgroup, or of the group when no
    ''' subgroup is chosen. It uses the same two queries as cmdAdd_Click. When there are no rows the
    ''' grid is unbound, but dtControls still holds the empty result.
    ''' </summary>
    Private Sub cmdShowData_Click(sender As Object, e As EventArgs) Handles cmdShowData.Click
        Try
            If cmbGroup.SelectedIndex <= 0 Then
                MessageBox.Show("Please select Group")
                Exit Sub
            End If
            If cmbGroup.SelectedIndex > 0 Then
                If cmbSubGroup.SelectedIndex > 0 Then

                    strQuery = "select 0 as 'Select',  G.GroupName as [Group],SU.GroupName as SubGroup,  SettingCode as Control,G.GroupId,SU.GroupId as SubGroupId,ConfigSettingId as ControlId,CS.*
              from Configuration_Setting CS left join Groups SU on CS.GroupId=SU.GroupID left join Groups G on G.Groupid=SU.ParentGroupId
              where  SU.GroupId=" & cmbSubGroup.SelectedValue.ToString()

                Else
                    strQuery = "Select 0 as 'Select',G.GroupName As [Group],'' as SubGroup,  SettingCode as Control,G.GroupId,0 as SubGroupId,ConfigSettingId as ControlId,CS.*
              From Configuration_Setting CS left Join [Groups] G on G.Groupid=CS.GroupId
              Where G.GroupId =" & cmbGroup.SelectedValue.ToString()
                End If
                dtControls = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
                If dtControls.Rows.Count > 0 Then
                    grdControls.DataSource = dtControls

                Else
                    grdControls.DataSource = Nothing
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Binds a combo to a query result, with an extra first row whose value is 0 and whose text is
    ''' strName. Column 0 of the query is the value and column 1 is the display text. For the
    ''' interval combo, row 0 is "Not Applicable", which the double-click handler selects by setting
    ''' the value to 0.
    ''' </summary>
    Sub PopulateDropDown_WithoutSelect(ByVal strQuery As String, ByVal objDropDown As System.Windows.Forms.ComboBox, ByVal strActiveDb As String, ByVal strName As String)
        Try
            Dim myDataSet As DataSet
            Dim dataRow As DataRow
            myDataSet = GetSQLLiteDataSet(strQuery, strConfigDBName)
            If IsNothing(myDataSet) Then Exit Sub

            dataRow = myDataSet.Tables(0).NewRow()
            dataRow(0) = 0
            dataRow(1) = strName
            myDataSet.Tables(0).Rows.InsertAt(dataRow, 0) ' 0 for first position

            objDropDown.DataSource = myDataSet.Tables(0)
            objDropDown.DisplayMember = myDataSet.Tables(0).Columns(1).ColumnName
            objDropDown.ValueMember = myDataSet.Tables(0).Columns(0).ColumnName

            myDataSet.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds every lookup on the shared Configure form before it is shown: control types,
    ''' Yes/No/Default lists, icon classes, sources, the JS event grid and the list of control
    ''' codes.
    ''' </summary>
    Private Sub PopulateControls()
        Try
            ConfigureScreen.grdJSEvents.ReadOnly = False
            ' The keys are the ControlType codes stored in the database. A saved code that is
            ' missing from this map makes the double-click lookup throw KeyNotFoundException,
            ' which is caught there, and the dialog is not opened.
            dictControlTypes = New Dictionary(Of String, String)
            dictControlTypes.Add("", "Select Control Type")
            dictControlTypes.Add("TT", "TextBox")
            dictControlTypes.Add("TD", "DropDown")
            dictControlTypes.Add("DT", "Date")
            dictControlTypes.Add("DTT", "Date Time")
            dictControlTypes.Add("DTTB", "Batch Date Time")
            dictControlTypes.Add("TN", "Numeric")
            dictControlTypes.Add("TDM", "ListBox")
            dictControlTypes.Add("BTN", "Button")
            dictControlTypes.Add("LINTS", "LogInterval")
            dictControlTypes.Add("LINTM", "LogIntervalMultipe")

            ConfigureScreen.cmbControlType.DisplayMember = "Value"
            ConfigureScreen.cmbControlType.ValueMember = "Key"
            ConfigureScreen.cmbControlType.DataSource = New BindingSource(dictControlTypes, Nothing)

            ConfigureScreen.cmbControlType.SelectedIndex = 0

            ' One Y/N/D query is used for both the display-control combo and the populate-on-load
            ' combo.
            Dim strQuery = "SELECT 'Y' as Id,'Yes' as 'Value' union all select 'N' ,'No' union all select 'D','Default'  "
            PopulateDropDown(strQuery, ConfigureScreen.cmbDisplayControl, strConfigDBName, "Display Control")
            ConfigureScreen.cmbDisplayControl.SelectedIndex = 0

            PopulateDropDown(strQuery, ConfigureScreen.cmbPopulateOnLoad, strConfigDBName, "Populate on load")
            ConfigureScreen.cmbPopulateOnLoad.SelectedIndex = 0

            strQuery = "SELECT 'Y' as Id,'Yes' as 'Value' union all select 'N' ,'No'  "
            PopulateDropDown_WithoutSelect(strQuery, ConfigureScreen.cmbAutoLoginInterval, strConfigDBName, "Not Applicable")
            ConfigureScreen.cmbAutoLoginInterval.SelectedIndex = 0

            strQuery = "SELECT 'Y' as Id,'Yes' as 'Value' union all select 'N' ,'No' "
            PopulateDropDown(strQuery, ConfigureScreen.cmbDisplayHeader, strConfigDBName, "Display Header")
            ConfigureScreen.cmbDisplayHeader.SelectedIndex = 2

            PopulateDropDown("SELECT Fa_IconClass ID , Fa_IconClass Name from FontAwsome_LookUp   ", ConfigureScreen.cmbImageClass, strConfigDBName, "Image Class")
            ConfigureScreen.cmbImageClass.SelectedIndex = 0

            PopulateDropDown("SELECT SourceId , SourceAlias  from Source_Config   ", ConfigureScreen.cmbSourceId, strConfigDBName, "Source")
            ConfigureScreen.cmbSourceId.SelectedIndex = 0

            ' The JS event grid has one row per known event. The double-click handler ticks a row
            ' when its Event text appears inside a stored JSEvent entry, and copies that entry's
            ' id arguments into the row.
            Dim dtJSEvents As New DataTable
            dtJSEvents.Columns.Add(New DataColumn("Checked", Type.GetType("System.Boolean")))
            dtJSEvents.Columns.Add(New DataColumn("Event", Type.GetType("System.String")))
            dtJSEvents.Columns.Add(New DataColumn("ControlIds", Type.GetType("System.String")))
            dtJSEvents.Columns.Add(New DataColumn("SearchOrReset_ControlIds", Type.GetType("System.String")))

            Dim dtRow As DataRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "onchangeComboPopulate"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            dtRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "onchangeJSTextPopulate"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            dtRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "SearchClick"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            dtRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "ValidateControls"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            dtRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "ResetControls"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            dtRow = dtJSEvents.NewRow()
            dtRow(0) = False
            dtRow(1) = "onchangeTextPopulate"
            dtRow(2) = ""
            dtRow(3) = ""
            dtJSEvents.Rows.Add(dtRow)

            ConfigureScreen.grdJSEvents.DataSource = dtJSEvents

            ' Columns 1 to 3, in bound order, are read-only and cannot be sorted, which leaves
            ' only the Checked column editable on a grid set to editable above.
            With ConfigureScreen.grdJSEvents.Columns(1)
                .Width = 180
                .ReadOnly = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            With ConfigureScreen.grdJSEvents.Columns(2)
                .Width = 300
                .ReadOnly = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            With ConfigureScreen.grdJSEvents.Columns(3)
                .Width = 300
                .ReadOnly = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With

            ' Lists each distinct Control code of the current group or subgroup once, for the
            ' dialog's checked list.
            Dim dt = dtControls.DefaultView.ToTable(True, "Control")

            ConfigureScreen.chkControlsList.DataSource = dt
            ConfigureScreen.chkControlsList.DisplayMember = "Control"
            ConfigureScreen.chkControlsList.ValueMember = "Control"

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Configure form, filled from the saved record of the double-clicked row. Clicks on
    ''' column 0 (the checkbox) and on the header row (index -1) are ignored.
    ''' </summary>
    Private Sub grdControls_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdControls.CellDoubleClick
        Try
            If grdControls.Rows.Count > 0 And e.ColumnIndex <> 0 AndAlso e.RowIndex >= 0 Then
                PopulateControls()

                ConfigureScreen.lblSettingCode.Text = grdControls.Rows(e.RowIndex).Cells(3).Value.ToString()
                ConfigureScreen.lblControlId.Text = grdControls.Rows(e.RowIndex).Cells(6).Value.ToString()
                ConfigureScreen.lblGroupId.Text = grdControls.Rows(e.RowIndex).Cells(4).Value.ToString()
                ConfigureScreen.lblSubGroupId.Text = grdControls.Rows(e.RowIndex).Cells(5).Value.ToString()

                Dim dt As DataTable
                ' CopyToDataTable throws when no row has this ControlId. The outer catch then
                ' shows the message, and no dialog opens.
                dt = dtControls.Select("ControlId=" & grdControls.Rows(e.RowIndex).Cells(6).Value.ToString()).CopyToDataTable()

                ' A nonzero ControlId is reloaded from the database to get every stored field. For
                ' 0, default values for populate-on-load and display are set, and the copied grid
                ' row is used as it is.
                If Val(dt.Rows(0).Item("ControlId")) <> 0 Then
                    'get data query
                    Try
                        dt = GetSQLiteDataTable("Select * from Configuration_Setting  where ConfigSettingId=" & dt.Rows(0).Item("ControlId").ToString, strConfigDBName, True, Nothing)
                    Catch ex As Exception
                        ' If the reload fails, dt is set to Nothing, and the check below leaves
                        ' without showing the dialog.
                        dt = Nothing
                    End Try
                Else
                    ConfigureScreen.cmbPopulateOnLoad.SelectedValue = "N"
                    ConfigureScreen.cmbDisplayControl.SelectedValue = "Y"
                End If

                If dt Is Nothing Then
                    Exit Sub
                End If

                ConfigureScreen.lblRecordId.Text = dt.Rows(0).Item("ConfigSettingId").ToString
                ConfigureScreen.txtSettingGroupCode.Text = dt.Rows(0).Item("SettingGroupCode").ToString
                ConfigureScreen.txtSrNo.Text = dt.Rows(0).Item("SrNo").ToString

                ' The code is mapped to its text, and FindString then picks the first item that
                ' starts with that text. DT maps to "Date", which is found before "Date Time"
                ' because it comes earlier in the list. LINTS maps to "LogInterval", which is
                ' likewise found before "LogIntervalMultipe".
                ConfigureScreen.cmbControlType.SelectedIndex = ConfigureScreen.cmbControlType.FindString(dictControlTypes(dt.Rows(0).Item("ControlType").ToString))

                ConfigureScreen.txtSuffix.Text = dt.Rows(0).Item("ControlSuffix").ToString
                ConfigureScreen.txtControlText.Text = dt.Rows(0).Item("ControlText").ToString
                ConfigureScreen.txtMinValue.Text = dt.Rows(0).Item("ControlMinValue").ToString
                ConfigureScreen.txtMaxValue.Text = dt.Rows(0).Item("ControlMaxValue").ToString
                ConfigureScreen.txtDropdownValue.Text = dt.Rows(0).Item("ControlDropDownValue").ToString
                ConfigureScreen.txtNote.Text = dt.Rows(0).Item("ControlNote").ToString
                ConfigureScreen.txtDefaultValue.Text = dt.Rows(0).Item("ControlDefaultValue").ToString
                ConfigureScreen.txtTextLength.Text = dt.Rows(0).Item("ControlTextLength").ToString
                ' These boxes are ticked only when the stored value is exactly Y.
                ConfigureScreen.chkPartOfFileName.Checked = dt.Rows(0).Item("Part_of_FileName").ToString = "Y"
                ConfigureScreen.chkPartOfFolderName.Checked = dt.Rows(0).Item("Part_of_FolderName").ToString = "Y"

                ' Empty stored values fall back to N for populate-on-load, Y for display control
                ' and N for the e-sign header.
                ConfigureScreen.cmbPopulateOnLoad.SelectedValue = IIf(dt.Rows(0).Item("PopluateOnload").ToString() = "", "N", dt.Rows(0).Item("PopluateOnload").ToString)
                ConfigureScreen.cmbDisplayControl.SelectedValue = IIf(dt.Rows(0).Item("DisplayControl").ToString() = "", "Y", dt.Rows(0).Item("DisplayControl").ToString)
                ConfigureScreen.cmbDisplayHeader.SelectedValue = IIf(dt.Rows(0).Item("DisplayEsignheader").ToString = "", "N", dt.Rows(0).Item("DisplayEsignheader").ToString)

                ConfigureScreen.txtWebMethod.Text = dt.Rows(0).Item("Webmethod").ToString
                ConfigureScreen.txtSqlQuery.Text = dt.Rows(0).Item("SqlQuery").ToString
                ' Val turns an empty SourceId into 0; the list's values are Long, and only a Long matches them.
                ConfigureScreen.cmbSourceId.SelectedValue = CLng(Val(dt.Rows(0).Item("SourceId").ToString))
                ConfigureScreen.cmbImageClass.SelectedIndex = ConfigureScreen.cmbImageClass.FindString(dt.Rows(0).Item("ControlImageClass").ToString())
                ConfigureScreen.chkControlValidate.Checked = IIf(dt.Rows(0).Item("ControlValidate").ToString = "Required", True, False)

                ConfigureScreen.lblJSEvent.Text = dt.Rows(0).Item("JSEvent").ToString()
                ' Enables the header combo for the named codes, for L1Id to L5Id, and for add-ons
                ' numbered below 8: AddOn7 enables it and AddOn8 disables it. AndAlso means the
                ' number is parsed only for codes that contain ADDON. A non-numeric rest of the
                ' code throws to the outer catch, and no dialog opens.
                If ConfigureScreen.lblSettingCode.Text.ToUpper = "PRODUCTNAME" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "BATCHID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "LOTID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "SHIFTNAME" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "L1ID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "L2ID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "L3ID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "L4ID" Or ConfigureScreen.lblSettingCode.Text.ToUpper = "L5ID" Or (ConfigureScreen.lblSettingCode.Text.ToUpper.Contains("ADDON") AndAlso Convert.ToInt32(ConfigureScreen.lblSettingCode.Text.ToUpper.Replace("ADDON", "").ToString) < 8) Then
                    ConfigureScreen.cmbDisplayHeader.Enabled = True
                Else
                    ConfigureScreen.cmbDisplayHeader.Enabled = False
                End If

                ' Stored events are separated by semicolons. A value without any semicolon becomes
                ' a one-element array.
                If dt.Rows(0).Item("JSEvent").ToString <> "" Then
                    Dim jsEvents() As String
                    If dt.Rows(0).Item("JSEvent").ToString.Contains(";") Then
                        jsEvents = dt.Rows(0).Item("JSEvent").ToString.Split(";")
                    Else
                        ReDim jsEvents(0)
                        jsEvents(0) = dt.Rows(0).Item("JSEvent").ToString
                    End If
                    If jsEvents.Length > 0 Then
                        For i As Integer = 0 To jsEvents.Length - 1
                            ' The interval combo goes back to 0, the "Not Applicable" row, at the
                            ' first entry, and is set by a ShowLINT_Modal call wherever it
                            ' appears. For
                            ' ShowLINT_Modal(this,'x','Y') the third comma part 'Y') is stripped
                            ' to Y.
                            If jsEvents(i).Contains("ShowLINT_Modal") Then
                                Dim strValues As String() = jsEvents(i).Split(",")
                                ConfigureScreen.cmbAutoLoginInterval.SelectedValue = strValues(2).Replace(")", "").Replace("'", "")
                            ElseIf i = 0 Then
                                ConfigureScreen.cmbAutoLoginInterval.SelectedValue = 0
                            End If

                            For Each chkRow As DataGridViewRow In ConfigureScreen.grdJSEvents.Rows
                                ' An entry such as SearchClick(this,'a,b','c') is split at "(",
                                ' "this," is removed, and the rest is split on quotes into five
                                ' parts. This gives ControlIds "a,b" and SearchOrReset "c". An
                                ' entry such as onchangeComboPopulate(this,'x') gives three parts,
                                ' so only ControlIds "x" is set.
                                If jsEvents(i).Contains(chkRow.Cells("Event").Value) Then
                                    Dim chkcell As DataGridViewCheckBoxCell = TryCast(chkRow.Cells("Checked"), DataGridViewCheckBoxCell)
                                    chkcell.Value = True
                                    Dim strValues() As String = jsEvents(i).Split("(")
                                    Dim arrQuery() As String = strValues(1).Replace("this,", "").Split("'")
                                    If arrQuery.Length = 3 Then
                                        chkRow.Cells("ControlIds").Value = arrQuery(1).ToString()
                                    End If

                                    If arrQuery.Length > 3 Then
                                        chkRow.Cells("ControlIds").Value = arrQuery(1).ToString()
                                        chkRow.Cells("SearchOrReset_ControlIds").Value = arrQuery(3).ToString().Replace(")", "")
                                    End If

                                End If
                            Next

                        Next
                    End If

                End If

                ' The dialog is modal, so this handler waits until it is closed.
                ConfigureScreen.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' When a control kind is chosen, the count resets to 0, which cmdAdd_Click turns into 1. The
    ''' count box is shown only for Level, AddOn and any name that contains BUTTON. The
    ''' display-header combo on the Configure form is enabled only for the named kinds and Level.
    ''' </summary>
    Private Sub cmbControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbControl.SelectedIndexChanged
        If cmbControl.SelectedIndex > 0 Then
            txtNoOfCount.Text = 0
            If cmbControl.Text.ToString().ToUpper = "LEVEL" Or cmbControl.Text.ToString().ToUpper = "ADDON" Or cmbControl.Text.ToString.ToUpper.Contains("BUTTON") Then
                lblCount.Visible = True
                txtNoOfCount.Visible = True
            Else
                lblCount.Visible = False
                txtNoOfCount.Visible = False
            End If

            If cmbControl.Text.ToUpper = "PRODUCTNAME" Or cmbControl.Text.ToUpper = "BATCHID" Or cmbControl.Text.ToUpper = "LOTID" Or cmbControl.Text.ToUpper = "SHIFTNAME" Or cmbControl.Text.ToString().ToUpper = "LEVEL" Then
                Configure.cmbDisplayHeader.Enabled = True
            Else
                Configure.cmbDisplayHeader.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Allows only backspace (8) and the ASCII digits 0 to 9 (48 to 57) in the count box. Every
    ''' other key is marked handled, so it is dropped.
    ''' </summary>
    Private Sub txtNoOfCount_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNoOfCount.KeyPress
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Joins the ControlId of each row whose Select cell equals 1 into a list such as 4,9,12 and
    ''' deletes those records with one IN query. The success message appears only when the helper
    ''' returns 1. The grid is then reloaded through cmdShowData_Click, which asks for a group if
    ''' none is chosen.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Try
            Dim ChkBxItem As DataGridViewCheckBoxCell
            Dim deleteIds As String = ""


            For Each drRow As DataGridViewRow In grdControls.Rows
                ChkBxItem = TryCast(drRow.Cells("Select"), DataGridViewCheckBoxCell)
                If drRow.Cells("Select").Value = 1 Then
                    If deleteIds <> "" Then
                        deleteIds = deleteIds & ","
                    End If
                    deleteIds = deleteIds & drRow.Cells("ControlId").Value.ToString

                End If
            Next
            If deleteIds <> "" Then
                strQuery = "delete from Configuration_Setting where ConfigSettingId in (" & deleteIds & ")"
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    MessageBox.Show("RECORDS DELETED SUCCESSFULLY")
                End If

            End If
            cmdShowData_Click(Nothing, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets column 0 (Select) of every grid row to match the Select All box.
    ''' </summary>
    Private Sub chkSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAll.CheckedChanged
        If chkSelectAll.Checked Then
            For i As Integer = 0 To grdControls.Rows.Count - 1
                grdControls.Rows(i).Cells(0).Value = True
            Next
        Else
            For i As Integer = 0 To grdControls.Rows.Count - 1
                grdControls.Rows(i).Cells(0).Value = False
            Next
        End If
    End Sub
End Class
