// Stand-in for the Word program, which this machine lacks, with only what the program calls: the
// program makes it with CreateObject("Word.Application") (matched by the ProgId below), adds
// documents from a template, writes text into them and shows them. A document here is plain text
// in a window; the template's file name is kept, its content is not read.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace OfficeStandIn.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        private bool visible;

        public Application() { Documents = new Documents(this); }

        public Documents Documents { get; }

        /// <summary>Showing the program shows every document in a window of its own.</summary>
        public bool Visible
        {
            get => visible;
            set { visible = value; if (value) foreach (Document d in Documents) d.Show(); }
        }

        public void Quit() { foreach (Document d in Documents) d.Close(); }
    }

    public class Documents : IEnumerable
    {
        private readonly List<Document> list = new List<Document>();
        private readonly Application application;

        internal Documents(Application application) { this.application = application; }

        public int Count => list.Count;

        /// <summary>A new, empty document based on a template file.</summary>
        public Document Add(object Template = null)
        {
            string template = Template as string ?? "";
            string stem = template == "" ? "Document" : Path.GetFileNameWithoutExtension(template.Replace('\\', '/'));
            var doc = new Document(stem + " " + (list.Count + 1), template);
            list.Add(doc);
            if (application.Visible) doc.Show();
            return doc;
        }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Document
    {
        private Form window;

        internal Document(string name, string template) { Name = name; AttachedTemplate = template; Content = new Range(this); }

        public string Name { get; }
        public string AttachedTemplate { get; }
        public Range Content { get; }

        internal void Show()
        {
            if (window != null && !window.IsDisposed) { window.Text = Name; ((TextBox)window.Controls[0]).Text = Content.Text; return; }
            window = new Form { Text = Name, ClientSize = new Size(600, 500), Name = "WordDocument" };
            var body = new TextBox
            {
                Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill,
                BackColor = SystemColors.Window, Font = new Font(FontFamily.GenericSerif, 11f),
                Text = Content.Text.Replace("\r\n", "\n").Replace("\n", "\r\n")
            };
            window.Controls.Add(body);
            window.Shown += (s, e) => body.Select(0, 0);
            window.Show();
        }

        internal void Changed() { if (window != null && !window.IsDisposed) Show(); }

        internal void Close() { window?.Close(); window = null; }
    }

    public class Range
    {
        private readonly Document document;
        private string text = "";

        internal Range(Document document) { this.document = document; }

        public string Text
        {
            get => text;
            set { text = value ?? ""; document.Changed(); }
        }

        public void InsertAfter(string Text) => this.Text = text + (Text ?? "");
    }
}
