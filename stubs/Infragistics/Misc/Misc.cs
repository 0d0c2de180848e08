// Stand-in for Infragistics.Win.Misc: a group box that draws its frame and caption, one that the user
// folds up to its header and opens again (its content sits in an UltraExpandableGroupBoxPanel), and
// a panel whose controls sit in its ClientArea.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum GroupBoxHeaderPosition { Default, TopOutsideBorder }

    /// <summary>Space between a group box's frame and its content.</summary>
    public class GroupBoxContentPadding
    {
        private readonly Control owner;
        private int left, top, right, bottom;
        internal GroupBoxContentPadding(Control owner) { this.owner = owner; }

        public int Left { get => left; set { left = value; owner.PerformLayout(); } }
        public int Top { get => top; set { top = value; owner.PerformLayout(); } }
        public int Right { get => right; set { right = value; owner.PerformLayout(); } }
        public int Bottom { get => bottom; set { bottom = value; owner.PerformLayout(); } }
    }

    public class UltraGroupBox : UltraControlBase
    {
        private Appearance appearance, headerAppearance;

        public UltraGroupBox()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.ContainerControl, true);
            ContentPadding = new GroupBoxContentPadding(this);
        }

        public GroupBoxContentPadding ContentPadding { get; }
        public GroupBoxHeaderPosition HeaderPosition { get; set; }

        public Appearance Appearance
        {
            get { if (appearance == null) Appearance = new Appearance(); return appearance; }
            set { appearance = value; if (value != null) { value.SubObjectPropChanged += (s, e) => Invalidate(); ApplyBackColor(); } Invalidate(); }
        }

        public Appearance HeaderAppearance
        {
            get { if (headerAppearance == null) HeaderAppearance = new Appearance(); return headerAppearance; }
            set { headerAppearance = value; if (value != null) value.SubObjectPropChanged += (s, e) => Invalidate(); Invalidate(); }
        }

        private void ApplyBackColor()
        {
            if (appearance != null && !appearance.BackColor.IsEmpty) BackColor = appearance.BackColor;
        }

        internal int HeaderHeight => Font.Height + 4;

        public override Rectangle DisplayRectangle
        {
            get
            {
                Rectangle r = ClientRectangle;
                int top = HeaderHeight + ContentPadding.Top, left = 2 + ContentPadding.Left;
                return new Rectangle(r.X + left, r.Y + top, Math.Max(0, r.Width - left - 2 - ContentPadding.Right), Math.Max(0, r.Height - top - 2 - ContentPadding.Bottom));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            int half = HeaderHeight / 2;
            var header = headerAppearance;
            Font font = header?.FontData.ToFont(Font) ?? Font;
            Color color = header != null && !header.ForeColor.IsEmpty ? header.ForeColor : ForeColor;
            int textLeft = 8 + HeaderIndent;
            Size textSize = TextRenderer.MeasureText(g, Text, font);
            using (var pen = new Pen(appearance != null && !appearance.BorderColor.IsEmpty ? appearance.BorderColor : SystemColors.ControlDark))
            {
                g.DrawLine(pen, 0, half, textLeft - 2, half);
                g.DrawLine(pen, textLeft + textSize.Width, half, Width - 1, half);
                if (ShowsContent)
                {
                    g.DrawLine(pen, 0, half, 0, Height - 1);
                    g.DrawLine(pen, Width - 1, half, Width - 1, Height - 1);
                    g.DrawLine(pen, 0, Height - 1, Width - 1, Height - 1);
                }
            }
            TextRenderer.DrawText(g, Text, font, new Point(textLeft, (HeaderHeight - textSize.Height) / 2), color);
            PaintHeaderExtras(g);
        }

        internal virtual int HeaderIndent => 0;
        internal virtual bool ShowsContent => true;
        internal virtual void PaintHeaderExtras(Graphics g) { }

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
    }

    public class UltraExpandableGroupBox : UltraGroupBox
    {
        private bool expanded = true;
        private Size expandedSize;

        public event CancelEventHandler ExpandedStateChanging;
        public event EventHandler ExpandedStateChanged;

        public Image ExpansionIndicatorCollapsed { get; set; }
        public Image ExpansionIndicatorExpanded { get; set; }
        public bool ShowFocus { get; set; }

        /// <summary>The size the box has when open; folded up it is only as high as its header.</summary>
        public Size ExpandedSize
        {
            get => expandedSize.IsEmpty ? Size : expandedSize;
            set { expandedSize = value; if (expanded && !Initializing) Size = value; }
        }

        /// <summary>Whether the content shows; changing it raises ExpandedStateChanging (which may refuse) and ExpandedStateChanged.</summary>
        public bool Expanded
        {
            get => expanded;
            set
            {
                if (value == expanded) return;
                if (!Initializing)
                {
                    var e = new CancelEventArgs();
                    ExpandedStateChanging?.Invoke(this, e);
                    if (e.Cancel) return;
                }
                if (expanded && !Initializing) expandedSize = Size;
                expanded = value;
                ShowState();
                if (!Initializing) ExpandedStateChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private void ShowState()
        {
            if (expanded) Size = ExpandedSize;
            foreach (Control c in Controls)
            {
                // The designer parks a folded group's panel far off; open, the panel fills the group under its header.
                if (c is UltraExpandableGroupBoxPanel) c.Dock = expanded ? DockStyle.Fill : DockStyle.None;
                c.Visible = expanded;
            }
            if (!expanded) Height = HeaderHeight;
            Invalidate();
        }

        protected override void OnEndInit() { base.OnEndInit(); ShowState(); }

        internal override int HeaderIndent => 14;
        internal override bool ShowsContent => expanded;

        internal override void PaintHeaderExtras(Graphics g)
        {
            Image image = expanded ? ExpansionIndicatorExpanded : ExpansionIndicatorCollapsed;
            int y = (HeaderHeight - 9) / 2;
            if (image != null) { g.DrawImage(image, new Rectangle(2, Math.Max(0, (HeaderHeight - 12) / 2), 12, 12)); return; }
            g.FillRectangle(SystemBrushes.Window, 4, y, 8, 8);
            g.DrawRectangle(SystemPens.ControlDark, 4, y, 8, 8);
            g.DrawLine(SystemPens.ControlText, 6, y + 4, 10, y + 4);
            if (!expanded) g.DrawLine(SystemPens.ControlText, 8, y + 2, 8, y + 6);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button == MouseButtons.Left && e.Y < HeaderHeight) Expanded = !Expanded;
        }
    }

    /// <summary>Holds the content of an UltraExpandableGroupBox.</summary>
    public class UltraExpandableGroupBoxPanel : Panel
    {
        /// <summary>The group box lays its panel out over its content area, wherever the designer parked it.</summary>
        public UltraExpandableGroupBoxPanel() { Dock = DockStyle.Fill; }
    }

    /// <summary>A panel whose controls are placed in its ClientArea.</summary>
    public class UltraPanel : UltraControlBase
    {
        private Appearance appearance;

        public UltraPanel()
        {
            ClientArea = new Panel { Dock = DockStyle.Fill };
            Controls.Add(ClientArea);
        }

        public Panel ClientArea { get; }

        /// <summary>
        /// While the designer's code builds the panel (before its window exists), the ClientArea
        /// takes the panel's size at once, so the anchored controls it was given first keep the
        /// places and sizes the designer gave them instead of stretching by the difference.
        /// </summary>
        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            if (IsHandleCreated || ClientArea == null) return;
            ClientArea.Size = ClientSize;
            foreach (Control control in ClientArea.Controls)
                if (control.Dock == DockStyle.None) control.Anchor = control.Anchor;
        }

        public Appearance Appearance
        {
            get { if (appearance == null) Appearance = new Appearance(); return appearance; }
            set { appearance = value; if (value != null) { value.SubObjectPropChanged += (s, e) => value.ApplyTo(ClientArea); value.ApplyTo(ClientArea); } }
        }
    }
}
