' Holds the input checks and control-event handlers for a graph settings user control. ValidateMe
' runs its checks in a fixed order: graph type and X-axis tag, titles, safety limits, then primary
' and secondary Y-axis limits, then the tag grid. It stops at the first failure, shows a message
' and focuses the field at fault. The Yes/No option handlers either unlock the axis-limit boxes or
' fill them with "0" and lock them, and ValidateMe checks those boxes only when Yes is chosen.
' Choosing a unit rebuilds the product list from the SQLite config database before calling
' GetControlGraphDetail. Each font button converts the text-box string to a Font for the dialog
' and writes the chosen font back as a string.
Imports System.Data.SqlClient
Imports MessagingToolkit.QRCode.Codec
Imports System.Drawing.Drawing2D
Imports TalveTor_Functions

Partial Public Class uc_Graph
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns True only if every check passes. Each failed check shows a message, moves focus to
    ''' the field at fault and exits. Any exception is caught below and also leaves the result
    ''' False; for example, CDbl on text such as "abc" throws.
    ''' </summary>
    Private Function ValidateMe() As Boolean

        ' Set first so that every early Exit Function returns False without setting it again.
        ValidateMe = False

        Try

            If cmbGraphType.SelectedIndex = -1 Then

                MsgBox("PLEASE SELECT GRAPH TYPE", vbInformation)
                cmbGraphType.Focus()
                Exit Function

            Else

                ' Index 1 is the graph type that cmbGraphType_SelectedIndexChanged shows the
                ' X-axis tag panel for, so only that type needs an X tag. Index 0 of cmbTagXAxis
                ' counts as no choice, the same as -1.
                If cmbGraphType.SelectedIndex = 1 Then

                    If cmbTagXAxis.SelectedIndex = 0 Or cmbTagXAxis.SelectedIndex = -1 Then

                        MsgBox("PLEASE SELECT TAG NAME", vbInformation)
                        cmbTagXAxis.Focus()
                        Exit Function

                    End If

                End If

            End If

            If txtGraphTitle.Text.Trim = String.Empty Then

                MsgBox("PLEASE ENTER GRAPH TITLE", vbInformation)
                txtGraphTitle.Focus()
                Exit Function

            End If

            If txtAxis_X_Title.Text.Trim = String.Empty Then

                MsgBox("PLEASE ENTER X-AXIS TITLE", vbInformation)
                txtAxis_X_Title.Focus()
                Exit Function

            End If

            ' A safety limit value is required only when its title is filled in. A value with no
            ' title passes this check.
            If txtUpperSafety_Limit_Title.Text.Trim <> String.Empty Then

                If txtUpperSafety_Limit.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER UPPER SAFETY LIMIT", vbInformation)
                    txtUpperSafety_Limit.Focus()
                    Exit Function

                End If

            End If

            If txtLowerSafety_Limit_Title.Text.Trim <> String.Empty Then

                If txtLowerSafety_Limit.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER LOWER SAFETY LIMIT", vbInformation)
                    txtLowerSafety_Limit.Focus()
                    Exit Function

                End If

            End If

            ' The primary Y title is checked for every graph, unlike the secondary title, which is
            ' checked only when the secondary Yes option is on.
            If txtAxis_Y_P_Title.Text.Trim = String.Empty Then

                MsgBox("PLEASE ENTER PRIMARY Y AXIS TITLE", vbInformation)
                txtAxis_Y_P_Title.Focus()
                Exit Function

            End If

            ' The limit checks run only when Yes is chosen. With No chosen, the handler below has
            ' already written "0" into all six boxes and locked them.
            If optAxis_Y_P_Limit_Display_Yes.Checked = True Then

                If txtAxis_Y_P_Upper_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_P_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_P_Lower_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_P_Lower_Limt.Focus()
                    Exit Function

                End If

                ' The order check runs only when at least one limit is non-zero. Both at "0",
                ' which the No option writes, passes. Upper 10 with lower 10 fails, and so does
                ' upper 5 with lower 8.
                If CDbl(txtAxis_Y_P_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_P_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_P_Upper_Limt.Text) <= CDbl(txtAxis_Y_P_Lower_Limt.Text) Then

                        MsgBox("PRIMARY Y AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_P_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

                ' The Y2 and Y3 pairs are required whenever the primary Yes option is on, and each
                ' pair is checked for order independently of the first pair.
                If txtAxis_Y_P_2_Upper_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y2 AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_P_2_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_P_2_Lower_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y2 AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_P_2_Lower_Limt.Focus()
                    Exit Function

                End If

                ' CDbl throws on text that is not a number, such as "5x". The outer Catch then
                ' reports the general validation error instead of a message for this field.
                If CDbl(txtAxis_Y_P_2_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_P_2_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_P_2_Upper_Limt.Text) <= CDbl(txtAxis_Y_P_2_Lower_Limt.Text) Then

                        MsgBox("PRIMARY Y2 AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_P_2_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

                If txtAxis_Y_P_3_Upper_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y3 AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_P_3_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_P_3_Lower_Limt.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER PRIMARY Y3 AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_P_3_Lower_Limt.Focus()
                    Exit Function

                End If

                If CDbl(txtAxis_Y_P_3_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_P_3_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_P_3_Upper_Limt.Text) <= CDbl(txtAxis_Y_P_3_Lower_Limt.Text) Then

                        MsgBox("PRIMARY Y3 AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_P_3_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

            End If

            ' The secondary title is required only inside this block, so a blank secondary title
            ' passes when No is chosen.
            If optAxis_Y_S_Limit_Display_Yes.Checked = True Then

                If txtAxis_Y_S_Title.Text.Trim = String.Empty Then

                    MsgBox("PLEASE ENTER SECONDARY Y AXIS TITLE", vbInformation)
                    txtAxis_Y_S_Title.Focus()
                    Exit Function

                End If

                ' Val reads leading digits and returns 0 for empty or non-numeric text. So "0",
                ' "abc" and blank all give the "please enter" message here, and a secondary limit
                ' of zero is never accepted. "12abc" gives 12 and passes this check, but the CDbl
                ' calls below then throw.
                If txtAxis_Y_S_Upper_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_Upper_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_S_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_S_Lower_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_Lower_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_S_Lower_Limt.Focus()
                    Exit Function

                End If

                ' Both secondary limits are non-zero by this point, so the order comparison inside
                ' always runs. For example, upper 100 with lower -20 passes, and upper -5 with
                ' lower 10 fails.
                If CDbl(txtAxis_Y_S_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_S_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_S_Upper_Limt.Text) <= CDbl(txtAxis_Y_S_Lower_Limt.Text) Then

                        MsgBox("SECONDARY Y AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_S_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

                ' The Y2 and Y3 secondary pairs use the same non-zero rule as the first pair. The
                ' secondary ranges therefore can never have zero as a bound.
                If txtAxis_Y_S_2_Upper_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_2_Upper_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y2 AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_S_2_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_S_2_Lower_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_2_Lower_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y2 AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_S_2_Lower_Limt.Focus()
                    Exit Function

                End If

                If CDbl(txtAxis_Y_S_2_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_S_2_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_S_2_Upper_Limt.Text) <= CDbl(txtAxis_Y_S_2_Lower_Limt.Text) Then

                        MsgBox("SECONDARY Y2 AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_S_2_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

                If txtAxis_Y_S_3_Upper_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_3_Upper_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y3 AXIS UPPER LIMIT", vbInformation)
                    txtAxis_Y_S_3_Upper_Limt.Focus()
                    Exit Function

                End If

                If txtAxis_Y_S_3_Lower_Limt.Text.Trim = String.Empty Or Val(txtAxis_Y_S_3_Lower_Limt.Text) = 0 Then

                    MsgBox("PLEASE ENTER SECONDARY Y3 AXIS LOWER LIMIT", vbInformation)
                    txtAxis_Y_S_3_Lower_Limt.Focus()
                    Exit Function

                End If

                If CDbl(txtAxis_Y_S_3_Upper_Limt.Text) <> 0 Or CDbl(txtAxis_Y_S_3_Lower_Limt.Text) <> 0 Then

                    If CDbl(txtAxis_Y_S_3_Upper_Limt.Text) <= CDbl(txtAxis_Y_S_3_Lower_Limt.Text) Then

                        MsgBox("SECONDARY Y3 AXIS UPPER LIMIT MUST BE GREATER THAN LOWER LIMIT", vbInformation)
                        txtAxis_Y_S_3_Upper_Limt.Focus()
                        Exit Function

                    End If

                End If

            End If

            ' At least one tag row must be in the grid. Focus goes to cmbTag, the combo used to
            ' choose a tag for the grid.
            If grdGraphReportsTags.Rows.Count = 0 Then

                MsgBox("PLEASE ENTER GRAPH REPORT TAG", vbInformation)
                cmbTag.Focus()
                Exit Function

            End If

            ValidateMe = True

        Catch ex As Exception

            ' Catches conversion errors from CDbl and any other failure. The function still
            ' returns the False set at the start.
            MsgBox("ERROR IN VALIDATING DATA", vbInformation, "VALIDATE DATA")

        End Try

    End Function

    ''' <summary>
    ''' Owner-draw handler shared by three colour combos. Each item's text is a colour name, which
    ''' Color.FromName turns into a swatch drawn to the left of the name.
    ''' </summary>
    Private Sub cmbSeries_Color_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles _
        cmbSeries_Color.DrawItem, cmbLedgend_Text_Color.DrawItem, cmbLedgend_Border_Color.DrawItem

        ' Index -1 arrives when there is no item to draw, and reading Items(-1) would throw.
        If e.Index = -1 Then Return
        ' sender is typed Object, so sender.Items and sender.Font are late-bound calls on the
        ' combo that raised the event.
        Using myBrush As Brush = New SolidBrush(Color.FromName(sender.Items(e.Index))), myPen As New System.Drawing.Pen(Brushes.Black)
            ' The border is 30 px wide at a 2 px inset, and the fill is 29 px wide at a 3 px
            ' inset, so the fill sits inside the border line. With a 20 px item height, the border
            ' is 15 px tall and the fill is 14 px.
            e.Graphics.DrawRectangle(myPen, e.Bounds.Left + 2, e.Bounds.Top + 2, 30, e.Bounds.Height - 5)
            e.Graphics.FillRectangle(myBrush, e.Bounds.Left + 3, e.Bounds.Top + 3, 29, e.Bounds.Height - 6)
        End Using
        ' The text x position of 35 is absolute, not offset from e.Bounds.Left. With Left at 0,
        ' this puts the name just after the swatch, which ends at 32.
        e.Graphics.DrawString(sender.Items(e.Index), sender.Font, Brushes.Black, 35, e.Bounds.Top + 2)

    End Sub

    ''' <summary>
    ''' Resets the tag-entry fields for a new entry. The add button's caption goes back to "Add
    ''' Tags", and cmbTag goes back to its first item instead of to no selection.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        txtGraphTagId.Text = String.Empty
        cmbTag.SelectedIndex = 0
        txtSeries_Title.Text = String.Empty
        cmbSeries_Color.SelectedIndex = -1
        cmbSeries_Axsis.SelectedIndex = -1
        cmdAddTags.Text = "Add Tags"
    End Sub


    ''' <summary>
    ''' Handles both radio buttons. Switching fires CheckedChanged on each of them, so this runs
    ''' twice, but both runs read only the Yes state and give the same result.
    ''' </summary>
    Private Sub optAxis_Y_P_Limit_Display_Yes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optAxis_Y_P_Limit_Display_Yes.CheckedChanged, _
                                                                                                                    optAxis_Y_P_Limit_Display_No.CheckedChanged
        If optAxis_Y_P_Limit_Display_Yes.Checked = True Then

            txtAxis_Y_P_Upper_Limt.ReadOnly = False
            txtAxis_Y_P_Lower_Limt.ReadOnly = False
            txtAxis_Y_P_2_Upper_Limt.ReadOnly = False
            txtAxis_Y_P_3_Upper_Limt.ReadOnly = False
            txtAxis_Y_P_2_Lower_Limt.ReadOnly = False
            txtAxis_Y_P_3_Lower_Limt.ReadOnly = False

        Else

            ' Writing "0" into all six boxes lets any later CDbl on them succeed. It also puts
            ' both order-check pairs at zero.
            txtAxis_Y_P_Upper_Limt.Text = "0"
            txtAxis_Y_P_Lower_Limt.Text = "0"
            txtAxis_Y_P_Upper_Limt.ReadOnly = True
            txtAxis_Y_P_Lower_Limt.ReadOnly = True
            txtAxis_Y_P_2_Upper_Limt.Text = "0"
            txtAxis_Y_P_3_Upper_Limt.Text = "0"
            txtAxis_Y_P_2_Lower_Limt.Text = "0"
            txtAxis_Y_P_3_Lower_Limt.Text = "0"
            txtAxis_Y_P_2_Upper_Limt.ReadOnly = True
            txtAxis_Y_P_3_Upper_Limt.ReadOnly = True
            txtAxis_Y_P_2_Lower_Limt.ReadOnly = True
            txtAxis_Y_P_3_Lower_Limt.ReadOnly = True
        End If


    End Sub

    ''' <summary>
    ''' Product changes refresh the graph details only while the product panel is shown.
    ''' </summary>
    Private Sub cmbProduct_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbProduct.SelectedIndexChanged
        If pnlProduct.Visible = False Then Exit Sub
        GetControlGraphDetail()
    End Sub


    ''' <summary>
    ''' The order matters. A cleared unit only refreshes, blnControlLoad skips the work while it is
    ''' set, and a hidden product panel only refreshes. Only after those checks is the product list
    ''' rebuilt for the chosen unit.
    ''' </summary>
    Private Sub cmbUnit_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbUnit.SelectedIndexChanged

        If cmbUnit.SelectedIndex < 0 Then

            GetControlGraphDetail()
            Exit Sub

        End If

        If blnControlLoad = True Then Exit Sub

        If pnlProduct.Visible = False Then

            GetControlGraphDetail()
            Exit Sub

        End If

        ' Reads the current report's row by lngRecordId to see whether it limits which products
        ' can be chosen.
        MyReportDataTable = GetSQLiteDataTable("SELECT * FROM Reports Where ReportId=" & lngRecordId, strConfigDBName, True, Nothing)

        strQuery = String.Empty

        If Not MyReportDataTable Is Nothing Then

            If MyReportDataTable.Rows.Count > 0 Then

                ' Appending "" turns a DBNull ProductId into an empty string, so a null column
                ' falls through to the query for the unit only.
                If MyReportDataTable.Rows(0)("ProductId") & "" <> String.Empty Then

                    ' Wrapping UnitIds in commas matches whole ids in its comma list. For example,
                    ' UnitIds "3,12,7" becomes ",3,12,7," and matches '%,12,%' for unit 12, but
                    ' unit 1 does not match through 12. The stored ProductId text is placed as-is
                    ' inside IN (...).
                    strQuery = "Select * FROM Products Where ',' || UnitIds || ',' like '%," & cmbUnit.SelectedValue & ",%' AND ProductId IN (" & _
                                    MyReportDataTable.Rows(0)("ProductId") & ")"

                End If

            End If

        End If

        ' Used when there is no report row or no stored ProductId. It lists every product assigned
        ' to the unit.
        If strQuery = String.Empty Then

            strQuery = "Select * FROM Products Where ',' || UnitIds || ',' like '%," & cmbUnit.SelectedValue & ",%'"

        End If

        ' Fills cmbProduct from the query against the config database, using the product label
        ' text as the last argument.
        PopulateDropDown(strQuery, cmbProduct, strConfigDBName, lblProduct.Text)

        If Not MyReportDataTable Is Nothing Then

            MyReportDataTable.Dispose()

        End If

        ' Runs after the product list is rebuilt, so the details reflect the new product choices.
        GetControlGraphDetail()

    End Sub

    ''' <summary>
    ''' Does for the secondary Y-axis limits what the primary handler does, and also fires for both
    ''' radio buttons.
    ''' </summary>
    Private Sub optAxis_Y_S_Limit_Display_Yes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optAxis_Y_S_Limit_Display_Yes.CheckedChanged, optAxis_Y_S_Limit_Display_No.CheckedChanged
        If optAxis_Y_S_Limit_Display_Yes.Checked = True Then

            txtAxis_Y_S_Upper_Limt.ReadOnly = False
            txtAxis_Y_S_Lower_Limt.ReadOnly = False
            txtAxis_Y_S_2_Upper_Limt.ReadOnly = False
            txtAxis_Y_S_3_Upper_Limt.ReadOnly = False
            txtAxis_Y_S_2_Lower_Limt.ReadOnly = False
            txtAxis_Y_S_3_Lower_Limt.ReadOnly = False

        Else


            ' The zeros are never validated while No is on. After switching back to Yes, though,
            ' the boxes still hold "0", and ValidateMe rejects each one until a non-zero value is
            ' typed.
            txtAxis_Y_S_Upper_Limt.Text = "0"
            txtAxis_Y_S_Lower_Limt.Text = "0"
            txtAxis_Y_S_Upper_Limt.ReadOnly = True
            txtAxis_Y_S_Lower_Limt.ReadOnly = True
            txtAxis_Y_S_2_Upper_Limt.Text = "0"
            txtAxis_Y_S_3_Upper_Limt.Text = "0"
            txtAxis_Y_S_2_Lower_Limt.Text = "0"
            txtAxis_Y_S_3_Lower_Limt.Text = "0"
            txtAxis_Y_S_2_Upper_Limt.ReadOnly = True
            txtAxis_Y_S_3_Upper_Limt.ReadOnly = True
            txtAxis_Y_S_2_Lower_Limt.ReadOnly = True
            txtAxis_Y_S_3_Lower_Limt.ReadOnly = True

        End If
    End Sub

    Private Sub txtUpperSafety_Limit_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtUpperSafety_Limit.TextChanged


    End Sub

    ''' <summary>
    ''' Index 0 hides the X-axis tag panel and index 1 shows it. Any other index leaves the panel as
    ''' it is.
    ''' </summary>
    Private Sub cmbGraphType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbGraphType.SelectedIndexChanged
        If cmbGraphType.SelectedIndex = -1 Then Exit Sub
        If cmbGraphType.SelectedIndex = 0 Then
            pnlXAxisTag.Visible = False
        ElseIf cmbGraphType.SelectedIndex = 1 Then
            pnlXAxisTag.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo with nothing chosen sets index 0, which ValidateMe treats the same as no
    ''' tag for the graph type that needs one.
    ''' </summary>
    Private Sub cmbTagXAxis_Validated(sender As System.Object, e As System.EventArgs) Handles cmbTagXAxis.Validated
        If cmbTagXAxis.SelectedIndex = -1 Then cmbTagXAxis.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Choosing No disables the legend group and puts its fields back to fixed defaults, so the
    ''' saved legend settings are the same whenever legends are off.
    ''' </summary>
    Private Sub optDisplay_Legends_Yes_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optDisplay_Legends_Yes.CheckedChanged, optDisplay_Legends_No.CheckedChanged
        If optDisplay_Legends_Yes.Checked = True Then

            grpLedgend.Enabled = True

        Else

            grpLedgend.Enabled = False
            cmbLegend_Display_Position.SelectedIndex = 0
            cmbLegend_Alignment.SelectedIndex = 0
            cmbLedgend_Text_Color.Text = "Black"
            cmbLedgend_Border_Color.Text = "Black"
            ' The string uses the FontConverter format that the font buttons read and write, so
            ' the legend font button can turn it back into a Font.
            txtLegend_Font.Text = "Arial, 9.75pt"
            txtLegend_Border_Width.Text = "0"

        End If
    End Sub

    ''' <summary>
    ''' Turns the stored string, such as "Arial, 9.75pt", into a Font to preselect in the dialog.
    ''' TryCast gives Nothing if the converter returns something other than a Font. Cancelling
    ''' leaves the text unchanged. objFontDialog and objFonts are shared fields that every font
    ''' button overwrites.
    ''' </summary>
    Private Sub cmdLegend_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdLegend_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtLegend_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtLegend_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtLegend_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

    ''' <summary>
    ''' Does the same string-to-Font round trip as the legend button, for the X-axis title font.
    ''' </summary>
    Private Sub cmdAxis_X_Title_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_X_Title_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_X_Title_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_X_Title_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_X_Title_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

    ''' <summary>
    ''' Does the same round trip, for the X-axis label font.
    ''' </summary>
    Private Sub cmdAxis_X_Label_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_X_Label_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_X_Label_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_X_Label_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_X_Label_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

    ''' <summary>
    ''' Does the same round trip, for the primary Y-axis title font.
    ''' </summary>
    Private Sub cmdAxis_Y_P_Title_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_Y_P_Title_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_Y_P_Title_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_Y_P_Title_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_Y_P_Title_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub


    ''' <summary>
    ''' Does the same round trip, for the primary Y-axis label font.
    ''' </summary>
    Private Sub cmdAxis_Y_P_Label_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_Y_P_Label_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_Y_P_Label_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_Y_P_Label_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_Y_P_Label_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

    ''' <summary>
    ''' Does the same round trip, for the secondary Y-axis title font.
    ''' </summary>
    Private Sub cmdAxis_Y_S_Title_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_Y_S_Title_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_Y_S_Title_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_Y_S_Title_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_Y_S_Title_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

    Private Sub Label63_Click(sender As System.Object, e As System.EventArgs) Handles Label63.Click

    End Sub

    ''' <summary>
    ''' Does the same round trip, for the secondary Y-axis label font. OK writes the converter's
    ''' string form back to the text box.
    ''' </summary>
    Private Sub cmdAxis_Y_S_Label_Font_Click(sender As System.Object, e As System.EventArgs) Handles cmdAxis_Y_S_Label_Font.Click
        objFontDialog = New System.Windows.Forms.FontDialog()
        Dim objFontConverter As New System.Drawing.FontConverter
        If txtAxis_Y_S_Label_Font.Text <> String.Empty Then
            objFontDialog.Font = TryCast(objFontConverter.ConvertFromString(txtAxis_Y_S_Label_Font.Text), Font)
        End If
        objFonts = objFontDialog.ShowDialog()
        If objFonts = Windows.Forms.DialogResult.OK Then
            txtAxis_Y_S_Label_Font.Text = objFontConverter.ConvertToString(objFontDialog.Font)
        End If
    End Sub

End Class
