Imports System.ComponentModel

Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modRegistry
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modSQLServer
Imports DalviTor_2_2_Functions.modSQL

Imports TalveRel.modReportFunctions

Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.html

''' <summary>
''' Builds a PDF report with iTextSharp from the report, table and tag settings held in shared
''' tables such as Reports_DT, Reports_Tables_DT and ReportFormDataTable. CreateReport opens the
''' document and walks the report sections. Each section's tables are laid out one under another
''' through ReportSectionTables, or side by side through HorizontalTable, which narrows the table
''' list and then also calls ReportSectionTables. Per table, TableDataTable reads values from OPC
''' HDA, SQL Server or OPC DA sources using the query builders and SQLWhereCaluse. Most working
''' state sits in class fields that these methods overwrite in turn.
''' </summary>
Public Class clsCreateReport

    ''' <summary>
    ''' Set by CreateReport before any other work. ReportSectionTables reads it for cancellation,
    ''' and it is handed to the page header, the pivot helper and the OPC HDA reads for progress, so
    ''' the other methods expect it to be set.
    ''' </summary>
    Private objBackGroundWorker As BackgroundWorker

    ''' <summary>
    ''' Define Document And Table Structure EG: Paper Orientation, Size, margins
    ''' </summary>
    Private pdfDoc As Document
    ''' <summary>
    ''' Holds the PdfPTable built for the current table of an ordinary type, so its spacing can be
    ''' set before IndentTable places it.
    ''' </summary>
    Private objTable As PdfPTable
    ''' <summary>
    ''' Side-by-side container built by HorizontalTable. ReportSectionTables has a parameter with
    ''' the same name that hides this field inside that method, so the container reaches it only as
    ''' the passed argument.
    ''' </summary>
    Private objHorizontalTable As PdfPTable '-----'
    Private objParagraph As Paragraph

    ''' <summary>
    ''' Section counter that CreateReport steps from 3 to 5 and GetReportSection turns into a
    ''' section code.
    ''' </summary>
    Private intMainLoop As Integer
    ''' <summary>
    ''' Used as the source loop counter by TableDataTable and TableDataTable_bak.
    ''' ReportSectionTables declares its own local counter with this name, so calling TableDataTable
    ''' inside that loop does not move the table loop.
    ''' </summary>
    Private intSourceTableLoop As Integer '-----
    Private intTagTableLoop As Integer

    ''' <summary>
    ''' Code of the section being built, such as "DS", which ReportSectionTables tests. It is read
    ''' by ReportSectionTables and HorizontalTable and written into error log text.
    ''' </summary>
    Private strReportSection As String
    ''' <summary>
    ''' Negated TimeOffset of the current WCC source, handed to the pivot helper.
    ''' </summary>
    Private intTimeOffSet As Integer

    ''' <summary>
    ''' Counter shared by SQLWhereCaluse and the SQL builders. ColumnTableSQlQuery and the batch
    ''' builders call SQLWhereCaluse after their own indexLoop loops, and PivotTableSQlQuery calls
    ''' it before its loop, so the shared counter is never reset in the middle of a loop.
    ''' </summary>
    Private indexLoop As Integer
    ''' <summary>
    ''' Shared inner counter. BatchTableSQlQuery also uses it for its two UNION branches, as does
    ''' FormulaTagIds, and each For statement starts it again from its lower bound.
    ''' </summary>
    Private indexLoop1 As Integer
    ''' <summary>
    ''' Holds MAX(TableFlowBreak) first in CreateReport, and is then reused as the TableGroup loop
    ''' counter.
    ''' </summary>
    Private indexLoop1Count As Integer
    '---------------------------------------------
    Private MyReports_Tables As DataTable
    Private MyReports_Tables_Cells As DataTable
    Private MyReports_Tables_Cells_Controls As DataTable
    ''' <summary>
    ''' Tag rows of one source of the current table. SQLWhereCaluse and every SQL builder read
    ''' source-level settings such as DataTable, DateTimeCol, TimeOffSet and the Where columns from
    ''' its first row, and treat each row as one tag.
    ''' </summary>
    Private MyTableTagTable As DataTable
    ''' <summary>
    ''' Every tag row selected for the current table, before the rows are split by SourceId.
    ''' </summary>
    Private MyTableTagTable_Source As DataTable
    ''' <summary>
    ''' Distinct SourceId values of MyTableTagTable_Source, so each source is connected and queried
    ''' once per table.
    ''' </summary>
    Private MySourceDataTable As DataTable
    ''' <summary>
    ''' Result of GetMKTDataTable: one averaged row per tag and day.
    ''' </summary>
    Private MyMKTDataTable As DataTable
    ''' <summary>
    ''' Scratch table that CreateReport, TableDataTable and FormulaTagIds each overwrite. Its
    ''' contents hold only until the next of these writes it.
    ''' </summary>
    Private MyTempDataTable As DataTable
    Private MyTemp1DataTable As DataTable
    Private MyTemp2DataTable As DataTable
    Private MyTemp3DataTable As DataTable
    ''' <summary>
    ''' Data for the current table, as TableDataTable returns it or as CreateEventTable reshapes it,
    ''' handed to the clsiTextSharpClass builders.
    ''' </summary>
    Private MyTableDataTable As DataTable
    ''' <summary>
    ''' Values of the tags used in conditions and control text of the current table. It is not
    ''' reloaded for EVT tables, so for those it still holds what the previous table loaded, or
    ''' Nothing before the first table.
    ''' </summary>
    Private MyFormulaDataTable As DataTable
    ''' <summary>
    ''' strMargins receives the comma-separated PageMarigns setting. Its first four parts go to the
    ''' Document constructor as the left, right, top and bottom margins.
    ''' </summary>
    Private intTableWidth As Integer, strMargins() As String
    Private objPageSize As Rectangle
    Private objItextSharp As clsiTextSharpClass
    ''' <summary>
    ''' Set to True by the first table that passes the filters in ReportSectionTables. CreateReport
    ''' uses it to add a placeholder paragraph, because iTextSharp will not close a document that
    ''' has no content.
    ''' </summary>
    Private blnDataLoop As Boolean
    ''' <summary>
    ''' strQuery is rebuilt by nearly every method and also carries DataTable.Select filter texts.
    ''' strFloatTagIds has two meanings: FormulaTagIds leaves a comma list of TagConfigIds in it,
    ''' and PivotTableSQlQuery replaces that with a quoted TagId list.
    ''' </summary>
    Private strQuery As String, strTempString As String, strTempString1 As String, strFloatTagIds As String = String.Empty, strPivotQuery As String = String.Empty, strSelect As String = String.Empty
    Private strDataTableQuery As String, strFromDateTime As String, strToDateTime As String, strStringDataTableQuery As String, strDigitalDataTableQuery As String
    Private strWhereClause As String, strWhereFilterArray() As String, strStringArray() As String, strFormulaArray() As String
    ''' <summary>
    ''' OPC HDA client and server connection. TableDataTable creates them per source and disconnects
    ''' after each read.
    ''' </summary>
    Private clsHDA As clsOPCHDA, ObijOPCHDAServer As Opc.Hda.Server = Nothing
    Private clsDA As clsOPCDA, ObjOPCDAServer As GBDAAutomation.OPCServer = Nothing
    Private clsPivot As Pivot
    ''' <summary>
    ''' Display format passed to CreateReport. The value "P" makes TableDataTable return Nothing, so
    ''' no source is read.
    ''' </summary>
    Private ReportDisplayFormat As String
    Private strSQLConnectionString As String

    ''' <summary>
    ''' Relative column widths for the horizontal container built in HorizontalTable, and their sum.
    ''' </summary>
    Private dblTableWidth() As Single, dblTotalWidth As Single

    ''' <summary>
    ''' Used to sort a SQL result by its configured date-time column.
    ''' </summary>
    Private MyDataView As New DataView

    ''' <summary>
    ''' PDF WatermarkPossible Structure
    ''' </summary>
    Private strTempPdfPath As String
    Private objWaterMarkstamper As pdf.PdfStamper
    Private objPdfreader As pdf.PdfReader
    Private objWatermarkFont As Font
    Private objoverPdfContentByte As pdf.PdfContentByte
    Private objWaterMarkPhrase As Phrase
    Private objPdfGState As PdfGState


    ''' <summary>
    ''' Creates PdfDocument As Per Report Section Configured.
    ''' </summary>
    ''' <param name="ReportId"> Report Id Of Report Design</param>
    ''' <param name="strReportDisplayFormat"> Report Data Display Type EG: P-period</param>
    ''' <param name="BackgroundWorker1"> To Show Report Progress On Form </param>
    ''' <remarks></remarks>
    Public Sub CreateReport(ByVal ReportId As Long, ByVal strReportDisplayFormat As String, ByVal BackgroundWorker1 As BackgroundWorker)
        ' Left and right indentation are shared module values. Resetting them here starts each
        ' report without the indentation left by an earlier run.
        DalviTor_2_2_Functions.modDeclaration.IndentationLeft = 0
        DalviTor_2_2_Functions.modDeclaration.IndentationRight = 0
        ' If CreatePDFFileName returns an empty path, the whole build is skipped: no file is
        ' created and no section is read.
        pdfPath = CreatePDFFileName(pdfDoc)
        ' Keeping the worker lets every later method report progress and stop when cancellation is
        ' requested.
        objBackGroundWorker = BackgroundWorker1
        'Write Report In Pdf
        ReportDisplayFormat = strReportDisplayFormat 'SET DISPLAY FORMAT(DAT/SUT/STD/SPT/PPT/DPT/BEV/SEV)
        If pdfPath <> String.Empty Then
            ' Margins come from the first report row as comma-separated text. Fewer than four
            ' parts, or a non-numeric part, makes the Document constructor line throw inside the
            ' Using block.
            strMargins = Reports_DT.Rows(0)("PageMarigns").ToString.Split(CChar(",")) ' SET DOCUMENT PAGE MARGINS
            ' FileMode.Create replaces any existing file at pdfPath. The Using block disposes the
            ' stream only after pdfDoc.Close has written the last bytes.
            Using stream As New System.IO.FileStream(pdfPath, System.IO.FileMode.Create)
                objPageSize = GetPaperSize(CStr(Reports_DT.Rows(0)("PageSize"))) 'SET PAGE SIZE
                ' An orientation of "P" keeps the paper rectangle as given. Any other value uses
                ' Rotate, which swaps width and height, so a 600 by 800 page becomes 800 by 600.
                pdfDoc = New Document(CType(IIf(Reports_DT.Rows(0)("PaperOrientation") = "P", objPageSize, objPageSize.Rotate()), Rectangle), CSng(strMargins(0)), CSng(strMargins(1)), CSng(strMargins(2)), CSng(strMargins(3))) 'SET PAGE ORIENTATION(PORTRAIT/LANDSCAPE)
                ' The writer must be attached before Open so it receives every page. The page
                ' event set next must also be in place before Open for the header to run on the
                ' first page.
                Dim PdfWriter As PdfWriter = pdf.PdfWriter.GetInstance(pdfDoc, stream)
                ' The header object gets the report id, display format and worker so it can draw
                ' each page header through the writer's page events.
                Dim objPageHeader As New clsPageHeader(ReportId, ReportDisplayFormat, objBackGroundWorker)
                PdfWriter.PageEvent = objPageHeader
                pdfDoc.Open()
                '----------------------------

                blnDataLoop = False
                'Report Header
                intMainLoop = 3 'For SOP, EOP SEPERATE SECTION IS ALWASY FOR ALL PAGES
                ' The loop visits section numbers 3, 4 and 5 once each. A failure inside one
                ' section is logged and the next section still runs.
                Do
                    Try
                        ' GetReportSection turns the counter into the section code that the table
                        ' rows carry.
                        strReportSection = GetReportSection(intMainLoop)
                        '------------Get All Tables of Current Selection----------------------- 
                        Try
                            strQuery = "ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'"
                            ' CopyToDataTable throws when no rows match. An empty section
                            ' therefore lands in the Catch, which clears the table list and jumps
                            ' to NextSection so no layout is attempted.
                            MyReports_Tables = (From dr In Reports_Tables_DT.Select(strQuery, "TableSrNo") Select dr).CopyToDataTable()
                        Catch ex As Exception
                            MyReports_Tables = Nothing
                            GoTo NextSection
                        End Try
                        '-----------------------------------------------------------------------
                        'CHECK FOR BATCH HORIZONTAL ALLIGNMENT---------------------
                        If Reports_DT.Rows(0)(strReportSection & "ControlFlow") = "H" Then
                            ''IF BATCH HORIZONTAL ALLIGNMENT
                            strQuery = "Select * FROM
                                    (
                                        Select TableId, TableSrNo, TableFlowBreak," &
                                        "RANK() OVER ( PARTITION BY TableFlowBreak            ORDER BY TableSrNo 
                                    ) TableGroup, 
                                 (Select Sum(CellWidth) " &
                                          " From Reports_Tables_Cells RTC Where RTC.TableId=RT.TableId AND RowNo=0) as  CellWidth" &
                             "
                                  FROM Reports_Tables RT Where ReportId=" & ReportId & " And ReportSection='" & strReportSection & "') ORDER bY TableGroup"
                            ' Ranks the section's tables within each TableFlowBreak by TableSrNo,
                            ' and that rank becomes TableGroup; CellWidth sums the widths of each
                            ' table's row 0 cells. Take tables A (break 0, SrNo 1), B (break 0,
                            ' SrNo 2) and C (break 1, SrNo 3): A and C get group 1 and B gets
                            ' group 2, so each group holds the n-th table of every flow break.
                            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                            ' A failed or empty query leaves the section without output, and no
                            ' vertical layout is tried instead.
                            If MyTempDataTable Is Nothing Then
                            Else
                                If MyTempDataTable.Rows.Count = 0 Then
                                Else
                                    Try
                                        ' If Compute fails, for example on a null break value, the
                                        ' error is swallowed and indexLoop1Count keeps whatever
                                        ' value it held before.
                                        indexLoop1Count = CInt(MyTempDataTable.Compute("MAX(TableFlowBreak)", String.Empty))
                                    Catch ex As Exception

                                    End Try
                                    ' When the highest break is 0, every table of the section goes
                                    ' into one horizontal row, whatever its TableGroup.
                                    If indexLoop1Count = 0 Then
                                        'SINGLE ROW NEED TO BE WRITTEN IN PDF--------------------------------
                                        HorizontalTable(MyTempDataTable, ReportId, PdfWriter)
                                        '-----------------------------------------------------
                                    Else
                                        ' ToTable with True gives the distinct group numbers, and
                                        ' each group becomes one horizontal row.
                                        MyTemp1DataTable = MyTempDataTable.DefaultView.ToTable(True, "TableGroup")
                                        For indexLoop1Count = 0 To MyTemp1DataTable.Rows.Count - 1
                                            ' Picks the rows of one group. In the A, B, C example,
                                            ' group 1 yields A and C, which are placed side by
                                            ' side.
                                            MyTemp2DataTable = (From dr In MyTempDataTable.Select("TableGroup=" & MyTemp1DataTable.Rows(indexLoop1Count)("TableGroup")) Select dr).CopyToDataTable()
                                            '---------------------------
                                            HorizontalTable(MyTemp2DataTable, ReportId, PdfWriter)
                                            '------------------------------------
                                        Next
                                    End If
                                End If
                            End If
                        Else
                            ' Vertical layout. Passing Nothing as the container tells
                            ' ReportSectionTables to add each table straight to the document and
                            ' to honour page breaks.
                            ReportSectionTables(ReportId, PdfWriter, Nothing) 'DO BATCH VERTICAL ALLIGNMENT
                        End If
                    Catch ex As Exception
                        ' The error is logged with the section code, and the loop moves on to the
                        ' next section.
                        WriteErrorLogFile("CreateReport ReportSection:-" & strReportSection & vbCrLf & ex.Message)

                    End Try
' Reached both normally and from the empty-section jump. It only advances the section counter.
NextSection:
                    intMainLoop += 1
                Loop While intMainLoop <= 5

                ' Without this paragraph, a report whose sections were all empty or filtered out
                ' would fail on Close.
                If blnDataLoop = False Then pdfDoc.Add(New Paragraph("NO SECTION ARE CONFIGURED"))
                ' Close writes the remaining content and the trailer while the stream is still
                ' open.
                pdfDoc.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Walks MyReports_Tables, which the caller has set either to the section's tables or to one
    ''' horizontal group. Each table that passes the batch-event and graph filters gets its formula
    ''' data and main data from TableDataTable and is built by a new clsiTextSharpClass. With a
    ''' container, tables are placed into it and the container is added once at the end. Without
    ''' one, tables go straight into pdfDoc and PageBreakAfter is honoured.
    ''' </summary>
    Private Sub ReportSectionTables(ByVal ReportId As Integer, ByVal PdfWriter As pdf.PdfWriter, ByVal objHorizontalTable As PdfPTable)
        '------------------------------------------------------------------
        For intSourceTableLoop As Integer = 0 To MyReports_Tables.Rows.Count - 1
            strProgressSection = "PROCESSING DATA FOR:  - " & strReportSection
            UpdateProgressBar(-1, 100, objBackGroundWorker)
            ' Leaving here also skips adding the horizontal container below. CreateReport keeps
            ' stepping through the remaining sections, whose tables stop at this same check.
            If objBackGroundWorker.CancellationPending = True Then Exit Sub
            ' In the DS section, a non-empty BatchEvents list limits output to the TableIds it
            ' names. Both sides are wrapped in commas so ids match whole: with the list "12,15"
            ' and TableId 1, ",12,15," does not contain ",1,", so the table is skipped.
            If strReportSection = "DS" And Not ReportFormDataTable.Rows(0)("BatchEvents").ToString = String.Empty Then
                strTempString = ReportFormDataTable.Rows(0)("BatchEvents").ToString
                If ("," & strTempString & ",").Contains("," & MyReports_Tables.Rows(intSourceTableLoop)("TableId") & ",") = False Then
                    Continue For
                End If
            End If
            ' The graph filter applies only outside display format "P" and only in the DS section.
            ' DAT and SUT tables need "D" in the option, and STD tables need "G". With the option
            ' "G", a DAT table is skipped and an STD table is kept; other table types are not
            ' affected.
            If ReportFormDataTable.Rows(0)("GraphFilterOption") & "" <> String.Empty And ReportDisplayFormat <> "P" Then
                If strReportSection = "DS" Then
                    If (MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "DAT" Or MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "SUT") And ReportFormDataTable.Rows(0)("GraphFilterOption").ToString.Contains("D") = False Then
                        Continue For
                    ElseIf MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "STD" And ReportFormDataTable.Rows(0)("GraphFilterOption").ToString.Contains("G") = False Then
                        Continue For
                    End If
                End If
            End If

            ' Each non-EVT table first loads the values of tags named in its conditions and in
            ' braces in its control text. clsiTextSharpClass receives these as its formula table.
            If Not MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "EVT" Then
                MyFormulaDataTable = TableDataTable(CLng(MyReports_Tables.Rows(intSourceTableLoop)("TableId")), "Formula")
            End If

            ' A fresh builder per table, so nothing from the previous table's builder carries over
            ' except the shared fields passed in.
            objItextSharp = New clsiTextSharpClass(ReportId, strReportSection, PdfWriter, pdfDoc, ReportDisplayFormat, objBackGroundWorker, MyFormulaDataTable, Nothing)

            ' Main data for the table, chosen by its TableType. For display format "P" this is
            ' Nothing and the builders get no values.
            MyTableDataTable = TableDataTable(CLng(MyReports_Tables.Rows(intSourceTableLoop)("TableId")), CStr(MyReports_Tables.Rows(intSourceTableLoop)("TableType")))
            'CREATE OBJITERXTSHARP TABLE Per SECTION FOR MULTIPLE SECTION
            If MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "SPT" Then
                ' The SPT and DPT builders receive the container directly. They skip the spacing
                ' and IndentTable steps that the other types go through below.
                objItextSharp.CreateTable_Split(intSourceTableLoop, MyTableDataTable, objHorizontalTable)
            ElseIf MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "DPT" Then
                objItextSharp.CreateTable_DatePivot(intSourceTableLoop, MyTableDataTable, objHorizontalTable)
            Else
                If MyReports_Tables.Rows(intSourceTableLoop)("TableType") = "EVT" Then
                    ' EVT rows are reshaped into one column per configured control before the
                    ' normal table builder runs.
                    MyTableDataTable = CreateEventTable(intSourceTableLoop, MyTableDataTable)
                End If
                ' CreateTable can return Nothing. Nothing is then placed for this table, but it
                ' still counts for blnDataLoop.
                objTable = objItextSharp.CreateTable(intSourceTableLoop, MyTableDataTable)
                If Not objTable Is Nothing Then
                    objTable.SpacingAfter = CSng(MyReports_Tables.Rows(intSourceTableLoop)("SpacingAfter"))
                    objTable.SpacingBefore = CSng(MyReports_Tables.Rows(intSourceTableLoop)("SpacingBefore"))
                    ' IndentTable places the table either in the document or in the horizontal
                    ' container.
                    IndentTable(pdfDoc, objTable, objHorizontalTable)
                End If
            End If
            'ADD NEW PAGE IF PageBreakAfter =1
            If objHorizontalTable Is Nothing Then
                ' Page breaks apply only in vertical layout; inside a horizontal row the setting
                ' is ignored.
                If MyReports_Tables.Rows(intSourceTableLoop)("PageBreakAfter") = 1 Then
                    pdfDoc.NewPage()
                End If
            End If
            ' Records that at least one table got past the filters, even if its builder produced
            ' no table.
            blnDataLoop = True
        Next
        '-----------------------------------------
        If Not objHorizontalTable Is Nothing Then
            ' The container is added once, after all of its tables have been placed in it.
            pdfDoc.Add(objHorizontalTable)
        End If
    End Sub


    ''' <summary>
    ''' Creates Table DataTable
    ''' </summary>
    ''' <param name="lngTableId">PrimaryKey Of Table</param>
    ''' <param name="strTableType">Table Type In Configuration</param>
    ''' <returns></returns>
    Public Function TableDataTable(ByVal lngTableId As Long, ByVal strTableType As String) As DataTable
        ' Starts as Nothing. Callers get Nothing for display format "P", for a table with no
        ' matching tags, or when an OPC connection fails before any source has produced data.
        TableDataTable = Nothing
        If ReportDisplayFormat = "P" Then

        Else
            ' "Formula" is not a configured table type. It asks for the values of the tags that
            ' FormulaTagIds lists, rather than the table's own tags.
            If strTableType = "Formula" Then
                ' Only the side effect is used: FormulaTagIds leaves the tag list in
                ' strFloatTagIds.
                FormulaTagIds(lngTableId)
                If strFloatTagIds = String.Empty Then
                    GoTo FunctionExit
                End If
                ' Joins each listed tag with its source settings, so these rows carry the same
                ' columns as the normal tag rows used below, such as SourceType and SourceServer.
                strQuery = "SELECT SC.*,TC.TagConfigId,TagPath,TagName,TagId FROM Tag_Configuration TC 
                        INNER JOIN Source_Config SC ON SC.SourceId=TC.SourceId
                        WHERE TagConfigId in (" & strFloatTagIds & ")"
                MyTableTagTable_Source = GetSQLiteDataTable(strQuery, strConfigDBName, True)
            Else
                '-----filter report tags by unitid -----------
                Try
                    'FIRST GET TAG STRUCTURE OF SPECIFIED PRODUCTID OR CONFIGURED WITHOUT PRODUCTID
                    strQuery = "TableId=" & lngTableId
                    ' Unit filter order: Sub_UnitId wins over UnitId, and with neither set only
                    ' tags without a unit (NULL, '0' or '') are taken. Single quotes are doubled
                    ' because the value sits inside a DataTable.Select string literal.
                    If Not ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
                        strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "')"
                    ElseIf ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("UnitId") <> String.Empty Then
                        strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "')"
                    Else
                        strQuery &= " And (UnitId  IS NULL OR UnitId='0' or UnitId='')"
                    End If
                    If Not ReportFormDataTable.Rows(0)("ProductId") & "" = String.Empty Then
                        ' ProductId is appended without quotes, so it must be numeric for the
                        ' Select expression to parse.
                        strQuery &= " AND ProductId = " & ReportFormDataTable.Rows(0)("ProductId")
                    End If
                    ' CopyToDataTable throws when nothing matches, which sends control to the
                    ' fallback in the Catch.
                    MyTableTagTable_Source = (From dR In Reports_Tag_DataTable.Select(strQuery) Select dR).CopyToDataTable()
                Catch ex As Exception
                    Try
                        ' Fallback: the table's tags that have no unit and no product. For
                        ' example, a Sub_UnitId that matches no rows falls back to these
                        ' unit-less, product-less tags.
                        strQuery = "TableId=" & lngTableId & " And (UnitId  IS NULL OR UnitId='0' or UnitId='')"
                        strQuery &= " And (ProductId  IS NULL OR ProductId='0' or ProductId='')"
                        MyTableTagTable_Source = (From dR In Reports_Tag_DataTable.Select(strQuery) Select dR).CopyToDataTable()
                    Catch ex2 As Exception

                        ' With no tags at all, the failure is logged and Nothing is returned.
                        WriteErrorLogFile("No Tags for:-" & lngTableId & " " & ex2.Message)
                        GoTo FunctionExit
                    End Try
                End Try
            End If

            '---Group Source For Specific Table-----
            If MyTableTagTable_Source.Rows.Count = 0 Then GoTo FunctionExit
            ' Distinct SourceId values, so each source is read once. TableDataTable is reassigned
            ' for every source, so the function returns the value left by the last source
            ' processed.
            MySourceDataTable = MyTableTagTable_Source.DefaultView.ToTable(True, "SourceId")

            'Execute Qurries For Table
            Try
                For intSourceTableLoop = 0 To MySourceDataTable.Rows.Count - 1
                    Try
                        If strTableType = "Formula" Then
                            ' All formula tags of one source are read; no control type is
                            ' excluded.
                            MyTableTagTable = (From dR In MyTableTagTable_Source.Select("SourceId=" & MySourceDataTable.Rows(intSourceTableLoop)("SourceId")) Select dR).CopyToDataTable()
                        Else
                            Try
                                ' Text_Month_Year and Status controls are left out of the tag
                                ' rows. A source that has only such rows throws in CopyToDataTable
                                ' and is skipped by the Catch.
                                strQuery = "TableId=" & lngTableId & " AND SourceId=" & MySourceDataTable.Rows(intSourceTableLoop)("SourceId") & " And (ControlType <>" & Control_Type.Text_Month_Year & " And ControlType <>" & Control_Type.Status & ")"
                                MyTableTagTable = (From dR In MyTableTagTable_Source.Select(strQuery) Select dR).CopyToDataTable()
                            Catch ex As Exception
                                Continue For
                            End Try
                        End If


                        ' The progress text is the section text plus the source type.
                        strProgress = strProgressSection & " " & MyTableTagTable.Rows(0)("SourceType")
                        UpdateProgressBar(-1, 100, objBackGroundWorker)

                        'Execute Qurries For OPC HDA TAGS------------------------------------------------------------------
                        If MyTableTagTable.Rows(0)("SourceType") = "OPC HDA" Then
                            ' A new HDA client per source. Its connection is closed after the
                            ' read, or as soon as the read returns Nothing.
                            clsHDA = New clsOPCHDA
                            '   'CONNECT OPC HDA SERVER
                            ObijOPCHDAServer = clsHDA.ConnectOPCServer(MyTableTagTable.Rows(0)("SourceServer"), True)
                            ' A failed connection ends the whole function, which returns whatever
                            ' an earlier source produced.
                            If ObijOPCHDAServer Is Nothing Then GoTo FunctionExit
                            ' Time window: batch start and end for "BH" reports, shift start and
                            ' end when a ShiftId is chosen, and otherwise the From and To times of
                            ' the form.
                            If Reports_DT.Rows(0)("ReportType") = "BH" Then
                                TableDataTable = clsHDA.ReadTagValue(MyTableTagTable, TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")), intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                            ElseIf Not ReportFormDataTable.Rows(0)("ShiftId") & "" = String.Empty Then
                                TableDataTable = clsHDA.ReadTagValue(MyTableTagTable, TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")), TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")), intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                            Else
                                TableDataTable = clsHDA.ReadTagValue(MyTableTagTable, TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")), TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")), intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                            End If
                            ' No data from this source: close the connection and go on to the next
                            ' source.
                            If TableDataTable Is Nothing Then
                                If Not ObijOPCHDAServer Is Nothing Then
                                    If ObijOPCHDAServer.IsConnected Then
                                        ObijOPCHDAServer.Disconnect()
                                    End If
                                End If
                                Continue For
                            End If
                            Try
                                If Reports_DT.Rows(0)("ReportType") = "BH" Then
                                    strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime"))
                                Else
                                    ' For non-batch reports the end time comes from ToDateTime,
                                    ' even when the read used shift times.
                                    strToDateTime = TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime"))
                                End If
                                ' Top-up of the end point: if the last row read is earlier than
                                ' the report end, a one-second read starting at the end time is
                                ' appended. With an end of 10:00:00 and a last row at 09:59:00,
                                ' DateDiff gives -60, so 10:00:00 to 10:00:01 is read and its rows
                                ' are imported.
                                If DateDiff(DateInterval.Second, CDate(strToDateTime), CDate(TableDataTable.Rows(TableDataTable.Rows.Count - 1)("LogDateTime"))) < 0 Then
                                    strFromDateTime = TranslateDateTime(strToDateTime)
                                    strToDateTime = TranslateDateTime(DateAdd(DateInterval.Second, 1, CDate(strFromDateTime)))
                                    MyTempDataTable = clsHDA.ReadTagValue(MyTableTagTable, strFromDateTime, strToDateTime, intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                                    If Not MyTempDataTable Is Nothing Then
                                        For indexLoop1 = 0 To MyTempDataTable.Rows.Count - 1
                                            ' ImportRow copies values by column name, so the
                                            ' top-up read is expected to have the same columns as
                                            ' the main read.
                                            TableDataTable.ImportRow(MyTempDataTable.Rows(indexLoop1))
                                        Next
                                    End If
                                End If
                            Catch ex As Exception
                                ' A failure here, for example a main result with no rows, is only
                                ' logged. The data read so far is still pivoted.
                                WriteErrorLogFile("Checking of last Record" & vbCrLf & ex.Message)
                            End Try
                            If strTableType = "MKT" Then
                                ' MKT tables are reduced to daily averages before pivoting, so the
                                ' pivot sees one value per tag and day.
                                TableDataTable = GetMKTDataTable(TableDataTable)
                            End If
                            'PEVOT OPC HDA TABLE
                            clsPivot = New Pivot(TableDataTable, objBackGroundWorker, 0)
                            strProgress = strProgressSection & " Pivoting Data " & MyTableTagTable.Rows(0)("SourceType")
                            ' The pivot helper is called with LogDateTime, TagValue and
                            ' TagConfigId as field names, and its result replaces the raw read.
                            TableDataTable = clsPivot.PivotData("LogDateTime", "TagValue", "TagConfigId")
                            strProgress = strProgressSection & " " & MyTableTagTable.Rows(0)("SourceType")
                            If Not ObijOPCHDAServer Is Nothing Then
                                If ObijOPCHDAServer.IsConnected Then
                                    ObijOPCHDAServer.Disconnect()
                                End If
                            End If

                            ' Pause through Delay after each HDA source, once its connection is
                            ' closed.
                            Call Delay(1)

                        ElseIf MyTableTagTable.Rows(0)("SourceType") = "SQL" Or MyTableTagTable.Rows(0)("SourceType") = "SQL_CSV" Then
                            ' The connection string is resolved per source from its SourceId.
                            strSQLConnectionString = GetSqlconnectionString(CStr(MyTableTagTable.Rows(0)("SourceId")), False)
                            strQuery = String.Empty
                            'GET SQL STATEMENT
                            If MyTableTagTable.Rows(0)("CustomQuery") & "" <> String.Empty Then
                                ' A custom query takes precedence over every table type. If no
                                ' branch below matches, strQuery stays empty.
                                strQuery = CustomQuery(CStr(MyTableTagTable.Rows(0)("CustomQuery")))
                                ' SQLWhereCaluse output starts with a space and is appended
                                ' directly, so the custom query text must end where more
                                ' conditions can follow.
                                strQuery &= SQLWhereCaluse()
                            ElseIf MyTableTagTable.Rows(0)("TableType") = "C" Then
                                ' Column tables store one row per time with one column per tag.
                                strQuery = ColumnTableSQlQuery()
                            ElseIf (MyTableTagTable.Rows(0)("TableType") = "R") Then
                                ' Row tables store one row per tag reading and are pivoted in SQL.
                                strQuery = PivotTableSQlQuery()
                            ElseIf MyTableTagTable.Rows(0)("TableType") = "B" And MyTableTagTable.Rows(0)("ReportSection") = "DS" Then
                                ' In the DS section, B tables take every row of the chosen batch.
                                strQuery = BatchDataTableSQlQuery()
                            ElseIf MyTableTagTable.Rows(0)("TableType") = "WCC" Then
                                ' WCC tables are read through a stored procedure, and the results
                                ' are renamed and pivoted below.
                                strQuery = WinCCTableSQlQuery()
                            ElseIf MyTableTagTable.Rows(0)("TableType") = "B" And Not MyTableTagTable.Rows(0)("ReportSection") = "DS" Then
                                ' Outside the DS section, B tables take only the first and last
                                ' rows of the batch.
                                strQuery = BatchTableSQlQuery()
                            End If
                            ' Interval thinning applies only to built queries (no custom query and
                            ' not WCC), and only when intLogInterval is over 60 seconds. Shorter
                            ' intervals return every row.
                            If intLogInterval > 60 And MyTableTagTable.Rows(0)("CustomQuery") & "" = String.Empty And Not MyTableTagTable.Rows(0)("TableType") = "WCC" Then
                                If strQuery.Contains("PIVOT") Then
                                    ' Start point for the thinning: batch start when set, then
                                    ' shift start, then the form's From time.
                                    If Not ReportFormDataTable.Rows(0)("BatchStartTime") = String.Empty Then
                                        strFromDateTime = CStr(ReportFormDataTable.Rows(0)("BatchStartTime"))
                                    ElseIf Not ReportFormDataTable.Rows(0)("ShiftId") = String.Empty Then
                                        strFromDateTime = CStr(ReportFormDataTable.Rows(0)("ShiftStartTime"))
                                    Else
                                        strFromDateTime = CStr(ReportFormDataTable.Rows(0)("FromDateTime"))
                                    End If
                                    ' Keeps rows whose time, cut to the minute by style 20, equals
                                    ' the start plus a whole number of intervals. With a
                                    ' 300-second interval from 08:00, a row at 08:10 gives
                                    ' 600/300*300 = 600 seconds and is kept. A row at 08:12 gives
                                    ' 720/300 = 2 by integer division, so 600 again, points back
                                    ' to 08:10, and is dropped.
                                    strQuery &= " WHERE CAST(CONVERT(CHAR(16), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" & strFromDateTime & "', LOGDATETIME) /" & intLogInterval & ") *" & intLogInterval & ",'" & strFromDateTime & "')"
                                Else
                                    ' Other queries get a RefDate column: the log time cut to the
                                    ' minute, rounded down to a multiple of the interval in
                                    ' minutes counted from a fixed anchor at midnight. Only rows
                                    ' whose minute equals RefDate survive. With 600 seconds, that
                                    ' is 10 minutes: 08:20 is kept and 08:25 is dropped.
                                    strQuery = "SELECT * FROM ( " & vbCrLf & strQuery.Replace("SELECT LogDateTime", "SELECT LogDateTime,DATEADD(MINUTE,(DATEDIFF(MINUTE, '1990-01-01T00:00:00', CONVERT(CHAR(16), LogDateTime,20)) /" & (intLogInterval / 60).ToString & "  ) * " & intLogInterval / 60 & ",'1990-01-01T00:00:00') As RefDate ") & " ) LT WHERE CONVERT(CHAR(16), LogDateTime,20) = RefDate"
                                    ' A second wrapper then applies the same start-aligned seconds
                                    ' filter that PIVOT queries get.
                                    strQuery = "SELECT * FROM ( " & vbCrLf & strQuery & " ) LT " & " WHERE CAST(CONVERT(CHAR(16), CONVERT(VARCHAR(23),LOGDATETIME,121),20) AS datetime) = DATEADD(SECOND,(DATEDIFF(SECOND, '" & strFromDateTime & "', LOGDATETIME) /" & intLogInterval & ") *" & intLogInterval & ",'" & strFromDateTime & "')"

                                End If
                            End If


                            'Check For SimilarDB Structure
                            '--For Checking Backup DB Connection Need To Creat Similar DB Structure----
                            strTempString = String.Empty
                            ' PollSimilarDB = 0 adds the same query run against every other online
                            ' database on the server that has a dbo table with the DataTable name,
                            ' joined with UNION ALL.
                            If MyTableTagTable.Rows(0)("PollSimilarDB") = 0 Then
                                strTempString = "SELECT name FROM   sys.databases WHERE  CASE WHEN state_desc = 'ONLINE' 
                        THEN OBJECT_ID(QUOTENAME(name) + '.[dbo].[" & MyTableTagTable.Rows(0)("DataTable") & "]', 'U') END IS NOT NULL"
                                MyTempDataTable = GetSQLDataTable(strTempString, strSQLConnectionString, False)
                                strTempString = String.Empty
                                If Not MyTempDataTable Is Nothing Then
                                    If MyTempDataTable.Rows.Count > 0 Then
                                        For indexLoop1 = 0 To MyTempDataTable.Rows.Count - 1
                                            ' The source's own database is already covered by
                                            ' strQuery.
                                            If MyTempDataTable.Rows(indexLoop1)("name") = MyTableTagTable.Rows(0)("SourceDataBase") Then
                                                Continue For
                                            End If
                                            strTempString1 = "[" & MyTempDataTable.Rows(indexLoop1)("name") & "]" & ".dbo.[" & MyTableTagTable.Rows(0)("DataTable") & "]"
                                            If strTempString <> String.Empty Then strTempString &= " UNION ALL " & vbCrLf
                                            ' Each occurrence of the table name is swapped for a
                                            ' three-part name. With DataTable Readings and another
                                            ' database Arch, "[Readings]" becomes
                                            ' "[[Arch].dbo.[Readings]]", and the next two
                                            ' replacements reduce the doubled brackets to
                                            ' "[Arch].dbo.[Readings]".
                                            strTempString &= strQuery.Replace(MyTableTagTable.Rows(0)("DataTable"), strTempString1)
                                            strTempString = strTempString.Replace("[[", "[")
                                            strTempString = strTempString.Replace("]]", "]")
                                        Next
                                    End If
                                End If
                            End If
                            If strTempString <> String.Empty Then
                                ' The other databases' queries follow the source query.
                                strQuery &= vbCrLf & " UNION ALL " & strTempString
                            End If
                            If Not MyTableTagTable.Rows(0)("DateTimeCol") & "" = String.Empty And MyTableTagTable.Rows(0)("CustomQuery") & "" = String.Empty Then
                                ' Built queries all expose LogDateTime, so an ORDER BY at the very
                                ' end sorts the whole UNION.
                                strQuery &= " Order By LogDateTime"
                            ElseIf Not MyTableTagTable.Rows(0)("DateTimeCol") & "" = String.Empty And Not MyTableTagTable.Rows(0)("CustomQuery") & "" = String.Empty Then
                                ' A custom query that already orders its rows is left as it is.
                                ' Otherwise it is wrapped as a derived table and ordered by
                                ' DateTimeCol.
                                If Not strQuery.ToUpper.Contains("ORDER BY") Then
                                    strQuery = "SELECT * FROM (" & vbCrLf & strQuery & vbCrLf & " ) MT"
                                    strQuery &= " ORDER BY " & MyTableTagTable.Rows(0)("DateTimeCol") & ""
                                End If
                            End If
                            TableDataTable = GetSQLDataTable(strQuery, strSQLConnectionString, False)

                            ' WCC results are renamed to the common LogDateTime, TagValue and
                            ' TagId names, so the pivot can treat them like other sources.
                            If MyTableTagTable.Rows(0)("TableType") = "WCC" Then
                                If Not TableDataTable Is Nothing Then

                                    Try
                                        ' A missing column throws and is logged. The remaining
                                        ' renames are skipped, but the pivot still runs.
                                        TableDataTable.Columns("TimeStamp").ColumnName = "LogDateTime"
                                        If TableDataTable.Columns.Contains("VariantValue") Then
                                            TableDataTable.Columns("VariantValue").ColumnName = "TagValue"
                                        ElseIf TableDataTable.Columns.Contains("RealValue") Then
                                            TableDataTable.Columns("RealValue").ColumnName = "TagValue"
                                        End If
                                        TableDataTable.Columns("ValueID").ColumnName = "TagId"
                                    Catch ex As Exception
                                        WriteErrorLogFile("Rename Col: - " & ex.Message)
                                    End Try

                                    TableDataTable.AcceptChanges()
                                    ' Val turns a non-numeric TimeOffset into 0, and the sign is
                                    ' flipped. A TimeOffset of 30 reaches the pivot as -30, the
                                    ' opposite of the +30 minute shift that WinCCTableSQlQuery
                                    ' applied to the requested window.
                                    intTimeOffSet = CInt(-Val(MyTableTagTable.Rows(0)("TimeOffset")))
                                    clsPivot = New Pivot(TableDataTable, objBackGroundWorker, intTimeOffSet)
                                    strProgress = strProgressSection & " Pivoting Data " & MyTableTagTable.Rows(0)("SourceType")
                                    TableDataTable = clsPivot.PivotData("LogDateTime", "TagValue", "TagId")
                                End If
                            End If

                            Try
                                If Not TableDataTable Is Nothing Then
                                    'IF DATETIME COLUMN NAME IS GIVEN
                                    If TableDataTable.Rows.Count > 0 Then
                                        For indexLoop1 = 0 To TableDataTable.Columns.Count - 1
                                            ' Only a column named exactly as DateTimeCol, whose
                                            ' first value is a date, triggers a re-sort. The first
                                            ' such column wins.
                                            If IsDate(TableDataTable.Rows(0)(indexLoop1)) = True And MyTableTagTable.Rows(0)("DateTimeCol").ToString = TableDataTable.Columns(indexLoop1).ColumnName.ToString Then
                                                MyDataView = New DataView(TableDataTable)
                                                MyDataView.Sort = TableDataTable.Columns(indexLoop1).ToString
                                                ' ToTable returns a new table in view order, which
                                                ' replaces the unsorted one.
                                                TableDataTable = MyDataView.ToTable
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End If
                            Catch ex As Exception
                                WriteErrorLogFile("TableDataTable(Sorting):- " & MyTableTagTable.Rows(0)("SourceType") & vbCrLf & ex.Message)
                            End Try
                            'Execute Qurries For OPC DA TAGS------------------------------------------------------------------
                        ElseIf MyTableTagTable.Rows(0)("SourceType") = "OPC DA" Then

                            ' OPC DA reads current values with no time window. A failed connection
                            ' ends the function, as in the HDA branch.
                            clsDA = New clsOPCDA
                            'CONNECT OPC DA SERVER
                            ObjOPCDAServer = clsDA.ConnectOPCServer(MyTableTagTable.Rows(0)("SourceServer"), MyTableTagTable.Rows(0)("SourcePort") & "", False)
                            If ObjOPCDAServer Is Nothing Then GoTo FunctionExit
                            TableDataTable = clsDA.ReadTagValue(MyTableTagTable, ObjOPCDAServer)
                            'PEVOT OPC DA TABLE
                            clsPivot = New Pivot(TableDataTable, objBackGroundWorker, 0)
                            strProgress = strProgressSection & " Pivoting Data " & MyTableTagTable.Rows(0)("SourceType")
                            TableDataTable = clsPivot.PivotData("LogDateTime", "TagValue", "TagConfigId")
                        End If
                    Catch ex As Exception
                        ' An error for one source is logged, and the next source is still tried.
                        WriteErrorLogFile("TableDataTable(For Loop)" & MyTableTagTable.Rows(0)("SourceType") & vbCrLf & ex.Message)
                    End Try

                Next
            Catch ex As Exception
                WriteErrorLogFile("TableDataTable" & vbCrLf & ex.Message)
            End Try
        End If
FunctionExit:
        Return TableDataTable
    End Function

    ''' <summary>
    ''' Takes the same overall path as TableDataTable, with these differences. The unit filter also
    ''' accepts unit-less tags, and an optional TagConfigIds list narrows the tags. HDA is read only
    ''' for the BH, DL and MKT report types. There is no end-point top-up. The result is left in the
    ''' function name and returned when the function ends.
    ''' </summary>
    Private Function TableDataTable_bak(ByVal lngTableId As Long, ByVal strTableType As String) As DataTable  'Optional Ouput Variable
        TableDataTable_bak = Nothing
        If ReportDisplayFormat = "P" Then

        Else
            Try
                'filter report tags by unitid -----------
                Try
                    strQuery = "TableId=" & lngTableId
                    If ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
                        ' Takes tags of the chosen unit (Sub_UnitId when set, otherwise UnitId)
                        ' together with tags that have no unit.
                        strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "' Or UnitId  IS NULL OR Unitid=0 )"
                    ElseIf Not ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
                        strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "' Or UnitId  IS NULL OR Unitid=0 )"
                    End If
                    If Not ReportFormDataTable.Rows(0)("TagConfigIds") & "" = String.Empty Then
                        ' TagConfigIds from the form is inserted as raw text, so it must already
                        ' be a comma-separated list of ids.
                        strQuery &= " AND TagConfigId in (" & ReportFormDataTable.Rows(0)("TagConfigIds") & ")"
                    End If
                    MyTableTagTable_Source = (From dR In Reports_Tag_DataTable.Select(strQuery) Select dR).CopyToDataTable()
                Catch ex As Exception
                    ' With no matching tags, the failure is logged and Nothing is returned; no
                    ' fallback is tried.
                    WriteErrorLogFile("No Tags for:-" & lngTableId)
                    GoTo FunctionExit
                End Try

                '---Group Source For Specific Table-----
                If MyTableTagTable_Source.Rows.Count = 0 Then GoTo FunctionExit
                MySourceDataTable = MyTableTagTable_Source.DefaultView.ToTable(True, "SourceId")

                'Execute Qurries For Table
                For intSourceTableLoop = 0 To MySourceDataTable.Rows.Count - 1
                    Try
                        Try
                            strQuery = "TableId=" & lngTableId & " AND SourceId=" & MySourceDataTable.Rows(intSourceTableLoop)("SourceId") & " And (ControlType <>" & Control_Type.Text_Month_Year & " OR ControlType <>" & Control_Type.Status & ")"
                            MyTableTagTable = (From dR In MyTableTagTable_Source.Select(strQuery) Select dR).CopyToDataTable()

                        Catch ex As Exception
                            Continue For
                        End Try


                        strProgress = strProgressSection & " " & MyTableTagTable.Rows(0)("SourceType")
                        UpdateProgressBar(-1, 100, objBackGroundWorker)

                        'Execute Qurries For OPC HDA TAGS------------------------------------------------------------------
                        If MyTableTagTable.Rows(0)("SourceType") = "OPC HDA" Then
                            clsHDA = New clsOPCHDA
                            '   'CONNECT OPC HDA SERVER
                            ObijOPCHDAServer = clsHDA.ConnectOPCServer(MyTableTagTable.Rows(0)("SourceServer"), True)
                            If ObijOPCHDAServer Is Nothing Then GoTo FunctionExit
                            If Reports_DT.Rows(0)("ReportType") = "BH" Then
                                TableDataTable_bak = clsHDA.ReadTagValue(MyTableTagTable, TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")), intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                            ElseIf Reports_DT.Rows(0)("ReportType") = "DL" Or Reports_DT.Rows(0)("ReportType") = "MKT" Then
                                TableDataTable_bak = clsHDA.ReadTagValue(MyTableTagTable, TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")), TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")), intLogInterval, ObijOPCHDAServer, objBackGroundWorker, strTableType, True)
                            End If
                            If TableDataTable_bak Is Nothing Then
                                If Not ObijOPCHDAServer Is Nothing Then
                                    If ObijOPCHDAServer.IsConnected Then
                                        ObijOPCHDAServer.Disconnect()
                                    End If
                                End If
                                Continue For
                            End If
                            If strTableType = "MKT" Then
                                TableDataTable_bak = GetMKTDataTable(TableDataTable_bak)
                            End If
                            'PEVOT OPC HDA TABLE
                            clsPivot = New Pivot(TableDataTable_bak, objBackGroundWorker, 0)
                            strProgress = strProgressSection & " Pivoting Data " & MyTableTagTable.Rows(0)("SourceType")
                            TableDataTable_bak = clsPivot.PivotData("LogDateTime", "TagValue", "TagConfigId")
                            strProgress = strProgressSection & " " & MyTableTagTable.Rows(0)("SourceType")
                            If Not ObijOPCHDAServer Is Nothing Then
                                If ObijOPCHDAServer.IsConnected Then
                                    ObijOPCHDAServer.Disconnect()
                                End If
                            End If

                            Call Delay(1)

                        ElseIf MyTableTagTable.Rows(0)("SourceType") = "SQL" Or MyTableTagTable.Rows(0)("SourceType") = "SQL_CSV" Then
                            strSQLConnectionString = GetSqlconnectionString(CStr(MyTableTagTable.Rows(0)("SourceId")), False)
                            strQuery = String.Empty
                            'GET SQL STATEMENT
                            If MyTableTagTable.Rows(0)("CustomQuery") & "" <> String.Empty Then
                                strQuery = CustomQuery(CStr(MyTableTagTable.Rows(0)("CustomQuery")))
                            ElseIf MyTableTagTable.Rows(0)("TableType") = "C" Then
                                strQuery = ColumnTableSQlQuery()
                            ElseIf (MyTableTagTable.Rows(0)("TableType") = "R") Then
                                strQuery = PivotTableSQlQuery()
                            End If
                            ' This divides the shared intLogInterval itself, so afterwards the
                            ' field holds minutes and a second call divides again. For example,
                            ' 600 becomes 10, and then 0, because CInt rounds 10/60 down to 0.
                            intLogInterval = CInt(intLogInterval / 60)
                            If intLogInterval > 1 Then
                                ' Same RefDate minute filter as in TableDataTable, but the log
                                ' time is not cut to the minute before the difference is taken.
                                strQuery = "SELECT * FROM ( " & vbCrLf & strQuery.Replace("SELECT LogDateTime", "SELECT LogDateTime,DATEADD(MINUTE,(DATEDIFF(MINUTE, '1990-01-01T00:00:00', LogDateTime) /" & intLogInterval.ToString & "  ) * " & intLogInterval & ",'1990-01-01T00:00:00') As RefDate ") & " ) LT WHERE CONVERT(CHAR(16), LogDateTime,20) = RefDate"
                            End If

                            If Not MyTableTagTable.Rows(0)("DateTimeCol") & "" = String.Empty Then
                                strQuery &= " Order By LogDateTime"
                            End If
                            TableDataTable_bak = GetSQLDataTable(strQuery, strSQLConnectionString, True)
                        End If
                    Catch ex As Exception
                        WriteErrorLogFile("TableDataTable(For Loop)" & MyTableTagTable.Rows(0)("SourceType") & vbCrLf & ex.Message)

                    End Try

                Next
            Catch ex As Exception
                WriteErrorLogFile("TableDataTable" & vbCrLf & ex.Message)
            End Try
        End If

FunctionExit:
    End Function

    '---CREATES LIST OF UNIQUE FLOAT TAGS WHICH ARE USED FOR REPLACING FONT OR COLOR------
    Private Function FormulaTagIds(ByVal lngTableId As Long) As String 'Optional Ouput Variable
        ' Collects the ids of tags that the table's colour, font and text conditions refer to,
        ' plus ids written in braces in control text, into strFloatTagIds. This first query reads
        ' the condition columns of every control tag in the table's cells.
        strQuery = "Select ReplaceColorCondition,ReplaceFontCondition,ReplaceTextCondition From            
            Reports_Tables_Cells_Controls_Tags RTCCT 
            Inner Join Reports_Tables_Cells_Controls RTCC On RTCC.ControlId=RTCCT.ControlId
            Inner Join Reports_Tables_Cells RTC On RTC.CellId=RTCC.CellId
            Where RTC.TableId=" & lngTableId & "
            And ((ReplaceColorCondition IS NOT NULL Or trim(ReplaceColorCondition) <> '')
            Or (ReplaceFontCondition IS NOT NULL Or trim(ReplaceFontCondition) <> '')
            Or (ReplaceTextCondition IS NOT NULL Or trim(ReplaceTextCondition) <> ''))"
        ' Unit filter: Sub_UnitId when set, otherwise UnitId, and rows without a unit are kept in
        ' either case. With neither set, no unit filter is added.
        If Not ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery &= " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "' Or UnitId is null)"
        ElseIf Not ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "' Or UnitId is null)"
        End If
        MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)

        ' Reset here, so the list describes only this table.
        strFloatTagIds = String.Empty
        ' With no condition rows, the method goes straight to the control text pass.
        If MyTempDataTable Is Nothing Then GoTo ControlTextTags
        If MyTempDataTable.Rows.Count = 0 Then GoTo ControlTextTags
        For indexLoop1 = 0 To MyTempDataTable.Rows.Count - 1
            Try
                If Not MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition") & "" = String.Empty Or
                    Not MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition") & "" = String.Empty Or
                    Not MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition") & "" = String.Empty Then
                    strStringArray = Nothing
                    ' Only one condition column per row is parsed: the first that contains "~",
                    ' checked in the order colour, font, text. Conditions in the other columns of
                    ' the same row are not read.
                    If (MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition") & "").ToString.Contains("~") Then
                        strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceColorCondition").Split("|")
                    ElseIf (MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition") & "").ToString.Contains("~") Then
                        strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceFontCondition").Split("|")
                    ElseIf (MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition") & "").ToString.Contains("~") Then
                        strStringArray = MyTempDataTable.Rows(indexLoop1)("ReplaceTextCondition").Split("|")
                    End If
                    If strStringArray Is Nothing Then
                        Continue For
                    Else


                        For loop1 As Integer = 0 To strStringArray.Length - 1
                            ' An empty first condition ends the work on this row.
                            If strStringArray(0) = String.Empty Or strStringArray(0) = Nothing Then
                                Exit For
                            End If
                            ' Each condition is split on "^" with empty parts dropped, so an empty
                            ' field moves the later fields down. The seventh field is split on
                            ' "~", and its second part is the tag id: for "a^b^c^d^e^f^x~17",
                            ' field six is "x~17" and "17" is collected.
                            strFormulaArray = CStr(strStringArray(loop1)).Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
                            strFormulaArray = CStr(strFormulaArray(6)).Split("~"c)

                            ' Wrapping in commas makes the duplicate check match whole ids, so
                            ' "17" is not taken as already present in "170".
                            If ("," & strFloatTagIds & ",").Contains("," & strFormulaArray(1) & ",") = False Then
                                If Not strFloatTagIds = String.Empty Then strFloatTagIds &= ","
                                strFloatTagIds &= strFormulaArray(1)
                            End If

                        Next
                    End If

                End If
            Catch ex As Exception
                ' A short condition, with fewer than seven fields or no "~" in the seventh, throws
                ' and is logged, and the other rows continue.
                WriteErrorLogFile("FormulaTagIds" & vbCrLf & ex.Message)
            End Try
        Next
ControlTextTags:
        '-----GET TAG IDS FROM CONTROLTEXT----
        strQuery = "Select ControlText From Reports_Tables_Cells_Controls_Tags RTCCT
                    Inner Join Reports_Tables_Cells_Controls RTCC On RTCCT.ControlId=RTCC.ControlId
                    Inner Join Reports_Tables_Cells RTC On RTC.CellId=RTCC.CellId
                    Where RTC.TableId=" & lngTableId & " AND ControlText <> '' "
        If Not ReportFormDataTable.Rows(0)("UnitId") & "" = String.Empty And ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery &= " AND (UnitId='" & ReportFormDataTable.Rows(0)("UnitId").ToString.Replace("'", "''") & "' OR UnitId IS NULL )"
        ElseIf Not ReportFormDataTable.Rows(0)("Sub_UnitId") & "" = String.Empty Then
            strQuery &= " And (UnitId='" & ReportFormDataTable.Rows(0)("Sub_UnitId").ToString.Replace("'", "''") & "' OR UnitId IS NULL)"
        End If
        ' Second pass over the control texts of the same table, under the same unit rule.
        MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)
        If MyTempDataTable Is Nothing Then GoTo FunctionExit
        If MyTempDataTable.Rows.Count = 0 Then GoTo FunctionExit
        For indexLoop1 = 0 To MyTempDataTable.Rows.Count - 1
            Try
                ' Each "{...}" marker in control text names a tag. "Temp {12} / {15}" splits on
                ' "{" into "Temp ", "12} / " and "15}", and the parts that contain "}" yield 12
                ' and 15. Ids from this pass are appended without a duplicate check.
                If MyTempDataTable.Rows(indexLoop1)("ControlText").ToString.Contains("{") Then
                    strFormulaArray = MyTempDataTable.Rows(indexLoop1)("ControlText").Split(New String() {"{"}, StringSplitOptions.RemoveEmptyEntries)
                    For loop2 As Integer = 0 To strFormulaArray.Length - 1
                        'IF CONDITION FOR FORMUAL CONTAIN "~"
                        If strFormulaArray(loop2).Contains("}") Then
                            strStringArray = strFormulaArray(loop2).Split(New String() {"}"}, StringSplitOptions.RemoveEmptyEntries)
                            If Not strFloatTagIds = String.Empty Then strFloatTagIds &= ","
                            strFloatTagIds &= strStringArray(0)
                        End If

                    Next
                End If
            Catch
            End Try

        Next
        If Not MyTempDataTable Is Nothing Then MyTempDataTable.Dispose()
        ' The list is returned here. When the method leaves through FunctionExit it returns
        ' Nothing, but strFloatTagIds still holds the ids gathered, and that field is what
        ' TableDataTable reads.
        Return strFloatTagIds
FunctionExit:
    End Function

    ''' <summary>
    ''' Group DataTable By Daily and returns Average
    ''' </summary>
    ''' <param name="TableDataTable"> DataTable To Parse</param>
    ''' <returns>Returns DataTable With Average Value Column</returns>
    ''' <remarks></remarks>
    Private Function GetMKTDataTable(ByVal TableDataTable As DataTable) As DataTable

        Try
            ' Groups rows by TagConfigId, TagPath and the calendar date of LogDateTime, and
            ' averages TagValue as Decimal. Values 10 and 20 of tag 5 on the same day give one row
            ' with 15, dated that day. Field(Of Decimal) throws if TagValue holds another type,
            ' and Nothing is then returned after logging.
            Dim Grupo = From detalle In TableDataTable
                        Group detalle By grupoClave = New With {Key .Clave = detalle("TagConfigId"), Key .Tagpath = detalle("TagPath"), Key .LogDateTime = detalle.Field(Of DateTime)("LogDateTime").Date} Into g = Group
                        Select TagConfigId = g(0).Field(Of Long)("TagConfigId"),
                               TagPath = g(0).Field(Of String)("TagPath"),
                               LogDateTime = g(0).Field(Of DateTime)("LogDateTime").Date,
                               TagValue = g.Average(Function(fact) fact.Field(Of Decimal)("TagValue"))
            ' Uses the same four columns the grouping reads, so the pivot in TableDataTable can
            ' run on the result.
            MyMKTDataTable = New DataTable
            MyMKTDataTable.Columns.Add("TagConfigId", GetType(Long))
            MyMKTDataTable.Columns.Add("TagPath", GetType(String))
            MyMKTDataTable.Columns.Add("LogDateTime", GetType(Date))
            MyMKTDataTable.Columns.Add("TagValue", GetType(Decimal))
            For Each row In Grupo
                ' A blank row is added and then filled through the last index.
                MyMKTDataTable.Rows.Add()
                MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1)("TagConfigId") = row.TagConfigId
                MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1)("TagPath") = row.TagPath
                ' TranslateDateTime formats the day before it is stored in the Date column.
                MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1)("LogDateTime") = TranslateDateTime(row.LogDateTime)
                MyMKTDataTable.Rows(MyMKTDataTable.Rows.Count - 1)("TagValue") = row.TagValue
            Next
            MyMKTDataTable.AcceptChanges()
            Return MyMKTDataTable
        Catch ex As Exception
            WriteErrorLogFile("GetMKTDataTable" & vbCrLf & ex.Message)
            Return Nothing
        End Try
    End Function

    Private Function SQLWhereCaluse() As String
        ' Returns a string that starts with a space. Up to five conditions come from WhereField1
        ' to WhereField5 and their companion columns in the first tag row. The first empty
        ' WhereField ends the list, and a condition whose filter points at an empty or "0" form
        ' value is skipped.
        SQLWhereCaluse = " "
        For indexLoop = 1 To 5
            strTempString = String.Empty
            If MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "" = String.Empty Then
                Exit For
            End If
            ' A filter that names a form column that does not exist counts as valid, so its
            ' condition is kept.
            If ValidateWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString & ""))) = False Then
                Continue For
            End If

            ' Each condition reads "<type> <open> ( [field] <op> 'value' OR ''='value') <close>".
            ' With type AND, field Line, condition "=" and a filter whose form value is L1, it
            ' gives " AND  ( [Line] = 'L1' OR ''='L1')", and the OR part lets the test pass when
            ' the value is empty.
            strTempString &= " " & MyTableTagTable.Rows(0)("WhereFieldType" & indexLoop.ToString) & ""
            strTempString &= " " & MyTableTagTable.Rows(0)("WhereOpenBracket" & indexLoop.ToString) & ""
            strTempString &= " [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]"

            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%like" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "like%" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%like%" Then
                ' The like forms put the value in place of the word like, so "%like%" with the
                ' value L1 gives Like '%L1%'.
                strTempString &= " Like '" & (MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "").ToString.Replace("like", ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "")) & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%not like" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "not like%" Or ReplaceStr1(MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "") = "%not like%" Then
                ' The not-like forms work the same way, so "not like%" with L1 gives not like
                ' 'L1%'.
                strTempString &= " not like '" & (MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "").ToString.Replace("not like", ReplaceStr1(GetWhereFilterValue(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString) & ""))) & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "=" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "<>" Then
                strTempString &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                ' For =, <> and also > and <, the value is quoted as text.
                strTempString &= " '" & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = ">" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "<" Then
                strTempString &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                strTempString &= " '" & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "in" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "not in" Then
                strTempString &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                ' The in and not in forms use the raw filter text, not the form value. Quotes are
                ' doubled, then "A^B" becomes ('A','B').
                strTempString &= " ('" & (MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString) & "").ToString.Replace("'", "''").Replace("^", "','") & "')"
            End If

            ' Closes the parenthesis. The opening one is added next by replacing " [field]" with
            ' "( [field]", which affects only this condition because strTempString was cleared at
            ' the start of the pass.
            strTempString &= " OR ''='" & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & "')"
            strTempString = CStr(strTempString.Replace(" [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]", "( [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]"))
            strTempString &= " " & MyTableTagTable.Rows(0)("WhereCloseBracket" & indexLoop.ToString) & ""
            SQLWhereCaluse &= " " & strTempString
        Next

        SQLWhereCaluse = SQLWhereCaluse
        Return SQLWhereCaluse
    End Function

    ''' <summary>
    ''' Builds the same kind of condition list as SQLWhereCaluse, but appends each piece straight to
    ''' the result and writes &gt; and &lt; values without quotes. There is no Return, so the value
    ''' held in the function name is returned.
    ''' </summary>
    Private Function SQLWhereCaluse_bak() As String
        SQLWhereCaluse_bak = " "
        For indexLoop = 1 To 5
            strTempString = String.Empty
            If MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "" = String.Empty Then
                Exit For
            End If
            If ValidateWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString & ""))) = False Then
                Continue For
            End If
            SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereFieldType" & indexLoop.ToString) & ""
            SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereOpenBracket" & indexLoop.ToString) & ""
            SQLWhereCaluse_bak &= " [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]"
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%like" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "like%" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%like%" Then
                SQLWhereCaluse_bak &= " Like '" & (MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "").ToString.Replace("like", ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "")) & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "%not like" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "not like%" Or ReplaceStr1(MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "") = "%not like%" Then
                SQLWhereCaluse_bak &= " not like '" & (MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "").ToString.Replace("not like", ReplaceStr1(GetWhereFilterValue(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString) & ""))) & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "=" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "<>" Then
                SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                SQLWhereCaluse_bak &= " '" & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & "'"
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = ">" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "<" Then
                SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                SQLWhereCaluse_bak &= " " & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & ""
            End If
            If MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "in" Or MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & "" = "not in" Then
                SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereCondition" & indexLoop.ToString) & ""
                SQLWhereCaluse_bak &= " ('" & (MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString) & "").ToString.Replace("'", "''").Replace("^", "','") & "')"
            End If

            SQLWhereCaluse_bak &= " OR ''='" & ReplaceStr1(GetWhereFilterValue(CStr(MyTableTagTable.Rows(0)("WhereFilter" & indexLoop.ToString))) & "") & "')"
            SQLWhereCaluse_bak = CStr(SQLWhereCaluse_bak.Replace(" [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]", "( [" & MyTableTagTable.Rows(0)("WhereField" & indexLoop.ToString) & "]"))
            SQLWhereCaluse_bak &= " " & MyTableTagTable.Rows(0)("WhereCloseBracket" & indexLoop.ToString) & ""
        Next

        SQLWhereCaluse_bak = SQLWhereCaluse_bak
    End Function

    ''' <summary>
    ''' Get All Selection Criteria Into The Array
    ''' </summary>
    ''' <param name="strWhereFilter">Database WhereFilterString</param>
    ''' <returns>Value In WhereFilterString</returns>
    ''' <remarks></remarks>
    Private Function GetWhereFilterValue(ByVal strWhereFilter As String) As String 'Optional Ouput Variable
        ' The filter text is a form column name, optionally followed by "^" parts. The first part
        ' names a column of the first ReportFormDataTable row, and that value is returned, so
        ' "ShiftId^x" yields the form's ShiftId. If the column is missing or its value cannot
        ' become a string, the raw filter text is returned.
        GetWhereFilterValue = strWhereFilter

        ' Writes the shared strWhereFilterArray, which ValidateWhereFilterValue also overwrites.
        strWhereFilterArray = strWhereFilter.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)

        If strWhereFilterArray.Length > 0 Then
            Try
                GetWhereFilterValue = CStr(ReportFormDataTable.Rows(0)(strWhereFilterArray(0)))
            Catch ex As Exception
            End Try
        End If

    End Function

    ''' <param name="strWhereFilter">WhereFilterString</param>
    ''' <returns>True Or False</returns>
    ''' <remarks></remarks>
    Private Function ValidateWhereFilterValue(ByVal strWhereFilter As String) As Boolean  'Optional Ouput Variable
        ' True unless the referenced form value is empty or "0". A filter that names a missing
        ' column, or an empty filter, stays True. For the filter "UnitId" with a form value of
        ' "0", the result is False and SQLWhereCaluse skips the condition.
        ValidateWhereFilterValue = True
        strWhereFilterArray = strWhereFilter.Split(New String() {"^"}, StringSplitOptions.RemoveEmptyEntries)
        If strWhereFilterArray.Length > 0 Then
            Try

                If ReportFormDataTable.Rows(0)(strWhereFilterArray(0)) = String.Empty Or ReportFormDataTable.Rows(0)(strWhereFilterArray(0)) = "0" Then
                    ValidateWhereFilterValue = False
                End If
            Catch ex As Exception
            End Try
        End If

    End Function


    ''' <summary>
    ''' Creates New Table For Each DataTable Parsed And Adds It To PdfDoc In ObjIteXtSharp
    ''' </summary>
    ''' <param name="objDataTable">DataTable</param>
    ''' <param name="ReportId">ReportId</param>
    ''' <param name="PdfWriter">PdfWriter</param>
    ''' <remarks></remarks>
    Private Sub HorizontalTable(ByVal objDataTable As DataTable, ByVal ReportId As Integer, ByVal PdfWriter As pdf.PdfWriter)
        ' Builds a one-row container with one column per table in the group. It then narrows
        ' MyReports_Tables to those tables and lets ReportSectionTables fill the container and add
        ' it.
        Dim strTableIds As String = String.Empty
        ' One column for each table row in objDataTable.
        objHorizontalTable = New pdf.PdfPTable(objDataTable.Rows.Count)
        objHorizontalTable.TotalWidth = pdfDoc.PageSize.Width - 80
        ReDim dblTableWidth(objDataTable.Rows.Count - 1)
        dblTotalWidth = 0

        For LoopIndex = 0 To objDataTable.Rows.Count - 1
            If Not strTableIds = String.Empty Then strTableIds &= ","
            strTableIds &= "'" & objDataTable.Rows(LoopIndex)("TableId") & "'"

            ' Each table's share is the sum of its row 0 cell widths, taken from the section query
            ' in CreateReport.
            dblTableWidth(LoopIndex) = CSng(objDataTable.Rows(LoopIndex)("CellWidth"))
            dblTotalWidth += dblTableWidth(LoopIndex)
        Next

        ' The sum becomes the width percentage and the parts become relative widths. Tables of 30
        ' and 40 give a container spanning 70 percent of the width, split 3 to 4.
        objHorizontalTable.WidthPercentage = dblTotalWidth
        objHorizontalTable.SetWidths(dblTableWidth)
        objHorizontalTable.HorizontalAlignment = Rectangle.ALIGN_LEFT
        ' Default cells have no border, so the container draws no lines around the tables.
        objHorizontalTable.DefaultCell.Border = Rectangle.NO_BORDER


        ' Replaces the section-wide list with just this group, ordered by TableSrNo. After this
        ' call, MyReports_Tables holds only these tables.
        strQuery = "ReportId=" & ReportId & " And ReportSection='" & strReportSection & "' AND TableId in (" & strTableIds & ")"
        MyReports_Tables = (From dr In Reports_Tables_DT.Select(strQuery, "TableSrNo") Select dr).CopyToDataTable()

        ReportSectionTables(ReportId, PdfWriter, objHorizontalTable)
    End Sub

    ''' <summary>
    ''' Creates Sql Query For Column Table
    ''' </summary>
    ''' <returns>Configured Query In Sql</returns>
    ''' <remarks></remarks>
    Private Function ColumnTableSQlQuery() As String 'Optional Ouput Variable
        ' The inner query renames DateTimeCol to LogDateTime, selects the tag columns from
        ' DataTable with a NOLOCK hint and applies the where conditions. The outer query shifts
        ' LogDateTime by TimeOffSet minutes and filters on the shifted time.
        Dim strSelect As String = String.Empty
        strQuery = String.Empty
        For indexLoop = 0 To MyTableTagTable.Rows.Count - 1
            If Not strSelect = String.Empty Then strSelect &= ","
            ' The tag whose path is the date column itself is shifted as well and keeps its name.
            If MyTableTagTable.Rows(indexLoop)("TagPath") = MyTableTagTable.Rows(0)("DateTimeCol") Then
                strSelect &= " DateAdd(n, " & MyTableTagTable.Rows(indexLoop)("TimeOffSet").ToString & ",[" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]) as [" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]"
            Else
                ' Other tag paths are inserted as written, without brackets, so they must be valid
                ' column expressions.
                strSelect &= MyTableTagTable.Rows(indexLoop)("TagPath")
            End If
        Next

        strQuery = "SELECT DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime]) as LogDateTime, " & strSelect & " FROM ("
        ' A DateTimeCol that contains special characters is treated as an expression and inserted
        ' raw; a plain name is bracketed.
        If Not ContainsSpecialChars(MyTableTagTable.Rows(0)("DateTimeCol")) Then
            strQuery &= "SELECT [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] as LogDateTime," & strSelect
        Else
            strQuery &= "SELECT " & MyTableTagTable.Rows(0)("DateTimeCol") & " as LogDateTime," & strSelect
        End If
        strQuery &= " FROM [" & MyTableTagTable.Rows(0)("DataTable") & "](NoLock)"
        strQuery &= " " & SQLWhereCaluse()
        strQuery &= " )DT"
        ' The range is tested on LogDateTime plus the offset. With a TimeOffSet of 30 and a range
        ' of 08:00 to 09:00, stored times from 07:30 to 08:30 qualify.
        If ReportFormDataTable.Rows(0)("ReportType") = "BH" Then
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")) & "')"
        ElseIf Not ReportFormDataTable.Rows(0)("ShiftId") & "" = String.Empty Then
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")) & "')"
        Else
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")) & "')"
        End If

        Return strQuery
    End Function


    Private Function WinCCTableSQlQuery() As String 'Optional Ouput Variable
        Dim strTempString1 As String = String.Empty
        strQuery = String.Empty
        For indexLoop = 0 To MyTableTagTable.Rows.Count - 1
            If Not strTempString1 = String.Empty Then strTempString1 &= ";"
            strTempString1 &= MyTableTagTable.Rows(indexLoop)("TagId")
        Next
        ' Local variables that hide the fields of the same name, so this builder leaves the shared
        ' time fields unchanged.
        Dim strFromDateTime As String, strToDateTime As String
        If ReportFormDataTable.Rows(0)("ReportType") = "BH" Then
            ' With a TimeOffSet of 60 and a window of 08:00 to 09:00, the procedure is asked for
            ' 09:00 to 10:00, and TableDataTable passes -60 to the pivot for these rows.
            strFromDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")))
            strToDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")))
        ElseIf Not ReportFormDataTable.Rows(0)("ShiftId") & "" = String.Empty Then
            strFromDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")))
            strToDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")))
        Else
            strFromDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")))
            strToDateTime = DateAdd("n", CInt(MyTableTagTable.Rows(0)("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")))
        End If
        ' Both ends are formatted again after DateAdd, which produces dates rather than text.
        strFromDateTime = TranslateDateTime(strFromDateTime)
        strToDateTime = TranslateDateTime(strToDateTime)

        Return "EXEC  [CC_SP_ReadTags]
                    @List = N'" & strTempString1 & "',
                    @TimeBegin = N'" & strFromDateTime & "',
                    @TimeEnd = N'" & strToDateTime & "',
                    @ORDERBYClause = N'TimeStamp ASC',
                    @Timestep = N'TIMESTEP=" & intLogInterval.ToString & ",1',
                    @Aggregationmode = 1;"

    End Function

    ''' <summary>
    ''' Create Pivot Table Sql Query
    ''' </summary>
    ''' <returns>Configured Query In Sql</returns>
    ''' <remarks></remarks>
    Private Function PivotTableSQlQuery() 'Optional Ouput Variable
        ' Row tables hold one row per tag reading, with the tag id, value and time in configured
        ' columns. The query unions the main, string and digital tables, keeps the listed tags and
        ' where conditions, then shifts and range-filters the time. It then pivots Max(TagValue)
        ' so each TagId becomes a column, renamed to its TagConfigId. This overwrites
        ' strFloatTagIds, so FormulaTagIds' list is gone after the call.
        strFloatTagIds = String.Empty
        strPivotQuery = String.Empty
        strQuery = String.Empty
        strSelect = String.Empty
        ' Built once before the loop and reused in all three branches; calling it here also keeps
        ' it from resetting indexLoop in the middle of the loop below.
        strWhereClause = SQLWhereCaluse()
        For indexLoop = 0 To MyTableTagTable.Rows.Count - 1
            'ADD FOR FLOAT TABLE ONLY
            If Not ("," & strFloatTagIds & ",").Contains("," + MyTableTagTable.Rows(indexLoop)("TagId") + ",") Then
                If Not strFloatTagIds = String.Empty Then strFloatTagIds &= ","
                strFloatTagIds &= "'" & MyTableTagTable.Rows(indexLoop)("TagId") & "'"
                If Not strSelect = String.Empty Then strSelect &= ","
                ' For tags T1 (config 5) and T2 (config 6), the lists become "'T1','T2'" and "[T1]
                ' As [5],[T2] As [6]", and below, "[T1],[T2]". "]" is doubled inside bracketed
                ' names.
                strSelect &= "[" & MyTableTagTable.Rows(indexLoop)("TagId").ToString.Replace("]", "]]") & "] As [" & MyTableTagTable.Rows(indexLoop)("TagConfigId") & "]"
            End If
            ' The duplicate check compares whole bracketed ids, wrapped in commas.
            If Not ("," & strPivotQuery & ",").Contains(",[" + MyTableTagTable.Rows(indexLoop)("TagId") + "],") Then
                If Not strPivotQuery = String.Empty Then strPivotQuery &= ","
                strPivotQuery &= "[" & MyTableTagTable.Rows(indexLoop)("TagId").ToString.Replace("]", "]]") & "]"
            End If
        Next
        ' Same special-character rule for DateTimeCol as in ColumnTableSQlQuery.
        If ContainsSpecialChars(MyTableTagTable.Rows(0)("DateTimeCol").ToString) Then
            strQuery &= "Select " & MyTableTagTable.Rows(0)("DateTimeCol") & " As LogDateTime"
        Else
            strQuery &= "Select [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] As LogDateTime"
        End If
        strQuery &= ",[" & MyTableTagTable.Rows(0)("TagIdValueCol") & "]"

        If Not MyTableTagTable.Rows(0)("StringDataTable") & "" = String.Empty Then
            ' When a string table exists, the value is cast to nvarchar(25) in every branch,
            ' because all branches share this select text, so the UNION columns have one type.
            strQuery &= ",Cast([" & MyTableTagTable.Rows(0)("TagValueCol") & "] As nvarchar(25)) As [" & MyTableTagTable.Rows(0)("TagValueCol") & "]"
        Else
            strQuery &= ",[" & MyTableTagTable.Rows(0)("TagValueCol") & "]"
        End If

        strDataTableQuery = strQuery & " FROM [" & MyTableTagTable.Rows(0)("DataTable") & "](nolock) "
        ' Each branch is limited to the listed tags and carries the same where conditions.
        strDataTableQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] In (" & strFloatTagIds & ")"
        '-------------WHERE CONDITION FOR DATATABLE
        strDataTableQuery &= " " & strWhereClause

        strStringDataTableQuery = String.Empty
        If Not MyTableTagTable.Rows(0)("StringDataTable") & "" = String.Empty Then
            strStringDataTableQuery = vbCrLf & "UNION  ALL" & vbCrLf & strQuery & " FROM [" & MyTableTagTable.Rows(0)("StringDataTable") & "](nolock) "
            strStringDataTableQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] In (" & strFloatTagIds & ")"
            '-------------WHERE CONDITION FOR STRINGDATATABLE
            strStringDataTableQuery &= " " & strWhereClause
        End If
        strDigitalDataTableQuery = String.Empty
        If Not MyTableTagTable.Rows(0)("DigitalDataTable") & "" = String.Empty Then
            strDigitalDataTableQuery = vbCrLf & "UNION  ALL" & vbCrLf & strQuery & " FROM [" & MyTableTagTable.Rows(0)("DigitalDataTable") & "](nolock) "
            strDigitalDataTableQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] In (" & strFloatTagIds & ")"
            '-------------WHERE CONDITION FOR DIGITALDATATABLE
            strDigitalDataTableQuery &= " " & strWhereClause
        End If

        strQuery = strDataTableQuery & strStringDataTableQuery & strDigitalDataTableQuery
        ' The middle level shifts LogDateTime by TimeOffSet minutes and exposes the columns as
        ' TagId and TagValue for the pivot and the range filter.
        strQuery = " Select DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",LogDateTime) As LogDateTime
                            ,[" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] as [TagId]
                            ,[" & MyTableTagTable.Rows(0)("TagValueCol") & "] as TagValue FROM (" & strQuery & ") MT"
        '-------FOR DATE RANGE-----------
        If ReportFormDataTable.Rows(0)("ReportType") = "BH" Then
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("BatchEndTime")) & "')"
        ElseIf Not ReportFormDataTable.Rows(0)("ShiftId") & "" = String.Empty Then
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftStartTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ShiftEndTime")) & "')"
        Else
            strQuery &= " WHERE (DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime])  BETWEEN '" & TranslateDateTime(ReportFormDataTable.Rows(0)("FromDateTime")) & "' AND '" & TranslateDateTime(ReportFormDataTable.Rows(0)("ToDateTime")) & "')"
        End If
        ' Max keeps one value per tag and time, so with duplicate readings the largest wins, or
        ' for text the last in sort order. strSelect renames the pivoted columns to TagConfigIds.
        strQuery = " SELECT LogDateTime," & strSelect & " FROM (" & strQuery & vbCrLf & ") FT " &
            " PIVOT (Max(TagValue) For [TagId] In (" & strPivotQuery & "))" & "  As PVT"
        Return strQuery
    End Function

    ''' <summary>
    ''' Takes every row of one batch from DataTable. The batch is matched on TagIdValueCol against
    ''' the form's BatchId, or when that column is not set, on TagValueCol against BatchNo. No time
    ''' range is applied; the outer query only shifts LogDateTime by TimeOffSet minutes.
    ''' </summary>
    Private Function BatchDataTableSQlQuery() As String 'Optional Ouput Variable
        Dim strSelect As String = String.Empty
        strQuery = String.Empty
        For indexLoop = 0 To MyTableTagTable.Rows.Count - 1
            If Not strSelect = String.Empty Then strSelect &= ","
            ' The date column tag is shifted and keeps its name, as in ColumnTableSQlQuery.
            If MyTableTagTable.Rows(indexLoop)("TagPath") = MyTableTagTable.Rows(0)("DateTimeCol") Then
                strSelect &= " DateAdd(n, " & MyTableTagTable.Rows(indexLoop)("TimeOffSet").ToString & ",[" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]) as [" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]"
            Else
                strSelect &= MyTableTagTable.Rows(indexLoop)("TagPath")
            End If
        Next
        strQuery = "SELECT DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime]) as LogDateTime, " & strSelect & " FROM ("
        If Not ContainsSpecialChars(MyTableTagTable.Rows(0)("DateTimeCol")) Then
            strQuery &= "SELECT [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] as LogDateTime," & strSelect
        Else
            strQuery &= "SELECT " & MyTableTagTable.Rows(0)("DateTimeCol") & " as LogDateTime," & strSelect
        End If
        strQuery &= " FROM [" & MyTableTagTable.Rows(0)("DataTable") & "](NoLock)"
        If Not MyTableTagTable.Rows(0)("TagIdValueCol") & "" = String.Empty Then
            ' Quotes in the batch value are doubled so it stays a single SQL literal.
            strQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] = '" & ReportFormDataTable.Rows(0)("BatchId").ToString.Replace("'", "''") & "'"
        Else
            strQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagValueCol") & "] = '" & ReportFormDataTable.Rows(0)("BatchNo").ToString.Replace("'", "''") & "'"
        End If
        strQuery &= " " & SQLWhereCaluse()
        strQuery &= " )DT"
        Return strQuery
    End Function

    ''' <summary>
    ''' Takes the first and last rows of one batch. Two TOP 1 branches over DataTable, the first
    ''' ordered by DateTimeCol ascending and the second descending, are joined by UNION ALL and
    ''' wrapped so LogDateTime is shifted by TimeOffSet minutes.
    ''' </summary>
    Private Function BatchTableSQlQuery() As String 'Optional Ouput Variable
        Dim strSelect As String = String.Empty
        strQuery = String.Empty
        For indexLoop = 0 To MyTableTagTable.Rows.Count - 1
            If Not strSelect = String.Empty Then strSelect &= ","
            If MyTableTagTable.Rows(indexLoop)("TagPath") = MyTableTagTable.Rows(0)("DateTimeCol") Then
                strSelect &= " DateAdd(n, " & MyTableTagTable.Rows(indexLoop)("TimeOffSet").ToString & ",[" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]) as [" & MyTableTagTable.Rows(indexLoop)("TagPath") & "]"
            Else
                strSelect &= MyTableTagTable.Rows(indexLoop)("TagPath")
            End If
        Next
        strQuery = String.Empty
        ' Pass 0 writes the ascending branch followed by UNION ALL, and pass 1 writes the
        ' descending branch.
        For indexLoop1 = 0 To 1
            If Not ContainsSpecialChars(MyTableTagTable.Rows(0)("DateTimeCol")) Then
                strQuery &= "SELECT Top 1 [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] as LogDateTime," & strSelect
            Else
                strQuery &= "SELECT Top 1 " & MyTableTagTable.Rows(0)("DateTimeCol") & " as LogDateTime," & strSelect
            End If
            strQuery &= " FROM [" & MyTableTagTable.Rows(0)("DataTable") & "](NoLock)"
            If Not MyTableTagTable.Rows(0)("TagIdValueCol") & "" = String.Empty Then
                ' Same batch matching rule as BatchDataTableSQlQuery.
                strQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagIdValueCol") & "] = '" & ReportFormDataTable.Rows(0)("BatchId").ToString.Replace("'", "''") & "'"
            Else
                strQuery &= " WHERE [" & MyTableTagTable.Rows(0)("TagValueCol") & "] = '" & ReportFormDataTable.Rows(0)("BatchNo").ToString.Replace("'", "''") & "'"
            End If
            If indexLoop1 = 0 Then
                strQuery &= " ORDER BY [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] ASC"
                strQuery &= vbCrLf & " UNION ALL " & vbCrLf
            Else
                strQuery &= " ORDER BY [" & MyTableTagTable.Rows(0)("DateTimeCol") & "] DESC"
            End If

        Next

        strQuery = "SELECT DateAdd(n, " & MyTableTagTable.Rows(0)("TimeOffSet").ToString & ",[LogDateTime]) as LogDateTime, " & strSelect & " FROM (" & strQuery
        ' The where conditions are appended after the second branch, inside the wrapper.
        strQuery &= " " & SQLWhereCaluse()
        strQuery &= ")DT"
        Return strQuery
    End Function

    ''' <summary>
    ''' Creates Pdftable For Event Message Report
    ''' </summary>
    ''' <param name="TableIndex"> Index Of Current Table Being Read</param>
    ''' <param name="TableDataTable">DataTable For Events </param>
    ''' <returns>DataTable Excluding Event Messages</returns>
    ''' <remarks></remarks>
    Private Function CreateEventTable(ByVal TableIndex As Integer, ByVal TableDataTable As DataTable) As DataTable
        ' Reshapes event rows into the table's layout. There is one text column per configured
        ' column, named from the control in row 1, and one row per active event, where each cell
        ' takes the value of the tag configured in that column. On empty input or missing settings
        ' the result has no rows; after an error it has only what was built so far.
        Dim EventDataTable As New DataTable, FilteredTableDT As DataTable = Nothing, ColDT As DataTable = Nothing, RowDT As DataTable = Nothing,
            TempTable As DataTable = Nothing, TempTable1 As DataTable = Nothing
        ' In the row loop below, intCol walks the event rows and intRow1 walks the columns.
        Dim intCol As Integer, intRow1 As Integer, strColName As String, arrTaginfo() As String, drEventDatatableRow As DataRow = Nothing
        Try
            If Not IsNothing(TableDataTable) Then
                If TableDataTable.Rows.Count > 0 Then
                    '--Get All Active TagOrControl-----------------------
                    strQuery = "SELECT RTC.ColumnNo,RTC.RowNo,RTCC.ControlId,RTCC.ControlType,RCCT.TagConfigId,TC.TagName FROM Reports_Tables_Cells_Controls_Tags RCCT 
                            INNER JOIN Reports_Tables_Cells_Controls RTCC ON RCCT.ControlId=RTCC.ControlId
                            INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId
                            LEFT JOIN Tag_Configuration TC ON TC.TagConfigId=RCCT.TagConfigId
                            WHERE RTC.TableId=" & MyReports_Tables.Rows(TableIndex)("TableId")
                    ' Reads every control tag of the table with its cell position and tag name.
                    ' The LEFT JOIN keeps controls without a configured tag, whose TagName is then
                    ' empty.
                    ColDT = GetSQLiteDataTable(strQuery, strConfigDBName, True)
                    If Not IsNothing(ColDT) Then
                        If ColDT.Rows.Count > 0 Then
                            'CREATE TABLE PDF HEADER---------
                            For intCol = 0 To MyReports_Tables.Rows(TableIndex)("TableCols") - 1
                                ' A column with no control in row 1 makes CopyToDataTable throw,
                                ' which ends the build with the columns added so far.
                                FilteredTableDT = (From dr In ColDT.Select("RowNo=1 And ColumnNo=" & intCol) Select dr).CopyToDataTable() 'Filter Result
                                ' A column is named from GetControlType of the control type, then
                                ' "_" and the control id, and a repeated name is added only once.
                                strColName = GetControlType(FilteredTableDT.Rows(0)("ControlType")) & "_" & FilteredTableDT.Rows(0)("ControlId")
                                If Not EventDataTable.Columns.Contains(strColName) Then
                                    EventDataTable.Columns.Add(strColName)
                                End If
                                EventDataTable.AcceptChanges()
                            Next
                            ' Only rows with Active=1 become report rows. With no active rows,
                            ' CopyToDataTable throws and the result keeps its columns but has no
                            ' rows.
                            TempTable = (From dr In TableDataTable.Select("Active=1") Select dr).CopyToDataTable() 'FILTER RESULT
                            If Not TempTable Is Nothing Then
                                If TempTable.Rows.Count > 0 Then
                                    'GenerateTable Rows With Data
                                    For intCol = 0 To TempTable.Rows.Count - 1
                                        drEventDatatableRow = EventDataTable.NewRow
                                        For intRow1 = 0 To MyReports_Tables.Rows(TableIndex)("TableCols") - 1
                                            Try
                                                ' Reset so that a column without a tag leaves its
                                                ' cell empty instead of reusing the previous
                                                ' column's tag.
                                                RowDT = Nothing
                                                ' The first control with a tag in this column, in
                                                ' any row, decides which event field fills the cell.
                                                RowDT = (From dr In ColDT.Select("TagName<>'' AND ColumnNo=" & intRow1) Select dr).CopyToDataTable()
                                            Catch ex As Exception
                                            End Try
                                            If Not RowDT Is Nothing Then
                                                If RowDT.Rows.Count > 0 Then
                                                    'CREATE TABLE ROW WITH DATA
                                                    If EventDataTable.Columns(intRow1).ColumnName.ToString = GetControlType(91) Then
                                                        ' For the column whose name equals
                                                        ' GetControlType(91), the value comes from the
                                                        ' inactive row that shares the event's
                                                        ' EventAssociationID, sorted on that tag descending,
                                                        ' so the largest value is taken. If there is no such
                                                        ' row, CopyToDataTable throws and the build stops.
                                                        TempTable1 = (From dr In TableDataTable.Select("Active=0 AND EventAssociationID='" & TempTable.Rows(intCol)("EventAssociationID").ToString & "'", RowDT.Rows(0)("TagName").ToString & " DESC") Select dr).CopyToDataTable()
                                                        drEventDatatableRow(intRow1) = TempTable1.Rows(0)(RowDT.Rows(0)("TagName"))
                                                    Else
                                                        ' Every other column takes the active row's own
                                                        ' field named by TagName.
                                                        drEventDatatableRow(intRow1) = TempTable.Rows(intCol)(RowDT.Rows(0)("TagName"))
                                                    End If

                                                End If
                                            End If

                                        Next
                                        EventDataTable.Rows.Add(drEventDatatableRow)
                                        EventDataTable.AcceptChanges()
                                        arrTaginfo = TempTable.Rows(intCol)("Tag2Value").ToString.Split(CChar("|")) ' GET TAGNAME
                                    Next
                                End If
                            End If

                        End If
                    End If

                End If

            End If
        Catch ex As Exception
            WriteErrorLogFile("CreateEventTable:- " & ex.Message)
        Finally
            ' The helper tables are disposed whether or not the build succeeded.
            If Not ColDT Is Nothing Then ColDT.Dispose()
            If Not FilteredTableDT Is Nothing Then FilteredTableDT.Dispose()
            If Not TempTable Is Nothing Then TempTable.Dispose()
            If Not RowDT Is Nothing Then RowDT.Dispose()
            If Not TempTable1 Is Nothing Then TempTable1.Dispose()
            If Not drEventDatatableRow Is Nothing Then drEventDatatableRow = Nothing
        End Try
        Return EventDataTable
    End Function

End Class
