''' <summary>
''' E-signature log of Report_Builder: the signed reports (level 1) or the reports still waiting
''' for a level 2 or level 3 signature, read from E_Signature_Log.
''' </summary>
Public Class ucESignature_Log
    Inherits UserControl

    Friend WithEvents lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleLeft}
    Friend WithEvents grdLog As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    Friend WithEvents cmdClose As New Button With {.Text = "CLOSE", .Dock = DockStyle.Bottom, .Height = 30}

    Public Sub New()
        Controls.Add(grdLog)
        Controls.Add(lblTitle)
        Controls.Add(cmdClose)
        lblTitle.Font = New Font(lblTitle.Font, FontStyle.Bold)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.White
        Size = New Size(760, 400)
    End Sub

    ''' <summary>1: the whole log; 2 or 3: rows signed up to the level before and not at that level.</summary>
    Public Sub ShowLog(ByVal intLevel As Integer)
        Dim strQuery As String = "SELECT * FROM E_Signature_Log"
        If intLevel = 2 Then
            strQuery &= " WHERE ISNULL(LoginName_L1,'')<>'' AND ISNULL(LoginName_L2,'')=''"
            lblTitle.Text = "PENDING LEVEL 2 E-SIGNATURES"
        ElseIf intLevel = 3 Then
            strQuery &= " WHERE ISNULL(LoginName_L2,'')<>'' AND ISNULL(LoginName_L3,'')=''"
            lblTitle.Text = "PENDING LEVEL 3 E-SIGNATURES"
        Else
            lblTitle.Text = "E-SIGNATURE LOG"
        End If
        GetLogSQLConnectionString()
        grdLog.DataSource = GetSQLDataTable(strQuery & " ORDER BY ESignatureLogId DESC", strSQlConnectionString, True)
        Visible = True
        BringToFront()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Visible = False
    End Sub

End Class
