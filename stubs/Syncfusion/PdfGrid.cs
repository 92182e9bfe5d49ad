// Stand-in for Syncfusion.Pdf.Grid (not served): a grid model (columns, rows, headers, cells with spans, styles,
// nested grids and images) that is laid out with an iTextSharp PdfPTable: Draw measures the rows, splits them
// over as many pages as needed and records the slices on each page.
using Syncfusion.Drawing;
using Syncfusion.Pdf.Graphics;
using iText = iTextSharp.text;
using iTextPdf = iTextSharp.text.pdf;

namespace Syncfusion.Pdf.Grid
{
    /// <summary>
    /// ToTable turns the header and body rows into one iTextSharp PdfPTable, using a taken grid to
    /// resolve spans and filling in unset column widths. Each cell's font, brush, padding and
    /// background come from the cell, row and grid styles. Each cell carries a CellEvent, which
    /// draws its background image and raises BeginCellLayout while a page is rendered. Draw on a
    /// page measures the table's rows, fits as many as the client height allows, repeats headers on
    /// continued pages when asked, and queues each slice onto that page's graphics, adding pages to
    /// the section as needed.
    /// </summary>
    public class PdfPaddings
    {
        public PdfPaddings() : this(2, 2, 2, 2) { }
        public PdfPaddings(float left, float right, float top, float bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public float Left { get; set; }
        public float Right { get; set; }
        public float Top { get; set; }
        public float Bottom { get; set; }
    }
    public class PdfBorders
    {
        public PdfPen Top { get; set; } = PdfPens.Black;
        public PdfPen Bottom { get; set; } = PdfPens.Black;
        public PdfPen Left { get; set; } = PdfPens.Black;
        public PdfPen Right { get; set; } = PdfPens.Black;
        public PdfPen All { set { Top = Bottom = Left = Right = value; } }
    }
    public class PdfGridStyle
    {
        public PdfFont Font { get; set; }
        public PdfBrush TextBrush { get; set; }
        public PdfBrush BackgroundBrush { get; set; }
        public PdfPaddings CellPadding { get; set; }
        /// <summary>
        /// CellSpacing is never read when the table is built, unlike Syncfusion, which spaces cells
        /// by it.
        /// </summary>
        public float CellSpacing { get; set; }
    }
    public class PdfGridCellStyle
    {
        public PdfFont Font { get; set; }
        public PdfBrush TextBrush { get; set; }
        public PdfBrush BackgroundBrush { get; set; }
        public PdfImage BackgroundImage { get; set; }
        public PdfBorders Borders { get; set; } = new PdfBorders();
        public PdfPaddings CellPadding { get; set; }
        public PdfStringFormat StringFormat { get; set; }
        public object Clone() => MemberwiseClone();
    }
    public class PdfGridColumn
    {
        public float Width { get; set; }
    }
    public class PdfGridColumnCollection : List<PdfGridColumn>
    {
        public PdfGridColumn Add() { var c = new PdfGridColumn(); base.Add(c); return c; }
        public void Add(int count) { for (int i = 0; i < count; i++) Add(); }
    }
    public class PdfGridCell
    {
        internal PdfGridRow Row;
        internal int Index;
        private PdfGridCellStyle style;
        public PdfGridCell() { }
        public object Value { get; set; }
        public PdfGridCellStyle Style { get => style ??= new PdfGridCellStyle(); set => style = value; }
        public int ColumnSpan { get; set; } = 1;
        public int RowSpan { get; set; } = 1;
        public PdfStringFormat StringFormat { get => Style.StringFormat; set => Style.StringFormat = value; }
        /// <summary>Width of the column(s) the cell covers.</summary>
        public float Width
        {
            get
            {
                if (Row == null) return 0;
                var cols = Row.Grid.Columns;
                float w = 0;
                for (int i = Index; i < Math.Min(cols.Count, Index + Math.Max(1, ColumnSpan)); i++) w += cols[i].Width;
                return w;
            }
        }
    }
    public class PdfGridCellCollection
    {
        private readonly PdfGridRow row;
        private readonly List<PdfGridCell> cells = new();
        internal PdfGridCellCollection(PdfGridRow row) { this.row = row; }
        private void Fill(int count) { while (cells.Count < count) cells.Add(new PdfGridCell { Row = row, Index = cells.Count }); }
        public PdfGridCell this[int index] { get { Fill(Math.Max(index + 1, row.Grid.Columns.Count)); return cells[index]; } }
        public int Count { get { Fill(row.Grid.Columns.Count); return cells.Count; } }
    }
    public class PdfGridRowStyle : PdfGridStyle { }
    public class PdfGridRow
    {
        internal PdfGrid Grid;
        public PdfGridRow(PdfGrid grid) { Grid = grid; Cells = new PdfGridCellCollection(this); }
        public PdfGridCellCollection Cells { get; }
        public float Height { get; set; }
        public PdfGridRowStyle Style { get; set; } = new PdfGridRowStyle();
    }
    public class PdfGridRowCollection : List<PdfGridRow>
    {
        private readonly PdfGrid grid;
        internal PdfGridRowCollection(PdfGrid grid) { this.grid = grid; }
        public PdfGridRow Add() { var r = new PdfGridRow(grid); base.Add(r); return r; }
    }
    public class PdfGridHeaderCollection : List<PdfGridRow>
    {
        private readonly PdfGrid grid;
        internal PdfGridHeaderCollection(PdfGrid grid) { this.grid = grid; }
        public PdfGridRow[] Add(int count)
        {
            var added = new PdfGridRow[count];
            for (int i = 0; i < count; i++) { added[i] = new PdfGridRow(grid); base.Add(added[i]); }
            return added;
        }
    }
    public class PdfGridBeginCellLayoutEventArgs : EventArgs
    {
        internal PdfGridBeginCellLayoutEventArgs(PdfGraphics g, RectangleF bounds, int rowIndex, int cellIndex, object value)
        { Graphics = g; Bounds = bounds; RowIndex = rowIndex; CellIndex = cellIndex; Value = value; }
        public PdfGraphics Graphics { get; }
        public RectangleF Bounds { get; }
        public int RowIndex { get; }
        public int CellIndex { get; }
        public object Value { get; }
        /// <summary>
        /// Skip is never read here, so setting it does not stop the cell from being drawn, unlike
        /// Syncfusion, where it skips the cell's default drawing.
        /// </summary>
        public bool Skip { get; set; }
    }
    public delegate void PdfGridBeginCellLayoutEventHandler(object sender, PdfGridBeginCellLayoutEventArgs args);
    public class PdfGridLayoutFormat : PdfLayoutFormat { }
    public class PdfGridLayoutResult : PdfLayoutResult
    {
        internal PdfGridLayoutResult(PdfPage page, RectangleF bounds) : base(page, bounds) { }
    }

    public class PdfGrid
    {
        public PdfGrid()
        {
            Columns = new PdfGridColumnCollection();
            Rows = new PdfGridRowCollection(this);
            Headers = new PdfGridHeaderCollection(this);
        }
        public PdfGridColumnCollection Columns { get; }
        public PdfGridRowCollection Rows { get; }
        public PdfGridHeaderCollection Headers { get; }
        public bool RepeatHeader { get; set; }
        public object DataMember { get; set; }
        public PdfGridStyle Style { get; set; } = new PdfGridStyle();
        public event PdfGridBeginCellLayoutEventHandler BeginCellLayout;

        private class CellEvent : iTextPdf.IPdfPCellEvent
        {
            internal PdfGrid Grid; internal PdfGridCell Cell; internal int RowIndex;
            public void CellLayout(iTextPdf.PdfPCell cell, iText.Rectangle position, iTextPdf.PdfContentByte[] canvases)
            {
                var page = RenderContext.Current;
                if (page == null) return;
                // what the handlers draw goes on the table's text layer, above the cell backgrounds
                var ctx = new RenderContext { Canvas = canvases[iTextPdf.PdfPTable.TEXTCANVAS], PageHeight = page.PageHeight, PageNumber = page.PageNumber, PageCount = page.PageCount };
                var bounds = new RectangleF(position.Left, ctx.PageHeight - position.Top, position.Width, position.Height);
                var img = Cell.Style.BackgroundImage;
                if (img != null)
                {
                    var i = img.ToImage();
                    i.ScaleAbsolute(position.Width - 1, position.Height - 1);
                    i.SetAbsolutePosition(position.Left + 0.5f, position.Bottom + 0.5f);
                    canvases[iTextPdf.PdfPTable.BACKGROUNDCANVAS].AddImage(i);
                }
                // The event is raised only while a page is rendered, after iTextSharp has laid out
                // the cell, rather than during Draw before each cell as in Syncfusion.
                Grid.BeginCellLayout?.Invoke(Grid, new PdfGridBeginCellLayoutEventArgs(new PdfGraphics(ctx, new SizeF(bounds.Width, bounds.Height)), bounds, RowIndex, Cell.Index, Cell.Value));
            }
        }

        private IEnumerable<PdfGridRow> AllRows => Headers.Concat(Rows);

        private static PdfGridCellStyle DefaultStyle = new PdfGridCellStyle();

        /// <summary>Builds the iTextSharp table for the given width (absolute when locked, else relative to the cell it fills).</summary>
        internal iTextPdf.PdfPTable ToTable(float width, bool locked)
        {
            int n = Math.Max(1, Columns.Count);
            float[] widths = new float[n];
            float set = Columns.Where(c => c.Width > 0).Sum(c => c.Width);
            int unset = Columns.Count(c => c.Width <= 0);
            float rest = unset > 0 ? Math.Max(width - set, unset * 10f) / unset : 0;
            for (int i = 0; i < n; i++) widths[i] = i < Columns.Count && Columns[i].Width > 0 ? Columns[i].Width : (rest > 0 ? rest : 10f);
            var t = new iTextPdf.PdfPTable(n);
            t.SetWidths(widths);
            if (locked) { t.TotalWidth = widths.Sum(); t.LockedWidth = true; }
            else t.WidthPercentage = 100;
            t.SplitLate = false;
            var rows = AllRows.ToList();
            var taken = new bool[rows.Count + 1, n];
            for (int r = 0; r < rows.Count; r++)
            {
                var row = rows[r];
                int added = 0;
                for (int c = 0; c < n; c++)
                {
                    if (taken[r, c]) { added++; continue; }
                    var cell = row.Cells[c];
                    int cs = Math.Max(1, Math.Min(cell.ColumnSpan, n - c));
                    int rs = Math.Max(1, Math.Min(cell.RowSpan, rows.Count - r));
                    for (int rr = r; rr < r + rs; rr++) for (int cc = c; cc < c + cs; cc++) taken[rr, cc] = true;
                    float cw = 0; for (int cc = c; cc < c + cs; cc++) cw += widths[cc];
                    t.AddCell(ToCell(cell, row, cs, rs, cw, r));
                    added += cs;
                    c += cs - 1;
                }
            }
            t.HeaderRows = 0;
            return t;
        }

        private iTextPdf.PdfPCell ToCell(PdfGridCell cell, PdfGridRow row, int colspan, int rowspan, float cellWidth, int rowIndex)
        {
            var st = cell.Style ?? DefaultStyle;
            var font = st.Font ?? row.Style?.Font ?? Style?.Font ?? new PdfStandardFont(PdfFontFamily.Helvetica, 8);
            var brush = st.TextBrush ?? row.Style?.TextBrush ?? Style?.TextBrush ?? PdfBrushes.Black;
            var pad = st.CellPadding ?? row.Style?.CellPadding ?? Style?.CellPadding ?? new PdfPaddings(2, 2, 2, 2);
            iTextPdf.PdfPCell pc;
            float imageHeight = 0;
            switch (cell.Value)
            {
                case PdfGrid nested:
                    pc = new iTextPdf.PdfPCell(nested.ToTable(cellWidth - pad.Left - pad.Right, false));
                    break;
                case PdfImage image:
                    var img = image.ToImage();
                    pc = new iTextPdf.PdfPCell(img, true);
                    break;
                default:
                    var phrase = new iText.Phrase(cell.Value?.ToString() ?? "", font.ToFont(brush.BrushColor));
                    pc = new iTextPdf.PdfPCell(phrase);
                    break;
            }
            if (st.BackgroundImage != null)
            {
                var bi = st.BackgroundImage.ToImage();
                if (bi.Width > 0) imageHeight = bi.Height * cellWidth / bi.Width;
            }
            pc.Colspan = colspan;
            pc.Rowspan = rowspan;
            pc.PaddingLeft = pad.Left; pc.PaddingRight = pad.Right; pc.PaddingTop = pad.Top; pc.PaddingBottom = pad.Bottom;
            pc.UseAscender = true;
            pc.UseDescender = true;
            var bg = st.BackgroundBrush ?? row.Style?.BackgroundBrush ?? Style?.BackgroundBrush;
            if (bg != null && !bg.BrushColor.IsTransparent) pc.BackgroundColor = bg.BrushColor.ToBase();
            var b = st.Borders ?? new PdfBorders();
            SetBorder(b.Top, w => pc.BorderWidthTop = w, c => pc.BorderColorTop = c);
            SetBorder(b.Bottom, w => pc.BorderWidthBottom = w, c => pc.BorderColorBottom = c);
            SetBorder(b.Left, w => pc.BorderWidthLeft = w, c => pc.BorderColorLeft = c);
            SetBorder(b.Right, w => pc.BorderWidthRight = w, c => pc.BorderColorRight = c);
            var fmt = st.StringFormat;
            if (fmt != null)
            {
                pc.HorizontalAlignment = fmt.Alignment switch { PdfTextAlignment.Center => iText.Element.ALIGN_CENTER, PdfTextAlignment.Right => iText.Element.ALIGN_RIGHT, PdfTextAlignment.Justify => iText.Element.ALIGN_JUSTIFIED, _ => iText.Element.ALIGN_LEFT };
                pc.VerticalAlignment = fmt.LineAlignment switch { PdfVerticalAlignment.Middle => iText.Element.ALIGN_MIDDLE, PdfVerticalAlignment.Bottom => iText.Element.ALIGN_BOTTOM, _ => iText.Element.ALIGN_TOP };
                pc.NoWrap = fmt.WordWrap == PdfWordWrapType.None;
            }
            float h = row.Height > 0 ? row.Height : imageHeight;
            if (h > 0) pc.MinimumHeight = h;
            pc.CellEvent = new CellEvent { Grid = this, Cell = cell, RowIndex = rowIndex };
            return pc;
        }

        private static void SetBorder(PdfPen pen, Action<float> width, Action<iText.BaseColor> color)
        {
            if (pen == null || pen.Color.IsTransparent || pen.Width <= 0) { width(0); return; }
            width(pen.Width * 0.5f);
            color(pen.Color.ToBase());
        }

        /// <summary>Draws the grid at a fixed place of a page template or page graphics (no page breaks).</summary>
        public void Draw(PdfGraphics graphics, PointF location)
        {
            var t = ToTable(Math.Max(10, graphics.Size.Width - location.X), true);
            float tx = graphics.Tx, ty = graphics.Ty;
            graphics.Add(ctx =>
            {
                var (px, py) = graphics.ToPage(location.X, location.Y, tx, ty, 0);
                t.WriteSelectedRows(0, -1, px, ctx.PageHeight - py, ctx.Canvas);
            });
        }

        /// <summary>Draws the grid on the page from the location on, adding pages to the page's section while rows remain.</summary>
        public PdfGridLayoutResult Draw(PdfPage page, PointF location, PdfGridLayoutFormat format)
        {
            // The format argument is ignored: the grid always paginates onto new pages of the
            // section, unlike Syncfusion, where PdfGridLayoutFormat can limit layout to one page
            // or set how it breaks.
            var client = page.GetClientSize();
            var t = ToTable(Math.Max(10, client.Width - location.X), true);
            int total = t.Rows.Count, headers = Headers.Count;
            float headerHeight = 0;
            for (int i = 0; i < headers && i < total; i++) headerHeight += t.GetRowHeight(i);
            var current = page;
            float y = location.Y;
            var bounds = new RectangleF(location.X, y, t.TotalWidth, 0);
            int next = 0;
            bool continued = false;
            while (next < total)
            {
                float h = 0;
                if (continued && RepeatHeader && headers > 0 && next >= headers) { DrawRows(current, t, 0, headers, location.X, y); h = headerHeight; }
                int start = next;
                while (next < total && y + h + t.GetRowHeight(next) <= client.Height) { h += t.GetRowHeight(next); next++; }
                if (next == start)
                {
                    // nothing fits below what is already on the page: the grid starts on a new page
                    if (y > 0 && !continued) { current = current.Section.Pages.Add(); y = 0; continued = true; continue; }
                    h += t.GetRowHeight(next); next++;
                }
                DrawRows(current, t, start, next, location.X, y + h - RowsHeight(t, start, next));
                bounds = new RectangleF(location.X, y, t.TotalWidth, h);
                if (next < total) { current = current.Section.Pages.Add(); y = 0; continued = true; }
            }
            return new PdfGridLayoutResult(current, bounds);
        }
        private static float RowsHeight(iTextPdf.PdfPTable t, int from, int to) { float h = 0; for (int i = from; i < to; i++) h += t.GetRowHeight(i); return h; }
        private static void DrawRows(PdfPage page, iTextPdf.PdfPTable t, int from, int to, float x, float y)
        {
            var g = page.Graphics;
            g.Add(ctx =>
            {
                var (px, py) = g.ToPage(x, y, 0, 0, 0);
                t.WriteSelectedRows(from, to, px, ctx.PageHeight - py, ctx.Canvas);
            });
        }
    }
}
