// Stand-in for Infragistics.Win.Printing: a print document with a header and a footer on every page
// (page number tokens filled in), and a preview window built on Windows Forms' PrintPreviewControl
// whose Print button raises Printing before the document goes to the printer.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinToolbars;

namespace Infragistics.Win.Printing
{
    internal static class TextDrawing
    {
        /// <summary>Draws one line of text aligned in <paramref name="bounds"/> and centred vertically, cut short
        /// with an ellipsis to fit. It is neither clipped nor laid out in a rectangle: Mono prints no such text.</summary>
        internal static void Draw(Graphics g, string text, Font font, Brush brush, RectangleF bounds, StringAlignment align)
        {
            if (string.IsNullOrEmpty(text) || bounds.Width <= 0) return;
            SizeF size = g.MeasureString(text, font);
            for (int n = text.Length - 1; size.Width > bounds.Width && n > 0; n--)
                size = g.MeasureString(text = text.Substring(0, n) + "\u2026", font);
            if (size.Width > bounds.Width) return;
            float x = align == StringAlignment.Center ? bounds.X + (bounds.Width - size.Width) / 2 : align == StringAlignment.Far ? bounds.Right - size.Width : bounds.X;
            g.DrawString(text, font, brush, x, bounds.Y + (bounds.Height - size.Height) / 2);
        }
    }

    public class HeaderFooterSection
    {
        public string TextLeft { get; set; }
        public string TextRight { get; set; }

        internal bool IsEmpty => string.IsNullOrEmpty(TextLeft) && string.IsNullOrEmpty(TextRight);

        internal void Draw(Graphics g, Font font, Rectangle bounds, int page, int pages)
        {
            TextDrawing.Draw(g, Fill(TextLeft, page, pages), font, Brushes.Black, bounds, StringAlignment.Near);
            TextDrawing.Draw(g, Fill(TextRight, page, pages), font, Brushes.Black, bounds, StringAlignment.Far);
        }

        private static string Fill(string text, int page, int pages) =>
            (text ?? "").Replace(UltraPrintDocument.PageNumberToken, page.ToString()).Replace(UltraPrintDocument.TotalPagesToken, pages.ToString());
    }

    public class PageSection
    {
        internal PageSection(UltraPrintDocument document) { Document = document; }
        public UltraPrintDocument Document { get; }
    }

    /// <summary>A print document whose pages carry the header and footer texts around what a derived
    /// document prints.</summary>
    public class UltraPrintDocument : PrintDocument
    {
        public const string PageNumberToken = "[Page #]";
        public const string TotalPagesToken = "[TotalPages]";

        private int page, pages;
        private static readonly Font HeaderFooterFont = new Font(FontFamily.GenericSansSerif, 8f);

        public UltraPrintDocument() { Page = new PageSection(this); }
        public UltraPrintDocument(IContainer container) : this() { container?.Add(this); }

        public PageSection Page { get; }
        public HeaderFooterSection Header { get; } = new HeaderFooterSection();
        public HeaderFooterSection Footer { get; } = new HeaderFooterSection();

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            page = 0;
            pages = -1;
        }

        /// <summary>Mono's preview draws each page on a bitmap of the paper's portrait size, so a landscape
        /// page is previewed on paper of swapped sides.</summary>
        protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
        {
            base.OnQueryPageSettings(e);
            if (Type.GetType("Mono.Runtime") == null || !(PrintController?.IsPreview ?? false) || !e.PageSettings.Landscape) return;
            PaperSize paper = e.PageSettings.PaperSize;
            e.PageSettings = (PageSettings)e.PageSettings.Clone();
            e.PageSettings.Landscape = false;
            e.PageSettings.PaperSize = new PaperSize(paper.PaperName, paper.Height, paper.Width);
        }

        /// <summary>Each page is drawn on a picture of its margin bounds, then printed: Mono's printing places
        /// text and clipping regions in units other than the shapes'.</summary>
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            const int scale = 2;
            Rectangle m = e.MarginBounds;
            using (var picture = new Bitmap(m.Width * scale, m.Height * scale))
            {
                using (Graphics g = Graphics.FromImage(picture))
                {
                    g.Clear(Color.White);
                    g.ScaleTransform(scale, scale);
                    Font font = HeaderFooterFont;
                    int lineHeight = font.Height + 6;
                    int top = Header.IsEmpty ? 0 : lineHeight, bottom = Footer.IsEmpty ? m.Height : m.Height - lineHeight;
                    var content = new Rectangle(0, top, m.Width, bottom - top);
                    if (pages < 0) pages = Math.Max(1, CountPages(g, content));
                    page++;
                    if (!Header.IsEmpty) Header.Draw(g, font, new Rectangle(0, 0, m.Width, lineHeight), page, pages);
                    if (!Footer.IsEmpty) Footer.Draw(g, font, new Rectangle(0, bottom, m.Width, lineHeight), page, pages);
                    PrintPageContent(g, content, page);
                }
                e.Graphics.DrawImage(picture, m);
            }
            e.HasMorePages = page < pages;
        }

        /// <summary>How many pages the content needs when each page offers <paramref name="content"/>.</summary>
        protected virtual int CountPages(Graphics g, Rectangle content) => 1;

        /// <summary>Prints page <paramref name="pageNumber"/> (from 1) of the content.</summary>
        protected virtual void PrintPageContent(Graphics g, Rectangle content, int pageNumber) { }
    }

    public class PrintingEventArgs : CancelEventArgs { }

    /// <summary>A print preview window: its "MenuBar" toolbar prints (raising Printing first, which may cancel)
    /// and closes, its "View" toolbar zooms and turns pages.</summary>
    public class UltraPrintPreviewDialog : Form
    {
        private readonly PrintPreviewControl preview = new PrintPreviewControl { Dock = DockStyle.Fill, AutoZoom = true };

        public UltraPrintPreviewDialog()
        {
            Text = "Print Preview";
            ShowInTaskbar = false;
            Controls.Add(preview);
            var menuBar = new UltraToolbar("MenuBar") { IsMainMenuBar = true };
            var view = new UltraToolbar("View");
            AddTools(menuBar, "Print", "Print...", "Close", "Close");
            AddTools(view, "ZoomIn", "Zoom In", "ZoomOut", "Zoom Out", "WholePage", "Whole Page", "PreviousPage", "Previous Page", "NextPage", "Next Page");
            ToolbarsManager.Toolbars.AddRange(new[] { menuBar, view });
            ToolbarsManager.ToolClick += (s, e) => OnToolClick(e.Tool.Key);
            ToolbarsManager.DockWithinContainer = this;
        }

        public UltraPrintPreviewDialog(IContainer container) : this() { container?.Add(this); }

        public PrintDocument Document { get => preview.Document; set => preview.Document = value; }
        public ToolbarStyle Style { get => ToolbarsManager.Style; set => ToolbarsManager.Style = value; }
        public bool ThumbnailAreaVisible { get; set; }
        public bool StatusBarVisible { get; set; }
        public UltraToolbarsManager ToolbarsManager { get; } = new UltraToolbarsManager();

        public event EventHandler<PrintingEventArgs> Printing;

        /// <summary>Adds button tools given as key, caption, key, caption, … to the toolbar.</summary>
        private void AddTools(UltraToolbar toolbar, params string[] keysAndCaptions)
        {
            for (int i = 0; i < keysAndCaptions.Length; i += 2)
            {
                var tool = new ButtonTool(keysAndCaptions[i]);
                tool.SharedProps.Caption = keysAndCaptions[i + 1];
                ToolbarsManager.Tools.AddRange(new ToolBase[] { tool });
                toolbar.Tools.AddRange(new ToolBase[] { tool });
            }
        }

        private void OnToolClick(string key)
        {
            switch (key)
            {
                case "Print": PrintDocument(); break;
                case "Close": Close(); break;
                case "ZoomIn": preview.AutoZoom = false; preview.Zoom *= 1.25; break;
                case "ZoomOut": preview.AutoZoom = false; preview.Zoom /= 1.25; break;
                case "WholePage": preview.AutoZoom = true; break;
                case "PreviousPage": preview.StartPage = Math.Max(0, preview.StartPage - 1); break;
                case "NextPage": preview.StartPage++; break;
            }
        }

        /// <summary>The preview is made when the window shows, after the caller has set up the document.</summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            preview.InvalidatePreview();
        }

        private void PrintDocument()
        {
            var e = new PrintingEventArgs();
            Printing?.Invoke(this, e);
            if (!e.Cancel && Document != null)
            {
                // The preview leaves its own controller on the document; printing goes to the printer.
                Document.PrintController = new StandardPrintController();
                Document.Print();
                preview.InvalidatePreview();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) ToolbarsManager.Dispose();
            base.Dispose(disposing);
        }
    }
}
