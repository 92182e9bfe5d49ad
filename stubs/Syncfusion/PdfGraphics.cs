// Stand-in for Syncfusion.Pdf.Graphics (not served): colours, brushes, pens, fonts, images, string formats and a
// PdfGraphics that records what is drawn and replays it on an iTextSharp page when the document is saved.
using Syncfusion.Drawing;
using iText = iTextSharp.text;
using iTextPdf = iTextSharp.text.pdf;

namespace Syncfusion.Pdf.Graphics
{
    /// <summary>
    /// Colours, brushes, pens and fonts wrap iTextSharp colours and fonts, and PdfGraphics queues
    /// each drawing call as an action that captures the current translation and rotation. Replay
    /// runs that queue against a RenderContext, whose canvas and page height turn the callers'
    /// top-down coordinates into iTextSharp's bottom-up ones. A PdfGraphics built with a live
    /// context runs each action at once instead of queuing it. Automatic fields read the page
    /// number and page count from that same context when they are drawn.
    /// </summary>
    public struct PdfColor
    {
        public byte A, R, G, B;
        public PdfColor(Color c) { A = c.A; R = c.R; G = c.G; B = c.B; }
        public PdfColor(byte r, byte g, byte b) { A = 255; R = r; G = g; B = b; }
        public PdfColor(int r, int g, int b) : this((byte)r, (byte)g, (byte)b) { }
        public static implicit operator PdfColor(Color c) => new PdfColor(c);
        public static implicit operator PdfColor(System.Drawing.Color c) => new PdfColor((Color)c);
        internal bool IsTransparent => A == 0;
        internal iText.BaseColor ToBase() => new iText.BaseColor(R, G, B);
    }
    public abstract class PdfBrush { internal abstract PdfColor BrushColor { get; } }
    public class PdfSolidBrush : PdfBrush
    {
        public PdfSolidBrush(PdfColor color) { Color = color; }
        public PdfColor Color { get; set; }
        internal override PdfColor BrushColor => Color;
    }
    public static class PdfBrushes
    {
        public static PdfBrush Red => new PdfSolidBrush(Syncfusion.Drawing.Color.Red);
        public static PdfBrush Black => new PdfSolidBrush(Syncfusion.Drawing.Color.Black);
    }
    public class PdfPen
    {
        public PdfPen(PdfColor color) : this(color, 1f) { }
        public PdfPen(PdfColor color, float width) { Color = color; Width = width; }
        public PdfPen(PdfBrush brush) : this(brush.BrushColor, 1f) { }
        public PdfColor Color { get; set; }
        public float Width { get; set; }
    }
    public static class PdfPens
    {
        public static PdfPen Transparent => new PdfPen(Syncfusion.Drawing.Color.Transparent, 0);
        public static PdfPen Black => new PdfPen(Syncfusion.Drawing.Color.Black, 1);
    }

    [Flags] public enum PdfFontStyle { Regular = 0, Bold = 1, Italic = 2, Underline = 4, Strikeout = 8 }
    public enum PdfFontFamily { Helvetica, Courier, TimesRoman, Symbol, ZapfDingbats }
    public enum PdfTextAlignment { Left, Center, Right, Justify }
    public enum PdfVerticalAlignment { Top, Middle, Bottom }
    public enum PdfWordWrapType { None, Word, WordOnly, Character }

    public abstract class PdfFont
    {
        internal iTextPdf.BaseFont Base;
        public float Size { get; protected set; }
        public string Name => Base.PostscriptFontName;
        public bool Bold => (Style & PdfFontStyle.Bold) != 0;
        public PdfFontStyle Style { get; protected set; }
        public float Height => Base.GetFontDescriptor(iTextPdf.BaseFont.ASCENT, Size) - Base.GetFontDescriptor(iTextPdf.BaseFont.DESCENT, Size);
        internal float Ascent => Base.GetFontDescriptor(iTextPdf.BaseFont.ASCENT, Size);
        public SizeF MeasureString(string text) => new SizeF(Base.GetWidthPoint(text ?? "", Size), Height);
        internal iText.Font ToFont(PdfColor color)
        {
            int st = 0;
            if ((Style & PdfFontStyle.Bold) != 0) st |= iText.Font.BOLD;
            if ((Style & PdfFontStyle.Italic) != 0) st |= iText.Font.ITALIC;
            if ((Style & PdfFontStyle.Underline) != 0) st |= iText.Font.UNDERLINE;
            if ((Style & PdfFontStyle.Strikeout) != 0) st |= iText.Font.STRIKETHRU;
            return new iText.Font(Base, Size, st, color.ToBase());
        }
    }
    public class PdfStandardFont : PdfFont
    {
        public PdfStandardFont(PdfFontFamily family, float size) : this(family, size, PdfFontStyle.Regular) { }
        public PdfStandardFont(PdfFontFamily family, float size, PdfFontStyle style)
        {
            bool b = (style & PdfFontStyle.Bold) != 0, i = (style & PdfFontStyle.Italic) != 0;
            string name = family switch
            {
                PdfFontFamily.Courier => b ? (i ? iTextPdf.BaseFont.COURIER_BOLDOBLIQUE : iTextPdf.BaseFont.COURIER_BOLD) : (i ? iTextPdf.BaseFont.COURIER_OBLIQUE : iTextPdf.BaseFont.COURIER),
                PdfFontFamily.TimesRoman => b ? (i ? iTextPdf.BaseFont.TIMES_BOLDITALIC : iTextPdf.BaseFont.TIMES_BOLD) : (i ? iTextPdf.BaseFont.TIMES_ITALIC : iTextPdf.BaseFont.TIMES_ROMAN),
                PdfFontFamily.Symbol => iTextPdf.BaseFont.SYMBOL,
                PdfFontFamily.ZapfDingbats => iTextPdf.BaseFont.ZAPFDINGBATS,
                _ => b ? (i ? iTextPdf.BaseFont.HELVETICA_BOLDOBLIQUE : iTextPdf.BaseFont.HELVETICA_BOLD) : (i ? iTextPdf.BaseFont.HELVETICA_OBLIQUE : iTextPdf.BaseFont.HELVETICA),
            };
            Base = iTextPdf.BaseFont.CreateFont(name, iTextPdf.BaseFont.CP1252, iTextPdf.BaseFont.NOT_EMBEDDED);
            Size = size;
            // Bold and italic are dropped from Style once they have picked the font face, so Bold
            // reads false for a bold standard font here, unlike Syncfusion, where Style and Bold
            // keep the style that was given.
            Style = style & ~(PdfFontStyle.Bold | PdfFontStyle.Italic);
        }
    }
    public class PdfTrueTypeFont : PdfFont
    {
        private static readonly Dictionary<string, iTextPdf.BaseFont> Loaded = new();
        public PdfTrueTypeFont(Stream fontStream, float size, PdfFontStyle style)
        {
            using var ms = new MemoryStream();
            fontStream.CopyTo(ms);
            byte[] data = ms.ToArray();
            string key = data.Length + ":" + Convert.ToHexString(System.Security.Cryptography.SHA1.HashData(data));
            lock (Loaded)
            {
                if (!Loaded.TryGetValue(key, out Base))
                {
                    Base = iTextPdf.BaseFont.CreateFont("font" + Loaded.Count + ".ttf", iTextPdf.BaseFont.IDENTITY_H, iTextPdf.BaseFont.EMBEDDED, iTextPdf.BaseFont.NOT_CACHED, data, null);
                    Loaded[key] = Base;
                }
            }
            Size = size;
            Style = style;
        }
    }

    public class PdfImage
    {
        internal byte[] Data;
        internal iText.Image ToImage() => iText.Image.GetInstance(Data);
        public float Width => ToImage().Width;
        public float Height => ToImage().Height;
    }
    public class PdfBitmap : PdfImage
    {
        public PdfBitmap(Stream stream)
        {
            using var ms = new MemoryStream();
            stream.CopyTo(ms);
            Data = ms.ToArray();
        }
    }

    public class PdfStringFormat
    {
        public PdfStringFormat() { }
        public PdfStringFormat(PdfTextAlignment alignment) { Alignment = alignment; }
        public PdfTextAlignment Alignment { get; set; }
        public PdfVerticalAlignment LineAlignment { get; set; }
        public PdfWordWrapType WordWrap { get; set; } = PdfWordWrapType.Word;
    }

    public class PdfGraphicsState { internal float[] Matrix; internal float Angle; }

    /// <summary>What a page of the iTextSharp document is being drawn with while the document is saved.</summary>
    internal class RenderContext
    {
        [ThreadStatic] internal static RenderContext Current;
        internal iTextPdf.PdfContentByte Canvas;
        internal float PageHeight;
        internal int PageNumber, PageCount;
    }

    /// <summary>
    /// Drawing surface of a page or template. Coordinates run from the top-left corner downwards as the callers
    /// expect; the operations are kept and replayed on the iTextSharp page (or run at once while a page is drawn).
    /// </summary>
    public class PdfGraphics
    {
        private readonly List<Action<RenderContext>> ops = new();
        private readonly RenderContext live;
        // translation and rotation (degrees, clockwise as on screen) of the current state
        internal float Tx, Ty, Angle;
        private readonly Stack<PdfGraphicsState> states = new();
        internal PdfGraphics(SizeF size) { Size = size; }
        internal PdfGraphics(RenderContext ctx, SizeF size) { live = ctx; Size = size; }
        public SizeF Size { get; }
        public SizeF ClientSize => Size;

        internal void Add(Action<RenderContext> op) { if (live != null) op(live); else ops.Add(op); }
        internal void Replay(RenderContext ctx, float originX, float originY)
        {
            ctx.Canvas.SaveState();
            var saved = (Tx, Ty, Angle);
            foreach (var op in ops) { OriginX = originX; OriginY = originY; op(ctx); }
            (Tx, Ty, Angle) = saved;
            ctx.Canvas.RestoreState();
        }
        internal float OriginX, OriginY;

        internal (float x, float y) ToPage(float x, float y, float tx, float ty, float angle)
        {
            double a = angle * Math.PI / 180;
            float px = (float)(x * Math.Cos(a) - y * Math.Sin(a)) + tx + OriginX;
            float py = (float)(x * Math.Sin(a) + y * Math.Cos(a)) + ty + OriginY;
            return (px, py);
        }

        public PdfGraphicsState Save()
        {
            var st = new PdfGraphicsState { Matrix = new[] { Tx, Ty }, Angle = Angle };
            states.Push(st);
            Add(ctx => ctx.Canvas.SaveState());
            return st;
        }
        public void Restore()
        {
            if (states.Count == 0) return;
            var st = states.Pop();
            Tx = st.Matrix[0]; Ty = st.Matrix[1]; Angle = st.Angle;
            Add(ctx => ctx.Canvas.RestoreState());
        }
        public void Restore(PdfGraphicsState state)
        {
            while (states.Count > 0) { var st = states.Peek(); Restore(); if (st == state) break; }
        }
        public void TranslateTransform(float dx, float dy)
        {
            var p = ToPage(dx, dy, Tx, Ty, Angle);
            Tx = p.x - OriginX; Ty = p.y - OriginY;
        }
        public void RotateTransform(float angle) { Angle += angle; }
        public void SetTransparency(float alpha)
        {
            Add(ctx => ctx.Canvas.SetGState(new iTextPdf.PdfGState { FillOpacity = alpha, StrokeOpacity = alpha }));
        }
        public void DrawString(string s, PdfFont font, PdfBrush brush, PointF point)
        {
            float tx = Tx, ty = Ty, angle = Angle;
            Add(ctx =>
            {
                var (px, py) = ToPage(point.X, point.Y + font.Ascent, tx, ty, angle);
                iTextPdf.ColumnText.ShowTextAligned(ctx.Canvas, iText.Element.ALIGN_LEFT,
                    new iText.Phrase(s ?? "", font.ToFont(brush.BrushColor)), px, ctx.PageHeight - py, -angle);
            });
        }
        /// <summary>
        /// Only Left, Center and Right alignment are applied here: line alignment, word wrap and
        /// the rectangle's height are ignored and the text is not wrapped, unlike Syncfusion, which
        /// lays the text out within the rectangle.
        /// </summary>
        public void DrawString(string s, PdfFont font, PdfBrush brush, RectangleF rect, PdfStringFormat format)
        {
            float x = rect.X;
            var w = font.MeasureString(s).Width;
            if (format?.Alignment == PdfTextAlignment.Center) x += (rect.Width - w) / 2;
            else if (format?.Alignment == PdfTextAlignment.Right) x += rect.Width - w;
            DrawString(s, font, brush, new PointF(x, rect.Y));
        }
        public void DrawImage(PdfImage image, RectangleF rect)
        {
            float tx = Tx, ty = Ty;
            Add(ctx =>
            {
                var img = image.ToImage();
                // Images ignore the current rotation in this stub, unlike Syncfusion, where the
                // graphics transform applies to images as it does to text.
                var (px, py) = ToPage(rect.X, rect.Y + rect.Height, tx, ty, 0);
                img.ScaleAbsolute(rect.Width, rect.Height);
                img.SetAbsolutePosition(px, ctx.PageHeight - py);
                ctx.Canvas.AddImage(img);
            });
        }
    }

    public abstract class PdfAutomaticField
    {
        protected PdfAutomaticField(PdfFont font, PdfBrush brush) { Font = font; Brush = brush; }
        public PdfFont Font { get; set; }
        public PdfBrush Brush { get; set; }
        internal abstract string Value(RenderContext ctx);
    }
    public class PdfPageNumberField : PdfAutomaticField
    {
        public PdfPageNumberField(PdfFont font, PdfBrush brush) : base(font, brush) { }
        internal override string Value(RenderContext ctx) => ctx.PageNumber.ToString();
    }
    public class PdfPageCountField : PdfAutomaticField
    {
        public PdfPageCountField(PdfFont font, PdfBrush brush) : base(font, brush) { }
        internal override string Value(RenderContext ctx) => ctx.PageCount.ToString();
    }
    public class PdfCompositeField : PdfAutomaticField
    {
        public PdfCompositeField(PdfFont font, PdfBrush brush, string text, params PdfAutomaticField[] list) : base(font, brush) { Text = text; AutomaticFields = list; }
        public string Text { get; set; }
        public PdfAutomaticField[] AutomaticFields { get; set; }
        internal override string Value(RenderContext ctx) => string.Format(Text, AutomaticFields.Select(f => (object)f.Value(ctx)).ToArray());
        public void Draw(PdfGraphics graphics, PointF location)
        {
            float tx = graphics.Tx, ty = graphics.Ty, angle = graphics.Angle;
            graphics.Add(ctx =>
            {
                var (px, py) = graphics.ToPage(location.X, location.Y + Font.Ascent, tx, ty, angle);
                iTextPdf.ColumnText.ShowTextAligned(ctx.Canvas, iText.Element.ALIGN_LEFT,
                    new iText.Phrase(Value(ctx), Font.ToFont(Brush.BrushColor)), px, ctx.PageHeight - py, -angle);
            });
        }
    }
}
