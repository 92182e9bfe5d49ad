' Runs a modal property editor for one table, cell or cell control of a report layout: it puts
' either a TableProperties object, which wraps a Reports_Tables row, or a CellControlProperties
' object, which wraps a cell row and its control rows, into a PropertyGrid and filters the grid to
' one category. When OK is pressed, btnOK_Click validates the edited values, writes them to the
' SQLite configuration database with INSERT or UPDATE statements, and copies the change onto the
' live TableLayoutPanel of the owner form. New cells get a FlowLayoutPanel and new controls get a
' Label. A caller constructs the editor with the owner form and report id, then sets the public
' fields (objControl, RowNo, ColumnNo, TableId, CellId, ControlId, PropertyType, Title,
' ReportSection, Table_Type) before calling ShowProperties, because every save path reads those
' fields instead of taking parameters. CellId and ControlId are overwritten as rows are inserted,
' so one instance tracks the ids of what it has just created.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.ComponentModel
Imports TalveTor_Functions.modFunctions
Imports TalveTor_Functions.modStructures
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modMSAccess
Imports TalveTor_Functions.modFileMaintenance
Imports TalveTor_Functions.modExcel
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Class.modReportFunctions

''' <summary>
''' Holds the dialog, the grid and the object being edited between ShowProperties and btnOK_Click;
''' the save routines talk to each other through these fields instead of through parameters.
''' </summary>
Public Class TableCellControlProperties

    ''' <summary>
    ''' A new form is built on every ShowProperties call and cleared after a successful OK; it is
    ''' also handed to CellControlProperties, which stores it.
    ''' </summary>
    Private frmProps As Form = Nothing
    ''' <summary>
    ''' Created once per instance and added to each new dialog; the BrowsableAttributes filter is
    ''' set only in some branches, so a filter set by an earlier call on the same instance stays in
    ''' force for later calls that do not set one.
    ''' </summary>
    Private grdProps As New PropertyGrid
    Private objTableProperties As TableProperties
    Private objCellControlProperties As CellControlProperties
    ''' <summary>
    ''' Shared scratch text, used for each SQL statement and, in SaveTableProperties, also for the
    ''' duplicate-alias message shown to the user.
    ''' </summary>
    Private strQuery As String
    Private strPropertiesReportType As String
    Private strPropertiesUnitId As String
    Private strViewQuery As String
    ''' <summary>
    ''' Integer percentage from 100 divided by a count, rounded when stored; for example 3 rows
    ''' gives 33 and 6 rows gives 17 (16.67 rounded).
    ''' </summary>
    Private intRowHeight As Integer
    Private intColumnWidth As Integer
    ''' <summary>
    ''' Owner form passed to the constructor; it is searched by control name for the section panel
    ''' and the labels, and it is cast to Report_Config to wire mouse-down handlers, so it must be
    ''' that form type.
    ''' </summary>
    Private frmCurrent As Form = Nothing
    Private strLogFile As String = String.Empty
    Private strFonts As String
    Private strCellPadding As String
    Private strDateFormat As String
    Private strFormulaField As String
    Private RowLoop As Integer
    Private ColLoop As Integer
    Private objRowStyle As RowStyle
    Private myfilterattribute As Attribute
    Dim chkUpdateCell As New CheckBox
    Private blnUpdateCell As Boolean = False
    ''' <summary>
    ''' Public so the caller can read or preset it; its Checked state decides between the
    ''' single-cell save and the row-wide or table-wide save in btnOK_Click.
    ''' </summary>
    Public chkCellPropetiesToAllCells As New CheckBox
    ''' <summary>
    ''' Enables the checkbox; each cell or control branch of ShowProperties sets it to True, and the
    ''' Table branch leaves it unchanged.
    ''' </summary>
    Public blnCellPropetiesToAllCells As Boolean = False
    Private MyDatatable As DataTable
    Private MyReportDataTable As DataTable
    Private MyCellDataTable As DataTable
    Private MyControlDataTable As DataTable
    'Needed to use Font Converter of Framework
    Dim cvt = New System.Drawing.FontConverter()

    ''' <summary>
    ''' The TableLayoutPanel being edited; the save routines cast it directly, so a table or cell
    ''' edit needs a panel here.
    ''' </summary>
    Public objControl As Control
    ''' <summary>
    ''' Zero-based grid position of the selected cell; it is written into new cell rows and also
    ''' used as an index into RowStyles, ColumnStyles and GetControlFromPosition.
    ''' </summary>
    Public RowNo As Integer
    Public ColumnNo As Integer
    Public TableId As Long
    Public ReportId As Long
    Public ReportSection As String
    Public Title As String
    Public PropertyType As String
    Public TableIndex As Integer
    Public CellId As Long
    Public ControlId As Long
    ''' <summary>
    ''' Table type code. For "SPT", "SUT" and "DAT" (split, summary and data tables, as
    ''' GetEnumTableType names them), cells already exist in Reports_Tables_Cells and are updated
    ''' instead of inserted.
    ''' </summary>
    Public Table_Type As String

    Private lblLabel As Label
    Private flpFlowLayoutPanel As FlowLayoutPanel
    Private flpSectionFlowPanel As FlowLayoutPanel
    Private bgColors(,) As Color = {{SystemColors.Control, SystemColors.Control}, {SystemColors.Control, SystemColors.Control}}


    ''' <summary>
    ''' Only stores the owner form and report values and does no database work, so the public fields
    ''' must still be set before ShowProperties.
    ''' </summary>
    Public Sub New(ByRef Form As Form, ByVal lngReportId As Long, ByVal strPropReportType As String,
                   ByVal strUnitId As String)

        frmCurrent = Form
        ReportId = lngReportId
        strPropertiesReportType = strPropReportType
        strPropertiesUnitId = strUnitId

    End Sub

    ''' <summary>
    ''' Builds a fresh dialog, chooses which properties object the grid edits from ControlId, CellId
    ''' and PropertyType, then blocks in ShowDialog until the dialog closes. The dialog size comes
    ''' from intPropsWidth and intPropsHeight. Any exception while building or showing the dialog is
    ''' caught and ignored, so the dialog simply does not appear.
    ''' </summary>
    Public Sub ShowProperties()
        Try
            Dim btnOK As New Button
            frmProps = New Form
            'Form
            'Property Grid
            With grdProps
                ' The grid leaves 100 pixels at the bottom for the OK button and the checkbox,
                ' which sit 90 pixels above the bottom edge.
                .Size = New Size(intPropsWidth - 25, intPropsHeight - 100)
                .Location = New Point(5, 5)
                .BackColor = Color.WhiteSmoke
                .Text = ""
                .HelpVisible = True
                .ToolbarVisible = True

                ' Branch order matters: an existing control (ControlId > 0) takes this branch
                ' whatever PropertyType says, and only the control's properties are shown.
                If ControlId > 0 Then
                    ' The constructor loads control columns when ControlId > 0 and cell columns
                    ' only when CellId > 0 with ControlId = 0, so in this branch only the control
                    ' values are filled and cell values keep their defaults.
                    objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                    .SelectedObject = objCellControlProperties
                    ' The grid shows only properties that carry every attribute in
                    ' BrowsableAttributes, here the CategoryAttribute "ControlProperties" plus
                    ' Browsable(True), which hides the cell settings.
                    myfilterattribute = New CategoryAttribute("ControlProperties")
                    grdProps.BrowsableAttributes = New AttributeCollection(New System.Attribute() _
                                    {myfilterattribute, New BrowsableAttribute(True)})
                    blnCellPropetiesToAllCells = True
                Else
                    ' Editing an existing cell with no control: the cell row is loaded and only
                    ' the "CellProperties" category is shown.
                    If CellId > 0 And ControlId = 0 And PropertyType = "TableCell" Then
                        objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                        .SelectedObject = objCellControlProperties
                        myfilterattribute = New CategoryAttribute("CellProperties")
                        grdProps.BrowsableAttributes = New AttributeCollection(New System.Attribute() _
                                        {myfilterattribute, New BrowsableAttribute(True)})
                        blnCellPropetiesToAllCells = True
                    ElseIf CellId > 0 And ControlId = 0 And PropertyType = "AddControl" Then
                        ' Showing only ControlProperties 
                        Dim ControlTagId As String = String.Empty
                        Dim dt As DataTable
                        Dim strQuery As String
                        ' For split, summary and data tables the cell row already exists, so the
                        ' query checks whether a control is already stored for this cell in order
                        ' to pick the filter.
                        If Table_Type = "SPT" Or Table_Type = "SUT" Or Table_Type = "DAT" Then
                            strQuery = "select Controlid from Reports_Tables_Cells_Controls where Cellid=" & CellId.ToString
                            dt = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                            If dt.Rows.Count > 0 Then
                                ' Only the first row's id is read, and only to test whether a
                                ' control exists; the ControlId field stays 0, so the new object
                                ' below loads the cell values, not the control's.
                                ControlTagId = dt.Rows(0)("Controlid").ToString()
                            End If
                            ' When the cell already has a control, only control properties are
                            ' shown; otherwise no filter is set here, so both categories appear
                            ' unless a filter from an earlier call on this instance is still set.
                            If ControlTagId <> "" Then
                                objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                                .SelectedObject = objCellControlProperties
                                myfilterattribute = New CategoryAttribute("ControlProperties")
                                blnCellPropetiesToAllCells = True
                                grdProps.BrowsableAttributes = New AttributeCollection(New System.Attribute() _
                                          {myfilterattribute, New BrowsableAttribute(True)})
                            Else
                                objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                                .SelectedObject = objCellControlProperties
                                blnCellPropetiesToAllCells = True
                            End If
                        Else
                            ' For the other table types, adding a control to an existing cell
                            ' shows only the control properties.
                            objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                            .SelectedObject = objCellControlProperties
                            myfilterattribute = New CategoryAttribute("ControlProperties")
                            blnCellPropetiesToAllCells = True
                            grdProps.BrowsableAttributes = New AttributeCollection(New System.Attribute() _
                                            {myfilterattribute, New BrowsableAttribute(True)})
                        End If

                    ElseIf CellId = 0 And ControlId = 0 And (PropertyType = "AddControl" Or PropertyType = "TableCell") Then
                        ' A cell not yet stored: nothing is loaded, so the grid starts from the
                        ' class defaults (white background, Arial 10, width 0) and no filter is
                        ' set here.
                        objCellControlProperties = New CellControlProperties(TableId, CellId, ControlId, frmProps)
                        .SelectedObject = objCellControlProperties
                        blnCellPropetiesToAllCells = True
                    ElseIf PropertyType = "Table" Then
                        ' TableProperties finds its row by removing "tbl_" from the panel name, so
                        ' a panel named tbl_42 loads TableId 42. The all-cells checkbox stays
                        ' disabled in this branch unless an earlier call enabled the flag.
                        objTableProperties = New TableProperties(objControl)
                        .SelectedObject = objTableProperties
                    End If
                End If
            End With
            'Button
            With btnOK
                ' Anchored to the bottom right so it follows the corner when the tool window is
                ' resized; it starts 70 pixels in from the right edge and 90 pixels up from the
                ' bottom.
                .Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
                .Size = New Size(50, 25)
                .Location = New Point(intPropsWidth - 70, intPropsHeight - 90)
                .BackColor = Color.Gainsboro
                .Text = "OK"
            End With
            With chkCellPropetiesToAllCells
                .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
                .BackColor = Color.Transparent
                .Size = New Size(275, 25)
                .Location = New Point(10, intPropsHeight - 90)
                .Text = "Apply properties to all cells of table"
                ' Disabled unless one of the cell or control branches above set the flag.
                .Enabled = blnCellPropetiesToAllCells

            End With
            ' For AddControl the same checkbox means adding a control to every cell of the
            ' selected row, and btnOK_Click reads it that way.
            If PropertyType = "AddControl" Then
                chkCellPropetiesToAllCells.Text = "Add controls and Apply properties to all cells of row"
            Else
                chkCellPropetiesToAllCells.Text = "Apply properties to all cells of table"
            End If

            ' The handler takes no parameters; relaxed delegate conversion in Visual Basic lets it
            ' bind to the Click event.
            AddHandler btnOK.Click, AddressOf btnOK_Click

            With frmProps
                .Text = Title
                .Size = New Size(intPropsWidth, intPropsHeight)
                .BackColor = Color.White
                ' The shared grid is moved onto this new form each time the dialog is shown.
                .Controls.AddRange(New Control() {grdProps, btnOK, chkCellPropetiesToAllCells})
                ' Owner plus CenterParent centres the dialog over the designer form. ShowDialog
                ' returns once btnOK_Click closes the form or the user closes it.
                .Owner = frmCurrent
                .StartPosition = FormStartPosition.CenterParent
                .WindowState = FormWindowState.Normal
                .FormBorderStyle = FormBorderStyle.SizableToolWindow
                .ShowDialog()
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validates and saves according to PropertyType. Every failed check uses Exit Sub before the
    ''' form is closed, so the dialog stays open with the user's edits for correction.
    ''' </summary>
    Private Sub btnOK_Click()

        If PropertyType = "Table" Then
            ' The table path casts objControl in SaveTableProperties, so anything other than a
            ' TableLayoutPanel is refused here.
            If TypeOf (objControl) IsNot TableLayoutPanel Then
                MsgBox("UNABLE TO IDENTITY SELECTED TABLE CONTROL", vbInformation)
                Exit Sub
            End If
            ' A panel tagged "EVT" is an event table, as GetEnumTableType names it; it needs a
            ' StartSourceId above zero that exists in Source_Config.
            If objControl.Tag.ToString.Trim.ToUpper = "EVT" Then
                If objTableProperties.StartSourceId > 0 Then
                    strQuery = "SELECT * FROM Source_Config WHERE SourceId=" & objTableProperties.StartSourceId
                    MyDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                    If IsNothing(MyDatatable) Or MyDatatable.Rows.Count = 0 Then
                        MsgBox("SOURCEID NOT EXIST IN DATABASE, PLEASE ENTER CORRECT SOURCEID", vbInformation)
                        Exit Sub
                    End If
                Else
                    MsgBox("PLEASE ENTER SOURCEID, MANDATORY FOR EVENT TABLE", vbInformation)
                    Exit Sub
                End If
            End If
            ' SaveTableProperties returns False only when the alias is already used by another
            ' table, and the dialog then stays open.
            If Not SaveTableProperties() Then Exit Sub
        ElseIf PropertyType = "CellProperties" Or PropertyType = "AddControl" Or PropertyType = "TableCell" Then
            ' CellWidth is a Double, and a width of exactly zero formats as "0"; that is also the
            ' default for a cell not yet stored, so the user must enter a width first.
            If objCellControlProperties.CellWidth.ToString = "0" Then
                MsgBox("PLEASE ENTER CELL WIDTH", vbInformation)
                Exit Sub
            End If
            If PropertyType = "AddControl" Then
                ' Row-wide add: one cell and one control per column of the selected row.
                If chkCellPropetiesToAllCells.Checked Then
                    Dim ColCount As Integer = 0
                    strQuery = "SELECT * FROM Reports_Tables WHERE tableid=" & TableId
                    MyDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                    If MyDatatable.Rows.Count > 0 Then
                        ' TableCols is the stored column count and sets how many times the loop
                        ' below saves a cell.
                        ColCount = MyDatatable.Rows(0)("TableCols")
                        ' The width text is converted back to a number by Visual Basic. The check
                        ' assumes every column gets this same width: 30 with 4 columns gives 120
                        ' and is refused, while 25 with 4 columns gives exactly 100 and passes.
                        If objCellControlProperties.CellWidth.ToString * MyDatatable.Rows(0)("TableCols") > 100 Then
                            MsgBox("ALL COLUMNS TOTAL WIDTH CANNOT EXCEED 100", vbInformation)
                            Exit Sub
                        End If
                        ' Any control already stored in this row refuses the whole row-wide add,
                        ' so it never puts a second control into a cell.
                        strQuery = "SELECT RTCC.* FROM Reports_Tables_Cells RTC inner join Reports_Tables_Cells_Controls RTCC on RTC.Cellid=RTCC.Cellid WHERE tableid=" & TableId & " and RowNo=" & RowNo
                        MyDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                        If MyDatatable.Rows.Count > 0 Then
                            MsgBox("CONTROLS ALREADY EXISTS IN THIS ROW ,SO CANNOT INSERT CONTROL IN ALL CELLS", vbInformation)
                            Exit Sub
                        End If
                        ' Cell ids of the selected row; row intCol of this result is taken as the
                        ' cell of column intCol in the loop below.
                        Dim dt As DataTable = GetSQLiteDataTable("select Cellid from Reports_Tables_Cells RTC " &
                                                                 " where rowno=" & RowNo.ToString & " and tableid=" & TableId.ToString, _
                                                                 strConfigDBName, True)

                        ' Each pass sets ColumnNo, CellId and ControlId and then calls
                        ' SaveCellProperties, which reads those fields; the ids left by one pass
                        ' are reset at the start of the next.
                        For intCol As Integer = 0 To ColCount - 1
                            ColumnNo = intCol
                            If Table_Type = "SPT" Or Table_Type = "SUT" Or Table_Type = "DAT" Then
                                If dt.Rows.Count > 0 Then
                                    ' The cell already exists for these types, so its row is
                                    ' updated; ControlId 0 makes SaveControlProperties insert a
                                    ' new control instead of updating the previous column's
                                    ' control.
                                    CellId = dt.Rows(intCol)("Cellid")
                                    ControlId = 0
                                End If
                            Else
                                ' CellId 0 makes SaveCellProperties insert a new cell row and
                                ' panel for this column.
                                CellId = 0

                            End If
                            SaveCellProperties()
                        Next
                    End If
                Else
                    ' Single-cell add: SaveCellProperties inserts the cell when CellId is 0,
                    ' otherwise updates it where allowed, and then inserts or updates the control.
                    SaveCellProperties()
                End If
            End If
            ' Cell edit without the checkbox: only this cell's row is updated;
            ' SaveControlProperties exits at once for TableCell.
            If PropertyType = "TableCell" And chkCellPropetiesToAllCells.Checked = False Then
                SaveCellProperties()
            End If
            ' Cell edit applied table-wide: the same width limit as above, then one UPDATE
            ' covering every cell row of the table.
            If PropertyType = "TableCell" And chkCellPropetiesToAllCells.Checked = True Then
                strQuery = "SELECT * FROM Reports_Tables WHERE tableid=" & TableId
                MyDatatable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                If MyDatatable.Rows.Count > 0 Then
                    If objCellControlProperties.CellWidth.ToString * MyDatatable.Rows(0)("TableCols") > 100 Then
                        MsgBox("ALL COLUMNS TOTAL WIDTH CANNOT EXCEED 100", vbInformation)
                        Exit Sub
                    End If
                    SaveAllCellProperties()
                End If
            End If

        ElseIf PropertyType.ToString.Contains("ctl_") Then
            ' Control-only edits pass no panel, so the change shows on screen only when ControlId
            ' is set and the existing label can be found by its name.
            SaveControlProperties(Nothing)
        End If
        ' This is reached after every save path that does not Exit Sub before it. A table alias
        ' that another table uses keeps the dialog open.
        frmProps.Close()
        ' Cleared so the next ShowProperties call builds a new form.
        frmProps = Nothing
    End Sub

    ''' <summary>
    ''' Applies the edited row and column counts and the style sizes to the live panel first, then
    ''' checks that the alias is unique within the report, then writes the Reports_Tables row, and
    ''' finally sets a flow break if one was requested. ProcessStep records the stage reached, so an
    ''' error message names it as "PS-n". The method returns True even after an exception has been
    ''' shown, and also when objControl is not a panel, so in those cases the dialog still closes.
    ''' </summary>
    Private Function SaveTableProperties() As Boolean
        ProcessStep = 0

        If TypeOf (objControl) Is TableLayoutPanel Then
            Try

                Dim objTable As TableLayoutPanel = TryCast(objControl, TableLayoutPanel)

                ' RowCount and ColumnCount on TableProperties read and write this same panel, so
                ' the grid edits have already reached it; these lines assign the same values
                ' again.
                objTable.RowCount = objTableProperties.RowCount
                objTable.ColumnCount = objTableProperties.ColumnCount

                ' This is floating-point division stored into an Integer: 3 rows gives 33, 4 gives
                ' 25. A count of 0 gives infinity, the conversion throws, and the Catch below
                ' reports it with stage PS-0.
                intRowHeight = 100 / objTableProperties.RowCount
                intColumnWidth = 100 / objTableProperties.ColumnCount


                'Row and Column Styles
                ProcessStep = 1

                ' Rows get absolute heights equal to the percentage number, so 4 rows are 25
                ' pixels each. Existing styles are reused, missing ones are appended, and styles
                ' beyond the new count are left in place.
                For RowLoop As Integer = 0 To objTableProperties.RowCount - 1
                    If objTable.RowStyles.Count > RowLoop Then
                        objTable.RowStyles(RowLoop).SizeType = SizeType.Absolute
                        objTable.RowStyles(RowLoop).Height = intRowHeight
                    Else
                        objTable.RowStyles.Add(New RowStyle(SizeType.Absolute, intRowHeight))
                    End If

                Next

                ProcessStep = 2

                ' Columns split 100 percent evenly as percent styles, reusing or appending styles
                ' in the same way as the rows.
                For ColLoop As Integer = 0 To objTableProperties.ColumnCount - 1
                    If objTable.ColumnStyles.Count > ColLoop Then
                        objTable.ColumnStyles(ColLoop).SizeType = SizeType.Percent
                        objTable.ColumnStyles(ColLoop).Width = intColumnWidth
                    Else
                        objTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, intColumnWidth))
                    End If

                Next

                ProcessStep = 3

                If objTableProperties IsNot Nothing Then
                    ' An empty alias is not checked, so several tables may leave it blank.
                    If objTableProperties.TableAlias <> String.Empty Then
                        Dim ChkTable As DataTable
                        ' The alias goes through ReplaceStr1 here just as it does in the UPDATE
                        ' below, so it is compared in the form that is stored. The current table
                        ' is excluded, and only tables of the same report count as clashes.
                        strQuery = "SELECT TableSrNo,TableTitle FROM Reports_Tables WHERE ReportId=" & ReportId & " And TableId <> " & TableId & " AND TableAlias = '" & ReplaceStr1(objTableProperties.TableAlias).Trim & "'"
                        ChkTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                        If ChkTable.Rows.Count > 0 Then
                            ' The message names the clashing table by serial number, and also by
                            ' title when it has one.
                            If ChkTable.Rows(0)("TableTitle").ToString.Trim = "" Then
                                strQuery = "TABLE ALIAS ALREADY EXIST FOR THE TABLE SR. NO.:" & ChkTable.Rows(0)("TableSrNo").ToString
                            Else
                                strQuery = "TABLE ALIAS ALREADY EXIST FOR THE TABLE " & ChkTable.Rows(0)("TableTitle").ToString.ToUpper & " AND TABLE SR. NO.:" & ChkTable.Rows(0)("TableSrNo").ToString
                            End If
                            MsgBox(strQuery, vbInformation)
                            ChkTable.Dispose()
                            ' Returning here skips the database update and keeps the dialog open. The
                            ' row and column changes above have already been applied to the panel.
                            Return False
                        End If
                        ChkTable.Dispose()
                    End If
                End If
                ' Every grid value is written back whether or not it changed. Enum values go
                ' through GetEnumDescription, colours are stored by Name and read back with
                ' Color.FromName, fonts go through the FontConverter text, and free text goes
                ' through ReplaceStr1. The modifier columns take the login name and
                ' TranslateDateTime of the current time.
                strQuery = "UPDATE Reports_Tables SET TableSrNo='" & objTableProperties.TableIndex & "',TableRows='" & objTableProperties.RowCount & "',TableCols='" & objTableProperties.ColumnCount & "'
                   ,TableTitle='" & ReplaceStr1(objTableProperties.Text) & "',PageBreakAfter=" & GetEnumDescription(objTableProperties.PageBreak) & ",SpacingBefore=" & objTableProperties.SpacingBefore & ",SpacingAfter=" & objTableProperties.SpacingAfter & ",TableBorder=" & GetEnumDescription(objTableProperties.TableBorder) & ",TitleBgColor='" & objTableProperties.TitleBgColor.Name & "',TitleBorder=" & GetEnumDescription(objTableProperties.TitleBorder) & ",TitleColor='" & objTableProperties.TitleColor.Name & "',TitleFonts='" & cvt.ConvertToString(objTableProperties.TitleFonts) & "',TtitleAlignment=" & objTableProperties.TtitleAlignment & " ,SummarySectionDisplay='" & GetEnumDescription(objTableProperties.SummarySectionDisplay) & "'
                     ,TableFlowBreak='" & objTableProperties.TableFlowBreak & "'
                     ,SplitColRowsCount='" & objTableProperties.SplitTableRowCount & "'
                     ,PivotDateCols='" & objTableProperties.PivotDateCols & "',Table_Width_Type='" & GetEnumDescription(objTableProperties.TableWidthType) & "',StartSourceId=" & objTableProperties.StartSourceId & " ,CustomFunction='" & ReplaceStr1(objTableProperties.CustomFunction) & "' ,CustomFunction_Parameter='" & ReplaceStr1(objTableProperties.CustomFunctionParameter) & "',ChangeValue_ColumnNo=" & objTableProperties.ChangeValueColumnNo & "
                     ,GroupColumn='" & ReplaceStr1(objTableProperties.GroupColumnName) & "',GroupAlias='" & ReplaceStr1(objTableProperties.GroupAlias) & "',TableAlias='" & ReplaceStr1(objTableProperties.TableAlias) & "',GroupBgColor='" & objTableProperties.BgColor.Name & "',GroupBorder=" & GetEnumDescription(objTableProperties.Border) & "
                     ,GroupAlignment=" & objTableProperties.TextAlignment & ",GroupFonts='" & cvt.ConvertToString(objTableProperties.Fonts) & "',GroupColor='" & objTableProperties.Color.Name & "'
                   , ModifedBy='" & strLoginName & "',ModifedDate='" & TranslateDateTime(Now.ToString) & "' WHERE TableId=" & TableId

                UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)

                'Assigning Flow Break when table is defined with Horizontal Flow Break
                If objTableProperties.TableFlowBreak = Table_Flow_Break.Yes Then

                    Try
                        ' The section panel is named "flp" followed by ReportSection and can sit
                        ' anywhere under the owner form, since Find searches children too. If it
                        ' is missing, the index throws and the inner Catch skips the break without
                        ' a message.
                        Dim FlowSectionPanel As String = "flp" & ReportSection
                        flpSectionFlowPanel = CType(frmCurrent.Controls.Find(FlowSectionPanel, True)(0), FlowLayoutPanel)
                        ' Add a flow break to the FlowLayoutPanel
                        flpSectionFlowPanel.SetFlowBreak(objTable, True)


                    Catch ex As Exception
                    End Try

                End If

            Catch ex As Exception
                ' The caption adds the stage reached, so a failure while setting column styles
                ' shows "PS-2".
                MsgBox(ex.Message, vbInformation, strApplicationName & " PS-" & ProcessStep.ToString)
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Has two paths. With CellId 0 it inserts a Reports_Tables_Cells row, creates a
    ''' FlowLayoutPanel at (ColumnNo, RowNo) and then stores the control. Otherwise it updates the
    ''' cell row where allowed and passes the panel already at that position on to
    ''' SaveControlProperties. In both cases it then recomputes the table's pixel width from the
    ''' column percentages and reapplies the row heights.
    ''' </summary>
    Private Sub SaveCellProperties()
        Dim objTable As TableLayoutPanel = CType(objControl, TableLayoutPanel)
        Dim intColumnWidth As Integer = 0
        Dim flpTableFlowPanel As FlowLayoutPanel
        Dim FlowSectionPanel As String = "flp" & ReportSection
        ' The first match is taken without a check, so the section panel "flp" & ReportSection
        ' must exist on the owner form.
        flpTableFlowPanel = CType(frmCurrent.Controls.Find(FlowSectionPanel, True)(0), FlowLayoutPanel)
        ' Padding is stored as "left,top,right,bottom"; for example Padding(2,4,2,4) gives
        ' "2,4,2,4", which the CellControlProperties constructor splits on commas in the same
        ' order.
        strCellPadding = objCellControlProperties.CellPadding.Left
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Top
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Right
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Bottom

        If objCellControlProperties Is Nothing Then
            MsgBox("UNABLE TO IDENTIFY PROPERTIES. PLEASE TRY AGAIN", vbInformation)
            Exit Sub
        End If

        ' CellId 0 means the cell has no row yet, either because it was never saved or because the
        ' row-wide loop reset it.
        If CellId = 0 Then
            flpFlowLayoutPanel = New FlowLayoutPanel
            strQuery = "INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,RowSpan,ColumnNo,ColSpan,CellBgColor,CellBorder,CellAlignment,CellWidth, CellHeight,CellPadding,ControlAlignment,CellRotation,CreatedBy,ModifedBy,CellLeading,CellTextRise)"
            ' TableId, ReportId, RowNo and ColumnNo are written unquoted; the other values are
            ' quoted text.
            strQuery = strQuery & " VALUES (" & TableId & "," & ReportId & "," & RowNo & ""
            strQuery = strQuery & ",'" & objCellControlProperties.CellRowSpan & "'"
            strQuery = strQuery & "," & ColumnNo & ",'" & objCellControlProperties.CellColSpan & "'"
            strQuery = strQuery & ",'" & objCellControlProperties.BackColor.Name & "'"
            strQuery = strQuery & ",'" & GetEnumDescription(objCellControlProperties.CellBorder) & "'"
            strQuery = strQuery & ",'" & CInt(objCellControlProperties.CellAlignment) & "'"
            strQuery = strQuery & ",'" & objCellControlProperties.CellWidth & "'"
            strQuery = strQuery & ",'" & objCellControlProperties.CellHeight & "'"
            strQuery = strQuery & ",'" & strCellPadding & "'"
            strQuery = strQuery & ",'" & CInt(objCellControlProperties.ControlAligment) & "'"
            strQuery = strQuery & ",'" & objCellControlProperties.CellRotation & "'"
            strQuery = strQuery & ",'" & strLoginName & "','" & strLoginName & "','" & objCellControlProperties.CellLeading & "','" & objCellControlProperties.CellTextRise & "')"
            ' The return value becomes the new CellId; 0 is taken as a failed insert, and nothing
            ' is added to the panel.
            CellId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
            If CellId = 0 Then
                Exit Sub
            Else
                flpFlowLayoutPanel.BorderStyle = BorderStyle.None
                ' The panel name carries the new cell id, following the same id-in-name pattern as
                ' the "tbl_" tables and "lbl_" labels.
                flpFlowLayoutPanel.Name = "flp_" & CellId
                flpFlowLayoutPanel.Anchor = AnchorStyles.Top
                flpFlowLayoutPanel.FlowDirection = FlowDirection.TopDown
            End If
            'Add Row and column
            objTable.RowStyles.Add(New RowStyle)
            ' ColumnStyles is indexed directly, so a style must already exist for ColumnNo.
            ' RowStyles gets one appended first, and the 75-pixel height set here is later
            ' overwritten by SetTableProperties, which gives every row 100 / RowCount.
            objTable.ColumnStyles(ColumnNo).SizeType = SizeType.Percent
            objTable.RowStyles(RowNo).SizeType = SizeType.Absolute
            objTable.RowStyles(RowNo).Height = 75
            objTable.ColumnStyles(ColumnNo).Width = objCellControlProperties.CellWidth
            ' Requires the owner form to be a Report_Config; its ControlMouseDown handles clicks
            ' on the new cell.
            AddHandler flpFlowLayoutPanel.MouseDown, AddressOf CType(frmCurrent, Report_Config).ControlMouseDown
            objTable.Controls.Add(flpFlowLayoutPanel, ColumnNo, RowNo)
            ' Sized after it is added, to the table height minus 10 pixels.
            flpFlowLayoutPanel.Height = objTable.Height - 10

            ' In row-wide mode every new cell needs its own new control, so ControlId is reset
            ' before the control is saved.
            If chkCellPropetiesToAllCells.Checked Then
                ControlId = 0
            End If
            SaveControlProperties(flpFlowLayoutPanel)

        ElseIf CellId <> 0 Or Table_Type = "SPT" Or Table_Type = "SUT" Or Table_Type = "DAT" Then
            ' The cell row is rewritten only for cell edits or for split, summary and data tables;
            ' when a control is added to a cell of another table type, the stored cell values are
            ' left as they are.
            If PropertyType = "TableCell" Or Table_Type = "SPT" Or Table_Type = "SUT" Or Table_Type = "DAT" Then

                strQuery = "UPDATE Reports_Tables_Cells SET CellBgColor='" & objCellControlProperties.BackColor.Name & "'"
                strQuery = strQuery & ",CellBorder='" & GetEnumDescription(objCellControlProperties.CellBorder) & "'"
                strQuery = strQuery & ",CellAlignment='" & CInt(objCellControlProperties.CellAlignment) & "'"
                strQuery = strQuery & ",CellRotation='" & objCellControlProperties.CellRotation & "'"
                strQuery = strQuery & ",CellWidth='" & objCellControlProperties.CellWidth & "'"
                strQuery = strQuery & ",CellHeight='" & objCellControlProperties.CellHeight & "'"
                strQuery = strQuery & ",CellPadding='" & strCellPadding & "'"
                strQuery = strQuery & ",RowSpan='" & objCellControlProperties.CellRowSpan & "'"
                strQuery = strQuery & ",ColSpan='" & objCellControlProperties.CellColSpan & "'"
                strQuery = strQuery & ",ControlAlignment='" & CInt(objCellControlProperties.ControlAligment) & "'"
                strQuery = strQuery & ",CellLeading='" & objCellControlProperties.CellLeading & "'"
                strQuery = strQuery & ",CellTextRise='" & objCellControlProperties.CellTextRise & "'"
                strQuery = strQuery & " WHERE CellId=" & CellId

                UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
            End If
            ' Relies on the FlowLayoutPanel that was placed at this position when the cell was
            ' created.
            flpFlowLayoutPanel = CType(objTable.GetControlFromPosition(ColumnNo, RowNo), FlowLayoutPanel)
            SaveControlProperties(flpFlowLayoutPanel)

        End If
        'Assigning Column % Value when changed
        For ColLoop As Integer = 0 To objTable.ColumnCount - 1
            Try
                intColumnWidth = intColumnWidth + objTable.ColumnStyles(ColLoop).Width
            Catch ex As Exception
                intColumnWidth = 0
            End Try
        Next
        ' The table takes that share of the section panel, so a sum of 80 on an 800-pixel section
        ' gives a 640-pixel table; a sum of 0 leaves the width unchanged.
        If intColumnWidth > 0 Then objTable.Width = CInt(flpTableFlowPanel.Width * (intColumnWidth / 100))
        ' Reapplies this cell's column width and equal row heights to the live panel.
        SetTableProperties(objTable)
        bgColors(0, 1) = Color.Red
    End Sub

    ''' <summary>
    ''' One UPDATE keyed on TableId copies the grid's cell values, spans and width included, into
    ''' every cell row of the table. On screen only the selected cell's column gets the new width,
    ''' through SetTableProperties, and no control is saved on this path.
    ''' </summary>
    Private Sub SaveAllCellProperties()
        Dim objTable As TableLayoutPanel = CType(objControl, TableLayoutPanel)
        Dim intColumnWidth As Integer = 0
        Dim flpTableFlowPanel As FlowLayoutPanel
        Dim FlowSectionPanel As String = "flp" & ReportSection
        flpTableFlowPanel = CType(frmCurrent.Controls.Find(FlowSectionPanel, True)(0), FlowLayoutPanel)
        strCellPadding = objCellControlProperties.CellPadding.Left
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Top
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Right
        strCellPadding = strCellPadding & "," & objCellControlProperties.CellPadding.Bottom

        If objCellControlProperties Is Nothing Then
            MsgBox("UNABLE TO IDENTIFY PROPERTIES. PLEASE TRY AGAIN", vbInformation)
            Exit Sub
        End If

        ' Only table-wide cell edits write to the database here; for other property types this
        ' method changes only the live layout.
        If PropertyType = "TableCell" Then
            strQuery = "UPDATE Reports_Tables_Cells SET CellBgColor='" & objCellControlProperties.BackColor.Name & "'"
            strQuery = strQuery & ",CellBorder='" & GetEnumDescription(objCellControlProperties.CellBorder) & "'"
            strQuery = strQuery & ",CellAlignment='" & CInt(objCellControlProperties.CellAlignment) & "'"
            strQuery = strQuery & ",CellRotation='" & objCellControlProperties.CellRotation & "'"
            strQuery = strQuery & ",CellWidth='" & objCellControlProperties.CellWidth & "'"
            strQuery = strQuery & ",CellHeight='" & objCellControlProperties.CellHeight & "'"
            strQuery = strQuery & ",CellPadding='" & strCellPadding & "'"
            strQuery = strQuery & ",RowSpan='" & objCellControlProperties.CellRowSpan & "'"
            strQuery = strQuery & ",ColSpan='" & objCellControlProperties.CellColSpan & "'"
            strQuery = strQuery & ",ControlAlignment='" & CInt(objCellControlProperties.ControlAligment) & "'"
            strQuery = strQuery & ",CellLeading='" & objCellControlProperties.CellLeading & "'"
            strQuery = strQuery & ",CellTextRise='" & objCellControlProperties.CellTextRise & "'"
            strQuery = strQuery & " WHERE TableId=" & TableId

            UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
        End If
        flpFlowLayoutPanel = CType(objTable.GetControlFromPosition(ColumnNo, RowNo), FlowLayoutPanel)
        'Assigning Column % Value when changed
        For ColLoop As Integer = 0 To objTable.ColumnCount - 1
            Try
                intColumnWidth = intColumnWidth + objTable.ColumnStyles(ColLoop).Width
            Catch ex As Exception
                intColumnWidth = 0
            End Try
        Next
        ' Uses the same width calculation as in SaveCellProperties: the sum of column percentages
        ' scales the section panel's width.
        If intColumnWidth > 0 Then objTable.Width = CInt(flpTableFlowPanel.Width * (intColumnWidth / 100))
        SetTableProperties(objTable)

        bgColors(0, 1) = Color.Red

    End Sub

    ''' <summary>
    ''' Exits at once for cell-only edits. With ControlId 0 it inserts a
    ''' Reports_Tables_Cells_Controls row, then its tag row, and adds a Label named "lbl_" plus the
    ''' new id to the given panel. Otherwise it updates the control type, relabels the existing
    ''' label, and updates the tag row. Every exception is caught and ignored, so a failure leaves
    ''' whatever steps already ran.
    ''' </summary>
    Private Sub SaveControlProperties(ByVal objPanel As FlowLayoutPanel)
        Try
            If PropertyType = "TableCell" Then
                Exit Sub
            End If
            If ControlId = 0 Then
                strQuery = "INSERT INTO Reports_Tables_Cells_Controls (CellId,ReportId,ControlType)"
                ' The control type is stored as its integer value, and the constructor reads it
                ' back with CInt.
                strQuery = strQuery & " VALUES (" & CellId & "," & ReportId & "," & CInt(objCellControlProperties.ControlType) & ")"
                ' The new id replaces the ControlId field, so a later save on this instance
                ' updates this control instead of inserting another, unless the caller resets it.
                ControlId = InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                ' The tag row, linked by ControlId, holds the visible settings: trimmed text,
                ' colour name, font text and format.
                strQuery = "INSERT INTO Reports_Tables_Cells_Controls_Tags("
                strQuery = strQuery + "ControlId,ReportId,ControlText,ControlColor,ControlFonts,ControlFormat)"
                strQuery = strQuery & " VALUES (" & ControlId & "," & ReportId & ""
                strQuery = strQuery & ",'" & ReplaceStr1(objCellControlProperties.Text.Trim) & "'"
                strQuery = strQuery & ",'" & objCellControlProperties.ForeColor.Name & "'"
                strQuery = strQuery & ",'" & cvt.ConvertToString(objCellControlProperties.Fonts) & "'"
                strQuery = strQuery & ",'" & ReplaceStr1(objCellControlProperties.DateFormat) & "')"

                InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)
                lblLabel = New Label()
                lblLabel.Name = "lbl_" & ControlId.ToString
                lblLabel.AutoSize = True
                ' An empty text shows the name GetControlType gives for the control type, so the
                ' designer still displays something in the cell.
                If objCellControlProperties.Text <> String.Empty Then
                    lblLabel.Text = objCellControlProperties.Text
                Else
                    lblLabel.Text = GetControlType(objCellControlProperties.ControlType)
                End If
                ' Uses the same designer mouse-down handler as the cell panels, so the label can
                ' be selected.
                AddHandler lblLabel.MouseDown, AddressOf CType(frmCurrent, Report_Config).ControlMouseDown

                'Add Controls to Table
                objPanel.Controls.Add(lblLabel)
            Else
                'Update Control
                strQuery = " UPDATE Reports_Tables_Cells_Controls Set ControlType='" & CInt(objCellControlProperties.ControlType) & "'"
                strQuery = strQuery & " WHERE ControlId = " & ControlId
                lblLabel = New Label()
                ' Searches the whole owner form by name; if no label has that name the index
                ' throws, the Catch ends the save, and neither the control row nor the tag row is
                ' updated.
                lblLabel = CType(frmCurrent.Controls.Find("lbl_" & ControlId.ToString, True)(0), Label)
                If objCellControlProperties.Text <> String.Empty Then
                    lblLabel.Text = objCellControlProperties.Text
                Else
                    lblLabel.Text = GetControlType(objCellControlProperties.ControlType)
                End If

                ' The tag row is updated only when the control update reports exactly one affected
                ' row.
                If UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True) = 1 Then
                    strQuery = "UPDATE Reports_Tables_Cells_Controls_Tags SET "
                    strQuery = strQuery & " ControlText='" & ReplaceStr1(objCellControlProperties.Text.Trim) & "'"
                    strQuery = strQuery & ",ControlColor='" & objCellControlProperties.ForeColor.Name & "'"
                    strQuery = strQuery & ",ControlFonts='" & cvt.ConvertToString(objCellControlProperties.Fonts) & "'"

                    strQuery = strQuery & ",ControlText='" & ReplaceStr1(objCellControlProperties.Text.Trim) & "'"
                    strQuery = strQuery & ",ControlFormat = '" & ReplaceStr1(objCellControlProperties.DateFormat) & "'"
                    strQuery = strQuery & ",ModifedBy = '" & strLoginName & "'"

                    ' Only tag rows with no UnitId are changed, so rows stored for a specific unit
                    ' keep their own values.
                    strQuery = strQuery & " WHERE ControlId=" & ControlId & " AND UnitId IS NULL"
                    UpdateSQLLiteTabelQuery(strQuery, strConfigDBName, True)
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Gives the selected column the grid's cell width as a percent, then gives every row an
    ''' absolute height of 100 / RowCount (4 rows gives 25 pixels each), appending styles for rows
    ''' that have none.
    ''' </summary>
    Private Sub SetTableProperties(ByVal Table As TableLayoutPanel)

        Table.ColumnStyles(ColumnNo).SizeType = SizeType.Percent
        Table.ColumnStyles(ColumnNo).Width = objCellControlProperties.CellWidth

        Dim objCellControl As Control = Table.GetControlFromPosition(ColumnNo, RowNo)
        intRowHeight = 100 / Table.RowCount

        For RowLoop = 0 To Table.RowCount - 1
            ' A row past the table's row styles has none yet, and one is added for it.
            objRowStyle = If(RowLoop < Table.RowStyles.Count, Table.RowStyles(RowLoop), Nothing)

            If objRowStyle Is Nothing Then
                objRowStyle = New RowStyle
                objRowStyle.SizeType = SizeType.Absolute
                objRowStyle.Height = intRowHeight
                Table.RowStyles.Add(objRowStyle)
            Else
                objRowStyle.SizeType = SizeType.Absolute
                objRowStyle.Height = intRowHeight
            End If

        Next

        ' Refresh repaints the panel with the new styles at once.
        Table.Refresh()
    End Sub

    Private Sub Table_CellPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.TableLayoutCellPaintEventArgs)
        If e.Row = RowNo And e.Column = ColumnNo Then

        End If
    End Sub

    ''' <summary>
    ''' scalePercent is a percentage, so a 200×100 size at 50 becomes 100×50, rounded by CInt. The
    ''' early return compares against 1, not 100; a value of 100 still runs the formula and gives
    ''' the same size.
    ''' </summary>
    Public Shared Function Scale(ByVal size As Size, ByVal scalePercent As Single) As Size
        If Math.Abs(scalePercent - 1) < Single.Epsilon Then
            Return size
        End If
        Dim scaledHeight As Int32 = CInt((size.Height * (scalePercent / 100.0F)))
        Dim scaledWidth As Int32 = CInt((size.Width * (scalePercent / 100.0F)))
        Return New Size(scaledWidth, scaledHeight)
    End Function

#Region "TableProperties"
    ''' <summary>
    ''' Grid view of one Reports_Tables row. Most properties only hold values loaded by the
    ''' constructor and written by SaveTableProperties, but RowCount and ColumnCount read and write
    ''' the live panel directly, so editing them in the grid changes the panel before OK is pressed.
    ''' </summary>
    Private Class TableProperties
        Private _Table As TableLayoutPanel
        Private Table_Index As Integer
        Private Table_Border As Integer = 0
        Private Table_Title As String = String.Empty
        Private GroupTable_Col_Name As String = String.Empty
        Private GroupTable_Alias As String = String.Empty
        Private MyDataTable As DataTable
        ''' <summary>
        ''' These defaults stay in force when no panel is given or its row is not found.
        ''' </summary>
        Private Spacing_Before As Integer = 5
        Private Spacing_After As Integer = 0
        Private Table_Page_Break As Integer = 0
        Private Split_Col_Rows_Count As Integer = 25
        Private Pivot_Date_Cols As Integer = 1
        Private Summary_Section As Summary_Display = 0
        Private TableFlow_Break As Table_Flow_Break = 0
        Private Table_Width_Type As Table_Width_Type = 0
        Private Start_SourceId As Integer = 0
        ''' <summary>
        ''' Holds the display name from GetEnumTableType, such as "Data Table", not the stored code.
        ''' </summary>
        Private Table_Type1 As String = ""
        Private Table_Alias As String = ""
        Private Custom_Function As String = String.Empty
        Private Custom_Function_Parameter As String = String.Empty
        Private ChangeValue_ColumnNo As Integer = 0
        Private Title_BgColor As Color = Color.White
        Private Title_Border As Cell_Border = Cell_Border.NO_BORDER
        Private Ttitle_Alignment As ContentAlignment = ContentAlignment.MiddleLeft
        Private Title_Fonts As Font = New Font("Arial", 10, FontStyle.Regular)
        Private Title_Color As Color = Color.Black
        Private GroupTable_BgColor As Color = Color.White
        Private GroupTable_Border As Cell_Border = Cell_Border.NO_BORDER
        Private GroupTable_Alignment As ContentAlignment = ContentAlignment.MiddleLeft
        Private GroupTable_Fonts As Font = New Font("Arial", 10, FontStyle.Regular)
        Private GroupTable_Color As Color = Color.Black

        'Needed to use Font Converter of Framework
        Dim cvt = New System.Drawing.FontConverter()

        Public Sub New(ByRef objTableLayoutPanel As TableLayoutPanel)
            _Table = objTableLayoutPanel

            If _Table IsNot Nothing Then

                ' The TableId is taken from the panel name, so the name must be "tbl_" followed by
                ' the id.
                MyDataTable = GetSQLiteDataTable("SELECT * FROM Reports_Tables WHERE TableId=" & _Table.Name.ToString.Replace("tbl_", String.Empty), strConfigDBName, True)
                If MyDataTable.Rows.Count > 0 Then
                    ' Appending "" turns a DBNull text column into an empty string, while the CInt
                    ' columns below need a stored value.
                    Text = MyDataTable.Rows(0)("TableTitle") & ""
                    Table_Index = CInt(MyDataTable.Rows(0)("TableSrNo"))
                    Table_Border = CInt(MyDataTable.Rows(0)("TableBorder"))
                    Table_Page_Break = CInt(MyDataTable.Rows(0)("PageBreakAfter"))
                    Split_Col_Rows_Count = CInt(MyDataTable.Rows(0)("SplitColRowsCount"))
                    Pivot_Date_Cols = CInt(MyDataTable.Rows(0)("PivotDateCols"))
                    Spacing_After = CInt(MyDataTable.Rows(0)("SpacingAfter"))
                    Spacing_Before = CInt(MyDataTable.Rows(0)("SpacingBefore"))
                    SummarySectionDisplay = GetEnumSummaryDisplay(MyDataTable.Rows(0)("SummarySectionDisplay") & "")
                    TableFlow_Break = CInt(MyDataTable.Rows(0)("TableFlowBreak"))
                    TableWidthType = GetEnumTableWidthType(MyDataTable.Rows(0)("Table_Width_Type") & "")
                    TableType = GetEnumTableType(MyDataTable.Rows(0)("TableType") & "")
                    TableAlias = MyDataTable.Rows(0)("TableAlias") & ""
                    Start_SourceId = CInt(MyDataTable.Rows(0)("StartSourceId"))
                    Custom_Function = MyDataTable.Rows(0)("CustomFunction") & ""
                    Custom_Function_Parameter = MyDataTable.Rows(0)("CustomFunction_Parameter") & ""
                    ChangeValue_ColumnNo = CInt(MyDataTable.Rows(0)("ChangeValue_ColumnNo"))
                    ' Optional styling columns fall back to the defaults when empty; for example
                    ' an empty TitleColor gives black.
                    If (MyDataTable.Rows(0)("TitleBgColor") & "") <> String.Empty Then
                        ' Reverses the .Name written on save, so "Red" gives Color.Red.
                        Title_BgColor = Color.FromName(CStr(MyDataTable.Rows(0)("TitleBgColor")))
                    Else
                        Title_BgColor = Color.White
                    End If
                    If (MyDataTable.Rows(0)("TitleBorder") & "") <> String.Empty Then
                        Title_Border = GetEnumCellBorder(CInt(MyDataTable.Rows(0)("TitleBorder")))
                    Else
                        Title_Border = Cell_Border.NO_BORDER
                    End If
                    If (MyDataTable.Rows(0)("TitleColor") & "") <> String.Empty Then
                        Title_Color = Color.FromName(CStr(MyDataTable.Rows(0)("TitleColor")))
                    Else
                        Title_Color = Color.Black
                    End If
                    If (MyDataTable.Rows(0)("TitleFonts") & "") <> String.Empty Then
                        ' TryCast gives Nothing if the converted value is not a Font, instead of
                        ' throwing.
                        Title_Fonts = TryCast(cvt.ConvertFromString(MyDataTable.Rows(0)("TitleFonts").ToString), Font)
                    Else
                        Title_Fonts = New Font("Arial", 10, FontStyle.Regular)
                    End If
                    If (MyDataTable.Rows(0)("TtitleAlignment") & "") <> String.Empty Then
                        ' Alignments are stored as numbers and cast back to ContentAlignment.
                        Ttitle_Alignment = CInt(MyDataTable.Rows(0)("TtitleAlignment"))
                    Else
                        Ttitle_Alignment = ContentAlignment.MiddleLeft
                    End If

                    GroupTable_Col_Name = MyDataTable.Rows(0)("GroupColumn") & ""
                    GroupTable_Alias = MyDataTable.Rows(0)("GroupAlias") & ""

                    If (MyDataTable.Rows(0)("GroupBgColor") & "") <> String.Empty Then
                        GroupTable_BgColor = Color.FromName(CStr(MyDataTable.Rows(0)("GroupBgColor")))
                    Else
                        GroupTable_BgColor = Color.White
                    End If
                    If (MyDataTable.Rows(0)("GroupBorder") & "") <> String.Empty Then
                        GroupTable_Border = GetEnumCellBorder(CInt(MyDataTable.Rows(0)("GroupBorder")))
                    Else
                        GroupTable_Border = Cell_Border.NO_BORDER
                    End If
                    If (MyDataTable.Rows(0)("GroupAlignment") & "") <> String.Empty Then
                        GroupTable_Alignment = CInt(MyDataTable.Rows(0)("GroupAlignment"))
                    Else
                        GroupTable_Alignment = ContentAlignment.MiddleLeft
                    End If
                    If (MyDataTable.Rows(0)("GroupFonts") & "") <> String.Empty Then
                        GroupTable_Fonts = TryCast(cvt.ConvertFromString(MyDataTable.Rows(0)("GroupFonts").ToString), Font)
                    Else
                        GroupTable_Fonts = New Font("Arial", 10, FontStyle.Regular)
                    End If
                    If (MyDataTable.Rows(0)("GroupColor") & "") <> String.Empty Then
                        GroupTable_Color = Color.FromName(CStr(MyDataTable.Rows(0)("GroupColor")))
                    Else
                        GroupTable_Color = Color.Black
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Only "D" maps to User_Defined. Any other value, including an empty one, gives Auto.
        ''' </summary>
        Public Function GetEnumTableWidthType(ByVal TableWidthType As String) As Table_Width_Type
            If TableWidthType = "D" Then
                Return Table_Width_Type.User_Defined
            Else
                Return Table_Width_Type.Auto
            End If
        End Function

        ''' <summary>
        ''' Maps a stored type code to its display name; any other code returns Nothing, because no
        ''' branch matches and the function ends without a return value.
        ''' </summary>
        Public Function GetEnumTableType(ByVal Table_Type As String) As String
            If Table_Type = "DAT" Then
                Return "Data Table"
            ElseIf Table_Type = "STD" Then
                Return "Standard Table"
            ElseIf Table_Type = "SUT" Then
                Return "Summary Table"
            ElseIf Table_Type = "SPT" Then
                Return "Split Table"
            ElseIf Table_Type = "DPT" Then
                Return "Date Pivot Table"
            ElseIf Table_Type = "MKT" Then
                Return "MKT Table"
            ElseIf Table_Type = "EVT" Then
                Return "Event Table"
            ElseIf Table_Type = "DYT" Then
                Return "Dynamic Table"
            ElseIf Table_Type = "GPT" Then
                Return "Group Table"
            End If
        End Function

        <Category("Display"), _
       Description("Defines the Table Rows")> _
        Public Property RowCount() As Integer
            Get
                ' Reads and writes the live panel, not a field, so the value is never copied from
                ' the Reports_Tables row.
                Return _Table.RowCount
            End Get
            Set(ByVal value As Integer)
                _Table.RowCount = value
            End Set
        End Property

        <Category("Display"), _
       Description("Defines the Table Columns")> _
        Public Property ColumnCount() As Integer
            Get
                Return _Table.ColumnCount
            End Get
            Set(ByVal value As Integer)
                _Table.ColumnCount = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines the Table Border")> _
         Public Property TableBorder() As Table_Border
            Get
                ' Stored in an Integer field and exposed as the Table_Border enum, converted
                ' implicitly in both directions; the constructor fills it from TableBorder with
                ' CInt.
                TableBorder = Table_Border
            End Get
            Set(ByVal value As Table_Border)
                Table_Border = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines the Table Sr. No.")> _
         Public Property TableIndex() As Integer
            Get
                Return Table_Index
            End Get
            Set(ByVal value As Integer)
                Table_Index = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines Row Span for the Selected Cell")> _
         Public Property SpacingBefore() As Integer
            Get
                Return Spacing_Before
            End Get
            Set(ByVal value As Integer)
                Spacing_Before = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines Spacing After ")> _
         Public Property SpacingAfter() As Integer
            Get
                Return Spacing_After
            End Get
            Set(ByVal value As Integer)
                Spacing_After = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines the Page After the selected Table")> _
         Public Property PageBreak() As Page_Break
            Get
                ' Like TableBorder, an Integer field exposed as the Page_Break enum.
                PageBreak = Table_Page_Break
            End Get
            Set(ByVal value As Page_Break)
                Table_Page_Break = value
            End Set
        End Property

        <Category("Display"),
        Description("Application to Summary Section ")> _
         Public Property SummarySectionDisplay() As Summary_Display
            Get
                Return Summary_Section
            End Get
            Set(ByVal value As Summary_Display)
                Summary_Section = value
            End Set
        End Property

        <Category("Display"),
        Description("Defines the Flow Break After Table. Applicable only when Section Control Aligment is Horizontal")> _
         Public Property TableFlowBreak() As Table_Flow_Break
            Get
                ' A Yes here makes SaveTableProperties set a flow break after the panel in the
                ' section's FlowLayoutPanel.
                Return TableFlow_Break
            End Get
            Set(ByVal value As Table_Flow_Break)
                TableFlow_Break = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines No. of Rows for Split Table")> _
        Public Property SplitTableRowCount() As Integer
            Get
                Return Split_Col_Rows_Count
            End Get
            Set(ByVal value As Integer)
                Split_Col_Rows_Count = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines No. of Cols for Date & Time for Pivot Date Table")> _
        Public Property PivotDateCols() As Integer
            Get
                Return Pivot_Date_Cols
            End Get
            Set(ByVal value As Integer)
                Pivot_Date_Cols = value
            End Set
        End Property

        <Category("Display"), _
        Description("Applicable When Filter Tag's ")> _
         Public Property TableWidthType() As Table_Width_Type
            Get
                Return Table_Width_Type
            End Get
            Set(ByVal value As Table_Width_Type)
                Table_Width_Type = value
            End Set
        End Property

        <Category("Display"), _
        Description("Table's Type ")> _
         Public Property TableType() As String
            Get
                Return Table_Type1
            End Get
            Set(ByVal value As String)
                Table_Type1 = value
            End Set
        End Property

        <Category("Display"), _
        Description("Table's Alias ")> _
         Public Property TableAlias() As String
            Get
                Return Table_Alias
            End Get
            Set(ByVal value As String)
                Table_Alias = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines Start SourceId ")> _
        Public Property StartSourceId() As Integer
            Get
                ' For a panel tagged "EVT", btnOK_Click requires this to be above zero and present
                ' in Source_Config.
                Return Start_SourceId
            End Get
            Set(ByVal value As Integer)
                Start_SourceId = value
            End Set
        End Property

        <Category("Display"), _
        Description("Defines Custom Function Name "), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property CustomFunction() As String
            Get
                Return Custom_Function
            End Get
            Set(ByVal value As String)
                Custom_Function = value
            End Set
        End Property

        <Category("Display"), _
        Description("In Order To Define Kindly Refer CustomFunction.txt File In Application Root Folder "), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
        Public Property CustomFunctionParameter() As String
            Get
                Return Custom_Function_Parameter
            End Get
            Set(ByVal value As String)
                Custom_Function_Parameter = value
            End Set
        End Property

        <Category("Display"), _
        Description("Enter Column No. Which is First Record Display In Output On Every Value Change ")> _
         Public Property ChangeValueColumnNo() As Integer
            Get
                Return ChangeValue_ColumnNo
            End Get
            Set(ByVal value As Integer)
                ChangeValue_ColumnNo = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines the Title Background Color")> _
          Public Property TitleBgColor() As Color
            Get
                Return Title_BgColor
            End Get
            Set(ByVal value As Color)
                Title_BgColor = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines the Title Cell Border")> _
          Public Property TitleBorder() As Cell_Border
            Get
                Return Title_Border
            End Get
            Set(ByVal value As Cell_Border)
                Title_Border = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines the Title Content Alignment")> _
          Public Property TtitleAlignment() As ContentAlignment
            Get
                Return Ttitle_Alignment
            End Get
            Set(ByVal value As ContentAlignment)
                Ttitle_Alignment = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines the Title Content Fonts")> _
          Public Property TitleFonts() As Font
            Get
                Return Title_Fonts
            End Get
            Set(ByVal value As Font)
                Title_Fonts = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines the Title Content Fore Color")> _
          Public Property TitleColor() As Color
            Get
                Return Title_Color
            End Get
            Set(ByVal value As Color)
                Title_Color = value
            End Set
        End Property

        <Category("Table Title Settings"), _
          Description("Defines Title Text"), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
          Public Property Text() As String
            Get
                Return Table_Title
            End Get
            Set(ByVal value As String)
                Table_Title = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines the GroupTable Background Color")> _
          Public Property BgColor() As Color
            Get
                Return GroupTable_BgColor
            End Get
            Set(ByVal value As Color)
                GroupTable_BgColor = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines the Group Table Cell Border")> _
          Public Property Border() As Cell_Border
            Get
                Return GroupTable_Border
            End Get
            Set(ByVal value As Cell_Border)
                GroupTable_Border = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines the Group Table Content Alignment")> _
          Public Property TextAlignment() As ContentAlignment
            Get
                Return GroupTable_Alignment
            End Get
            Set(ByVal value As ContentAlignment)
                GroupTable_Alignment = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines the Group Table Content Fonts")> _
          Public Property Fonts() As Font
            Get
                Return GroupTable_Fonts
            End Get
            Set(ByVal value As Font)
                GroupTable_Fonts = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines the Group Table Content Fore Color")> _
          Public Property Color() As Color
            Get
                Return GroupTable_Color
            End Get
            Set(ByVal value As Color)
                GroupTable_Color = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines Group Table  Column Name"), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
          Public Property GroupColumnName() As String
            Get
                Return GroupTable_Col_Name
            End Get
            Set(ByVal value As String)
                GroupTable_Col_Name = value
            End Set
        End Property

        <Category("Group Table Settings"), _
          Description("Defines Group Table  Alias"), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
          Public Property GroupAlias() As String
            Get
                Return GroupTable_Alias
            End Get
            Set(ByVal value As String)
                GroupTable_Alias = value
            End Set
        End Property

    End Class
#End Region


#Region "Cell & Control Properties"

    ''' <summary>
    ''' Grid view of one cell and its control. Properties in the "CellProperties" category map to
    ''' Reports_Tables_Cells columns, and those in "ControlProperties" map to the control and tag
    ''' rows; ShowProperties filters on these two category names. The constructor loads control
    ''' values when ControlId &gt; 0 and cell values only when CellId &gt; 0 with ControlId = 0,
    ''' never both, so the unloaded group keeps its defaults.
    ''' </summary>
    Private Class CellControlProperties
        Private Table As TableLayoutPanel
        Private Cell_BackColor As Color = Color.White
        Private Cell_Alignment As ContentAlignment = ContentAlignment.MiddleLeft
        Private Cell_Padding As Padding = New Padding(0, 0, 0, 0)
        Private MyCellWidth As Double
        Private MyCellHeight As Double
        Private MyCellTextRise As Double
        Private MyCellLeading As Double
        Private MyControlType As Control_Type
        Private MyControl_Alignment As Control_Aligment = Control_Aligment.VERTICAL
        Private lngRecordId As Long
        Private Fore_Color As Color = Color.Black
        Private Text_Fonts As Font = New Font("Arial", 10, FontStyle.Regular)
        Private MyCellBorder As Cell_Border = Cell_Border.NO_BORDER
        ''' <summary>
        ''' Default format used when no control row was loaded; it is saved into ControlFormat.
        ''' </summary>
        Private Date_Time As String = "dd/MM/yyyy HH:mm:ss"
        Private strFormulaField() As String
        Private Text_String As String = String.Empty
        Private Text_Formula As String = String.Empty
        Private Text_Color_Formula As String = String.Empty
        Private Text_Font_Formula As String = String.Empty
        Private Cell_RowSpan As Integer = 0
        Private Cell_ColSpan As Integer = 0
        Private Cell_Rotation As Integer = 0
        Private MyDataTable As DataTable
        Private strQuery As String
        Dim multiLineStr As String = String.Empty
        Private frmgrid As Form

        'Needed to use Font Converter of Framework
        Dim cvt = New System.Drawing.FontConverter()

        ''' <summary>
        ''' Loads from the configuration database by id; with both ids at 0 nothing is read and
        ''' every property keeps its default.
        ''' </summary>
        Public Sub New(ByVal TableId As Long, ByVal CellId As Long, ByVal ControlId As Long,
                       ByVal ObjCurrentForm As Form)
            frmgrid = ObjCurrentForm

            If ControlId > 0 Then
                ' LEFT OUTER JOIN keeps the control row even when it has no tag row.
                strQuery = "SELECT * From Reports_Tables_Cells_Controls RCC LEFT OUTER JOIN 
                Reports_Tables_Cells_Controls_Tags RCCT ON RCC.ControlId=RCCT.ControlId
                WHERE RCC.ControlId=" & ControlId.ToString
                MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                If MyDataTable.Rows.Count > 0 Then
                    MyControlType = CInt(MyDataTable.Rows(0)("ControlType"))
                    Fore_Color = Color.FromName(CStr(MyDataTable.Rows(0)("ControlColor")))
                    Text_Fonts = TryCast(cvt.ConvertFromString(MyDataTable.Rows(0)("ControlFonts").ToString), Font)
                    Text = MyDataTable.Rows(0)("ControlText") & ""
                    Date_Time = MyDataTable.Rows(0)("ControlFormat") & ""
                    Text_Formula = MyDataTable.Rows(0)("ReplaceTextCondition") & ""
                    Text_Font_Formula = MyDataTable.Rows(0)("ReplaceFontCondition") & ""
                    Text_Color_Formula = MyDataTable.Rows(0)("ReplaceColorCondition") & ""
                End If
                ' The table is released after reading because only the copied values are kept.
                If MyDataTable IsNot Nothing Then MyDataTable.Dispose()
            End If
            ' If cell id is > 0 and control Id is 0 means only requirement is of cell properties

            If CellId > 0 And ControlId = 0 Then

                strQuery = "SELECT * From Reports_Tables_Cells WHERE CellId=" & CellId.ToString
                MyDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                If MyDataTable.Rows.Count > 0 Then
                    ' Every cell column read here goes through CInt or CDbl, so each needs a
                    ' stored numeric value.
                    Cell_RowSpan = CInt(MyDataTable.Rows(0)("RowSpan"))
                    Cell_ColSpan = CInt(MyDataTable.Rows(0)("ColSpan"))
                    Cell_BackColor = Color.FromName(CStr(MyDataTable.Rows(0)("CellBgColor")))
                    MyCellBorder = GetEnumCellBorder(CInt(MyDataTable.Rows(0)("CellBorder")))
                    Cell_Alignment = CInt(MyDataTable.Rows(0)("CellAlignment"))
                    Cell_Rotation = CInt(MyDataTable.Rows(0)("CellRotation"))
                    MyCellWidth = CDbl(MyDataTable.Rows(0)("CellWidth"))
                    MyCellHeight = CDbl(MyDataTable.Rows(0)("CellHeight"))
                    ' Splits the "left,top,right,bottom" text written by SaveCellProperties;
                    ' "2,4,2,4" gives left 2, top 4, right 2, bottom 4.
                    Cell_Padding.Left = CInt(MyDataTable.Rows(0)("CellPadding").ToString.Split(",")(0))
                    Cell_Padding.Top = CInt(MyDataTable.Rows(0)("CellPadding").ToString.Split(",")(1))
                    Cell_Padding.Right = CInt(MyDataTable.Rows(0)("CellPadding").ToString.Split(",")(2))
                    Cell_Padding.Bottom = CInt(MyDataTable.Rows(0)("CellPadding").ToString.Split(",")(3))
                    MyControl_Alignment = CInt(MyDataTable.Rows(0)("ControlAlignment"))
                    MyCellLeading = CDbl(MyDataTable.Rows(0)("CellLeading"))
                    MyCellTextRise = CDbl(MyDataTable.Rows(0)("CellTextRise"))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Background colour of the cell, saved by Name into CellBgColor and read back with
        ''' Color.FromName.
        ''' </summary>
        <Category("CellProperties"), _
       Description("Defines the TableLayoutPanel's backcolor.")> _
       Public Property BackColor() As Color
            Get
                Return Cell_BackColor
            End Get
            Set(ByVal value As Color)
                Cell_BackColor = value
            End Set
        End Property

        ''' <summary>
        ''' Percent of the table width. A value of 0 blocks the save, and in row-wide or table-wide
        ''' mode this value times the column count must not exceed 100.
        ''' </summary>
        <Category("CellProperties"), _
       Description("Determines the form's Width of Cell in (%)")> _
       Public Property CellWidth() As Double
            Get
                Return MyCellWidth
            End Get
            Set(ByVal value As Double)
                MyCellWidth = value
            End Set
        End Property

        ''' <summary>
        ''' Saved into CellHeight; the live row heights are set by SetTableProperties instead.
        ''' </summary>
        <Category("CellProperties"), _
         Description("Determines the form's Height of Cell in (%)")> _
         Public Property CellHeight() As Double
            Get
                Return MyCellHeight
            End Get
            Set(ByVal value As Double)
                MyCellHeight = value
            End Set
        End Property

        ''' <summary>
        ''' Saved as comma-joined text in left, top, right, bottom order.
        ''' </summary>
        <Category("CellProperties"), _
          Description("Determines the Cell Padding")> _
          Public Property CellPadding() As Padding
            Get
                Return Cell_Padding
            End Get
            Set(ByVal value As Padding)
                Cell_Padding = value
            End Set
        End Property

        <Category("CellProperties"), _
         Description("Determines the Control Aligment in Cell in Case Multiple Controls")> _
         Public Property ControlAligment() As Control_Aligment
            Get
                Return MyControl_Alignment
            End Get
            Set(ByVal value As Control_Aligment)
                MyControl_Alignment = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as an integer in Reports_Tables_Cells_Controls, and when the text is empty its
        ''' name from GetControlType becomes the label text.
        ''' </summary>
        <Category("ControlProperties"), _
         Description("Defines Control to be Placed in Selected Cell")> _
         Public Property ControlType() As Control_Type
            Get
                Return MyControlType
            End Get
            Set(ByVal value As Control_Type)
                MyControlType = value
            End Set
        End Property

        <Category("CellProperties"), _
          Description("Defines Control Aligment in selected Cell")> _
          Public Property CellAlignment() As ContentAlignment
            Get
                Return Cell_Alignment
            End Get
            Set(ByVal value As ContentAlignment)
                Cell_Alignment = value
            End Set
        End Property

        ''' <summary>
        ''' Saved as a plain integer in CellRotation.
        ''' </summary>
        <Category("CellProperties"), _
       Description("Defines Cell Content Rotaiton to make it Vertical Enter 270")> _
       Public Property CellRotation() As Integer
            Get
                Return Cell_Rotation
            End Get
            Set(ByVal value As Integer)
                Cell_Rotation = value
            End Set
        End Property

        <Category("CellProperties"), _
         Description("Defines Cell merging next Row or Column")> _
         Public Property CellBorder() As Cell_Border
            Get
                Return MyCellBorder
            End Get
            Set(ByVal value As Cell_Border)
                MyCellBorder = value
            End Set
        End Property

        ''' <summary>
        ''' Saved into RowSpan, including the 0 default.
        ''' </summary>
        <Category("CellProperties"), _
        Description("Defines Row Span for the Selected Cell")> _
         Public Property CellRowSpan() As Integer
            Get
                Return Cell_RowSpan
            End Get
            Set(ByVal value As Integer)
                Cell_RowSpan = value
            End Set
        End Property

        <Category("CellProperties"), _
        Description("Defines Col Span for the Selected Cell")> _
         Public Property CellColSpan() As Integer
            Get
                Return Cell_ColSpan
            End Get
            Set(ByVal value As Integer)
                Cell_ColSpan = value
            End Set
        End Property

        <Category("CellProperties"), _
        Description("Determines the vertical position of text within the Cell")> _
        Public Property CellLeading() As Double
            Get
                Return MyCellLeading
            End Get
            Set(ByVal value As Double)
                MyCellLeading = value
            End Set
        End Property

        <Category("CellProperties"), _
        Description("Determines the position of text within the Cell")> _
        Public Property CellTextRise() As Double
            Get
                Return MyCellTextRise
            End Get
            Set(ByVal value As Double)
                MyCellTextRise = value
            End Set
        End Property

        <Category("ControlProperties"), _
         Description("Defines Controls Color")> _
         Public Property ForeColor() As Color
            Get
                Return Fore_Color
            End Get
            Set(ByVal value As Color)
                Fore_Color = value
            End Set
        End Property

        ''' <summary>
        ''' Saved through the FontConverter text into ControlFonts and restored by
        ''' ConvertFromString.
        ''' </summary>
        <Category("ControlProperties"), _
         Description("Defines Controls Fonts")> _
         Public Property Fonts() As Font
            Get
                Return Text_Fonts
            End Get
            Set(ByVal value As Font)
                Text_Fonts = value
            End Set
        End Property

        <Category("ControlProperties"), _
          Description("Defines Cell Date & Time Format")> _
          Public Property DateFormat() As String
            Get
                Return Date_Time
            End Get
            Set(value As String)
                Date_Time = value
            End Set
        End Property

        ''' <summary>
        ''' Trimmed and passed through ReplaceStr1 when saved, while the label shows the untrimmed
        ''' value.
        ''' </summary>
        <Category("ControlProperties"), _
         Description("Defines Text Cell"), _
         Editor(GetType(MultiLineString), GetType(System.Drawing.Design.UITypeEditor))> _
         Public Property Text() As String
            Get
                Return Text_String
            End Get
            Set(value As String)
                Text_String = value
            End Set
        End Property

    End Class
#End Region

End Class
