' Shows a generated report in a PDF viewer and controls saving and printing through configuration
' flags and a chain of electronic signatures. Load sets toolbar visibility and decides whether the
' e-signature button and its control exist. A one-shot timer then shows a wait panel, places
' overlay controls and starts a background worker that builds the report; the completion handler
' loads pdfPath into the viewer or reports failure and closes the form. Toolbar Print and Save
' clicks pass through ESignatureLog_Check; Print writes a Log_Print row before the viewer prints,
' and Save copies pdfPath into the configured folder. State is shared through module-level tables,
' each read at row 0: ApplicationSetup_DT, Reports_DT, Reports_ESignature_Log and
' ReportFormDataTable.
Imports Syncfusion.Windows.Forms.PdfViewer
Imports Syncfusion.Windows.PdfViewer
Imports Syncfusion.Windows.Forms.Core
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Class
Public Class Report_Viewer
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Wait control that the completion handler passes to DisplayPleaseWaitControl when the PDF
    ''' file is missing; this class reads it but does not create it.
    ''' </summary>
    Friend frmWait As ucWait
    ''' <summary>
    ''' Created only in Load, when e-signature is switched on and none of the GoTo checks skip the
    ''' setup; otherwise it stays Nothing and the e-signature button stays hidden.
    ''' </summary>
    Friend frmESignature As ucESignature
    ''' <summary>
    ''' Disposed in the completion handler before a PDF is loaded, if it is set and not already
    ''' disposed.
    ''' </summary>
    Dim objWebBrowser As WebBrowser
    ''' <summary>
    ''' Destination path returned by SaveFile; an empty value means nothing was chosen, and the save
    ''' paths report failure instead of copying.
    ''' </summary>
    Dim strFileName As String
    Dim dtpFileDate As DateTime
    Dim strQuery As String
    ''' <summary>
    ''' Message shown by ValidateESiganture when the configured top signature level is already
    ''' signed.
    ''' </summary>
    Dim strMessage As String = String.Empty
    Dim strFileFolderPath As String
    ''' <summary>
    ''' Step marker for the completion handler; its catch block sets it to 6 before writing it to
    ''' the error log.
    ''' </summary>
    Dim intStep As Integer
    ''' <summary>
    ''' Set by PrintButton and read straight afterwards by the ButtonClicked handler, which cancels
    ''' the viewer's own print when it is True.
    ''' </summary>
    Dim blnPrintLogFailed As Boolean
    ''' <summary>
    ''' Applies window options from row 0 of ApplicationSetup_DT; the &amp; "" turns a DBNull cell
    ''' into an empty string, so a missing value falls to the Else branch.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If ApplicationSetup_DT Is Nothing = False Then
            ' Only an exact "N" removes the control box; "Y", blank or DBNull keep it.
            If ApplicationSetup_DT.Rows(0).Item("AllowResize") & "" = "N" Then
                Me.ControlBox = False
            Else
                Me.ControlBox = True
            End If

            ' Only an exact "Y" maximizes the window; any other value opens it at normal size.
            If ApplicationSetup_DT.Rows(0).Item("FullScreenApperance") & "" = "Y" Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
            End If
        End If

        Me.StartPosition = FormStartPosition.CenterScreen
        ' With the open button hidden, the viewer shows only the file that the completion handler
        ' loads.
        PdfViewerControl1.ToolbarSettings.OpenButton.IsVisible = False
    End Sub
    ''' <summary>
    ''' Report generation is not started here. The timer enabled on the next line can only tick once
    ''' Load has returned and the message loop runs, so the form appears before the work begins.
    ''' </summary>
    Private Sub Report_Viewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Enabled = True

        'E-SIGN

        cmdESignature.Visible = False
        ' The ESignature setting is stored encrypted and only its decrypted value "Y" turns the
        ' feature on; the button is hidden just above, so every GoTo below leaves it hidden.
        If Clscryptography.Decrypt(ApplicationSetup_DT.Rows(0).Item("ESignature")).ToString = "Y" Then
            If Reports_ESignature_Log IsNot Nothing Then
                If Reports_ESignature_Log.Rows.Count > 0 Then
                    ' The button stays hidden once the configured top level (1, 2 or 3) already
                    ' has a login name. Any GoTo in this block skips the rest of the e-signature
                    ' setup, so frmESignature is not created.
                    If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 1 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "") <> String.Empty) Then GoTo ApplyToolbarSettings
                    ' Each of these three lines checks whether the configured top level already
                    ' has a login name; for example, with level 2 and a non-empty LoginName_L2,
                    ' the form opens without the button.
                    If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 2 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "") <> String.Empty) Then GoTo ApplyToolbarSettings
                    If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 3 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L3") & "") <> String.Empty) Then GoTo ApplyToolbarSettings
                    ' These two lines apply the user's own level: a level-2 user gets no button
                    ' while L1 is unsigned, and a level-3 user gets none while L2 is unsigned.
                    ' With L1 signed and L2 empty, a level-3 user is stopped on the next line.
                    If intESignatureUserLevel = 2 And (Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "") = String.Empty Then GoTo ApplyToolbarSettings
                    If intESignatureUserLevel = 3 And (Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "") = String.Empty Then GoTo ApplyToolbarSettings
                End If
            End If

            ' Reached when no GoTo fired, which includes a missing log table or one with no rows.
            cmdESignature.Visible = True

            If Reports_DT Is Nothing = False Then
                If Reports_DT.Rows.Count > 0 Then
                    ' This compares strings, not numbers, so any level text ordering after "0"
                    ' (such as "1", "2" or "3") enables the button when ValidateESiganture is also
                    ' "Y"; everything else disables it.
                    If Reports_DT.Rows(0).Item("ESignatureLevel").ToString > "0" And Reports_DT.Rows(0).Item("ValidateESignature").ToString = "Y" Then
                        cmdESignature.Enabled = True
                    Else
                        cmdESignature.Enabled = False
                    End If
                End If
            End If

            ' AddESignatureControl returns the control placed on this form. Its cmdSaveClick event
            ' goes into cmdSave_Click, which skips the confirmation prompt only when the sender's
            ' text is "Esign".
            frmESignature = AddESignatureControl(Me)
            AddHandler frmESignature.cmdSaveClick, AddressOf cmdSave_Click
            frmESignature.Visible = False

        End If

' Reached by falling through the e-signature block or by any of its GoTo jumps, so toolbar
' settings are applied in every case.
ApplyToolbarSettings:
        ' Both buttons are made visible first, and the AllowSave and AllowPrint flags below then
        ' only hide them.
        PdfViewerControl1.ToolbarSettings.SaveButton.IsVisible = True
        PdfViewerControl1.ToolbarSettings.PrintButton.IsVisible = True


        If ApplicationSetup_DT Is Nothing = False Then
            If ApplicationSetup_DT.Rows.Count > 0 Then
                ' Both "N" hides both buttons. Otherwise the first "N" found hides only its own
                ' button; for example AllowSave "Y" with AllowPrint "N" hides just Print.
                If ApplicationSetup_DT.Rows(0).Item("AllowSave") = "N" AndAlso ApplicationSetup_DT.Rows(0).Item("AllowPrint") = "N" Then
                    PdfViewerControl1.ToolbarSettings.SaveButton.IsVisible = False
                    PdfViewerControl1.ToolbarSettings.PrintButton.IsVisible = False
                Else
                    If ApplicationSetup_DT.Rows(0).Item("AllowSave") = "N" Then
                        PdfViewerControl1.ToolbarSettings.SaveButton.IsVisible = False
                    ElseIf ApplicationSetup_DT.Rows(0).Item("AllowPrint") = "N" Then
                        PdfViewerControl1.ToolbarSettings.PrintButton.IsVisible = False
                    End If
                End If

            End If

        End If

        ' These toolbar items are hidden whatever the settings say.
        PdfViewerControl1.ToolbarSettings.CurrentZoomCombobox.IsVisible = False
        PdfViewerControl1.ToolbarSettings.SelectionButton.IsVisible = False
        PdfViewerControl1.ToolbarSettings.PanButton.IsVisible = False
        PdfViewerControl1.IsBookmarkEnabled = False
        PdfViewerControl1.ToolbarSettings.FitPageButton.IsVisible = False
    End Sub
    ''' <summary>
    ''' The timer is turned off first, so this setup and the worker start happen once per form.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        ' Me.Width - Me.Width / 2 is half the width, so the panel is centered; a 1000 by 600 form
        ' with a 200 by 100 panel puts it at (400, 250).
        pnlWait.Location = New Point((Me.Width - Me.Width / 2) - pnlWait.Width / 2, (Me.Height - Me.Height / 2) - pnlWait.Height / 2)
        pnlWait.Visible = True
        Delay(1)

        lblProgress.Top = PdfViewerControl1.Top
        ' Centers the label over the viewer's width; an 800-wide viewer with a 100-wide label
        ' gives Left = 400 - 50 = 350.
        lblProgress.Left = PdfViewerControl1.Width - PdfViewerControl1.Width / 2 - (lblProgress.Width - lblProgress.Width / 2)
        cmdESignature.Top = PdfViewerControl1.Top
        ' Aligns the e-signature button with the viewer's top-right corner.
        cmdESignature.Left = PdfViewerControl1.Location.X + PdfViewerControl1.Width - cmdESignature.Width
        ' Layout is finished before the worker starts. RunWorkerAsync throws if the worker is
        ' already busy, and the one-shot timer prevents a second start.
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Handler for the e-signature control's cmdSaveClick event. The signature check runs before
    ''' anything else, and the confirmation prompt is skipped only when the sender's text is
    ''' "Esign".
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        If ESignatureLog_Check() = False Then Exit Sub

        If sender.ToString() <> "Esign" Then
            If MsgBox("ARE YOU SURE YOU WANT TO SAVE AS FILE", vbYesNo) = vbNo Then Exit Sub
        End If

        ' The FilePath folder is created when it is missing; if creation throws, the user is asked
        ' to fix the setup and nothing is copied.
        If Directory.Exists(ApplicationSetup_DT.Rows(0).Item("FilePath")) = False Then
            Try
                Directory.CreateDirectory(ApplicationSetup_DT.Rows(0).Item("FilePath"))
            Catch ex As Exception
                MsgBox("FILE PATH " & ApplicationSetup_DT.Rows(0).Item("FilePath") & " PLEASE CONFIGURE VIA APPLICATION SETUP", vbInformation)
                Exit Sub
            End Try
        End If
        Try
            strFileFolderPath = ApplicationSetup_DT.Rows(0).Item("FilePath")
            ' SaveFile gives the full destination path inside the folder; an empty result ends
            ' with a failure message.
            strFileName = SaveFile(strFileFolderPath)
            If strFileName <> String.Empty Then
                ' Overwrite is True, so an existing file with the same name is replaced by the
                ' report at pdfPath.
                File.Copy(pdfPath, strFileName, True)
                MsgBox("FILE SAVED SUCESSFULLY AS " & strFileName, vbInformation)
            Else
                MsgBox("UNABLE TO SAVE FILE", vbInformation)
            End If
        Catch ex As Exception
            MsgBox("UNABLE TO SAVE FILE" & vbNewLine & vbNewLine & ex.Message, vbInformation)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the signature check once when ValidatePrint is "Y", and again when PrintLog is "Y"
    ''' before writing the log row. It then prints whatever the insert returned; only an exception
    ''' skips the print.
    ''' </summary>
    Private Sub BtnPrint_Click(sender As Object, e As EventArgs)
        Try
            If ApplicationSetup_DT.Rows(0).Item("ValidatePrint") & "" = "Y" Then
                If ESignatureLog_Check() = False Then Exit Sub
            End If
            If ApplicationSetup_DT.Rows(0).Item("PrintLog").ToString & "" = "Y" Then
                If ESignatureLog_Check() = False Then Exit Sub

                ' The column list and the values built below must stay in the same order and
                ' number: 31 columns, ending with FromDateTime and ToDateTime.
                strQuery = "INSERT INTO [Log_Print]
                        ([UserId],[LoginName],[UserName],[ReportType],[ReportId]
                        ,[UnitId],[Unit_Name],[Unit_Code],[Unit_Desc]
                        ,[Sub_UnitId],[Sub_Unit_Name],[Sub_Unit_Code],[Sub_Unit_Desc]
                        ,[ProductId],[ProductName],[ProductCode]
                        ,[BatchId],[BatchNo],[BatchSize],[BatchEvents]
                        ,[ShiftId],[ShiftName]
                        ,[Addon1],[Addon2],[Addon3],[Addon4],[Addon5],[Addon6],[Addon7]
                        ,[FromDateTime],[ToDateTime])"

                ' ReportId goes through CLng and is written unquoted; a non-numeric value throws,
                ' and the catch shows the message without printing.
                strQuery = strQuery & " VALUES ('" & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ReportType")) & "'," & CLng(ReportFormDataTable.Rows(0).Item("ReportId"))
                ' An empty UnitId, and likewise the other id columns handled the same way, is
                ' written as an empty quoted string.
                If ReportFormDataTable.Rows(0).Item("UnitId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("UnitId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Name")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Code")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Desc")) & "'"


                If ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_UnitId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Name") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Code")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Desc")) & "'"


                If ReportFormDataTable.Rows(0).Item("ProductId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductName") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductCode") & "") & "'"

                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchId") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchNo") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchSize") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchEvents") & "") & "'"

                If ReportFormDataTable.Rows(0).Item("ShiftId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ShiftId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ShiftName") & "") & "'"

                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon1")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon2")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon3")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon4")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon5")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon6")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon7")) & "'"

                ' The period written depends on ReportType: "BH" uses batch start and end times,
                ' "SH" uses shift times, and each falls back to FromDateTime or ToDateTime when
                ' its own cell is empty.
                If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" Then
                    If ReportFormDataTable.Rows(0).Item("BatchStartTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime")) & "'"
                    End If
                    If ReportFormDataTable.Rows(0).Item("BatchEndTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime")) & "'"
                    End If

                ElseIf ReportFormDataTable.Rows(0).Item("ReportType") = "SH" Then
                    If ReportFormDataTable.Rows(0).Item("ShiftStartTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime")) & "'"
                    End If
                    If ReportFormDataTable.Rows(0).Item("ShiftEndTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime")) & "'"
                    End If
                Else
                    strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                End If

                strQuery = strQuery & ")"
                ' Sets strSQlConnectionString, which the insert on the next line uses.
                GetLogSQLConnectionString()
                InsertSQLRecordQuery(strQuery, strSQlConnectionString, True)
            End If
            PdfViewerControl1.Print(True)
        Catch ex As Exception
            MsgBox("UNABLE TO PRINT FILE" & vbNewLine & vbNewLine & ex.Message, vbInformation)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True at once when e-signature is off. When it is on, a log row must exist and L1
    ''' must be signed, plus L2 when ESignatureLevel is above 1 and L3 when it is above 2.
    ''' </summary>
    Private Function ESignatureLog_Check() As Boolean
        ESignatureLog_Check = True
        ' Each unsigned required level shows its own message. At level 3 with nothing signed, the
        ' result is False after three messages.
        If Clscryptography.Decrypt(ApplicationSetup_DT.Rows(0).Item("ESignature")) = "Y" Then
            If Reports_ESignature_Log IsNot Nothing AndAlso Reports_ESignature_Log.Rows.Count > 0 Then
                If (Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "") = String.Empty Then
                    ESignatureLog_Check = False
                    MsgBox("WITHOUT E-SIGNATURE PRINT / SAVE NOT ALLOWED", vbInformation)
                End If
                If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") > 1 Then
                    If (Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "") = String.Empty Then
                        ESignatureLog_Check = False
                        MsgBox("WITHOUT E-SIGNATURE PRINT / SAVE NOT ALLOWED", vbInformation)
                    End If
                End If
                If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") > 2 Then
                    If (Reports_ESignature_Log.Rows(0).Item("LoginName_L3") & "") = String.Empty Then
                        ESignatureLog_Check = False
                        MsgBox("WITHOUT E-SIGNATURE PRINT / SAVE NOT ALLOWED", vbInformation)
                    End If
                End If
            Else
                ' A missing log table or an empty one refuses print and save whenever e-signature
                ' is on.
                ESignatureLog_Check = False
                MsgBox("WITHOUT E-SIGNATURE PRINT / SAVE NOT ALLOWED", vbInformation)
            End If
        End If
    End Function
    Private Sub ReportViewer_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Enables the tmrFocus timer of Report_Builder when this viewer is closing.
        Report_Builder.tmrFocus.Enabled = True
    End Sub
    Private Sub PdfViewerControl1_Click(sender As Object, e As EventArgs) Handles PdfViewerControl1.Click

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. objCreateReport is typed Object, so CreateReport is bound at run
    ''' time and both classes need a matching CreateReport member.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim objCreateReport As Object
        If CheckApplicationVersion("2.1.0.0") <> String.Empty Then
            objCreateReport = New clsCreateReport_1_1
        Else
            objCreateReport = New clsCreateReport
        End If
        ' The worker is passed in so the report code can raise ProgressChanged; "R" and the
        ' ReportId of row 0 of Reports_DT are passed as they stand.
        objCreateReport.CreateReport(Reports_DT.Rows(0).Item("ReportId"), "R", BackgroundWorker1)
    End Sub
    ''' <summary>
    ''' Runs after DoWork ends, whether it succeeded or threw.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' An exception thrown in DoWork arrives in e.Error. Together with the pdfPath and
            ' ReportOutput checks it decides what happens next.
            Me.Invoke(Sub()
                          ' Errors inside the delegate are logged here; the outer catch only gets
                          ' errors from Invoke itself.
                          Try
                              ' If DoWork failed or pdfPath does not exist, the wait panel is
                              ' hidden, the user is told and the form is closed.
                              If e.Error Is Nothing AndAlso System.IO.File.Exists(pdfPath) = True Then
                                  ' Only "PDF" output is loaded into the viewer. Other outputs
                                  ' only hide the progress label and wait panel, and "XLS" then
                                  ' closes the form in the Finally block.
                                  If Reports_DT.Rows(0).Item("ReportOutput").ToString().ToUpper() = "PDF" Then

                                      If objWebBrowser Is Nothing = False Then
                                          If objWebBrowser.IsDisposed = False Then objWebBrowser.Dispose()
                                      End If
                                      intStep = 1
                                      intStep = 2
                                      ' pdfPath is checked again just before loading; if it is
                                      ' missing, the wait control is hidden and the form closes.
                                      If File.Exists(pdfPath) = True Then

                                          PdfViewerControl1.Load(pdfPath)
                                          ' Sets the viewer's print page size to Fit before any
                                          ' print.
                                          PdfViewerControl1.PrinterSettings.PageSize = PdfViewerPrintSize.Fit
                                          WriteErrorLogFile("Path Found")
                                          intStep = 3
                                      Else
                                          DisplayPleaseWaitControl(frmWait, False)
                                          intStep = 4
                                          ' intApplicationType 0 shows a message box; any other
                                          ' value writes the failure to the schedule log.
                                          If intApplicationType = 0 Then
                                              MsgBox("UNABLE TO OPEN REPORT", vbInformation)
                                          Else
                                              UpdateScheduleLog("UNABLE TO OPEN REPORT", "Schedule")
                                          End If
                                          Me.Close()
                                          ' Exit Sub leaves the delegate, but the Finally block
                                          ' below still runs.
                                          Exit Sub
                                      End If

                                      intStep = 5
                                  End If
                                  lblProgress.Visible = False
                                  pnlWait.Visible = False
                              Else
                                  ' The worker's exception text is logged only when there is one;
                                  ' a missing pdfPath alone is not logged.
                                  If e.Error IsNot Nothing Then WriteErrorLogFile("DoWork:-" & e.Error.Message)
                                  lblProgress.Visible = False
                                  pnlWait.Visible = False
                                  If intApplicationType = 0 Then
                                      MsgBox("UNABLE TO OPEN REPORT", vbInformation)
                                  Else
                                      UpdateScheduleLog("UNABLE TO OPEN REPORT", "Schedule")
                                  End If
                                  Me.Close()
                              End If
                          Catch ex As Exception
                              ' Errors while loading or updating the form are logged with the step
                              ' marker and the wait panel is hidden, but the form stays open
                              ' unless the Finally block closes it.
                              intStep = 6
                              WriteErrorLogFile("STEP:-" & intStep & " " & ex.Message)
                              pnlWait.Visible = False
                          Finally
                              ' "XLS" output closes the form on every path, including success,
                              ' because no PDF is shown for it.
                              If Reports_DT.Rows(0).Item("ReportOutput").ToString().ToUpper() = "XLS" Then
                                  Me.Close()
                              End If
                          End Try
                      End Sub)
        Catch ex As Exception
            ' Catches failures of the Invoke call itself; exceptions inside the delegate are
            ' handled by its own catch.
            WriteErrorLogFile("Me.Invoke(Sub():-" & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The text comes from the shared strProgress and lngProgress, not from e. With "Loading" and
    ''' 40 the label reads "Loading ( 40 %)"; a negative value shows the text alone.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If lngProgress >= 0 Then
            lblProgress.Text = strProgress & " ( " & lngProgress.ToString & " %)"
        Else
            lblProgress.Text = strProgress
        End If
    End Sub

    ''' <summary>
    ''' Stops if the top level is already signed, then asks the user to confirm because a signature
    ''' cannot be undone. Only after both does it show frmESignature, start its timer and bring it
    ''' to the front.
    ''' </summary>
    Private Sub cmdESignature_Click(sender As Object, e As EventArgs) Handles cmdESignature.Click
        If ValidateESiganture() = False Then Exit Sub
        If MsgBox("YOU WILL NOT BE ABLE TO REVERT E-SIGNATURE. PLEASE VERIFY DATA." & vbNewLine & "ARE YOU SURE YOU WANT TO CONTINUE?", vbYesNo, strApplicationName) = vbNo Then Exit Sub
        frmESignature.Visible = True
        frmESignature.Timer1.Enabled = True
        frmESignature.BringToFront()
    End Sub
    ''' <summary>
    ''' Returns False only when the configured ESignatureLevel (1, 2 or 3) already has a login name
    ''' in its matching L column. A missing log or one with no rows passes.
    ''' </summary>
    Private Function ValidateESiganture() As Boolean
        ValidateESiganture = True

        ' The message is set before the checks and shown only when one of them fails.
        strMessage = "E-SIGNATURE IS ALREADY DONE"

        If Reports_ESignature_Log IsNot Nothing Then
            If Reports_ESignature_Log.Rows.Count > 0 Then
                If ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 1 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L1") & "") <> String.Empty) Then
                    ValidateESiganture = False
                ElseIf ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 2 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L2") & "") <> String.Empty) Then
                    ValidateESiganture = False
                ElseIf ApplicationSetup_DT.Rows(0).Item("ESignatureLevel") = 3 And ((Reports_ESignature_Log.Rows(0).Item("LoginName_L3") & "") <> String.Empty) Then
                    ValidateESiganture = False
                End If

            End If
        End If
        If ValidateESiganture = False Then
            MsgBox(strMessage, vbInformation)
        Else

        End If
    End Function
    Private Sub PdfViewerControl1_ControlAdded(sender As Object, e As ControlEventArgs) Handles PdfViewerControl1.ControlAdded

    End Sub

    ''' <summary>
    ''' sender is read through late binding, and its Text decides the action; any other button keeps
    ''' its default behavior.
    ''' </summary>
    Private Sub PdfViewerControl1_ButtonClicked(sender As Object, e As ButtonClickedEventArgs) Handles PdfViewerControl1.ButtonClicked
        ' Print goes on to the viewer's own print action unless the check fails. PrintButton only
        ' writes the log row, and an error there shows a message and cancels the print.
        If sender.Text = "Print" Then
            If ESignatureLog_Check() = False Then
                e.CancelDefaultAction = True
                Exit Sub
            End If

            PrintButton()
            If blnPrintLogFailed Then e.CancelDefaultAction = True
        ElseIf sender.Text = "Save" Then
            SaveButton()
            e.CancelDefaultAction = True
        End If
    End Sub
    ''' <summary>
    ''' Writes one Log_Print row when PrintLog is "Y". The flag is reset at the start so a failure
    ''' from an earlier click does not cancel this print.
    ''' </summary>
    Private Sub PrintButton()
        blnPrintLogFailed = False
        Try
            If ApplicationSetup_DT.Rows(0).Item("PrintLog").ToString & "" = "Y" Then
                ' The same check has just passed in the ButtonClicked handler and reads the same
                ' data, so it passes here as well.
                If ESignatureLog_Check() = False Then
                    Exit Sub
                End If

                strQuery = "INSERT INTO [Log_Print]
                        ([UserId],[LoginName],[UserName],[ReportType],[ReportId]
                        ,[UnitId],[Unit_Name],[Unit_Code],[Unit_Desc]
                        ,[Sub_UnitId],[Sub_Unit_Name],[Sub_Unit_Code],[Sub_Unit_Desc]
                        ,[ProductId],[ProductName],[ProductCode]
                        ,[BatchId],[BatchNo],[BatchSize],[BatchEvents]
                        ,[ShiftId],[ShiftName]
                        ,[Addon1],[Addon2],[Addon3],[Addon4],[Addon5],[Addon6],[Addon7]
                        ,[FromDateTime],[ToDateTime])"

                ' UserId is written as an empty string and the login name fills both LoginName and
                ' UserName; for ReportType "BH" and ReportId 17 the values continue with ,'BH',17.
                strQuery = strQuery & " VALUES ('" & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(strLoginName) & "','" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ReportType")) & "'," & CLng(ReportFormDataTable.Rows(0).Item("ReportId"))
                ' Id columns with an empty or DBNull value get an empty quoted string instead of
                ' going through ReplaceStr1.
                If ReportFormDataTable.Rows(0).Item("UnitId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("UnitId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Name")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Code")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Desc")) & "'"


                If ReportFormDataTable.Rows(0).Item("Sub_UnitId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_UnitId")) & "'"
                End If
                ' Some columns get & "" before ReplaceStr1, which turns DBNull into an empty
                ' string; the others pass the raw cell value.
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Name") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Code")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Desc")) & "'"


                If ReportFormDataTable.Rows(0).Item("ProductId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductName") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductCode") & "") & "'"


                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchId") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchNo") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchSize") & "") & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchEvents") & "") & "'"

                If ReportFormDataTable.Rows(0).Item("ShiftId") & "" = String.Empty Then
                    strQuery = strQuery & ",'" & "'"
                Else
                    strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ShiftId")) & "'"
                End If
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ShiftName") & "") & "'"

                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon1")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon2")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon3")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon4")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon5")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon6")) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Addon7")) & "'"

                ' Same choice of period as in BtnPrint_Click. For "SH" with ShiftStartTime empty,
                ' FromDateTime is written as the start and ShiftEndTime as the end, if set.
                If ReportFormDataTable.Rows(0).Item("ReportType") = "BH" Then
                    If ReportFormDataTable.Rows(0).Item("BatchStartTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime")) & "'"
                    End If
                    If ReportFormDataTable.Rows(0).Item("BatchEndTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime")) & "'"
                    End If

                ElseIf ReportFormDataTable.Rows(0).Item("ReportType") = "SH" Then
                    If ReportFormDataTable.Rows(0).Item("ShiftStartTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime")) & "'"
                    End If
                    If ReportFormDataTable.Rows(0).Item("ShiftEndTime") & "" = String.Empty Then
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                    Else
                        strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime")) & "'"
                    End If
                Else
                    strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'"
                    strQuery = strQuery & ",'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'"
                End If

                strQuery = strQuery & ")"
                ' The connection string has to be set before the insert uses
                ' strSQlConnectionString.
                GetLogSQLConnectionString()
                ' A return of 0 from the insert is treated as failure, and the caller then cancels
                ' the print.
                If InsertSQLRecordQuery(strQuery, strSQlConnectionString, True) = 0 Then blnPrintLogFailed = True
            End If
        Catch ex As Exception
            ' Any exception while building or running the insert, such as CLng rejecting ReportId,
            ' also cancels the print.
            blnPrintLogFailed = True
            MsgBox("UNABLE TO PRINT FILE" & vbNewLine & vbNewLine & ex.Message, vbInformation)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as cmdSave_Click, except that the confirmation prompt is always shown.
    ''' </summary>
    Private Sub SaveButton()
        If ESignatureLog_Check() = False Then Exit Sub
        If MsgBox("ARE YOU SURE YOU WANT TO SAVE AS FILE", vbYesNo) = vbNo Then Exit Sub

        ' If the folder cannot be created, the user is told to fix FilePath in the setup and the
        ' save stops.
        If Directory.Exists(ApplicationSetup_DT.Rows(0).Item("FilePath")) = False Then
            Try
                Directory.CreateDirectory(ApplicationSetup_DT.Rows(0).Item("FilePath"))
            Catch ex As Exception
                MsgBox("FILE PATH " & ApplicationSetup_DT.Rows(0).Item("FilePath") & " PLEASE CONFIGURE VIA APPLICATION SETUP", vbInformation)
                Exit Sub
            End Try
        End If
        Try
            strFileFolderPath = ApplicationSetup_DT.Rows(0).Item("FilePath")
            ' An empty path from SaveFile leads to a failure message and no copy; otherwise the
            ' copy replaces any file with the same name.
            strFileName = SaveFile(strFileFolderPath)
            If strFileName <> String.Empty Then
                File.Copy(pdfPath, strFileName, True)
                MsgBox("FILE SAVED SUCESSFULLY AS " & strFileName, vbInformation)
            Else
                MsgBox("UNABLE TO SAVE FILE", vbInformation)
            End If
        Catch ex As Exception
            MsgBox("UNABLE TO SAVE FILE" & vbNewLine & vbNewLine & ex.Message, vbInformation)
        End Try
    End Sub
End Class
