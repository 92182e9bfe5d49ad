' Lets the user either export a template workbook or check an import file before the work is
' handed to a background worker. When the action index is 0, a sample workbook is copied from the
' Sample folder beside the executable into the chosen folder, under a name built from the source
' and action type. When the action index is 1, the chosen file's name is checked against the
' selected action type and source. Both branches set shared fields such as the file names and the
' sheet name. The click handler then enables Timer1, and its tick copies the control values into
' fields before starting BackgroundWorker1.
Imports TalveTor_Functions
Imports TalveTor_Class

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

    Private Sub btnProcessFile_Click(sender As Object, e As EventArgs) Handles cmdProcessFile.Click
        Try
            ' Index 0 counts as no source selected, and USP needs no source. Because the code uses
            ' And, both comparisons are always evaluated.
            If cmbSource.SelectedIndex <= 0 And cmbActionType.SelectedValue <> "USP" Then
                MsgBox("PLEASE SELECT SOURCE TYPE", MsgBoxStyle.Information)
                cmbSource.Focus()
                Exit Sub
            End If

            If txtExcelFilePath.Text = String.Empty Then
                MsgBox("PLEASE SELECT PATH", MsgBoxStyle.Information)
                cmdSelectPath.Focus()
                Exit Sub
            End If

            ' The flag is set once both input checks pass, so it stays set even if a later branch
            ' exits.
            blnImportClicked = True
            If cmbAction.SelectedIndex = 0 Then

                If cmbActionType.SelectedValue = "USP" Then
                    strDestiantioFileName = "Unit_SubUnit_Product.xlsx"
                End If
                ' Example: source text "PlantA", action type TM and source value 5 give
                ' "PlantA_TM_5.xlsx". The import branch later splits such a name on "_" to get
                ' "TM" and "5" back.
                strDestiantioFileName = RemoveIllegalFileNameChars(cmbSource.Text, "") & "_" & cmbActionType.SelectedValue & "_" & cmbSource.SelectedValue & ".xlsx"
                ' The action type picks the sample workbook and sheet, and TM and SSL share the
                ' Tag_Mapping template.
                If cmbActionType.SelectedValue = "TM" Or cmbActionType.SelectedValue = "SSL" Then
                    strSourceFileName = "Tag_Mapping.xlsx"
                    strSheetName = "Tag_Mapping"
                ElseIf cmbActionType.SelectedValue = "TCD" Or cmbActionType.SelectedValue = "TCT" Then
                    strSourceFileName = "Tag_List.xlsx"
                    strSheetName = "SourceId"
                ElseIf cmbActionType.SelectedValue = "GS" Then
                    strSourceFileName = "Graph_Settings.xlsx"
                    strSheetName = "Graph_Settings"
                ElseIf cmbActionType.SelectedValue = "GTM" Then
                    strSourceFileName = "Graph_Tag_Mapping.xlsx"
                    strSheetName = "Graph_Tag_Mapping"
                ElseIf cmbActionType.SelectedValue = "USP" Then
                    strSourceFileName = "Unit_SubUnit_Product_Mapping.xlsx"
                    strSheetName = "Unit,Sub_Unit,Product"
                    ' USP gets a fixed name with no action or source parts, so the import branch
                    ' skips those name checks for USP.
                    strDestiantioFileName = "Unit_SubUnit_Product.xlsx"
                End If

                ' If the template is missing, the handler exits before anything in the destination
                ' folder is touched.
                strSourceFilePath = Application.StartupPath & "\Sample\"
                If Not IO.File.Exists(strSourceFilePath & strSourceFileName) Then
                    MsgBox("TEMPLATE FILE DOES Not EXISTS", MsgBoxStyle.Information)
                    Exit Sub
                End If
                strDestinationFilePath = txtExcelFilePath.Text
                Try
                    ' An existing target is deleted first, because File.Copy without overwrite
                    ' throws when the target file already exists.
                    If (IO.File.Exists(strDestinationFilePath & "\" & strDestiantioFileName)) Then
                        IO.File.Delete(strDestinationFilePath & "\" & strDestiantioFileName)
                    End If
                    IO.File.Copy(strSourceFilePath & strSourceFileName, strDestinationFilePath & "\" & strDestiantioFileName)
                    ' The audit entry is written only after the copy succeeds.
                    UpdateUserAuditTrail(intUserId, strLoginName, strUserName, cmbAction.Text, "", ReplaceStr1(cmbSource.Text.Trim) & " Export Data Successfully", String.Empty)
                Catch ex As Exception
                    WriteErrorLogFileXml("btnProcessFile_Click", "UNABLE To COPY TEMPLATE In SELECTED FOLDER", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
                    MsgBox("UNABLE To COPY TEMPLATE In SELECTED FOLDER" & vbNewLine & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                    ' A failed copy exits here, so Timer1 and the wait control are never started.
                    Exit Sub
                End Try
            End If

            If cmbAction.SelectedIndex = 1 Then

                ' In import mode the text box holds the full file path, not a folder.
                strSourceFileName = txtExcelFilePath.Text
                ' Only the last two parts are examined. For example, "C:\In\PlantA_TM_5.xlsx" ends
                ' with "TM" and "5.xlsx". A name with no underscore gives fewer than two parts.
                strTempStringArray = strSourceFileName.Split("_")
                If strTempStringArray Is Nothing OrElse strTempStringArray.Length < 2 Then
                    MsgBox("FILE NAME Is INVLAID", MsgBoxStyle.Information)
                    Exit Sub
                End If
                ' Action types containing TC are matched by substring. Other types need an exact
                ' match, and USP is not checked.
                If strTempStringArray(strTempStringArray.Length - 2).Contains("TC") Then
                    If strTempStringArray(strTempStringArray.Length - 2).Contains(cmbActionType.SelectedValue) = False Then
                        MsgBox("FILE NAME And ACTION TYPE MISMATCH", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                Else
                    If cmbActionType.SelectedValue <> "USP" Then
                        If strTempStringArray(strTempStringArray.Length - 2) <> cmbActionType.SelectedValue Then
                            MsgBox("FILE NAME And ACTION TYPE MISMATCH", MsgBoxStyle.Information)
                            Exit Sub
                        End If
                    End If

                End If
                If cmbActionType.SelectedValue <> "USP" Then
                    ' The extension is dropped by keeping the text before the first dot, so
                    ' "5.xlsx" becomes "5", which is compared with the selected source value.
                    If strTempStringArray(strTempStringArray.Length - 1).ToString.Split(".")(0) <> cmbSource.SelectedValue Then
                        MsgBox("FILE NAME And SOURCE MISMATCH", MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If

                ' In import mode only the sheet name is set, and strSourceFileName keeps the full
                ' path.
                If cmbActionType.SelectedValue = "TM" Or cmbActionType.SelectedValue = "SSL" Then
                    strSheetName = "Tag_Mapping"
                ElseIf cmbActionType.SelectedValue = "TCD" Or cmbActionType.SelectedValue = "TC" Then
                    strSheetName = "SourceId"
                ElseIf cmbActionType.SelectedValue = "GS" Then
                    strSheetName = "Graph_Settings"
                ElseIf cmbActionType.SelectedValue = "GTM" Then
                    strSheetName = "Graph_Tag_Mapping"
                ElseIf cmbActionType.SelectedValue = "USP" Then
                    strSheetName = "Unit,Sub_Unit,Product"
                End If
            End If

            Me.BackColor = Color.FromArgb(intToolBarR, intToolBarG, intToolBarB)
            ' Enabling the timer moves the work to its next tick, so this handler returns first.
            Timer1.Enabled = True

            cmdProcessFile.Enabled = False

            frmWait = New ucWait
            Controls.Add(frmWait)
            ' Width minus half the width is half the form's width, less half the control's width.
            ' For example, a form of 800x600 and a wait control of 200x100 give (300, 250).
            frmWait.Location = New System.Drawing.Point(CInt((Me.Width - (Me.Width / 2)) - (frmWait.Width / 2)), CInt((Me.Height - (Me.Height / 2)) - (frmWait.Height / 2)))
            ' The wait control is added hidden, and Timer1_Tick shows it.
            frmWait.Visible = False
        Catch ex As Exception
            ' The outer catch only logs the error and shows the user no message.
            Call WriteErrorLogFileXml("btnProcessFile_Click", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' The timer is disabled first, so each click starts one run.
            Timer1.Enabled = False

            frmWait.Visible = True
            frmWait.BringToFront()
            Delay(1)

            ' Control values are copied into fields before the worker starts. strAction becomes
            ' the index as text, "0" or "1".
            strActionType = cmbActionType.SelectedValue
            strAction = cmbAction.SelectedIndex.ToString
            strExcelFilePath = txtExcelFilePath.Text
            ' If RunWorkerAsync throws, for example while the worker is busy, the catch re-enables
            ' the button and hides the wait control.
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
            cmdProcessFile.Enabled = True
            frmWait.Visible = False
            Call WriteErrorLogFileXml("Timer1_Tick", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub


End Class
