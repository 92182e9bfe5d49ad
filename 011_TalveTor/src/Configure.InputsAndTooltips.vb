' The handlers that only 008's copy of Configure had, moved here from 008_TalveTor/src/Configure.vb (that copy stays out of the build).
Partial Public Class Configure

    ''' <summary>
    ''' Only backspace (code 8) and the digits 0 to 9 (codes 48 to 57) get through, so minus signs,
    ''' decimal points and spaces are dropped. The same filter is repeated for the other numeric
    ''' boxes below.
    ''' </summary>
    Private Sub txtSrNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSrNo.KeyPress
        ' The empty branch lets backspace through with Handled left False. Other control
        ' characters, such as Ctrl+V (code 22), are swallowed too, while the Delete key raises no
        ' KeyPress and still works.
        If Asc(e.KeyChar) = 8 Then

        Else
            ' For example, "7" is 55 and passes, while "-" (45), "." (46) and a space (32) are all
            ' below 48 and dropped.
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same filter for the group code. Text pasted through the context menu raises no KeyPress and
    ''' is not filtered.
    ''' </summary>
    Private Sub txtSettingGroupCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSettingGroupCode.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' With this filter, a negative minimum or a fraction such as 2.5 cannot be typed.
    ''' </summary>
    Private Sub txtMinValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMinValue.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' The maximum takes the same whole, non-negative numbers as the minimum; nothing in this
    ''' handler compares the two.
    ''' </summary>
    Private Sub txtMaxValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMaxValue.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Without a Handles clause, this filter acts only on a box that it is attached to with
    ''' AddHandler.
    ''' </summary>
    Private Sub txtWidth_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text length accepts digits only, so a length is always typed as a whole number.
    ''' </summary>
    Private Sub txtTextLength_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTextLength.KeyPress
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like txtWidth_KeyPress, without a Handles clause this runs only where AddHandler attaches
    ''' it.
    ''' </summary>
    Private Sub txtSourceId_KeyPress(sender As Object, e As KeyPressEventArgs)
        If Asc(e.KeyChar) = 8 Then

        Else
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' For buttons, the setting code is rebuilt from the text with spaces removed, so "Search
    ''' Batch" becomes "btnSearchBatch". It only fires when the code already contains "btn" or
    ''' "Button", case-sensitive.
    ''' </summary>
    Private Sub txtControlText_LostFocus(sender As Object, e As EventArgs) Handles txtControlText.LostFocus
        ' Only spaces are removed, so "Search-Batch" becomes "btnSearch-Batch". Since the new code
        ' starts with "btn", the rule applies again on every later edit of the text.
        If lblSettingCode.Text.ToString.Contains("btn") Or lblSettingCode.Text.ToString.Contains("Button") Then
            lblSettingCode.Text = "btn" & txtControlText.Text.ToString.Replace(" ", "")
        End If
    End Sub

    ''' <summary>
    ''' Fields that do not apply to the chosen type are disabled and emptied, so stale values are
    ''' neither saved nor checked. TN keeps min and max, TT and BTN keep text length, and every
    ''' other type keeps list values, source and query.
    ''' </summary>
    Private Sub cmbControlType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbControlType.SelectedIndexChanged
        ' Holds the help text so that the label, the balloon tip and the help box below get the
        ' same words.
        Dim strDropdownToolTip As String = ""
        ' SelectedValue is compared as an Object. With nothing selected it matches no code, and
        ' the Else branch runs.
        If cmbControlType.SelectedValue = "TN" Then
            ' For TN the min and max boxes are enabled, but they keep any text they already hold.
            txtMinValue.Enabled = True
            txtMaxValue.Enabled = True
            txtDropdownValue.Enabled = False
            txtDropdownValue.Text = ""
            cmbSourceId.Enabled = False
            ' Resets the source to its entry with value 0 (a Long, as the list's values), which the save writes as NULL.
            cmbSourceId.SelectedValue = 0L
            txtSqlQuery.Enabled = False
            txtSqlQuery.Text = ""
            ' Text length is emptied too, so only min and max can stay filled for TN.
            txtTextLength.Enabled = False
            txtTextLength.Text = ""
        ElseIf cmbControlType.SelectedValue = "TT" Or cmbControlType.SelectedValue = "BTN" Then
            txtDropdownValue.Enabled = False
            txtDropdownValue.Text = ""
            cmbSourceId.Enabled = False
            cmbSourceId.SelectedValue = 0L
            txtSqlQuery.Enabled = False
            txtSqlQuery.Text = ""
            txtMinValue.Enabled = False
            txtMinValue.Text = ""
            txtMaxValue.Enabled = False
            txtMaxValue.Text = ""
            ' Text length is enabled without being cleared, so a value typed for an earlier TT or
            ' BTN choice stays.
            txtTextLength.Enabled = True
        Else
            txtMinValue.Enabled = False
            txtMinValue.Text = ""
            txtMaxValue.Enabled = False
            txtMaxValue.Text = ""
            ' The list, source and query fields are enabled but not emptied. Switching between two
            ' list types such as TD and TDM keeps what was typed.
            txtDropdownValue.Enabled = True

            cmbSourceId.Enabled = True
            txtSqlQuery.Enabled = True
            txtTextLength.Enabled = False
            txtTextLength.Text = ""
        End If
        ' The label, balloon tip and help text for the list field follow the type. These texts
        ' repeat those in tooltipDropdown_Click, so change both together.
        If cmbControlType.SelectedValue = "TD" Then
            ' The TD help gives two patterns: with Control Validate checked the list starts with
            ' #select, otherwise with 0#select.
            strDropdownToolTip = "if Control Validate is checked then Dropdown should be like this pattern : #select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3  ." & vbNewLine & _
                                 " else Dropdown should be like this pattern : 0#select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
            ' The balloon on the tooltipDropdown button shows the same pattern text as the help
            ' box.
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            lblDropdown.Text = "Drop Down Value"
            ' Choosing a type also fills the help box directly, even while the help panel is
            ' hidden.
            txtTooltip.Text = strDropdownToolTip
        ElseIf cmbControlType.SelectedValue = "TDM" Then
            ' TDM uses the value and text pairs without the leading select entry that TD has.
            strDropdownToolTip = "For List pattern should be like this : ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
            lblDropdown.Text = "List Value"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf (cmbControlType.SelectedValue = "LINTS") Or (cmbControlType.SelectedValue = "LINTM") Then
            ' The literal runs onto the next source line, so that line break and the indentation
            ' before "For any" are part of the text.
            strDropdownToolTip = "For Log Intervals if there are 2 controls (for example  Min:Sec) are required then format should be " & vbNewLine & _
                " for ex. like this 2 semi colan seperated strings : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60;10@20@30@40@50@60 " & vbNewLine & "
            For any single control dropdown like for ex. Min , you need to add single pattern like this : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60"

            ' LINTS and LINTM rename the list field, since it then holds the interval choices.
            ' These are up to two lists split by a semicolon, with each item split by @.
            lblDropdown.Text = "Log Interval Value"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf (cmbControlType.SelectedValue = "DT") Or (cmbControlType.SelectedValue = "DTT") Or (cmbControlType.SelectedValue = "DTTB") Or (cmbControlType.SelectedValue = "DTTS") Then
            strDropdownToolTip = " For Date control its Date format for ex. dd/MM/yyyy and for DateTime/BatchDateTime/ShiftDateTime control its for ex. dd/MM/yyyy HH:mm:ss (for 24 hrs) and dd/MM/yyyy hh:mm:ss a  (for 12 hours) formats"
            ' For date types the list field holds a format string such as dd/MM/yyyy instead of
            ' values.
            lblDropdown.Text = "Date Format"
            ToolTip1.SetToolTip(tooltipDropdown, strDropdownToolTip)
            txtTooltip.Text = strDropdownToolTip
        ElseIf cmbControlType.SelectedValue = "BTN" Then
            strDropdownToolTip = "Drop Down Value"
            txtTextLength.Enabled = True
            lblDropdown.Text = strDropdownToolTip
            txtTooltip.Text = strDropdownToolTip
        Else
            ' Every other type keeps the plain Drop Down Value label.
            strDropdownToolTip = "Drop Down Value"
            lblDropdown.Text = "Drop Down Value"
            txtTooltip.Text = strDropdownToolTip
        End If
    End Sub
    ''' <summary>
    ''' Undoes TooltipCommonMethods: hides the help panel and enables the main panel and event group
    ''' again.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles cmdTooltipClose.Click
        ' SendToBack reverses the BringToFront in TooltipCommonMethods before the panel is hidden.
        pnlTooltips.SendToBack()
        pnlTooltips.Visible = False
        Panel1.Enabled = True
        ' Re-enabling both undoes exactly what TooltipCommonMethods changed; no field values are
        ' touched.
        GroupBox1.Enabled = True
    End Sub
    ''' <summary>
    ''' Shows the help panel over the form and disables the main panel and event group until
    ''' cmdTooltipClose re-enables them. Each help button calls this and then sets the text.
    ''' </summary>
    Private Sub TooltipCommonMethods()
        ' The help panel is not disabled along with Panel1 and GroupBox1. Its copy and close
        ' buttons must sit outside those two for the user to leave this state.
        pnlTooltips.Visible = True
        Panel1.Enabled = False
        GroupBox1.Enabled = False
        ' Brought to the front last so it draws over the disabled panels.
        pnlTooltips.BringToFront()
    End Sub
    ''' <summary>
    ''' The handler's name does not match its button; the Handles clause ties it to TooltipRowNo.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles TooltipRowNo.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Row No. of control"
    End Sub
    ''' <summary>
    ''' The suffix help follows the log-interval list format: one name for one list, or two names
    ''' split by a semicolon for two lists.
    ''' </summary>
    Private Sub TooltipControlSuffix_Click(sender As Object, e As EventArgs) Handles TooltipControlSuffix.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control Suffix for Log interval if single Dropdown is used then specify single name (For ex. Min) and for 2 dropdowns specify 2 names semi colan seperated (For ex. Min;Max) for other control its Not applicable"
    End Sub
    Private Sub TooltipControlText_Click(sender As Object, e As EventArgs) Handles TooltipControlText.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's label's text"
    End Sub

    Private Sub TooltipControlType_Click(sender As Object, e As EventArgs) Handles TooltipControlType.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Type of Control"
    End Sub
    Private Sub TooltipControlValidate_Click(sender As Object, e As EventArgs) Handles TooltipControlValidate.Click
        ' The checkbox this describes also picks which of the two TD patterns applies, as the
        ' dropdown help explains.
        TooltipCommonMethods()
        txtTooltip.Text = "if Control is Required then check the checkbox else uncheck it."
    End Sub
    Private Sub TooltipDisplayControl_Click(sender As Object, e As EventArgs) Handles TooltipDisplayControl.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control should be displayed or not"

    End Sub
    Private Sub TooltipDisplayEsignHeader_Click(sender As Object, e As EventArgs) Handles TooltipDisplayEsignHeader.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Esign Headers for Esign Report will display or not : Yes / No"

    End Sub
    ''' <summary>
    ''' Same help text as the balloon tip set in Configure_Load, so keep the two in step.
    ''' </summary>
    Private Sub TooltipForJSGrid_Click(sender As Object, e As EventArgs) Handles TooltipForJSGrid.Click
        TooltipCommonMethods()
        ' The doubled quote inside the literal shows as a single quote character in the help text.
        txtTooltip.Text = "These are javascript/JS functions to be called on this controls events." & vbNewLine & " 1.onchangeComboPopulate() : Populating Combo (selected controls from Event Configuration table ControlId column) onchange of Another Controls Selection." & vbNewLine & _
                            "2.onchangeTextPopulate(controlId, objMainIds) : on change event this Function will populate text box Controls selected in ControlId column." & vbNewLine & "3.SearchClick(controlId, objMainId, ValidateControlIds = ''): on search click for ex. BatchId control need to be filled then select in controlIds column.Also there is optional 3rd parameter where in you can select controls that need to be validated that you can select in SearchOrResetControlIds column in table " & vbNewLine & _
                               "4.ValidateControls() : Controls need to be validated should be selected in controlIds." & vbNewLine & "5.ResetControls(controlId, objResetIds, ClearObjIds = ""): Controls need to be reset should be selected in controlIds column in table and if you want to clear the controls then select controls from SearchOrResetControlIds column from table." & vbNewLine & _
                               "6.onchangeJSTextPopulate(controlId, objMainIds) : populating controls from Dropdown Tags with ^ delimiter"

    End Sub
    Private Sub TooltipImageClass_Click(sender As Object, e As EventArgs) Handles TooltipImageClass.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Image class for control"


    End Sub
    Private Sub TooltipMaxvalue_Click(sender As Object, e As EventArgs) Handles TooltipMaxvalue.Click
        TooltipCommonMethods()
        ' Min and max help refer to the TN numeric textbox, the only type that enables those
        ' fields.
        txtTooltip.Text = "Control's Maximum value for numeric textbox"
    End Sub
    Private Sub TooltipMinvalue_Click(sender As Object, e As EventArgs) Handles TooltipMinvalue.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's Minimum value for numeric textbox"
    End Sub
    Private Sub TooltipNote_Click(sender As Object, e As EventArgs) Handles TooltipNote.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Note"


    End Sub
    Private Sub TooltipPopulateOnLoad_Click(sender As Object, e As EventArgs) Handles TooltipPopulateOnLoad.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control should populate on load : Yes or No"
    End Sub
    Private Sub TooltipSource_Click(sender As Object, e As EventArgs) Handles TooltipSource.Click
        TooltipCommonMethods()
        ' Source is the database entry chosen in cmbSourceId, which the type handler resets to 0
        ' for types that use none.
        txtTooltip.Text = "Database Source through which control will get populated"
    End Sub
    Private Sub TooltipSQLQuery_Click(sender As Object, e As EventArgs) Handles TooltipSQLQuery.Click
        TooltipCommonMethods()
        ' Query goes with Source; both are enabled only for the list-style types in
        ' cmbControlType_SelectedIndexChanged.
        txtTooltip.Text = "Sql Query through which controls should be populated"
    End Sub
    Private Sub TooltipSRNo_Click(sender As Object, e As EventArgs) Handles TooltipSRNo.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Control's sequence in particular Row"
    End Sub
    Private Sub TooltipTextLength_Click(sender As Object, e As EventArgs) Handles TooltipTextLength.Click
        TooltipCommonMethods()
        ' Text length applies to TT and BTN, the types that enable txtTextLength.
        txtTooltip.Text = "Control's text length for Textbox"
    End Sub
    Private Sub TooltipWebMethod_Click(sender As Object, e As EventArgs) Handles TooltipWebMethod.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Web method"
    End Sub
    Private Sub tooltipDropdown_Click(sender As Object, e As EventArgs) Handles tooltipDropdown.Click
        TooltipCommonMethods()
        ' Reads the type at the moment of the click, so the help matches the current selection.
        ' BTN and any other type show just the field name.
        If cmbControlType.SelectedValue = "TD" Then
            txtTooltip.Text = "if Control Validate is checked then Dropdown should be like this pattern : #select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3  ." & vbNewLine & _
                                 " else Dropdown should be like this pattern : 0#select ColumnName@ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"
        ElseIf cmbControlType.SelectedValue = "TDM" Then
            txtTooltip.Text = "For List pattern should be like this : ColumnValue1#ColumnText1@ColumnValue2#ColumnText2@ColumnValue3#ColumnText3"

        ElseIf (cmbControlType.SelectedValue = "LINTS") Or (cmbControlType.SelectedValue = "LINTM") Then
            txtTooltip.Text = "For Log Intervals if there are 2 controls (for example  Min:Sec) are required then format should be " & vbNewLine & _
                " for ex. like this 2 semi colan seperated strings : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60;10@20@30@40@50@60 " & vbNewLine & "
            For any single control dropdown like for ex. Min you need to add single pattern like this : 1@2@3@4@5@6@7@8@9@10@11@12@13@14@15@16@17@18@19@20@21@22@23@24@25@26@27@28@29@30@31@32@33@34@35@36@37@38@39@40@41@42@43@44@45@46@47@48@49@50@51@52@53@54@55@56@57@58@59@60"

        ElseIf (cmbControlType.SelectedValue = "DT") Or (cmbControlType.SelectedValue = "DTT") Or (cmbControlType.SelectedValue = "DTTB") Or (cmbControlType.SelectedValue = "DTTS") Then
            txtTooltip.Text = " For Date control its Date format for ex. dd/MM/yyyy and for DateTime/BatchDateTime/ShiftDateTime control its for ex. dd/MM/yyyy HH:mm:ss (for 24 hrs) and dd/MM/yyyy hh:mm:ss a  (for 12 hours) formats"

        ElseIf cmbControlType.SelectedValue = "BTN" Then

            txtTooltip.Text = "Drop Down Value"
        Else
            txtTooltip.Text = "Drop Down Value"

        End If
    End Sub
    Private Sub TooltipDefaultValue_Click(sender As Object, e As EventArgs) Handles TooltipDefaultValue.Click
        TooltipCommonMethods()
        txtTooltip.Text = "Default value for control"

    End Sub
    ''' <summary>
    ''' Clipboard.SetText throws on an empty string. Every help button fills txtTooltip when it
    ''' opens the panel that holds this button.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Clipboard.SetText(txtTooltip.Text)

    End Sub

    Private Sub TooltipAutoLogInterval_Click(sender As Object, e As EventArgs) Handles TooltipAutoLogInterval.Click
        TooltipCommonMethods()
        txtTooltip.Text = "if selected Yes/No then ShowLINT_Modal()  function will get appended in JSEvent column. If selected 'Yes' : ShowLINT_Modal(this,'LogInterval_M','Y') , No : ShowLINT_Modal(this,'LogInterval_M','N') , Not Applicable : will not append any data to JSEvent column"
    End Sub


    ''' <summary>
    ''' Column 0 is the check box. EditedFormattedValue gives the state after the click, before the
    ''' cell value is committed. Unticking a row clears both control-id columns, so nothing from
    ''' that row is kept.
    ''' </summary>
    Private Sub grdJSEvents_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdJSEvents.CellContentClick
        ' Clicks on the header row have row index -1.
        If e.RowIndex < 0 Then Exit Sub
        ' EditedFormattedValue is an Object compared with False, so an unticked box gives True
        ' here. Ticking a row leaves columns 2 and 3 as they were.
        If grdJSEvents.Rows(e.RowIndex).Cells(0).EditedFormattedValue = False Then
            ' The cells get empty strings rather than Nothing, so they hold empty text instead of
            ' no value.
            grdJSEvents.Rows(e.RowIndex).Cells(2).Value = ""
            grdJSEvents.Rows(e.RowIndex).Cells(3).Value = ""
        End If
    End Sub
    Private Sub TooltipPartofFileName_Click(sender As Object, e As EventArgs) Handles TooltipPartofFileName.Click
        TooltipCommonMethods()
        ' This help and the folder-name help describe flags that feed the saved report's file name
        ' and folder name.
        txtTooltip.Text = "It should be part of FileName while saving report"
    End Sub

    Private Sub TooltipPartofFolderName_Click(sender As Object, e As EventArgs) Handles TooltipPartofFolderName.Click
        TooltipCommonMethods()
        txtTooltip.Text = "It should be part of directory name while saving report"
    End Sub

End Class
