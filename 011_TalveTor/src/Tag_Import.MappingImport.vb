Imports TalveTor_Class.modReportFunctions
Imports System.ComponentModel
Imports System.Data.SQLite
Imports TalveTor_Class.modProjectFuntion
''' <summary>
''' Tag_Import's worker progress and completion, the unit / sub-unit / product cascade, the error grid, and the
''' Unit / Sub_Unit / Product workbook, the Tag_Mapping, Graph_Settings and Graph_Tag_Mapping sheets (download and import)
''' and the check of a sheet's formula columns.
''' </summary>
Partial Public Class Tag_Import

    ''' <summary>
    ''' The import loops report progress through UpdateProgressBar with BackgroundWorker1, and this
    ''' handler runs on the UI thread, so it can set the label directly; a reported 45 shows "45%".
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        lblProgress.Text = e.ProgressPercentage & "%"
    End Sub

    ''' <summary>Shows the import's error, else the rows it refused in the error grid, else success.</summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Puts the form back for the next run before choosing which message to show: hides the
        ' wait panel, re-enables the process button, and clears the progress text and the error
        ' grid.
        frmWait.Visible = False
        cmdProcessFile.Enabled = True
        Me.ResetBackColor()
        lblProgress.Text = String.Empty
        grdErrorGrid.DataSource = Nothing
        ' A whole-sheet error, such as a failed column-count check in an import routine, takes
        ' priority over row errors. It is cleared after showing so that it does not appear again
        ' on the next run.
        If strExcelImportError <> String.Empty Then
            MsgBox(strExcelImportError, MsgBoxStyle.Information)
            strExcelImportError = String.Empty
        ElseIf strAction = "1" AndAlso MyErrorDataTable IsNot Nothing AndAlso MyErrorDataTable.Rows.Count > 0 Then
            grdErrorGrid.DataSource = MyErrorDataTable
            MsgBox("SOME RECORDS ARE NOT IMPORTED, PLEASE CHECK THE ERROR LIST", MsgBoxStyle.Information)
        Else
            ' Only an import in which no row was refused writes the audit-trail entry; an export
            ' gets only the message.
            If strAction = "1" Then UpdateUserAuditTrail(intUserId, strLoginName, strUserName, cmbAction.Text, "", ReplaceStr1(cmbSource.Text.Trim) & " Import Data Successfully", String.Empty)
            MsgBox(IIf(strAction = "1", "DATA IMPORTED SUCCESSFULLY", "DATA EXPORTED SUCCESSFULLY"), MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>A unit lists its sub-units and its products; "0" stands for none chosen.</summary>
    Private Sub cmbUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUnit.SelectedIndexChanged
        Try
            ' Index 0 is treated as the placeholder entry and gives "0". Any change clears the
            ' sub-unit and product choices, because they belonged to the previous unit.
            strUnitid = IIf(cmbUnit.SelectedIndex > 0, CStr(cmbUnit.SelectedValue), "0")
            strSubUnitId = "0"
            strProductId = "0"
            ' Sub-units are filtered by UnitGroupId, so with no unit chosen the list asks for
            ' sub-units whose parent is 0.
            PopulateUnitSubUnitCombo(cmbSubUnit, "Sub Unit Name", 0, "UnitGroupId=" & CLng(strUnitid))
            ' Product lists are filtered by the unit id through PopulateProducts' comma-list
            ' match.
            PopulateProducts(strUnitid)
            cmbSubUnit.Enabled = True
            cmbProduct.Enabled = True
        Catch ex As Exception
            WriteErrorLogFileXml("cmbUnit_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    ''' <summary>A sub-unit narrows the products to its own.</summary>
    Private Sub cmbSubUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSubUnit.SelectedIndexChanged
        Try
            strSubUnitId = IIf(cmbSubUnit.SelectedIndex > 0, CStr(cmbSubUnit.SelectedValue), "0")
            strProductId = "0"
            ' With no sub-unit chosen the list falls back to the unit's products, so clearing the
            ' sub-unit restores the wider list.
            PopulateProducts(IIf(strSubUnitId <> "0", strSubUnitId, strUnitid))
        Catch ex As Exception
            WriteErrorLogFileXml("cmbSubUnit_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    Private Sub cmbProduct_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProduct.SelectedIndexChanged
        ' Uses the same placeholder rule as the unit and sub-unit lists: index 0 means "0".
        strProductId = IIf(cmbProduct.SelectedIndex > 0, CStr(cmbProduct.SelectedValue), "0")
    End Sub

    Private Sub PopulateProducts(ByVal strUnit As String)
        ' UnitIds is a comma list, and wrapping both the list and the id in commas makes LIKE
        ' match whole ids only. For UnitIds "3,12", ",3,12," matches '%,12,%' but not '%,1,%'.
        ' CLng turns the id into a number before it is joined into the SQL text.
        PopulateDropDown("SELECT ProductId, ProductName FROM Products WHERE (',' || UnitIds || ',') LIKE '%," & CLng(strUnit) & ",%' ORDER BY ProductName", cmbProduct, strConfigDBName, "Product Name")
    End Sub

    ''' <summary>The error grid's columns for the chosen action type (strColumName, strColumnWidth).</summary>
    Private Sub InitializeGrid()
        ' The grid is unbound before its columns are cleared, so that no bound data refers to
        ' columns being removed.
        grdErrorGrid.DataSource = Nothing
        grdErrorGrid.Columns.Clear()
        ' Nothing means the chosen action type has no error layout, so the grid is left with no
        ' columns.
        If strColumName Is Nothing Then Exit Sub
        For intCol As Integer = 0 To strColumName.Length - 1
            grdErrorGrid.Columns.Add(strColumName(intCol), strColumName(intCol))
            ' DataPropertyName ties each column to the same-named column of MyErrorDataTable when
            ' RunWorkerCompleted binds it. strColumnWidth must therefore have an entry for every
            ' name.
            grdErrorGrid.Columns(intCol).DataPropertyName = strColumName(intCol)
            grdErrorGrid.Columns(intCol).Width = strColumnWidth(intCol)
        Next
    End Sub

#Region "Unit, Sub-Unit, Product (USP)"

    ''' <summary>
    ''' The rows of one sheet of the Unit / Sub_Unit / Product workbook: ID, SrNo, Name, Code and, for sub-units and
    ''' products, UnitName (the parent unit; a product's units comma-separated).
    ''' </summary>
    Private Function DownloadUnit_SubUnit_Products(ByVal strSheet As String) As DataTable
        ' Only the exact names "Unit" and "Sub_Unit" pick the unit queries; every other sheet name
        ' gets the products query.
        If strSheet = "Unit" Then
            Return GetSQLiteDataTable("SELECT UnitId AS ID, UnitSrno AS SrNo, UnitName AS Name, UnitCode AS Code FROM Units WHERE GroupLevel=0 ORDER BY UnitSrno, UnitName", strConfigDBName, False, Nothing)
        ElseIf strSheet = "Sub_Unit" Then
            ' The LEFT JOIN keeps a sub-unit whose parent row is missing; its UnitName then comes
            ' back null.
            Return GetSQLiteDataTable("SELECT SU.UnitId AS ID, SU.UnitSrno AS SrNo, SU.UnitName AS Name, SU.UnitCode AS Code, U.UnitName FROM Units SU LEFT JOIN Units U ON U.UnitId=SU.UnitGroupId WHERE SU.GroupLevel=1 ORDER BY U.UnitName, SU.UnitSrno", strConfigDBName, False, Nothing)
        End If
        ' The empty SrNo gives products the same five columns as the sub-unit sheet. The
        ' correlated subquery turns UnitIds back into names using the same whole-id match as
        ' PopulateProducts, so "3,12" becomes the names of units 3 and 12 joined by a comma.
        Return GetSQLiteDataTable("SELECT P.ProductId AS ID, '' AS SrNo, P.ProductName AS Name, P.ProductCode AS Code, (SELECT group_concat(U.UnitName, ',') FROM Units U WHERE (',' || P.UnitIds || ',') LIKE '%,' || U.UnitId || ',%') AS UnitName FROM Products P ORDER BY P.ProductName", strConfigDBName, False, Nothing)
    End Function

    ''' <summary>Units (sheet "Unit") or sub-units (sheet "Sub_Unit", under the unit named in UnitName): ID 0 or blank adds, else updates.</summary>
    Private Sub Import_Unit_SubUnit_Mapping(ByVal strSheet As String)
        ' Any sheet other than "Unit" is treated as sub-units, which are stored at GroupLevel 1
        ' with a parent.
        Dim blnSubUnit As Boolean = strSheet <> "Unit"
        For r As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Dim drRow As DataRow = MyExcelDataTable.Rows(r)
            UpdateProgressBar(r, MyExcelDataTable.Rows.Count, BackgroundWorker1)
            Dim lngParentId As Long = 0
            ' The parent is looked up by name among level-0 units only; an unknown or blank name
            ' gives 0.
            If blnSubUnit Then lngParentId = UnitIdOf(drRow("UnitName").ToString.Trim, 0)
            ' Row validation runs first, so its message takes priority over the parent and
            ' duplicate checks below.
            Dim strError As String = ValidateUSPRow(drRow, True)
            If strError = String.Empty AndAlso blnSubUnit AndAlso lngParentId = 0 Then strError = "Unit Name does not Exist"
            ' The duplicate check skips the row's own ID, so an update that keeps its name passes.
            ' For example, updating unit 5 named "Boiler" finds no other "Boiler", while adding a
            ' second "Boiler" with a blank ID (Val gives 0) finds unit 5 and is refused. Names are
            ' unique only within a level.
            If strError = String.Empty AndAlso UnitIdOf(drRow("Name").ToString.Trim, IIf(blnSubUnit, 1, 0), Val(drRow("ID") & "")) > 0 Then strError = "Name Already Exist"
            ' The update also filters on GroupLevel, so a unit ID given on the sub-unit sheet (or
            ' the reverse) matches no row and is reported as "ID does not Exist". Units get parent
            ' 0.
            SaveUSPRow(drRow, strError, "INSERT INTO Units (UnitSrno,GroupLevel,UnitGroupId,UnitName,UnitCode,CreatedBy,ModifedBy) VALUES (@SrNo,@Level,@Parent,@Name,@Code,@Login,@Login)",
                       "UPDATE Units SET UnitSrno=@SrNo,UnitGroupId=@Parent,UnitName=@Name,UnitCode=@Code,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE UnitId=@ID AND GroupLevel=@Level",
                       IIf(blnSubUnit, 1, 0), lngParentId)
        Next
    End Sub

    ''' <summary>Products of the units named in UnitName (comma-separated): ID 0 or blank adds, else updates.</summary>
    Private Sub Import_Product_Mapping()
        For r As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Dim drRow As DataRow = MyExcelDataTable.Rows(r)
            UpdateProgressBar(r, MyExcelDataTable.Rows.Count, BackgroundWorker1)
            Dim lstUnitIds As New List(Of Long)
            ' Each comma-separated name is looked up separately; one cell can link a product to
            ' several units.
            For Each strUnit As String In drRow("UnitName").ToString.Split(","c)
                ' A name may belong to a unit or a sub-unit, and Math.Max keeps whichever lookup
                ' found a row. A name found at neither level gives 0.
                lstUnitIds.Add(Math.Max(UnitIdOf(strUnit.Trim, 0), UnitIdOf(strUnit.Trim, 1)))
            Next
            ' Products have no serial number, so SrNo is not checked.
            Dim strError As String = ValidateUSPRow(drRow, False)
            ' A single unknown name refuses the whole row, so a product is never saved with only
            ' part of its units.
            If strError = String.Empty AndAlso lstUnitIds.Contains(0) Then strError = "Unit Name does not Exist"
            ' The ids are stored joined by commas, e.g. "3,12". This is the form that
            ' PopulateProducts' and the download's LIKE match expect. Level and parent do not
            ' apply to products and are passed as 0.
            SaveUSPRow(drRow, strError, "INSERT INTO Products (ProductName,ProductCode,UnitIds,CreatedBy,ModifedBy) VALUES (@Name,@Code,@UnitIds,@Login,@Login)",
                       "UPDATE Products SET ProductName=@Name,ProductCode=@Code,UnitIds=@UnitIds,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE ProductId=@ID",
                       0, 0, String.Join(",", lstUnitIds))
        Next
    End Sub

    ''' <summary>Adds (ID 0 or blank) or updates the row unless strError says what is wrong; a refused row goes to the error grid.</summary>
    Private Sub SaveUSPRow(ByVal drRow As DataRow, ByVal strError As String, ByVal strInsert As String, ByVal strUpdate As String,
                           ByVal intLevel As Integer, ByVal lngParentId As Long, Optional ByVal strUnitIds As String = "")
        ' Val of a blank or zero ID chooses the insert. An update that matches no row returns 0,
        ' e.g. ID 99 when no unit 99 exists at that level, and the row is refused as "ID does not
        ' Exist".
        If strError = String.Empty AndAlso ExecuteUSP(IIf(Val(drRow("ID") & "") = 0, strInsert, strUpdate), drRow, intLevel, lngParentId, strUnitIds) = 0 Then strError = "ID does not Exist"
        If strError <> String.Empty Then
            ' The reason is written into the Excel row's ImportError column before the copy, so
            ' the error grid shows each refused row with its reason.
            drRow("ImportError") = strError
            MyErrorDataTable.ImportRow(drRow)
        End If
    End Sub

    ''' <summary>"" or what is wrong with the row: ID and SrNo numeric, Name and Code filled.</summary>
    Private Function ValidateUSPRow(ByVal drRow As DataRow, ByVal blnSrNo As Boolean) As String
        ' A blank ID is allowed because it means "add"; "12" passes, but "12a" is refused.
        If drRow("ID").ToString.Trim <> String.Empty AndAlso Not IsNumeric(drRow("ID")) Then Return "ID should be numeric value"
        ' Only units and sub-units need SrNo; a blank SrNo fails IsNumeric and is refused.
        If blnSrNo AndAlso Not IsNumeric(drRow("SrNo")) Then Return "SrNo should be numeric value"
        ' The checks return on the first problem, so each row gets a single message.
        If drRow("Name").ToString.Trim = String.Empty Then Return "Name Cannot be Blank"
        If drRow("Code").ToString.Trim = String.Empty Then Return "Code Cannot be Blank"
        Return String.Empty
    End Function

    ''' <summary>The id of the unit (level 0) or sub-unit (level 1) of that name other than lngExceptId, else 0.</summary>
    Private Function UnitIdOf(ByVal strName As String, ByVal intLevel As Integer, Optional ByVal lngExceptId As Long = 0) As Long
        ' Opens a new connection for each lookup, so it sees rows written earlier in the same
        ' import. Two new rows with the same name in one sheet leave the second refused as "Name
        ' Already Exist".
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand("SELECT UnitId FROM Units WHERE UnitName=@Name AND GroupLevel=@Level AND UnitId<>@ID", objConn)
                objCmd.Parameters.AddWithValue("@Name", strName)
                objCmd.Parameters.AddWithValue("@Level", intLevel)
                ' lngExceptId lets the duplicate check in Import_Unit_SubUnit_Mapping ignore the
                ' row being updated.
                objCmd.Parameters.AddWithValue("@ID", lngExceptId)
                ' ExecuteScalar gives Nothing when no row matches; & "" makes that "" and Val
                ' turns it into 0, which callers read as "not found". If several rows match, the
                ' first one's id is returned.
                Return Val(objCmd.ExecuteScalar() & "")
            End Using
        End Using
    End Function

    ''' <summary>Runs an insert or update of the row's values; returns the rows written.</summary>
    Private Function ExecuteUSP(ByVal strSQL As String, ByVal drRow As DataRow, ByVal intLevel As Integer, ByVal lngParentId As Long, Optional ByVal strUnitIds As String = "") As Integer
        ' Each insert or update runs on its own connection. A row saved before a later row fails
        ' therefore stays saved.
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                ' One parameter set is built for every statement SaveUSPRow passes in. A blank ID
                ' becomes 0 here, which is the value that chose the insert.
                objCmd.Parameters.AddWithValue("@ID", Val(drRow("ID") & ""))
                ' Product rows have a blank SrNo, which Val turns into 0.
                objCmd.Parameters.AddWithValue("@SrNo", Val(drRow("SrNo") & ""))
                objCmd.Parameters.AddWithValue("@Name", drRow("Name").ToString.Trim)
                objCmd.Parameters.AddWithValue("@Code", drRow("Code").ToString.Trim)
                objCmd.Parameters.AddWithValue("@Level", intLevel)
                objCmd.Parameters.AddWithValue("@Parent", lngParentId)
                objCmd.Parameters.AddWithValue("@UnitIds", strUnitIds)
                objCmd.Parameters.AddWithValue("@Login", strLoginName & "")
                ' The number of rows written is what SaveUSPRow tests: 0 from an update means the
                ' ID was not found.
                Return objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

#End Region

#Region "Tag Mapping, Graph Settings, Graph Tag Mapping"

    ''' <summary>
    ''' Tag_Mapping sheet as Download_Tag_Maping_List writes it (27 columns): ControlTagId 0 or blank adds the tag to the
    ''' control, else updates it. The formula columns are shown only: their stored conditions are kept as they are.
    ''' </summary>
    Private Sub Import_Tag_Mapping()
        ' 28 is the sheet's 27 columns plus the ImportError column that refused rows are written
        ' into.
        If MyExcelDataTable.Columns.Count <> 28 Then
            strExcelImportError = "INVALID FILE FORMAT SHEET SHOULD HAVE 27 COLUMNS"
            Exit Sub
        End If
        For i As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Try
                Dim drRow As DataRow = MyExcelDataTable.Rows(i)
                UpdateProgressBar(i, MyExcelDataTable.Rows.Count, BackgroundWorker1)
                ' Validate_Column returns Nothing when the cell's value is not found in the lookup
                ' table's named column; the row is then skipped. It is given the row index i.
                If Validate_Column(MyReportControlTag, drRow(0).ToString.Trim, "ControlId", i) Is Nothing Then Continue For
                If Validate_Column(MyUnitDataTable, drRow(2).ToString.Trim, "UnitId", i) Is Nothing Then Continue For
                ' -1 means the control tag id was refused, 0 means add, and any other value is the
                ' ControlTagId to update.
                lngControlTagId = Validate_ControlTagId(i, 1)
                If lngControlTagId = -1 Then Continue For
                Dim strError As String = String.Empty
                Dim lngTagId As Long = 0
                Dim strPath As String = drRow(7).ToString.Trim
                ' A blank path, or one holding the header text "TagPath", leaves TagConfigId at 0
                ' instead of refusing the row.
                If strPath <> String.Empty AndAlso strPath <> "TagPath" Then
                    ' Single quotes are doubled for the DataTable.Select filter, so a path such as
                    ' A'B becomes 'A''B'.
                    Dim drTag() As DataRow = MyTagConfigurationDataTable.Select("TagPath='" & strPath.Replace("'", "''") & "'")
                    If drTag.Length = 0 Then strError = "TagPath does not Exist" Else lngTagId = drTag(0)("TagConfigId")
                End If
                If strError = String.Empty AndAlso Not IsNumeric(drRow(9).ToString) Then strError = "Tag Visible Column should be Numeric"
                ' Resolution must be one of the texts 0 to 3 after trimming: " 2" passes, while
                ' "4" or "2.0" is refused.
                If strError = String.Empty AndAlso Not {"0", "1", "2", "3"}.Contains(drRow(10).ToString.Trim) Then strError = "Invalid Value for Tag Resolution"
                ' Blank fonts and colors are allowed here and replaced by the defaults in
                ' lstValues below.
                If strError = String.Empty AndAlso drRow(11).ToString <> String.Empty AndAlso Not CheckFonts(drRow(11).ToString) Then strError = "Font Data is not Proper"
                If strError = String.Empty AndAlso drRow(12).ToString <> String.Empty AndAlso Not CheckColor(drRow(12).ToString) Then strError = "Color Data is not Proper"
                ' Reverse lookup: finds the key whose display value equals the cell text. Nothing
                ' means no entry matched.
                Dim strPosition As String = (From kv In dictionary Where kv.Value = drRow(26).ToString.Trim Select kv.Key).FirstOrDefault
                ' A blank position is allowed; Val(Nothing & "") then stores 0.
                If strError = String.Empty AndAlso drRow(26).ToString.Trim <> String.Empty AndAlso strPosition Is Nothing Then strError = "Invalid Value for Control Data Position"
                If strError <> String.Empty Then
                    drRow("ImportError") = strError
                    MyErrorDataTable.ImportRow(drRow)
                    Continue For
                End If
                ' ControlId, UnitId and ProductId come from columns 0, 2 and 4, and blanks become
                ' 0. Empty fonts default to "Arial, 9.75pt" and empty colors to "Black".
                Dim lstValues As New Dictionary(Of String, Object) From {
                    {"@ControlId", Val(drRow(0) & "")}, {"@ReportId", Val(strSource_Report_Id)}, {"@UnitId", Val(drRow(2) & "")}, {"@ProductId", Val(drRow(4) & "")},
                    {"@TagConfigId", lngTagId}, {"@TagType", drRow(8).ToString.Trim}, {"@Visible", Val(drRow(9) & "")}, {"@Format", drRow(10).ToString.Trim},
                    {"@Fonts", IIf(drRow(11).ToString = String.Empty, "Arial, 9.75pt", drRow(11).ToString)}, {"@Color", IIf(drRow(12).ToString = String.Empty, "Black", drRow(12).ToString)},
                    {"@Position", Val(strPosition & "")}, {"@Login", strLoginName & ""}, {"@ID", lngControlTagId}}
                ' The update never changes ControlId, ReportId, UnitId or ProductId. Those cells
                ' only identify the row on insert.
                If lngControlTagId = 0 Then
                    strQuery = "INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,UnitId,ProductId,TagConfigId,TagType,ControlVisibility,ControlFormat,ControlFonts,ControlColor,ControlDataPosition,CreatedBy,ModifedBy) " &
                               "VALUES (@ControlId,@ReportId,@UnitId,@ProductId,@TagConfigId,@TagType,@Visible,@Format,@Fonts,@Color,@Position,@Login,@Login)"
                Else
                    strQuery = "UPDATE Reports_Tables_Cells_Controls_Tags SET TagConfigId=@TagConfigId,TagType=@TagType,ControlVisibility=@Visible,ControlFormat=@Format,ControlFonts=@Fonts,ControlColor=@Color,ControlDataPosition=@Position,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE ControlTagId=@ID"
                End If
                ' No row written means the insert failed or the ControlTagId matched nothing, so
                ' the row goes to the error grid.
                If ExecuteImportSQL(strQuery, lstValues) = 0 Then
                    drRow("ImportError") = IIf(lngControlTagId = 0, "Error Saving Record", "Error Updating Record")
                    MyErrorDataTable.ImportRow(drRow)
                End If
            Catch ex As Exception
                ' drRow is declared inside the Try, so the catch reaches the row through index i.
                ' One row's exception is logged and does not stop the rest.
                MyExcelDataTable.Rows(i)("ImportError") = "For loop Error: - " & ex.Message
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
                WriteErrorLogFileXml("Import_Tag_Mapping", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
            End Try
        Next
    End Sub

    ''' <summary>Graph_Settings sheet columns after the seven key columns, and the Reports_Tables_Cells_Controls_Tags column each one is ("" = the X axis tag, TagConfigId by TagPath).</summary>
    Private ReadOnly strGraphSettingColumns(,) As String = {
        {"GraphType", "GraphType"}, {"GraphTitle", "GraphTitle"}, {"Y P Display", "Axis_Y_P_Limit_Display"}, {"Y P Title", "Axis_Y_P_Title"},
        {"Y P UL", "Axis_Y_P_Upper_Limt"}, {"Y P LL", "Axis_Y_P_Lower_Limt"}, {"Y S Display", "Axis_Y_S_Limit_Display"}, {"Y S Title", "Axis_Y_S_Title"},
        {"Y S UL", "Axis_Y_S_Upper_Limt"}, {"Y S LL", "Axis_Y_S_Lower_Limt"}, {"X Title", "Axis_X_Title"}, {"X Axsis TagPath", ""},
        {"UL Safety Title", "Upper_Safety_Limit_Title"}, {"UL Safety Limit", "Upper_Safety_Limit"}, {"LL Safety Title", "Lower_Safety_Limit_Title"},
        {"LL Safety Limit", "Lower_Safety_Limit"}, {"Legends", "Display_Legends"}, {"Legend Font", "LegendFont"}, {"Legend Display Position", "Legend_Display_Position"},
        {"Legend Text Color", "LegendTextColor"}, {"Axis X Label Angle", "Axis_X_Label_Angle"}, {"Axis X MajorGrid Interval", "Axis_X_MajorGrid_Interval"},
        {"Axis X MinorGrid Interval", "Axis_X_MinorGrid_Interval"}, {"Axis X Label Font", "Axis_X_Label_Font"}, {"Axis Y P Label Font", "Axis_Y_P_Label_Font"},
        {"Axis Y S Label Font", "Axis_Y_S_Label_Font"}, {"Axis X Title Font", "Axis_X_Title_Font"}, {"Axis Y P Title Font", "Axis_Y_P_Title_Font"},
        {"Axis Y S Title Font", "Axis_Y_S_Title_Font"}, {"Legend Alignment", "Legend_Alignment"}, {"Legend Border Color", "Ledgend_Border_Color"},
        {"Legend Border Width", "Legend_Border_Width"}}

    ''' <summary>One row per graph control tag (control type 120) of the report, in the columns of the Graph_Settings sheet.</summary>
    Private Function Download_Graph_Settings() As DataTable
        Dim strColumns As String = String.Empty
        For intCol As Integer = 0 To strGraphSettingColumns.GetLength(0) - 1
            ' Builds the select list from strGraphSettingColumns. For example, the first entry
            ' gives ",RTCCT.GraphType AS [GraphType]", and the X-axis entry gives ",TC.TagPath AS
            ' [X Axsis TagPath]"; the brackets allow spaces in the headers.
            strColumns &= "," & IIf(strGraphSettingColumns(intCol, 1) = String.Empty, "TC.TagPath", "RTCCT." & strGraphSettingColumns(intCol, 1)) & " AS [" & strGraphSettingColumns(intCol, 0) & "]"
        Next
        ' The seven key columns come first and the settings start at index 7, which is where
        ' Import_Graph_Settings reads them (7 + intCol). ControlType 120 restricts the rows to
        ' graph controls.
        Return GetConfigDataTable("SELECT RTCCT.ControlId,RTCCT.ControlTagId,RTCCT.UnitId,U.UnitName,RTCCT.ProductId,P.ProductName,RTCCT.ControlText AS [Graph Control]" & strColumns &
                                  " FROM Reports_Tables_Cells_Controls_Tags RTCCT INNER JOIN Reports_Tables_Cells_Controls RTCC ON RTCC.ControlId=RTCCT.ControlId" &
                                  " LEFT JOIN Tag_Configuration TC ON TC.TagConfigId=RTCCT.TagConfigId LEFT JOIN Units U ON U.UnitId=RTCCT.UnitId LEFT JOIN Products P ON P.ProductId=RTCCT.ProductId" &
                                  " WHERE RTCCT.ReportId=@p0 AND RTCC.ControlType=120 ORDER BY RTCCT.ControlId,U.UnitName,P.ProductName", Val(strSource_Report_Id))
    End Function

    ''' <summary>Graph_Settings sheet: updates the graph settings of each listed graph control tag.</summary>
    Private Sub Import_Graph_Settings()
        ' With 32 settings, this expects 40 table columns: the 39 sheet columns plus ImportError.
        If MyExcelDataTable.Columns.Count <> 8 + strGraphSettingColumns.GetLength(0) Then
            strExcelImportError = "INVALID FILE FORMAT SHEET SHOULD HAVE " & 7 + strGraphSettingColumns.GetLength(0) & " COLUMNS"
            Exit Sub
        End If
        Dim strSet As String = String.Empty
        For intCol As Integer = 0 To strGraphSettingColumns.GetLength(0) - 1
            ' The SET list is built once, in array order: "GraphType=@P0,GraphTitle=@P1,…"; the
            ' X-axis entry becomes TagConfigId=@P11. The trailing comma is followed by ModifedBy
            ' in the statement.
            strSet &= IIf(strGraphSettingColumns(intCol, 1) = String.Empty, "TagConfigId", strGraphSettingColumns(intCol, 1)) & "=@P" & intCol & ","
        Next
        For i As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Try
                Dim drRow As DataRow = MyExcelDataTable.Rows(i)
                UpdateProgressBar(i, MyExcelDataTable.Rows.Count, BackgroundWorker1)
                ' Column 1 holds the ControlTagId, which must be one of the graph control tags in
                ' MyControls_Tags_Graph.
                If Validate_Column(MyControls_Tags_Graph, drRow(1).ToString.Trim, "ControlTagId", i) Is Nothing Then Continue For
                Dim strError As String = String.Empty
                Dim lstValues As New Dictionary(Of String, Object) From {{"@ID", Val(drRow(1) & "")}, {"@Login", strLoginName & ""}}
                For intCol As Integer = 0 To strGraphSettingColumns.GetLength(0) - 1
                    Dim strColumn As String = strGraphSettingColumns(intCol, 1)
                    ' Setting intCol is read from sheet column 7 + intCol, which matches the order
                    ' of the download's select list.
                    Dim objValue As Object = drRow(7 + intCol).ToString.Trim
                    If strColumn = String.Empty Then
                        ' The X-axis path is turned into its TagConfigId. A blank path stores 0,
                        ' and an unknown non-blank path refuses the row.
                        Dim drTag() As DataRow = MyTagConfigurationDataTable.Select("TagPath='" & objValue.Replace("'", "''") & "'")
                        If objValue <> String.Empty AndAlso drTag.Length = 0 Then strError = "X Axsis TagPath does not Exist"
                        objValue = IIf(drTag.Length = 0, 0, drTag(0)("TagConfigId"))
                    ElseIf strColumn.Contains("Font") AndAlso objValue <> String.Empty AndAlso Not CheckFonts(objValue) Then
                        strError = strGraphSettingColumns(intCol, 0) & " Data is not Proper"
                    ElseIf strColumn.Contains("Color") AndAlso objValue <> String.Empty AndAlso Not CheckColor(objValue) Then
                        strError = strGraphSettingColumns(intCol, 0) & " Data is not Proper"
                    ElseIf {"_Limt", "_Limit", "_Angle", "_Interval", "_Width"}.Any(Function(x) strColumn.EndsWith(x)) Then
                        ' A blank numeric setting is stored as 0; text such as "ten" refuses the
                        ' row.
                        If objValue = String.Empty Then objValue = 0 Else If Not IsNumeric(objValue) Then strError = strGraphSettingColumns(intCol, 0) & " Column should be Numeric"
                    End If
                    ' The first bad setting stops the loop. The remaining @P parameters are never
                    ' added, but the row is refused before the update runs.
                    If strError <> String.Empty Then Exit For
                    lstValues.Add("@P" & intCol, objValue)
                Next
                ' Only an update is possible on this sheet. A ControlTagId that passed the check
                ' but wrote no row is reported as "Error Updating Record".
                If strError = String.Empty AndAlso ExecuteImportSQL("UPDATE Reports_Tables_Cells_Controls_Tags SET " & strSet & "ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE ControlTagId=@ID", lstValues) = 0 Then strError = "Error Updating Record"
                If strError <> String.Empty Then
                    drRow("ImportError") = strError
                    MyErrorDataTable.ImportRow(drRow)
                End If
            Catch ex As Exception
                MyExcelDataTable.Rows(i)("ImportError") = "For loop Error: - " & ex.Message
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
                WriteErrorLogFileXml("Import_Graph_Settings", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
            End Try
        Next
    End Sub

    ''' <summary>One row per series (Reports_Tables_Cells_Controls_Tags_Graph) of the report's graph control tags, in the columns of the Graph_Tag_Mapping sheet.</summary>
    Private Function Download_Graph_Tag_Mapping() As DataTable
        ' The columns are ordered to match the import's indexes: 0 ControlTagId, 1 GraphTagId, 7
        ' TagPath, 8 title, 9 color, 10 axis.
        Return GetConfigDataTable("SELECT RTCCT.ControlTagId,G.GraphTagId,RTCCT.UnitId,U.UnitName,RTCCT.ProductId,P.ProductName,RTCCT.ControlText AS [Graph Control],TC.TagPath," &
                                  "G.Series_Title AS [Series Title],G.Series_Color AS [Series Color],G.Series_Axsis AS [Series Axsis]" &
                                  " FROM Reports_Tables_Cells_Controls_Tags_Graph G INNER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCCT.ControlTagId=G.ControlTagId" &
                                  " LEFT JOIN Tag_Configuration TC ON TC.TagConfigId=G.TagConfigId LEFT JOIN Units U ON U.UnitId=RTCCT.UnitId LEFT JOIN Products P ON P.ProductId=RTCCT.ProductId" &
                                  " WHERE RTCCT.ReportId=@p0 ORDER BY RTCCT.ControlId,G.GraphTagId", Val(strSource_Report_Id))
    End Function

    ''' <summary>Graph_Tag_Mapping sheet: GraphTagId 0 or blank adds a series to the graph control tag, else updates that series.</summary>
    Private Sub Import_Graph_Tag_Mapping()
        ' 12 is the sheet's 11 columns plus ImportError.
        If MyExcelDataTable.Columns.Count <> 12 Then
            strExcelImportError = "INVALID FILE FORMAT SHEET SHOULD HAVE 11 COLUMNS"
            Exit Sub
        End If
        For i As Integer = 0 To MyExcelDataTable.Rows.Count - 1
            Try
                Dim drRow As DataRow = MyExcelDataTable.Rows(i)
                UpdateProgressBar(i, MyExcelDataTable.Rows.Count, BackgroundWorker1)
                If Validate_Column(MyControls_Tags_Graph, drRow(0).ToString.Trim, "ControlTagId", i) Is Nothing Then Continue For
                Dim lngGraphId As Long = Val(drRow(1) & "")
                Dim strError As String = String.Empty
                ' An existing series must belong to the row's control tag. GraphTagId 7 under
                ' ControlTagId 3 is refused if series 7 belongs to another control tag.
                If lngGraphId <> 0 AndAlso MyControls_Tags_Graph.Select("GraphTagId=" & lngGraphId & " AND ControlTagId=" & Val(drRow(0) & "")).Length = 0 Then strError = "GraphTagId does not Exist"
                ' Every series needs a tag, so the path must match a configured tag; the quotes
                ' are doubled for the Select filter.
                Dim drTag() As DataRow = MyTagConfigurationDataTable.Select("TagPath='" & drRow(7).ToString.Trim.Replace("'", "''") & "'")
                If strError = String.Empty AndAlso drTag.Length = 0 Then strError = "TagPath does not Exist"
                ' A blank series color passes and is stored blank, with no default.
                If strError = String.Empty AndAlso drRow(9).ToString <> String.Empty AndAlso Not CheckColor(drRow(9).ToString) Then strError = "Color Data is not Proper"
                If strError = String.Empty Then
                    Dim lstValues As New Dictionary(Of String, Object) From {
                        {"@ControlTagId", Val(drRow(0) & "")}, {"@ReportId", Val(strSource_Report_Id)}, {"@TagConfigId", drTag(0)("TagConfigId")},
                        {"@Title", drRow(8).ToString.Trim}, {"@Color", drRow(9).ToString.Trim}, {"@Axsis", drRow(10).ToString.Trim}, {"@Login", strLoginName & ""}, {"@ID", lngGraphId}}
                    ' ReportId is written only on insert. Both an insert and an update that write
                    ' no row are reported as "Error Saving Record".
                    If ExecuteImportSQL(IIf(lngGraphId = 0, "INSERT INTO Reports_Tables_Cells_Controls_Tags_Graph (ControlTagId,ReportId,TagConfigId,Series_Title,Series_Color,Series_Axsis,CreatedBy,ModifedBy) VALUES (@ControlTagId,@ReportId,@TagConfigId,@Title,@Color,@Axsis,@Login,@Login)",
                                        "UPDATE Reports_Tables_Cells_Controls_Tags_Graph SET TagConfigId=@TagConfigId,Series_Title=@Title,Series_Color=@Color,Series_Axsis=@Axsis,ModifedBy=@Login,ModifedDate=datetime('now','localtime') WHERE GraphTagId=@ID"), lstValues) = 0 Then strError = "Error Saving Record"
                End If
                If strError <> String.Empty Then
                    drRow("ImportError") = strError
                    MyErrorDataTable.ImportRow(drRow)
                End If
            Catch ex As Exception
                ' As in the other import routines, the row is reached through index i, and the
                ' failure is logged without stopping the loop.
                MyExcelDataTable.Rows(i)("ImportError") = "For loop Error: - " & ex.Message
                MyErrorDataTable.ImportRow(MyExcelDataTable.Rows(i))
                WriteErrorLogFileXml("Import_Graph_Tag_Mapping", "", ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
            End Try
        Next
    End Sub

    ''' <summary>Runs one insert or update on the config database with the given parameters; returns the rows written.</summary>
    Private Function ExecuteImportSQL(ByVal strSQL As String, ByVal dicValues As Dictionary(Of String, Object)) As Integer
        ' Each statement opens and closes its own connection, so every row is written on its own.
        ' Rows saved before a later failure stay saved.
        Using objConn As New SQLiteConnection("data source =" & strDBPath & strConfigDBName & ";Password =" & strDBPassword)
            objConn.Open()
            Using objCmd As New SQLiteCommand(strSQL, objConn)
                For Each kv As KeyValuePair(Of String, Object) In dicValues
                    ' Dictionary keys are the parameter names exactly as they appear in the SQL,
                    ' e.g. "@ID" or "@P11".
                    objCmd.Parameters.AddWithValue(kv.Key, kv.Value)
                Next
                Return objCmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' "" or what is wrong with a condition column ("T" text, "F" font, "C" color): rules split by "|", each a "^" record
    ''' whose fields 0 (tag path), 4 (operator), 6 (value) and 8 (result) the report engine reads.
    ''' </summary>
    Private Function ValidateFormulaField(ByVal strValue As String, ByVal strType As String) As String
        ' Any type letter other than "T" or "F" is treated as Color.
        Dim strName As String = IIf(strType = "T", "Text", IIf(strType = "F", "Font", "Color")) & " Formula"
        ' Empty rules are skipped, so an empty value or a trailing "|" returns "".
        For Each strRule As String In strValue.Split("|"c)
            If strRule.Trim = String.Empty Then Continue For
            ' Empty fields are dropped, so field numbers count only the non-empty entries; a rule
            ' with blank fields can fall below nine fields.
            Dim strField() As String = strRule.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
            ' The fields through index 8 (the result) must exist; fewer than nine refuses the
            ' rule.
            If strField.Length < 9 Then Return strName & " is not Proper"
            ' Field 4 must be one of the six comparison operators after trimming; text rules are
            ' checked only this far.
            If Not {"=", "<>", ">", "<", ">=", "<="}.Contains(strField(4).Trim) Then Return strName & " Operator is not Proper"
            ' For font and color rules, the result in field 8 must pass the same check as the
            ' sheet's plain font and color columns.
            If strType = "F" AndAlso Not CheckFonts(strField(8)) Then Return strName & " Font Data is not Proper"
            If strType = "C" AndAlso Not CheckColor(strField(8)) Then Return strName & " Color Data is not Proper"
        Next
        Return String.Empty
    End Function

#End Region
End Class
