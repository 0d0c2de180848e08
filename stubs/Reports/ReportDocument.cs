// Stand-in for the report engine that renders the program's .rpt/.rpl report files, which this
// machine lacks. A report here is what the program hands the engine: the report file's name, its
// record selection formula and its parameters (formula fields). Preview shows these in a window;
// Print prints them through Windows Forms' PrintDocument. No report file is read and no data is
// made up.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace ReportEngine
{
    public class ReportDocument
    {
        private readonly List<KeyValuePair<string, string>> parameters = new List<KeyValuePair<string, string>>();

        /// <summary>Full path of the report file.</summary>
        public string FileName { get; set; } = "";

        /// <summary>The record selection formula, e.g. {Client.ClientID} = 'C1'; empty selects every record.</summary>
        public string SelectionFormula { get; set; } = "";

        public IList<KeyValuePair<string, string>> Parameters => parameters.AsReadOnly();

        /// <summary>Sets a parameter; setting one again replaces its value.</summary>
        public void SetParameter(string name, string value)
        {
            int i = parameters.FindIndex(p => string.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase));
            var item = new KeyValuePair<string, string>(name ?? "", value ?? "");
            if (i >= 0) parameters[i] = item; else parameters.Add(item);
        }

        /// <summary>The report's title: its file name without folder and extension.</summary>
        public string Title => Path.GetFileNameWithoutExtension((FileName ?? "").Replace('\\', '/'));

        /// <summary>The text the viewer shows and Print prints.</summary>
        public string Text
        {
            get
            {
                var sb = new StringBuilder();
                sb.AppendLine("Report: " + Title);
                sb.AppendLine("File: " + FileName + (File.Exists(FileName) ? "" : "   (not present)"));
                sb.AppendLine();
                sb.AppendLine("Selection formula:");
                sb.AppendLine(string.IsNullOrWhiteSpace(SelectionFormula) ? "   (all records)" : "   " + SelectionFormula);
                sb.AppendLine();
                sb.AppendLine("Parameters:");
                if (parameters.Count == 0) sb.AppendLine("   (none)");
                foreach (var p in parameters) sb.AppendLine("   " + p.Key + " = " + p.Value);
                return sb.ToString();
            }
        }

        /// <summary>A viewer window for the report, not yet shown (the caller sets its parent and shows it).</summary>
        public Form CreateViewer() => new ReportViewerForm(this);

        /// <summary>Prints the report; an empty printer name uses the default printer.</summary>
        public void Print(string printerName)
        {
            using (var doc = CreatePrintDocument())
            {
                if (!string.IsNullOrEmpty(printerName)) doc.PrinterSettings.PrinterName = printerName;
                doc.Print();
            }
        }

        internal PrintDocument CreatePrintDocument()
        {
            var doc = new PrintDocument { DocumentName = Title };
            string[] lines = null;
            int next = 0;
            Font font = null;
            doc.BeginPrint += (s, e) => { lines = Text.Replace("\r", "").Split('\n'); next = 0; font = new Font(FontFamily.GenericMonospace, 10f); };
            doc.EndPrint += (s, e) => font?.Dispose();
            doc.PrintPage += (s, e) =>
            {
                float y = e.MarginBounds.Top, step = font.GetHeight(e.Graphics);
                while (next < lines.Length && y + step <= e.MarginBounds.Bottom)
                {
                    e.Graphics.DrawString(lines[next++], font, Brushes.Black, new RectangleF(e.MarginBounds.Left, y, e.MarginBounds.Width, step));
                    y += step;
                }
                e.HasMorePages = next < lines.Length;
            };
            return doc;
        }
    }

    /// <summary>Shows a report's text, with Print and Close.</summary>
    internal class ReportViewerForm : Form
    {
        private readonly ReportDocument report;

        public ReportViewerForm(ReportDocument report)
        {
            this.report = report;
            Text = "Report - " + report.Title;
            Name = "ReportViewer";
            ClientSize = new Size(640, 400);
            var body = new TextBox
            {
                Name = "txtReport", Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = true,
                Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 10f), BackColor = SystemColors.Window,
                Text = report.Text.Replace("\r\n", "\n").Replace("\n", "\r\n")
            };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(4) };
            var close = new Button { Name = "cmdClose", Text = "&Close", DialogResult = DialogResult.Cancel };
            var print = new Button { Name = "cmdPrint", Text = "&Print..." };
            close.Click += (s, e) => Close();
            print.Click += (s, e) => PrintWithDialog();
            buttons.Controls.Add(close);
            buttons.Controls.Add(print);
            Controls.Add(body);
            Controls.Add(buttons);
            CancelButton = close;
            Shown += (s, e) => { body.Select(0, 0); print.Focus(); };
        }

        private void PrintWithDialog()
        {
            try
            {
                using (var doc = report.CreatePrintDocument())
                using (var dialog = new PrintDialog { Document = doc, UseEXDialog = true })
                {
                    if (dialog.ShowDialog(this) == DialogResult.OK) doc.Print();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, "The report could not be printed: " + ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
