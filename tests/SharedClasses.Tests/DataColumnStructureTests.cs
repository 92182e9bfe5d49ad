#if NETFRAMEWORK
// System.Drawing.Font exists only on Windows under .NET 10, so this runs on net48 (Mono with libgdiplus).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using ClosedXML.Excel;
using Xunit;

public class DataColumnStructureTests
{
    [Fact]
    public void ColumnsWriteASheetWithTheirFontsColoursAndBorders()
    {
        List<Data_Column_Structure> columns = new List<Data_Column_Structure>
        {
            new Data_Column_Structure { HeaderText = "Tag", ColWidth = 14, ColDataType = "S", TextAlignment = "L",
                HeaderFont = new Font("DejaVu Sans", 11, FontStyle.Bold), HeaderColor = Color.SteelBlue,
                ContentFont = new Font("DejaVu Sans", 9), ContentColor = Color.LightYellow, BorderStyle = XLBorderStyleValues.Thin },
            new Data_Column_Structure { HeaderText = "Value", ColWidth = 10, ColDataType = "N", TextAlignment = "R",
                HeaderFont = new Font("DejaVu Serif", 12, FontStyle.Italic), HeaderColor = Color.DarkGreen,
                ContentFont = new Font("DejaVu Serif", 10), ContentColor = Color.White, BorderStyle = XLBorderStyleValues.Double },
        };
        string file = Path.Combine(Path.GetTempPath(), "columns_" + Guid.NewGuid().ToString("N") + ".xlsx");

        using (XLWorkbook workbook = new XLWorkbook())
        {
            IXLWorksheet sheet = workbook.Worksheets.Add("Report");
            for (int c = 0; c < columns.Count; c++)
            {
                Data_Column_Structure column = columns[c];
                sheet.Column(c + 1).Width = column.ColWidth;
                IXLCell header = sheet.Cell(1, c + 1);
                header.Value = column.HeaderText;
                header.Style.Font.FontName = column.HeaderFont.Name;
                header.Style.Font.FontSize = column.HeaderFont.Size;
                header.Style.Font.Bold = column.HeaderFont.Bold;
                header.Style.Font.Italic = column.HeaderFont.Italic;
                header.Style.Fill.BackgroundColor = XLColor.FromColor(column.HeaderColor);
                header.Style.Border.OutsideBorder = column.BorderStyle;
                IXLCell content = sheet.Cell(2, c + 1);
                content.Value = c == 0 ? "FT101" : "2.5";
                content.Style.Font.FontName = column.ContentFont.Name;
                content.Style.Font.FontSize = column.ContentFont.Size;
                content.Style.Fill.BackgroundColor = XLColor.FromColor(column.ContentColor);
                content.Style.Border.OutsideBorder = column.BorderStyle;
                content.Style.Alignment.Horizontal = column.TextAlignment == "R" ? XLAlignmentHorizontalValues.Right : XLAlignmentHorizontalValues.Left;
            }
            workbook.SaveAs(file);
        }

        using (XLWorkbook workbook = new XLWorkbook(file))
        {
            IXLWorksheet sheet = workbook.Worksheet("Report");
            for (int c = 0; c < columns.Count; c++)
            {
                IXLCell header = sheet.Cell(1, c + 1), content = sheet.Cell(2, c + 1);
                Assert.Equal(columns[c].HeaderText, header.GetString());
                Assert.Equal(columns[c].HeaderFont.Name, header.Style.Font.FontName);
                Assert.Equal(columns[c].HeaderFont.Size, header.Style.Font.FontSize);
                Assert.Equal(columns[c].HeaderFont.Bold, header.Style.Font.Bold);
                Assert.Equal(columns[c].HeaderColor.ToArgb(), header.Style.Fill.BackgroundColor.Color.ToArgb());
                Assert.Equal(columns[c].BorderStyle, header.Style.Border.TopBorder);
                Assert.Equal(columns[c].ContentFont.Name, content.Style.Font.FontName);
                Assert.Equal(columns[c].ContentColor.ToArgb(), content.Style.Fill.BackgroundColor.Color.ToArgb());
                Assert.Equal(columns[c].BorderStyle, content.Style.Border.BottomBorder);
                Assert.Equal(columns[c].ColWidth, sheet.Column(c + 1).Width);
            }
            Assert.Equal(XLAlignmentHorizontalValues.Right, sheet.Cell(2, 2).Style.Alignment.Horizontal);
        }
    }
}
#endif
