' Finishes the form's setup when Timer1 first ticks. It reads the first row of the application
' setup table to set the company name, panel colours, fonts, e-signature settings and logos, and
' it adds the log, tag-selection and e-signature controls. A wait control is shown while this
' runs. The work then passes to tmrFocus, which applies TopMost again and puts focus on the
' from-date picker. Font details are stored as pipe-separated text: the font, then the fore
' colour, then the back colour for buttons. Logo images loaded here are disposed when the form
' closes.
Imports Syncfusion
Imports Syncfusion.Windows.Forms
Imports DalviTor_2_2_Functions

Partial Public Class Report_Builder
    Inherits System.Windows.Forms.Form

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' Turning the timer off first means this setup runs only on the first tick, even if a
            ' later step throws.
            Timer1.Enabled = False
            Call DisplayPleaseWaitControl(frmWait, True)
            ' Formatting to hours and minutes drops the seconds, so both ends of the date range
            ' start at the current minute.
            dtpFD.Value = CDate(Now().ToString("yyyy-MM-dd HH:mm") & ": 00")
            dtpTD.Value = CDate(Now().ToString("yyyy-MM-dd HH:mm") & ": 00")

            ' Every setup value is read from row 0, so an empty setup table throws here and falls
            ' through to the Catch.
            lblCompanyName.Text = ApplicationSetup_DT.Rows(0)("CompanyName")

            If strApplicationLicense = "NL" Then lblCompanyName.Text &= " (DEMO APPLICATION)"

            ' The e-signature flag is stored encrypted and is only compared after it has been
            ' decrypted.
            strESignature = clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ESignature").ToString)

            If strESignature = "Y" Then
                frmESignature_Log = AddESignatureLogControl(Me)
                intESignatureLevel = ApplicationSetup_DT.Rows(0)("ESignatureLevel")
            End If

            frmSolbebex_Log_Interval_RMG = AddQuadano_LogCOntrol(Me)

            frmTagSelection = AddTag_SelectionControl(Me)
            ' Closing the tag selection control is handled by TagUserControl_CloseClick.
            AddHandler frmTagSelection.CloseClick, AddressOf TagUserControl_CloseClick

            intBrandId = ApplicationSetup_DT.Rows(0)("BrandId")

            PopulateReportType()

            pnlLogo.BackColor = Color.FromName(ApplicationSetup_DT.Rows(0)("LogoSectionColor"))
            pnlTitle.BackColor = Color.FromName(ApplicationSetup_DT.Rows(0)("ReportTypeColor"))
            pnlReportTypeTitle.BackColor = pnlTitle.BackColor
            Me.BackColor = Color.FromName(ApplicationSetup_DT.Rows(0)("ControlSectionColor"))

            ' Index 0 holds a font string that cvt converts to a Font, and index 1 holds a colour
            ' name.
            strFontColor = ApplicationSetup_DT.Rows(0)("CompanyFontDetails").ToString.Split("|")
            lblCompanyName.Font = cvt.ConvertFromString(strFontColor(0))
            lblCompanyName.ForeColor = Color.FromName(strFontColor(1))

            'Get Modules Information.
            strQuery = "SELECT * FROM Reports_Modules"
            ' This table has to be loaded before the SetButtonSettings calls, because each call
            ' looks up its button's caption here.
            MyReportModuleDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

            'Set report type button settings.
            SetButtonSettings(cmdAlarmReport, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            ' The title label takes the alarm button's fore colour, so this line must come after
            ' that button is set.
            lblReportTypeTitle.ForeColor = cmdAlarmReport.ForeColor
            lblReportTypeTitle.Font = New Font(lblReportTypeTitle.Font.FontFamily, 16)
            SetButtonSettings(cmdAuditReport, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdDataLogReport, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdBatchReport, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdShiftReport, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdMKT, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdESignatureLog, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdLevel2, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdLevel3, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdSystemLog, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))
            SetButtonSettings(cmdClose, ApplicationSetup_DT.Rows(0)("ReportTypeFontDetails"))

            DisplayLogo()

            SetDefaultControls()

            ' Focus is moved on a later tick of tmrFocus rather than from inside this handler.
            tmrFocus.Enabled = True

            If ApplicationSetup_DT.Rows(0)("Display_DateTime") & "" = "Y" Then
                lblLogDateTime.Visible = True
                tmrDateTime.Enabled = True
                strFontColor = ApplicationSetup_DT.Rows(0)("CompanyFontDetails").ToString.Split("|")
                lblLogDateTime.Font = cvt.ConvertFromString(strFontColor(0))
                lblLogDateTime.ForeColor = Color.FromName(strFontColor(1))
            Else
                lblLogDateTime.Visible = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "REPORT BUILDER")
        Finally
            ' The wait control is hidden whether setup finished or failed.
            Call DisplayPleaseWaitControl(frmWait, False)
        End Try

        ' TopMost is set after the wait control is hidden, and tmrFocus_Tick sets it again.
        If ApplicationSetup_DT.Rows(0)("AllowResize") & "" = "N" Then
            Me.TopMost = True
        End If
    End Sub

    Private Sub tmrFocus_Tick(sender As Object, e As EventArgs) Handles tmrFocus.Tick
        tmrFocus.Enabled = False

        If ApplicationSetup_DT.Rows(0)("AllowResize") & "" = "N" Then
            Me.TopMost = True
        End If
        dtpFD.Focus()
    End Sub

    Private Sub SetButtonSettings(cmbButton As Button, strFontDetails As String)
        'Set report type button settings.
        Try
            ' Buttons are matched to module rows by their Tag. CopyToDataTable throws when no row
            ' matches, and the empty Catch swallows that, so the button keeps its designer
            ' caption.
            MyTempDataTable = (From b In MyReportModuleDataTable
                               Where b.Field(Of String)("ReportType") = cmbButton.Tag
                               Select b).CopyToDataTable()
            cmbButton.Text = MyTempDataTable.Rows(0)("ModuleName")
            ToolTip1.SetToolTip(cmbButton, MyTempDataTable.Rows(0)("ModuleName").ToString.ToUpper)

        Catch ex As Exception
            'Do Nothing
        End Try

        ' Text with fewer than three parts throws here outside the local Try. Timer1_Tick's Catch
        ' then stops the rest of startup.
        strFontColor = strFontDetails.Split("|")
        cmbButton.Font = cvt.ConvertFromString(strFontColor(0))
        cmbButton.ForeColor = Color.FromName(strFontColor(1))
        cmbButton.BackColor = Color.FromName(strFontColor(2))
    End Sub

    Private Sub lblFD_Click(sender As Object, e As EventArgs) Handles lblFD.Click
        ' Clicking the from-date label switches the picker between the up-down spinner and the
        ' drop-down calendar.
        If dtpFD.ShowUpDown = False Then
            dtpFD.ShowUpDown = True
        Else
            dtpFD.ShowUpDown = False
        End If
    End Sub

    Private Sub DisplayLogo()
        'Set Logo
        Dim img As Image = Nothing

        Try
            If System.IO.File.Exists(Application.StartupPath & "\Logo\Logo_R.jpg") Then
                picRightLogo.ImageLocation = Application.StartupPath & "\Logo\Logo_R.jpg"
                ' Image.FromFile keeps the file open until the image is disposed, which
                ' OnFormClosed does.
                img = Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Logo", "Logo_R.jpg"))
                picRightLogo.BackgroundImage = img
                picRightLogo.BackgroundImageLayout = ImageLayout.Stretch
                picRightLogo.SizeMode = PictureBoxSizeMode.StretchImage
            End If


            If System.IO.File.Exists(Application.StartupPath & "\Logo\Logo_L.jpg") Then
                img = Image.FromFile(System.IO.Path.Combine(Application.StartupPath, "Logo", "Logo_L.jpg"))
                picLeftLogo.BackgroundImage = img
                picLeftLogo.BackgroundImageLayout = ImageLayout.Stretch
                picLeftLogo.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, "DISPLAY LOGO")
        End Try
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)

        ' Each image is detached before it is disposed, so the picture box is never left holding a
        ' disposed image.
        Dim imgOld As Image = picRightLogo.BackgroundImage
        picRightLogo.BackgroundImage = Nothing
        If imgOld IsNot Nothing Then imgOld.Dispose()

        imgOld = picLeftLogo.BackgroundImage
        picLeftLogo.BackgroundImage = Nothing
        If imgOld IsNot Nothing Then imgOld.Dispose()
    End Sub

End Class
