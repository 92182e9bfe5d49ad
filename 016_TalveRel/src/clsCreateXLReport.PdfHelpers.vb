Imports ClosedXML.Excel
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class clsCreateXLReport

    ''' <summary>
    ''' The formula, chart-axis and safety-line helpers of the Excel report are those of the PDF builder: this
    ''' instance of clsiTextSharpClass (no PDF writer) does that work for the workbook's charts and cells.
    ''' </summary>
    Private objPdfHelper As clsiTextSharpClass

    Private Function PdfHelper() As clsiTextSharpClass
        If objPdfHelper Is Nothing Then objPdfHelper = New clsiTextSharpClass(ReportId, strReportSection, Nothing, Nothing, ReportDisplayFormat, objBackgroundWorker, MyFormulaDataTable)
        objPdfHelper.MyFormulaDataTable = MyFormulaDataTable
        objPdfHelper.objChart = objChart
        Return objPdfHelper
    End Function

    Private Function ExecuteFormula(ReplaceCondition As String, strValue As String, strFontColorValue As String, Optional RowIndex As Integer = 0) As String
        Return PdfHelper().ExecuteFormula(ReplaceCondition, strValue, strFontColorValue, RowIndex)
    End Function

    Private Function GetGraphXAxsisDateFromat(dtFromDateTime As Date, dtToDateTime As Date) As String
        GetGraphXAxsisDateFromat = PdfHelper().GetGraphXAxsisDateFromat(dtFromDateTime, dtToDateTime)
        GraphIntervalType = objPdfHelper.GraphIntervalType
        GraphChartValueType = objPdfHelper.GraphChartValueType
        GraphInterval = objPdfHelper.GraphInterval
    End Function

    Private Function GraphDataTable(TagConfigId As Int64) As DataTable
        Return PdfHelper().GraphDataTable(TagConfigId)
    End Function

    Private Sub GenerateSafetyLine(ByVal objChartObject As ChartArea, strSafety_Limit_Title As String, strSafety_Limit As String)
        PdfHelper().GenerateSafetyLine(objChartObject, strSafety_Limit_Title, strSafety_Limit)
    End Sub

    Private Sub CreateYAxis(ByVal chart As Chart, ByVal area As ChartArea, ByVal series As Series, ByVal strTitle As String, ByVal strDisplayLimit As String, ByVal dblUpperLimit As Double, ByVal dblLowerLimit As Double, ByVal axisOffset As Single, ByVal labelsSize As Single)
        PdfHelper().CreateYAxis(chart, area, series, strTitle, strDisplayLimit, dblUpperLimit, dblLowerLimit, axisOffset, labelsSize)
    End Sub

    ''' <summary>
    ''' Axis label formats of the chart's control row (Axis_Y_Label_Format), as the PDF builder applies them; the
    ''' Excel builder keeps no control row, so labels keep the chart's own format when none is known.
    ''' </summary>
    Private Sub objChart_FormatNumber(sender As Object, e As FormatNumberEventArgs)
        If Not PdfHelper().dr Is Nothing Then objPdfHelper.objChart_FormatNumber(sender, e)
    End Sub

    ''' <summary>
    ''' Cell borders from the stored bit mask (as PdfPCell borders): 1 top, 2 bottom, 4 left, 8 right, 15 all.
    ''' </summary>
    Private Sub CellBorder(ByVal objCell As IXLCell, ByVal intBorder As Object)
        SetBorder(objCell.Style.Border, CInt(Val(intBorder & "")))
    End Sub

    Private Sub CellsBorder(ByVal objRange As IXLRange, ByVal intBorder As Object)
        Dim intMask As Integer = CInt(Val(intBorder & ""))
        If (intMask And 15) = 15 Then
            objRange.Style.Border.OutsideBorder = XLBorderStyleValues.Thin
        Else
            SetBorder(objRange.Style.Border, intMask)
        End If
    End Sub

    Private Sub SetBorder(ByVal objBorder As IXLBorder, ByVal intMask As Integer)
        If (intMask And 1) = 1 Then objBorder.TopBorder = XLBorderStyleValues.Thin
        If (intMask And 2) = 2 Then objBorder.BottomBorder = XLBorderStyleValues.Thin
        If (intMask And 4) = 4 Then objBorder.LeftBorder = XLBorderStyleValues.Thin
        If (intMask And 8) = 8 Then objBorder.RightBorder = XLBorderStyleValues.Thin
    End Sub

    ''' <summary>
    ''' Cell alignment from the stored ContentAlignment value, as modReportFunctions.CellAlignment sets it on PDF
    ''' cells: 1/2/4 top, 16/32/64 middle, 256/512/1024 bottom; left, centre, right in each group.
    ''' </summary>
    Private Sub CellAlignment(ByVal objCell As IXLCell, ByVal intAlignment As Object)
        SetAlignment(objCell.Style.Alignment, CInt(Val(intAlignment & "")))
    End Sub

    Private Sub CellsAlignment(ByVal objRange As IXLRange, ByVal intAlignment As Object)
        SetAlignment(objRange.Style.Alignment, CInt(Val(intAlignment & "")))
    End Sub

    Private Sub SetAlignment(ByVal objAlignment As IXLAlignment, ByVal intAlignment As Integer)
        Select Case intAlignment
            Case 1, 16, 256 : objAlignment.Horizontal = XLAlignmentHorizontalValues.Left
            Case 4, 64, 1024 : objAlignment.Horizontal = XLAlignmentHorizontalValues.Right
            Case Else : objAlignment.Horizontal = XLAlignmentHorizontalValues.Center
        End Select
        Select Case intAlignment
            Case 1, 2, 4 : objAlignment.Vertical = XLAlignmentVerticalValues.Top
            Case 256, 512, 1024 : objAlignment.Vertical = XLAlignmentVerticalValues.Bottom
            Case Else : objAlignment.Vertical = XLAlignmentVerticalValues.Center
        End Select
    End Sub

End Class
