// Stand-in for Syncfusion.Pdf (not served): document, sections, pages, page settings, page templates and layout
// results. Pages keep what is drawn on them; Save writes the whole document with iTextSharp.LGPLv2.Core, drawing
// the document's top and bottom templates and stamps on every page and filling the page number fields.
using Syncfusion.Drawing;
using Syncfusion.Pdf.Graphics;
using iText = iTextSharp.text;
using iTextPdf = iTextSharp.text.pdf;

namespace Syncfusion.Pdf
{
    public enum PdfPageOrientation { Portrait, Landscape }
    public enum PdfDockStyle { None, Bottom, Top, Left, Right, Fill }
    public enum PdfLayoutType { Paginate, OnePage }
    public static class PdfPageSize
    {
        public static readonly SizeF A4 = new SizeF(595, 842);
        public static readonly SizeF Letter = new SizeF(612, 792);
    }
    public class PdfMargins
    {
        public float Top { get; set; } = 40;
        public float Bottom { get; set; } = 40;
        public float Left { get; set; } = 40;
        public float Right { get; set; } = 40;
        public float All { set { Top = Bottom = Left = Right = value; } }
    }
    public class PdfPageSettings
    {
        public SizeF Size { get; set; } = PdfPageSize.A4;
        public PdfPageOrientation Orientation { get; set; }
        public PdfMargins Margins { get; set; } = new PdfMargins();
        internal SizeF PageSize => Orientation == PdfPageOrientation.Landscape && Size.Width < Size.Height ? new SizeF(Size.Height, Size.Width) : Size;
    }
    public class PdfLayoutFormat
    {
        public PdfLayoutType Layout { get; set; }
    }
    public class PdfLayoutResult
    {
        public PdfLayoutResult(PdfPage page, RectangleF bounds) { Page = page; Bounds = bounds; }
        public PdfPage Page { get; }
        public RectangleF Bounds { get; }
    }
    public class BeginPageLayoutEventArgs : EventArgs
    {
        public RectangleF Bounds { get; set; }
        public PdfPage Page { get; set; }
    }

    public class PdfPageTemplateElement
    {
        public PdfPageTemplateElement(RectangleF bounds) { Bounds = bounds; Graphics = new PdfGraphics(new SizeF(bounds.Width, bounds.Height)); }
        public PdfPageTemplateElement(RectangleF bounds, PdfPage page) : this(bounds) { }
        internal RectangleF Bounds;
        public PdfGraphics Graphics { get; }
        public PdfDockStyle Dock { get; set; }
        public bool Foreground { get; set; }
        public float Width => Bounds.Width;
        public float Height => Bounds.Height;
    }
    public class PdfStampCollection : List<PdfPageTemplateElement> { }
    public class PdfDocumentTemplate
    {
        public PdfPageTemplateElement Top { get; set; }
        public PdfPageTemplateElement Bottom { get; set; }
        public PdfStampCollection Stamps { get; } = new PdfStampCollection();
    }

    public class PdfPage
    {
        internal PdfPage(PdfSection section) { Section = section; }
        public PdfSection Section { get; }
        private PdfGraphics graphics;
        public PdfGraphics Graphics => graphics ??= new PdfGraphics(GetClientSize());
        public SizeF Size => Section.PageSettings.PageSize;
        /// <summary>Page size less the margins and the document's top and bottom templates.</summary>
        public SizeF GetClientSize()
        {
            var s = Size; var m = Section.PageSettings.Margins; var t = Section.Document.Template;
            return new SizeF(s.Width - m.Left - m.Right, s.Height - m.Top - m.Bottom - (t.Top?.Height ?? 0) - (t.Bottom?.Height ?? 0));
        }
        internal PdfGraphics DrawnGraphics => graphics;
    }
    public class PdfSectionPageCollection : List<PdfPage>
    {
        private readonly PdfSection section;
        internal PdfSectionPageCollection(PdfSection section) { this.section = section; }
        public PdfPage Add() { var p = new PdfPage(section); base.Add(p); return p; }
    }
    public class PdfSection
    {
        internal PdfSection(PdfDocument document) { Document = document; Pages = new PdfSectionPageCollection(this); }
        internal PdfDocument Document { get; }
        public PdfPageSettings PageSettings { get; } = new PdfPageSettings();
        public PdfSectionPageCollection Pages { get; }
    }
    public class PdfSectionCollection : List<PdfSection>
    {
        private readonly PdfDocument document;
        internal PdfSectionCollection(PdfDocument document) { this.document = document; }
        public PdfSection Add() { var s = new PdfSection(document); base.Add(s); return s; }
    }
    public class PdfDocumentPageCollection
    {
        private readonly PdfDocument document;
        internal PdfDocumentPageCollection(PdfDocument document) { this.document = document; }
        private IEnumerable<PdfPage> All => document.Sections.SelectMany(s => s.Pages);
        public PdfPage this[int index] => All.ElementAt(index);
        public int Count => All.Count();
        public PdfPage Add() => (document.Sections.Count > 0 ? document.Sections[^1] : document.Sections.Add()).Pages.Add();
    }

    public class PdfDocument : IDisposable
    {
        public PdfDocument()
        {
            Sections = new PdfSectionCollection(this);
            Pages = new PdfDocumentPageCollection(this);
        }
        public PdfSectionCollection Sections { get; }
        public PdfDocumentPageCollection Pages { get; }
        public PdfDocumentTemplate Template { get; set; } = new PdfDocumentTemplate();

        /// <summary>Writes every page with iTextSharp.</summary>
        public void Save(Stream stream)
        {
            var pages = Sections.SelectMany(s => s.Pages).ToList();
            var doc = new iText.Document();
            var writer = iTextPdf.PdfWriter.GetInstance(doc, stream);
            writer.CloseStream = false;
            var previous = RenderContext.Current;
            try
            {
                if (pages.Count == 0) { doc.Open(); doc.Add(new iText.Paragraph(" ")); return; }
                for (int i = 0; i < pages.Count; i++)
                {
                    var page = pages[i];
                    var size = page.Size;
                    doc.SetPageSize(new iText.Rectangle(size.Width, size.Height));
                    if (i == 0) doc.Open(); else doc.NewPage();
                    writer.PageEmpty = false;
                    var ctx = new RenderContext { Canvas = writer.DirectContent, PageHeight = size.Height, PageNumber = i + 1, PageCount = pages.Count };
                    RenderContext.Current = ctx;
                    var m = page.Section.PageSettings.Margins;
                    float topHeight = Template.Top?.Height ?? 0;
                    var client = page.GetClientSize();
                    foreach (var stamp in Template.Stamps.Where(s => !s.Foreground)) stamp.Graphics.Replay(ctx, m.Left + stamp.Bounds.X, m.Top + stamp.Bounds.Y);
                    Template.Top?.Graphics.Replay(ctx, m.Left, m.Top);
                    page.DrawnGraphics?.Replay(ctx, m.Left, m.Top + topHeight);
                    Template.Bottom?.Graphics.Replay(ctx, m.Left, m.Top + topHeight + client.Height);
                    foreach (var stamp in Template.Stamps.Where(s => s.Foreground)) stamp.Graphics.Replay(ctx, m.Left + stamp.Bounds.X, m.Top + topHeight + stamp.Bounds.Y);
                }
            }
            finally
            {
                RenderContext.Current = previous;
                doc.Close();
            }
        }
        /// <summary>
        /// Close and Dispose do nothing in this stub, whereas Syncfusion's Close releases the
        /// document's resources and Close(true) also disposes the document.
        /// </summary>
        public void Close(bool completely = false) { }
        public void Dispose() { }
    }
}
