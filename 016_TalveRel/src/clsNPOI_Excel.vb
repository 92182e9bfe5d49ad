Imports System.ComponentModel
Imports System.IO
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
''' <summary>
''' Excel import and export of the tag screens on NPOI: a sheet read into a DataTable (first row
''' = column names) and a DataTable written into a sheet of a workbook. The last error is kept in
''' strExcelError.
''' </summary>
Public Class clsNPOI_Excel

    Public strExcelError As String = String.Empty

    ''' <summary>
    ''' Opens the file read-only, loads the whole workbook into memory and closes the stream before
    ''' any sheet is touched, so the file is not held open while the table is built. On any
    ''' exception the message goes to strExcelError and Nothing is returned, the same result as a
    ''' missing sheet.
    ''' </summary>
    Public Function GetDataTableFromExcel(ByVal strFilePath As String, ByVal strSheetName As String) As DataTable
        strExcelError = String.Empty
        Try
            Dim objWorkbook As IWorkbook
            Using objStream As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
                objWorkbook = WorkbookFactory.Create(objStream)
            End Using
            Dim objSheet As ISheet = objWorkbook.GetSheet(strSheetName)
            If objSheet Is Nothing Then
                strExcelError = "SHEET " & strSheetName & " NOT FOUND IN " & Path.GetFileName(strFilePath)
                Return Nothing
            End If
            Dim dt As New DataTable(strSheetName)
            Dim objHeader As IRow = objSheet.GetRow(objSheet.FirstRowNum)
            If objHeader Is Nothing Then Return dt
            ' LastCellNum is one past the last used cell index, so a header in A to C gives 3 and
            ' columns 0 to 2. An empty header cell is named Column plus its index. Two equal
            ' header texts make Columns.Add throw, which ends in the Catch.
            For intCol As Integer = 0 To objHeader.LastCellNum - 1
                dt.Columns.Add(If(objHeader.GetCell(intCol)?.ToString, "Column" & intCol))
            Next
            Dim objFormatter As New DataFormatter
            ' Rows the sheet has no record of come back as Nothing and are skipped. Cells to the
            ' right of the header width are ignored.
            For intRow As Integer = objSheet.FirstRowNum + 1 To objSheet.LastRowNum
                Dim objRow As IRow = objSheet.GetRow(intRow)
                If objRow Is Nothing Then Continue For
                Dim dr As DataRow = dt.NewRow
                For intCol As Integer = 0 To dt.Columns.Count - 1
                    ' DataFormatter gives each cell's displayed text, so every column holds
                    ' strings whatever the cell type.
                    dr(intCol) = objFormatter.FormatCellValue(objRow.GetCell(intCol))
                Next
                dt.Rows.Add(dr)
            Next
            Return dt
        Catch ex As Exception
            strExcelError = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes the rows (the columns in strFields, or all) under a header row into the sheet,
    ''' creating the workbook or the sheet when absent; reports progress to the worker.
    ''' </summary>
    Public Sub WriteExcelWithNPOI(ByVal strFilePath As String, ByVal strSheetName As String, ByVal dt As DataTable, ByVal strFields() As String, ByVal objWorker As BackgroundWorker)
        strExcelError = String.Empty
        Try
            Dim objWorkbook As IWorkbook
            ' An existing file is reopened so its other sheets survive, because the
            ' FileMode.Create write at the end replaces the whole file.
            If File.Exists(strFilePath) Then
                Using objStream As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
                    objWorkbook = WorkbookFactory.Create(objStream)
                End Using
            Else
                objWorkbook = New XSSFWorkbook
            End If
            Dim objSheet As ISheet = objWorkbook.GetSheet(strSheetName)
            If objSheet Is Nothing Then objSheet = objWorkbook.CreateSheet(strSheetName)
            If strFields Is Nothing Then strFields = (From dc As DataColumn In dt.Columns Select dc.ColumnName).ToArray
            Dim objHeader As IRow = If(objSheet.GetRow(0), objSheet.CreateRow(0))
            For intCol As Integer = 0 To strFields.Length - 1
                ' Only missing header cells are written, so header text already in the sheet stays
                ' as it was.
                If objHeader.GetCell(intCol) Is Nothing Then objHeader.CreateCell(intCol).SetCellValue(strFields(intCol))
            Next
            For intRow As Integer = 0 To dt.Rows.Count - 1
                ' Data row i goes to sheet row i + 1, under the header, and reuses any row already
                ' there.
                Dim objRow As IRow = If(objSheet.GetRow(intRow + 1), objSheet.CreateRow(intRow + 1))
                For intCol As Integer = 0 To strFields.Length - 1
                    ' CreateCell replaces the cell, and every value is written as text, with
                    ' DBNull giving an empty string.
                    objRow.CreateCell(intCol).SetCellValue(dt.Rows(intRow)(strFields(intCol)).ToString)
                Next
                ' The loop runs only when there are rows, so the division never sees a zero count.
                ' With 4 rows the worker gets 25, 50, 75, 100.
                If Not objWorker Is Nothing AndAlso objWorker.WorkerReportsProgress Then objWorker.ReportProgress(CInt((intRow + 1) * 100 / dt.Rows.Count))
            Next
            Using objStream As New FileStream(strFilePath, FileMode.Create, FileAccess.Write)
                objWorkbook.Write(objStream)
            End Using
        Catch ex As Exception
            ' No value is returned, so callers learn of a failure only by checking strExcelError.
            strExcelError = ex.Message
        End Try
    End Sub

End Class
