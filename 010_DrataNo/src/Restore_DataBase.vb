Imports System.Data.SqlClient

''' <summary>
''' Mode 3: restores a SQL Server source database (Source_Config) from a backup file made by the
''' scheduled backup (Report_Schedule, "DB").
''' </summary>
Public Class Restore_DataBase
    Inherits Form

    ''' <summary>
    ''' Lists each configured source by its SourceDataBase name with SourceId as the value; the
    ''' shown name becomes the database named in the RESTORE statement, and the value picks the
    ''' server connection.
    ''' </summary>
    Friend WithEvents cmbSource As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 300}
    Friend WithEvents txtBackupFile As New TextBox With {.Width = 300}
    Friend WithEvents cmdBrowse As New Button With {.Text = "...", .Width = 40}
    Friend WithEvents cmdRestore As New Button With {.Text = "RESTORE", .Width = 100}
    Friend WithEvents cmdClose As New Button With {.Text = "CLOSE", .Width = 100}

    Public Sub New()
        Text = strApplicationName & " - RESTORE DATABASE"
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Dim tblLayout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 3, .Padding = New Padding(10)}
        tblLayout.Controls.Add(New Label With {.Text = "DATABASE", .AutoSize = True}, 0, 0)
        tblLayout.Controls.Add(cmbSource, 1, 0)
        tblLayout.Controls.Add(New Label With {.Text = "BACKUP FILE", .AutoSize = True}, 0, 1)
        tblLayout.Controls.Add(txtBackupFile, 1, 1)
        tblLayout.Controls.Add(cmdBrowse, 2, 1)
        tblLayout.Controls.Add(cmdRestore, 0, 2)
        tblLayout.Controls.Add(cmdClose, 1, 2)
        Controls.Add(tblLayout)
        ClientSize = New Size(520, 130)
    End Sub

    Private Sub Restore_DataBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbSource.DisplayMember = "SourceDataBase"
        cmbSource.ValueMember = "SourceId"
        ' DisplayMember and ValueMember are set before DataSource so the list binds with them
        ' already in place. Rows whose SourceDataBase is NULL or empty are left out, since the
        ' name is the restore target.
        cmbSource.DataSource = GetSQLiteDataTable("SELECT SourceId, SourceDataBase FROM Source_Config WHERE IFNULL(SourceDataBase,'')<>'' ORDER BY SourceDataBase", strConfigDBName, True)
    End Sub

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        ' The filter only narrows what the dialog shows; a path typed into the box is used as it
        ' stands.
        Using dlgOpen As New OpenFileDialog With {.Filter = "Backup (*.bak)|*.bak"}
            If dlgOpen.ShowDialog(Me) = DialogResult.OK Then txtBackupFile.Text = dlgOpen.FileName
        End Using
    End Sub

    Private Sub cmdRestore_Click(sender As Object, e As EventArgs) Handles cmdRestore.Click
        If cmbSource.SelectedIndex < 0 Then
            MsgBox("PLEASE SELECT DATABASE", MsgBoxStyle.Information) : Exit Sub
        End If
        If txtBackupFile.Text.Trim = String.Empty Then
            MsgBox("PLEASE SELECT BACKUP FILE", MsgBoxStyle.Information) : Exit Sub
        End If
        ' With vbYesNo the box returns only Yes or No, so any answer but No goes on to the
        ' restore.
        If MsgBox("ARE YOU SURE YOU WANT TO RESTORE " & cmbSource.Text & "?", vbYesNo, strApplicationName) = vbNo Then Exit Sub
        Try
            ' The restore runs from master, as the database itself is replaced.
            Dim objBuilder As New SqlConnectionStringBuilder(GetSqlconnectionString(cmbSource.SelectedValue.ToString, True)) With {.InitialCatalog = "master"}
            Using objConn As New SqlConnection(objBuilder.ConnectionString)
                ' A database name cannot be a parameter, so it is put in brackets with each ]
                ' doubled, turning a]b into [a]]b]. WITH REPLACE lets the restore overwrite the
                ' existing database.
                Using objCmd As New SqlCommand("RESTORE DATABASE [" & cmbSource.Text.Replace("]", "]]") & "] FROM DISK=@File WITH REPLACE", objConn)
                    ' The SQL Server service opens this path, so it must be reachable from the
                    ' server's machine, not only from this one.
                    objCmd.Parameters.AddWithValue("@File", txtBackupFile.Text.Trim)
                    ' Zero removes the time limit, because a large restore can run far past the
                    ' 30-second default.
                    objCmd.CommandTimeout = 0
                    objConn.Open()
                    objCmd.ExecuteNonQuery()
                End Using
            End Using
            MsgBox("DATABASE RESTORED SUCCESSFULLY", MsgBoxStyle.Information)
        Catch ex As Exception
            ' Any error lands here with the server's message, such as the database being in use by
            ' other connections. The form stays open for another try.
            MsgBox("UNABLE TO RESTORE DATABASE" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub Restore_DataBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Ending the application here means that closing this window stops the whole program, not
        ' just the form.
        Application.Exit()
    End Sub

End Class
