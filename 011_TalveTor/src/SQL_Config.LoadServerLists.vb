Imports System.Data.SqlClient
Imports TalveTor_Functions.modSQL
''' <summary>
''' SQL_Config's start, its toolbar and the buttons of its designer that had no code: server list, database
''' list, table lists, close; and the checks cmdSave runs first.
''' </summary>
Partial Public Class SQL_Config

    ''' <summary>
    ''' The toolbar is built in code here rather than by the designer, so it exists only after Load;
    ''' cmdAdd_Click, called at the end, already depends on it.
    ''' </summary>
    Private Sub SQL_Config_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormSettings(Me)
        frmtoolBar = New ucToolBar With {.strAccess = strFormAccess}
        Me.Controls.Add(frmtoolBar)
        ' Places the toolbar 25 pixels in from the form's right edge and 3 below Top, then brings
        ' it to the front so the designer's controls do not cover it.
        frmtoolBar.Location = New Point(Me.Width - frmtoolBar.Width - 25, Me.Top + 3)
        frmtoolBar.BringToFront()
        lblFormName.Text = Me.Text
        ' Routes the toolbar's buttons to this form's handlers; first, previous, next and last all
        ' go to Navigation_Click, which gets the clicked button as sender.
        AddHandler frmtoolBar.cmdAdd.Click, AddressOf cmdAdd_Click
        AddHandler frmtoolBar.cmdSave.Click, AddressOf cmdSave_Click
        AddHandler frmtoolBar.cmdDelete.Click, AddressOf cmdDelete_Click
        AddHandler frmtoolBar.cmdFind.Click, AddressOf cmdFind_Click
        AddHandler frmtoolBar.cmdFirst.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdPrevious.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdNext.Click, AddressOf Navigation_Click
        AddHandler frmtoolBar.cmdLast.Click, AddressOf Navigation_Click
        ' The table types the report engine reads data by (Source_Config.TableType).
        Dim dicTableType As New Dictionary(Of String, String) From {{"C", "COLUMN TABLE"}, {"R", "ROW TABLE"}, {"FS", "FS TABLE"},
            {"B", "BATCH TABLE"}, {"BR", "BATCH REPORT TABLE"}, {"WCC", "WCC TABLE"}, {"PCS", "PCS TABLE"}, {"PCSA", "PCS ALARM TABLE"}, {"PCSE", "PCS EVENT TABLE"}}
        ' Binding the dictionary through a BindingSource lists its KeyValuePair entries, so the
        ' long name is shown and SelectedValue returns the short code, for example "PCSA" for PCS
        ' ALARM TABLE.
        cmbTableType.DisplayMember = "Value"
        cmbTableType.ValueMember = "Key"
        cmbTableType.DataSource = New BindingSource(dicTableType, Nothing)
        ' Index 0 is stored as M (minutes), 1 as S (seconds).
        cmbLogInterval.Items.AddRange({"Minute", "Second"})
        ' Ends Load in add mode, so the form opens blank with the defaults below.
        cmdAdd_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' ClearControls runs first and the defaults follow, since clearing would wipe them; 1433 is
    ''' SQL Server's default TCP port.
    ''' </summary>
    Private Sub cmdAdd_Click(sender As Object, e As EventArgs)
        ClearControls(Me)
        txtPort.Text = "1433"
        ' Index 1 is what ValidateSQL treats as SQL login, so a new source starts out needing a
        ' user name and password.
        cmbAuthentication.SelectedIndex = 1
        cmbPollSimilarDB.SelectedIndex = 1
        cmbLogInterval.SelectedIndex = 0
        txtTimeOffSet.Text = "0"
        lblSourceId.Text = String.Empty
        lblLastModification.Text = String.Empty
        ' Mode "A" is set before SaveValidate runs, so the toolbar's check sees add mode.
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        txtSQLAlias.Focus()
    End Sub

    ''' <summary>Every field marked * is filled; user name and password only for SQL authentication.</summary>
    Private Function ValidateSQL() As Boolean
        ' Only SQL login (index 1) makes the user name and password required; any other choice
        ' skips both checks.
        Dim blnSQLLogin As Boolean = cmbAuthentication.SelectedIndex = 1
        ' A custom query makes the data table and datetime column optional; a query of only spaces
        ' counts as none.
        Dim blnDataTable As Boolean = txtCustomQuery.Text.Trim = String.Empty
        ' Every condition is evaluated as the array is built, then checked in list order, so only
        ' the first missing field is reported; with both the alias and the server blank, only the
        ' alias message shows.
        For Each objCheck In {Tuple.Create(Of Control, Boolean, String)(txtSQLAlias, txtSQLAlias.Text.Trim = String.Empty, "PLEASE ENTER SQL ALIAS NAME"),
                              Tuple.Create(Of Control, Boolean, String)(cmbAuthentication, cmbAuthentication.SelectedIndex = -1, "PLEASE SELECT AUTHENTICATION"),
                              Tuple.Create(Of Control, Boolean, String)(cmbSQLServer, cmbSQLServer.Text.Trim = String.Empty, "PLEASE ENTER SQL SERVER NAME"),
                              Tuple.Create(Of Control, Boolean, String)(cmbDatabase, cmbDatabase.Text.Trim = String.Empty, "PLEASE ENTER SQL DATABASE NAME"),
                              Tuple.Create(Of Control, Boolean, String)(txtSQLUserName, blnSQLLogin AndAlso txtSQLUserName.Text.Trim = String.Empty, "PLEASE ENTER SQL DATABASE USER NAME"),
                              Tuple.Create(Of Control, Boolean, String)(txtSQLPassword, blnSQLLogin AndAlso txtSQLPassword.Text.Trim = String.Empty, "PLEASE ENTER SQL DATABASE PASSWORD"),
                              Tuple.Create(Of Control, Boolean, String)(txtPort, txtPort.Text.Trim = String.Empty, "PLEASE ENTER SQL PORT"),
                              Tuple.Create(Of Control, Boolean, String)(cmbTableType, cmbTableType.SelectedIndex = -1, "PLEASE SELECT TABLE TYPE"),
                              Tuple.Create(Of Control, Boolean, String)(txtTimeOffSet, Not IsNumeric(txtTimeOffSet.Text), "PLEASE ENTER TIME OFFSET IN MINUTES"),
                              Tuple.Create(Of Control, Boolean, String)(cmbDataTable, blnDataTable AndAlso cmbDataTable.Text.Trim = String.Empty, "PLEASE ENTER NUMERIC DATA TABLE"),
                              Tuple.Create(Of Control, Boolean, String)(cmbDateTimeCol, blnDataTable AndAlso cmbDateTimeCol.Text.Trim = String.Empty, "PLEASE ENTER DATETIME COLUMN")}
            ' Item2 is True when the field fails; its message is shown, its control (Item1) gets
            ' focus, and the remaining checks are not looked at.
            If objCheck.Item2 Then
                MsgBox(objCheck.Item3, MsgBoxStyle.Information)
                objCheck.Item1.Focus()
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The report engine reads a PCS alarm / event source's project UID from Source_Config.BadQualityValue
    ''' (clsCreateReport_1_1 PCS7_AlarmEvent_TableSQlQuery), but no screen or query says where the UID is taken from:
    ''' the source is saved without it, and the user is told so.
    ''' </summary>
    Private Sub SavePCSSourceProjectId()
        ' Writes to the error log under the source's alias and tells the user; nothing is stored
        ' for the project UID.
        WriteErrorLogFileXml("SavePCSSourceProjectId", "PCS PROJECT ID IS NOT SAVED", txtSQLAlias.Text, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        MsgBox("PCS PROJECT ID IS NOT SAVED", MsgBoxStyle.Information)
    End Sub

    Private Sub cmdSQLServer_Click(sender As Object, e As EventArgs) Handles cmdSQLServer.Click
        Try
            ' Cleared first so repeated clicks do not stack duplicate entries.
            cmbSQLServer.Items.Clear()
            For Each drServer As DataRow In GetSQLDataSources().Rows
                ' A default instance (no instance name, or one equal to the server name) is listed
                ' as the server alone, and a named one as Server\Instance: SRV1 with SQLEXPRESS
                ' gives "SRV1\SQLEXPRESS", and SRV1 with an empty name gives "SRV1".
                If drServer("InstanceName").ToString = String.Empty OrElse drServer("InstanceName").ToString = drServer("ServerName").ToString Then
                    cmbSQLServer.Items.Add(drServer("ServerName"))
                Else
                    cmbSQLServer.Items.Add(drServer("ServerName") & "\" & drServer("InstanceName"))
                End If
            Next
        Catch ex As Exception
            ' A failure mid-enumeration keeps the servers already added and only shows the
            ' message.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    ''' <summary>The user databases of the server, read from master with the form's login.</summary>
    Private Sub cmbSQLDatabase_Click(sender As Object, e As EventArgs) Handles cmbSQLDatabase.Click
        If cmbSQLServer.Text = String.Empty Then
            MsgBox("PLEASE SELECT SQL SERVER NAME", vbInformation)
            cmbSQLServer.Focus()
            Exit Sub
        End If
        cmbDatabase.Items.Clear()
        ' database_id above 4 skips the system databases master, tempdb, model and msdb; the list
        ' is read while connected to master.
        FillFromServer(cmbDatabase, "SELECT name from sys.databases WHERE database_id > 4 Order By name", "master")
    End Sub

    ''' <summary>The tables of the database, for the data tables (cmdSQLTable) or the tag table (cmdSQLTable1).</summary>
    Private Sub cmdSQLTable_Click(sender As Object, e As EventArgs) Handles cmdSQLTable.Click, cmdSQLTable1.Click
        If cmbDatabase.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL DATABASE NAME", vbInformation)
            cmbDatabase.Focus()
            Exit Sub
        End If
        ' The sender picks the targets: the tag table button fills only cmbTagTable, and the data
        ' table button fills all three data table lists with the same table names.
        For Each cmbTable As ComboBox In If(sender Is cmdSQLTable1, {cmbTagTable}, {cmbDataTable, cmbSDataTable, cmbDDataTable})
            cmbTable.Items.Clear()
            FillFromServer(cmbTable, "SELECT name FROM sys.tables ORDER BY name", cmbDatabase.Text)
        Next
    End Sub

    Private Sub FillFromServer(ByVal cmbList As ComboBox, ByVal strSQL As String, ByVal strDatabase As String)
        CheckSQLConnectivity()
        ' Copies the form's connection string and changes only the database, so server, port and
        ' login stay as entered and strSQlConnectionString itself is left unchanged.
        Dim dtList As DataTable = GetSQLDataTable(strSQL, New SqlConnectionStringBuilder(strSQlConnectionString) With {.InitialCatalog = strDatabase}.ConnectionString, True)
        ' A Nothing result leaves the list empty, since the caller has already cleared it.
        If dtList Is Nothing Then Exit Sub
        For Each drList As DataRow In dtList.Rows
            ' Only the first column of each row is used.
            cmbList.Items.Add(drList(0).ToString)
        Next
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
