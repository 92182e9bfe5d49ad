Imports System.Reflection
Imports System.Data.SqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A config database made from Database/ConfigDB.sql once per run, in a temp folder.</summary>
Public Module TestDb
    Private blnReady As Boolean

    Public Sub Init()
        If blnReady Then Exit Sub
        strDBPath = Path.Combine(Path.GetTempPath(), "TalveTorTests_" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        strConfigDBName = "ConfigDB.db"
        strDBPassword = "TalveTorTests"
        strApplicationName = "TalveTor"
        Assert.Equal("", AppMain.CreateConfigDatabase(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "ConfigDB.sql")))
        GetApplicationSetup()
        blnReady = True
    End Sub

    Public Function Rows(ByVal strQuery As String) As DataTable
        Return GetSQLiteDataTable(strQuery, strConfigDBName, False, Nothing)
    End Function
End Module

''' <summary>
''' Answers the modal dialogs the screens open while a test runs: every message box is recorded
''' (its text) and answered (Yes for a question, else OK); other modal windows go to Handler,
''' which returns True once it has dealt with the window.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Public Handler As Func(Of Form, Boolean)
    Private ReadOnly tmrWatch As New Timer With {.Interval = 40}
    Private ReadOnly lstDone As New HashSet(Of Form)

    Public Sub New()
        TestDb.Init()
        AddHandler tmrWatch.Tick, AddressOf Watch
        tmrWatch.Start()
    End Sub

    Private Sub Watch(sender As Object, e As EventArgs)
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not frm.Visible OrElse Not frm.Modal OrElse lstDone.Contains(frm) Then Continue For
            If frm.GetType.Name = "MessageBoxForm" Then
                lstDone.Add(frm)
                Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                Messages.Add(CStr(frm.GetType.GetField("msgbox_text", flags).GetValue(frm)))
                Dim objButtons As MessageBoxButtons = CType(frm.GetType.GetField("msgbox_buttons", flags).GetValue(frm), MessageBoxButtons)
                frm.DialogResult = If(objButtons = MessageBoxButtons.YesNo OrElse objButtons = MessageBoxButtons.YesNoCancel, Answer, DialogResult.OK)
            ElseIf Handler IsNot Nothing AndAlso Handler(frm) Then
                lstDone.Add(frm)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrWatch.Stop()
        tmrWatch.Dispose()
    End Sub
End Class

Public Module Ui
    ''' <summary>Logs in through LoginForm and returns the main window it opened (Nothing if none).</summary>
    Public Function LogIn(ByVal strLogin As String, ByVal strPassword As String) As MDIParent1
        Dim lstBefore As List(Of MDIParent1) = Application.OpenForms.OfType(Of MDIParent1).ToList()
        Dim frmLogin As New LoginForm
        frmLogin.Show()
        frmLogin.txtLoginName.Text = strLogin
        frmLogin.txtLoginPassword.Text = strPassword
        frmLogin.cmdLogin.PerformClick()
        Return Application.OpenForms.OfType(Of MDIParent1).FirstOrDefault(Function(f) Not lstBefore.Contains(f))
    End Function

    Public Function MenuItem(ByVal mdi As MDIParent1, ByVal strCommand As String) As ToolStripMenuItem
        For Each objTop As ToolStripMenuItem In mdi.mnuMain.Items
            For Each objItem As ToolStripItem In objTop.DropDownItems
                If objItem.Name = "mnu" & strCommand Then Return CType(objItem, ToolStripMenuItem)
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Opens a screen from the main window's menu and returns it.</summary>
    Public Function OpenFromMenu(Of T As Form)(ByVal mdi As MDIParent1, ByVal strCommand As String) As T
        MenuItem(mdi, strCommand).PerformClick()
        Return mdi.MdiChildren.OfType(Of T).Last()
    End Function

    ''' <summary>A click on the form itself (not on a control).</summary>
    Public Sub ClickForm(ByVal frm As Form)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {EventArgs.Empty})
    End Sub

    ''' <summary>Search form handler: filter on the filter column (the first unless told), pick row intRow.</summary>
    Public Function PickInSearch(ByVal strFilter As String, ByVal intRow As Integer, Optional ByVal intFilterColumn As Integer = 0) As Func(Of Form, Boolean)
        Return Function(frm As Form)
                   Dim frmSearch As Search_Form = TryCast(frm, Search_Form)
                   If frmSearch Is Nothing OrElse frmSearch.Timer1.Enabled Then Return False
                   If intFilterColumn > 0 Then frmSearch.cmbFilter.SelectedIndex = intFilterColumn
                   frmSearch.txtFilter.Text = strFilter
                   frmSearch.cmdSearch.PerformClick()
                   frmSearch.grdSearch.CurrentCell = frmSearch.grdSearch.Rows(intRow).Cells(1)
                   frmSearch.cmdSelect.PerformClick()
                   Return True
               End Function
    End Function
End Module
