Imports System.Data.SqlClient
Imports HistorianStandIn

' The data-source and tag screens (SQL_Config, Manual_Source, Tag_Config_Manage, Tag_Import, SQL_Monitoring),
' opened from the main window, against the SQL Server stand-in (127.0.0.1:1433) and the historian stand-ins.
Public Class DataSourceTests

    ''' <summary>
    ''' SqlUser and SqlPassword are shared by SqlRun, AddSource and the login fields typed into the
    ''' forms, so every path uses one SQL login.
    ''' </summary>
    Private Const SqlUser As String = "sa"
    Private Const SqlPassword As String = "StandIn#2026"

    ''' <summary>
    ''' Polls blnCondition for up to 30 seconds and pumps the message loop between checks, because
    ''' the test runs on the UI thread and background work that re-enables buttons only finishes
    ''' when messages are processed. The final Assert.True evaluates the condition again, so a
    ''' timeout fails the test instead of returning quietly.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal blnCondition As Func(Of Boolean))
        Dim dtUntil As DateTime = Now.AddSeconds(30)
        While Not blnCondition() AndAlso Now < dtUntil
            ' Without DoEvents, callbacks queued to the UI thread would never run, and the
            ' condition could not become true before the deadline.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.True(blnCondition())
    End Sub

    ''' <summary>
    ''' Adds eight hex digits of a new Guid to the prefix, for example "Plant_" plus "a1b2c3d4", so
    ''' names never collide between tests or runs.
    ''' </summary>
    Private Shared Function NewName(ByVal strPrefix As String) As String
        Return strPrefix & Guid.NewGuid.ToString("N").Substring(0, 8)
    End Function

    ''' <summary>
    ''' Opens one connection to the named catalog and runs each statement on it in order as a
    ''' non-query. An exception stops the remaining statements and propagates to the test.
    ''' </summary>
    Private Shared Sub SqlRun(ByVal strDatabase As String, ByVal ParamArray strStatements() As String)
        Using objConn As New SqlConnection("Data Source=127.0.0.1;Initial Catalog=" & strDatabase & ";User ID=" & SqlUser & ";password=" & SqlPassword)
            objConn.Open()
            For Each strSQL As String In strStatements
                Using objCmd As New SqlCommand(strSQL, objConn)
                    objCmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>A plant database on the stand-in: tag table, float and string value tables.</summary>
    Private Shared Function NewPlantDatabase() As String
        Dim strDatabase As String = NewName("Plant_")
        ' The name is bracketed in CREATE DATABASE, and the catalog must exist before the second
        ' SqlRun opens a connection to it.
        SqlRun("master", "CREATE DATABASE [" & strDatabase & "]")
        ' Tag 1 (Line1.Temperature) gets two float rows, 21.5 and 22.5. Tag 2 (Line1.Pressure)
        ' gets one float row, 1.25, and one string row, 'BAD'. These are the values the monitoring
        ' test later expects per tag.
        SqlRun(strDatabase, "CREATE TABLE TagTable (TagIndex int, TagName nvarchar(100))",
               "CREATE TABLE FloatTable (DateAndTime datetime, TagIndex int, Val float)",
               "CREATE TABLE StringTable (DateAndTime datetime, TagIndex int, Val nvarchar(100))",
               "INSERT INTO TagTable VALUES (1, 'Line1.Temperature')", "INSERT INTO TagTable VALUES (2, 'Line1.Pressure')",
               "INSERT INTO FloatTable VALUES ('2026-12-14 10:00:00', 1, 21.5)", "INSERT INTO FloatTable VALUES ('2026-12-14 10:01:00', 1, 22.5)",
               "INSERT INTO FloatTable VALUES ('2026-12-14 10:00:00', 2, 1.25)", "INSERT INTO StringTable VALUES ('2026-12-14 10:02:00', 2, 'BAD')")
        Return strDatabase
    End Function

    ''' <summary>
    ''' Inserts a Source_Config row and returns its new SourceId, which the tests use in queries and
    ''' as combo values. A Nothing database becomes SQL NULL through IIf, while a given one is
    ''' quoted. The TableType, tag-table and data-table column settings match the layout that
    ''' NewPlantDatabase creates.
    ''' </summary>
    Private Shared Function AddSource(ByVal strType As String, ByVal strAlias As String, ByVal strServer As String, Optional ByVal strDatabase As String = Nothing) As Long
        TestDb.Init()
        Return InsertSQLLiteRecordQuery("INSERT INTO Source_Config (SourceType,SourceAlias,SourceAuthentication,SourceServer,SourcePort,SourceDataBase,SourceUserName,SourcePassword,TableType,TagTable,TagIdCol,TagPathCol,DataTable,DateTimeCol,CustomQuery) VALUES ('" &
                                        strType & "','" & strAlias & "','S','" & strServer & "','1433'," & IIf(strDatabase Is Nothing, "NULL", "'" & strDatabase & "'") & ",'" & SqlUser & "','" & SqlPassword & "','R','TagTable','TagIndex','TagName','FloatTable','DateAndTime','')", strConfigDBName, False)
    End Function

    Private Shared Sub SelectText(ByVal cmb As ComboBox, ByVal strText As String)
        ' Selects the first item whose display text, read through GetItemText so data-bound items
        ' compare by their shown text, equals strText. First throws when nothing matches, which
        ' fails the test at the selection.
        cmb.SelectedIndex = Enumerable.Range(0, cmb.Items.Count).First(Function(i) cmb.GetItemText(cmb.Items(i)) = strText)
    End Sub

    <Fact>
    Public Sub SqlConfig_AddsSqlServerSourceFromServerAndDatabaseLists()
        Dim strDatabase As String = NewPlantDatabase()
        Using d As New Dialogs
            Dim frm As SQL_Config = OpenFromMenu(Of SQL_Config)(LogIn("admin", "admin"), "SQL_Config")
            frm.txtSQLAlias.Text = strDatabase & " LOG"
            ' Clicking the server button fills cmbSQLServer. The assertion only requires
            ' "localhost" to be among the servers listed.
            frm.cmdSQLServer.PerformClick()
            Assert.Contains("localhost", frm.cmbSQLServer.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.cmbSQLServer.Text = "localhost"
            ' Index 1 selects the login-based authentication whose user name and password are
            ' typed next. Index 0, used in the next test, empties those fields.
            frm.cmbAuthentication.SelectedIndex = 1
            frm.txtSQLUserName.Text = SqlUser
            ' A wrong password is tried first, so the connectivity check must surface the server's
            ' own login-failure text as a message.
            frm.txtSQLPassword.Text = "wrong"
            frm.cmdConnectivitySQL.PerformClick()
            Assert.Contains(d.Messages, Function(m) m.Contains("Login failed for user 'sa'"))

            frm.txtSQLPassword.Text = SqlPassword
            ' cmbSQLDatabase is clicked like a button to fill cmbDatabase. This works only after
            ' the correct password has been restored.
            frm.cmbSQLDatabase.PerformClick()
            Assert.Contains(strDatabase, frm.cmbDatabase.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.cmbDatabase.Text = strDatabase
            frm.cmdConnectivitySQL.PerformClick()
            Assert.Equal("DATABASE CONNECTION SUCCESSFUL", d.Messages.Last)

            ' Clicking cmdSQLTable1 fills the tag-table list from the chosen database.
            frm.cmdSQLTable1.PerformClick()
            Assert.Contains("TagTable", frm.cmbTagTable.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.cmbTableType.SelectedValue = "R"
            frm.cmbTagTable.Text = "TagTable" : frm.cmbTagIdCol.Text = "TagIndex" : frm.cmbTagPathCol.Text = "TagName"
            ' Saving without a data table is refused with a message, so this validation runs
            ' before any row is written.
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Equal("PLEASE ENTER NUMERIC DATA TABLE", d.Messages.Last)
            frm.cmbDataTable.Text = "FloatTable" : frm.cmbDateTimeCol.Text = "DateAndTime"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Equal("NEW RECORD SAVED SUCESSFULLY", d.Messages.Last)
            ' Rows reads the configuration database. Exactly one row with the alias proves that
            ' the refused save above wrote nothing.
            Dim dtSource As DataTable = Rows("SELECT * FROM Source_Config WHERE SourceAlias='" & strDatabase & " LOG'")
            Assert.Equal(1, dtSource.Rows.Count)
            ' Each named column is compared in order. SourcePort holds "1433" although no port was
            ' typed, so the form supplies it.
            Assert.Equal({"SQL", "S", "localhost", strDatabase, "1433", "R", "TagTable"},
                         {"SourceType", "SourceAuthentication", "SourceServer", "SourceDataBase", "SourcePort", "TableType", "TagTable"}.Select(Function(c) dtSource.Rows(0)(c).ToString))

            ' The same alias again is refused.
            frm.frmtoolBar.cmdAdd.PerformClick()
            ' The fields are filled again after Add, so the only reason left for refusal is the
            ' duplicate alias.
            frm.txtSQLAlias.Text = strDatabase & " LOG" : frm.cmbSQLServer.Text = "localhost" : frm.cmbDatabase.Text = strDatabase
            frm.txtSQLUserName.Text = SqlUser : frm.txtSQLPassword.Text = SqlPassword
            frm.cmbDataTable.Text = "FloatTable" : frm.cmbDateTimeCol.Text = "DateAndTime" : frm.cmbTableType.SelectedValue = "R"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Equal("SERVER ALIAS NAME ALREADY EXIST", d.Messages.Last)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ManualSource_MovesSqlSourceToAnotherDatabase()
        ' Two identical plant databases let the source be moved from one to the other without any
        ' table difference.
        Dim strOld As String = NewPlantDatabase(), strNew As String = NewPlantDatabase()
        Dim lngSource As Long = AddSource("SQL", strOld, "localhost", strOld)
        Using d As New Dialogs
            Dim frm As Manual_Source = OpenFromMenu(Of Manual_Source)(LogIn("admin", "admin"), "Manual_Source")
            SelectText(frm.cmbSourceType, "SQL")
            ' Existing SQL sources are listed as "server (database)", so "localhost (" plus the
            ' old database name selects the row that AddSource wrote.
            SelectText(frm.cmbSQLSourceConfig, "localhost (" & strOld & ")")
            ' Selecting the stored source loads its database, type, server and login into the form
            ' before anything is changed.
            Assert.Equal({strOld, "SQL", "localhost", SqlUser}, {frm.lblSourceDataBaseValue.Text, frm.lblSourceAuthValue.Text, frm.cmbSQLServer.Text, frm.txtSQLUserName.Text})
            frm.cmdSQLServer.PerformClick()
            Assert.Contains("localhost", frm.cmbSQLServer.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.cmbSQLServer.Text = "localhost"
            frm.cmbSQLDatabase.PerformClick()
            Assert.Contains(strNew, frm.cmbDatabase.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.cmbDatabase.Text = strNew
            frm.cmdConnectivitySQL.PerformClick()
            Assert.Equal("DATABASE CONNECTION SUCCESSFUL", d.Messages.Last)
            ' The update writes the newly connected database into the selected SourceId, which the
            ' query below checks directly.
            frm.cmdSQLUpdate.PerformClick()
            Assert.Equal("RECORD UPDATED SUCESSFULLY", d.Messages.Last)
            Assert.Equal(strNew, Rows("SELECT SourceDataBase FROM Source_Config WHERE SourceId=" & lngSource).Rows(0)(0))

            ' Windows authentication empties and locks the login fields.
            frm.cmbAuthentication.SelectedIndex = 0
            ' ReadOnly is compared as its string "True" so both values fit in one string array.
            Assert.Equal({"", "True"}, {frm.txtSQLUserName.Text, frm.txtSQLPassword.ReadOnly.ToString})
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ManualSource_SetsOpcHdaAndProficyServersFromTheirStandIns()
        Dim strHDA As String = NewName("HDA_"), strPFH As String = NewName("PFH_")
        ' Each historian server name gets exactly one tag and value, so the tag browse further
        ' down expects a single menu item per source.
        HistorianStore.Write(strHDA, "Line1.Flow", New DateTime(2026, 12, 14, 10, 0, 0), 5.5)
        HistorianStore.Write(strPFH, "Line1.Level", New DateTime(2026, 12, 14, 10, 0, 0), 70)
        ' The stored server carries an "_OLD" suffix, so the update to the real name can be seen
        ' in Source_Config.
        Dim lngHDA As Long = AddSource("OPC HDA", strHDA, "opchda://localhost/" & strHDA & "_OLD")
        Dim lngPFH As Long = AddSource("PROFICY HISTORIAN", strPFH, strPFH & "_OLD")
        Using d As New Dialogs
            Dim frm As Manual_Source = OpenFromMenu(Of Manual_Source)(LogIn("admin", "admin"), "Manual_Source")
            SelectText(frm.cmbSourceType, "OPC HDA")
            ' Choosing the source type switches tbMain to the matching tab.
            Assert.Same(frm.tblOPCHDA, frm.tbMain.SelectedTab)
            SelectText(frm.cmbOPCHDAHistorian, "opchda://localhost/" & strHDA & "_OLD")
            Assert.Equal("opchda://localhost/" & strHDA & "_OLD", frm.lblOPCHDAServerName.Text)
            frm.cmdHDAServer.PerformClick()
            ' Picking a server from the browsed list builds the full opchda address from its name
            ' in txtOPCHDAServer, and the update stores that text.
            SelectText(frm.cmbOPCHDAServer, strHDA)
            Assert.Equal("opchda://localhost/" & strHDA, frm.txtOPCHDAServer.Text)
            frm.cmdOPCHDAUpdate.PerformClick()
            Assert.Equal("RECORD UPDATED SUCESSFULLY", d.Messages.Last)
            Assert.Equal("opchda://localhost/" & strHDA, Rows("SELECT SourceServer FROM Source_Config WHERE SourceId=" & lngHDA).Rows(0)(0))

            SelectText(frm.cmbSourceType, "PROFICY HISTORIAN")
            Assert.Same(frm.tblPROFICY_HISTORIAN, frm.tbMain.SelectedTab)
            SelectText(frm.cmbProficyHistorian, strPFH & "_OLD")
            ' The historian server is typed as plain text rather than picked from a list.
            frm.txtPFHServer.Text = strPFH
            frm.cmdPFHUpdate.PerformClick()
            Assert.Equal(strPFH, Rows("SELECT SourceServer FROM Source_Config WHERE SourceId=" & lngPFH).Rows(0)(0))

            ' Close leaves the main window open.
            Dim mdi As Form = frm.MdiParent
            ' The close button disposes only this child form, while its MDI parent stays open.
            frm.cmdClose.PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.False(mdi.IsDisposed)
        End Using

        ' Each source's tags are browsed through its client class.
        Using d As New Dialogs
            Dim frm As Tag_Config_Manage = OpenFromMenu(Of Tag_Config_Manage)(LogIn("admin", "admin"), "Tag_Config_Manage")
            ' Each pair holds a SourceId and the single tag written to its server above.
            For Each objCase In {Tuple.Create(lngHDA, "Line1.Flow"), Tuple.Create(lngPFH, "Line1.Level")}
                frm.cmbSourceType.SelectedValue = CStr(objCase.Item1)
                ' Clicking cmbGetTagPath fills mnuSourceTags with the source's tags through that
                ' source type's client.
                frm.cmbGetTagPath.PerformClick()
                Assert.Equal({objCase.Item2}, frm.mnuSourceTags.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                ' Clicking a menu item copies its text into txtTagPath.
                frm.mnuSourceTags.Items(0).PerformClick()
                Assert.Equal(objCase.Item2, frm.txtTagPath.Text)
            Next
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagConfigManage_AddsTagsByHandAndFromSourceRefusingDuplicates()
        Dim strDatabase As String = NewPlantDatabase()
        Dim lngSource As Long = AddSource("SQL", strDatabase, "127.0.0.1", strDatabase)
        Using d As New Dialogs
            Dim frm As Tag_Config_Manage = OpenFromMenu(Of Tag_Config_Manage)(LogIn("admin", "admin"), "Tag_Config_Manage")
            ' Choosing a source by its id fills txtSourceType from the stored SourceType.
            frm.cmbSourceType.SelectedValue = CStr(lngSource)
            Assert.Equal("SQL", frm.txtSourceType.Text)
            frm.cmbReportType.SelectedValue = "DL"
            ' TagID 1 matches TagIndex 1 of Line1.Temperature in the plant's TagTable.
            frm.txtTagName.Text = "Temperature" : frm.txtTagPath.Text = "Line1.Temperature" : frm.txtTagID.Text = "1"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Equal("NEW RECORD ADDED SUCCESSFULLY", d.Messages.Last)

            ' The same path on the same source is refused.
            frm.frmtoolBar.cmdAdd.PerformClick()
            ' Source and report type are set again after Add, so the duplicate path is the only
            ' conflict.
            frm.cmbSourceType.SelectedValue = CStr(lngSource)
            frm.cmbReportType.SelectedValue = "DL"
            frm.txtTagName.Text = "Temperature again" : frm.txtTagPath.Text = "Line1.Temperature"
            frm.frmtoolBar.cmdSave.PerformClick()
            Assert.Equal("TAG PATH FOR SELECTED SERVER ALREADY EXIST", d.Messages.Last)

            ' Browsed from the source's tag table: picking one fills the form.
            frm.cmbGetTagPath.PerformClick()
            ' The menu lists TagTable rows in TagIndex order, 1 then 2.
            Assert.Equal({"Line1.Temperature", "Line1.Pressure"}, frm.mnuSourceTags.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            frm.mnuSourceTags.Items(1).PerformClick()
            ' Picking item 1 fills path and name with the tag name and the id with its TagIndex,
            ' 2.
            Assert.Equal({"Line1.Pressure", "Line1.Pressure", "2"}, {frm.txtTagPath.Text, frm.txtTagName.Text, frm.txtTagID.Text})

            ' Add all: only the tag not stored yet is added, once.
            frm.cmdAddAllTags.PerformClick()
            Assert.Equal("1 NEW TAGS ADDED SUCCESSFULLY", d.Messages.Last)
            frm.cmdAddAllTags.PerformClick()
            Assert.Equal("0 NEW TAGS ADDED SUCCESSFULLY", d.Messages.Last)
            Dim dtTags As DataTable = Rows("SELECT TagPath, TagId, TagGroup FROM Tag_Configuration WHERE SourceId=" & lngSource & " ORDER BY TagPath")
            ' Each row joins TagPath, TagId and TagGroup. Both tags carry "DL" from cmbReportType,
            ' including the tag added in bulk.
            Assert.Equal({"Line1.Pressure|2|DL", "Line1.Temperature|1|DL"}, dtTags.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagImport_StoresGoodTagsAndListsTheBadOne()
        ' The source points at master because tag import only touches the configuration database.
        Dim lngSource As Long = AddSource("SQL", NewName("Import_"), "127.0.0.1", "master")
        Dim strUnit As String = NewName("UNIT_")
        TestDb.Init()
        ' A unit has GroupLevel 0. The sub-unit has GroupLevel 1 with UnitGroupId set to the
        ' unit's id, and the product lists that unit id in UnitIds.
        Dim lngUnit As Long = InsertSQLLiteRecordQuery("INSERT INTO Units (UnitName,UnitCode,GroupLevel,UnitGroupId) VALUES ('" & strUnit & "','U',0,0)", strConfigDBName, False)
        InsertSQLLiteRecordQuery("INSERT INTO Units (UnitName,UnitCode,GroupLevel,UnitGroupId) VALUES ('" & strUnit & " SUB','S',1," & lngUnit & ")", strConfigDBName, False)
        InsertSQLLiteRecordQuery("INSERT INTO Products (ProductName,ProductCode,UnitIds) VALUES ('" & strUnit & " PRODUCT','P','" & lngUnit & "')", strConfigDBName, False)

        Dim dtSheet As New DataTable
        For Each strColumn As String In {"TagConfigId", "TagGroup", "TagName", "TagPath", "TagId", "TagStatus"}
            dtSheet.Columns.Add(strColumn)
        Next
        ' The rows are valid group DL, invalid group XX, and valid group BH with status 1. Only XX
        ' is expected to fail.
        dtSheet.Rows.Add("0", "DL", "Flow", "Imp.Flow", "11", "0")
        dtSheet.Rows.Add("0", "XX", "Level", "Imp.Level", "12", "0")
        dtSheet.Rows.Add("0", "BH", "Speed", "Imp.Speed", "13", "1")
        ' The file is named Tags_TC_ plus the SourceId, and the sheet written below is "SourceId".
        Dim strFile As String = Path.Combine(strDBPath, "Tags_TC_" & lngSource & ".xlsx")
        Dim objExcel As New clsNPOI_Excel
        objExcel.WriteExcelWithNPOI(strFile, "SourceId", dtSheet, Nothing, Nothing)
        ' An empty strExcelError means the sheet was written, so a later failure lies in the
        ' import itself.
        Assert.Equal("", objExcel.strExcelError)

        Using d As New Dialogs
            Dim frm As Tag_Import = OpenFromMenu(Of Tag_Import)(LogIn("admin", "admin"), "Tag_Import")
            ' Action index 1 imports and index 0 exports. "TC" selects tag configuration.
            frm.cmbAction.SelectedIndex = 1
            frm.cmbActionType.SelectedValue = "TC"
            frm.cmbSource.SelectedValue = lngSource
            frm.cmbUnit.SelectedValue = lngUnit
            ' Choosing a unit enables the sub-unit list and fills it and the product list from
            ' that unit's children.
            Assert.True(frm.cmbSubUnit.Enabled)
            Assert.Contains(strUnit & " SUB", frm.cmbSubUnit.Items.Cast(Of Object).Select(Function(o) frm.cmbSubUnit.GetItemText(o)))
            Assert.Contains(strUnit & " PRODUCT", frm.cmbProduct.Items.Cast(Of Object).Select(Function(o) frm.cmbProduct.GetItemText(o)))
            frm.txtExcelFilePath.Text = strFile
            frm.cmdProcessFile.PerformClick()
            ' Processing runs in the background, and cmdProcessFile becomes enabled again when it
            ' ends.
            WaitFor(Function() frm.cmdProcessFile.Enabled)

            Assert.Equal("SOME RECORDS ARE NOT IMPORTED, PLEASE CHECK THE ERROR LIST", d.Messages.Last)
            ' Only Imp.Flow (DL) and Imp.Speed (BH) are stored, while Imp.Level is listed as an
            ' error.
            Assert.Equal({"Imp.Flow|DL", "Imp.Speed|BH"}, Rows("SELECT TagPath, TagGroup FROM Tag_Configuration WHERE SourceId=" & lngSource & " ORDER BY TagPath").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            Assert.Equal(1, frm.grdErrorGrid.Rows.Count)
            Assert.Equal("Imp.Level", frm.grdErrorGrid.Rows(0).Cells("TagPath").Value)
            Assert.Equal("Invalid Value for Tag Group", frm.grdErrorGrid.Rows(0).Cells("ImportError").Value)

            ' Importing the same file again refuses every tag already stored.
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            ' All three rows fail this time: Flow and Speed as already existing paths, and Level
            ' again for its invalid group.
            Assert.Equal(3, frm.grdErrorGrid.Rows.Count)
            Assert.Equal(2, frm.grdErrorGrid.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells("ImportError").Value = "Tag Path Already Exist"))
            frm.Close()

            ' An imported tag opens in TAG CONFIGURATION as active (found by its path).
            Dim frmTags As Tag_Config_Manage = OpenFromMenu(Of Tag_Config_Manage)(LogIn("admin", "admin"), "Tag_Config_Manage")
            ' The handler returns False for any other form, and for a Search_Form whose Timer1 is
            ' still running. It acts only once the search form is settled, then sets filter index
            ' 2 and picks Imp.Flow.
            d.Handler = Function(frmOpen As Form)
                            Dim frmSearch As Search_Form = TryCast(frmOpen, Search_Form)
                            If frmSearch Is Nothing OrElse frmSearch.Timer1.Enabled Then Return False
                            frmSearch.cmbFilter.SelectedIndex = 2
                            Return PickInSearch("Imp.Flow", 0)(frmSearch)
                        End Function
            frmTags.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("Imp.Flow", frmTags.txtTagPath.Text)
            ' Imp.Flow was imported with TagStatus "0", which opens with optActive checked.
            Assert.True(frmTags.optActive.Checked)

            ' With the list sorted on a column header, the row picked is the tag that opens.
            d.Handler = Function(frmOpen As Form)
                            Dim frmSearch As Search_Form = TryCast(frmOpen, Search_Form)
                            If frmSearch Is Nothing OrElse frmSearch.Timer1.Enabled Then Return False
                            frmSearch.cmbFilter.SelectedIndex = 2
                            frmSearch.txtFilter.Text = "Imp."
                            frmSearch.cmdSearch.PerformClick()
                            ' Among the imported paths Imp.Flow and Imp.Speed, a descending sort
                            ' puts Imp.Speed in row 0. Opening Imp.Speed therefore proves the
                            ' selection follows the sorted row rather than the underlying data
                            ' order.
                            frmSearch.grdSearch.Sort(frmSearch.grdSearch.Columns("Tag Path"), System.ComponentModel.ListSortDirection.Descending)
                            frmSearch.grdSearch.CurrentCell = frmSearch.grdSearch.Rows(0).Cells(2)
                            frmSearch.cmdSelect.PerformClick()
                            Return True
                        End Function
            frmTags.frmtoolBar.cmdFind.PerformClick()
            Assert.Equal("Imp.Speed", frmTags.txtTagPath.Text)
            frmTags.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagImport_ExportsTagListOfSourceFromTemplate()
        Dim strAlias As String = NewName("Export_")
        Dim lngSource As Long = AddSource("SQL", strAlias, "127.0.0.1", "master")
        ' Two tags, both with TagId '7' and group DL, become the rows the export has to write.
        For Each strTag In {"Exp.Flow", "Exp.Level"}
            InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagGroup,TagName,TagPath,TagId,TagStatus) VALUES (" & lngSource & ",'SQL','DL','" & strTag & "','" & strTag & "','7','0')", strConfigDBName, False)
        Next
        ' The templates ship beside the program (StartupPath\Sample), here the test host.
        Dim strSample As String = Path.Combine(Application.StartupPath, "Sample")
        ' CreateDirectory does nothing when the folder exists, and Copy overwrites, so repeated
        ' runs do not fail here.
        Directory.CreateDirectory(strSample)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Tag_List.xlsx"), Path.Combine(strSample, "Tag_List.xlsx"), True)
        ' For an export, txtExcelFilePath holds this folder rather than a file.
        Dim strFolder As String = Path.Combine(strDBPath, strAlias)
        Directory.CreateDirectory(strFolder)
        Using d As New Dialogs
            Dim frm As Tag_Import = OpenFromMenu(Of Tag_Import)(LogIn("admin", "admin"), "Tag_Import")
            frm.cmbAction.SelectedIndex = 0
            frm.cmbActionType.SelectedValue = "TCD"
            frm.cmbSource.SelectedValue = lngSource
            frm.txtExcelFilePath.Text = strFolder
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            Assert.Equal("DATA EXPORTED SUCCESSFULLY", d.Messages.Last)
            ' The export is named alias, "_TCD_" and SourceId, with sheet "SourceId", and keeps
            ' the same columns as the import sheet.
            Dim dtSheet As DataTable = New clsNPOI_Excel().GetDataTableFromExcel(Path.Combine(strFolder, strAlias & "_TCD_" & lngSource & ".xlsx"), "SourceId")
            Assert.Equal({"TagConfigId", "TagGroup", "TagName", "TagPath", "TagId", "TagStatus"}, dtSheet.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            ' Group, path and id are compared per row, in the order the export wrote them.
            Assert.Equal({"DL|Exp.Flow|7", "DL|Exp.Level|7"}, dtSheet.Rows.Cast(Of DataRow).Select(Function(r) r("TagGroup") & "|" & r("TagPath") & "|" & r("TagId")))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagImport_CreatesUnitsSubUnitsAndProductsThenExportsThem()
        TestDb.Init()
        Dim strUnit As String = NewName("USP_")
        Dim strFolder As String = Path.Combine(strDBPath, strUnit)
        Directory.CreateDirectory(strFolder)
        Dim strFile As String = Path.Combine(strFolder, "Unit_SubUnit_Product.xlsx")
        Dim objExcel As New clsNPOI_Excel
        ' Each sheet comes with pipe-separated rows. The second Sub_Unit row names a unit that
        ' does not exist, and the Product's UnitName lists the unit and its sub-unit separated by
        ' a comma.
        For Each objSheet In {Tuple.Create("Unit", {"0|1|" & strUnit & "|U1"}), Tuple.Create("Sub_Unit", {"0|1|" & strUnit & " SUB|S1|" & strUnit, "0|2|ORPHAN|S2|NO SUCH UNIT"}),
                              Tuple.Create("Product", {"0||" & strUnit & " PRODUCT|PX1|" & strUnit & "," & strUnit & " SUB"})}
            Dim dtSheet As New DataTable
            ' The Unit sheet gets only the first four columns, because it has no parent UnitName.
            ' The other sheets get all five.
            For Each strColumn As String In {"ID", "SrNo", "Name", "Code", "UnitName"}.Take(IIf(objSheet.Item1 = "Unit", 4, 5))
                dtSheet.Columns.Add(strColumn)
            Next
            For Each strRow As String In objSheet.Item2
                ' Split returns four or five values, matching that sheet's column count.
                dtSheet.Rows.Add(strRow.Split("|"c))
            Next
            ' All three sheets are written into the same strFile by sheet name, so a single import
            ' reads them together.
            objExcel.WriteExcelWithNPOI(strFile, objSheet.Item1, dtSheet, Nothing, Nothing)
        Next
        Dim strSample As String = Path.Combine(Application.StartupPath, "Sample")
        Directory.CreateDirectory(strSample)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Unit_SubUnit_Product_Mapping.xlsx"), Path.Combine(strSample, "Unit_SubUnit_Product_Mapping.xlsx"), True)

        Using d As New Dialogs
            Dim frm As Tag_Import = OpenFromMenu(Of Tag_Import)(LogIn("admin", "admin"), "Tag_Import")
            frm.cmbAction.SelectedIndex = 1
            frm.cmbActionType.SelectedValue = "USP"
            frm.txtExcelFilePath.Text = strFile
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            Assert.Equal("SOME RECORDS ARE NOT IMPORTED, PLEASE CHECK THE ERROR LIST", d.Messages.Last)
            ' Only ORPHAN fails, because its parent unit is not found.
            Assert.Equal({"ORPHAN|Unit Name does not Exist"}, frm.grdErrorGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Name").Value & "|" & r.Cells("ImportError").Value)))
            Dim lngUnit As Long = Rows("SELECT UnitId FROM Units WHERE GroupLevel=0 AND UnitName='" & strUnit & "'").Rows(0)(0)
            Dim lngSub As Long = Rows("SELECT UnitId FROM Units WHERE GroupLevel=1 AND UnitGroupId=" & lngUnit & " AND UnitName='" & strUnit & " SUB'").Rows(0)(0)
            ' The product's comma-separated unit names are stored as ids in the same order. For
            ' example, unit 41 and sub-unit 42 give "41,42".
            Assert.Equal(lngUnit & "," & lngSub, CStr(Rows("SELECT UnitIds FROM Products WHERE ProductName='" & strUnit & " PRODUCT'").Rows(0)(0)))

            ' The export writes the same three lists into the template.
            frm.cmbAction.SelectedIndex = 0
            frm.cmbActionType.SelectedValue = "USP"
            frm.txtExcelFilePath.Text = strFolder
            ' The import file is deleted, so the file read below can only be the export's output
            ' with the same name.
            File.Delete(strFile)
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            Assert.Equal("DATA EXPORTED SUCCESSFULLY", d.Messages.Last)
            Dim dtSubUnits As DataTable = objExcel.GetDataTableFromExcel(strFile, "Sub_Unit")
            ' The Sub_Unit sheet gives each row's ID, its Name and its parent UnitName.
            Assert.Contains(lngSub & "|" & strUnit & " SUB|" & strUnit, dtSubUnits.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID") & "|" & r("Name") & "|" & r("UnitName"))))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SqlMonitoring_ShowsSqlTagRecordsAndExportsThem()
        Dim strDatabase As String = NewPlantDatabase()
        Dim strAlias As String = NewName("Monitor_")
        Dim lngSource As Long = AddSource("SQL", strAlias, "127.0.0.1", strDatabase)
        For Each strTag In {"1|Temperature", "2|Pressure"}
            ' Both tags share the TagPath 'P'. TagId carries the plant TagIndex (1 or 2), and
            ' TagName combines the alias with Temperature or Pressure.
            InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagName,TagPath,TagId) VALUES (" & lngSource & ",'SQL','" & strAlias & " " & strTag.Split("|"c)(1) & "','P','" & strTag.Split("|"c)(0) & "')", strConfigDBName, False)
        Next
        Using d As New Dialogs
            Dim frm As SQL_Monitoring = OpenFromMenu(Of SQL_Monitoring)(LogIn("admin", "admin"), "SQL_Monitoring")
            ' The tree fills while Timer1 runs. Waiting until Timer1 stops and a node keyed by the
            ' SourceId exists ensures the tag nodes are present.
            WaitFor(Function() Not frm.Timer1.Enabled AndAlso frm.trvSource.Nodes.ContainsKey(CStr(lngSource)))
            Dim nodSource As TreeNode = frm.trvSource.Nodes(CStr(lngSource))
            Assert.Equal(strAlias, nodSource.Text)
            For Each nodTag As TreeNode In nodSource.Nodes
                nodTag.Checked = True
            Next
            ' The window covers every plant reading written by NewPlantDatabase.
            frm.dtpFromDate.Value = New DateTime(2026, 12, 14, 9, 0, 0)
            frm.dtpTodate.Value = New DateTime(2026, 12, 14, 11, 0, 0)
            frm.cmdSearchRecords.PerformClick()
            ' An empty message list shows the search completed without any message.
            Assert.Empty(d.Messages)
            Assert.Equal({strAlias & " Pressure", strAlias & " Temperature"}, frm.tbData.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            Dim grdPressure As DataGridView = frm.tbData.TabPages(0).Controls.OfType(Of DataGridView).First
            ' The Pressure grid combines its float row, 1.25, with its string row, 'BAD', although
            ' the source's DataTable names only FloatTable.
            Assert.Equal({"1.25", "BAD"}, CType(grdPressure.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Val").ToString))

            Dim strFile As String = Path.Combine(strDBPath, strAlias & ".xlsx")
            ' ExportToExcel is called with a path directly, so no file dialog opens.
            frm.ExportToExcel(strFile)
            Assert.Equal("DATA EXPORTED SUCCESSFULLY", d.Messages.Last)
            ' The "2" prefix matches Temperature's place as the second tab, not its TagId of 1.
            Dim dtSheet As DataTable = New clsNPOI_Excel().GetDataTableFromExcel(strFile, "2 " & strAlias & " Temperature")
            ' The sheet holds Temperature's two float readings in order.
            Assert.Equal({"21.5", "22.5"}, dtSheet.Rows.Cast(Of DataRow).Select(Function(r) r("Val").ToString))
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagImport_MapsTagsToReportControlsAndListsTheBadOne()
        Dim lngSource As Long = AddSource("SQL", NewName("Map_"), "127.0.0.1", "master")
        Dim strTag As String = NewName("Map.Flow.")
        ' NewName adds hex digits after "Map.Flow.", so the path is unique, and the sheet below
        ' refers to it.
        Dim lngTag As Long = InsertSQLLiteRecordQuery("INSERT INTO Tag_Configuration (SourceId,SourceType,TagGroup,TagName,TagPath,TagId,TagStatus) VALUES (" & lngSource & ",'SQL','DL','Flow','" & strTag & "','7','0')", strConfigDBName, False)
        Dim lngUnit As Long = InsertSQLLiteRecordQuery("INSERT INTO Units (UnitName,UnitCode,GroupLevel,UnitGroupId) VALUES ('" & NewName("MAPUNIT_") & "','U',0,0)", strConfigDBName, False)
        ' A report with one data table: the header cell of column 1 and one tag control below it, its tag not yet chosen.
        Dim lngReport As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports (ReportName,ReportType,UnitId,ProductId) VALUES ('" & NewName("MapReport_") & "','D','All','All')", strConfigDBName, False)
        ' The table has two rows and one column: row 0 is the header cell, and row 1 the data cell
        ' that holds the control.
        Dim lngTable As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables (ReportId,ReportSection,TableSrNo,TableType,TableRows,TableCols) VALUES (" & lngReport & ",'D',1,'DAT',2,1)", strConfigDBName, False)
        InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,ColumnNo,RowType) VALUES (" & lngTable & "," & lngReport & ",0,1,'H')", strConfigDBName, False)
        Dim lngCell As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells (TableId,ReportId,RowNo,ColumnNo,RowType) VALUES (" & lngTable & "," & lngReport & ",1,1,'D')", strConfigDBName, False)
        Dim lngControl As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells_Controls (CellId,ReportId,ControlType) VALUES (" & lngCell & "," & lngReport & ",2)", strConfigDBName, False)
        Dim lngControlTag As Long = InsertSQLLiteRecordQuery("INSERT INTO Reports_Tables_Cells_Controls_Tags (ControlId,ReportId,UnitId,ProductId,TagConfigId) VALUES (" & lngControl & "," & lngReport & "," & lngUnit & ",0,0)", strConfigDBName, False)

        ' The Tag_Mapping sheet in the columns its export writes; the second row names a tag that does not exist.
        Dim dtSheet As New DataTable
        ' The sheet has 27 columns. Each row below supplies 13 leading values, 13 blanks for the
        ' formula columns and TagText, and a final ControlDataPosition.
        For Each strColumn As String In {"ControlId", "ControlTagId", "UnitId", "UnitName", "ProductId", "ProductName", "ControlText", "TagPath", "TagType", "ControlVisibility",
                                         "TagResolution", "ControlFonts", "ControlColor", "FormulaForText_TagPath", "FormulaForText_Operator", "FormulaForText_Value",
                                         "FormulaForText_FormulaResult", "FormulaForFont_TagPath", "FormulaForFont_Operator", "FormulaForFont_Value", "FormulaForFont_FormulaResult",
                                         "FormulaForColor_TagPath", "FormulaForColor_Operator", "FormulaForColor_Value", "FormulaForColor_FormulaResult", "TagText", "ControlDataPosition"}
            dtSheet.Columns.Add(strColumn)
        Next
        ' TagResolution "2" and ControlColor "Blue" are stored as ControlFormat 2 and ControlColor
        ' Blue. The name "First_Value" is stored as ControlDataPosition 4 and exported back under
        ' its name.
        dtSheet.Rows.Add({lngControl, lngControlTag, lngUnit, "0", "", "", "", strTag, "F", "1", "2", "", "Blue"}.Concat(Enumerable.Repeat("", 13)).Concat({"First_Value"}).ToArray)
        ' This row has the same control and control-tag ids but an unknown path, so it has to fail
        ' without overwriting the first row's mapping.
        dtSheet.Rows.Add({lngControl, lngControlTag, lngUnit, "0", "", "", "", "No.Such.Tag", "F", "1", "2", "", ""}.Concat(Enumerable.Repeat("", 13)).Concat({"Current_Value"}).ToArray)
        Dim strFile As String = Path.Combine(strDBPath, "Map_TM_" & lngReport & ".xlsx")
        Dim objExcel As New clsNPOI_Excel
        objExcel.WriteExcelWithNPOI(strFile, "Tag_Mapping", dtSheet, Nothing, Nothing)
        Assert.Equal("", objExcel.strExcelError)

        Using d As New Dialogs
            Dim frm As Tag_Import = OpenFromMenu(Of Tag_Import)(LogIn("admin", "admin"), "Tag_Import")
            frm.cmbAction.SelectedIndex = 1
            frm.cmbActionType.SelectedValue = "TM"
            ' For "TM", cmbSource holds report ids rather than source ids.
            frm.cmbSource.SelectedValue = lngReport
            frm.txtExcelFilePath.Text = strFile
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            Assert.Equal("SOME RECORDS ARE NOT IMPORTED, PLEASE CHECK THE ERROR LIST", d.Messages.Last)
            Assert.Equal({"No.Such.Tag|TagPath does not Exist"}, frm.grdErrorGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("TagPath").Value & "|" & r.Cells("ImportError").Value)))
            ' Exactly one row remains for the control. It carries the resolved TagConfigId and the
            ' first sheet row's values, so the failed row changed nothing.
            Assert.Equal({lngTag & "|" & lngUnit & "|2|Blue|4"}, Rows("SELECT TagConfigId,UnitId,ControlFormat,ControlColor,ControlDataPosition FROM Reports_Tables_Cells_Controls_Tags WHERE ControlId=" & lngControl).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))

            ' The export of the same list shows the mapped tag.
            Dim strSample As String = Path.Combine(Application.StartupPath, "Sample")
            Directory.CreateDirectory(strSample)
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample", "Tag_Mapping.xlsx"), Path.Combine(strSample, "Tag_Mapping.xlsx"), True)
            Dim strFolder As String = Path.Combine(strDBPath, NewName("MapExport_"))
            Directory.CreateDirectory(strFolder)
            frm.cmbAction.SelectedIndex = 0
            frm.cmbActionType.SelectedValue = "TM"
            frm.cmbSource.SelectedValue = lngReport
            frm.txtExcelFilePath.Text = strFolder
            frm.cmdProcessFile.PerformClick()
            WaitFor(Function() frm.cmdProcessFile.Enabled)
            Assert.Equal("DATA EXPORTED SUCCESSFULLY", d.Messages.Last)
            ' The export file name starts with the report's name, so it is found by the "_TM_"
            ' plus report-id pattern, and Single requires exactly one match.
            Dim dtExport As DataTable = objExcel.GetDataTableFromExcel(Directory.GetFiles(strFolder, "*_TM_" & lngReport & ".xlsx").Single, "Tag_Mapping")
            ' ControlDataPosition returns as "First_Value", which completes the round trip from
            ' name to stored number and back.
            Assert.Equal({lngControlTag & "|" & strTag & "|First_Value"}, dtExport.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ControlTagId") & "|" & r("TagPath") & "|" & r("ControlDataPosition"))))
            frm.Close()
        End Using
    End Sub

End Class
