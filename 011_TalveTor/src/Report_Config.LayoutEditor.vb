Imports System.ComponentModel
Imports System.IO

''' <summary>
''' The report designer's code: report list by type (and unit), one section panel per report
''' section (PH, PHL, PHR, RH, DS, RF, PF) rebuilt from Reports_Tables, _Cells and _Controls,
''' table buttons, the properties dialogs (TableCellControlProperties, uc_Graph, ucTagConfig, uc_Reports),
''' copying a section (CopySection), delete and the preview made by the report engine.
''' </summary>
Partial Public Class Report_Config

    ''' <summary>
    ''' Section codes in display order; each must match a FlowLayoutPanel named "flp" plus the code,
    ''' or SectionPanel fails for it.
    ''' </summary>
    Private ReadOnly strSections() As String = {"PH", "PHL", "PHR", "RH", "DS", "RF", "PF"}
    ''' <summary>
    ''' Section that AddTable writes new tables into; it follows the selected tab and starts at PH.
    ''' </summary>
    Private strReportSection As String = "PH"
    ''' <summary>
    ''' Path of the last preview PDF, kept so Report_Config_Closed can delete the file.
    ''' </summary>
    Private strPreviewFile As String = String.Empty

#Region "Load and report list"
    Private Sub Report_Config_Load(sender As Object, e As EventArgs) Handles Me.Load
        FormSettings(Me)
        frmWait = AddPleaseWaitControl(Me)
        ' If the browser cannot be created, objWebBrowser stays Nothing and RunWorkerCompleted
        ' skips navigation instead of failing.
        Try
            objWebBrowser = New WebBrowser With {.Dock = DockStyle.Fill}
            pnlWebBrowser.Controls.Add(objWebBrowser)
        Catch ex As Exception
            objWebBrowser = Nothing
        End Try
        ' A control's context menu also opens its tag (ucTagConfig).
        ObjSubMenuItem = New ToolStripMenuItem("Tag Configuration") With {.Name = "mnuTagConfig"}
        ' The item is added once per load; contextProperties_Opening decides on each opening
        ' whether it is visible.
        contextProperties.Items.Add(ObjSubMenuItem)
        ' Design mode starts on, so BuildTable draws cell borders from the first display.
        bolDesignMode = True
        ' blnFormLoad stays True while the type combo is filled, so
        ' cmbReportType_SelectedIndexChanged returns early and no report list loads before the
        ' form is ready.
        blnFormLoad = True
        PopulateReportType(cmbReportType)
        blnFormLoad = False
        ' The first FillReportList waits for a timer tick after Load; the lngRecordId held at that
        ' point decides which report is selected again.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes it fire only once.
        Timer1.Enabled = False
        FillReportList(lngRecordId)
    End Sub

    Private Function ReportType() As String
        ' Index 0 counts as no type chosen, as does a selection with no value; both give
        ' String.Empty.
        If cmbReportType.SelectedIndex <= 0 OrElse cmbReportType.SelectedValue Is Nothing Then Return String.Empty
        Return cmbReportType.SelectedValue.ToString
    End Function

    Public Sub cmbReportType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportType.SelectedIndexChanged
        If blnFormLoad Then Exit Sub
        ' Each type change resets the unit filter to "0" and hides the unit combo; it returns only
        ' when the type's ControlDisply_ReportScreen setting for "U" is "Y".
        strUnitId = "0"
        cmbUnit.Visible = False
        If ReportType() <> String.Empty AndAlso mobProjectRelatedFunction.ControlDisply_ReportScreen(ReportType(), "U") = "Y" Then
            ' The flag keeps cmbUnit_SelectedIndexChanged from reloading the list while the unit
            ' combo is filled.
            blnFormLoad = True
            mobProjectRelatedFunction.PopulateUnitSubUnitCombo(cmbUnit, "Unit", 0, "")
            blnFormLoad = False
            cmbUnit.Visible = True
        End If
        ' Passing lngRecordId keeps the current report selected if it also belongs to the new
        ' type.
        FillReportList(lngRecordId)
    End Sub

    Private Sub cmbUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnit.SelectedIndexChanged
        If blnFormLoad Then Exit Sub
        ' Index 0 maps to "0", the same value a type change sets; concatenating with "" turns a
        ' Nothing value into text.
        strUnitId = IIf(cmbUnit.SelectedIndex > 0, cmbUnit.SelectedValue & "", "0")
        FillReportList(lngRecordId)
    End Sub

    ''' <summary>Reports of the chosen type; selects lngSelectId again when it is among them.</summary>
    Private Sub FillReportList(ByVal lngSelectId As Long)
        ' blnDisplayOperation silences lstReports_SelectedIndexChanged while the data source is
        ' swapped, because binding raises that event for rows the user did not pick.
        blnDisplayOperation = True
        ' DataSource is cleared before DisplayMember and ValueMember are set, so the new binding
        ' uses them.
        lstReports.DataSource = Nothing
        lstReports.DisplayMember = "ReportName"
        lstReports.ValueMember = "ReportId"
        lstReports.DataSource = GetConfigDataTable("SELECT ReportId, ReportName FROM Reports WHERE ReportType=@p0 ORDER BY ReportSrNo, ReportName", ReportType())
        ' Binding selects the first row; -1 leaves no report selected instead.
        lstReports.SelectedIndex = -1
        blnDisplayOperation = False
        ' lngRecordId and the sections are cleared before the reselect, so if lngSelectId is not
        ' in the new list the designer shows no report.
        lngRecordId = 0
        ClearSections()
        ' The guard is off now, so this raises lstReports_SelectedIndexChanged, which restores
        ' lngRecordId and calls DisplayReport; FillReportList(12) with report 12 in the list
        ' redraws report 12.
        If lngSelectId > 0 Then lstReports.SelectedValue = lngSelectId
    End Sub

    Private Sub lstReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstReports.SelectedIndexChanged
        If blnDisplayOperation OrElse lstReports.SelectedIndex < 0 Then Exit Sub
        lngRecordId = CLng(lstReports.SelectedValue)
        DisplayReport()
    End Sub
#End Region

#Region "Section panels"
    Private Function SectionPanel(ByVal strSection As String) As FlowLayoutPanel
        ' Searches all child controls recursively and takes the first match; a code with no
        ' matching panel gets an empty array and (0) throws.
        Return CType(Me.Controls.Find("flp" & strSection, True)(0), FlowLayoutPanel)
    End Function

    Private Sub ClearSections()
        For Each strSection As String In strSections
            Dim flpSection As FlowLayoutPanel = SectionPanel(strSection)
            ' ToList copies the collection first, because disposing a control removes it from
            ' Controls and would change the collection during the loop.
            For Each objControl As Control In flpSection.Controls.Cast(Of Control).ToList
                objControl.Dispose()
            Next
            flpSection.Controls.Clear()
        Next
        ' Selection state is dropped along with the controls, so later menu actions find no table
        ' until one is clicked again.
        tblLayout = Nothing
        CellId = 0
        ControlId = 0
    End Sub

    ''' <summary>Rebuilds every section of the selected report from the database.</summary>
    Private Sub DisplayReport()
        ' Sections are always cleared first, so an unknown or deleted report leaves them empty.
        ClearSections()
        If lngRecordId <= 0 Then Exit Sub
        myReportDatatable = GetConfigDataTable("SELECT * FROM Reports WHERE ReportId=@p0", lngRecordId)
        If myReportDatatable.Rows.Count = 0 Then Exit Sub
        ' Only RH, DS and RF have a stored flow: "H" lays tables left to right and any other value
        ' top down; the other sections keep their current direction.
        For Each strSection As String In {"RH", "DS", "RF"}
            SectionPanel(strSection).FlowDirection = IIf(myReportDatatable.Rows(0)(strSection & "ControlFlow").ToString = "H", FlowDirection.LeftToRight, FlowDirection.TopDown)
        Next
        ' All rows of the report are read once into these fields, and BuildTable filters them in
        ' memory per table and per cell instead of querying again.
        MyTableDataTable = GetConfigDataTable("SELECT * FROM Reports_Tables WHERE ReportId=@p0 ORDER BY TableSrNo, TableId", lngRecordId)
        MyCellDataTable = GetConfigDataTable("SELECT * FROM Reports_Tables_Cells WHERE ReportId=@p0 ORDER BY RowNo, ColumnNo", lngRecordId)
        ' ControlText is the text of the control's first tag by ControlTagId, or Null when it has
        ' no tag; BuildTable then labels it with its type name.
        MyControlDataTable = GetConfigDataTable("SELECT RTCC.ControlId, RTCC.CellId, RTCC.ControlType, (SELECT T.ControlText FROM Reports_Tables_Cells_Controls_Tags T WHERE T.ControlId=RTCC.ControlId ORDER BY T.ControlTagId LIMIT 1) AS ControlText" &
                                                " FROM Reports_Tables_Cells_Controls RTCC WHERE RTCC.ReportId=@p0 ORDER BY RTCC.ControlId", lngRecordId)
        For Each drTable As DataRow In MyTableDataTable.Rows
            ' Tables saved under a section code with no panel here are skipped instead of failing
            ' in SectionPanel.
            If Not strSections.Contains(drTable("ReportSection").ToString) Then Continue For
            Dim flpSection As FlowLayoutPanel = SectionPanel(drTable("ReportSection").ToString)
            Dim tblTable As TableLayoutPanel = BuildTable(drTable, flpSection)
            flpSection.Controls.Add(tblTable)
            ' A flow break makes the next table in the section panel start on a new line or
            ' column.
            If Val(drTable("TableFlowBreak") & "") = Table_Flow_Break.Yes Then flpSection.SetFlowBreak(tblTable, True)
        Next
    End Sub

    ''' <summary>
    ''' One TableLayoutPanel "tbl_TableId" with a panel "flp_CellId" per cell and a label "lbl_ControlId" per control;
    ''' as wide as the section's tab page, as the section panel grows with the tables side by side.
    ''' </summary>
    Private Function BuildTable(ByVal drTable As DataRow, ByVal flpSection As FlowLayoutPanel) As TableLayoutPanel
        ' Counts below 1 or text that is not numeric become 1, so every table has at least one
        ' cell.
        Dim intRows As Integer = Math.Max(1, CInt(Val(drTable("TableRows") & "")))
        Dim intCols As Integer = Math.Max(1, CInt(Val(drTable("TableCols") & "")))
        ' Tag carries the table type for ControlMouseDown and ShowProperties; the height gives
        ' each row 30 pixels plus one per border line, so 3 rows give 3*30+3+1 = 94.
        Dim tblTable As New TableLayoutPanel With {.Name = "tbl_" & drTable("TableId").ToString, .Tag = drTable("TableType").ToString,
            .RowCount = intRows, .ColumnCount = intCols, .BackColor = Color.White, .ContextMenuStrip = contextProperties,
            .CellBorderStyle = IIf(bolDesignMode, TableLayoutPanelCellBorderStyle.Single, TableLayoutPanelCellBorderStyle.None),
            .Width = Math.Max(200, flpSection.Parent.ClientSize.Width - 30), .Height = intRows * 30 + intRows + 1}
        ' Columns start as equal percentages, so 4 columns get 25 each; cells in row 0 with a
        ' CellWidth replace these below.
        For intCol As Integer = 0 To intCols - 1
            tblTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100 / intCols))
        Next
        For intRow As Integer = 0 To intRows - 1
            tblTable.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        Next
        ToolTip1.SetToolTip(tblTable, drTable("TableType").ToString & " " & drTable("TableTitle").ToString)
        AddHandler tblTable.MouseDown, AddressOf ControlMouseDown
        ' DataTable.Select filters the in-memory cell rows; the TableId is joined into the filter
        ' expression as text.
        For Each drCell As DataRow In MyCellDataTable.Select("TableId=" & drTable("TableId").ToString)
            Dim intRow As Integer = CInt(Val(drCell("RowNo") & "")), intCol As Integer = CInt(Val(drCell("ColumnNo") & ""))
            ' Cells whose stored row or column lies outside the table's current size are not
            ' drawn; after a 3x3 table shrinks to 2x2, its row-2 and column-2 cells stay in the
            ' database but do not appear.
            If intRow >= intRows OrElse intCol >= intCols Then Continue For
            ' The name "flp_" plus CellId is how ControlMouseDown and the table click recover the
            ' cell id.
            Dim flpCell As New FlowLayoutPanel With {.Name = "flp_" & drCell("CellId").ToString, .Dock = DockStyle.Fill, .Margin = New Padding(1),
                .FlowDirection = FlowDirection.TopDown, .ContextMenuStrip = contextProperties}
            ' The stored background is a color name such as 'White', the value EnsureCells writes.
            If drCell("CellBgColor") & "" <> String.Empty Then flpCell.BackColor = Color.FromName(drCell("CellBgColor").ToString)
            AddHandler flpCell.MouseDown, AddressOf ControlMouseDown
            tblTable.Controls.Add(flpCell, intCol, intRow)
            ' Only row 0 sets column widths; with Percent styles a CellWidth is a share of the
            ' table, so widths 40 and 60 split it 40:60.
            If Val(drCell("CellWidth") & "") > 0 AndAlso intRow = 0 Then tblTable.ColumnStyles(intCol).Width = CSng(Val(drCell("CellWidth") & ""))
            For Each drControl As DataRow In MyControlDataTable.Select("CellId=" & drCell("CellId").ToString)
                ' The label falls back to the name from GetControlType when there is no tag text;
                ' the name "lbl_" plus ControlId is how ControlMouseDown reads the id back.
                Dim lblControl As New Label With {.Name = "lbl_" & drControl("ControlId").ToString, .AutoSize = True, .ContextMenuStrip = contextProperties,
                    .Text = IIf(drControl("ControlText") & "" <> String.Empty, drControl("ControlText") & "", GetControlType(CInt(Val(drControl("ControlType") & ""))))}
                AddHandler lblControl.MouseDown, AddressOf ControlMouseDown
                flpCell.Controls.Add(lblControl)
            Next
        Next
        Return tblTable
    End Function

    ''' <summary>
    ''' Finds the column or row a pixel offset falls in by summing sizes: widths {100, 50, 80} with
    ''' X=120 give 1, since 120 &lt; 150. Offsets past the end give the last index, and an empty
    ''' array gives 0.
    ''' </summary>
    Private Shared Function CellIndexAt(ByVal intSizes() As Integer, ByVal intPosition As Integer) As Integer
        Dim intEnd As Integer = 0
        For intIndex As Integer = 0 To intSizes.Length - 1
            intEnd += intSizes(intIndex)
            If intPosition < intEnd Then Return intIndex
        Next
        Return Math.Max(0, intSizes.Length - 1)
    End Function

    ''' <summary>
    ''' Mouse down on a table, a cell panel or a control label: remembers the table, cell, control,
    ''' row and column that the properties menu (contextProperties) then works on.
    ''' </summary>
    Public Sub ControlMouseDown(sender As Object, e As MouseEventArgs)
        Dim objCell As Control = Nothing
        ' Both ids are reset on every press, so a click on a cell or on blank table area never
        ' keeps an earlier control.
        CellId = 0
        ControlId = 0
        If TypeOf sender Is Label Then
            ' The id is parsed from the label name; Val gives 0 for any name that is not "lbl_"
            ' followed by digits.
            ControlId = CLng(Val(CType(sender, Control).Name.Replace("lbl_", "")))
            objCell = CType(sender, Control).Parent
        ElseIf TypeOf sender Is FlowLayoutPanel Then
            objCell = CType(sender, Control)
        End If
        If objCell IsNot Nothing Then
            ' A panel that is not inside a table leaves tblLayout as Nothing and ends here, with
            ' both ids already reset.
            tblLayout = TryCast(objCell.Parent, TableLayoutPanel)
            If tblLayout Is Nothing Then Exit Sub
            CellId = CLng(Val(objCell.Name.Replace("flp_", "")))
            ' Row and column come from the cell's grid position, not from the mouse location.
            Dim objPosition As TableLayoutPanelCellPosition = tblLayout.GetPositionFromControl(objCell)
            introw = objPosition.Row
            intcolumn = objPosition.Column
        ElseIf TypeOf sender Is TableLayoutPanel Then
            ' A press on the table itself, such as on a border, is mapped to a cell from the mouse
            ' offsets; CellId stays 0 when no cell panel occupies that position.
            tblLayout = CType(sender, TableLayoutPanel)
            intcolumn = CellIndexAt(tblLayout.GetColumnWidths, e.X)
            introw = CellIndexAt(tblLayout.GetRowHeights, e.Y)
            Dim objAt As Control = tblLayout.GetControlFromPosition(intcolumn, introw)
            If objAt IsNot Nothing Then CellId = CLng(Val(objAt.Name.Replace("flp_", "")))
        Else
            Exit Sub
        End If
        ' strTableType and objFlp follow the last table pressed, so section-level menus act on the
        ' section that holds it.
        strTableType = tblLayout.Tag & ""
        objFlp = TryCast(tblLayout.Parent, FlowLayoutPanel)
    End Sub

    Private Sub flpPH_MouseDown(sender As Object, e As MouseEventArgs) Handles flpPH.MouseDown, flpPHL.MouseDown, flpPHR.MouseDown, flpRH.MouseDown, flpDS.MouseDown, flpRF.MouseDown, flpPF.MouseDown
        ' Pressing a section panel makes it the target of the flow menus and Copy Section; a left
        ' press also records selectionStart and sets blnmouseDown.
        objFlp = CType(sender, FlowLayoutPanel)
        If e.Button = MouseButtons.Left Then
            selectionStart = e.Location
            blnmouseDown = True
        End If
    End Sub

    Private Sub tbReport_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbReport.SelectedIndexChanged
        If tbReport.SelectedTab Is tpPreview Then
            ' A preview runs only for a selected report and not while one is still running; the
            ' report id is passed to the worker as its argument.
            If lngRecordId <= 0 OrElse bgPreviewReport.IsBusy Then Exit Sub
            MessageLabel.Text = "Please wait ..."
            pnlWait.Visible = True
            pnlWait.BringToFront()
            bgPreviewReport.RunWorkerAsync(lngRecordId)
        ElseIf tbReport.SelectedTab IsNot Nothing Then
            ' The section code is the tab name after a two-character prefix, so a tab named tpRF
            ' selects RF; SectionPanel then needs the panel flpRF.
            strReportSection = tbReport.SelectedTab.Name.Substring(2)
            objFlp = SectionPanel(strReportSection)
        End If
    End Sub

    ''' <summary>Design mode shows the tables' cell borders.</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click, cmdDesign.Click
        ' Both buttons toggle the same flag, and the new value also sets the borders of tables
        ' BuildTable creates later.
        bolDesignMode = Not bolDesignMode
        For Each strSection As String In strSections
            For Each tblTable As TableLayoutPanel In SectionPanel(strSection).Controls.OfType(Of TableLayoutPanel)()
                tblTable.CellBorderStyle = IIf(bolDesignMode, TableLayoutPanelCellBorderStyle.Single, TableLayoutPanelCellBorderStyle.None)
            Next
        Next
    End Sub

    ''' <summary>Section control alignment; RH, DS and RF keep it in Reports.&lt;Section&gt;ControlFlow ("H" or "V"), which the report engine reads.</summary>
    Private Sub mnuVertical_Click(sender As Object, e As EventArgs) Handles mnuVertical.Click, mnuHorizontal.Click
        ' Nothing happens until a section panel or a table has been pressed.
        If objFlp Is Nothing Then Exit Sub
        Dim strFlow As String = IIf(sender Is mnuHorizontal, "H", "V")
        objFlp.FlowDirection = IIf(strFlow = "H", FlowDirection.LeftToRight, FlowDirection.TopDown)
        ' The section code is the panel name after "flp", so flpDS gives DS.
        Dim strSection As String = objFlp.Name.Substring(3)
        ' For PH, PHL, PHR and PF the new direction stays on screen only and is not written to the
        ' database.
        If lngRecordId > 0 AndAlso {"RH", "DS", "RF"}.Contains(strSection) Then
            ExecuteConfigQuery("UPDATE Reports SET " & strSection & "ControlFlow=@p0 WHERE ReportId=@p1", strFlow, lngRecordId)
        End If
    End Sub
#End Region

#Region "Tables, cells and controls"
    Private Sub cmdTable_Click(sender As Object, e As EventArgs) Handles cmdTable.Click, cmdDataTable.Click, cmdSummaryTable.Click, cmdMKTTable.Click, cmdSplitTable.Click, cmdPivotDate.Click, cmdEventTable.Click, cmdDynamicTable.Click, cmdGroupTable.Click
        ' Each button's Tag holds the table type code passed to AddTable.
        AddTable(CType(sender, Control).Tag.ToString)
    End Sub

    ''' <summary>Adds a table of the type (STD, DAT, SUT, MKT, SPT, ...) to the current section and opens its properties.</summary>
    Private Sub AddTable(ByVal strType As String)
        If lngRecordId <= 0 Then
            MsgBox("PLEASE SELECT REPORT", vbInformation)
            Exit Sub
        End If
        If tbReport.SelectedTab Is tpPreview Then
            MsgBox("PLEASE SELECT REPORT SECTION", vbInformation)
            Exit Sub
        End If
        ' The new table goes last in its section: with two tables already in DS, TableSrNo becomes
        ' 3.
        intTableSrNo = CInt(GetConfigDataTable("SELECT COUNT(*) FROM Reports_Tables WHERE ReportId=@p0 AND ReportSection=@p1", lngRecordId, strReportSection).Rows(0)(0)) + 1
        ' A new table starts with one row and one column plus fixed defaults; both alignments get
        ' MiddleLeft as an integer, and the login name fills both user columns.
        Dim lngTableId As Long = InsertConfigRecord("INSERT INTO Reports_Tables (ReportId, ReportSection, TableSrNo, TableType, TableRows, TableCols, TableBorder, TableFlowBreak, PageBreakAfter," &
            " SpacingBefore, SpacingAfter, SplitColRowsCount, PivotDateCols, SummarySectionDisplay, StartSourceId, ChangeValue_ColumnNo, TtitleAlignment, GroupAlignment, CreatedBy, ModifedBy)" &
            " VALUES (@p0, @p1, @p2, @p3, 1, 1, 0, 0, 0, 5, 0, 25, 1, 0, 0, 0, @p4, @p4, @p5, @p5)", lngRecordId, strReportSection, intTableSrNo, strType, CInt(ContentAlignment.MiddleLeft), strLoginName)
        ' A returned id of 0 is taken to mean no row was added, and nothing else is done.
        If lngTableId = 0 Then Exit Sub
        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports_Tables", "", lstReports.Text & " -> " & strReportSection & " " & strType & " " & strRecordInsert, String.Empty)
        ' Cells are created before the rebuild so that BuildTable can draw them.
        EnsureCells(lngTableId)
        DisplayReport()
        ' DisplayReport recreated every control, so the new table is found by its "tbl_" name and
        ' the dialog opens on it at row 0, column 0.
        tblLayout = CType(Me.Controls.Find("tbl_" & lngTableId, True)(0), TableLayoutPanel)
        introw = 0
        intcolumn = 0
        ShowProperties("Table")
    End Sub

    ''' <summary>Data, summary and split tables hold a cell row for every row and column.</summary>
    Private Sub EnsureCells(ByVal lngTableId As Long)
        Dim dtTable As DataTable = GetConfigDataTable("SELECT TableType, TableRows, TableCols FROM Reports_Tables WHERE TableId=@p0", lngTableId)
        ' Only DAT, SUT and SPT tables get cell rows here; other types, or a TableId with no row,
        ' return without inserting.
        If dtTable.Rows.Count = 0 OrElse Not {"DAT", "SUT", "SPT"}.Contains(dtTable.Rows(0)("TableType").ToString) Then Exit Sub
        Dim intCols As Integer = Math.Max(1, CInt(Val(dtTable.Rows(0)("TableCols") & "")))
        For intRow As Integer = 0 To Math.Max(1, CInt(Val(dtTable.Rows(0)("TableRows") & ""))) - 1
            For intCol As Integer = 0 To intCols - 1
                ' Each position is checked before inserting, so calling this again after a resize
                ' adds only missing cells and never a duplicate; growing 2x2 to 3x2 inserts just
                ' the two cells of row 2.
                If GetConfigDataTable("SELECT CellId FROM Reports_Tables_Cells WHERE TableId=@p0 AND RowNo=@p1 AND ColumnNo=@p2", lngTableId, intRow, intCol).Rows.Count = 0 Then
                    ' New cells get width Math.Floor(100 / columns), so 3 columns give 33 each.
                    InsertConfigRecord("INSERT INTO Reports_Tables_Cells (TableId, ReportId, RowNo, ColumnNo, RowSpan, ColSpan, CellBgColor, CellBorder, CellAlignment, CellWidth, CellHeight," &
                        " CellPadding, ControlAlignment, CellRotation, CellLeading, CellTextRise, CreatedBy, ModifedBy) VALUES (@p0, @p1, @p2, @p3, 0, 0, 'White', 0, @p4, @p5, 0, '0,0,0,0', 0, 0, 0, 0, @p6, @p6)",
                        lngTableId, lngRecordId, intRow, intCol, CInt(ContentAlignment.MiddleLeft), Math.Floor(100 / intCols), strLoginName)
                End If
            Next
        Next
    End Sub

    Private Sub mnuTable_Click(sender As Object, e As EventArgs) Handles mnuTable.Click
        ShowProperties("Table")
    End Sub

    Private Sub mnuTableCell_Click(sender As Object, e As EventArgs) Handles mnuTableCell.Click
        ShowProperties("TableCell")
    End Sub

    Private Sub mnuAddControl_Click(sender As Object, e As EventArgs) Handles mnuAddControl.Click
        ShowProperties("AddControl")
    End Sub

    ''' <summary>
    ''' Opens the properties dialog of the chosen table, cell or control (a chart control opens
    ''' uc_Graph), then rebuilds the layout from what it saved.
    ''' </summary>
    Private Sub ShowProperties(ByVal strPropertyType As String)
        ' A table disposed by the last rebuild counts as no selection, as does Nothing.
        If tblLayout Is Nothing OrElse tblLayout.IsDisposed Then
            MsgBox("PLEASE SELECT TABLE", vbInformation)
            Exit Sub
        End If
        Dim lngTableId As Long = CLng(Val(tblLayout.Name.Replace("tbl_", "")))
        ' An existing chart control opens uc_Graph instead of the generic dialog; "AddControl"
        ' with ControlId 0 always uses the generic dialog.
        If strPropertyType = "AddControl" AndAlso ControlId > 0 Then
            Dim dtControl As DataTable = GetConfigDataTable("SELECT ControlType FROM Reports_Tables_Cells_Controls WHERE ControlId=@p0", ControlId)
            If dtControl.Rows.Count > 0 AndAlso Val(dtControl.Rows(0)("ControlType") & "") = Control_Type.Graph Then
                ShowGraph()
                Exit Sub
            End If
        End If
        ' A new properties object is made for each call, carrying the designer's current type and
        ' unit filter.
        objPropertiesClass = New TableCellControlProperties(Me, lngRecordId, ReportType(), strUnitId)
        With objPropertiesClass
            .PropertyType = strPropertyType
            .objControl = tblLayout
            .TableId = lngTableId
            .Table_Type = tblLayout.Tag & ""
            ' The section code is taken from the table's parent panel name after "flp".
            .ReportSection = tblLayout.Parent.Name.Substring(3)
            .RowNo = introw
            .ColumnNo = intcolumn
            ' CellId is cleared for table settings, and ControlId is passed only for control
            ' settings, so the dialog edits only the level asked for.
            .CellId = IIf(strPropertyType = "Table", 0, CellId)
            .ControlId = IIf(strPropertyType = "AddControl", ControlId, 0)
            .Title = IIf(strPropertyType = "Table", "TABLE SETTINGS", IIf(strPropertyType = "TableCell", "CELL SETTINGS", "CONTROL SETTINGS"))
            .ShowProperties()
        End With
        ' After the call returns, cells are added for a resized table and the report is redrawn;
        ' the redraw clears tblLayout, so the next property action needs a fresh click.
        EnsureCells(lngTableId)
        DisplayReport()
    End Sub

    Private Sub contextProperties_Opening(sender As Object, e As CancelEventArgs) Handles contextProperties.Opening
        ' A chart control picks its tags in uc_Graph.
        Dim dtControl As DataTable = GetConfigDataTable("SELECT ControlType FROM Reports_Tables_Cells_Controls WHERE ControlId=@p0", ControlId)
        ' With ControlId 0 the query finds no row and the item stays hidden.
        ObjSubMenuItem.Visible = ControlId > 0 AndAlso Not (dtControl.Rows.Count > 0 AndAlso Val(dtControl.Rows(0)("ControlType") & "") = Control_Type.Graph)
    End Sub

    ''' <summary>Opens ucTagConfig for the control under the mouse: the tag its cell shows.</summary>
    Private Sub ObjSubMenuItem_Click(sender As Object, e As EventArgs) Handles ObjSubMenuItem.Click
        If ControlId <= 0 Then
            MsgBox("PLEASE SELECT CONTROL", vbInformation)
            Exit Sub
        End If
        ' The panel is created once and reused; it is made again only after it has been disposed.
        If objTagConfig Is Nothing OrElse objTagConfig.IsDisposed Then
            objTagConfig = New ucTagConfig
            Me.Controls.Add(objTagConfig)
        End If
        ' The fields are set before ShowCentred enables the panel's timer, so that order must
        ' stay.
        objTagConfig.lngRecordId = lngRecordId
        objTagConfig.lngControlId = ControlId
        objTagConfig.strReportType = ReportType()
        ShowCentred(objTagConfig, objTagConfig.Timer1)
    End Sub

    ''' <summary>Shows a settings panel over the middle of the designer and starts its loading timer.</summary>
    Private Sub ShowCentred(ByVal objPanel As UserControl, ByVal tmrLoad As Timer)
        ' Integer division centres the panel, and the result is clamped at 0 so a panel larger
        ' than the form starts at the top left; a form 1000 wide and a panel 600 wide give X=200.
        objPanel.Location = New Point(Math.Max(0, (ClientSize.Width - objPanel.Width) \ 2), Math.Max(0, (ClientSize.Height - objPanel.Height) \ 2))
        objPanel.Visible = True
        objPanel.BringToFront()
        tmrLoad.Enabled = True
    End Sub

    Private Sub ShowGraph()
        ' The same create-once pattern as ucTagConfig, with the control type fixed to Graph.
        If objGraph Is Nothing OrElse objGraph.IsDisposed Then
            objGraph = New uc_Graph
            Me.Controls.Add(objGraph)
        End If
        objGraph.lngRecordId = lngRecordId
        objGraph.lngControlId = ControlId
        objGraph.strReportType = ReportType()
        objGraph.intControlType = Control_Type.Graph
        ShowCentred(objGraph, objGraph.Timer1)
    End Sub
#End Region

#Region "Reports: add, edit, delete, copy section"
    Private Sub cmdReports_Click(sender As Object, e As EventArgs) Handles cmdReports.Click, cmdEdit.Click, lstReports.DoubleClick
        ' Only the New button adds a report; Edit and a double-click on the list both edit the
        ' selected one.
        Dim blnEdit As Boolean = sender IsNot cmdReports
        If blnEdit AndAlso lngRecordId <= 0 Then
            MsgBox("PLEASE SELECT REPORT", vbInformation)
            Exit Sub
        End If
        If objReports Is Nothing OrElse objReports.IsDisposed Then
            objReports = New uc_Reports
            Me.Controls.Add(objReports)
            ' The handler is attached only when the panel is created, so it is never attached
            ' twice.
            AddHandler objReports.VisibleChanged, AddressOf objReports_VisibleChanged
        End If
        ' An empty id is passed for New and the selected id for an edit.
        objReports.txtReportId.Text = IIf(blnEdit, lngRecordId.ToString, String.Empty)
        objReports.strReportType = ReportType()
        ShowCentred(objReports, objReports.Timer1)
    End Sub

    Private Sub objReports_VisibleChanged(sender As Object, e As EventArgs)
        ' Hiding the panel reloads the list and selects the current report again.
        If Not objReports.Visible Then FillReportList(lngRecordId)
    End Sub

    ''' <summary>Deletes the selected report with its tables, cells, controls, tags and chart series.</summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        If lngRecordId <= 0 Then
            MsgBox("PLEASE SELECT REPORT", vbInformation)
            Exit Sub
        End If
        If MsgBox("ARE YOU SURE YOU WANT TO DELETE REPORT: - " & lstReports.Text, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Rows are deleted from the deepest child table up to Reports, each filtered by ReportId.
        For Each strTable As String In {"Reports_Tables_Cells_Controls_Tags_Graph", "Reports_Tables_Cells_Controls_Tags", "Reports_Tables_Cells_Controls", "Reports_Tables_Cells", "Reports_Tables", "Reports"}
            ExecuteConfigQuery("DELETE FROM " & strTable & " WHERE ReportId=@p0", lngRecordId)
        Next
        UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports", lstReports.Text, strRecordDelete, String.Empty)
        ' 0 leaves nothing selected, because the deleted id is no longer in the list.
        FillReportList(0)
    End Sub

    ''' <summary>Copy Section lists, under each report type, the other reports the section can be copied to.</summary>
    Private Sub ContextDuplicate_Opening(sender As Object, e As CancelEventArgs) Handles ContextDuplicate.Opening
        ' SourceControl is the control the menu opened on; if it is not a section panel, the last
        ' objFlp remains the copy source.
        If TypeOf ContextDuplicate.SourceControl Is FlowLayoutPanel Then objFlp = CType(ContextDuplicate.SourceControl, FlowLayoutPanel)
        ' Each type item's Tag is a report type; its report list is rebuilt on every opening and
        ' leaves out the report being edited.
        For Each objTypeItem As ToolStripMenuItem In mnuCopySection.DropDownItems
            objTypeItem.DropDownItems.Clear()
            For Each drReport As DataRow In GetConfigDataTable("SELECT ReportId, ReportName FROM Reports WHERE ReportType=@p0 AND ReportId<>@p1 ORDER BY ReportName", objTypeItem.Tag.ToString, lngRecordId).Rows
                Dim objReportItem As New ToolStripMenuItem(drReport("ReportName").ToString) With {.Tag = drReport("ReportId")}
                AddHandler objReportItem.Click, AddressOf mnuCopyReport_Click
                objTypeItem.DropDownItems.Add(objReportItem)
            Next
        Next
    End Sub

    Private Sub mnuCopyReport_Click(sender As Object, e As EventArgs)
        If lngRecordId <= 0 OrElse objFlp Is Nothing Then Exit Sub
        Dim objReportItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim strSection As String = objFlp.Name.Substring(3)
        ' The answer becomes "YES" or "NO", the form CopySection takes.
        Dim strWithTags As String = IIf(MsgBox("COPY " & strSection & " SECTION TO REPORT " & objReportItem.Text & " WITH TAG MAPPINGS?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes, "YES", "NO")
        objCopySection = New CopySection
        ' The copy is written to the audit trail only when CopySection returns True.
        If objCopySection.CopySection(lngRecordId, CLng(objReportItem.Tag), strSection, strWithTags) Then
            UpdateUserAuditTrail(intUserId, strLoginName, strUserName, "Reports -> Copy Section", lstReports.Text & " " & strSection, objReportItem.Text, String.Empty)
            MsgBox("SECTION COPIED SUCCESSFULLY", vbInformation)
        Else
            MsgBox("SECTION COPY FAILED", vbInformation)
        End If
    End Sub
#End Region

#Region "Preview"
    ''' <summary>Makes the preview PDF of the report with the report engine (display format "P": layout, no data).</summary>
    Private Sub bgPreviewReport_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgPreviewReport.DoWork
        ' The id comes from RunWorkerAsync, so the worker reads no controls.
        Dim lngReportId As Long = CLng(e.Argument)
        ' These form-level tables are what the report engine reads; they are filled here, on the
        ' worker thread, before CreateReport.
        Reports_DT = GetConfigDataTable("SELECT * FROM Reports WHERE ReportId=@p0", lngReportId)
        Reports_Tables_DT = GetConfigDataTable("SELECT * FROM Reports_Tables WHERE ReportId=@p0", lngReportId)
        Reports_Tables_Cells_DT = GetConfigDataTable("SELECT * FROM Reports_Tables_Cells WHERE ReportId=@p0", lngReportId)
        Reports_Tables_Cells_Controls_DT = GetConfigDataTable("SELECT * FROM Reports_Tables_Cells_Controls WHERE ReportId=@p0", lngReportId)
        ' The left joins keep tag rows that have no tag configuration or no control row, with the
        ' joined columns Null.
        Reports_Tables_Cells_Controls_Tags_DT = GetConfigDataTable("SELECT RTCCT.*, TC.TagName, TC.TagPath, TC.TagId, RTCC.CellId, TC.SourceId FROM Reports_Tables_Cells_Controls_Tags RTCCT" &
            " LEFT OUTER JOIN Tag_Configuration TC ON TC.TagConfigId=RTCCT.TagConfigId LEFT OUTER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId WHERE RTCCT.ReportId=@p0", lngReportId)
        Reports_Tables_Cells_Controls_Graph_DT = GetConfigDataTable("SELECT * FROM Reports_Tables_Cells_Controls_Tags_Graph WHERE ReportId=@p0", lngReportId)
        CreateReportFormDataTable()
        Dim drForm As DataRow = ReportFormDataTable.NewRow
        drForm("ReportId") = lngReportId
        ' If the report no longer exists, Rows(0) throws, and the error reaches RunWorkerCompleted
        ' as e.Error.
        drForm("ReportType") = Reports_DT.Rows(0)("ReportType") & ""
        drForm("ReportName") = Reports_DT.Rows(0)("ReportName") & ""
        drForm("ReportCode") = Reports_DT.Rows(0)("ReportCode") & ""
        ' The single form row gives the engine a window from one day ago to now, plus the current
        ' user.
        drForm("FromDateTime") = TranslateDateTime(Now.AddDays(-1))
        drForm("ToDateTime") = TranslateDateTime(Now)
        drForm("CurrentUser") = strUserName
        ReportFormDataTable.Rows.Add(drForm)
        Dim objCreateReport As New clsCreateReport_1_1
        ' The engine leaves the PDF path in pdfPath, which RunWorkerCompleted checks.
        objCreateReport.CreateReport(lngReportId, "P", bgPreviewReport)
    End Sub

    Private Sub bgPreviewReport_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgPreviewReport.RunWorkerCompleted
        pnlWait.Visible = False
        ' Runs on the UI thread; the preview is shown only when there is no error, pdfPath is set
        ' and the file exists, and any exception from navigation is ignored.
        If e.Error Is Nothing AndAlso pdfPath <> String.Empty AndAlso File.Exists(pdfPath) Then
            strPreviewFile = pdfPath
            If objWebBrowser IsNot Nothing Then
                Try
                    objWebBrowser.Navigate(strPreviewFile)
                Catch ex As Exception
                End Try
            End If
        Else
            ' The error text is added only when the worker threw.
            MsgBox("UNABLE TO PREVIEW REPORT" & IIf(e.Error Is Nothing, "", vbNewLine & e.Error?.Message), vbInformation)
        End If
    End Sub

    Private Sub Report_Config_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' CancelAsync only sets CancellationPending on the worker.
        If bgPreviewReport.IsBusy Then bgPreviewReport.CancelAsync()
        If objWebBrowser IsNot Nothing Then objWebBrowser.Dispose()
        If objGraph IsNot Nothing Then objGraph.Dispose()
        If objTagConfig IsNot Nothing Then objTagConfig.Dispose()
        If objReports IsNot Nothing Then objReports.Dispose()
        Try
            ' Only the latest preview file is removed, and any exception from the delete is
            ' ignored.
            If strPreviewFile <> String.Empty AndAlso File.Exists(strPreviewFile) Then File.Delete(strPreviewFile)
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class

' User controls that Report_Config declares and nothing in the repo defines.
Public Class uc_WhereClause
    Inherits UserControl
End Class
''' <summary>
''' Declares no members beyond those of UserControl.
''' </summary>
Public Class ucReportSection
    Inherits UserControl
End Class
''' <summary>
''' Declares no members beyond those of UserControl.
''' </summary>
Public Class ucMoveRowCol
    Inherits UserControl
End Class
