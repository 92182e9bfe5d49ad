' Lets the user view, search, check, update and delete SQL Server source records kept in the
' Source_Config table of the SQLite configuration database. DisplayOperation fills the controls
' from one record and hands the record set and index back to the toolbar, so Navigation_Click and
' the search form can move between records. Timer1_Tick and CheckSQLConnectivity build the shared
' strSQlConnectionString from the controls, and cmdConnectivitySQL_Click opens a test connection
' with it. The authentication combo drives the credential boxes, so it must be set before the user
' name and password are loaded.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TalveTor_Class.modProjectFuntion
Imports TalveTor_Functions.modDeclaration
Imports TalveTor_Functions.modSQLite

Partial Public Class SQL_Config
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toolbar that holds the edit mode, the navigation DataSet and the current record index;
    ''' DisplayOperation and cmdDelete_Click write these back into it.
    ''' </summary>
    Friend frmtoolBar As ucToolBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtRecordId As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Index 0 stands for the stored value "W" and index 1 for any other value; saving writes "W"
    ''' or "S".
    ''' </summary>
    Friend WithEvents cmbAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents txtSQLUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLAlias As System.Windows.Forms.TextBox
    Friend WithEvents lblLastModification As System.Windows.Forms.Label
    Friend WithEvents cmbSQLServer As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTableType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagTable As System.Windows.Forms.ComboBox
    Friend WithEvents txtCustomQuery As System.Windows.Forms.TextBox
    Friend WithEvents cmbDataTable As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDateTimeCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagValueCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagPathCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagIdCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnitFilterCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbProductFilterCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTagIdValueCol As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSDataTable As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDDataTable As System.Windows.Forms.ComboBox
    Friend WithEvents txtTimeOffSet As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Selected index is taken straight from the stored PollSimilarDB number, so the list order
    ''' must match those numbers.
    ''' </summary>
    Friend WithEvents cmbPollSimilarDB As System.Windows.Forms.ComboBox
    Friend WithEvents txtDatabase_Suffix As System.Windows.Forms.TextBox
    Friend WithEvents lblSourceId As System.Windows.Forms.Label
    ''' <summary>
    ''' Index 0 matches a stored LogInterval of "M"; every other value shows index 1.
    ''' </summary>
    Friend WithEvents cmbLogInterval As System.Windows.Forms.ComboBox
    Friend WithEvents txtSourceFilter As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Shared by cmdDelete_Click and DisplayOperation; each query replaces the previous table in
    ''' it.
    ''' </summary>
    Private myDataTable As DataTable
    Private strQuery As String
    ''' <summary>
    ''' Server text plus the port when it is not 1433, as built by CheckSQLConnectivity.
    ''' </summary>
    Private strServerName As String

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs)
        ' An empty record id means nothing has been loaded, so there is nothing to delete.
        If txtRecordId.Text.Trim = String.Empty Then
            MsgBox("SELECT RECORD TO DELETE", vbInformation)
            Exit Sub
        End If
        ' Val keeps only the leading number, so "12abc" becomes 12 and non-numeric text becomes 0.
        strQuery = "Select * from Tag_Configuration where SourceType ='SQL' and SourceID = " & Val(txtRecordId.Text.Trim) & " "
        ' Any Tag_Configuration row that still points at this SQL source blocks the delete before
        ' the user is even asked to confirm.
        myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If Not IsDBNull(myDataTable) Then
            If myDataTable.Rows.Count > 0 Then
                MsgBox("RECORD CANNOT BE DELETED AS REFERENCE IN TAG CONFIGURATION ALREADY EXIST.", vbInformation)
                Exit Sub
            End If
        End If
        If Not myDataTable Is Nothing Then myDataTable.Dispose()

        'Added to check BH Table/Report
        If intBrandId = 3 Then
            strQuery = "Select ReportId from Reports where ReportType like '%BH%' and SourceID = " & Val(txtRecordId.Text.Trim)
            myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
            If Not IsDBNull(myDataTable) Then
                If myDataTable.Rows.Count > 0 Then
                    MsgBox("RECORD CANNOT BE DELETED As REFERENCE In TAG CONFIGURATION ALREADY EXIST.", vbInformation)
                    Exit Sub
                End If
            End If
            If Not myDataTable Is Nothing Then myDataTable.Dispose()
        End If

        ' The delete is reached only after both reference checks pass and the user answers Yes.
        If MsgBox("ARE YOU SURE YOU WANT To DELETE RECORD", vbYesNo) = vbNo Then Exit Sub
        strQuery = "Delete from Source_Config where SourceId = " & Val(txtRecordId.Text)
        ' The audit entry and success message depend on the update call returning 1; otherwise the
        ' delete is silent.
        If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "SQL Config", txtSQLAlias.Text, "", strRecordDelete)
            MsgBox("RECORD To DELETED SUCESSFULLY", vbInformation)
        End If
        ' The toolbar goes back to mode "A" and the controls are cleared whether or not the delete
        ' succeeded.
        frmtoolBar.strMode = "A"
        frmtoolBar.SaveValidate()
        ClearControls(Me)
    End Sub

    Private Sub cmdFind_Click(sender As Object, e As EventArgs)
        If MsgBox("ARE YOU SURE YOU WANT TO CHANGE TO FIND RECORDS MODE ", vbYesNo) = vbNo Then Exit Sub
        Dim frmSearch As New Search_Form
        ' Filter captions and filter columns are parallel arrays; each caption pairs with the
        ' column at the same position.
        frmSearch.strFilterParameter = New String() {"SQL Alias", "SQL Server"}
        frmSearch.strFilterParameterColumn = New String() {"SourceAlias", "SourceServer"}
        ' The four widths pair with the four columns of the search query, and the width of 0 hides
        ' SourceId.
        frmSearch.strColWidth = New String() {"0", "200", "250", "300"}
        frmSearch.strSearchQuery = "Select SourceId,SourceAlias as [SQL Alias],SourceServer as [SQL Server],SourceDataBase as [SQL Database] from Source_Config WHERE SourceType = 'SQL' "
        frmSearch.strDeleteQuery = "Delete from Source_Config Where SourceId ="
        frmSearch.frmActiveForm = Me
        frmSearch.pnlDate.Visible = False
        frmSearch.cmdDelete.Visible = True
        frmSearch.strSearchOrderBy = "SourceId"
        frmSearch.Timer1.Enabled = True
        frmSearch.ShowDialog()
    End Sub

    Private Sub Navigation_Click(sender As Object, e As EventArgs)
        ' Reads column 0, which is SourceId, from the toolbar's current row and reloads that
        ' record with the same DataSet and index.
        DisplayOperation(CLng(frmtoolBar.myDataSet.Tables(0).Rows(CInt(frmtoolBar.lngRecordIndex))(0)), frmtoolBar.myDataSet, frmtoolBar.lngRecordIndex)
    End Sub
    ''' <summary>
    ''' Loads one Source_Config record into the controls and switches the toolbar to mode "E". If no
    ''' row matches, the controls keep their old values, but the toolbar still takes the DataSet and
    ''' index and runs EditOperation.
    ''' </summary>
    Public Sub DisplayOperation(ByVal lngRecordId As Long, ByVal myTempDataSet As DataSet, ByVal RecordIndex As Long)
        Dim strQuery As String
        lblSourceId.Text = String.Empty
        frmtoolBar.strMode = "E"
        txtRecordId.Text = CStr(lngRecordId)
        strQuery = "Select * from Source_Config Where SourceId=" & txtRecordId.Text & " Order By SourceId ASC"
        myDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If Not IsNothing(myDataTable) AndAlso myDataTable.Rows.Count > 0 Then
            'Source Id Added on UI
            lblSourceId.Text = "Source Id : " & txtRecordId.Text.Trim
            ' Concatenating with & turns DBNull fields into empty text, which is why most
            ' assignments below append String.Empty or "".
            lblLastModification.Text = "Last Modifed By: - " & myDataTable.Rows(0).Item("ModifedBy") & " on " & myDataTable.Rows(0).Item("ModifedDate")

            ' Authentication is set before the user name and password because choosing index 0
            ' fires the handler that clears both boxes. Loading them afterwards keeps the stored
            ' credentials.
            If myDataTable.Rows(0).Item("SourceAuthentication") & String.Empty = "W" Then
                cmbAuthentication.SelectedIndex = 0
            Else : cmbAuthentication.SelectedIndex = 1
            End If
            txtSQLAlias.Text = myDataTable.Rows(0).Item("SourceAlias") & String.Empty
            cmbSQLServer.Text = myDataTable.Rows(0).Item("SourceServer") & String.Empty
            cmbDatabase.Text = myDataTable.Rows(0).Item("SourceDataBase") & String.Empty
            txtDatabase_Suffix.Text = myDataTable.Rows(0).Item("SourceDataBase_Suffix") & String.Empty
            txtSQLUserName.Text = myDataTable.Rows(0).Item("SourceUserName") & String.Empty
            txtSQLPassword.Text = myDataTable.Rows(0).Item("SourcePassword") & String.Empty
            txtPort.Text = myDataTable.Rows(0).Item("SourcePort") & String.Empty
            ' A negative PollSimilarDB shows index 1; otherwise the stored number itself becomes
            ' the index, so 0 selects the first item.
            If Val(myDataTable.Rows(0).Item("PollSimilarDB")) < 0 Then
                cmbPollSimilarDB.SelectedIndex = 1
            Else : cmbPollSimilarDB.SelectedIndex = myDataTable.Rows(0).Item("PollSimilarDB")
            End If
            cmbTagTable.Text = myDataTable.Rows(0).Item("TagTable") & String.Empty
            cmbTableType.SelectedValue = myDataTable.Rows(0).Item("TableType")
            ' A null TimeOffset leaves the box holding whatever it showed before.
            If Not IsDBNull(myDataTable.Rows(0).Item("TimeOffset")) Then txtTimeOffSet.Text = Val(myDataTable.Rows(0).Item("TimeOffset"))
            cmbTagIdCol.Text = myDataTable.Rows(0).Item("TagIdCol") & ""
            cmbTagPathCol.Text = myDataTable.Rows(0).Item("TagPathCol") & ""
            cmbDataTable.Text = myDataTable.Rows(0).Item("DataTable") & ""
            cmbSDataTable.Text = myDataTable.Rows(0).Item("StringDataTable") & ""
            cmbDDataTable.Text = myDataTable.Rows(0).Item("DigitalDataTable") & ""
            cmbDateTimeCol.Text = myDataTable.Rows(0).Item("DateTimeCol") & ""
            cmbTagValueCol.Text = myDataTable.Rows(0).Item("TagValueCol") & ""
            cmbTagIdValueCol.Text = myDataTable.Rows(0).Item("TagIdValueCol") & ""
            cmbTagTable.Text = myDataTable.Rows(0).Item("TagTable") & ""
            txtCustomQuery.Text = myDataTable.Rows(0).Item("CustomQuery") & ""
            cmbUnitFilterCol.Text = myDataTable.Rows(0).Item("UnitFilterCol") & ""
            cmbProductFilterCol.Text = myDataTable.Rows(0).Item("ProductFilterCol") & ""
            ' Only "M" selects index 0; null or any other value falls to index 1.
            If myDataTable.Rows(0).Item("LogInterval") & String.Empty = "M" Then
                cmbLogInterval.SelectedIndex = 0
            Else
                cmbLogInterval.SelectedIndex = 1
            End If
            txtSourceFilter.Text = myDataTable.Rows(0).Item("SourceFilter") & ""
        End If
        frmtoolBar.myDataSet = myTempDataSet
        frmtoolBar.lngRecordIndex = RecordIndex
        frmtoolBar.EditOperation()
    End Sub
    ''' <summary>
    ''' Windows authentication (index 0) empties the credential boxes and makes them read-only; any
    ''' other choice unlocks them.
    ''' </summary>
    Private Sub cmbAuthentication_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuthentication.SelectedIndexChanged
        If cmbAuthentication.SelectedIndex = 0 Then
            txtSQLUserName.Text = String.Empty
            txtSQLPassword.Text = String.Empty
            txtSQLPassword.ReadOnly = True
            txtSQLUserName.ReadOnly = True
        Else
            txtSQLPassword.ReadOnly = False
            txtSQLUserName.ReadOnly = False
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer switches itself off first, so the load below runs once per enable.
        Timer1.Enabled = False
        Dim myDataSet As DataSet
        Try
            ' Reads every Source_Config row but uses only the first one, whatever its SourceType,
            ' to seed the controls and the connection string.
            myDataSet = GetSQLLiteDataSet("Select * from Source_Config", strConfigDBName)
            If IsNothing(myDataSet) Then
                Exit Sub
            End If
            If myDataSet.Tables(0).Rows.Count > 0 Then
                If myDataSet.Tables(0).Rows(0).Item("SourceAuthentication") & String.Empty = "W" Then
                    cmbAuthentication.SelectedIndex = 0
                Else : cmbAuthentication.SelectedIndex = 1
                End If
                cmbSQLServer.Text = myDataSet.Tables(0).Rows(0).Item("SourceServer") & String.Empty
                cmbDatabase.Text = myDataSet.Tables(0).Rows(0).Item("SourceDataBase") & String.Empty
                txtSQLUserName.Text = myDataSet.Tables(0).Rows(0).Item("SourceUserName") & String.Empty
                txtSQLPassword.Text = myDataSet.Tables(0).Rows(0).Item("SourcePassword") & String.Empty
                txtPort.Text = myDataSet.Tables(0).Rows(0).Item("SourcePort") & String.Empty
                ' This string uses the server text as it is, without the port that
                ' CheckSQLConnectivity appends.
                If cmbAuthentication.SelectedIndex = 1 Then
                    strSQlConnectionString = "Data Source=" & cmbSQLServer.Text & _
                                 ";Initial Catalog=" & cmbDatabase.Text & _
                                 ";Persist Security Info=True;User ID=" & txtSQLUserName.Text & _
                                 ";password=" & txtSQLPassword.Text & _
                                   ";Connect Timeout=15;"
                Else
                    strSQlConnectionString = "Data Source=" & cmbSQLServer.Text & ";Initial Catalog=" & cmbDatabase.Text & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"
                End If
            End If
            myDataSet.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation)
        End Try
    End Sub
    Private Sub cmdGetField_Click(sender As Object, e As EventArgs)

        ' Checks that a server, a database and, for SQL authentication, a user name and password
        ' are entered, stopping at the first gap with focus on that control.
        If cmbSQLServer.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL SERVER NAME", vbInformation)
            cmbSQLServer.Focus()
            Exit Sub
        End If
        If cmbDatabase.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL DATABASE NAME", vbInformation)
            cmbDatabase.Focus()
            Exit Sub
        End If
        If cmbAuthentication.SelectedIndex = 1 Then
            If txtSQLUserName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE USER NAME", vbInformation)
                txtSQLUserName.Focus()
                Exit Sub
            End If
            If txtSQLPassword.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", vbInformation)
                txtSQLPassword.Focus()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds strSQlConnectionString from the controls and returns True on every path; it never
    ''' opens a connection itself.
    ''' </summary>
    Private Function CheckSQLConnectivity()


        Dim blnFields As Object = False
        ' Doubled backslashes collapse to one, and a port other than 1433 is appended after a
        ' comma. For example, server "SRV\\INST" with port 1500 gives "SRV\INST,1500", and with
        ' port 1433 it gives "SRV\INST".
        If txtPort.Text = "1433" Then
            strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString
        Else : strServerName = cmbSQLServer.Text.Replace("\\", "\").ToString & "," & txtPort.Text
        End If

        If cmbAuthentication.SelectedIndex = 1 Then
            ' With SQL authentication an empty database name falls back to master; the Windows
            ' branch below passes the name unchanged, even when it is empty.
            strSQlConnectionString = "Data Source=" & strServerName & _
                           ";Initial Catalog=" & IIf(cmbDatabase.Text = String.Empty, "master", cmbDatabase.Text) & _
                           ";Persist Security Info=True;User ID=" & txtSQLUserName.Text & _
                           ";password=" & txtSQLPassword.Text & _
                             ";Connect Timeout=15;"

        Else
            strSQlConnectionString = "Data Source=" & strServerName & ";Initial Catalog=" & cmbDatabase.Text & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"
        End If
        blnFields = True
        Return blnFields

    End Function
    Private Sub cmdConnectivitySQL_Click(sender As Object, e As EventArgs) Handles cmdConnectivitySQL.Click

        '' Check all Fieldis Not Empty
        If cmbSQLServer.Text.Trim = String.Empty Then
            MsgBox("PLEASE ENTER SQL SERVER NAME", vbInformation)
            cmbSQLServer.Focus()
            Exit Sub
        End If
        If cmbDatabase.Text.Trim = String.Empty Then
            ' Answering Yes lets an empty database name through, and the master fallback then
            ' applies only with SQL authentication.
            If MsgBox("YOU HAVE NOT ENTERED DATABASE NAME, WOULD YOU LIKE TO CONNECT WITH MASTER DATABASE", vbYesNo) = vbNo Then
                MsgBox("PLEASE ENTER SQL DATABASE NAME", vbInformation)
                cmbSQLServer.Focus()
                Exit Sub
            End If
        End If
        If cmbAuthentication.SelectedIndex = 1 Then
            If txtSQLUserName.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE USER NAME", vbInformation)
                txtSQLUserName.Focus()
                Exit Sub
            End If
            If txtSQLPassword.Text.Trim = String.Empty Then
                MsgBox("PLEASE ENTER SQL DATABASE PASSWORD", vbInformation)
                txtSQLPassword.Focus()
                Exit Sub
            End If
        End If
        Dim cntConnection As SqlConnection
        ' The connection string must be rebuilt from the current controls before the test
        ' connection uses it.
        CheckSQLConnectivity()
        Try
            ' Opening and at once closing the connection is the whole test; any failure message
            ' from SqlClient is shown as it is.
            cntConnection = New SqlConnection(strSQlConnectionString)
            cntConnection.Open()
            cntConnection.Close()
            MsgBox("DATABASE CONNECTION SUCCESSFUL", vbInformation, strApplicationName)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, vbInformation, "CANNOT CONNECT DATABASE")
        End Try
    End Sub

    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Dim strQuery As String
        ' Single quotes are doubled so the text fits inside SQL literals; for example, "db'one" is
        ' stored as "db''one". Only the authentication, server, database, credentials, alias and
        ' port are written; the table and column fields that DisplayOperation shows are not saved
        ' here.
        strQuery = "Update Source_Config Set SourceAuthentication='" & IIf(cmbAuthentication.SelectedIndex = 0, "W", "S") & _
                               "'," & " SourceServer='" & cmbSQLServer.Text.Trim.Replace("'", "''") & "',SourceDataBase='" & cmbDatabase.Text.Replace("'", "''") & "',SourceUserName='" & txtSQLUserName.Text.Replace("'", "''") _
                               & "',SourcePassword ='" & txtSQLPassword.Text.Replace("'", "''") & "'," & " SourceAlias= '" & txtSQLAlias.Text.Trim.Replace("'", "''") & "', SourcePort = '" & txtPort.Text.Trim.Replace("'", "''") & "' Where SourceId = " & Val(txtRecordId.Text)
        ' The success message appears only when the update call returns 1; any other result gives
        ' no feedback.
        If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
            MsgBox("RECORD UPDATED SUCESSFULLY", vbInformation)
        End If

    End Sub
End Class
