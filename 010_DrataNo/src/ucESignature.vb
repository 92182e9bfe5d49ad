Imports System.Data.SqlClient

''' <summary>
''' E-signature panel of Report_Viewer: the signer's login name, password and comment. Save checks
''' them against Users, writes the next signature level of the report into E_Signature_Log (a new
''' row for level 1) and raises cmdSaveClick with "Esign" as sender, so the viewer saves the file
''' without asking again.
''' </summary>
Public Class ucESignature
    Inherits UserControl

    Public Event cmdSaveClick(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' One-shot timer: the tick turns it off, so each time it is enabled it refills the login name
    ''' once and leaves an empty, focused password box.
    ''' </summary>
    Public WithEvents Timer1 As New Timer With {.Interval = 100}
    Friend WithEvents txtLoginName As New TextBox
    Friend WithEvents txtPassword As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtComments As New TextBox
    Friend WithEvents cmdSave As New Button With {.Text = "SIGN", .Width = 100}
    Friend WithEvents cmdCancel As New Button With {.Text = "CANCEL", .Width = 100}

    ' The report's values written with the signature (columns of both ReportFormDataTable and E_Signature_Log).
    Private Shared ReadOnly strLogColumns() As String = {"ReportName", "ReportId", "UnitId", "Unit_Name", "Unit_Code", "Unit_Desc",
        "Sub_UnitId", "Sub_Unit_Name", "Sub_Unit_Code", "Sub_Unit_Desc", "ProductId", "ProductName", "ProductCode", "BatchId", "BatchNo",
        "BatchSize", "BatchEvents", "ShiftId", "ShiftName", "TagConfigIds", "GraphFilterOption", "LogInterval", "AddOn1", "AddOn2", "AddOn3",
        "AddOn4", "AddOn5", "AddOn6", "AddOn7", "FromDateTime", "ToDateTime", "LotId", "LotNo"}

    Public Sub New()
        Dim tblLayout As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 5, .Padding = New Padding(8)}
        tblLayout.Controls.Add(New Label With {.Text = "E-SIGNATURE", .Font = New Font(Font, FontStyle.Bold), .AutoSize = True}, 0, 0)
        tblLayout.Controls.Add(New Label With {.Text = "LOGIN NAME", .AutoSize = True}, 0, 1)
        tblLayout.Controls.Add(txtLoginName, 1, 1)
        tblLayout.Controls.Add(New Label With {.Text = "PASSWORD", .AutoSize = True}, 0, 2)
        tblLayout.Controls.Add(txtPassword, 1, 2)
        tblLayout.Controls.Add(New Label With {.Text = "COMMENTS", .AutoSize = True}, 0, 3)
        tblLayout.Controls.Add(txtComments, 1, 3)
        tblLayout.Controls.Add(cmdSave, 0, 4)
        tblLayout.Controls.Add(cmdCancel, 1, 4)
        For Each txtEntry As TextBox In {txtLoginName, txtPassword, txtComments}
            txtEntry.Width = 220
        Next
        Controls.Add(tblLayout)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.White
        Size = New Size(380, 190)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        txtLoginName.Text = strLoginName
        txtPassword.Text = String.Empty
        txtPassword.Focus()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Visible = False
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim dtUser As DataTable = GetConfigDataTable("SELECT * FROM Users WHERE LoginName=@p0", txtLoginName.Text.Trim)
        ' Only the first matching user is checked. The stored value must equal Encrypt of the
        ' typed password, so this relies on Encrypt giving the same output for the same input. The
        ' password is not trimmed, unlike the login name.
        If dtUser.Rows.Count = 0 OrElse dtUser.Rows(0)("UserPassword").ToString <> clsCryptography.Encrypt(txtPassword.Text) Then
            MsgBox("INVALID LOGIN NAME OR PASSWORD", MsgBoxStyle.Information)
            txtPassword.Focus()
            Exit Sub
        End If
        ' If SaveSignature throws, the panel stays open and cmdSaveClick is not raised, so no save
        ' follows.
        Try
            SaveSignature(dtUser.Rows(0)("LoginName").ToString, dtUser.Rows(0)("UserName").ToString)
        Catch ex As Exception
            MsgBox("UNABLE TO SAVE E-SIGNATURE" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        ' The panel is hidden before the event is raised, so the handler runs with it already
        ' closed.
        Visible = False
        RaiseEvent cmdSaveClick("Esign", EventArgs.Empty)
    End Sub

    ''' <summary>Level 1 inserts the log row; later levels fill the next level of the report's row.</summary>
    Private Sub SaveSignature(ByVal strSigner As String, ByVal strSignerName As String)
        ' With no log row, the level is 1 and the row is inserted. Otherwise the first empty
        ' LoginName_L column gives the next level: L1 filled and L2 empty gives 2. The loop never
        ' passes 3.
        Dim intLevel As Integer = 1
        Dim lngLogId As Long = 0
        If Reports_ESignature_Log IsNot Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
            ' A known row id sends the save down the UPDATE branch instead of the insert.
            lngLogId = CLng(Reports_ESignature_Log.Rows(0)("ESignatureLogId"))
            While intLevel < 3 AndAlso Reports_ESignature_Log.Rows(0)("LoginName_L" & intLevel) & "" <> String.Empty
                intLevel += 1
            End While
        End If
        GetLogSQLConnectionString()
        Using objConn As New SqlConnection(strSQlConnectionString)
            Using objCmd As New SqlCommand With {.Connection = objConn}
                Dim strLevel As String = intLevel.ToString
                If lngLogId = 0 Then
                    ' The column list and the parameter names come from the same array, so
                    ' {"ReportName","ReportId"} gives [ReportName],[ReportId] and
                    ' @ReportName,@ReportId. The new row starts at ESignLevel 1, and
                    ' SCOPE_IDENTITY returns its id.
                    objCmd.CommandText = "INSERT INTO [E_Signature_Log] ([LogType],[" & String.Join("],[", strLogColumns) & "],[LogDateTime_L1],[UserId_L1],[UserName_L1],[LoginName_L1],[Comments_L1],[ESignLevel],[Max_ESignLevel]) VALUES ('',@" &
                        String.Join(",@", strLogColumns) & ",@LogDateTime,@UserId,@UserName,@LoginName,@Comments,1,@MaxLevel); SELECT CAST(SCOPE_IDENTITY() AS BIGINT)"
                    For Each strColumn As String In strLogColumns
                        ' Each report value is taken from the first row of ReportFormDataTable and
                        ' sent as a string, with a NULL becoming an empty string.
                        objCmd.Parameters.AddWithValue("@" & strColumn, ReportFormDataTable.Rows(0)(strColumn) & "")
                    Next
                    ' Val gives 0 when the setup row has no ESignatureLevel.
                    objCmd.Parameters.AddWithValue("@MaxLevel", Val(ApplicationSetup_DT.Rows(0)("ESignatureLevel") & ""))
                Else
                    ' The level number is joined into the column names, since names cannot be
                    ' parameters; intLevel is only 1 to 3 here. SELECT @LogId makes both branches
                    ' hand an id to ExecuteScalar.
                    objCmd.CommandText = "UPDATE [E_Signature_Log] SET [LogDateTime_L" & strLevel & "]=@LogDateTime,[UserId_L" & strLevel & "]=@UserId,[UserName_L" & strLevel & "]=@UserName,[LoginName_L" & strLevel &
                        "]=@LoginName,[Comments_L" & strLevel & "]=@Comments,[ESignLevel]=" & strLevel & " WHERE ESignatureLogId=@LogId; SELECT @LogId"
                    objCmd.Parameters.AddWithValue("@LogId", lngLogId)
                End If
                objCmd.Parameters.AddWithValue("@LogDateTime", TranslateDateTime(Now))
                ' The login name fills both the UserId and the LoginName columns.
                objCmd.Parameters.AddWithValue("@UserId", strSigner)
                objCmd.Parameters.AddWithValue("@UserName", strSignerName)
                objCmd.Parameters.AddWithValue("@LoginName", strSigner)
                objCmd.Parameters.AddWithValue("@Comments", txtComments.Text)
                objConn.Open()
                lngLogId = CLng(objCmd.ExecuteScalar())
            End Using
            ' Re-reads the row on the still-open connection into a new Reports_ESignature_Log. The
            ' next signature on this report then sees the level just filled and updates the same
            ' row.
            Using objAdapter As New SqlDataAdapter("SELECT * FROM E_Signature_Log WHERE ESignatureLogId=@LogId", objConn)
                objAdapter.SelectCommand.Parameters.AddWithValue("@LogId", lngLogId)
                Reports_ESignature_Log = New DataTable
                objAdapter.Fill(Reports_ESignature_Log)
            End Using
        End Using
    End Sub

End Class
