' Shared helpers for a WinForms reporting application: date and time text formatting, daily XML
' and text log files, building and testing SQL Server connection strings from a SQLite
' configuration table, CSV parsing into typed DataTables, DataTable column lookup and filtering,
' and license checks. Most data comes through the SQLite helpers GetSQLiteDataTable,
' GetSQLLiteDataSet and InsertSQLLiteRecordQuery, which run against strConfigDBName. Encrypted
' settings pass through clsCryptography. The logging helpers catch and drop their own exceptions,
' so a failed log write never reaches the caller. Module-level fields such as ErrorLogDataTable,
' MyTempDataTable and the CSV reader fields are shared state, so overlapping calls to the methods
' that use them would interfere.
Imports RalraVan.modSQLite
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Win32
Imports System
Imports System.Net
Imports System.Diagnostics
Imports System.Text
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Management
Public Module modGeneralFunctions

    ''' <summary>
    ''' Replaced with a fresh, empty instance each time CreateErrorLogDataTable runs, and then
    ''' handed to the DataSet that WriteErrorLogFileXml builds.
    ''' </summary>
    Public ErrorLogDataTable As DataTable
    Public DT_RMG_LogInterval As DataTable

    Private strDate As String = String.Empty
    Private strMonth As String = String.Empty
    Private strYear As String = String.Empty
    Private strHour As String = String.Empty
    Private strMin As String = String.Empty
    Private strSec As String = String.Empty
    Private strChar As String = String.Empty
    Private dtValue As Date
    Private strSplit() As String
    ''' <summary>
    ''' Holds the last connection string built by GetSqlconString, including one whose test
    ''' connection failed.
    ''' </summary>
    Private strSQlConnString As String
    ''' <summary>
    ''' Scratch copy used by GetDataTableColumnName when a numeric column name has to be renamed
    ''' before filtering.
    ''' </summary>
    Private MyTempDataTable As DataTable = Nothing
    ''' <summary>
    ''' When set and non-empty, WriteErrorLogFileFUNC also writes each message to a .txt file named
    ''' after this PDF path.
    ''' </summary>
    Public pdfPathFUNC As String

    ''' <summary>
    ''' Defines seven string columns that match the fields WriteErrorLogFileXml fills in.
    ''' AcceptChanges leaves the new table with no pending changes.
    ''' </summary>
    Public Sub CreateErrorLogDataTable()

        ErrorLogDataTable = New DataTable

        ErrorLogDataTable.Columns.Add("LogDateTime", GetType(String))
        ErrorLogDataTable.Columns.Add("Source", GetType(String))
        ErrorLogDataTable.Columns.Add("Parameter", GetType(String))
        ErrorLogDataTable.Columns.Add("ConnectionString", GetType(String))
        ErrorLogDataTable.Columns.Add("Query", GetType(String))
        ErrorLogDataTable.Columns.Add("Value", GetType(String))
        ErrorLogDataTable.Columns.Add("Error", GetType(String))

        ErrorLogDataTable.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Adds one row to table strTableName in the day's ErrorLog_yyyyMMdd.xml. It loads the whole
    ''' file with its schema, adds the row, deletes the file and writes the full DataSet back. Each
    ''' distinct strTableName becomes a separate table in the same file. Any exception is swallowed.
    ''' </summary>
    Public Sub WriteErrorLogFileXml(ByVal strTableName As String, ByVal strSourceName As String, ByVal strParameter As String, ByVal strConnection As String, ByVal strQuery As String, ByVal strValue As String, ByVal strError As String)

        Dim ds As New DataSet
        Dim drError As DataRow
        Dim strAppPath As String = String.Empty

        Try

            ' Outside ASP.NET, HttpContext.Current is Nothing, so this member access throws and
            ' the catch falls back to a PdfReport folder under the executable's startup path.
            Try
                strAppPath = System.Web.HttpContext.Current.Server.MapPath("~\PdfReport\")
            Catch ex As Exception
                strAppPath = Application.StartupPath & "\PdfReport\"
            End Try

            If IO.Directory.Exists(strAppPath) = False Then
                IO.Directory.CreateDirectory(strAppPath)
            End If

            If IO.File.Exists(strAppPath & "\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml") = False Then

                ' This is the first write of the day, so a new DataSet gets a fresh table, renamed
                ' to the caller's table name.
                CreateErrorLogDataTable()

                ds.Tables.Add(ErrorLogDataTable)
                ds.Tables(0).TableName = strTableName

            Else

                ' ReadSchema restores the saved column definitions, so existing tables keep their
                ' structure and the row added below fits them.
                ds.ReadXml(strAppPath & "\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml", XmlReadMode.ReadSchema)

                If ds.Tables.Contains(strTableName) = False Then

                    CreateErrorLogDataTable()

                    ds.Tables.Add(ErrorLogDataTable)
                    ' A table added to an existing DataSet lands at the end, so it is renamed at
                    ' index Count - 1 rather than 0.
                    ds.Tables(ds.Tables.Count - 1).TableName = strTableName

                End If

            End If

            ' The row must be created by the same table it is added to; a row from another table
            ' would be rejected by Rows.Add.
            drError = ds.Tables(strTableName).NewRow
            drError.Item("LogDateTime") = TranslateDateTime(Now)
            drError.Item("Source") = strSourceName
            drError.Item("Parameter") = strParameter
            drError.Item("ConnectionString") = strConnection
            drError.Item("Query") = strQuery
            drError.Item("Value") = strValue
            drError.Item("Error") = strError

            ds.Tables(strTableName).Rows.Add(drError)

            ds.AcceptChanges()

            ' The file is removed and rewritten whole, so on disk it always holds every earlier
            ' row of the day plus the new one.
            If IO.File.Exists(strAppPath & "\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml") = True Then

                IO.File.Delete(strAppPath & "\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml")

            End If

            ds.WriteXml(strAppPath & "\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml", System.Data.XmlWriteMode.WriteSchema)

            ' Only the file dated exactly seven days back is removed. For example, a write on day
            ' 10 deletes day 3's file, but if nothing is logged on day 11, day 4's file stays.
            If IO.File.Exists(strAppPath & "\ErrorLog_" & Microsoft.VisualBasic.Now.AddDays(-7).ToString("yyyyMMdd") & ".xml") = True Then

                IO.File.Delete(strAppPath & "\ErrorLog_" & Microsoft.VisualBasic.Now.AddDays(-7).ToString("yyyyMMdd") & ".xml")

            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Builds "yyyy-MM-dd HH:mm:ss" by hand, adding a leading zero to each one-digit part. For
    ''' example, month 3, day 5 at 7:04:09 gives "-03-05 07:04:09" after the year. DBNull returns
    ''' the literal "NUll". A value that cannot convert to Date becomes the current time instead of
    ''' an error.
    ''' </summary>
    Public Function TranslateDateTime(ByVal strValue As Object) As String

        Dim dtvalue As DateTime

        If IsDBNull(strValue) = False Then

            Try
                ' A string argument is parsed by CType using the current culture's date rules.
                dtvalue = CType(strValue, Date)
            Catch ex As Exception
                dtvalue = Now
            End Try

            ' The year is appended unpadded; every later part is checked for length and given a
            ' leading zero when it has one digit.
            TranslateDateTime = dtvalue.Year.ToString

            If dtvalue.Month.ToString.Length < 2 Then
                TranslateDateTime = TranslateDateTime & "-0" & dtvalue.Month.ToString
            Else
                TranslateDateTime = TranslateDateTime & "-" & dtvalue.Month.ToString
            End If

            If dtvalue.Day.ToString.Length < 2 Then
                TranslateDateTime = TranslateDateTime & "-0" & dtvalue.Day.ToString
            Else
                TranslateDateTime = TranslateDateTime & "-" & dtvalue.Day.ToString
            End If

            If dtvalue.Hour.ToString.Length < 2 Then
                TranslateDateTime = TranslateDateTime & " 0" & dtvalue.Hour.ToString
            Else
                TranslateDateTime = TranslateDateTime & " " & dtvalue.Hour.ToString
            End If

            If dtvalue.Minute.ToString.Length < 2 Then
                TranslateDateTime = TranslateDateTime & ":0" & dtvalue.Minute.ToString
            Else
                TranslateDateTime = TranslateDateTime & ":" & dtvalue.Minute.ToString
            End If

            If dtvalue.Second.ToString.Length < 2 Then
                TranslateDateTime = TranslateDateTime & ":0" & dtvalue.Second.ToString
            Else
                TranslateDateTime = TranslateDateTime & ":" & dtvalue.Second.ToString
            End If

        Else
            TranslateDateTime = "NUll"
        End If

    End Function


    ''' <summary>
    ''' Writes the message to two logs, each in its own Try so that a failure in one does not stop
    ''' the other. The first is PdfReport\Log.txt under the startup path, as given. The second is
    ''' the upper-cased message in a .txt file beside the current report.
    ''' </summary>
    Public Sub WriteErrorLogFileFUNC(ByVal strMsg As String)
        Dim oWrite As StreamWriter
        Dim strPath As String
        Try
            'Write the Log in the application folder
            Dim oLogWriter As StreamWriter
            ' This method does not create the PdfReport folder; if it is missing, CreateText
            ' throws and the message is dropped. WriteErrorLogFileXml does create the folder.
            Dim LogPath As String = Application.StartupPath & "\PdfReport\" & "Log.txt"

            If IO.File.Exists(LogPath) Then
                oLogWriter = IO.File.AppendText(LogPath)
            Else
                oLogWriter = IO.File.CreateText(LogPath)
            End If

            oLogWriter.WriteLine(strMsg)
            oLogWriter.Close()

        Catch ex As Exception

        End Try

        Try

            If Not (pdfPathFUNC Is Nothing) Then
                If pdfPathFUNC <> String.Empty Then
                    ' Replace swaps every ".pdf" in the path, not only the extension. For example,
                    ' "C:\R\a.pdf" becomes "C:\R\a.txt".
                    strPath = pdfPathFUNC.ToString.Replace(".pdf", ".txt")
                End If

            End If

            ' When pdfPathFUNC is unset, strPath stays Nothing and the create call fails inside
            ' this Try, so only the first log gets the message.
            If IO.File.Exists(strPath) Then
                oWrite = IO.File.AppendText(strPath)
            Else
                oWrite = IO.File.CreateText(strPath)
            End If

            oWrite.WriteLine(strMsg.ToUpper)
            oWrite.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Looks up SourceId in the Source_Config table of the SQLite config database and builds a SQL
    ''' Server connection string from the first matching row. The string is returned only if a test
    ''' Open succeeds; otherwise the result is String.Empty. FuncEx is passed through to
    ''' GetSQLiteDataTable, and if it comes back set, the encrypted query is logged and the empty
    ''' result stands.
    ''' </summary>
    Public Function GetSqlconString(ByVal strSQLID As String, Optional ByVal blnMsgBoxAlert As Boolean = True, Optional ByRef FuncEx As Exception = Nothing) As String

        Dim strQuery As String
        Dim dtSourceConfig As DataTable
        Dim strDatabasename As String = ""

        GetSqlconString = String.Empty

        Try

            ' Single quotes in the id are doubled so the value stays inside the SQL string
            ' literal.
            strQuery = "Select * from Source_Config where SourceId='" & Replace(strSQLID, "'", "''") & "'"

            dtSourceConfig = GetSQLiteDataTable(strQuery, strConfigDBName, True, FuncEx)

            If Not FuncEx Is Nothing Then
                WriteErrorLogFileXml("SQLite", String.Empty, "Source Information", String.Empty, clsCryptography.Encrypt(strQuery), String.Empty, FuncEx.Message)
                ' Exit Try jumps past End Try with the result still empty, so no connection string
                ' is built from a failed lookup.
                Exit Try
            End If

            strQuery = String.Empty

            If Not (dtSourceConfig Is Nothing) Then
                If dtSourceConfig.Rows.Count > 0 Then

                    strDatabasename = dtSourceConfig.Rows(0)("SourceDataBase")

                    ' Port 1433 is SQL Server's default, so the bare server name is used. Any
                    ' other port is appended in the "server,port" form, for example "host,1450".
                    If dtSourceConfig.Rows(0)("SourcePort").ToString = "1433" Then

                        strQuery = dtSourceConfig.Rows(0)("SourceServer")

                    Else

                        strQuery = dtSourceConfig.Rows(0)("SourceServer").ToString & "," & dtSourceConfig.Rows(0)("SourcePort").ToString

                    End If

                    ' "S" selects a SQL login with the stored user name and password; any other
                    ' value uses Windows integrated security.
                    If dtSourceConfig.Rows(0)("SourceAuthentication").ToString = "S" Then

                        strSQlConnString = "Data Source=" & strQuery & ";Initial Catalog=" & strDatabasename & ";Persist Security Info=True;User ID=" & dtSourceConfig.Rows(0)("SourceUserName").ToString & ";password=" & dtSourceConfig.Rows(0)("SourcePassword").ToString & ";Connect Timeout=30;"

                    Else

                        strSQlConnString = "Data Source=" & strQuery & ";Initial Catalog=" & strDatabasename & ";Integrated Security=SSPI;persist security info=False;Trusted_Connection=Yes;"

                    End If

                    Try

                        ' Opening and closing at once proves the string works at call time; the
                        ' connection itself is not kept.
                        Dim objSql As New SqlConnection(strSQlConnString)

                        objSql.Open()
                        objSql.Close()

                        GetSqlconString = strSQlConnString

                    Catch ex As Exception

                        ' A failure is always logged once with the raw message. Depending on
                        ' blnMsgBoxAlert, it is then either shown in a message box or logged a
                        ' second time with the source alias and quotes doubled.
                        WriteErrorLogFileFUNC("CANNOT CONNECT TO:- " & ex.Message)

                        If blnMsgBoxAlert = True Then
                            MsgBox(ex.Message, MsgBoxStyle.Information, "CANNOT CONNECT TO" & dtSourceConfig.Rows(0)("SourceAlias").ToString)
                        Else
                            WriteErrorLogFileFUNC("CANNOT CONNECT TO" & dtSourceConfig.Rows(0)("SourceAlias").ToString & " : - " & ReplaceStr1(ex.Message))
                        End If

                        GetSqlconString = String.Empty

                    End Try

                End If

            End If
        Catch ex As Exception
            WriteErrorLogFileFUNC("GetSqlconnectionString:- " & ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Reloads ApplicationSetup_DT from the config database. CheckTempLicense reads Rows(0) of that
    ''' table, so this must run before it.
    ''' </summary>
    Public Sub GetApplicationSetup()
        Dim strQuery As String

        strQuery = "select * from ApplicationSetup"

        ApplicationSetup_DT = GetSQLiteDataTable(strQuery, strConfigDBName, True)

    End Sub


    ''' <summary>
    ''' Trims the text and doubles each single quote for use inside a SQL literal. For example, "
    ''' it's " becomes "it''s".
    ''' </summary>
    Public Function ReplaceStr1(ByVal str As String) As String
        ReplaceStr1 = Replace(Trim(str), "'", "''")
    End Function

    ''' <summary>
    ''' Returns "yyyy/MM/dd" with zero-padded month and day. Unlike TranslateDateTime, a value that
    ''' cannot convert to Date throws to the caller.
    ''' </summary>
    Public Function TranslateDate(ByVal strValue As Object) As String

        Dim dtvalue As DateTime

        If IsDBNull(strValue) = False Then

            dtvalue = CType(strValue, Date)

            TranslateDate = dtvalue.Year.ToString

            If dtvalue.Month.ToString.Length < 2 Then
                TranslateDate = TranslateDate & "/0" & dtvalue.Month.ToString
            Else
                TranslateDate = TranslateDate & "/" & dtvalue.Month.ToString
            End If

            If dtvalue.Day.ToString.Length < 2 Then
                TranslateDate = TranslateDate & "/0" & dtvalue.Day.ToString
            Else
                TranslateDate = TranslateDate & "/" & dtvalue.Day.ToString
            End If

        Else
            TranslateDate = "NUll"
        End If

    End Function


    ''' <summary>
    ''' Concatenates only the parts whose tokens appear in strFormat, always in day, month, year
    ''' order and without separators. Token position is ignored: "YYYYMMDD" still gives ddMMyyyy,
    ''' and "MMYYYY" gives MMyyyy.
    ''' </summary>
    Public Function TranslateDate(ByVal strValue As Object, Optional ByVal strFormat As String = "DDMMYYYY") As String


        Dim dtvalue As DateTime

        If IsDBNull(strValue) = False Then

            dtvalue = CType(strValue, Date)

            TranslateDate = String.Empty

            If strFormat.Contains("DD") = True Then

                If dtvalue.Day.ToString.Length < 2 Then
                    TranslateDate = "0" & dtvalue.Day.ToString
                Else
                    TranslateDate = dtvalue.Day.ToString
                End If

            End If

            If strFormat.Contains("MM") = True Then

                If dtvalue.Month.ToString.Length < 2 Then
                    TranslateDate = TranslateDate & "0" & dtvalue.Month.ToString
                Else
                    TranslateDate = TranslateDate & dtvalue.Month.ToString
                End If

            End If

            If strFormat.Contains("YYYY") = True Then
                TranslateDate = TranslateDate & dtvalue.Year.ToString
            End If

        Else
            TranslateDate = "NUll"
        End If

    End Function


    ''' <summary>
    ''' Returns " HH:mm:ss" with a leading space, so it can be appended straight to the output of
    ''' TranslateDate.
    ''' </summary>
    Public Function TranslateTime(ByVal strValue As Object) As String

        Dim dtvalue As DateTime

        If IsDBNull(strValue) = False Then

            dtvalue = CType(strValue, Date)

            TranslateTime = String.Empty

            If dtvalue.Hour.ToString.Length < 2 Then
                TranslateTime = TranslateTime & " 0" & dtvalue.Hour.ToString
            Else
                TranslateTime = TranslateTime & " " & dtvalue.Hour.ToString
            End If

            If dtvalue.Minute.ToString.Length < 2 Then
                TranslateTime = TranslateTime & ":0" & dtvalue.Minute.ToString
            Else
                TranslateTime = TranslateTime & ":" & dtvalue.Minute.ToString
            End If

            If dtvalue.Second.ToString.Length < 2 Then
                TranslateTime = TranslateTime & ":0" & dtvalue.Second.ToString
            Else
                TranslateTime = TranslateTime & ":" & dtvalue.Second.ToString
            End If
        Else
            TranslateTime = "NUll"
        End If

    End Function

    ''' <summary>
    ''' Returns True only when the text has at least one letter and at least one digit. Other
    ''' characters do not matter: "ab1!" gives True, "abc" and "123" give False. Char.IsNumber also
    ''' counts non-ASCII numeric characters.
    ''' </summary>
    Public Function IsValidAlphaNumeric(ByVal inputStr As String) As Boolean

        'Declaring Boolean Variables And Setting Them To False
        Dim HasCharacters As Boolean = False
        Dim HasNumbers As Boolean = False

        'If The String Is Null Then We Simply Return False
        If String.IsNullOrEmpty(inputStr) Then
            Return False
        End If

        'Looping Through One Char At A Time Checking If It Is Letter Or Number

        For i As Int32 = 0 To inputStr.Length - 1
            If Char.IsLetter(inputStr.Chars(i)) Then
                HasCharacters = True
            End If
            If Char.IsNumber(inputStr.Chars(i)) Then
                HasNumbers = True
            End If
        Next

        'If No Numbers Then Return False
        If HasNumbers = False Then
            Return False
        End If

        'If Has A Letter And A Number Then Return True
        If HasCharacters = True Then
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' Runs the query against strConfigDBName and inserts a placeholder row at the top with value 0
    ''' and the text "Select " &amp; strName. It then binds the first column as ValueMember and the
    ''' second as DisplayMember. The query must return at least two columns, and the first must
    ''' accept 0.
    ''' </summary>
    Public Sub PopulateDropDown(ByVal strQuery As String, ByVal objDropDown As ComboBox, ByVal strActiveDb As String, ByVal strName As String)

        Dim ds As DataSet

        Try

            ds = GetSQLLiteDataSet(strQuery, strConfigDBName)

            ' A Nothing DataSet leaves the combo box unchanged.
            If IsNothing(ds) = True Then
                Exit Sub
            End If

            'ds to bind the combobox

            Dim dr As DataRow
            dr = ds.Tables(0).NewRow
            dr(0) = 0
            dr(1) = "Select " & strName

            ds.Tables(0).Rows.InsertAt(dr, 0)

            objDropDown.DataSource = ds.Tables(0)
            objDropDown.DisplayMember = ds.Tables(0).Columns(1).ColumnName()
            objDropDown.ValueMember = ds.Tables(0).Columns(0).ColumnName()

            ds.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub

    Public Function IsValidEmailFormat(ByVal s As String) As Boolean

        Return System.Text.RegularExpressions.Regex.IsMatch(s, "^([0-9a-zA-Z]([-\.\w]*[0-9a-zA-Z])*@([0-9a-zA-Z][-\w]*[0-9a-zA-Z]\.)+[a-zA-Z]{2,9})$")

    End Function
    ''' <summary>
    ''' Appends a SchedularLogFile element holding a timestamp and the event text to
    ''' SYSTEM_DIAGNOSIS\&lt;FileName&gt;_yyyyMMdd.xml under the startup path. It loads and saves
    ''' the whole document on every call. Errors are swallowed, and the same exactly-seven-days-back
    ''' deletion as the XML error log applies.
    ''' </summary>
    Public Sub UpdateScheduleLog(ByVal strEvent As String, Optional FileName As String = "Schedule")

        If IO.Directory.Exists(Application.StartupPath & "\SYSTEM_DIAGNOSIS\") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\SYSTEM_DIAGNOSIS\")
        End If

        Dim doc As System.Xml.Linq.XDocument
        Dim entries As System.Xml.Linq.XElement
        Dim xtw As System.Xml.XmlWriter = Nothing

        Try

            If IO.File.Exists(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & DateTime.Now.ToString("yyyyMMdd") & ".xml") = False Then

                Dim settings As New System.Xml.XmlWriterSettings()
                settings.Indent = True

                ' The first call of the day writes a document with only an empty SchedularLog
                ' root, so the Load below always finds a root to add to.
                xtw = System.Xml.XmlWriter.Create(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & DateTime.Now.ToString("yyyyMMdd") & ".xml")

                With xtw
                    .WriteStartDocument(True)
                    .WriteStartElement("SchedularLog")
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With

            End If

            doc = System.Xml.Linq.XDocument.Load(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & DateTime.Now.ToString("yyyyMMdd") & ".xml")
            entries = New System.Xml.Linq.XElement("SchedularLogFile")
            entries.Add(New XElement("LogDateTime", TranslateDateTime(Now)))
            entries.Add(New XElement("SchedularLog", strEvent))
            doc.Root.Add(entries)

            doc.Save(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & DateTime.Now.ToString("yyyyMMdd") & ".xml")

            If IO.File.Exists(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & Now.AddDays(-7).ToString("yyyyMMdd") & ".xml") = True Then
                IO.File.Delete(Application.StartupPath & "\SYSTEM_DIAGNOSIS\" & FileName & "_" & Now.AddDays(-7).ToString("yyyyMMdd") & ".xml")
            End If

        Catch ex As Exception

        Finally

            ' Only the first call of a day opens a writer; it is disposed here even if an
            ' exception came before Close.
            If Not (xtw Is Nothing) Then
                xtw.Dispose()
                xtw.Close()
            End If

        End Try


    End Sub

    ''' <summary>
    ''' Busy-waits and pumps the message loop with DoEvents, so the UI keeps responding and other
    ''' event handlers can run during the wait. The target time is the current time plus OneSec
    ''' seconds plus dblSecs. A zero or negative dblSecs ends after roughly OneSec seconds.
    ''' </summary>
    Public Sub Delay(ByVal dblSecs As Double)

        Const OneSec As Double = 1.1574074074074073E-05
        Dim dblWaitTil As Date
        Now.AddSeconds(OneSec)
        dblWaitTil = Now.AddSeconds(OneSec).AddSeconds(dblSecs)

        Do Until Now > dblWaitTil
            System.Windows.Forms.Application.DoEvents()
        Loop

    End Sub

    ''' <summary>
    ''' Left-pads the text with zeros up to intStringlength. For example, ("42", 5) gives "00042".
    ''' Text already that long or longer is returned unchanged.
    ''' </summary>
    Public Function MakeString(ByVal strString As String, ByVal intStringlength As Integer)

        Dim iloop As Integer
        Dim intLen As Integer
        intLen = Len(strString)
        For iloop = intLen To intStringlength - 1

            strString = "0" & strString

        Next
        Return strString
    End Function
    Function ContainsSpecialChars(ByVal s As String) As Boolean
        ' Checks for any character in the bracketed set. Letters, digits, spaces, underscores,
        ' double quotes and backslashes are not counted. Passing Nothing throws.
        ContainsSpecialChars = s.IndexOfAny("[~`!@#$%^&*()-+=|{}':;.,<>/?]".ToCharArray) <> -1
    End Function

    ''' <summary>
    ''' Reader, current line, header fields, table, current row and row counter used by
    ''' CSVToDataTable. They are module-level, so two overlapping calls would share them.
    ''' </summary>
    Private objStreamReader As StreamReader
    Private objline As String
    Private strArray() As String
    Private MyCSVDataTable As DataTable
    Private MyCSVDataRow As DataRow
    Private lngFileIndex As Long
    ''' <summary>
    ''' Reads the first line as headers and types each column, then splits every later line with
    ''' SplitCSV into a row. A MaxFileindex above zero caps the number of data rows. The result is
    ''' Nothing if opening the file or reading the header fails; a failing data row is logged and
    ''' skipped. The reader is always closed in Finally.
    ''' </summary>
    Public Function CSVToDataTable(ByVal strFilePath As String, ByVal strSperator As String, Optional ByVal MaxFileindex As Long = 0) As DataTable
        CSVToDataTable = Nothing
        Try
            objStreamReader = New StreamReader(strFilePath)
            objline = objStreamReader.ReadLine
            'SPLIT THE COLUMN HEADING BY DELIMITER
            strArray = objline.Split(strSperator)
            MyCSVDataTable = New DataTable
            'ASSIGN COLUMN HEADING IN DATATABLE
            For Each C As String In strArray
                ' IsAWord lets through only a single run of word characters or apostrophes, so a
                ' header like "Batch No" gets an unnamed column, which the DataTable names
                ' Column1, Column2 and so on.
                If IsAWord(C.ToString.Replace("""", String.Empty)) Then
                    ' A header containing DATE or TIME, or one that parses as a date, makes a
                    ' DateTime column. SplitCSV then converts that column's values.
                    If C.ToString.ToUpper.Contains("DATE") OrElse C.ToString.ToUpper.Contains("TIME") = True Then
                        MyCSVDataTable.Columns.Add(New DataColumn(C.ToString.Replace("""", String.Empty), GetType(System.DateTime)))
                    ElseIf IsDate(C.ToString) Then
                        MyCSVDataTable.Columns.Add(New DataColumn(C.ToString.Replace("""", String.Empty), GetType(System.DateTime)))
                    Else
                        If Not IsNumeric(C.ToString.Replace("""", String.Empty)) Then
                            MyCSVDataTable.Columns.Add(New DataColumn(C.ToString.Replace("""", String.Empty)))
                        Else
                            ' A numeric header such as "123" gets an empty name, so the table
                            ' assigns a default name instead.
                            MyCSVDataTable.Columns.Add(New DataColumn(String.Empty, GetType(System.String)))
                        End If
                    End If
                Else
                    MyCSVDataTable.Columns.Add(New DataColumn())
                End If
            Next
            lngFileIndex = 0
            Do
                Try
                    objline = objStreamReader.ReadLine()
                    ' ReadLine returns Nothing at end of file, which is the usual way out of the
                    ' loop.
                    If objline Is Nothing Then Exit Do
                    'GET ROWS IN DATA
                    MyCSVDataRow = MyCSVDataTable.NewRow()
                    ' A row with fewer fields than columns fills the leading columns only. A row
                    ' with more fields makes SplitCSV fail on the column index, so that row is
                    ' logged and skipped.
                    MyCSVDataRow.ItemArray = SplitCSV(objline, strSperator, MyCSVDataTable.Columns)
                    MyCSVDataTable.Rows.Add(MyCSVDataRow)
                    lngFileIndex += 1

                    ' The check runs after the row is added, so MaxFileindex = 100 yields exactly
                    ' 100 data rows; 0 means no limit.
                    If MaxFileindex = lngFileIndex And MaxFileindex <> 0 Then
                        Exit Do
                    End If
                Catch ex As Exception
                    UpdateScheduleLog("CSVToDataTable Do Loop:- " & ex.Message)
                End Try
            Loop Until strSperator = String.Empty
            Return MyCSVDataTable
        Catch ex As Exception
            UpdateScheduleLog("CSVToDataTable:- " & ex.Message)
        Finally
            If Not objStreamReader Is Nothing Then
                objStreamReader.Close()
                objStreamReader = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Uses the VBScript RegExp COM library. Each match is a delimiter (or the line start) followed
    ''' by either a quoted field in submatch 1 or an unquoted run in submatch 2. The delimiter is
    ''' inserted into the pattern as is, so it must be a character with no special regex meaning.
    ''' DateTime columns are normalised through TranslateDateTime.
    ''' </summary>
    Public Function SplitCSV(ByVal csvText As String, ByVal delimiter As String, ByVal MyDataTableColCollection As DataColumnCollection) As String()

        Dim objRegexp As New VBScript_RegExp_55.RegExp
        With objRegexp
            'Pattern to find each field in the string - a field can be within DQ or not - and find the delimters.
            .Pattern = "(" & delimiter & "|^)(?:\""([^\""]*(?:\""\""[^\""]*)*)\""|([^\""\""" & delimiter & """]*))"
            .Global = True
            .IgnoreCase = True
        End With

        Dim myMatches As VBScript_RegExp_55.MatchCollection = objRegexp.Execute(csvText)
        Dim myMatch As VBScript_RegExp_55.Match
        Dim strValue As String

        Dim myResult() As String
        Dim n As Integer = 0

        'add blank values for NULL fields (adjacent commas) at start of string
        If csvText Like delimiter & "*" Then
            ReDim Preserve myResult(n)
            myResult(n) = ""
            n = n + 1
        End If

        'Filter results to remove fields
        For Each myMatch In myMatches

            ' A non-empty quoted field has its doubled quotes collapsed, so "say ""hi""" becomes:
            ' say "hi".
            If Len(myMatch.SubMatches(1)) > 0 Then
                'Remove escapes ""
                strValue = Replace(myMatch.SubMatches(1), """""", """")
            Else
                strValue = myMatch.SubMatches(2)
            End If

            ReDim Preserve myResult(n)
            ' The target column's type decides the conversion, which is why the index n must stay
            ' in step with the column order.
            If MyDataTableColCollection(n).DataType = GetType(System.DateTime) Then
                If IsDate(strValue) Then
                    ' Parsable dates are rewritten as "yyyy-MM-dd HH:mm:ss", so any milliseconds
                    ' are dropped.
                    myResult(n) = TranslateDateTime(strValue)
                Else
                    Try
                        'These 3 lines are very tricky.
                        '//Do not remove them for any reason
                        Dim CustomDate As System.DateTime
                        ' The fallback accepts only the exact invariant-culture form with a colon
                        ' before the milliseconds, such as "2020/01/02 03:04:05:678". Anything
                        ' else lands in the catch and leaves the cell without a value.
                        CustomDate = CustomDate.ParseExact(strValue, "yyyy/MM/dd HH:mm:ss:fff", System.Globalization.CultureInfo.InvariantCulture)

                        If IsDate(CustomDate) Then
                            myResult(n) = TranslateDateTime(CustomDate)
                        Else
                            myResult(n) = Nothing
                        End If

                    Catch ex As Exception
                        myResult(n) = Nothing
                    End Try

                End If
            Else
                myResult(n) = strValue
            End If
            n = n + 1
        Next

        Return myResult
    End Function

    ''' <summary>
    ''' Returns True only when the first match of the word pattern equals the whole text. "Batch_No"
    ''' and "O'Brien" pass; "Batch No" does not. An empty string also returns True, because a failed
    ''' match has an empty Value.
    ''' </summary>
    Public Function IsAWord(ByVal text As String) As Boolean
        Dim rgx As RegularExpressions.Regex
        Dim result As Boolean
        rgx = New System.Text.RegularExpressions.Regex("\b[\w']+\b")
        Dim tst As RegularExpressions.Match
        tst = rgx.Match(text)
        result = tst.Value.Equals(text) 'True if text is one word
        Return result
    End Function
    Public Function RemoveIllegalFileNameChars(ByVal input As String, Optional ByVal replacement As String = "") As String
        ' Builds a character class from the invalid file-name and path characters, escaped for
        ' regex use. Each such character is replaced, so "a/b:c" with the default replacement
        ' gives "abc".
        Dim regexSearch = New String(Path.GetInvalidFileNameChars()) & New String(Path.GetInvalidPathChars())
        Dim r = New Regex(String.Format("[{0}]", Regex.Escape(regexSearch)))
        Return r.Replace(input, replacement)
    End Function

    Public Sub KillAcrobat()

        Try
            ' Kills only the first running process whose name contains either of the two
            ' substrings checked, then stops. Access errors are ignored.
            Dim pro() As Process = Process.GetProcesses
            For Each lProcess As Process In pro

                If lProcess.ProcessName.Contains("Acrobat") = True Or lProcess.ProcessName.Contains("Adobe") = True Then
                    lProcess.Kill()
                    Exit For
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps a row only when its trimmed value in strColumnName differs from the last kept row's
    ''' value, collapsing consecutive runs: A, A, B, A gives A, B, A. Because the comparison starts
    ''' from an empty string, leading rows with an empty value are dropped. A Nothing or empty table
    ''' returns Nothing, and an exception returns the source table unchanged.
    ''' </summary>
    Public Function GetColumnValueChangeRecords(ByVal Sourcedt As DataTable, ByVal strColumnName As String) As DataTable

        Dim strToCompare As String
        GetColumnValueChangeRecords = Nothing
        Try
            If Not Sourcedt Is Nothing Then

                If Sourcedt.Rows.Count > 0 Then

                    strToCompare = String.Empty
                    GetColumnValueChangeRecords = Sourcedt.Clone

                    For Each DR As Object In Sourcedt.Rows

                        If Not strToCompare = DR(strColumnName).ToString.Trim Then
                            GetColumnValueChangeRecords.ImportRow(DR)
                            strToCompare = DR(strColumnName).ToString.Trim
                        End If

                    Next

                    GetColumnValueChangeRecords.AcceptChanges()

                End If

            End If


        Catch ex As Exception
            GetColumnValueChangeRecords = Sourcedt

        End Try

        Return GetColumnValueChangeRecords

    End Function

    Public Function GetJson(dt As DataTable) As String
        Dim serializer As New System.Web.Script.Serialization.JavaScriptSerializer
        ' Serialises each row as an object keyed by column name, giving a JSON array with one
        ' object per row. Passing Nothing throws.
        Return serializer.Serialize(From dr As DataRow In dt.Rows Select dt.Columns.Cast(Of DataColumn)().ToDictionary(Function(col) col.ColumnName, Function(col) dr(col)))
    End Function

    ''' <summary>
    ''' Tries up to seven candidate column names in order and returns the first one present in
    ''' MyColTableDataTable: TagPath, [TagPath], TagConfigId, [TagConfigId], TagId, [TagId], then
    ''' TId_ plus TagConfigId. With strType "E", strColValue receives that column's value from the
    ''' first row. With "S", the local table reference is narrowed to rows where the column is not
    ''' null.
    ''' </summary>
    Public Function GetDataTableColumnName(ByVal MyDataRow As DataRow, ByVal MyColTableDataTable As DataTable, ByVal strType As String, Optional ByRef strColValue As String = "") As String

        Dim strTagPath As String = String.Empty
        Dim strResult As String = String.Empty

        For Counter As Integer = 1 To 7

            Try
                'CODE FOR GETTING THE CORRECT COLUMN NAME BY FILTERING HERE

                If Counter = 1 Then
                    If MyColTableDataTable.Columns.Contains(MyDataRow("TagPath").ToString) = True Then
                        strTagPath = MyDataRow("TagPath").ToString
                    End If
                End If

                If Counter = 2 Then
                    If MyColTableDataTable.Columns.Contains("[" & MyDataRow("TagPath").ToString & "]") = True Then
                        strTagPath = "[" & MyDataRow("TagPath").ToString & "]"
                    End If
                End If

                If Counter = 3 Then
                    If MyColTableDataTable.Columns.Contains(MyDataRow("TagConfigId").ToString) = True Then
                        strTagPath = MyDataRow("TagConfigId").ToString
                    End If
                End If

                If Counter = 4 Then
                    If MyColTableDataTable.Columns.Contains("[" & MyDataRow("TagConfigId").ToString & "]") = True Then
                        strTagPath = "[" & MyDataRow("TagConfigId").ToString & "]"
                    End If
                End If

                If Counter = 5 Then
                    If MyColTableDataTable.Columns.Contains(MyDataRow("TagId").ToString) = True Then
                        strTagPath = MyDataRow("TagId").ToString
                    End If
                End If

                If Counter = 6 Then
                    If MyColTableDataTable.Columns.Contains("[" & MyDataRow("TagId").ToString & "]") = True Then
                        strTagPath = "[" & MyDataRow("TagId").ToString & "]"
                    End If
                End If

                If Counter = 7 Then
                    If MyColTableDataTable.Columns.Contains("TId_" & MyDataRow("TagConfigId").ToString) = True Then
                        strTagPath = "TId_" & MyDataRow("TagConfigId").ToString
                    End If
                End If

                If strType = "S" Then

                    If Not strTagPath = String.Empty Then
                        If IsNumeric(strTagPath.Replace("[", "").Replace("]", "")) = True Then

                            MyTempDataTable = MyColTableDataTable.Copy

                            MyTempDataTable = Rename_DataTable_ColumnName(MyTempDataTable, "T")

                            ' A bare number cannot be used as a column name in a Select filter, so
                            ' the columns are renamed with a TId_ prefix, filtered, then renamed
                            ' back. For example, "[105]" becomes "TId_105" and then "[105]" again,
                            ' and a plain "105" also comes back bracketed.
                            MyTempDataTable = MyTempDataTable.Select("TId_" & strTagPath.Replace("[", "").Replace("]", "") & " IS NOT NULL").CopyToDataTable

                            MyColTableDataTable = Rename_DataTable_ColumnName(MyTempDataTable, "A")

                        Else
                            'IN DATATABLE KEEP THE RECORDS ONLY WHICH HAS VALUES IN IT
                            'WE HAVE TO DO LIKE THAT BECAUSE CURRENTLY WE DON'T KNOW WHICH
                            'TAGPATH HAS VALUE AND WHICH ONE DON'T; IN ORDER TO KNOW IT WE NEED 
                            'TO PULL THE DATA AND SEE IF HAS DATA THEN IT WILL TAKE ANOTHER
                            'REPROCESS TIME; BY DIRECTLY GETTING THE DATA AND FILTERING IT
                            'WILL NOT DO THAT AND IT WILL BE OPTIMIZED

                            MyColTableDataTable = MyColTableDataTable.Select(strTagPath & " IS NOT NULL").CopyToDataTable

                        End If
                    End If

                ElseIf strType = "E" Then

                    ' If no candidate matched, strTagPath is empty and this lookup throws; the
                    ' error is logged and the next candidate is tried.
                    strColValue = MyColTableDataTable.Rows(0).Item(strTagPath)

                End If

                strResult = strTagPath

                If Not strTagPath.Trim = String.Empty Then
                    Exit For
                End If

            Catch ex As Exception

                ' Errors are logged with the current time in the Value field and do not stop the
                ' remaining candidates.
                WriteErrorLogFileXml("Report Processing", String.Empty, "DataTable Column Name", String.Empty, String.Empty, TranslateDateTime(Now), ex.Message.ToString)

            End Try

        Next

        Return strResult

    End Function

    ''' <summary>
    ''' Column 0 is never renamed. "T" strips the brackets and adds the TId_ prefix; "A" turns TId_
    ''' into "[" and appends "]". Renaming happens in place, and a copy is returned even if a rename
    ''' throws, for example when two columns map to the same name, which leaves the earlier columns
    ''' already renamed.
    ''' </summary>
    Private Function Rename_DataTable_ColumnName(ByVal dt As DataTable, ByVal strRenameType As String) As DataTable

        Rename_DataTable_ColumnName = Nothing

        Try

            If strRenameType = "T" Then

                For Counter As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(Counter).ColumnName = "TId_" & dt.Columns(Counter).ColumnName.Replace("[", String.Empty).Replace("]", String.Empty).ToString
                Next

            ElseIf strRenameType = "A" Then

                For Counter As Integer = 1 To dt.Columns.Count - 1
                    dt.Columns(Counter).ColumnName = dt.Columns(Counter).ColumnName.Replace("TId_", "[") & "]".ToString
                Next

            End If

        Catch ex As Exception

        Finally

            Rename_DataTable_ColumnName = dt.Copy

        End Try

        Return Rename_DataTable_ColumnName

    End Function

    ''' <summary>
    ''' Runs only when the license file exists in the startup folder. It decrypts the file's first
    ''' line and compares the number of days since the stored start date with the decrypted day
    ''' counts from ApplicationSetup_DT. It only shows messages and never stops the application.
    ''' </summary>
    Public Sub CheckTempLicense()

        If IO.File.Exists(Application.StartupPath & "\PeltetraLT.dll") = True Then

            Dim strText As String
            Dim intLicDays As Integer
            Dim intExtLicDays As Integer
            Dim strtempLicDate As Date
            Dim strSplittemp() As String

            intLicDays = clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseTempDays").ToString)
            intExtLicDays = clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("LicenseExtendedDays").ToString)

            Dim tempFileReader As System.IO.StreamReader
            tempFileReader = New System.IO.StreamReader(Application.StartupPath & "\PeltetraLT.dll")
            strText = tempFileReader.ReadLine()

            tempFileReader.Close()

            ' Decrypted text containing "E" marks an extended license stored as "E<start
            ' date>|...". Anything else is read as the start date of the first temporary period.
            If clsCryptography.Decrypt(strText).Contains("E").ToString = True Then

                strSplittemp = clsCryptography.Decrypt(strText).ToString.Split("|")
                strtempLicDate = strSplittemp(0).ToString.Replace("E", "")

                Dim TotalDays As Integer
                ' DateDiff counts calendar-day boundaries from the start date to today's date,
                ' ignoring time of day.
                TotalDays = DateDiff(DateInterval.Day, strtempLicDate, Now.Date)

                ' With intExtLicDays = 60, a TotalDays of 50 shows that 10 days remain. The expiry
                ' message shows for TotalDays 60 to 64, and nothing shows from 65 on.
                If (intExtLicDays - TotalDays) > 0 AndAlso (intExtLicDays - TotalDays) <= 15 Then
                    MsgBox("YOUR TEMPORARY EXTENDED LICENSE IS ONLY AVALILABLE FOR " & (intExtLicDays - TotalDays).ToString & " DAYS.", MsgBoxStyle.Information, "License Information")
                ElseIf TotalDays >= intExtLicDays And TotalDays < (intExtLicDays + 5) Then
                    MsgBox("YOUR TEMPORARY EXTENDED LICENSE IS EXPIRED.", MsgBoxStyle.Information, "License Information")
                End If

            ElseIf clsCryptography.Decrypt(strText).Contains("E").ToString = False Then

                strtempLicDate = clsCryptography.Decrypt(strText)

                Dim TotalDays As Integer
                TotalDays = DateDiff(DateInterval.Day, strtempLicDate, Now.Date)

                ' With intLicDays = 30, TotalDays 30 to 34 show the expiry and extension notice.
                ' TotalDays 0 to 29 show the countdown, since at most 30 days remain. Later days
                ' show nothing.
                If TotalDays >= intLicDays AndAlso TotalDays < (intLicDays + 5) Then
                    MsgBox("YOUR TEMPORARY LICENSE OF " & intLicDays.ToString & " DAYS GOT EXPIRED,YOU CAN NOW EXTEND YOUR TEMPORARY LICENSE UPTO " & intExtLicDays.ToString & " MORE DAYS,BY CLICKING ON 'EXTEND LICENSE' BUTTON IN 'REPORT MODULE SETUP'.", MsgBoxStyle.Information, "License Information")
                ElseIf TotalDays < intLicDays AndAlso (intLicDays - TotalDays) <= 30 Then
                    MsgBox("YOUR TEMPORARY LICENSE IS NOW AVAILABLE FOR " & (intLicDays - TotalDays).ToString & " DAYS.AFTER EXPIRING YOU CAN EXTEND IT FOR " & intExtLicDays.ToString & " MORE DAYS.", MsgBoxStyle.Information, "License Information")
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the on-screen keyboard form bound to the given control and its host. The field label
    ''' is the control's name with "txt" removed, so "txtBatchNo" gives "BatchNo". Show is modeless,
    ''' so this returns immediately.
    ''' </summary>
    Public Sub CallKeyBoard(ByVal objActiveForm As UserControl, ByVal objControl As Control)

        Dim objLay As New KeyboardLayouts
        objLay.objActiveForm = objActiveForm
        objLay.objActiveTextBox = objControl
        objLay.objActiveTextBox.Text = objControl.Text
        objLay.ControlNameText = objControl.Name.ToString.Replace("txt", "")
        objLay.Show()

    End Sub

    ''' <summary>
    ''' Registers this machine, by host name and first resolved IP address, in
    ''' ApplicationSetup_WebLicense. A machine already listed passes with no count check. A new
    ''' machine is compared against the decrypted ClientInstallation limit from a freshly reloaded
    ''' ApplicationSetup_DT, and when the listed count has reached that limit a message is shown and
    ''' Application.Exit is called.
    ''' </summary>
    Public Sub CheckLicenseUsers()

        Dim strClientHostname As String = System.Net.Dns.GetHostName()
        Dim strClientIP As String = System.Net.Dns.GetHostByName(strClientHostname).AddressList(0).ToString()
        Dim strQuery As String = ""

        Dim intTotalLicClients As Integer = 0
        strQuery = "select * from ApplicationSetup_WebLicense where IPAddress='" & Replace(strClientIP, "'", "''") & "' and MachineName='" & Replace(strClientHostname, "'", "''") & "'"

        Dim dtAppSetup_WebLic As DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True)

        If Not dtAppSetup_WebLic Is Nothing Then

            If dtAppSetup_WebLic.Rows.Count = 0 Then

                'ADD USER LICENSE IP AND HOSTNAME
                strQuery = "select * from ApplicationSetup_WebLicense"
                dtAppSetup_WebLic = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                strQuery = "select * from ApplicationSetup"
                ApplicationSetup_DT = GetSQLiteDataTable(strQuery, strConfigDBName, True)

                ' With no machines listed yet, the limit check is skipped, so the first machine is
                ' always registered.
                If dtAppSetup_WebLic.Rows.Count > 0 Then

                    Try

                        If CInt(clsCryptography.Decrypt(ApplicationSetup_DT.Rows(0)("ClientInstallation")).ToString) <= dtAppSetup_WebLic.Rows.Count Then

                            MsgBox("All Peltetra Report Viewer concurrent Licenses configured have been consumed.Please contact your vendor for adding more user Licenses.")
                            Application.Exit()

                        End If

                    Catch ex As Exception
                        ' If the limit cannot be decrypted or converted to an integer, the method
                        ' returns without registering this machine.
                        Exit Sub
                    End Try

                End If

                ' The machine is looked up again just before the insert, so it is not added twice
                ' if it was registered in the meantime.
                strQuery = "select * from ApplicationSetup_WebLicense where IPAddress='" & Replace(strClientIP, "'", "''") & "' and MachineName='" & Replace(strClientHostname, "'", "''") & "'"
                dtAppSetup_WebLic = GetSQLiteDataTable(strQuery, strConfigDBName, True)


                If dtAppSetup_WebLic.Rows.Count = 0 Then

                    strQuery = "insert into ApplicationSetup_WebLicense(IPAddress,MachineName) values('" & Replace(strClientIP, "'", "''") & "','" & Replace(strClientHostname, "'", "''") & "')"
                    InsertSQLLiteRecordQuery(strQuery, strConfigDBName, True)

                End If

            End If
        End If

    End Sub

End Module
