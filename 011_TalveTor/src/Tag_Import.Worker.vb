' Moves report configuration data between the SQLite configuration database and Excel workbooks on
' a background worker, and handles the form controls that pick the source, the action and the file
' path. The DoWork handler first loads lookup tables into shared form fields. It then branches on
' strActionType and strAction to either write a workbook or read sheets and run an import routine.
' The control events must set strSource_Report_Id, the action fields, strSheetName and the path
' fields before the worker starts. Each handler logs its exceptions through WriteErrorLogFileXml
' instead of letting them propagate.
Imports System.Data.SQLite
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Win32.TaskScheduler
Imports TalveTor_Class.modReportFunctions
Imports TalveTor_Functions.modGeneralFunctions
Imports TalveTor_Functions.modSQLite
Imports TalveTor_Functions.modNPOI_EXCEL

Partial Public Class Tag_Import
    Inherits System.Windows.Forms.Form

#Region "Controls Functions"

    ''' <summary>
    ''' Runs on the worker thread. strAction "1" reads the named sheets before dispatching, and the
    ''' branches below send "0" to the download routines. The "TCD" and "TCT" downloads run whatever
    ''' strAction holds.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            ' Download Unit,Sub-Unit,Product List
            MyUnitDataTable = GetSQLiteDataTable("SELECT * FROM Units ORDER BY UnitName", strConfigDBName, True, Nothing)
            ' For "USP" only Units is loaded. The product, tag configuration, report tag, graph
            ' and header lookups are skipped because that path does not use them.
            If strActionType <> "USP" Then
                MyProductDataTable = GetSQLiteDataTable("SELECT * FROM Products ORDER BY ProductName", strConfigDBName, True, Nothing)
                MyTagConfigurationDataTable = GetSQLiteDataTable("SELECT TC.*,SC.TableType,SC.SourceType FROM Tag_Configuration TC left OUTER JOIN Source_Config  SC ON SC.SourceId=TC.SourceId ORDER BY TagName,TagPath", strConfigDBName, True, Nothing)

                ' Fills MyReportControlTag and myReportDatatable for the selected report, narrowed
                ' by the current unit, sub-unit and product selections.
                ReportControlTagsDatatable()

                '2021-OCT-26
                strQuery = "SELECT RTCCT.ControlTagId,RTCCT.ControlId,RTCCT.UnitId,GraphTagId,GraphTitle,
            RTCCTG.TagConfigId,Series_Title,Series_Color,Series_Axsis,U.UnitName,RTCCT.ControlText,RTCCT.ProductId,P.ProductName,ParentUnit.UnitId as ParentUnitId
            FROM Reports_Tables_Cells_Controls_Tags RTCCT
            INNER JOIN Reports_Tables_Cells_Controls RTCC
            ON RTCC.ControlId=RTCCT.ControlId
            INNER JOIN Reports_Tables_Cells_Controls_Tags_Graph RTCCTG
            ON RTCCT.ControlTagId=RTCCTG.ControlTagId
            left JOIN Units U On (U.UnitId=RTCCT.UnitId or U.Unitgroupid=RTCCT.UnitId)
            left Join Units ParentUnit on ParentUnit.UnitId=U.UnitGroupId
            LEFT OUTER JOIN Products P On P.ProductId=RTCCT.ProductId
            WHERE RTCCT.ReportId=" & strSource_Report_Id & "
            And ControlType=" & CStr(120) & " Order By RTCCT.ControlId,U.UnitName,P.ProductName"
                ' Graph controls (ControlType 120) with their series settings. The OR join matches
                ' a unit whose own id equals the control's UnitId and also every unit grouped
                ' under it. A control tied to a group id therefore yields one row per member unit.
                MyControls_Tags_Graph = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)

                strQuery = "Select RTCC.ControlId,ControlTagId,ControlText,cast(UnitId as text)UnitId,cast(ProductId as text)ProductId,ColumnNo,RowNo,RT.TableId,TableType
                        ,ControlColor,ControlFonts,RTC.CellId
                        From Reports_Tables_Cells_Controls RTCC
                        INNER JOIN Reports_Tables_Cells RTC On RTC.CellId=RTCC.CellId
                        INNER JOIN Reports_Tables RT On RT.TableId=RTC.TableId
                        LEFT OUTER JOIN Reports_Tables_Cells_Controls_Tags RTCCT
                        ON RTCCT.ControlId=RTCC.ControlId
                        WHERE RT.ReportId=" & strSource_Report_Id & " 
                        and ifnull(RowType,'')='" & "H" & "'"
                ' Header-row ("H") controls of every table in the report. UnitId and ProductId are
                ' cast to text.
                MyReportTableHeaderDataTable = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            End If

            ' Upload Data
            If strAction = "1" Then 'Upload data 
                ' strSheetName is comma separated, so "Unit,Product" reads two sheets from the
                ' same workbook in that order.
                arrSheetName = strSheetName.Split(","c)
                For i As Integer = 0 To arrSheetName.Length - 1
                    MyExcelDataTable = objNPOI_Excel.GetDataTableFromExcel(strExcelFilePath, arrSheetName(i))

                    ' Nothing means the reader failed. Its error text goes to strExcelImportError
                    ' and the whole worker stops, so later sheets are not read and nothing is
                    ' dispatched.
                    If MyExcelDataTable Is Nothing Then
                        WriteErrorLogFile("MyExcelDataTable Is Nothing" & strAction)
                        strExcelImportError = objNPOI_Excel.strExcelError
                        Exit Sub
                    ElseIf MyExcelDataTable.Rows.Count = 0 Then
                        If MyExcelDataTable IsNot Nothing Then
                            MyExcelDataTable.Dispose()
                        End If
                        ' An empty sheet also ends the run for every remaining sheet.
                        WriteErrorLogFile("SELECTED FILE HAS NO RECORDS FOR IMPORTING DATA")
                        strExcelImportError = "SELECTED FILE HAS NO RECORDS FOR IMPORTING DATA"
                        Exit Sub
                    End If

                    If strActionType = "USP" And strAction = "1" Then
                        ' The error table is cleared only on the first pass after a new import
                        ' click. Later sheets then append to it, so its columns come from the
                        ' first sheet read, plus UnitName when that sheet is "Unit".
                        If blnImportClicked = True Then
                            MyErrorDataTable = Nothing
                            blnImportClicked = False
                        End If
                        If MyErrorDataTable Is Nothing Then
                            MyErrorDataTable = MyExcelDataTable.Clone
                            If arrSheetName(i) = "Unit" Then
                                MyErrorDataTable.Columns.Add("UnitName", GetType(System.String))
                            End If
                            MyErrorDataTable.Columns.Add("ImportError", GetType(System.String))
                            MyErrorDataTable.AcceptChanges()
                        End If
                        MyExcelDataTable.Columns.Add("ImportError", GetType(System.String))
                        MyExcelDataTable.AcceptChanges()
                        ' Every sheet not named exactly "Product", for example "Unit", is passed
                        ' by name to Import_Unit_SubUnit_Mapping.
                        If arrSheetName(i) <> "Product" Then
                            Import_Unit_SubUnit_Mapping(arrSheetName(i))
                        Else
                            Import_Product_Mapping()
                        End If
                    Else
                        ' For other action types the error table is rebuilt on every pass. The
                        ' import runs later in the dispatch below, against whichever sheet was
                        ' read last.
                        MyErrorDataTable = MyExcelDataTable.Clone
                        MyErrorDataTable.Columns.Add("ImportError", GetType(System.String))
                        MyExcelDataTable.Columns.Add("ImportError", GetType(System.String))
                        MyExcelDataTable.AcceptChanges()
                        MyErrorDataTable.AcceptChanges()
                    End If
                Next
            End If

            ' Export branches pass "Y" with a filled table. "TCT" passes "N" and Nothing to
            ' produce an empty template. Tag mapping and summary section lists share one routine,
            ' told apart by "RT" and "SS".
            If strActionType = "TM" And strAction = "0" Then
                DownloadTagConfigurationFile("Y", Download_Tag_Maping_List("RT"), "")
            ElseIf strActionType = "SSL" And strAction = "0" Then
                DownloadTagConfigurationFile("Y", Download_Tag_Maping_List("SS"), "")
            ElseIf strActionType = "TCD" Then 'Tag Configuration Data Download
                ' Here strSource_Report_Id is used as a SourceId, so the selected value is a tag
                ' source rather than a report.
                MyTagDataTable = GetSQLiteDataTable("Select TagConfigId,TagGroup,TagName,TagPath,TagId,TagStatus from Tag_Configuration WHERE SourceId=" & strSource_Report_Id & " ORDER BY TagName", strConfigDBName, True, Nothing)
                DownloadTagConfigurationFile("Y", MyTagDataTable, "")
            ElseIf strActionType = "TCT" Then 'Tag Configuration Template Download
                DownloadTagConfigurationFile("N", Nothing, "")
            ElseIf strActionType = "GS" And strAction = "0" Then
                DownloadTagConfigurationFile("Y", Download_Graph_Settings(), "")
            ElseIf strActionType = "GTM" And strAction = "0" Then
                DownloadTagConfigurationFile("Y", Download_Graph_Tag_Mapping(), "")
            ElseIf strActionType = "USP" And strAction = "0" Then 'Unit, Sub-Unit, Product
                ' Each listed sheet name is exported separately, with the name also passed as the
                ' third argument.
                arrSheetName = strSheetName.Split(","c)
                For i As Integer = 0 To arrSheetName.Length - 1
                    DownloadTagConfigurationFile("Y", DownloadUnit_SubUnit_Products(arrSheetName(i)), arrSheetName(i))
                Next
            ElseIf strActionType = "TM" And strAction = "1" Then
                Import_Tag_Mapping()
            ElseIf strActionType = "TC" And strAction = "1" Then
                WriteErrorLogFile("Import_Tag_Configuration")
                Import_Tag_Configuration()
            ElseIf strActionType = "GS" And strAction = "1" Then
                Import_Graph_Settings()
            ElseIf strActionType = "GTM" And strAction = "1" Then
                Import_Graph_Tag_Mapping()
            ElseIf strActionType = "SSL" And strAction = "1" Then
                Import_Summary_Section_List()
            End If

        Catch ex As Exception
            ' A locked workbook is detected by matching the English text of the exception message.
            ' Every exception, including this one, is then logged.
            If ex.Message.ToString.ToUpper.Contains("THE PROCESS CANNOT ACCESS THE FILE") And
                ex.Message.ToString.ToUpper.Contains("BECAUSE IT IS BEING USED BY ANOTHER PROCESS.") Then
                MessageBox.Show("Excel file is open , Please close the file and Re-Import", "CLOSE EXCEL")
            End If
            WriteErrorLogFileXml("BackgroundWorker1_DoWork", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

#Region "Report Cell Tags Functions"

    ''' <summary>
    ''' Builds the report's tag-bearing controls. The CASE prefers the sub-unit's id, and UnitName
    ''' becomes "Parent ( Sub )". A product matches only when its comma list UnitIds holds the unit
    ''' or sub-unit id. With UnitIds "3,7", the wrapped ",3,7," matches "%,7,%" but not "%,77,%". A
    ''' row is kept when its column has a header cell in row 0 or a non-empty TagConfigId is set.
    ''' </summary>
    Private Sub ReportControlTagsDatatable()
        Try
            strQuery = "SELECT RT.TableId,RT.TableType,ifnull(RTC.RowType,'')RowType,ReportSection,TableSrNo,TableCols,SummaryTableRows,SummarySectionDisplay,Case WHEN SU.UnitId IS NULL Then U.Unitid Else SU.UnitId End as UnitId"
            strQuery &= " ,Case WHEN U.UnitId is NULL  Then ifnull(SU.UnitName,'')  Else (ifnull(U.UnitName,'') || ' ( ' || ifnull(SU.UnitName,'')  || ' ) ') End as UnitName,ifnull(ProductName,'')ProductName,RTC.CellId,RTC.RowNo,RTC.ColumnNo,RTCC.ControlType,TagPath,cast(TC.TagConfigId as text)TagConfigId,ControlDataPosition"
            strQuery &= " ,RTCCT.* FROM Reports_Tables_Cells_Controls RTCC"
            strQuery &= " INNER JOIN Reports_Tables_Cells RTC ON RTC.CellId=RTCC.CellId"
            strQuery &= " INNER JOIN Reports_Tables RT ON RT.TableId=RTC.TableId"
            strQuery &= " LEFT OUTER JOIN Reports_Tables_Cells_Controls_Tags RTCCT ON RTCC.ControlId=RTCCT.ControlId "
            strQuery &= " LEFT OUTER JOIN Tag_Configuration  TC ON TC.TagConfigId=RTCCT.TagConfigId "
            strQuery &= " Left OUTER JOIN Units SU On SU.UnitId=RTCCT.UnitId "
            strQuery &= " Left OUTER JOIN Units U On U.UnitId=SU.UnitGroupId  "
            strQuery &= " LEFT OUTER JOIN Products  P ON (',' ||  UnitIds || ',' like '%,' || U.UnitId || ',%' or  ',' ||  UnitIds || ',' like '%,' || SU.UnitId || ',%') and p.Productid=RTCCT.ProductId  "
            strQuery &= " left join Reports_Tables_Cells RTC1 on RTC1.Columnno=RTC.columnno and rtc1.rowno=0 and rtc1.rowtype ='H' and rtc1.reportid= RTCC.ReportId and rtc.tableid=rtc1.tableid "
            strQuery &= " WHERE  RTCC.ReportId=" & strSource_Report_Id
            strQuery &= "  and  (RTC1.Cellid is not null or (ifnull(RTCCT.TagConfigId,0 )<>0 and ifnull(RTCCT.TagConfigId,'' )<>''))"
            ' "0" means no filter. With unit 5 and sub-unit 8 the clause becomes " and
            ' ((U.unitid=5 or SU.Unitid=5) and RTCCT.unitid=8)", and the closing parenthesis is
            ' appended once below.
            If strUnitid <> "0" Then
                strQuery &= " and ((U.unitid=" & strUnitid & " or SU.Unitid=" & strUnitid & ")"
            End If
            If strSubUnitId <> "0" Then
                strQuery &= " and  RTCCT.unitid=" & strSubUnitId & ""
            End If
            If strUnitid <> "0" Or strSubUnitId <> "0" Then
                strQuery &= ")"
            End If
            If strProductId <> "0" Then
                strQuery &= " and RTCCT.Productid=" & strProductId & ""
            End If
            ' ControlTagId is cast so rows sort numerically, for example 9 before 10.
            strQuery &= " order by cast(RTCCT.ControlTagId as number) "
            MyReportControlTag = GetSQLiteDataTable(strQuery, strConfigDBName, True, Nothing)
            myReportDatatable = GetSQLiteDataTable("SELECT * FROM Reports Where ReportId=" & strSource_Report_Id, strConfigDBName, True, Nothing)
        Catch ex As Exception
            WriteErrorLogFileXml("ReportControlTagsDatatable", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

#End Region

#Region "Form Fields Control Events"
    Private Sub cmbSource_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        Try
            txtExcelFilePath.Text = String.Empty
            ' Index 0 is the placeholder. The path is cleared before the exit, and
            ' strSource_Report_Id keeps its previous value.
            If cmbSource.SelectedIndex = 0 Then Exit Sub
            strSource_Report_Id = CStr(cmbSource.SelectedValue)
        Catch ex As Exception
            WriteErrorLogFileXml("cmbSource_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    Private Sub cmbAction_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbAction.SelectedIndexChanged
        Try
            ' The flag is True only while the action-type list is repopulated. Index 0 selects the
            ' export types ("E") and any other index the import types ("I").
            blnActionChangeEvent = True
            If cmbAction.SelectedIndex = 0 Then
                PopulateActionType("E")
                cmdProcessFile.Text = "Download Data"
            Else
                PopulateActionType("I")
                cmdProcessFile.Text = "Process Data"
            End If
            blnActionChangeEvent = False
            ' Changing the action resets unit, sub-unit and product to their first entries and
            ' disables the sub-unit and product lists.
            cmbUnit.SelectedIndex = 0
            cmbSubUnit.SelectedIndex = 0
            cmbProduct.SelectedIndex = 0

            cmbSubUnit.Enabled = False
            cmbProduct.Enabled = False
        Catch ex As Exception
            WriteErrorLogFileXml("cmbAction_SelectedIndexChanged", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

    Private Sub cmdSelectPath_Click(sender As Object, e As EventArgs) Handles cmdSelectPath.Click
        Try
            ' Download needs a folder, import needs one workbook. strDestinationFilePath keeps the
            ' full path and strSourceFileName only the file name.
            If cmbAction.SelectedIndex = 0 Then
                GetSelectedFolderPath()
            Else
                With OpenFileDialog1
                    .InitialDirectory = "C:"
                    .FileName = ""
                    .Multiselect = False
                    .Filter = "Excel Files(.xlsx)|*.xlsx|Excel Files(.xls)|*.xls|Excel Files(*.xlsm)|*.xlsm"
                    If .ShowDialog = DialogResult.Cancel Then Exit Sub
                End With
                txtExcelFilePath.Text = OpenFileDialog1.FileName
                strDestinationFilePath = txtExcelFilePath.Text
                strSourceFileName = OpenFileDialog1.SafeFileName
            End If
        Catch ex As Exception
            WriteErrorLogFileXml("cmdSelectPath_Click", String.Empty, ex.Message, String.Empty, String.Empty, TranslateDateTime(Now), String.Empty)
        End Try
    End Sub

#End Region

#End Region

End Class
