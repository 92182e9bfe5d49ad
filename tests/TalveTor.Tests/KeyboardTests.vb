' The on-screen keyboard of the functions library (006 KeyboardLayouts), opened by CallKeyBoard for a box.
Public Class KeyboardTests

    ''' <summary>
    ''' Puts the box in a UserControl on a shown host form, because CallKeyBoard takes both the
    ''' container and the box. The keyboard it opens is found as the last KeyboardLayouts among the
    ''' open forms.
    ''' </summary>
    Private Shared Function OpenKeyboard(ByVal objBox As Control) As Form
        Dim frmHost As New Form
        Dim ucHost As New UserControl With {.Text = "HOST"}
        ucHost.Controls.Add(objBox)
        frmHost.Controls.Add(ucHost)
        frmHost.Show()
        CallKeyBoard(ucHost, objBox)
        Return Application.OpenForms.OfType(Of KeyboardLayouts).Last()
    End Function

    ''' <summary>
    ''' Finds each key button by name anywhere in the keyboard's control tree and clicks it. A name
    ''' that matches no button fails on the (0) index.
    ''' </summary>
    Private Shared Sub Press(ByVal frmKeyboard As Form, ParamArray strKeys() As String)
        For Each strKey As String In strKeys
            CType(frmKeyboard.Controls.Find(strKey, True)(0), Button).PerformClick()
        Next
    End Sub

    <Fact>
    Public Sub TypedKeysComeBackToTheTextBox()
        Using d As New Dialogs
            Dim txtBox As New TextBox With {.Name = "txtUnitName", .Text = ""}
            Dim frmKeyboard As Form = OpenKeyboard(txtBox)
            ' Traced: A, 1 and 2 give "A12", the backspace drops the 2, and 3 gives "A13". The
            ' assert upper-cases the text, so the letter's case is not checked.
            Press(frmKeyboard, "cmdKBA", "cmdKB1", "cmdKB2", "cmdKBBackSpace", "cmdKB3")
            Press(frmKeyboard, "button1")
            Assert.Equal("A13", txtBox.Text.ToUpper)
        End Using
    End Sub

    <Fact>
    Public Sub NumberOutOfTheBoxRangeIsRefused()
        Using d As New Dialogs
            Dim nudBox As New NumericUpDown With {.Name = "nudCount", .Minimum = 1, .Maximum = 50, .Value = 5}
            Dim frmKeyboard As Form = OpenKeyboard(nudBox)
            ' Traced from the box value 5: the backspace clears it and two 9s make 99, above the
            ' box Maximum of 50.
            Press(frmKeyboard, "cmdKBBackSpace", "cmdKB9", "cmdKB9")
            Press(frmKeyboard, "button1")
            Assert.Contains("PLEASE ENTER VALUE <= 50", d.Messages)
            ' The refused value leaves the box at its earlier 5.
            Assert.Equal(5D, nudBox.Value)
            Press(frmKeyboard, "cmdKBBackSpace")
            Press(frmKeyboard, "button1")
            ' One more backspace leaves 9, which lies within 1..50 and is written back to the box.
            Assert.Equal(9D, nudBox.Value)
        End Using
    End Sub

End Class
