Option Strict Off
Option Explicit On
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Security.Principal
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Diagnostics
Imports System.Globalization
Imports System.Web
Imports Newtonsoft.Json.Linq
Imports System.Data
Imports System.Data.DataTableExtensions
Imports DalviTor_2_2_Functions

Public Module modReportFunctions

    ''' <summary>
    ''' Relative column widths for the table CreateTable is building; it is resized on each call to
    ''' the number of distinct column numbers, so it only ever holds the last table's widths.
    ''' </summary>
    Private dblTableWidth() As Single
    Private strQuery As String
    ''' <summary>
    ''' Parts of a "family,size,style" setting string, filled by GetSettingFont.
    ''' </summary>
    Private strFont() As String
    ''' <summary>
    ''' Shared colour scratch value: GetPdfFonts, GetFonts and CheckColor all overwrite it, so after
    ''' any of them it reflects only the last colour parsed.
    ''' </summary>
    Private FontColor As System.Drawing.Color
    Private objFontStyle As System.Drawing.FontStyle
    Private MyDataTable_1 As DataTable
    Private MyDataTable_2 As DataTable
    Private MyDataTable_3 As DataTable
    Private MyDataTable_4 As DataTable
    Private MyTempDataTable As DataTable
    Private objPdfCell As PdfPCell
    Private objPhrase As Phrase
    Private objParagraph As Paragraph
    Private objTable As PdfPTable
    Private TempPdfCell As PdfPCell
    Public PageNumberFonts As iTextSharp.text.Font
    ''' <summary>
    ''' One FontConverter reused by every font parser in this module; it turns text such as "Arial,
    ''' 9.75pt" into a System.Drawing.Font.
    ''' </summary>
    Private cvt = New System.Drawing.FontConverter()

    ''' <summary>
    ''' Logo images that CreatePDFCell places for LeftLogo and RightLogo controls; while either is
    ''' Nothing, the matching control adds nothing to the cell.
    ''' </summary>
    Public imgLogoRight As iTextSharp.text.Image = Nothing
    Public imgLogoLeft As iTextSharp.text.Image = Nothing
    ''' <summary>
    ''' Vertical writer position captured by CreatePDFCell when it lays out a page-number control,
    ''' read from PdfWriter.GetVerticalPosition at that moment.
    ''' </summary>
    Public intPageNumberYPosition As Double = 0
    Public strPageNumberPosition As String = "H"

    ''' <summary>
    ''' Filled by GetCurrentUserName with the account name after the last backslash.
    ''' </summary>
    Public strCurrentUserName As String
    Public objWindowsIdentity As WindowsIdentity

    ' Function for Pdf Report
    Public Function CreatePDFFileName(ByVal pdfDoc As Document) As String

        ' The result and the shared modDeclaration.pdfPath are both reset to empty first, so a
        ' failure before the name is built leaves the caller an empty path rather than the
        ' previous report's path.
        Dim newFile As String = String.Empty

        modDeclaration.pdfPath = String.Empty
        CreatePDFFileName = modDeclaration.pdfPath

        Dim dtDate As Date = Date.Now()

        Try
            Dim FolderPath As String = String.Empty

            Try
                ' Desktop runs keep reports beside the executable; if reading
                ' Application.StartupPath throws, the folder is mapped from the current web
                ' request's root instead.
                FolderPath = Application.StartupPath & "\PdfReport\"
            Catch ex As Exception
                FolderPath = System.Web.HttpContext.Current.Server.MapPath("~\PdfReport\")
            End Try
            If Not Directory.Exists(FolderPath) Then
                Directory.CreateDirectory(FolderPath)
            End If

            ' The name is the current moment as yyyyMMdd_HHmmss, so a time of 14:05:09 ends in
            ' "_140509.pdf"; two calls within the same second produce the same name.
            modDeclaration.pdfPath = FolderPath & String.Format("{0}.pdf", dtDate.ToString("yyyyMMdd") & "_" & dtDate.ToString("HHmmss"))

            ' Every call empties the top level of the report folder. For report type "BH" (first
            ' row of Reports_DT), any path containing ".XML" in any letter case is kept and
            ' everything else removed; for other types every file goes, earlier logs included.
            For Each sFileName As String In Directory.GetFiles(FolderPath, "*.*", System.IO.SearchOption.TopDirectoryOnly)
                If Reports_DT.Rows(0)("ReportType") = "BH" Then
                    If Not sFileName.ToString.ToUpper.Contains(".XML") Then
                        File.Delete(sFileName)
                    End If
                Else
                    File.Delete(sFileName)
                End If
            Next

        Catch ex As Exception
            ' On any failure, such as a file that cannot be deleted, a number from 1 to 101 is
            ' inserted before ".pdf": Rnd 0.314 gives ceiling(31.4) = 32, plus 1 is 33, so
            ' "_140509.pdf" becomes "_14050933.pdf". If the failure came before the name was set,
            ' the path stays empty.
            modDeclaration.pdfPath = modDeclaration.pdfPath.Replace(".pdf", CInt(Math.Ceiling(Rnd() * 100) + 1) & ".pdf")
        End Try

        CreatePDFFileName = modDeclaration.pdfPath

    End Function

    Function CellAlignment(ByVal objCell As PdfPCell, ByVal CellAligment As Integer) As PdfPCell

        ' Maps the code to iTextSharp values (horizontal 0, 1, 2 for left, centre, right; vertical
        ' 4, 5, 6 for top, middle, bottom). Codes 1, 2 and 4 give top; 16, 32 and 64 give middle;
        ' 256, 512 and 1024 give bottom. Within each group the lowest is left, the middle is
        ' centre, the highest is right, so 64 becomes right and middle.
        If CellAligment = 512 Then
            objCell.HorizontalAlignment = 1
            objCell.VerticalAlignment = 6
        ElseIf CellAligment = 256 Then
            objCell.HorizontalAlignment = 0
            objCell.VerticalAlignment = 6
        ElseIf CellAligment = 1024 Then
            objCell.HorizontalAlignment = 2
            objCell.VerticalAlignment = 6
        ElseIf CellAligment = 32 Then
            objCell.HorizontalAlignment = 1
            objCell.VerticalAlignment = 5
        ElseIf CellAligment = 16 Then
            objCell.HorizontalAlignment = 0
            objCell.VerticalAlignment = 5
        ElseIf CellAligment = 64 Then
            objCell.HorizontalAlignment = 2
            objCell.VerticalAlignment = 5
        ElseIf CellAligment = 2 Then
            objCell.HorizontalAlignment = 1
            objCell.VerticalAlignment = 4
        ElseIf CellAligment = 1 Then
            objCell.HorizontalAlignment = 0
            objCell.VerticalAlignment = 4
        ElseIf CellAligment = 4 Then
            objCell.HorizontalAlignment = 2
            objCell.VerticalAlignment = 4
        Else
            ' Any other code, 0 included, centres the cell both ways.
            objCell.HorizontalAlignment = 1
            objCell.VerticalAlignment = 5
        End If

        ' The same cell object is changed in place and also returned, so callers can either
        ' reassign or ignore the result.
        CellAlignment = objCell

    End Function

    Function TableAlignment(ByVal objTable As PdfPTable, ByVal CellAligment As Integer) As PdfPTable

        ' Uses only the horizontal half of the CellAlignment mapping: 1, 16 and 256 align left; 2,
        ' 32 and 512 centre; 4, 64 and 1024 right; an unlisted code centres the table.
        If CellAligment = 512 Then
            objTable.HorizontalAlignment = 1
        ElseIf CellAligment = 256 Then
            objTable.HorizontalAlignment = 0
        ElseIf CellAligment = 1024 Then
            objTable.HorizontalAlignment = 2
        ElseIf CellAligment = 32 Then
            objTable.HorizontalAlignment = 1
        ElseIf CellAligment = 16 Then
            objTable.HorizontalAlignment = 0
        ElseIf CellAligment = 64 Then
            objTable.HorizontalAlignment = 2
        ElseIf CellAligment = 2 Then
            objTable.HorizontalAlignment = 1
        ElseIf CellAligment = 1 Then
            objTable.HorizontalAlignment = 0
        ElseIf CellAligment = 4 Then
            objTable.HorizontalAlignment = 2
        Else
            objTable.HorizontalAlignment = 1
        End If

        TableAlignment = objTable

    End Function

    Function ImageAlignment(ByVal objImage As iTextSharp.text.Image, ByVal CellAligment As Integer) As iTextSharp.text.Image

        ' Same horizontal mapping as TableAlignment, applied to the image's Alignment; an unlisted
        ' code centres the image.
        If CellAligment = 512 Then
            objImage.Alignment = 1
        ElseIf CellAligment = 256 Then
            objImage.Alignment = 0
        ElseIf CellAligment = 1024 Then
            objImage.Alignment = 2
        ElseIf CellAligment = 32 Then
            objImage.Alignment = 1
        ElseIf CellAligment = 16 Then
            objImage.Alignment = 0
        ElseIf CellAligment = 64 Then
            objImage.Alignment = 2
        ElseIf CellAligment = 2 Then
            objImage.Alignment = 1
        ElseIf CellAligment = 1 Then
            objImage.Alignment = 0
        ElseIf CellAligment = 4 Then
            objImage.Alignment = 2
        Else
            objImage.Alignment = 1
        End If

        ImageAlignment = objImage

    End Function

    Function ParagraphAlignment(ByVal objParagraph As Paragraph, ByVal Aligment As Integer) As Paragraph

        ' Same mapping again but without a fallback branch, so an unlisted code leaves the
        ' paragraph's current alignment untouched.
        If Aligment = 512 Then
            objParagraph.Alignment = 1
        ElseIf Aligment = 256 Then
            objParagraph.Alignment = 0
        ElseIf Aligment = 1024 Then
            objParagraph.Alignment = 2
        ElseIf Aligment = 32 Then
            objParagraph.Alignment = 1
        ElseIf Aligment = 16 Then
            objParagraph.Alignment = 0
        ElseIf Aligment = 64 Then
            objParagraph.Alignment = 2
        ElseIf Aligment = 2 Then
            objParagraph.Alignment = 1
        ElseIf Aligment = 1 Then
            objParagraph.Alignment = 0
        ElseIf Aligment = 4 Then
            objParagraph.Alignment = 2
        End If

        ParagraphAlignment = objParagraph

    End Function

    Function GetPdfFonts(ByVal strFontDetails As String, ByVal strFontColor As String) As iTextSharp.text.Font

        Dim objFont As System.Drawing.Font
        Dim pdfFont As iTextSharp.text.Font

        ' The colour is parsed first by ColorTranslator.FromHtml, so a colour string it rejects
        ' jumps to the Catch and the font details are then ignored as well. The parsed colour also
        ' stays in the shared FontColor.
        Try

            ' Color
            FontColor = System.Drawing.ColorTranslator.FromHtml(strFontColor)

            ' Font
            If CheckFonts(strFontDetails) = True Then
                ' A font string that FontConverter parses without throwing is used as given; any
                ' other is replaced by Arial 9.75 pt before conversion.
                objFont = TryCast(cvt.ConvertFromString(strFontDetails), System.Drawing.Font)
            Else
                strFontDetails = "Arial, 9.75pt"
                objFont = TryCast(cvt.ConvertFromString(strFontDetails), System.Drawing.Font)
            End If

            ' iTextSharp builds the font from the GDI+ family name, size and style bits; only the
            ' red, green and blue parts of the colour are carried over.
            pdfFont = FontFactory.GetFont(objFont.FontFamily.Name, objFont.Size, objFont.Style, New BaseColor(FontColor.R, FontColor.G, FontColor.B))

        Catch ex As Exception
            ' The fallback is Arial 9.75 with iTextSharp's default style and colour.
            pdfFont = FontFactory.GetFont("Arial", 9.75F)
        End Try

        Return pdfFont

    End Function

    ''' <summary>
    ''' Same parsing as GetPdfFonts but returns the System.Drawing font itself; when anything
    ''' throws, the Catch leaves the result unset, so the caller receives Nothing.
    ''' </summary>
    Function GetFonts(ByVal strFontDetails As String, Optional ByVal strFontColor As String = "") As System.Drawing.Font

        Dim objFont As System.Drawing.Font
        Dim objbrush As System.Drawing.Brush

        Try
            ' Color
            FontColor = System.Drawing.ColorTranslator.FromHtml(strFontColor)

            ' Font
            If CheckFonts(strFontDetails) = True Then
                objFont = TryCast(cvt.ConvertFromString(strFontDetails), System.Drawing.Font)
            Else
                strFontDetails = "Arial, 9.75pt"
                objFont = TryCast(cvt.ConvertFromString(strFontDetails), System.Drawing.Font)
            End If

            objbrush = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
            objbrush.Dispose()

            GetFonts = objFont

        Catch ex As Exception

        End Try

        Return GetFonts

    End Function

    ' Funciton Check Fonts
    Function CheckFonts(ByVal strFontDetails As String) As Boolean

        ' Reports only whether FontConverter parses the text without throwing; the parsed font is
        ' disposed at once. A conversion that yields something other than a Font still counts as
        ' True.
        Dim objFont As System.Drawing.Font = Nothing

        Try
            objFont = TryCast(cvt.ConvertFromString(strFontDetails), System.Drawing.Font)
            If objFont IsNot Nothing Then objFont.Dispose()
            CheckFonts = True
        Catch ex As Exception
            CheckFonts = False
        End Try

    End Function

    ' Funciton Check Colors
    Function CheckColor(ByVal strFontColor As String) As Boolean

        ' FontColor is reset to the default colour first, so after a rejected string it holds that
        ' default rather than the previous colour. A True result leaves the parsed colour in
        ' FontColor for the caller.
        FontColor = New System.Drawing.Color
        Try
            FontColor = System.Drawing.ColorTranslator.FromHtml(strFontColor)

            CheckColor = True
        Catch ex As Exception
            CheckColor = False
        End Try

    End Function

    ' Get Enum Description
    Public Function GetEnumDescription(ByVal value As [Enum]) As String

        ' The value must be one defined member: GetField looks the field up by the value's name.
        ' For a name that is not a field, such as a combined flags value or an undefined number,
        ' it returns Nothing and the next line throws.
        Dim fieldInfo As FieldInfo = value.GetType().GetField(value.ToString())
        Dim attributes As DescriptionAttribute() = fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False)

        ' The first DescriptionAttribute wins; members without one fall back to their name.
        If attributes IsNot Nothing AndAlso attributes.Length > 0 Then
            Return attributes(0).Description
        End If

        Return value.ToString()
    End Function

    Public Function GetControlType(ByVal objControlType As Integer) As String
        ' Casting an integer with no matching member still succeeds, and ToString then gives the
        ' number as text, e.g. "99".
        GetControlType = CType(objControlType, modStructures.Control_Type).ToString()
    End Function

    Public Function GetSettingFont(ByVal strFontDetails As String) As System.Drawing.Font
        ' An empty setting falls back to Arial, size 9.75, style 1.
        If strFontDetails = String.Empty Then
            strFontDetails = "Arial,9.75,1"
        End If
        strFont = strFontDetails.Split(","c)
        ' The third part must be the integer of a FontStyle combination (1 is Bold, 3 is Bold plus
        ' Italic). Fewer than three parts throws here, and nothing in this method catches it.
        objFontStyle = CType(strFont(2), System.Drawing.FontStyle)
        Return New System.Drawing.Font(New System.Drawing.FontFamily(strFont(0)), Convert.ToSingle(strFont(1)), objFontStyle)
    End Function

    Public Function GetCurrentUserName() As String
        Try
            objWindowsIdentity = WindowsIdentity.GetCurrent
            strCurrentUserName = objWindowsIdentity.Name.Substring(objWindowsIdentity.Name.LastIndexOf("\") + 1)
            Return strCurrentUserName
        Catch ex As Exception
            ' Alternate Way To Get Current User Name
            Return System.Security.Principal.WindowsIdentity.GetCurrent().Name
        End Try
    End Function

    Public Function CreateTable(ByVal TableIndex As Integer, ByVal MyReports_Tables As DataTable, ByVal MyReports_Tables_Cells As DataTable, ByVal MyReports_Tables_Cells_Controls As DataTable, ByVal document As Document, ByVal objWriter As PdfWriter, ByVal objTemplate As PdfTemplate) As PdfPTable

        Dim objPdfTable As PdfPTable = Nothing

        Try

            ' The column count comes from TableCols of the row at TableIndex. The table spans full
            ' width with a fixed TotalWidth of page width less 80 points, e.g. 595 - 80 = 515 on
            ' A4.
            objPdfTable = New PdfPTable(CInt(MyReports_Tables.Rows(TableIndex).Item("TableCols").ToString))
            objPdfTable.DefaultCell.Padding = 4
            objPdfTable.WidthPercentage = 100
            objPdfTable.TotalWidth = document.PageSize.Width - 80

            ' Cell Detail
            MyDataTable_1 = MyReports_Tables_Cells.Select("TableId=" & MyReports_Tables.Rows(TableIndex).Item("TableId"), "RowNo,ColumnNo").CopyToDataTable()
            ' The filter returns this table's cells in reading order. CopyToDataTable throws when
            ' no cell has this TableId, and the Catch then logs and rethrows.
            MyDataTable_2 = MyDataTable_1.DefaultView.ToTable(True, "ColumnNo")
            ' One width slot per distinct ColumnNo; iTextSharp's SetWidths rejects an array whose
            ' length differs from TableCols.
            ReDim dblTableWidth(MyDataTable_2.Rows.Count - 1)
            For i As Integer = 0 To MyDataTable_2.Rows.Count - 1
                ' Widths are taken from the first N cells in RowNo, ColumnNo order, which are the
                ' first row's cells when that row has one entry per column. With 3 columns and 6
                ' cells, cells 0 to 2 give the widths of columns 1 to 3.
                dblTableWidth(i) = MyDataTable_1.Rows(i)("CellWidth")
            Next
            objPdfTable.SetWidths(dblTableWidth)
            ' PdfPTable fills slots left to right and wraps after TableCols of them, so the sort
            ' order above decides where each cell lands; a ColSpan cell takes several slots.
            For i As Integer = 0 To MyDataTable_1.Rows.Count - 1
                'Loop for each cell inside the table collection i.e. For every row
                objPdfTable.AddCell(CreatePDFCell(MyDataTable_1.Rows(i), MyReports_Tables_Cells_Controls, objWriter, objTemplate))
            Next

            ' MyDataTable_1 and MyDataTable_2 are module fields shared across calls; they are
            ' disposed here only when every cell was built without an exception.
            If Not MyDataTable_1 Is Nothing Then MyDataTable_1.Dispose()
            If Not MyDataTable_2 Is Nothing Then MyDataTable_2.Dispose()

        Catch ex As Exception
            ' The error is logged with the method name and rethrown, so the caller still sees the
            ' failure.
            WriteErrorLogFile("CreateTable" & vbCrLf & ex.Message)
            Throw
        End Try

        Return objPdfTable

    End Function

    Private Function CreatePDFCell(ByVal MyDataRow As DataRow, ByVal MyReports_Tables_Cells_Controls As DataTable, ByVal objWriter As PdfWriter, ByVal objTemplate As PdfTemplate) As PdfPCell

        Try

            ' objPdfCell, objTable and MyTempDataTable are module fields reset at the start of
            ' each call, so only one cell can be built at a time.
            objPdfCell = New PdfPCell
            objTable = Nothing
            Dim objHorizontalTable As PdfPTable = Nothing

            ' Gathers every control that belongs to this cell; CopyToDataTable throws when the
            ' cell has none.
            MyTempDataTable = MyReports_Tables_Cells_Controls.Select("CellId=" & MyDataRow.Item("CellId")).CopyToDataTable()
            ' Two or more controls are stacked in a borderless one-column inner table; a single
            ' control is added straight into the cell.
            If MyTempDataTable.Rows.Count > 1 Then
                objTable = New PdfPTable(1)
                objTable.DefaultCell.Border = 0
                objTable.WidthPercentage = 100
            End If

            'Loop for every control that needs to be added inside the cell
            For j As Integer = 0 To MyTempDataTable.Rows.Count - 1


                ' A left logo goes into the inner table when one exists. A right logo (below)
                ' always goes directly into the cell, even when other controls are stacked.
                If MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.LeftLogo Then

                    ' If Logo Left 
                    If Not imgLogoLeft Is Nothing Then
                        If Not objTable Is Nothing Then
                            objTable.AddCell(imgLogoLeft)
                        Else
                            objPdfCell.AddElement(imgLogoLeft)
                        End If
                    End If

                ElseIf MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.RightLogo Then

                    If Not imgLogoRight Is Nothing Then
                        objPdfCell.AddElement(imgLogoRight)
                    End If
                Else
                    ' If Company Name
                    If MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.CompanyName Then
                        ' Company and application names come from the first row of
                        ' ApplicationSetup_DT, while label text comes from the control row. All
                        ' three use that control's own font and colour.
                        objPhrase = New Phrase(ApplicationSetup_DT.Rows(0).Item("CompanyName"), GetPdfFonts(MyTempDataTable.Rows(j).Item("ControlFonts"), MyTempDataTable.Rows(j).Item("ControlColor")))

                        ' If Application Name
                    ElseIf MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.ApplicationName Then
                        objPhrase = New Phrase(ApplicationSetup_DT.Rows(0).Item("ApplicationName"), GetPdfFonts(MyTempDataTable.Rows(j).Item("ControlFonts"), MyTempDataTable.Rows(j).Item("ControlColor")))

                        ' IF Label
                    ElseIf MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.TextLabel Then
                        objPhrase = New Phrase(MyTempDataTable.Rows(j).Item("ControlText"), GetPdfFonts(MyTempDataTable.Rows(j).Item("ControlFonts"), MyTempDataTable.Rows(j).Item("ControlColor")))

                        ' Page Number
                    ElseIf MyTempDataTable.Rows(j).Item("ControlType") = modStructures.Control_Type.PageNumber Then
                        ' The page-number font is kept in PageNumberFonts, and the phrase carries
                        ' the page number current at layout time.
                        PageNumberFonts = GetPdfFonts(MyTempDataTable.Rows(j).Item("ControlFonts"), MyTempDataTable.Rows(j).Item("ControlColor"))
                        objPhrase = New Phrase("Page " & objWriter.PageNumber & " of ", GetPdfFonts(MyTempDataTable.Rows(j).Item("ControlFonts"), MyTempDataTable.Rows(j).Item("ControlColor")))


                        ' Create Horizontal Table for adding Page Number.
                        objHorizontalTable = New PdfPTable(2)
                        objHorizontalTable.DefaultCell.Border = 0
                        objHorizontalTable.WidthPercentage = 100

                        ' If any text is avaliable before page number (like "Page 1 of {Total Page}")
                        objHorizontalTable.AddCell(objPhrase)

                        ' Add Template as a PdfPCell to objHorizonalTable

                        Dim pdfExpandedPart As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(objTemplate)
                        pdfExpandedPart.Border = 0
                        ' The PdfTemplate becomes an image scaled into a 15 by 15 box in the
                        ' right-hand column. A template can still receive content after it is
                        ' placed, so text written into it later shows beside the phrase.
                        pdfExpandedPart.ScaleToFit(15, 15)
                        Dim objTempPdfCell As New PdfPCell
                        objTempPdfCell.Border = 0
                        objTempPdfCell.HorizontalAlignment = 0
                        objTempPdfCell.AddElement(pdfExpandedPart)
                        objHorizontalTable.AddCell(objTempPdfCell)

                        ' Stores the writer's current vertical position, without forcing a new
                        ' line, in the shared intPageNumberYPosition.
                        intPageNumberYPosition = objWriter.GetVerticalPosition(False)

                    End If

                    ' A page-number table takes the place of the paragraph path and is cleared
                    ' after use, so the next control in the loop goes through the paragraph path
                    ' again.
                    If Not objHorizontalTable Is Nothing Then
                        objPdfCell.AddElement(objHorizontalTable)
                        objHorizontalTable = Nothing
                    Else

                        ' Each text control becomes its own paragraph, aligned from the cell's
                        ' CellAlignment code, so every control in one cell shares that alignment.
                        objParagraph = New Paragraph
                        objParagraph.Add(objPhrase)

                        ' Paragraph Alignment
                        objParagraph = ParagraphAlignment(objParagraph, CInt(MyDataRow.Item("CellAlignment")))

                        ' Add Paragraph to Cell.
                        If Not objTable Is Nothing Then
                            ' Inside the inner table each paragraph gets its own borderless cell
                            ' with the same alignment code, so the stacked controls line up with
                            ' the outer cell.
                            TempPdfCell = New PdfPCell
                            TempPdfCell.AddElement(objParagraph)
                            TempPdfCell = CellAlignment(TempPdfCell, MyDataRow.Item("CellAlignment"))
                            TempPdfCell.Border = 0
                            objTable.AddCell(TempPdfCell)
                        Else
                            objPdfCell.AddElement(objParagraph)
                        End If
                    End If

                End If

            Next

            ' Cell Alignment
            If Not objTable Is Nothing Then
                ' The inner table is added to the cell only after every control has been placed in
                ' it.
                objPdfCell.AddElement(objTable)
            End If
            objPdfCell = CellAlignment(objPdfCell, CInt(MyDataRow.Item("CellAlignment")))

            ' CellBorder is passed straight to iTextSharp's Border bits; GetEnumCellBorder lists
            ' 0, 1, 2, 4, 8 and 15 as the values it translates.
            objPdfCell.Border = CInt(MyDataRow.Item("CellBorder"))

            ' Set Padding like "Left,Top,Right,Bottom"
            If (New System.Windows.Forms.Padding(CInt(MyDataRow.Item("CellPadding")))).All <> 0 Then
                'Padding 
                objPdfCell.PaddingLeft = CType(MyDataRow.Item("CellPadding").ToString.Split(","c)(0), Single)
                ' The guard converts the whole CellPadding value with CInt and builds a uniform
                ' Padding. Only when that is non-zero are the four comma-separated parts read, and
                ' a value with fewer than four parts throws into the Catch.
                objPdfCell.PaddingTop = CType(MyDataRow.Item("CellPadding").ToString.Split(","c)(1), Single)
                objPdfCell.PaddingRight = CType(MyDataRow.Item("CellPadding").ToString.Split(","c)(2), Single)
                objPdfCell.PaddingBottom = CType(MyDataRow.Item("CellPadding").ToString.Split(","c)(3), Single)
            End If

            ' Cell Height
            If Not objTable Is Nothing Then
                ' A cell that stacks several controls takes the inner table's TotalHeight.
                ' Otherwise a CellHeight of "0" leaves the height automatic, and any other value
                ' fixes it in points.
                objPdfCell.FixedHeight = objTable.TotalHeight
            Else
                If MyDataRow.Item("CellHeight").ToString <> "0" Then
                    objPdfCell.FixedHeight = CType(MyDataRow.Item("CellHeight"), Single)
                End If
            End If
            ' Cell BackGround color
            objPdfCell.BackgroundColor = New BaseColor(System.Drawing.Color.FromName(MyDataRow.Item("CellBgColor")))

            ' Merge Row 
            If MyDataRow.Item("ColSpan") > 0 Then
                ' The background colour above is read by name through Color.FromName, unlike
                ' control colours, which go through FromHtml. Spans apply only when above zero;
                ' Val turns the stored value into a number, so "2" spans two columns.
                objPdfCell.Colspan = Val(MyDataRow.Item("ColSpan"))
            End If

            If MyDataRow.Item("RowSpan") > 0 Then
                objPdfCell.Rowspan = Val(MyDataRow.Item("RowSpan"))
            End If

        Catch ex As Exception
            ' The cell keeps what was built before the failure (a cell without controls stays empty), so
            ' CreateTable still gets a cell for its place.
            WriteErrorLogFile("CreatePDFCell" & vbCrLf & ex.Message)
        End Try

        ' Return Pdf Cell
        Return objPdfCell

    End Function

    ' Function to Get Report Section
    Public Function GetReportSection(ByVal intSection As Integer) As String

        ' Starts empty, so a section value not matched below returns an empty string; each check
        ' is separate, and the last one that matches wins.
        GetReportSection = String.Empty

        If intSection = modStructures.Section.PageHeader Then
            GetReportSection = "PH"
        End If
        If intSection = modStructures.Section.PageHeaderLeft Then
            GetReportSection = "PHL"
        End If
        If intSection = modStructures.Section.PageHeaderRight Then
            GetReportSection = "PHR"
        End If
        If intSection = modStructures.Section.ReportHeader Then
            GetReportSection = "RH"
        End If
        If intSection = modStructures.Section.Details Then
            GetReportSection = "DS"
        End If
        If intSection = modStructures.Section.ReportFooter Then
            GetReportSection = "RF"
        End If
        If intSection = modStructures.Section.PageFooter Then
            GetReportSection = "PF"
        End If

    End Function

    ' Function Get Enum Cell Border
    Public Function GetEnumCellBorder(ByVal CellBorder As Integer) As modStructures.Cell_Border

        ' Starts from the enum member whose value is 0. Only 0, 1, 2, 4, 8 and 15 are translated,
        ' so a combination such as 3 also comes back as that zero member.
        GetEnumCellBorder = CType(0, modStructures.Cell_Border)
        If CellBorder = 0 Then
            GetEnumCellBorder = modStructures.Cell_Border.NO_BORDER
        End If
        If CellBorder = 1 Then
            GetEnumCellBorder = modStructures.Cell_Border.LEFT_BORDER
        End If
        If CellBorder = 2 Then
            GetEnumCellBorder = modStructures.Cell_Border.TOP_BORDER
        End If
        If CellBorder = 4 Then
            GetEnumCellBorder = modStructures.Cell_Border.RIGHT_BORDER
        End If
        If CellBorder = 8 Then
            GetEnumCellBorder = modStructures.Cell_Border.BOTTOM_BORDER
        End If
        If CellBorder = 15 Then
            GetEnumCellBorder = modStructures.Cell_Border.BOX
        End If

    End Function

    ' Function Get Enum Summary Display
    Public Function GetEnumSummaryDisplay(ByVal SummaryDisplay As String) As modStructures.Summary_Display
        ' Codes are matched exactly and case-sensitively against "T", "B" and "BS"; any other
        ' text, lower case or Nothing included, gives Top_Summary.
        If SummaryDisplay = "T" Then
            Return modStructures.Summary_Display.Top
        ElseIf SummaryDisplay = "B" Then
            Return modStructures.Summary_Display.Bottom
        ElseIf SummaryDisplay = "BS" Then
            Return modStructures.Summary_Display.Bottom_Summary
        Else
            Return modStructures.Summary_Display.Top_Summary
        End If
    End Function

    ' Function Get Paper Size
    Public Function GetPaperSize(ByVal strPaperSize As String) As iTextSharp.text.Rectangle


        ' Unknown names fall back to A4. Names must match exactly in upper case, e.g. "LETTER",
        ' and the ARCH sizes are spelled with an underscore, as in "ARCH_A".
        GetPaperSize = PageSize.A4
        If strPaperSize = "_11X17" Then
            GetPaperSize = PageSize._11X17
        End If
        If strPaperSize = "A0" Then
            GetPaperSize = PageSize.A0
        End If
        If strPaperSize = "A1" Then
            GetPaperSize = PageSize.A1
        End If
        If strPaperSize = "A10" Then
            GetPaperSize = PageSize.A10
        End If
        If strPaperSize = "A2" Then
            GetPaperSize = PageSize.A2
        End If
        If strPaperSize = "A3" Then
            GetPaperSize = PageSize.A3
        End If
        If strPaperSize = "A4" Then
            GetPaperSize = PageSize.A4
        End If
        If strPaperSize = "A5" Then
            GetPaperSize = PageSize.A5
        End If
        If strPaperSize = "A6" Then
            GetPaperSize = PageSize.A6
        End If
        If strPaperSize = "A7" Then
            GetPaperSize = PageSize.A7
        End If
        If strPaperSize = "A8" Then
            GetPaperSize = PageSize.A8
        End If
        If strPaperSize = "A9" Then
            GetPaperSize = PageSize.A9
        End If
        If strPaperSize = "ARCH_A" Then
            GetPaperSize = PageSize.ArchA
        End If
        If strPaperSize = "ARCH_B" Then
            GetPaperSize = PageSize.ArchB
        End If
        If strPaperSize = "ARCH_C" Then
            GetPaperSize = PageSize.ArchC
        End If
        If strPaperSize = "ARCH_D" Then
            GetPaperSize = PageSize.ArchD
        End If
        If strPaperSize = "ARCH_E" Then
            GetPaperSize = PageSize.ArchE
        End If
        If strPaperSize = "B0" Then
            GetPaperSize = PageSize.B0
        End If
        If strPaperSize = "B1" Then
            GetPaperSize = PageSize.B1
        End If
        If strPaperSize = "B10" Then
            GetPaperSize = PageSize.B10
        End If
        If strPaperSize = "B2" Then
            GetPaperSize = PageSize.B2
        End If
        If strPaperSize = "B3" Then
            GetPaperSize = PageSize.B3
        End If
        If strPaperSize = "B4" Then
            GetPaperSize = PageSize.B4
        End If
        If strPaperSize = "B5" Then
            GetPaperSize = PageSize.B5
        End If
        If strPaperSize = "B6" Then
            GetPaperSize = PageSize.B6
        End If
        If strPaperSize = "B7" Then
            GetPaperSize = PageSize.B7
        End If
        If strPaperSize = "B8" Then
            GetPaperSize = PageSize.B8
        End If
        If strPaperSize = "B9" Then
            GetPaperSize = PageSize.B9
        End If
        If strPaperSize = "CROWN_OCTAVO" Then
            GetPaperSize = PageSize.CrownOctavo
        End If
        If strPaperSize = "CROWN_QUARTO" Then
            GetPaperSize = PageSize.CrownQuarto
        End If
        If strPaperSize = "DEMY_OCTAVO" Then
            GetPaperSize = PageSize.DemyOctavo
        End If
        If strPaperSize = "DEMY_QUARTO" Then
            GetPaperSize = PageSize.DemyQuarto
        End If
        If strPaperSize = "EXECUTIVE" Then
            GetPaperSize = PageSize.EXECUTIVE
        End If
        If strPaperSize = "FLSA" Then
            GetPaperSize = PageSize.FLSA
        End If
        If strPaperSize = "FLSE" Then
            GetPaperSize = PageSize.FLSE
        End If
        If strPaperSize = "HALFLETTER" Then
            GetPaperSize = PageSize.HALFLETTER
        End If
        If strPaperSize = "LEDGER" Then
            GetPaperSize = PageSize.LEDGER
        End If
        If strPaperSize = "LEGAL" Then
            GetPaperSize = PageSize.LEGAL
        End If
        If strPaperSize = "LETTER" Then
            GetPaperSize = PageSize.LETTER
        End If
        If strPaperSize = "NOTE" Then
            GetPaperSize = PageSize.NOTE
        End If

    End Function

    ' Function Get Enum Table Width Type

    Public Function GetEnumTableWidthType(ByVal TableWidthType As String) As modStructures.Table_Width_Type

        ' Only "D" selects User_Defined; every other value means Auto.
        If TableWidthType = "D" Then
            Return modStructures.Table_Width_Type.User_Defined
        Else
            Return modStructures.Table_Width_Type.Auto
        End If

    End Function

    ''' <summary>
    ''' Logs in two places. It first writes to the web application's PdfReport\Log.txt, which is
    ''' skipped silently when there is no HTTP context or the write fails. It then writes the
    ''' message, upper-cased, to a .txt file beside the current PDF.
    ''' </summary>
    Public Sub WriteErrorLogFile(ByVal strMsg As String)
        Try
            Dim objSw As System.IO.StreamWriter
            Dim strFileName As String

            Try
                Dim FilePath As String = System.Web.HttpContext.Current.Server.MapPath("~\PdfReport\Log.txt")
                If System.IO.File.Exists(FilePath) Then
                    objSw = System.IO.File.AppendText(FilePath)
                Else
                    objSw = System.IO.File.CreateText(FilePath)
                End If
                objSw.WriteLine(strMsg)
                objSw.Close()
            Catch ex As Exception

            End Try

            ' With no current PDF path, a new one is made through CreatePDFFileName, which also
            ' runs that method's folder clean-up before the log is written.
            If pdfPath = String.Empty OrElse pdfPath Is Nothing Then
                pdfPath = CreatePDFFileName(Nothing)
            End If

            If Not pdfPath Is Nothing Then
                If pdfPath <> String.Empty Then
                    ' The log takes the report's name with ".pdf" replaced by ".txt", so
                    ' "_140509.pdf" becomes "_140509.txt".
                    strFileName = pdfPath.ToString.Replace(".pdf", ".txt")
                End If
            End If

            ' Any failure in this part, a missing file name included, is swallowed by the outer
            ' Catch, so logging never raises an error to its caller.
            If System.IO.File.Exists(strFileName) Then
                objSw = System.IO.File.AppendText(strFileName)
            Else
                objSw = System.IO.File.CreateText(strFileName)
            End If
            objSw.WriteLine(strMsg.ToUpper)
            objSw.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub WriteErrorLogFileXml_Backup(ByVal strMsg As String, ByVal strSection As String)

        ' Keeps one XML log per day in the executable's PdfReport folder, named ErrorLog_ plus
        ' yyyyMMdd. Each call appends one ErrorLogFile entry and then removes the file dated
        ' exactly seven days earlier.
        Dim XmlDoc As XDocument
        Dim XmlWriter As System.Xml.XmlWriter = Nothing
        Try
            'Create Folder If Not Exists
            If Not Directory.Exists(Application.StartupPath & "\PdfReport\") Then
                Directory.CreateDirectory(Application.StartupPath & "\PdfReport\")
            End If

            'Create day wise error log xml file
            If Not System.IO.File.Exists(Application.StartupPath & "\PdfReport\\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml") Then

                ' A new day's file starts with an empty ErrorLog root, so XDocument.Load below
                ' always finds a root element to append to.
                Dim xml_settings As New System.Xml.XmlWriterSettings()
                xml_settings.Indent = True
                XmlWriter = System.Xml.XmlWriter.Create(Application.StartupPath & "\PdfReport\\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml")
                With XmlWriter
                    .WriteStartDocument(True)
                    .WriteStartElement("ErrorLog")
                    .WriteEndElement()
                    .WriteEndDocument()
                    .Close()
                End With
            End If

            ' The whole day's file is loaded and saved again on every call, so each call costs
            ' more as that day's entries accumulate.
            XmlDoc = XDocument.Load(Application.StartupPath & "\PdfReport\\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml")

            'Create element e.g. <item></item> 
            Dim el As New XElement("ErrorLogFile")
            ' Each entry records the time through TranslateDateTime, the caller's section text and
            ' the message.
            el.Add(New XElement("LogDateTime", TranslateDateTime(Now)))
            el.Add(New XElement("Section", strSection))
            el.Add(New XElement("Error", strMsg))
            XmlDoc.Root.Add(el)
            XmlDoc.Save(Application.StartupPath & "\PdfReport\\ErrorLog_" & Date.Now.ToString("yyyyMMdd") & ".xml")

            'Delete the log file of seven days ago
            If System.IO.File.Exists(Application.StartupPath & "\PdfReport\\ErrorLog_" & Now.AddDays(-7).ToString("yyyyMMdd") & ".xml") Then
                ' Only the file from exactly one week back is deleted; files from days on which no
                ' call happened are left in place.
                System.IO.File.Delete(Application.StartupPath & "\PdfReport\\ErrorLog_" & Now.AddDays(-7).ToString("yyyyMMdd") & ".xml")
            End If

        Catch ex As Exception

        Finally

            ' The writer is already closed on the creation path; this releases it if an exception
            ' interrupted creation.
            If XmlWriter IsNot Nothing Then
                XmlWriter.Dispose()
                XmlWriter.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Writes the schema and rows of the first table in dt's DataSet to Test_Sh.xml and Test.xml in
    ''' the executable's PdfReport folder, then loads both into a new DataTable local to this
    ''' method.
    ''' </summary>
    Public Sub XMLTODATATABLE(ByVal dt As DataTable)

        Dim DS As New DataSet
        Dim dt2 As DataTable
        ' dt must belong to a DataSet: this lookup and GetXml sit outside the Try, so a table with
        ' no DataSet throws to the caller.
        DS = dt.DataSet
        Dim str As String = DS.GetXml


        dt2 = New DataTable
        Try

            ' Passing True writes the hierarchy of related tables too; any file or schema error is
            ' ignored.
            DS.Tables(0).WriteXmlSchema(Application.StartupPath & "\PdfReport\\Test_Sh.xml", True)
            DS.Tables(0).WriteXml(Application.StartupPath & "\PdfReport\\Test.xml", True)
            dt2.ReadXmlSchema(Application.StartupPath & "\PdfReport\\Test_Sh.xml")
            dt2.ReadXml(Application.StartupPath & "\PdfReport\\Test.xml")
        Catch ex As Exception
        End Try

    End Sub

    ' Funciton Format Date Time
    Dim strDate As String = String.Empty
    ''' <summary>
    ''' Working pieces for FormatDateTime kept at module level. Each call clears them before use, so
    ''' two calls running at once would overwrite each other's values.
    ''' </summary>
    Dim strMonth As String = String.Empty
    Dim strYear As String = String.Empty
    Dim strHour As String = String.Empty
    Dim strMin As String = String.Empty
    Dim strSec As String = String.Empty
    Dim strChar As String = String.Empty
    Dim dtValue As DateTime
    Dim strSplit() As String

    ''' <summary>
    ''' Builds an intermediate "yyyy{sep}MM{sep}dd HH:mm:ss" string from the value, parses it back
    ''' with CDate and formats it with strDateFormat. The strType argument is replaced by a kind
    ''' detected from the format itself.
    ''' </summary>
    Public Function FormatDateTime(ByVal strValue As Object, Optional strDateFormat As String = "", Optional ByVal strType As String = "DTT") As String

        Dim strTempDate As String
        Dim strTempTime As String

        ' A database null returns the literal text "NUll" instead of a date.
        If IsDBNull(strValue) Then
            Return "NUll"
        End If

        ' The value passes through TranslateDateTime and is then assigned to dtValue, so it must
        ' convert to a date; nothing here catches a failed conversion.
        FormatDateTime = TranslateDateTime(strValue)
        strValue = TranslateDateTime(strValue)

        dtValue = strValue
        ' Splitting on / space - . and : decides the kind. More than three parts means date and
        ' time, e.g. "dd/MM/yyyy HH:mm" has five. Otherwise a first part containing dd, DD, M, y
        ' or Y means date only, as in "dd/MM/yyyy". Anything else means time only, as in "HH:mm".
        strSplit = strDateFormat.Split(New Char() {"/"c, " "c, "-"c, "."c, ":"c})
        If strSplit.Length > 3 Then
            strType = "DTT"
        Else
            If InStr(strSplit(0), "DD") Or InStr(strSplit(0), "dd") Or InStr(strSplit(0), "M") Or InStr(strSplit(0), "y") Or InStr(strSplit(0), "Y") Then
                strType = "DT"
            Else
                strType = "TT"
            End If
        End If

        ' Every module-level piece is cleared before building, so nothing from an earlier call
        ' leaks into this result.
        strChar = String.Empty
        strDate = String.Empty
        strMonth = String.Empty
        strYear = String.Empty
        strHour = String.Empty
        strMin = String.Empty
        strSec = String.Empty
        FormatDateTime = String.Empty

        ' The separator is the last of /, -, . and space found, checked in that order, so
        ' "dd/MM/yyyy HH:mm:ss" uses the space.
        If strDateFormat.ToString.Contains("/") Then
            strChar = "/"
        End If
        If strDateFormat.ToString.Contains("-") Then
            strChar = "-"
        End If
        If strDateFormat.ToString.Contains(".") Then
            strChar = "."
        End If
        If strDateFormat.ToString.Contains(" ") Then
            strChar = " "
        End If

        ' Day and month are zero-padded to two digits and joined year first, so day 5 of month 3
        ' with "/" gives the year followed by "/03/05".
        If strType = "DT" Or strType = "DTT" Or strType = "DTS" Then
            If dtValue.Day.ToString.Length < 2 Then
                strDate = "0"
            End If
            strDate = strDate & dtValue.Day.ToString
            If dtValue.Month.ToString.Length < 2 Then
                strMonth = "0"
            End If
            strMonth = strMonth & dtValue.Month.ToString
            strYear = dtValue.Year.ToString
            strTempDate = strYear & strChar & strMonth & strChar & strDate
        End If

        ' Hour, minute and second are padded the same way and always joined with colons, so
        ' 7:04:09 becomes "07:04:09".
        If strType = "TT" Or strType = "DTT" Or strType = "DTS" Then
            If dtValue.Hour.ToString.Length < 2 Then
                strHour = "0"
            End If
            strHour = strHour & dtValue.Hour.ToString
            If dtValue.Minute.ToString.Length < 2 Then
                strMin = "0"
            End If
            strMin = strMin & dtValue.Minute.ToString
            If dtValue.Second.ToString.Length < 2 Then
                strSec = "0"
            End If
            strSec = strSec & dtValue.Second.ToString

            strTempTime = strHour & ":" & strMin & ":" & strSec
        End If

        ' Date-only and date-and-time results are formatted with the invariant culture, so month
        ' names and AM/PM markers come out in English whatever the machine's culture.
        If strType = "DT" Then
            Return CDate(strTempDate).ToString(strDateFormat, CultureInfo.InvariantCulture)
        ElseIf strType = "TT" Then

            ' Time-only formats are matched from a fixed list, and the twelve-hour ones gain an
            ' AM/PM suffix, so "hh:mm" for 19:30 gives "07:30 PM". A format not in the list
            ' returns the padded HH:mm:ss text unchanged.
            If strDateFormat = "HH:mm:ss" Then
                strTempTime = CDate(strTempTime).ToString("HH:mm:ss")
            ElseIf strDateFormat = "HH:mm" Then
                strTempTime = CDate(strTempTime).ToString("HH:mm")
            ElseIf strDateFormat = "hh:mm:ss" Then
                strTempTime = CDate(strTempTime).ToString("hh:mm:ss tt", CultureInfo.InvariantCulture)
            ElseIf strDateFormat = "hh:mm" Then
                strTempTime = CDate(strTempTime).ToString("hh:mm tt", CultureInfo.InvariantCulture)
            ElseIf strDateFormat = "HHmm" Then
                strTempTime = CDate(strTempTime).ToString("HHmm", CultureInfo.InvariantCulture)
            ElseIf strDateFormat = "HHmmss" Then
                strTempTime = CDate(strTempTime).ToString("HHmmss", CultureInfo.InvariantCulture)
            ElseIf strDateFormat = "hhmm" Then
                strTempTime = CDate(strTempTime).ToString("hhmm tt", CultureInfo.InvariantCulture)
            ElseIf strDateFormat = "hhmmss" Then
                strTempTime = CDate(strTempTime).ToString("hhmmss tt", CultureInfo.InvariantCulture)
            End If
            FormatDateTime = strTempTime
        Else
            Return CDate(strTempDate & " " & strTempTime).ToString(strDateFormat, CultureInfo.InvariantCulture)
        End If

        ' Reached only on the time-only path; the other two kinds return earlier.
        Return FormatDateTime

    End Function

    ''' <summary>
    ''' Field(Of String) yields Nothing for a null cell and throws for a column whose values are not
    ''' strings; unlike the date version, errors are not logged here.
    ''' </summary>
    Public Function ColumnToStringArray(ByVal dataTable As DataTable, ByVal columnIndex As Integer) As String()
        Dim query = From row In dataTable Let autoComplete = row.Field(Of String)(columnIndex) Select autoComplete
        Return query.ToArray
    End Function
    Public Function ColumnToDateTimeArray(ByVal dataTable As DataTable, ByVal columnIndex As Integer) As Date()
        Try
            ' Field(Of Date) throws on a null cell because Date cannot hold Nothing; the failure
            ' is logged with the method name and rethrown.
            Dim query = From row In dataTable Let autoComplete = row.Field(Of Date)(columnIndex) Select autoComplete
            Return query.ToArray
        Catch ex As Exception
            WriteErrorLogFile("ColumnToDateTimeArray" & vbCrLf & ex.Message)
            Throw
        End Try

    End Function
    Public Function ColumnToNumberArray(ByVal dataTable As DataTable, ByVal columnIndex As Integer) As String()
        ' A number column (a logged Double) is read as its text, as DoubleConverter parses it.
        Dim query = From row In dataTable Let autoComplete = Convert.ToString(row(columnIndex)) Select autoComplete
        Return query.ToArray
    End Function

    ''' <summary>
    ''' Parses with the current culture and returns 0 for text that does not parse, so "abc" and a
    ''' real zero look the same to the caller.
    ''' </summary>
    Public Function DoubleConverter(ByVal text As String) As Double
        Dim number As Double = 0
        Double.TryParse(text, number)
        Return number
    End Function


    ''' <summary>
    ''' Splits the distance between two moments into whole years, months, days, hours and minutes.
    ''' Argument order does not matter, because the later moment is swapped into d1.
    ''' </summary>
    Public Sub TimeSpanToDateParts(ByVal d1 As DateTime, ByVal d2 As DateTime, ByRef years As Integer, ByRef months As Integer, ByRef days As Integer, ByRef hours As Integer, ByRef minutes As Integer)

        Dim span As TimeSpan

        ' determine which Date is higher and swap values if necessary
        If DateTime.Compare(d1, d2) < 0 Then
            Dim tempDate As DateTime = d2
            d2 = d1
            d1 = tempDate
        End If

        ' for timespans, we don't need fancy formatting
        span = d1 - d2

        ' determine the number of months between the Dates
        months = 12 * (d1.Year - d2.Year) + (d1.Month - d2.Month)
        ' subtract a month if we haven't reached the needed day of the month
        If d1.CompareTo(d2.AddMonths(months).AddMilliseconds(-500)) <= 0 Then
            ' From day 10 08:00 to day 5 of the next month at 06:00, the raw count is 1. Day 10
            ' 08:00 of the later month, less half a second, falls after the end, so the count
            ' drops to 0. The half second keeps an end exactly on the anniversary counted as a
            ' full month.
            months -= 1
        End If

        ' calculate the number of years in the month span with integer division
        years = months \ 12

        ' subtract the years from the month span so we're left with the correct
        ' number of months when we subtract the Date by adding months
        months -= years * 12

        ' calculate the number of days since the last month anniversary
        If months = 0 AndAlso years = 0 Then
            ' With no whole month, days is simply the span's whole days. In the example above,
            ' after a 30-day month, the span is 25 days less 2 hours, giving 24 days and 22 hours.
            days = span.Days
        Else
            ' we need to find the number of days in between d1 and d2 if we
            ' add the proper number of months
            Dim loopDate1 As New DateTime(d1.Year, d1.Month, d1.Day)
            ' Both ends are cut to midnight, so the calendar difference ignores the time of day.
            ' If that difference exceeds the span's whole days, the later end is moved back one
            ' month before subtracting.
            Dim loopDate2 As New DateTime(d2.Year, d2.Month, d2.Day)
            Dim lastMonthDayDifference As Integer = (loopDate1 - loopDate2).TotalDays
            ' if the difference between dates is larger than the timespan, subtract a month
            If lastMonthDayDifference > span.Days Then
                lastMonthDayDifference = (loopDate1.AddMonths(-1) - loopDate2).TotalDays
            End If
            ' the final days difference will be the difference from the last month anniversary
            days = span.Days - lastMonthDayDifference
        End If

        ' those parts of the timespan aren't affected by the Date
        hours = span.Hours
        minutes = span.Minutes

    End Sub

    ''' <summary>
    ''' Reports CurrentRecord as a percentage of TotalRecord through the worker, so 25 of 200 gives
    ''' (25 / 200) * 100 = 12.5 before it is stored in lngProgress. The worker must allow progress
    ''' reporting, or ReportProgress throws; any exception here is swallowed.
    ''' </summary>
    Public Sub UpdateProgressBar(CurrentRecord As Long, TotalRecord As Long, objBackgroundWorker As BackgroundWorker)

        ' A missing worker makes the call a silent no-op.
        If objBackgroundWorker Is Nothing Then Return

        Try
            lngProgress = (CurrentRecord / TotalRecord) * 100
            objBackgroundWorker.ReportProgress(lngProgress)
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Looks strData up in rules written as "from|to" and separated by "^", so "0|Off^1|On" turns
    ''' "1" into "On". The first exact, case-sensitive match wins, and unmatched data comes back
    ''' unchanged.
    ''' </summary>
    Private Function ReplaceCondition(ByVal strReplaceCondtion As String, ByVal strData As String) As String


        Try

            Dim strDefect() As String = Nothing
            Dim strTemp() As String = Nothing
            Dim TempValue As String = String.Empty
            TempValue = strData
            strDefect = strReplaceCondtion.ToString.Split("^"c)
            For iDefect As Integer = 0 To strDefect.Length - 1
                strTemp = strDefect(iDefect).Split("|"c)
                ' A matching rule without a "|" part throws on the index, and the Catch returns
                ' the original data.
                If strData = strTemp(0) Then
                    TempValue = strTemp(1)
                    Exit For
                End If
            Next
            ReplaceCondition = TempValue
        Catch ex As Exception
            ReplaceCondition = strData
        End Try

    End Function

    ''' <summary>
    ''' Evaluates formula with ADO.NET's DataColumn expression engine. input goes into a column
    ''' named Condition of type T, and the formula, which can refer to Condition, computes a column
    ''' of type K. With T Double, K Boolean, input 5 and "Condition &gt; 3", the result is True.
    ''' </summary>
    Public Function EvaluateExpression(Of T, K)(ByVal input As T, ByVal formula As String) As K
        Try
            Dim conditionCol As New DataColumn()
            With conditionCol
                .DataType = GetType(T)
                .ColumnName = "Condition"
            End With

            Dim expressionCol As New DataColumn()
            With expressionCol
                .DataType = GetType(K)
                .ColumnName = "Expression"
                .Expression = formula
            End With

            Dim table As New DataTable
            With table.Columns
                .Add(conditionCol)
                .Add(expressionCol)
            End With

            Dim dr = table.NewRow()
            dr.SetField("Condition", input)

            table.Rows.Add(dr)

            Return dr.Field(Of K)("Expression")

        Catch ex As Exception
            ' A bad formula, or a result that does not convert to K, is logged, and K's default
            ' (False, 0 or Nothing) is returned, which callers cannot tell apart from a real
            ' result.
            WriteErrorLogFile("EvaluateExpression" & vbCrLf & ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The input is wrapped in parentheses, numbers go on one stack and operators on another. Each
    ''' ')' applies every operator currently stacked, newest first, with no precedence between them.
    ''' </summary>
    Public Function Evaluate(ByVal input As String) As Double
        Dim mathText As String = "(" & input & ")"
        Dim operators As Stack(Of String) = New Stack(Of String)()
        Dim values As Stack(Of Double) = New Stack(Of Double)()

        ' Loop for entire math string
        For i As Integer = 0 To mathText.Length - 1
            Dim s As String = mathText.Substring(i, 1)
            ' "sqrt" is read as one token; adding 3 here plus the loop's own step moves past all
            ' four letters.
            If mathText.Substring(i).StartsWith("sqrt") Then
                s = "sqrt"
                i += 3
            End If
            If s.Equals("(") Then
                'Ignore
            ElseIf s.Equals("+") Then
                operators.Push(s)
            ElseIf s.Equals("-") Then
                operators.Push(s)
            ElseIf s.Equals("*") Then
                operators.Push(s)
            ElseIf s.Equals("/") Then
                operators.Push(s)
            ElseIf s.Equals("sqrt") Then
                operators.Push(s)
            ElseIf s.Equals(")") Then
                ' The count is taken before popping, so each ')' drains every operator pushed so
                ' far, not only those since its '('. For example, "2*3+4" gives 3+4 = 7, then 2*7
                ' = 14, and "sqrt(16)" gives 4.
                Dim count As Integer = operators.Count
                While count > 0
                    Dim op As String = operators.Pop()
                    ' For a binary operator v is the right operand and the next pop gives the left
                    ' one, so "8-3" is 8 - 3 = 5; sqrt uses only v.
                    Dim v As Double = values.Pop()

                    If op.Equals("+") Then
                        v = values.Pop() + v
                    ElseIf op.Equals("-") Then
                        v = values.Pop() - v
                    ElseIf op.Equals("*") Then
                        v = values.Pop() * v
                    ElseIf op.Equals("/") Then
                        v = values.Pop() / v
                    ElseIf op.Equals("sqrt") Then
                        v = Math.Sqrt(v)
                    End If
                    values.Push(v)
                    count -= 1
                End While
            Else
                ' Only a digit starts a number. Following digits and dots are gathered and parsed
                ' with the invariant culture, so "12.5" is one value. '-' is always pushed as an
                ' operator, and other characters such as spaces are skipped.
                If IsNumeric(s) Then
                    Dim j As Integer = i
                    While j + 1 < mathText.Length AndAlso (Char.IsDigit(mathText(j + 1)) OrElse mathText(j + 1) = "."c)
                        j += 1
                    End While
                    values.Push(Double.Parse(mathText.Substring(i, j - i + 1), CultureInfo.InvariantCulture))
                    i = j
                End If
            End If
        Next
        ' The last value left is the result; an input with no numbers leaves the stack empty, and
        ' this pop throws.
        Return values.Pop()
    End Function

    ''' <summary>
    ''' Fills placeholders in a query template from the first row of ReportFormDataTable with one
    ''' plain text replacement per token. Date and time tokens go through TranslateDateTime, and
    ''' other values through ReplaceStr1.
    ''' </summary>
    Public Function CustomQuery(ByVal strCustomQuery As String) As String
        strQuery = strCustomQuery
        ' Date tokens and most text tokens are wrapped in single quotes here, so the template must
        ' not quote them itself, e.g. "WHERE T >= {FromDateTime}".
        strQuery = strQuery.Replace("{FromDateTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("FromDateTime")) & "'")
        strQuery = strQuery.Replace("{ToDateTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ToDateTime")) & "'")
        strQuery = strQuery.Replace("{ReportType}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ReportType")) & "'")
        strQuery = strQuery.Replace("{ReportName}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ReportName")) & "'")
        ' ReportCode, Unit_Code, Unit_Desc, Sub_Unit_Code, Sub_Unit_Desc and ProductCode are
        ' inserted without quotes, so the template supplies any quoting those need.
        strQuery = strQuery.Replace("{ReportCode}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("ReportCode")))
        strQuery = strQuery.Replace("{Unit_Name}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Name")) & "'")
        strQuery = strQuery.Replace("{Unit_Code}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Code")))
        strQuery = strQuery.Replace("{Unit_Desc}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("Unit_Desc")))
        strQuery = strQuery.Replace("{Sub_Unit_Name}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Name")) & "'")
        strQuery = strQuery.Replace("{Sub_Unit_Code}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Code")))
        strQuery = strQuery.Replace("{Sub_Unit_Desc}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("Sub_Unit_Desc")))
        strQuery = strQuery.Replace("{ProductName}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductName")) & "'")
        strQuery = strQuery.Replace("{ProductCode}", ReplaceStr1(ReportFormDataTable.Rows(0).Item("ProductCode")))
        strQuery = strQuery.Replace("{BatchNo}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchNo")) & "'")
        strQuery = strQuery.Replace("{BatchId}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("BatchId")) & "'")
        strQuery = strQuery.Replace("{AddOn1}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn1")) & "'")
        strQuery = strQuery.Replace("{AddOn2}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn2")) & "'")
        strQuery = strQuery.Replace("{AddOn3}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn3")) & "'")
        strQuery = strQuery.Replace("{AddOn4}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn4")) & "'")
        strQuery = strQuery.Replace("{AddOn5}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn5")) & "'")
        strQuery = strQuery.Replace("{AddOn6}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn6")) & "'")
        strQuery = strQuery.Replace("{AddOn7}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("AddOn7")) & "'")
        strQuery = strQuery.Replace("{ShiftName}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("ShiftName")) & "'")
        strQuery = strQuery.Replace("{ShiftStartTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftStartTime")) & "'")
        strQuery = strQuery.Replace("{ShiftEndTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("ShiftEndTime")) & "'")
        ' {LI} takes intLogInterval as it stands, unquoted.
        strQuery = strQuery.Replace("{LI}", intLogInterval)
        strQuery = strQuery.Replace("{BatchStartTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchStartTime")) & "'")
        strQuery = strQuery.Replace("{BatchEndTime}", "'" & TranslateDateTime(ReportFormDataTable.Rows(0).Item("BatchEndTime")) & "'")
        strQuery = strQuery.Replace("{LotNo}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("LotNo")) & "'")
        strQuery = strQuery.Replace("{LotId}", "'" & ReplaceStr1(ReportFormDataTable.Rows(0).Item("LotId")) & "'")
        Return strQuery
    End Function

    ' Indent Table
    Public Sub IndentTable(ByVal pdfDoc As Document, ByVal objDataTable As PdfPTable, ByVal objHorizontalTable As PdfPTable)

        ' IndentationLeft and IndentationRight are read as percentages of the usable width and
        ' written back as points. On a 595-point A4 page with 36-point margins, 10 gives 52.3, and
        ' the paragraph indent adds 5 for 57.3. After this call the shared values hold points.
        objParagraph = New Paragraph

        If IndentationLeft > 0 Then
            IndentationLeft = ((pdfDoc.PageSize.Width - pdfDoc.LeftMargin - pdfDoc.RightMargin) * (IndentationLeft / 100))
        End If
        If IndentationRight > 0 Then
            IndentationRight = ((pdfDoc.PageSize.Width - pdfDoc.LeftMargin - pdfDoc.RightMargin) * (IndentationRight / 100))
        End If

        If IndentationLeft > 0 Then
            objParagraph.IndentationLeft = IndentationLeft + 5
        End If
        If IndentationRight > 0 Then
            objParagraph.IndentationRight = IndentationRight + 5
        End If

        objParagraph.Add(objDataTable)

        ' With a horizontal table supplied, the data table becomes one of its cells and the
        ' indented paragraph is not added to the document; otherwise the paragraph carrying the
        ' table goes into the document.
        If Not objHorizontalTable Is Nothing Then
            objHorizontalTable.AddCell(objDataTable)
        Else
            pdfDoc.Add(objParagraph)
        End If
    End Sub

    'Kill TabTip Keyboard Application i,e, Windows Touch Keyboard
    Public Sub KillKeyBoard()
        Try
            ' Every process named TabTip is ended in turn; the first failure, such as a process
            ' that has already exited, stops the loop and is ignored.
            Dim colProcess() As Process = Process.GetProcessesByName("TabTip")
            For Each objProcess As Process In colProcess
                objProcess.Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

End Module
