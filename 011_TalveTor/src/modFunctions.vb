Imports System.Data.SqlClient
''' <summary>
''' Screen helpers that TalveTor's forms call (TalveTor.modFunctions): layout, the please-wait
''' panel, clearing inputs, combo fillers and the user audit trail.
''' </summary>
Public Module modFunctions

    ''' <summary>Common look of a screen: opened inside the main window, it fills it.</summary>
    Public Sub FormSettings(ByVal frm As Form)
        frm.KeyPreview = True
        frm.StartPosition = FormStartPosition.CenterScreen
        If frm.IsMdiChild Then frm.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>Lays a hidden please-wait panel over the screen and returns it.</summary>
    Public Function AddPleaseWaitControl(ByVal objParent As Control) As ucWait
        Dim objWait As New ucWait
        objParent.Controls.Add(objWait)
        objWait.Location = New Point(Math.Max(0, (objParent.ClientSize.Width - objWait.Width) \ 2), Math.Max(0, (objParent.ClientSize.Height - objWait.Height) \ 2))
        Return objWait
    End Function

    ''' <summary>Shows (centred, on top) or hides the please-wait panel.</summary>
    Public Sub DisplayPleaseWaitControl(ByVal objWait As Control, ByVal blnDisplay As Boolean)
        If IsNothing(objWait) Then Exit Sub
        If blnDisplay AndAlso Not IsNothing(objWait.Parent) Then
            objWait.Location = New Point(Math.Max(0, (objWait.Parent.ClientSize.Width - objWait.Width) \ 2), Math.Max(0, (objWait.Parent.ClientSize.Height - objWait.Height) \ 2))
            objWait.BringToFront()
        End If
        objWait.Visible = blnDisplay
        Application.DoEvents()
    End Sub

    ''' <summary>Blanks every input on the control and inside it, ready for a new record.</summary>
    Public Sub ClearControls(ByVal objParent As Control)
        For Each objControl As Control In objParent.Controls
            If TypeOf objControl Is TextBox Then
                objControl.Text = String.Empty
            ElseIf TypeOf objControl Is ComboBox Then
                CType(objControl, ComboBox).SelectedIndex = -1
            ElseIf TypeOf objControl Is CheckedListBox Then
                Dim objList As CheckedListBox = CType(objControl, CheckedListBox)
                For i As Integer = 0 To objList.Items.Count - 1
                    objList.SetItemChecked(i, False)
                Next
            ElseIf TypeOf objControl Is CheckBox Then
                CType(objControl, CheckBox).Checked = False
            End If
            If objControl.HasChildren Then ClearControls(objControl)
        Next
    End Sub

    ''' <summary>Same as ReplaceStr1: trimmed, single quotes doubled for the SQL text.</summary>
    Public Function ReplaceStr(ByVal str As String) As String
        Return ReplaceStr1(str)
    End Function

    ''' <summary>
    ''' One row of the user audit trail (Log_Audit in the SQL Server audit database that
    ''' ApplicationSetup names), written when ApplicationSetup.AuditLog is "Y".
    ''' </summary>
    Public Sub UpdateUserAuditTrail(ByVal lngUserId As Long, ByVal strLogin As String, ByVal strUser As String, ByVal strParameter As String,
                                    ByVal strOldValue As String, ByVal strNewValue As String, ByVal strComments As String)
        Try
            If IsNothing(ApplicationSetup_DT) OrElse ApplicationSetup_DT.Rows.Count = 0 Then GetApplicationSetup()
            If IsNothing(ApplicationSetup_DT) OrElse ApplicationSetup_DT.Rows.Count = 0 Then Exit Sub
            If ApplicationSetup_DT.Rows(0)("AuditLog").ToString <> "Y" Then Exit Sub
            GetLogSQLConnectionString()
            Using objConn As New SqlConnection(strSQlConnectionString)
                objConn.Open()
                Using objCmd As New SqlCommand("INSERT INTO Log_Audit (LogDate,UserId,LoginName,UserName,Parameter,OldValue,NewValue,Comments) VALUES (@LogDate,@UserId,@LoginName,@UserName,@Parameter,@OldValue,@NewValue,@Comments)", objConn)
                    objCmd.Parameters.AddWithValue("@LogDate", Now)
                    objCmd.Parameters.AddWithValue("@UserId", lngUserId)
                    objCmd.Parameters.AddWithValue("@LoginName", strLogin & "")
                    objCmd.Parameters.AddWithValue("@UserName", strUser & "")
                    objCmd.Parameters.AddWithValue("@Parameter", strParameter & "")
                    objCmd.Parameters.AddWithValue("@OldValue", strOldValue & "")
                    objCmd.Parameters.AddWithValue("@NewValue", strNewValue & "")
                    objCmd.Parameters.AddWithValue("@Comments", strComments & "")
                    objCmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            WriteErrorLogFileXml("Log_Audit", "UpdateUserAuditTrail", strParameter, strSQlConnectionString, "INSERT INTO Log_Audit", strNewValue, ex.Message)
        End Try
    End Sub

    ''' <summary>Fills the combo with the user groups (value UserGroupId, text GroupName).</summary>
    Public Sub PopulateUserGroup(ByVal objCombo As ComboBox, ByVal strActiveDb As String)
        Dim dt As DataTable = GetSQLiteDataTable("SELECT UserGroupId, GroupName FROM Users_Group ORDER BY UserGroupId", strActiveDb, True, Nothing)
        If IsNothing(dt) Then Exit Sub
        objCombo.DataSource = dt
        objCombo.DisplayMember = "GroupName"
        objCombo.ValueMember = "UserGroupId"
    End Sub

    ''' <summary>Fills the combo with the report types of Reports_Modules after a "Select" row.</summary>
    Public Sub PopulateReportType(ByVal objCombo As ComboBox)
        PopulateDropDown("SELECT ReportType, ModuleName FROM Reports_Modules ORDER BY ReportType", objCombo, strConfigDBName, "Report Type")
    End Sub

    ''' <summary>Fills the combo with the named colours.</summary>
    Public Sub PopulateColor(ByVal objCombo As ComboBox)
        objCombo.Items.Clear()
        For Each objColor As KnownColor In [Enum].GetValues(GetType(KnownColor))
            If Not Color.FromKnownColor(objColor).IsSystemColor Then objCombo.Items.Add(objColor.ToString)
        Next
    End Sub

End Module
