''' <summary>
''' Toolbar of the master-data screens: Add, Save, Delete, Find and First/Previous/Next/Last.
''' The screen joins its own handlers to the buttons; the toolbar moves lngRecordIndex through
''' myDataSet (the rows of the last search) before the screen's navigation handler runs, and
''' enables the buttons by strMode ("A" add, "E" edit) and the user's rights in strAccess.
''' </summary>
Public Class ucToolBar
    Inherits UserControl

    ''' <summary>Rights of the user on the screen: A add, E edit (save), D delete, F find.</summary>
    Public Property strAccess As String
        Get
            Return mstrAccess
        End Get
        Set(value As String)
            mstrAccess = value & ""
            SaveValidate()
        End Set
    End Property
    Private mstrAccess As String = String.Empty
    Public strMode As String = "A"
    Public myDataSet As DataSet
    Public lngRecordIndex As Long

    Friend WithEvents cmdAdd As Button
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdDelete As Button
    Friend WithEvents cmdFind As Button
    Friend WithEvents cmdFirst As Button
    Friend WithEvents cmdPrevious As Button
    Friend WithEvents cmdNext As Button
    Friend WithEvents cmdLast As Button

    Public Sub New()
        cmdAdd = NewButton("cmdAdd", "ADD")
        cmdSave = NewButton("cmdSave", "SAVE")
        cmdDelete = NewButton("cmdDelete", "DELETE")
        cmdFind = NewButton("cmdFind", "FIND")
        cmdFirst = NewButton("cmdFirst", "|<")
        cmdPrevious = NewButton("cmdPrevious", "<")
        cmdNext = NewButton("cmdNext", ">")
        cmdLast = NewButton("cmdLast", ">|")
        Dim intLeft As Integer = 0
        For Each objButton As Button In {cmdAdd, cmdSave, cmdDelete, cmdFind, cmdFirst, cmdPrevious, cmdNext, cmdLast}
            objButton.Location = New Point(intLeft, 0)
            intLeft += objButton.Width + 2
            Me.Controls.Add(objButton)
        Next
        Me.Name = "ucToolBar"
        Me.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.Size = New Size(intLeft, 30)
        Me.BackColor = Color.FromArgb(intToolBarR, intToolBarG, intToolBarB)
        SaveValidate()
    End Sub

    Private Function NewButton(strName As String, strText As String) As Button
        Return New Button With {.Name = strName, .Text = strText, .Size = New Size(IIf(strText.Length > 2, 62, 34), 28),
            .FlatStyle = FlatStyle.Flat, .BackColor = Color.White}
    End Function

    Private Function HasRight(strRight As String) As Boolean
        Return strAccess = String.Empty OrElse strAccess.ToUpper.Contains(strRight)
    End Function

    ''' <summary>After Add, Save or Delete: a new record can be typed; navigation waits for a search.</summary>
    Public Sub SaveValidate()
        cmdAdd.Enabled = HasRight("A")
        cmdSave.Enabled = HasRight("A") OrElse (strMode = "E" AndAlso HasRight("E"))
        cmdDelete.Enabled = strMode = "E" AndAlso HasRight("D")
        cmdFind.Enabled = HasRight("F") OrElse HasRight("E")
        EnableNavigation()
    End Sub

    ''' <summary>A record is shown: it can be saved, deleted and moved from.</summary>
    Public Sub EditOperation()
        strMode = "E"
        cmdAdd.Enabled = HasRight("A")
        cmdSave.Enabled = HasRight("E")
        cmdDelete.Enabled = HasRight("D")
        cmdFind.Enabled = HasRight("F") OrElse HasRight("E")
        EnableNavigation()
    End Sub

    Private Sub EnableNavigation()
        Dim intCount As Integer = 0
        If Not IsNothing(myDataSet) AndAlso myDataSet.Tables.Count > 0 Then intCount = myDataSet.Tables(0).Rows.Count
        cmdFirst.Enabled = intCount > 0 AndAlso lngRecordIndex > 0
        cmdPrevious.Enabled = cmdFirst.Enabled
        cmdNext.Enabled = intCount > 0 AndAlso lngRecordIndex < intCount - 1
        cmdLast.Enabled = cmdNext.Enabled
    End Sub

    ' These run before the screen's Navigation_Click, which shows row lngRecordIndex.
    Private Sub cmdFirst_Click(sender As Object, e As EventArgs) Handles cmdFirst.Click
        lngRecordIndex = 0
    End Sub

    Private Sub cmdPrevious_Click(sender As Object, e As EventArgs) Handles cmdPrevious.Click
        If lngRecordIndex > 0 Then lngRecordIndex -= 1
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        If lngRecordIndex < myDataSet.Tables(0).Rows.Count - 1 Then lngRecordIndex += 1
    End Sub

    Private Sub cmdLast_Click(sender As Object, e As EventArgs) Handles cmdLast.Click
        lngRecordIndex = myDataSet.Tables(0).Rows.Count - 1
    End Sub

End Class
