''' <summary>
''' An on-screen keyboard user control that edits a copy of another control's text and writes it
''' back only when the user confirms. On load it builds the key array, copies the target's text and
''' MaxLength into txtKeyBoardValue, and routes every key to one click handler. That handler turns
''' the clicked button's name into a character using the Shift and Caps flags, then appends it,
''' removes the last character or moves the caret. button1 checks NumericUpDown bounds, copies the
''' text back to the target and disposes the keyboard. objActiveForm and objActiveTextBox must be
''' set before Load runs, because Load reads both.
''' </summary>
Public Class KeyboardLayouts

    ''' <summary>
    ''' Slots 0 to 9 hold the digit keys, 10 to 12 the B3, B1 and B2 punctuation keys, and 13 to 38
    ''' the letters A to Z; cmdCaps_Click relies on 13 to 38 being exactly the letters.
    ''' </summary>
    Dim cmdKB() As Button
    Dim strButtonNo, strText As String
    ''' <summary>
    ''' Caps starts on, so letters come out upper case until Caps is pressed. Shift is cleared after
    ''' one letter, but it stays on after digits and punctuation until the letter or Shift key is
    ''' pressed.
    ''' </summary>
    Dim blnCaps As Boolean = True
    Dim blnShift As Boolean

    Public objActiveForm As UserControl
    Public objActiveTextBox As Control
    Public ControlNameText As String
    ''' <summary>
    ''' Load sets this to "P" when the target is the password box.
    ''' </summary>
    Public ControlType As String = "T"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub ucKeyboardLayouts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim cmdKB(40)

        KeyBoardArray()

        ' The keyboard edits a copy, so the target is unchanged until button1 is clicked.
        If objActiveForm IsNot Nothing AndAlso objActiveTextBox IsNot Nothing Then
            txtKeyBoardValue.Text = objActiveTextBox.Text
        End If

        ' When hosted, the keyboard fills its parent less 100 pixels of width and 50 of height,
        ' placed at the active form's position.
        If Not Me.Parent Is Nothing Then
            Me.Width = Parent.Width - 100
            Me.Height = Parent.Height - 50
            Me.Top = objActiveForm.Top
            Me.Left = objActiveForm.Left

        End If
        Me.Text = objActiveForm.Text


        lblControlName.Text = ControlNameText

        ' The exact type is compared, so a class derived from TextBox or RichTextBox keeps the
        ' default MaxLength.
        If objActiveTextBox.GetType = GetType(RichTextBox) Then
            txtKeyBoardValue.MaxLength = TryCast(objActiveTextBox, RichTextBox).MaxLength
        ElseIf objActiveTextBox.GetType = GetType(TextBox) Then
            txtKeyBoardValue.MaxLength = TryCast(objActiveTextBox, TextBox).MaxLength
        End If

        ' Masking depends only on the target control's name.
        If objActiveTextBox.Name.ToString = "txtUserPassword" Then
            txtKeyBoardValue.PasswordChar = "*"c
            ControlType = "P"
        End If
    End Sub

    Private Sub KeyBoardArray()
        cmdKB(0) = cmdKB0   'Creating array of keys on keyboard
        cmdKB(1) = cmdKB1
        cmdKB(2) = cmdKB2
        cmdKB(3) = cmdKB3
        cmdKB(4) = cmdKB4
        cmdKB(5) = cmdKB5
        cmdKB(6) = cmdKB6
        cmdKB(7) = cmdKB7
        cmdKB(8) = cmdKB8
        cmdKB(9) = cmdKB9
        cmdKB(10) = cmdKBB3
        cmdKB(11) = cmdKBB1
        cmdKB(12) = cmdKBB2
        cmdKB(13) = cmdKBA
        cmdKB(14) = cmdKBB
        cmdKB(15) = cmdKBC
        cmdKB(16) = cmdKBD
        cmdKB(17) = cmdKBE
        cmdKB(18) = cmdKBF
        cmdKB(19) = cmdKBG
        cmdKB(20) = cmdKBH
        cmdKB(21) = cmdKBI
        cmdKB(22) = cmdKBJ
        cmdKB(23) = cmdKBK
        cmdKB(24) = cmdKBL
        cmdKB(25) = cmdKBM
        cmdKB(26) = cmdKBN
        cmdKB(27) = cmdKBO
        cmdKB(28) = cmdKBP
        cmdKB(29) = cmdKBQ
        cmdKB(30) = cmdKBR
        cmdKB(31) = cmdKBS
        cmdKB(32) = cmdKBT
        cmdKB(33) = cmdKBU
        cmdKB(34) = cmdKBV
        cmdKB(35) = cmdKBW
        cmdKB(36) = cmdKBX
        cmdKB(37) = cmdKBY
        cmdKB(38) = cmdKBZ
        ' Only the 39 array keys are wired here. Backspace, space, enter, the decimal key cmdKB10,
        ' the arrows and PlusMinus are not in the array, so they are wired one by one below.
        For IntCount As Integer = 0 To 38
            AddHandler cmdKB(IntCount).Click, AddressOf cmdKB_Click 'Adding cmdKB_Click event procedure to all buttons on keyboard
        Next
        AddHandler cmdKBBackSpace.Click, AddressOf cmdKB_Click
        AddHandler cmdKBSpace.Click, AddressOf cmdKB_Click
        AddHandler cmdKBEnter.Click, AddressOf cmdKB_Click
        AddHandler cmdKB10.Click, AddressOf cmdKB_Click
        AddHandler cmdKBUP.Click, AddressOf cmdKB_Click
        AddHandler cmdKBDOWN.Click, AddressOf cmdKB_Click
        AddHandler cmdKBLEFT.Click, AddressOf cmdKB_Click
        AddHandler cmdKBRIGHT.Click, AddressOf cmdKB_Click
        AddHandler cmdKBPlusMinus.Click, AddressOf cmdKB_Click

    End Sub

    ''' <summary>
    ''' The key's meaning comes from its name with the "cmdKB" prefix removed: cmdKBA gives "A",
    ''' cmdKB7 gives "7" and cmdKBBackSpace gives "BackSpace".
    ''' </summary>
    Private Sub cmdKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) 'Controling text depends of Caps and Shift status

        If TypeOf sender Is Form Then Exit Sub
        Me.BringToFront()
        strButtonNo = TryCast(sender, Button).Name.ToString.Replace("cmdKB", String.Empty)
        strText = strButtonNo
        Dim lngParsed As Int64
        ' True for the digit keys and for "10", the decimal key.
        Dim blnNumeric As Boolean = Int64.TryParse(strButtonNo, lngParsed)
        ' A NumericUpDown target accepts only numeric keys and Backspace; space, enter, arrows,
        ' letters and punctuation leave at once.
        If objActiveTextBox.GetType = GetType(NumericUpDown) AndAlso Not blnNumeric AndAlso strText.ToUpper <> "BACKSPACE" Then
            Exit Sub
        End If

        If blnNumeric Then
            If blnShift = False Then
                ' cmdKB10 shares the numeric path but types a decimal point when Shift is off.
                If strButtonNo = "10" Then
                    strText = "."
                Else
                    strText = strButtonNo
                End If
            Else
                ' When shifted, the character comes from the button caption with its digit and
                ' line breaks removed, so a caption with a symbol above a "1" gives that symbol. A
                ' doubled ampersand, which WinForms needs to show a literal one, is reduced to
                ' one.
                strText = TryCast(sender, Button).Text.Replace(strButtonNo, String.Empty).Replace(Environment.NewLine, String.Empty)
                If strText.Contains("&&") Then strText = strText.Replace("&&", "&")
            End If
        Else
            If strButtonNo = "B3" Then
                If blnShift = False Then
                    strText = "-"
                Else
                    strText = "_"
                End If
            ElseIf strButtonNo = "B1" Then
                If blnShift = False Then
                    strText = "["
                Else
                    strText = "{"
                End If
            ElseIf strButtonNo = "B2" Then
                If blnShift = False Then
                    strText = "]"
                Else
                    strText = "}"
                End If
            ElseIf strButtonNo = "PlusMinus" Then
                If blnShift = False Then
                    strText = "="
                Else
                    strText = "+"
                End If
            ElseIf strButtonNo = "Space" Then
                strText = "Space"
            ElseIf strButtonNo = "Enter" Then
                strText = "Enter"
            ElseIf strButtonNo = "UP" OrElse strButtonNo = "DOWN" OrElse strButtonNo = "LEFT" OrElse strButtonNo = "RIGHT" Then
                strText = strButtonNo       'Arrow keys move the cursor
            Else
                ' Letter case follows blnCaps alone. A pending Shift is used up here, and its
                ' button goes back to Standard style.
                If blnShift = True Then             'Changing text depends of Caps and Shift
                    blnShift = False
                    cmdShift.FlatStyle = FlatStyle.Standard
                    If blnCaps = True Then
                        strText = strText.ToUpper
                    Else
                        strText = strText.ToLower
                    End If
                Else
                    If blnCaps = True Then
                        strText = strText.ToUpper
                    Else
                        strText = strText.ToLower
                    End If
                End If
            End If
        End If

        ' The comparison ignores case because the button name gives "BackSpace" while the check
        ' uses "BACKSPACE".
        If strText.ToUpper = "SPACE" Then
            CType(txtKeyBoardValue, TextBox).Text += " "
        ElseIf strText.ToUpper = "BACKSPACE" Then               'To perform backspace
            If CType(txtKeyBoardValue, TextBox).Text.Length > 0 Then

                ' Backspace always removes the last character, whatever the caret position; other
                ' keys also append at the end.
                CType(txtKeyBoardValue, TextBox).Text = _
                            CType(txtKeyBoardValue, TextBox).Text.Remove(CType(txtKeyBoardValue, TextBox).Text.Length - 1)
            End If
        ElseIf strText = "Enter" Then
            CType(txtKeyBoardValue, TextBox).Text = CType(txtKeyBoardValue, TextBox).Text + Environment.NewLine
        ElseIf strText = "UP" OrElse strText = "DOWN" OrElse strText = "LEFT" OrElse strText = "RIGHT" Then
            MoveCaret(strText)
        Else
            ' The text is parsed again, so for a NumericUpDown the decimal point (".") from
            ' cmdKB10 fails Int64.TryParse and is dropped.
            If objActiveTextBox.GetType = GetType(NumericUpDown) Then
                blnNumeric = Int64.TryParse(strText, lngParsed)
                If Not blnNumeric Then Exit Sub
                CType(txtKeyBoardValue, TextBox).Text += strText
            Else
                CType(txtKeyBoardValue, TextBox).Text += strText
            End If
        End If

    End Sub

    Private Sub MoveCaret(ByVal strKey As String)
        Dim txtValue As TextBox = CType(txtKeyBoardValue, TextBox)
        Dim intPos As Integer = txtValue.SelectionStart
        Dim intLine As Integer = txtValue.GetLineFromCharIndex(intPos)
        ' Column is the caret's offset from the first character of its line.
        Dim intColumn As Integer = intPos - txtValue.GetFirstCharIndexFromLine(intLine)
        If strKey = "LEFT" Then
            If intPos > 0 Then intPos -= 1
        ElseIf strKey = "RIGHT" Then
            If intPos < txtValue.TextLength Then intPos += 1
        Else
            Dim intTarget As Integer = intLine + If(strKey = "UP", -1, 1)
            ' UP on the first line gives -1 and leaves the caret where it is.
            If intTarget >= 0 Then
                Dim intStart As Integer = txtValue.GetFirstCharIndexFromLine(intTarget)
                ' GetFirstCharIndexFromLine returns -1 for a line past the end, so DOWN on the
                ' last line does nothing.
                If intStart >= 0 Then
                    Dim intEnd As Integer = txtValue.TextLength
                    If intTarget < txtValue.Lines.Length Then intEnd = Math.Min(intEnd, intStart + txtValue.Lines(intTarget).Length)
                    intPos = Math.Min(intStart + intColumn, intEnd)
                End If
            End If
        End If
        ' Setting SelectionLength to 0 collapses any selection so that only the caret moves.
        txtValue.SelectionStart = intPos
        txtValue.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Toggles the one-shot Shift; Flat style shows it is on.
    ''' </summary>
    Private Sub cmdShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShift.Click
        If blnShift = True Then
            blnShift = False
            Me.cmdShift.FlatStyle = FlatStyle.Standard
        Else
            blnShift = True
            Me.cmdShift.FlatStyle = FlatStyle.Flat

        End If

    End Sub

    ''' <summary>
    ''' Only the captions of slots 13 to 38 change case here. The case actually typed comes from
    ''' blnCaps in cmdKB_Click.
    ''' </summary>
    Private Sub cmdCaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCaps.Click
        If blnCaps = True Then
            blnCaps = False
            For Cnt As Integer = 13 To 38
                cmdKB(Cnt).Text = cmdKB(Cnt).Text.ToLower
            Next
            Me.cmdCaps.FlatStyle = FlatStyle.Standard
        Else
            blnCaps = True
            For Cnt As Integer = 13 To 38
                cmdKB(Cnt).Text = cmdKB(Cnt).Text.ToUpper
            Next
            Me.cmdCaps.FlatStyle = FlatStyle.Flat
        End If
    End Sub

    ''' <summary>
    ''' Confirms the edit: a NumericUpDown target must first pass its bounds, and any other control
    ''' takes the text as it is.
    ''' </summary>
    Private Sub button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click

        If objActiveTextBox.GetType = GetType(NumericUpDown) Then

            Dim objNumericControl As NumericUpDown = TryCast(objActiveTextBox, NumericUpDown)

            ' Empty text cannot be converted, so the allowed range is shown and the keyboard stays
            ' open.
            If txtKeyBoardValue.Text = String.Empty Then
                MessageBox.Show("PLEASE ENTER VALUE >= " & Convert.ToDouble(objNumericControl.Minimum) & " OR <= " & Convert.ToDouble(objNumericControl.Maximum), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The text is converted to Decimal and compared with the control's Minimum and
            ' Maximum. The message stays open until the value fits.
            If Convert.ToDecimal(txtKeyBoardValue.Text) < objNumericControl.Minimum Then
                MessageBox.Show("PLEASE ENTER VALUE >= " & Convert.ToDouble(objNumericControl.Minimum), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf Convert.ToDecimal(txtKeyBoardValue.Text) > objNumericControl.Maximum Then
                MessageBox.Show("PLEASE ENTER VALUE <= " & Convert.ToDouble(objNumericControl.Maximum), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        End If

        ' Writing the text back and disposing the control closes the keyboard; on any earlier exit
        ' the keyboard stays open.
        objActiveTextBox.Text = txtKeyBoardValue.Text
        MyBase.Dispose()

    End Sub

End Class
