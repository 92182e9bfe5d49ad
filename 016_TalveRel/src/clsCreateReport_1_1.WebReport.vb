Imports Proficy.Historian.ClientAccess.API
Imports System.ComponentModel
Imports System.Web
Imports Newtonsoft.Json
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports System.IO
Imports DalviTor_2_2_Functions
Imports DalviTor_2_2_Functions.modDeclaration
Imports System.Net.Mail
Imports System.Linq

Partial Public Class clsCreateReport_1_1
#Region "Variables"

#End Region

    ''' <summary>
    ''' Builds a SQL WHERE fragment from up to five numbered condition sets stored as columns of dr.
    ''' strConditionFor is the column-name prefix, so a prefix of "X" reads XWhereField1 …
    ''' XWhereField5. The result always starts with a blank; when the first field is empty nothing
    ''' else is added.
    ''' </summary>
    Private Function SQLWhereCaluse(ByVal dr As DataRow, ByVal strConditionFor As String, drEvent As DataRow) As String
        Dim strflag = " "
        For indexLoop = 1 To 5
            ' strTempString is a shared field, so it is cleared at the start of each condition
            ' before that condition's text is built.
            strTempString = String.Empty
            ' validate the first field if have blank not generate quary and exit the function 
            If dr(strConditionFor & "WhereField" & indexLoop.ToString()) & "" = String.Empty Then Exit For
            ' A condition whose filter value fails ValidateWhereFilterValue is skipped whole,
            ' brackets included, and the loop moves to the next number.
            If ValidateWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString() & "")) = False Then
                Continue For
            End If


            ' Each condition is written as the WhereFieldType text, the open-bracket text and the
            ' field name in square brackets, then the operator and value, then the close-bracket
            ' text.
            strTempString &= " " & dr(strConditionFor & "WhereFieldType" & indexLoop.ToString()) & ""
            strTempString &= " " & dr(strConditionFor & "WhereOpenBracket" & indexLoop.ToString()) & ""
            strTempString &= " [" & dr(strConditionFor & "WhereField" & indexLoop.ToString()) & "]"

            ' The wildcard position is kept by replacing the word "like" inside the condition text
            ' with the filter value. For example, a condition of "%like%" with a value of abc
            ' gives " Like '%abc%'".
            If (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "%like") Or
                            (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "like%") Or
                            (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "%like%") Then
                strTempString &= " Like '" & (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "").ToString.Replace("like", ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()), Nothing) & "")) & "'"
            End If

            ' Same substitution for the negated forms, so "not like%" with a value of abc gives "
            ' not like 'abc%'".
            If (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "%not like") Or
                            (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "not like%") Or
                            (ReplaceStr1(dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "") = "%not like%") Then
                strTempString &= " not like '" & (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "").ToString.Replace("not like", ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()) & "", Nothing))) & "'"

            End If


            If (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "=") Or
                        (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "<>") Then
                strTempString &= " " & dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & ""
                ' With an event row, the column type decides the quoting. Boolean columns get an
                ' unquoted value, and other types get a quoted value that GetWhereFilterValue can
                ' resolve against drEvent.
                If Not IsNothing(drEvent) Then
                    ' The table is copied only to read the column's data type, and the reference
                    ' is cleared right after.
                    MyTempDataTable = drEvent.Table.Copy()

                    If MyTempDataTable.Columns(dr(strConditionFor & "WhereField" & indexLoop.ToString())).DataType.Name.ToString = "Boolean" Then
                        strTempString &= " " & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()), Nothing) & "") & ""
                    Else
                        strTempString &= " '" & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()), drEvent) & "") & "'"
                    End If

                    If (Not IsNothing(MyTempDataTable)) Then
                        MyTempDataTable = Nothing
                    End If
                Else
                    strTempString &= " '" & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()), Nothing) & "") & "'"
                End If

            End If

            ' The value for > and < is never quoted, so it is compared as a number or expression.
            If (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = ">") Or (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "<") Then
                strTempString &= " " & dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & ""
                strTempString &= " " & ReplaceStr1(GetWhereFilterValue(dr(strConditionFor & "WhereFilter" & indexLoop.ToString()), Nothing) & "") & ""
            End If
            ' For in and not in, the raw filter text is split on "^" and each part is quoted. For
            ' example, "A^B" gives " in ('A','B')".
            If (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "in") Or (dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & "" = "not in") Then
                strTempString &= " " & dr(strConditionFor & "WhereCondition" & indexLoop.ToString()) & ""
                strTempString &= " ('" & String.Join("','", Array.ConvertAll((dr(strConditionFor & "WhereFilter" & indexLoop.ToString()) & "").ToString().Split("^"c), Function(s As String) ReplaceStr1(s) & "")) & "')"
            End If
            strTempString &= " " & dr(strConditionFor & "WhereCloseBracket" & indexLoop.ToString()) & ""

            strflag &= " " & strTempString
        Next
        SQLWhereCaluse = strflag
    End Function

    ''' <summary>
    ''' Re-runs strQuery over a one-minute window ending at the batch end time, then appends the
    ''' rows that share the last timestamp onto dt. It returns a copy of dt, or Nothing when dt is
    ''' empty or an error occurs.
    ''' </summary>
    Private Function AppendBatchLastRecord(dt As DataTable, strQuery As String) As DataTable
        AppendBatchLastRecord = Nothing

        Try
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' TimeOffSet is read from the shared MyTempDataTable, so that table must already
                ' be loaded by the caller. For example, a batch end of 10:00 with an offset of 5
                ' gives an end of 10:05.
                strToDateTime = DateAdd("n", CInt(MyTempDataTable.Rows(0).Item("TimeOffSet").ToString), TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime")))
                ' The window runs from 59 seconds before to 1 second after the offset end time.
                ' For a 10:05 end, that is 10:04:01 to 10:05:01.
                strFromDateTime = DateAdd("S", -59, TranslateDateTime(strToDateTime))
                strToDateTime = DateAdd("S", 1, TranslateDateTime(strToDateTime))

                strFromDateTime = TranslateDateTime(strFromDateTime)
                strToDateTime = TranslateDateTime(strToDateTime)

                ' The query is split on commas. Its second and third pieces must each hold a
                ' quoted time, and the text inside their first pair of quotes is replaced by the
                ' new from and to times.
                Dim strarray As String() = strQuery.Split(New Char() {","c})
                If strarray.Length > 0 Then

                    Dim TempArray As String() = strarray(1).Split(CChar("'"))
                    strQuery = strQuery.Replace(TempArray(1), strFromDateTime)

                    TempArray = strarray(2).Split(CChar("'"))
                    strQuery = strQuery.Replace(TempArray(1), strToDateTime)

                    ' In the fifth comma piece, the text after its second "=" is replaced by "1".
                    TempArray = strarray(4).Split(CChar("="))
                    strQuery = strQuery.Replace(strarray(4), strarray(4).Replace(TempArray(2), "1"))
                End If


                MyTemp3DataTable = GetSQLDataTable(strQuery, strSQLConnectionString, False, Nothing)

                If Not MyTemp3DataTable Is Nothing AndAlso MyTemp3DataTable.Rows.Count > 0 Then

                    ' Only the rows whose TimeStamp equals the last row's TimeStamp are kept. This
                    ' is the final sample, which may have several rows.
                    Dim lastDate As Object = MyTemp3DataTable.Rows(MyTemp3DataTable.Rows.Count - 1)("TimeStamp")

                    MyTemp3DataTable = MyTemp3DataTable.AsEnumerable().Where(Function(r) r("TimeStamp").Equals(lastDate)).CopyToDataTable()
                    ' Merge adds the fetched rows into dt, so the Finally block can dispose
                    ' MyTemp3DataTable without affecting the result.
                    dt.Merge(MyTemp3DataTable)

                    dt.AcceptChanges()
                End If
                AppendBatchLastRecord = dt.Copy()
            End If
        Catch ex As Exception
            WriteErrorLogFile("AppendBatchLastRecord:- " & ex.Message)
        Finally
            If Not MyTemp3DataTable Is Nothing Then MyTemp3DataTable.Dispose()
        End Try
        Return AppendBatchLastRecord
    End Function

    ''' <summary>
    ''' Renders the report as a PDF into memory and returns its bytes. It returns Nothing when no
    ''' report row was collected into Reports_DT.
    ''' </summary>
    Function CreateReportWeb(ReportId As Long, strReportDisplayFormat As String, BackgroundWorker1 As BackgroundWorker, ByRef strSourceError As String) As Byte()
        ApplicationSetup_DT = GetSQLiteDataTable("Select * from ApplicationSetup", strConfigDBName, True, Nothing)
        IndentationLeft = 0.0F
        IndentationRight = 0.0F
        Try
            ' Log.txt is emptied for each run when it exists, and any error doing so is ignored.
            Dim pathTxt As String = HttpContext.Current.Server.MapPath("~\PdfReport\Log.txt")
            If File.Exists(pathTxt) Then
                File.WriteAllText(pathTxt, String.Empty)
            End If
        Catch ex As Exception

        End Try

        pdfPath = CreatePDFFileName(pdfDoc)
        objBackGroundWorker = BackgroundWorker1
        CollectSourceData(strSourceError)
        ReportDisplayFormat = strReportDisplayFormat
        If Not Reports_DT Is Nothing AndAlso Reports_DT.Rows.Count > 0 Then
            ' PageMarigns must hold at least four comma-separated numbers. They are passed in the
            ' order left, right, top, bottom, which is the order the iTextSharp Document
            ' constructor takes.
            strMargins = Reports_DT.Rows(0).Item("PageMarigns").ToString.Split(",")
            Using ms As New MemoryStream()
                objPageSize = GetPaperSize(Reports_DT.Rows(0).Item("PageSize"))
                ' Orientation "P" uses the page size as given, and any other value rotates it to
                ' landscape.
                pdfDoc = New iTextSharp.text.Document(IIf(Reports_DT.Rows(0).Item("PaperOrientation") = "P", objPageSize, objPageSize.Rotate()), CType(strMargins(0), Single), CType(strMargins(1), Single), CType(strMargins(2), Single), CType(strMargins(3), Single))
                Dim pdfWrite As iTextSharp.text.pdf.PdfWriter = PdfWriter.GetInstance(pdfDoc, ms)
                Dim pageEvent As clsPageHeader = New clsPageHeader(ReportId, ReportDisplayFormat, objBackGroundWorker)
                pdfWrite.PageEvent = pageEvent
                pdfDoc.Open()
                blnDataLoop = False
                ' Each index is mapped to a report section by GetReportSection. A section with no
                ' configured tables makes CopyToDataTable throw, and that section is skipped.
                For intMainLoop = 3 To 5  'Header and Body and BodyDT  and Footer
                    Try
                        strReportSection = GetReportSection(intMainLoop)
                        Try
                            strQuery = "ReportId=" & ReportId & " And ReportSection='" & strReportSection & "'"
                            MyReports_Tables = Reports_Tables_DT.Select(strQuery, "TableSrNo").CopyToDataTable()
                        Catch ex As Exception
                            MyReports_Tables = Nothing
                            Continue For
                        End Try

                        ' Sections with ControlFlow "H" lay their tables side by side. Other
                        ' sections go through ReportSectionTables.
                        If Reports_DT.Rows(0).Item(strReportSection & "ControlFlow") = "H" Then
                            ' for generating summary query for master tables
                            strQuery = "Select * FROM
                                    (
                                        Select TableId, TableSrNo, TableFlowBreak,RANK() OVER ( PARTITION BY TableFlowBreak            ORDER BY TableSrNo 
                                    ) TableGroup, 
                                 (Select Sum(CellWidth)  From Reports_Tables_Cells RTC Where RTC.TableId=RT.TableId AND RowNo=0) as  CellWidth
                                  FROM Reports_Tables RT Where ReportId=" & ReportId & " And ReportSection='" & strReportSection & "') ORDER bY TableGroup"
                            ' RANK within each TableFlowBreak gives every table its position
                            ' inside its break. Tables sharing a position form one TableGroup. For
                            ' example, break 0 tables 1 and 2 with break 1 tables 3 and 4 give
                            ' groups {1,3} and {2,4}. CellWidth is the sum of each table's row-0
                            ' cell widths.
                            MyTempDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

                            If MyTempDataTable Is Nothing OrElse MyTempDataTable.Rows.Count = 0 Then
                                Continue For
                            End If
                            Try
                                ' If Compute throws, indexLoop1Count keeps whatever value it
                                ' already had, because the same field is reused as the loop
                                ' counter below.
                                indexLoop1Count = MyTempDataTable.Compute("MAX(TableFlowBreak)", String.Empty)
                            Catch ex As Exception

                            End Try

                            ' When every table has TableFlowBreak 0, all tables are laid out in
                            ' one HorizontalTable call. Otherwise there is one call per distinct
                            ' TableGroup.
                            If indexLoop1Count = 0 Then
                                HorizontalTable(MyTempDataTable, ReportId, pdfWrite)
                            Else
                                MyTemp1DataTable = MyTempDataTable.DefaultView.ToTable(True, "TableGroup")
                                For indexLoop1Count = 0 To MyTemp1DataTable.Rows.Count - 1
                                    MyTemp2DataTable = MyTempDataTable.Select("TableGroup=" & MyTemp1DataTable.Rows(indexLoop1Count).Item("TableGroup")).CopyToDataTable()
                                    HorizontalTable(MyTemp2DataTable, ReportId, pdfWrite)
                                Next
                            End If
                        Else
                            ReportSectionTables(ReportId, pdfWrite, Nothing)
                        End If

                    Catch ex As Exception
                        WriteErrorLogFile("CreateReport ReportSection:-" & strReportSection & vbNewLine & ex.Message)
                    End Try

                Next
                ' blnDataLoop is reset before the loop. If nothing in the loop sets it, a
                ' placeholder paragraph keeps the PDF from being empty.
                If blnDataLoop = False Then
                    pdfDoc.Add(New Paragraph("NO SECTION ARE CONFIGURED"))
                End If

                ' The document must be closed before ToArray so that the writer has flushed the
                ' complete PDF into ms.
                pdfDoc.Close()
                Dim byteInfo As Byte() = ms.ToArray()
                ms.Close()
                Return byteInfo
            End Using
        Else
            ' if no report is found
        End If
    End Function

    ''' <summary>
    ''' Returns a time-stamped PDF path of the form yyyyMMdd_HHmmss.pdf under ~\PdfReport\, creating
    ''' the folder if needed, and also stores it in pdfPath. On failure it returns an error message
    ''' instead of a path, so callers must tell the two apart.
    ''' </summary>
    Public Function GetMapPath() As String
        GetMapPath = String.Empty
        Dim dtNow As DateTime = DateTime.Now
        Try
            GetMapPath = HttpContext.Current.Server.MapPath("~\PdfReport\")

            If Not Directory.Exists(GetMapPath) Then
                Directory.CreateDirectory(GetMapPath)
            End If

            pdfPath = GetMapPath & [String].Format("{0}.pdf", dtNow.ToString("yyyyMMdd") & "_" & dtNow.ToString("HHmmss"))
            GetMapPath = pdfPath
        Catch ex As Exception
            GetMapPath = "Error While Getting Server Path " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Tests the first configured OPC HDA source by connecting and then disconnecting at once,
    ''' logging each step. It returns an empty string when no such source exists, and on failure it
    ''' returns the server text followed by the error message.
    ''' </summary>
    Public Function ConnectOPC() As String
        ConnectOPC = String.Empty
        clsHDA = New clsOPCHDA()
        Dim objOPCServer As Opc.Hda.Server
        Dim factory As New OpcCom.Factory()
        Try
            MyTempDataTable = GetSQLiteDataTable("SELECT * FROM Source_Config WHERE SourceType='OPC HDA'", strConfigDBName, True, Nothing)
            If Not MyTempDataTable Is Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then

                WriteErrorLogFile("STEP 1 INITIALIZE OPC OBJECT")
                objOPCServer = New Opc.Hda.Server(factory, Nothing)
                objOPCServer.Url = New Opc.URL(MyTempDataTable.Rows(0).Item("SourceServer"))
                WriteErrorLogFile("STEP 2 OPC OBJECT INITIALIZATION DONE, TRY TO CONNECT SERVER")
                objOPCServer.Connect()
                WriteErrorLogFile("STEP 3 OPC SERVER CONNECTED")

                If Not objOPCServer Is Nothing Then
                    If objOPCServer.IsConnected = True Then
                        objOPCServer.Disconnect()

                    End If
                    WriteErrorLogFile("OPCServer:- " & MyTempDataTable.Rows(0).Item("SourceServer").ToString & " Connected Successfully.")
                End If
                ConnectOPC = "OPC Connected Successfully"
            End If


        Catch ex As Exception
            ConnectOPC = MyTempDataTable.Rows(0).Item("SourceServer") & ex.Message
            WriteErrorLogFile("ConnectOPCServer:- " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Serializes dt as XML without a schema and returns it as a string, or an empty string when dt
    ''' is Nothing or writing fails.
    ''' </summary>
    Private Function GetXMLString(dt As DataTable) As String
        Try
            GetXMLString = String.Empty
            If Not dt Is Nothing Then
                Dim strKey As String = "Table1"
                ' The caller's table is renamed, so every row element is written as Table1
                ' whatever the table was called before.
                dt.TableName = strKey
                Dim sw = New StringWriter()
                dt.WriteXml(sw, XmlWriteMode.IgnoreSchema, False)
                GetXMLString = sw.ToString()
            End If
        Catch ex As Exception
            GetXMLString = String.Empty
        End Try
    End Function


End Class
