// Stand-in for Infragistics.Win.Printing: a print document with a header and a footer on every page
// (page number tokens filled in), and a preview window built on Windows Forms' PrintPreviewControl
// whose Print button raises Printing before the document goes to the printer.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace Infragistics.Win.Printing
{
    public class HeaderFooterSection
    {
        public string TextLeft { get; set; }
        public string TextRight { get; set; }

        internal bool IsEmpty => string.IsNullOrEmpty(TextLeft) && string.IsNullOrEmpty(TextRight);

        internal void Draw(Graphics g, Font font, Rectangle bounds, int page, int pages)
        {
            var format = new StringFormat { LineAlignment = StringAlignment.Center, FormatFlags = StringFormatFlags.NoWrap };
            g.DrawString(Fill(TextLeft, page, pages), font, Brushes.Black, bounds, format);
            format.Alignment = StringAlignment.Far;
            g.DrawString(Fill(TextRight, page, pages), font, Brushes.Black, bounds, format);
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

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            using (var font = new Font(FontFamily.GenericSansSerif, 8f))
            {
                int lineHeight = font.Height + 6;
                Rectangle m = e.MarginBounds;
                int top = Header.IsEmpty ? m.Top : m.Top + lineHeight, bottom = Footer.IsEmpty ? m.Bottom : m.Bottom - lineHeight;
                Rectangle content = Rectangle.FromLTRB(m.Left, top, m.Right, bottom);
                if (pages < 0) pages = Math.Max(1, CountPages(e.Graphics, content));
                page++;
                if (!Header.IsEmpty) Header.Draw(e.Graphics, font, new Rectangle(m.Left, m.Top, m.Width, lineHeight), page, pages);
                if (!Footer.IsEmpty) Footer.Draw(e.Graphics, font, new Rectangle(m.Left, bottom, m.Width, lineHeight), page, pages);
                PrintPageContent(e.Graphics, content, page);
            }
            e.HasMorePages = page < pages;
        }

        /// <summary>How many pages the content needs when each page offers <paramref name="content"/>.</summary>
        protected virtual int CountPages(Graphics g, Rectangle content) => 1;

        /// <summary>Prints page <paramref name="pageNumber"/> (from 1) of the content.</summary>
        protected virtual void PrintPageContent(Graphics g, Rectangle content, int pageNumber) { }
    }

    public class PrintingEventArgs : CancelEventArgs { }

    /// <summary>A print preview window; its Print button raises Printing, and prints unless cancelled.</summary>
    public class UltraPrintPreviewDialog : Form
    {
        private readonly PrintPreviewControl preview = new PrintPreviewControl { Dock = DockStyle.Fill, AutoZoom = true };

        public UltraPrintPreviewDialog()
        {
            Text = "Print Preview";
            ShowInTaskbar = false;
            var tools = new ToolStrip { Dock = DockStyle.Top };
            tools.Items.Add("Print...", null, (s, e) => PrintDocument());
            tools.Items.Add("Zoom In", null, (s, e) => { preview.AutoZoom = false; preview.Zoom *= 1.25; });
            tools.Items.Add("Zoom Out", null, (s, e) => { preview.AutoZoom = false; preview.Zoom /= 1.25; });
            tools.Items.Add("Whole Page", null, (s, e) => preview.AutoZoom = true);
            tools.Items.Add("Previous Page", null, (s, e) => preview.StartPage = Math.Max(0, preview.StartPage - 1));
            tools.Items.Add("Next Page", null, (s, e) => preview.StartPage++);
            tools.Items.Add("Close", null, (s, e) => Close());
            Controls.Add(preview);
            Controls.Add(tools);
        }

        public UltraPrintPreviewDialog(IContainer container) : this() { container?.Add(this); }

        public PrintDocument Document { get => preview.Document; set => preview.Document = value; }
        public object Style { get; set; }
        public bool ThumbnailAreaVisible { get; set; }
        public bool StatusBarVisible { get; set; }
        public object ToolbarsManager { get; set; }

        public event EventHandler<PrintingEventArgs> Printing;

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
                Document.Print();
                preview.InvalidatePreview();
            }
        }
    }
}
