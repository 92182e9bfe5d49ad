Imports System.IO
Imports DrataNo.EvteVia_CheckedComboBox

''' <summary>
''' Report_Builder's selection lists (unit, sub-unit, product, report, shift), their cascade, the
''' log-interval, tag-selection and e-signature helpers, and the small handlers of the form.
''' </summary>
Partial Public Class Report_Builder
    Inherits System.Windows.Forms.Form

#Region " Populate "

    ''' <summary>
    ''' Clears the entries from a level down: 0 everything the user typed or picked, 1 below the
    ''' unit, 2 below the sub-unit, 3 below the product (reports, batches, lots).
    ''' </summary>
    Private Sub ClearControls(ByVal intLevel As Integer)
        If intLevel = 0 Then
            For Each txtEntry As TextBox In {txtAF1, txtAF2, txtAF3, txtAF4, txtAF5, txtBS, txtUN, txtSUN, txtPN, txtTAGS, txtTBLT}
                txtEntry.Text = String.Empty
            Next
            cmbU.Items.Clear()
            lngESignatureLogId = 0
        End If
        If intLevel <= 1 Then cmbSU.Items.Clear()
        If intLevel <= 2 Then cmbPR.Items.Clear()
        If intLevel <= 3 Then
            cmbRN.Items.Clear()
            cmbBHN.Items.Clear()
            cmbLN.Items.Clear()
            txtBHN.Text = String.Empty
            txtLN.Text = String.Empty
        End If
    End Sub

    ' Index 0 of each list is the "SELECT ..." entry, which the report check counts as no choice.
    Private Sub AddSelectItem(ByVal cmbList As ComboBox, ByVal lblCaption As Label)
        cmbList.Items.Clear()
        cmbList.Items.Add(New CCBoxItem("SELECT " & lblCaption.Text.ToUpper, 0))
    End Sub

    Private Function SelectedId(ByVal cmbList As ComboBox) As String
        If cmbList.Visible = False OrElse cmbList.SelectedIndex <= 0 Then Return String.Empty
        Return cmbList.SelectedItem.Value.ToString
    End Function

    ''' <summary>Units (GroupLevel 0) with "code^desc" as Tag.</summary>
    Private Sub PopulateUnit()
        AddSelectItem(cmbU, lblU)
        MyTempDataTable = GetConfigDataTable("SELECT * FROM Units WHERE GroupLevel=0 ORDER BY UnitSrno, UnitName")
        For Each objRow As DataRow In MyTempDataTable.Rows
            cmbU.Items.Add(New CCBoxItem(objRow("UnitName") & "", objRow("UnitId"), objRow("UnitCode") & "^" & objRow("UnitDesc")))
        Next
        cmbU.SelectedIndex = 0
    End Sub

    ''' <summary>Sub-units (GroupLevel 1) of the unit.</summary>
    Private Sub PopulateSubUnit(ByVal strUnitId As String)
        AddSelectItem(cmbSU, lblSU)
        MyTempDataTable = GetConfigDataTable("SELECT * FROM Units WHERE GroupLevel=1 AND UnitGroupId=@p0 ORDER BY UnitSrno, UnitName", Val(strUnitId))
        For Each objRow As DataRow In MyTempDataTable.Rows
            cmbSU.Items.Add(New CCBoxItem(objRow("UnitName") & "", objRow("UnitId"), objRow("UnitCode") & "^" & objRow("UnitDesc")))
        Next
        cmbSU.SelectedIndex = 0
    End Sub

    ''' <summary>Products of the unit (Products.UnitIds lists the unit ids).</summary>
    Private Sub PopulateProduct(ByVal strUnitId As String)
        AddSelectItem(cmbPR, lblPR)
        MyTempDataTable = GetConfigDataTable("SELECT * FROM Products WHERE (',' || UnitIds || ',') LIKE @p0 ORDER BY ProductName", "%," & strUnitId & ",%")
        For Each objRow As DataRow In MyTempDataTable.Rows
            cmbPR.Items.Add(New CCBoxItem(objRow("ProductName") & "", objRow("ProductId"), objRow("ProductCode") & ""))
        Next
        cmbPR.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Active reports of the chosen report type, for the unit and product when given (Reports.UnitId
    ''' and ProductId hold "All" or a list of ids). Value is the ReportId, Tag the ReportCode.
    ''' </summary>
    Private Sub PopulateReportName(ByVal strUnitId As String, ByVal strProductId As String)
        AddSelectItem(cmbRN, lblRN)
        strQuery = "SELECT * FROM Reports WHERE IFNULL(ReportStatus,0)=0 AND (',' || ReportType || ',') LIKE @p0"
        If strUnitId <> String.Empty Then strQuery &= " AND (UnitId='All' OR (',' || UnitId || ',') LIKE @p1)"
        If strProductId <> String.Empty Then strQuery &= " AND (IFNULL(ProductId,'') IN ('','All') OR (',' || ProductId || ',') LIKE @p2)"
        strQuery &= " ORDER BY ReportSrNo, ReportName"
        MyTempDataTable = GetConfigDataTable(strQuery, "%," & strReportType & ",%", "%," & strUnitId & ",%", "%," & strProductId & ",%")
        For Each objRow As DataRow In MyTempDataTable.Rows
            cmbRN.Items.Add(New CCBoxItem(If(objRow("ReportAlias") & "" = String.Empty, objRow("ReportName") & "", objRow("ReportAlias") & ""), objRow("ReportId"), objRow("ReportCode") & ""))
        Next
        cmbRN.SelectedIndex = 0
    End Sub

    ''' <summary>Shifts; Tag holds "FromTime^ToTime". The first shift is chosen.</summary>
    Private Sub PopulateShift()
        cmbSH.Items.Clear()
        MyTempDataTable = GetConfigDataTable("SELECT * FROM Shifts ORDER BY FromTime")
        For Each objRow As DataRow In MyTempDataTable.Rows
            cmbSH.Items.Add(New CCBoxItem(objRow("ShiftName") & "", objRow("ShiftId"), objRow("FromTime") & "^" & objRow("ToTime")))
        Next
        If cmbSH.Items.Count > 0 Then cmbSH.SelectedIndex = 0
    End Sub

    ''' <summary>Shows a report-type button only when Reports_Modules has its report type.</summary>
    Private Sub PopulateReportType()
        MyReportModuleDataTable = GetSQLiteDataTable("SELECT * FROM Reports_Modules", strConfigDBName, True, Nothing)
        For Each cmdType As Button In {cmdAlarmReport, cmdAuditReport, cmdDataLogReport, cmdBatchReport, cmdShiftReport, cmdMKT, cmdSystemLog}
            cmdType.Visible = MyReportModuleDataTable IsNot Nothing AndAlso MyReportModuleDataTable.Select("ReportType='" & cmdType.Tag.ToString & "'").Length > 0
        Next
        EnableESignatureControls(True)
    End Sub

    ''' <summary>
    ''' The e-signature log buttons show only with e-signature on: level 2 and 3 pending lists only
    ''' up to the configured ESignatureLevel.
    ''' </summary>
    Private Sub EnableESignatureControls(ByVal blnEnable As Boolean)
        cmdESignatureLog.Visible = (strESignature = "Y")
        cmdLevel2.Visible = (strESignature = "Y" AndAlso intESignatureLevel >= 2)
        cmdLevel3.Visible = (strESignature = "Y" AndAlso intESignatureLevel >= 3)
        cmdESignatureLog.Enabled = blnEnable
        cmdLevel2.Enabled = blnEnable
        cmdLevel3.Enabled = blnEnable
    End Sub

#End Region

#Region " Cascade "

    Private Sub cmbU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbU.SelectedIndexChanged
        ClearControls(1)
        If pnlSU.Visible Then PopulateSubUnit(SelectedId(cmbU))
        If pnlPR.Visible Then PopulateProduct(SelectedId(cmbU))
        PopulateReportName(SelectedId(cmbU), String.Empty)
    End Sub

    Private Sub cmbSU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSU.SelectedIndexChanged
        ClearControls(3)
        PopulateReportName(SelectedId(cmbU), SelectedId(cmbPR))
    End Sub

    Private Sub cmbPR_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPR.SelectedIndexChanged
        ClearControls(3)
        PopulateReportName(SelectedId(cmbU), SelectedId(cmbPR))
    End Sub

    Private Sub cmbRN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbRN.SelectedIndexChanged
        lngESignatureLogId = 0
    End Sub

    ''' <summary>A shift sets the start and end shown for the From date.</summary>
    Private Sub cmbSH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSH.SelectedIndexChanged
        If cmbSH.SelectedIndex < 0 Then Exit Sub
        strTempArray = cmbSH.SelectedItem.Tag.ToString.Split("^")
        dtpST.Text = TranslateDate(dtpFD.Value) & " " & strTempArray(0)
        dtpET.Text = GetShiftEndDate(dtpST.Text, strTempArray(0), strTempArray(1))
    End Sub

    ''' <summary>A batch or lot sets the start and end (Text) and the actual span (Tag).</summary>
    Private Sub cmbBHN_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBHN.SelectedIndexChanged, cmbLN.SelectedIndexChanged
        Dim cmbList As ComboBox = sender
        If cmbList.SelectedIndex <= 0 OrElse cmbList.SelectedItem.Tag Is Nothing Then Exit Sub
        strTempArray = cmbList.SelectedItem.Tag.ToString.Split("^")
        dtpST.Text = TranslateDateTime(strTempArray(0))
        dtpET.Text = TranslateDateTime(strTempArray(1))
        dtpST.Tag = dtpST.Text
        dtpET.Tag = dtpET.Text
        dtpSD.Value = CDate(dtpST.Text)
        dtpED.Value = CDate(dtpET.Text)
    End Sub

#End Region

#Region " Log interval, tags, dates "

    ''' <summary>
    ''' Minutes or seconds: the unit label that goes after the interval, and the default intervals
    ''' unless the report screen gave its own list.
    ''' </summary>
    Private Sub optMins_CheckedChanged(sender As Object, e As EventArgs) Handles optMins.CheckedChanged, optSec.CheckedChanged
        If sender IsNot Nothing AndAlso CType(sender, RadioButton).Checked = False Then Exit Sub
        lblMinSec.Text = If(optMins.Checked, " (In Min)", " (In Sec)")
        If blnCustomLogInterval = True Then Exit Sub
        cmbLI.Items.Clear()
        For Each strInterval As String In If(optMins.Checked, {"1", "2", "5", "10", "15", "30", "60"}, {"1", "5", "10", "15", "30"})
            cmbLI.Items.Add(strInterval)
        Next
        cmbLI.SelectedIndex = 0
    End Sub

    Private Sub cmdRMGInterval_Click(sender As Object, e As EventArgs) Handles cmdRMGInterval.Click
        If frmSolbebex_Log_Interval_RMG Is Nothing Then Exit Sub
        frmSolbebex_Log_Interval_RMG.Visible = True
        frmSolbebex_Log_Interval_RMG.BringToFront()
    End Sub

    Private Sub btnSelectTag_Click(sender As Object, e As EventArgs) Handles btnSelectTag.Click
        If frmTagSelection Is Nothing Then Exit Sub
        frmTagSelection.Visible = True
        frmTagSelection.BringToFront()
    End Sub

    ''' <summary>The tags chosen in the tag selection become the report's tags.</summary>
    Private Sub TagUserControl_CloseClick(sender As Object, e As EventArgs)
        frmTagSelection.Visible = False
        Dim lstIds As New List(Of String)
        Dim lstNames As New List(Of String)
        If frmTagSelection.MyTagDataTable IsNot Nothing Then
            For Each objRow As DataRow In frmTagSelection.MyTagDataTable.Rows
                lstIds.Add(objRow("TagConfigId").ToString)
                lstNames.Add(objRow("TagName").ToString)
            Next
        End If
        txtTAGS.Text = String.Join(",", lstIds)
        cmbTAGS.Text = String.Join(cmbTAGS.ValueSeparator, lstNames)
        lbltxtTagCount.Text = lstIds.Count.ToString
    End Sub

    ''' <summary>
    ''' Without a To date the From picker's format gives the period: a month when it shows no day,
    ''' a year when it shows no month, else the whole day.
    ''' </summary>
    Private Sub SetDateTime()
        Dim dtFrom As Date = dtpFD.Value.Date
        Dim dtTo As Date
        Dim strFormat As String = dtpFD.CustomFormat & ""
        If dtpFD.Format = DateTimePickerFormat.Custom AndAlso Not strFormat.ToUpper.Contains("MM") Then
            dtFrom = New Date(dtFrom.Year, 1, 1)
            dtTo = dtFrom.AddYears(1).AddSeconds(-1)
        ElseIf dtpFD.Format = DateTimePickerFormat.Custom AndAlso Not strFormat.ToUpper.Contains("DD") Then
            dtFrom = New Date(dtFrom.Year, dtFrom.Month, 1)
            dtTo = dtFrom.AddMonths(1).AddSeconds(-1)
        Else
            dtTo = dtFrom.AddDays(1).AddSeconds(-1)
        End If
        ReportFormDataTable.Rows(0).Item("FromDateTime") = TranslateDateTime(dtFrom)
        ReportFormDataTable.Rows(0).Item("ToDateTime") = TranslateDateTime(dtTo)
    End Sub

    ''' <summary>Tag rows of 'DYT' tables get their source's settings (columns added by btnReport_Click).</summary>
    Private Sub Create_DataTable_Design_Virtual()
        Reports_Tag_DataTable = Nothing
    End Sub

    Private Sub ModifyDatatableRows_Virtual(ByVal rowTag As DataRow, ByVal lngTableId As Long)
        Dim rowSource As DataRow = MyTempDataTable2.Rows(0)
        For Each strColumn As String In {"SourceType", "SourceAlias", "CustomQuery", "LogInterval", "PollSimilarDB", "DateTimeCol", "TimeOffSet", "DataTable", "StringDataTable", "SourceServer", "SplitDataLimit", "BadQuality"}
            If rowSource.Table.Columns.Contains(strColumn) Then rowTag(strColumn) = rowSource(strColumn) & ""
        Next
        rowTag("StartSourceId") = rowTag("SourceId") & ""
        rowTag("TableType") = "DYT"
        rowTag("TableId") = lngTableId.ToString
        Dim rowTable() As DataRow = Reports_Tables_DT.Select("TableId=" & lngTableId)
        If rowTable.Length > 0 Then rowTag("ReportSection") = rowTable(0)("ReportSection") & ""
    End Sub

#End Region

#Region " Form "

    Private Sub tmrDateTime_Tick(sender As Object, e As EventArgs) Handles tmrDateTime.Tick
        lblLogDateTime.Text = TranslateDateTime(Now)
    End Sub

    ''' <summary>
    ''' Closing the builder ends the program (the hidden SplashScreen is the main form). Joined
    ''' once closed: Application.Exit raises FormClosing again, so from FormClosing it would recurse.
    ''' </summary>
    Private Sub Report_Builder_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BatchSelection_FormClosing(sender, Nothing)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>E-signature log (Tag 1) and the reports pending level 2 or 3 signatures.</summary>
    Private Sub cmdESignatureLog_Click(sender As Object, e As EventArgs) Handles cmdESignatureLog.Click, cmdLevel2.Click, cmdLevel3.Click
        If frmESignature_Log Is Nothing Then Exit Sub
        frmESignature_Log.ShowLog(CInt(sender.Tag))
    End Sub

#End Region

End Class
