' Lets the user choose a data source type and one of its saved connections, reading both from the
' Source_Config table in the SQLite config database. On load the type combo is filled with the
' distinct SourceType values and OPC UA, DA and HDA client objects are created. Choosing a type
' disables the six page panels, switches the main tab to that type's page, enables it, records
' strType and, except for the MS ACCESS page, fills that page's connection combo. Both fill
' routines reuse the shared myDataTable field and dispose it when done.
Imports TalveTor_Functions
Imports TalveTor_Class
Imports TalveTor.modFunctions
Imports Hist = Proficy.Historian.ClientAccess.API


Partial Public Class Manual_Source
    Inherits System.Windows.Forms.Form


    Private Sub Manual_Source_Load(sender As Object, e As EventArgs) Handles Me.Load
        frmWait = AddPleaseWaitControl(Me)
        PopulateSourceType()
        ' The type combo is filled first, so selection handling raised by that fill runs before
        ' these client objects exist.
        objOPCUA = New clsOPCUA
        objOPCDA = New clsOPCDA
        objOPCHDA = New clsOPCHDA

    End Sub

    Private Sub PopulateSourceType()
        Dim myDicObj As New Dictionary(Of String, String)
        myDataTable = GetSQLiteDataTable("Select SourceType FROM Source_Config Order By SourceType", strConfigDBName)
        If Not myDataTable Is Nothing Then
            If myDataTable.Rows.Count > 0 Then
                ' ToTable(True, ...) keeps one row per type in the sorted order, so rows OPC DA,
                ' SQL, SQL become OPC DA, SQL.
                myDataTable = myDataTable.DefaultView.ToTable(True, "SourceType")
                For intRow As Integer = 0 To myDataTable.Rows.Count - 1
                    ' Keys are 1-based row positions held as strings, for example "1" for the
                    ' first type.
                    myDicObj.Add(intRow + 1, Convert.ToString(myDataTable.Rows(intRow).Item("SourceType")))
                Next
            End If
        End If
        With cmbSourceType
            ' A BindingSource over a dictionary exposes key/value pairs, hence Value for display
            ' and Key for the selected value.
            .DisplayMember = "Value"
            .ValueMember = "Key"
            .DataSource = New BindingSource(myDicObj, Nothing)
            ' With no rows nothing is selected, so no page is enabled.
            If myDicObj.Count > 0 Then
                .SelectedIndex = 0
            End If
        End With
        If Not myDataTable Is Nothing Then
            myDataTable.Dispose()
        End If
    End Sub

    Private Sub cmbSourceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSourceType.SelectedIndexChanged
        Try

            checkCancel = False
            '--disable all tabpages from changing
            tblOPCHDA.Enabled = False
            tblOPCDA.Enabled = False
            tblPROFICY_HISTORIAN.Enabled = False
            tblMS_ACCESS.Enabled = False
            tblSQL_CSV.Enabled = False
            tblSQL.Enabled = False
            ' The tab indexes used below must match the order of the pages in tbMain.
            If cmbSourceType.Text.ToString() = "SQL" Then
                tbMain.SelectedIndex = 0
                strType = "SQL"
                PopulateConfigType(cmbSQLSourceConfig, strType)
                tblSQL.Enabled = True
            ElseIf cmbSourceType.Text.ToString() = "OPC DA" Then
                tbMain.SelectedIndex = 1
                strType = "OPC DA"
                PopulateConfigType(cmbOPCDAHistorian, strType)
                tblOPCDA.Enabled = True
            ElseIf cmbSourceType.Text.ToString() = "OPC HDA" Then
                tbMain.SelectedIndex = 2
                strType = "OPC HDA"
                PopulateConfigType(cmbOPCHDAHistorian, strType)
                tblOPCHDA.Enabled = True
            ElseIf cmbSourceType.Text.ToString() = "SQL_CSV" Then
                tbMain.SelectedIndex = 3
                strType = "SQL_CSV"
                PopulateConfigType(cmbSQLCSVSourceConfig, strType)
                tblSQL_CSV.Enabled = True
            ElseIf cmbSourceType.Text.ToString() = "PROFICY HISTORIAN" Then
                tbMain.SelectedIndex = 4
                strType = "PROFICY HISTORIAN"
                PopulateConfigType(cmbProficyHistorian, strType)
                tblPROFICY_HISTORIAN.Enabled = True
            ElseIf cmbSourceType.Text.ToString() = "MS ACCESS" Or cmbSourceType.Text.ToString() = "SQLite" Then
                tbMain.SelectedIndex = 5
                strType = "MS ACCESS"
                tblMS_ACCESS.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PopulateConfigType(ByVal cmbObj As ComboBox, Optional strType As String = "")
        Dim myDicObj As New Dictionary(Of String, String)
        myDataTable = Nothing
        Try

            ' SourceDetailsDT keeps every column of the matching rows plus the SqlConfig label,
            ' and is not disposed here. Single quotes in the type are doubled so the text stays
            ' one SQL literal.
            SourceDetailsDT = GetSQLiteDataTable("Select *,(CASE WHEN SourceDataBase IS NULL THEN SourceServer ELSE SourceServer ||' ('|| SourceDataBase ||')' END) as SqlConfig From Source_Config Where SourceType = '" & cmbSourceType.Text.ToString().Replace("'", "''") & "'", strConfigDBName)
            ' SqlConfig shows server and database together, so HOST1 with database Plant gives
            ' "HOST1 (Plant)", while a null or empty database gives "HOST1".
            myDataTable = GetSQLiteDataTable("Select DISTINCT SourceServer,SourceDataBase,SourceUserName,SourcePassword,(CASE WHEN SourceDataBase IS NULL THEN SourceServer WHEN SourceDataBase = '' THEN SourceServer ELSE SourceServer ||' ('|| SourceDataBase ||')' END) as SqlConfig From Source_Config Where SourceType = '" & cmbSourceType.Text.ToString().Replace("'", "''") & "'", strConfigDBName)
            If Not myDataTable Is Nothing Then
                If myDataTable.Rows.Count > 0 Then
                    For intRow As Integer = 0 To myDataTable.Rows.Count - 1
                        myDicObj.Add(intRow + 1, Convert.ToString(myDataTable.Rows(intRow).Item("SqlConfig")))
                    Next
                End If
            End If
            With cmbObj
                .DisplayMember = "Value"
                .ValueMember = "Key"
                .DataSource = New BindingSource(myDicObj, Nothing)
                If myDicObj.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With

        Catch ex As Exception
            ' On any failure the combo is left unbound and the error is shown.
            cmbObj.DataSource = Nothing
            MessageBox.Show("Unable to load source configurations: " & ex.Message, "Source Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' Runs after both success and failure.
        If Not myDataTable Is Nothing Then
            myDataTable.Dispose()
        End If

    End Sub

End Class
