Imports System.Math
Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports DalviTor_2_2_Functions.modStructures
Imports DalviTor_2_2_Functions.modDeclaration
Imports DalviTor_2_2_Functions.modGeneralFunctions
Imports DalviTor_2_2_Functions.modSQL
Imports DalviTor_2_2_Functions.modSQLite
Imports DalviTor_2_2_Functions.modReport
Imports DalviTor_2_2_Functions.modConfig
Imports DalviTor_2_2_Functions.modOPCHDA
Imports DalviTor_2_2_Functions.modProgress
Imports DalviTor_2_2_Custom.frmMsgBox
Imports DalviTor_2_2_Functions.modCustomerFunctions
Imports DalviTor_2_2_Custom.modCustomerFunctions
Imports Newtonsoft.Json
Imports DalviTor_2_2_Functions

Partial Public Class clsCreateReport_1_1

#Region " Form Code "
    ''' <summary>
    ''' Insert Change Value Rows
    ''' </summary>
    ''' <param name="lngTableId">Table Id</param>
    ''' <param name="dtTableData">Table Data Array</param>
    ''' <param name="strCustomPara">Custom Parameters for Insert Change Value function</param>
    Private Function Insert_ChangeValue_Rows(ByVal lngTableId As Long, ByVal dtTableData As DataTable, ByVal strCustomPara As String) As DataTable
        Dim MyTemp3DataTable As DataTable = Nothing
        ' The T-prefix renaming changes the passed table itself, so the input is kept as it came.
        Dim dtInputData As DataTable = If(dtTableData Is Nothing, Nothing, dtTableData.Copy())
        Try

            Dim strTagValue As String
            Dim lngPrevious As Long = 0
            Dim lngCount As Long
            Dim strTagColName As String = String.Empty


            Dim aryCustomPara() As String = strCustomPara.Split("|")
            If aryCustomPara.Length > 1 Then
                ' Several "|"-separated entries are narrowed to the first one configured for the
                ' report's unit and product, and each entry is read as "SourceId,TagConfigId". If
                ' none matches, the filters below get no ids and the outer Catch returns the input
                ' unchanged.
                strCustomPara = GetInputUnit_Productwise(aryCustomPara)
            End If

            ''//change value tag id
            strQuery = "TableId=" & lngTableId & " AND SourceId=" & strCustomPara.Split(",")(0).ToString()

            If Reports_Tag_DataTable.Select(strQuery).Count > 0 Then
                MyTempDataTable = Reports_Tag_DataTable.Select(strQuery).CopyToDataTable() ''//get change value tag source 
                If MyTempDataTable IsNot Nothing AndAlso MyTempDataTable.Rows.Count > 0 Then ''//if change value found in table tag properties
                    If dtTableData IsNot Nothing AndAlso dtTableData.Rows.Count > 0 Then ''//data table object null checking
                        ''//check column already renamed in data table
                        If MyTempDataTable.Rows(0)("SourceType").ToString = "OPC HDA" Or MyTempDataTable.Rows(0)("SourceType").ToString = "PROFICY HISTORIAN" Then
                            ''//rename column name header
                            dtTableData = Rename_DataTable_ColumnName(dtTableData, "T") ''//rename all table column with T prefix, because changevalue row insert using tag from column header

                            ''//change value row tag path
                            strTagColName = "TId_" & strCustomPara.Split(",")(1).ToString()
                        ElseIf MyTempDataTable.Rows(0)("SourceType").ToString = "SQL" AndAlso MyTempDataTable.Rows(0)("CustomQuery").ToString <> String.Empty Then
                            MyTemp3DataTable = Nothing
                            ' A SQL source with a custom query gets no change rows. Exit Try still
                            ' runs Finally, which returns a copy of the input.
                            Exit Try
                        ElseIf MyTempDataTable.Rows(0)("SourceType").ToString = "SQL" AndAlso (MyTempDataTable.Rows(0)("TableType").ToString = "WCC" Or MyTempDataTable.Rows(0)("TableType").ToString.Contains("PCS")) Then ''WCCs Insert Value Rows

                            strTagColName = "TId_" & strCustomPara.Split(",")(1).ToString()
                            ' Renaming is skipped when the "TId_" column already exists, so a
                            ' table that has it is left as is.
                            If dtTableData.Columns.Contains(strTagColName) = False Then
                                dtTableData = Rename_DataTable_ColumnName(dtTableData, "T")
                            End If
                        End If
                        ''//get change value cell
                        If strTagColName = String.Empty Then
                            Try
                                ' Column lookup tries TagPath, then TagName, then "TId_" plus the
                                ' tag config id. If no tag row matches, the index on Nothing
                                ' throws, the name stays empty, and the row read below fails into
                                ' the outer Catch.
                                strTagColName = MyTempDataTable.Select("TagConfigId=" & strCustomPara.Split(",")(1).ToString()).FirstOrDefault()("TagPath").ToString()

                                If dtTableData.Columns.Contains(strTagColName) = False Then
                                    strTagColName = MyTempDataTable.Select("TagConfigId=" & strCustomPara.Split(",")(1).ToString()).FirstOrDefault()("TagName").ToString()
                                    If dtTableData.Columns.Contains(strTagColName) = False Then
                                        strTagColName = "TId_" & strCustomPara.Split(",")(1).ToString()
                                    End If
                                End If
                            Catch ex As Exception
                                WriteErrorLogFileXML("Report Processing", String.Empty, "Inserting Change Value(Column Name)", String.Empty, String.Empty, TranslateDateTime(Now()), "COLUMN NOT FOUND")
                            End Try

                        End If
                        MyTemp5DataTable = New DataTable
                        ' Clone copies the schema only. Rows are added in the loop below.
                        MyTemp5DataTable = dtTableData.Clone()

                        ' Each logged row is paired with the next one. The next row's first-column
                        ' time ends the raw-data window, both bounds are inclusive, and the last
                        ' row is imported with no window after it. A raw row at the window's end
                        ' is left to the logged row of that time.
                        For Each dr In dtTableData.Rows

                            MyTemp5DataTable.ImportRow(dr) ''//general insert 
                            If Not lngPrevious = dtTableData.Rows.Count - 1 Then

                                lngPrevious = lngPrevious + 1

                                strTagValue = dr(strTagColName) ''//get tagvalue of current record

                                ' The previous window's table is released here rather than
                                ' disposed.
                                If Not MyTemp4DataTable Is Nothing Then ''//dispose previous change value table object
                                    MyTemp4DataTable = Nothing
                                End If

                                If MyTempDataTable.Rows(0)("SourceType").ToString = "SQL" AndAlso MyTempDataTable.Rows(0)("TableType").ToString = "PCS" Then
                                    Try
                                        ''//check source data table already exist in dataset
                                        If MySourceDataSet.Tables.Contains(MyTempDataTable.Rows(0)("SourceId").ToString & "_RAW") Then
                                            ' Select returning no rows makes CopyToDataTable throw
                                            ' InvalidOperationException, so an empty window in the
                                            ' cached "_RAW" table falls to the Catch below and is
                                            ' fetched from the source instead.
                                            MyTemp4DataTable = MySourceDataSet.Tables(MyTempDataTable.Rows(0)("SourceId").ToString & "_RAW").Select("LogDateTime>='" & TranslateDateTime(dr(0).ToString()) & "' AND LogDateTime<='" & TranslateDateTime(dtTableData.Rows(lngPrevious).Item(0).ToString()) & "'").CopyToDataTable()
                                        Else
                                            MyTemp4DataTable = GetSourceRawDataTable(MyTempDataTable.Rows(0)("SourceType").ToString, TranslateDateTime(dr(0).ToString()), TranslateDateTime(dtTableData.Rows(lngPrevious).Item(0).ToString()), "")
                                        End If

                                    Catch ex As Exception
                                        MyTemp4DataTable = GetSourceRawDataTable(MyTempDataTable.Rows(0)("SourceType").ToString, TranslateDateTime(dr(0).ToString()), TranslateDateTime(dtTableData.Rows(lngPrevious).Item(0).ToString()), "")
                                    End Try
                                Else
                                    MyTemp4DataTable = GetSourceRawDataTable(MyTempDataTable.Rows(0)("SourceType").ToString, TranslateDateTime(dr(0).ToString()), TranslateDateTime(dtTableData.Rows(lngPrevious).Item(0).ToString()), "")
                                End If
                                If MyTemp4DataTable IsNot Nothing AndAlso MyTemp4DataTable.Rows.Count > 0 Then
                                    ' Raw rows are walked in time order so transitions are found
                                    ' chronologically.
                                    MyTemp4DataTable.DefaultView.Sort = "LogDateTime ASC"
                                    MyTemp4DataTable = MyTemp4DataTable.DefaultView.ToTable()
                                    MyTemp4DataTable.AcceptChanges()

                                    ''//for PCS Alternate data table
                                    If strTagColName.Contains("TId_") Then
                                        ' The raw table needs the same "TId_" column as the logged
                                        ' table before values can be compared.
                                        If MyTemp4DataTable.Columns.Contains(strTagColName) = False Then
                                            MyTemp4DataTable = Rename_DataTable_ColumnName(MyTemp4DataTable, "T")
                                        End If
                                    End If

                                    ''//check change value data count with current tag value
                                    lngCount = MyTemp4DataTable.Select(strTagColName & "<>'" & strTagValue & "'").Count()
                                    If lngCount > 0 Then ''//import rows with difference data     
                                        For Each dr1 In MyTemp4DataTable.Rows ''//insert each row where the value changes
                                            ' strTagValue follows the last inserted value, so only
                                            ' transitions are added. Example: logged 10:00=5 and
                                            ' 11:00=7 with raw 10:00=5, 10:20=6, 10:40=6, 11:00=7
                                            ' inserts 10:20; 11:00 is the next logged row.
                                            If Not strTagValue = dr1(strTagColName).ToString AndAlso TranslateDateTime(dr1("LogDateTime").ToString()) <> TranslateDateTime(dtTableData.Rows(lngPrevious).Item(0).ToString()) Then
                                                MyTemp5DataTable.ImportRow(dr1)
                                                strTagValue = dr1(strTagColName).ToString
                                            End If
                                        Next

                                    End If
                                End If
                            End If
                        Next

                        ''//Change table column name renamed
                        If MyTempDataTable.Rows(0)("SourceType").ToString = "OPC HDA" Or MyTempDataTable.Rows(0)("SourceType").ToString = "PROFICY HISTORIAN" Then ''//insert change value with renaming table column with A
                            MyTemp5DataTable = Rename_DataTable_ColumnName(MyTemp5DataTable, "A")
                        ElseIf MyTempDataTable.Rows(0)("SourceType").ToString = "SQL" AndAlso (MyTempDataTable.Rows(0)("TableType").ToString = "WCC" Or MyTempDataTable.Rows(0)("TableType").ToString.Contains("PCS")) Then
                            MyTemp5DataTable = Rename_DataTable_ColumnName(MyTemp5DataTable, "A")
                        End If

                        ''//sort and accept change
                        MyTemp5DataTable.DefaultView.Sort = "LogDateTime ASC"
                        MyTemp5DataTable = MyTemp5DataTable.DefaultView.ToTable()
                        MyTemp5DataTable.AcceptChanges()

                        ' The result is copied out because Finally disposes MyTemp5DataTable and
                        ' the field is reused by the next call.
                        MyTemp3DataTable = MyTemp5DataTable.Copy()

                    End If
                End If
            End If

        Catch ex As Exception
            WriteErrorLogFileXML("Report Processing", String.Empty, "Inserting Change Value", String.Empty, String.Empty, TranslateDateTime(Now()), ex.Message.ToString())

        Finally

            ''//replace with original data if data is nothing
            If MyTemp3DataTable Is Nothing AndAlso dtInputData IsNot Nothing Then
                ' Every path that built no result, including exceptions and the custom-query exit,
                ' returns the input unchanged as a copy (an input of Nothing stays Nothing).
                MyTemp3DataTable = dtInputData
            End If

            ''//dispose thread data tables
            If MyTemp2DataTable IsNot Nothing Then
                MyTemp2DataTable.Dispose()
            End If
            If MyTemp4DataTable IsNot Nothing Then
                MyTemp4DataTable.Dispose()
            End If
            If MyTemp5DataTable IsNot Nothing Then
                MyTemp5DataTable.Dispose()
            End If

            ''//remove source data table
            Try
                ' The cached raw table is removed after each call so the next call does not reuse
                ' it. Any failure here, such as MyTempDataTable being Nothing, is ignored.
                If MySourceDataSet.Tables.Contains(MyTempDataTable.Rows(0)("SourceId").ToString & "_RAW") Then
                    MySourceDataSet.Tables(MyTempDataTable.Rows(0)("SourceId").ToString & "_RAW").Dispose() ''//dispose previous change value table object
                    MySourceDataSet.Tables.Remove(MyTempDataTable.Rows(0)("SourceId").ToString & "_RAW")
                    MySourceDataSet.AcceptChanges()
                End If
            Catch ex As Exception
                ''//exception occured while disposing and removing table in thread
            End Try

        End Try

        Return MyTemp3DataTable
    End Function

    ''' <summary>
    ''' Get InputUnit  Productwise
    ''' </summary>
    Private Function GetInputUnit_Productwise(ByVal strInputArray() As String) As String
        Dim strInputUnit As String = String.Empty
        ''//dispose previous change value table object
        If MyTemp2DataTable IsNot Nothing Then
            MyTemp2DataTable = Nothing
        End If

        ''//get inputunit productwise
        For Z As Integer = 0 To strInputArray.Length - 1

            ' Val turns a non-numeric UnitId or ProductId into 0. An entry is "SourceId,TagConfigId",
            ' and its TagConfigId is matched.
            strQuery = "Select UnitId, ProductId, TagConfigId FROM Reports_Tables_Cells_Controls_Tags " & _
                "WHERE UnitId=" & Val(ReportFormDataTable.Rows(0)("UnitId")) & " And ProductId=" & _
                Val(ReportFormDataTable.Rows(0)("ProductId")) & " And ReportId=" & _
                ReportFormDataTable.Rows(0)("ReportId") & " And TagConfigId In (" & strInputArray(Z).Split(",")(1) & ")"
            MyTemp2DataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            ' Entries are checked in order, so the first with any configured row wins.
            If MyTemp2DataTable.Rows.Count > 0 Then
                strInputUnit = strInputArray(Z)
                Exit For
            End If
        Next

        ''//dispose previous change value table object
        If MyTemp2DataTable IsNot Nothing Then
            MyTemp2DataTable = Nothing
        End If

        Return strInputUnit
    End Function

#End Region


End Class
