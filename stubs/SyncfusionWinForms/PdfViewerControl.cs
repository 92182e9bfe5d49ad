// Stand-in for Syncfusion's Windows Forms PDF viewer (Syncfusion.Windows.Forms.PdfViewer.PdfViewerControl), which is
// not served. Own code with only the members DrataNo's Report_Viewer uses: a toolbar whose Save and Print buttons
// raise ButtonClicked (sender is the button, so sender.Text is "Save" or "Print") and run their default action unless
// the handler sets CancelDefaultAction; Load renders every page of the PDF with Docnet.Core (PDFium) into the view;
// Print prints the rendered pages. The designer-only properties are kept as plain values.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Docnet.Core;
using Docnet.Core.Models;
using Syncfusion.Windows.PdfViewer;

namespace Syncfusion.Windows.Forms.PdfViewer
{
    public enum PdfViewerCursorMode { SelectTool = 0, HandTool = 1, MarqueeZoom = 2 }
    public enum VisualStyle { Default, Metro, Office2016Colorful }
    public enum ZoomMode { Default, FitPage, FitWidth }

    public class MessageBoxSettings { public bool EnableNotification { get; set; } }

    public class TextSearchSettings
    {
        public Color CurrentInstanceColor { get; set; }
        public bool HighlightAllInstance { get; set; }
        public Color OtherInstanceColor { get; set; }
    }

    public class ButtonClickedEventArgs : EventArgs
    {
        public bool CancelDefaultAction { get; set; }
    }

    public delegate void ButtonClickedEventHandler(object sender, ButtonClickedEventArgs e);

    /// <summary>One toolbar item; IsVisible shows or hides it.</summary>
    public class ToolbarItem
    {
        internal readonly ToolStripItem Item;
        internal ToolbarItem(ToolStripItem item) { Item = item; }
        public bool IsVisible { get => Item.Visible; set => Item.Visible = value; }
    }

    public class ToolbarSettings
    {
        internal ToolbarSettings(ToolStrip bar)
        {
            ToolbarItem Add(ToolStripItem i) { bar.Items.Add(i); return new ToolbarItem(i); }
            OpenButton = Add(new ToolStripButton("Open") { Name = "Open" });
            SaveButton = Add(new ToolStripButton("Save") { Name = "Save" });
            PrintButton = Add(new ToolStripButton("Print") { Name = "Print" });
            FitPageButton = Add(new ToolStripButton("Fit Page") { Name = "FitPage" });
            SelectionButton = Add(new ToolStripButton("Selection") { Name = "Selection" });
            PanButton = Add(new ToolStripButton("Pan") { Name = "Pan" });
            CurrentZoomCombobox = Add(new ToolStripComboBox { Name = "Zoom", Text = "100%" });
        }
        public ToolbarItem OpenButton { get; }
        public ToolbarItem SaveButton { get; }
        public ToolbarItem PrintButton { get; }
        public ToolbarItem FitPageButton { get; }
        public ToolbarItem SelectionButton { get; }
        public ToolbarItem PanButton { get; }
        public ToolbarItem CurrentZoomCombobox { get; }
    }

    public class PdfViewerControl : Control
    {
        readonly ToolStrip toolBar = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
        readonly FlowLayoutPanel pages = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.Gray };
        readonly List<Bitmap> pageImages = new List<Bitmap>();
        string loadedFile;

        public PdfViewerControl()
        {
            ToolbarSettings = new ToolbarSettings(toolBar);
            foreach (ToolStripItem item in toolBar.Items) item.Click += (s, e) => ToolBarButton_Click((ToolStripItem)s);
            Controls.Add(pages);
            Controls.Add(toolBar);
        }

        public event ButtonClickedEventHandler ButtonClicked;

        [Browsable(false)] public ToolbarSettings ToolbarSettings { get; }
        public PdfViewerCursorMode CursorMode { get; set; }
        public bool EnableContextMenu { get; set; }
        public bool EnableNotificationBar { get; set; }
        public int HorizontalScrollOffset { get; set; }
        public bool IsBookmarkEnabled { get; set; }
        public bool IsTextSearchEnabled { get; set; }
        public bool IsTextSelectionEnabled { get; set; }
        public MessageBoxSettings MessageBoxSettings { get; set; }
        public int MinimumZoomPercentage { get; set; }
        public int PageBorderThickness { get; set; }
        public PdfViewerPrinterSettings PrinterSettings { get; set; } = new PdfViewerPrinterSettings();
        public string ReferencePath { get; set; }
        public int ScrollDisplacementValue { get; set; }
        public bool ShowHorizontalScrollBar { get; set; }
        public bool ShowToolBar { get => toolBar.Visible; set => toolBar.Visible = value; }
        public bool ShowVerticalScrollBar { get; set; }
        public int SpaceBetweenPages { get; set; } = 8;
        public TextSearchSettings TextSearchSettings { get; set; }
        public string ThemeName { get; set; }
        public int VerticalScrollOffset { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public ZoomMode ZoomMode { get; set; }

        /// <summary>Number of pages of the loaded document.</summary>
        public int PageCount => pageImages.Count;

        /// <summary>Renders every page of the PDF file and shows them one under another.</summary>
        public void Load(string filePath)
        {
            foreach (Control c in pages.Controls) c.Dispose();
            pages.Controls.Clear();
            foreach (var b in pageImages) b.Dispose();
            pageImages.Clear();
            // Read through the managed file API, so paths written with backslashes open under MONO_IOMAP as well.
            using (var doc = DocLib.Instance.GetDocReader(System.IO.File.ReadAllBytes(filePath), new PageDimensions(1.0)))
            {
                for (int i = 0; i < doc.GetPageCount(); i++)
                {
                    using (var page = doc.GetPageReader(i))
                    {
                        Bitmap bmp = ToBitmap(page.GetImage(), page.GetPageWidth(), page.GetPageHeight());
                        pageImages.Add(bmp);
                        pages.Controls.Add(new PictureBox { Image = bmp, SizeMode = PictureBoxSizeMode.AutoSize, Margin = new Padding(SpaceBetweenPages), BorderStyle = BorderStyle.FixedSingle });
                    }
                }
            }
            loadedFile = filePath;
        }

        // PDFium gives BGRA pixels with a transparent background: draw them over white paper.
        static Bitmap ToBitmap(byte[] bgra, int width, int height)
        {
            using (var raw = new Bitmap(width, height, PixelFormat.Format32bppArgb))
            {
                BitmapData data = raw.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb);
                for (int y = 0; y < height; y++)
                    Marshal.Copy(bgra, y * width * 4, data.Scan0 + y * data.Stride, width * 4);
                raw.UnlockBits(data);
                var page = new Bitmap(width, height, PixelFormat.Format32bppArgb);
                using (var g = Graphics.FromImage(page))
                {
                    g.Clear(Color.White);
                    g.DrawImage(raw, 0, 0, width, height);
                }
                return page;
            }
        }

        /// <summary>Prints the loaded pages on the default printer, one page image per sheet.</summary>
        public void Print(bool showPrintDialog)
        {
            // showPrintDialog is ignored here: no dialog opens and the default printer prints at
            // once. The Syncfusion viewer shows the print dialog when the argument is true.
            if (pageImages.Count == 0) return;
            using (var doc = new PrintDocument())
            {
                doc.DocumentName = loadedFile;
                doc.PrinterSettings.Copies = (short)Math.Max(1, PrinterSettings.Copies);
                if (PrinterSettings.PageOrientation == PdfViewerPrintOrientation.Landscape) doc.DefaultPageSettings.Landscape = true;
                if (!PrinterSettings.ShowPrintStatusDialog) doc.PrintController = new StandardPrintController();
                int next = 0;
                doc.PrintPage += (s, e) =>
                {
                    Bitmap img = pageImages[next];
                    Rectangle area = PrinterSettings.PageSize == PdfViewerPrintSize.Fit ? e.MarginBounds : new Rectangle(e.MarginBounds.Location, img.Size);
                    if (PrinterSettings.PageSize == PdfViewerPrintSize.Fit)
                    {
                        double scale = Math.Min((double)area.Width / img.Width, (double)area.Height / img.Height);
                        area.Size = new Size((int)(img.Width * scale), (int)(img.Height * scale));
                    }
                    e.Graphics.DrawImage(img, area);
                    next++;
                    e.HasMorePages = next < pageImages.Count;
                };
                doc.Print();
            }
        }

        void ToolBarButton_Click(ToolStripItem button)
        {
            var args = new ButtonClickedEventArgs();
            ButtonClicked?.Invoke(button, args);
            if (args.CancelDefaultAction) return;
            // Only Print and Save have a default action in this stub. Open, Fit Page, Selection,
            // Pan and the zoom box only raise ButtonClicked, while in the Syncfusion viewer they
            // open a file, fit the page, switch tools and zoom.
            if (button.Name == "Print") Print(true);
            else if (button.Name == "Save" && loadedFile != null)
            {
                using (var dlg = new SaveFileDialog { Filter = "PDF|*.pdf", FileName = System.IO.Path.GetFileName(loadedFile) })
                    if (dlg.ShowDialog(this) == DialogResult.OK) System.IO.File.Copy(loadedFile, dlg.FileName, true);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var b in pageImages) b.Dispose();
            base.Dispose(disposing);
        }
    }
}

namespace Syncfusion.Windows.PdfViewer
{
    public enum PdfViewerPrintOrientation { Auto, Portrait, Landscape }
    public enum PdfViewerPrintSize { ActualSize, Fit }

    public class PdfViewerPrinterSettings
    {
        public int Copies { get; set; } = 1;
        public PdfViewerPrintOrientation PageOrientation { get; set; }
        public PdfViewerPrintSize PageSize { get; set; }
        public PointF PrintLocation { get; set; }
        public bool ShowPrintStatusDialog { get; set; }
    }
}

namespace Syncfusion.Licensing
{
    /// <summary>Stand-in for Syncfusion's licence registration: it takes the key and licenses nothing.</summary>
    public static class SyncfusionLicenseProvider
    {
        public static void RegisterLicense(string licenseKey) { }
    }
}
