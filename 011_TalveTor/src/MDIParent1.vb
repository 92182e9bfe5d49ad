''' <summary>
''' Main window of TalveTor, opened by LoginForm. Its menu comes from the Project_Menu table: each
''' row names a top menu (MenuGroup), the entry's caption (MenuName), the screen's class name
''' (MenuCommand), the user groups that may open it (UserGroupIds, comma-separated) and the
''' rights they get on it (FormAccess, read by the screen's toolbar through strFormAccess).
''' </summary>
Public Class MDIParent1
    Inherits Form

    Friend WithEvents mnuMain As MenuStrip
    Friend WithEvents stsMain As StatusStrip
    Friend lblUser As ToolStripStatusLabel

    Public Sub New()
        mnuMain = New MenuStrip With {.Name = "mnuMain"}
        lblUser = New ToolStripStatusLabel
        stsMain = New StatusStrip With {.Name = "stsMain"}
        stsMain.Items.Add(lblUser)
        Me.IsMdiContainer = True
        Me.Controls.Add(stsMain)
        Me.Controls.Add(mnuMain)
        Me.MainMenuStrip = mnuMain
        Me.Name = "MDIParent1"
        Me.Size = New Size(1024, 700)
    End Sub

    Private Sub MDIParent1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = strApplicationName
        Me.WindowState = FormWindowState.Maximized
        lblUser.Text = "USER: " & strUserName & " (" & strLoginName & ")"
        BuildMenu()
    End Sub

    ''' <summary>One top menu per MenuGroup, with the entries the user's group may open.</summary>
    Public Sub BuildMenu()
        mnuMain.Items.Clear()
        Dim dt As DataTable = GetSQLiteDataTable("SELECT * FROM Project_Menu ORDER BY MenuId", strConfigDBName, True, Nothing)
        If Not IsNothing(dt) Then
            For Each dr As DataRow In dt.Rows
                If Not ("," & dr("UserGroupIds").ToString.Replace(" ", "") & ",").Contains("," & strUserGroupID & ",") Then Continue For
                Dim strGroup As String = dr("MenuGroup").ToString
                Dim objTop As ToolStripMenuItem = Nothing
                For Each objItem As ToolStripMenuItem In mnuMain.Items
                    If objItem.Text = strGroup Then objTop = objItem
                Next
                If IsNothing(objTop) Then
                    objTop = New ToolStripMenuItem(strGroup)
                    mnuMain.Items.Add(objTop)
                End If
                Dim objEntry As New ToolStripMenuItem(dr("MenuName").ToString) With {.Name = "mnu" & dr("MenuCommand").ToString, .Tag = dr}
                AddHandler objEntry.Click, AddressOf MenuEntry_Click
                objTop.DropDownItems.Add(objEntry)
            Next
        End If
        Dim objExit As New ToolStripMenuItem("EXIT") With {.Name = "mnuExit"}
        AddHandler objExit.Click, Sub() Me.Close()
        mnuMain.Items.Add(objExit)
    End Sub

    Private Sub MenuEntry_Click(sender As Object, e As EventArgs)
        Dim dr As DataRow = CType(CType(sender, ToolStripMenuItem).Tag, DataRow)
        OpenScreen(dr("MenuCommand").ToString, dr("MenuName").ToString, dr("FormAccess").ToString)
    End Sub

    ''' <summary>
    ''' Opens the screen whose class is strCommand inside this window with the user's rights,
    ''' or brings it forward when it is open already. A user control gets a window of its own.
    ''' </summary>
    Public Function OpenScreen(ByVal strCommand As String, ByVal strMenuName As String, ByVal strAccess As String) As Form
        For Each frmChild As Form In Me.MdiChildren
            If frmChild.Name = strCommand OrElse frmChild.GetType.Name = strCommand Then
                frmChild.Activate()
                Return frmChild
            End If
        Next
        Dim objType As Type = GetType(MDIParent1).Assembly.GetType("TalveTor." & strCommand)
        If IsNothing(objType) Then
            MsgBox("SCREEN " & strCommand & " NOT FOUND", MsgBoxStyle.Information)
            Return Nothing
        End If
        strFormAccess = strAccess
        Dim objScreen As Object = Activator.CreateInstance(objType)
        Dim frm As Form
        If TypeOf objScreen Is Form Then
            frm = CType(objScreen, Form)
        Else
            frm = New Form With {.Name = strCommand}
            CType(objScreen, Control).Dock = DockStyle.Fill
            frm.Controls.Add(CType(objScreen, Control))
        End If
        frm.MdiParent = Me
        frm.Text = strMenuName
        frm.Show()
        Return frm
    End Function

    Private Sub MDIParent1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub

End Class
