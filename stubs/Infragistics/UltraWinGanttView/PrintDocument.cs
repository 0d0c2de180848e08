// Stand-in for Infragistics.Win.UltraWinGanttView's print document: prints a Gantt view's tasks
// page by page, rows down and the timeline across, with its first columns repeated on every page.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using Infragistics.Win.Printing;

namespace Infragistics.Win.UltraWinGanttView
{
    public class UltraGanttViewPrintDocument : UltraPrintDocument
    {
        private List<UltraGanttView.Column> columns;
        private int rowsPerPage, rowPages;
        private DateTime firstDay;
        private double daysPerPage;

        public UltraGanttViewPrintDocument() { }
        public UltraGanttViewPrintDocument(IContainer container) : base(container) { }

        public UltraGanttView GanttView { get; set; }
        public LegendSettings LegendSettings { get; } = new LegendSettings();
        /// <summary>How many of the grid's columns print on each page beside the timeline (0: all).</summary>
        public int PrintXColumnsOnEveryPage { get; set; }

        protected override int CountPages(Graphics g, Rectangle content)
        {
            if (GanttView == null) return 1;
            columns = GanttView.VisibleColumns(PrintXColumnsOnEveryPage);
            int gridWidth = 0;
            foreach (var c in columns) gridWidth += c.Width;
            GanttView.TaskRange(out firstDay, out DateTime lastDay);
            rowsPerPage = Math.Max(1, (content.Height - GanttView.HeaderHeight) / UltraGanttView.RowHeight);
            rowPages = Math.Max(1, (GanttView.RowCount + rowsPerPage - 1) / rowsPerPage);
            daysPerPage = Math.Max(1, (content.Width - gridWidth) / GanttView.PixelsPerDay);
            int timePages = Math.Max(1, (int)Math.Ceiling((lastDay - firstDay).TotalDays / daysPerPage));
            return rowPages * timePages;
        }

        protected override void PrintPageContent(Graphics g, Rectangle content, int pageNumber)
        {
            if (GanttView == null) return;
            int across = (pageNumber - 1) / rowPages, down = (pageNumber - 1) % rowPages;
            GanttView.Render(g, content, columns, down * rowsPerPage, rowsPerPage, firstDay.AddDays(Math.Floor(across * daysPerPage)), false);
        }
    }
}
