Namespace EvteVia_CheckedComboBox

    ''' <summary>
    ''' Item of the builder's drop-downs: the text shown, the record id (Value) and a Tag (for units
    ''' "code^desc").
    ''' </summary>
    Public Class CCBoxItem
        Public Property Text As String
        Public Property Value As Object
        Public Property Tag As Object

        Public Sub New(ByVal strText As String, ByVal objValue As Object, Optional ByVal objTag As Object = Nothing)
            Text = strText
            Value = objValue
            Tag = objTag
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>
    ''' Drop-down whose list is a checked list: the items checked show in the box's text, joined by
    ''' ValueSeparator. With CheckOnClick one click checks or unchecks an item.
    ''' </summary>
    Public Class CheckedComboBox
        Inherits ComboBox

        Private ReadOnly lstItems As New CheckedListBox With {.BorderStyle = BorderStyle.None}
        Private ReadOnly tsdDropDown As New ToolStripDropDown With {.Padding = Padding.Empty}

        Public Property ValueSeparator As String = ", "

        ''' <summary>Raised after an item is checked or unchecked.</summary>
        Public Event ItemCheck As ItemCheckEventHandler

        Public Sub New()
            Dim objHost As New ToolStripControlHost(lstItems) With {.Padding = Padding.Empty, .AutoSize = False}
            tsdDropDown.Items.Add(objHost)
            AddHandler lstItems.ItemCheck, AddressOf List_ItemCheck
        End Sub

        Public Property CheckOnClick As Boolean
            Get
                Return lstItems.CheckOnClick
            End Get
            Set(value As Boolean)
                lstItems.CheckOnClick = value
            End Set
        End Property

        Public ReadOnly Property CheckedItems As CheckedListBox.CheckedItemCollection
            Get
                Return lstItems.CheckedItems
            End Get
        End Property

        Public Function GetItemChecked(ByVal intIndex As Integer) As Boolean
            Return lstItems.GetItemChecked(intIndex)
        End Function

        Public Sub SetItemChecked(ByVal intIndex As Integer, ByVal blnChecked As Boolean)
            SyncList()
            lstItems.SetItemChecked(intIndex, blnChecked)
        End Sub

        ' The checked list mirrors Items each time it opens; checks of items still there are kept.
        Private Sub SyncList()
            Dim lstChecked As New List(Of Object)(lstItems.CheckedItems.Cast(Of Object))
            lstItems.Items.Clear()
            For Each objItem As Object In Items
                lstItems.Items.Add(objItem, lstChecked.Contains(objItem))
            Next
        End Sub

        Protected Overrides Sub OnDropDown(e As EventArgs)
            MyBase.OnDropDown(e)
            SyncList()
            Dim objHost As ToolStripItem = tsdDropDown.Items(0)
            objHost.Size = New Size(Width, Math.Max(ItemHeight * 2, Math.Min(ItemHeight * 12, (lstItems.ItemHeight + 1) * (Items.Count + 1))))
            lstItems.Size = objHost.Size
            tsdDropDown.Show(Me, 0, Height)
        End Sub

        Private Sub List_ItemCheck(sender As Object, e As ItemCheckEventArgs)
            Dim lstTexts As New List(Of String)
            For intIndex As Integer = 0 To lstItems.Items.Count - 1
                Dim blnChecked As Boolean = If(intIndex = e.Index, e.NewValue = CheckState.Checked, lstItems.GetItemChecked(intIndex))
                If blnChecked Then lstTexts.Add(lstItems.Items(intIndex).ToString)
            Next
            Text = String.Join(ValueSeparator, lstTexts)
            RaiseEvent ItemCheck(Me, e)
        End Sub

    End Class

End Namespace
