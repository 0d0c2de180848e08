// Stand-in for Infragistics.Win.UltraWinDock: docked panes built from plain controls. A
// WindowDockingArea sits where the designer docks it and holds DockableWindows (each with a caption and
// a pin button around the control it holds). Unpinning moves the pane off the form: a tab for it shows
// in the UnpinnedTabArea of that edge, and clicking the tab slides the pane out in the AutoHideControl.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinDock
{
    public class DockablePaneBase : KeyedSubObjectBase
    {
        public virtual bool IsVisible => false;
    }

    /// <summary>The pane of a docking area: visible while the area is pinned and shown.</summary>
    public class DockAreaPane : DockablePaneBase
    {
        private readonly WindowDockingArea area;
        internal DockAreaPane(WindowDockingArea area) { this.area = area; }

        public override bool IsVisible => area.Pinned && (area.Owner?.Visible ?? true);
    }

    public class UltraDockManager : UltraComponentControlManagerBase
    {
        private bool visible = true;
        internal readonly List<WindowDockingArea> Areas = new List<WindowDockingArea>();
        internal readonly List<UnpinnedTabArea> TabAreas = new List<UnpinnedTabArea>();
        internal AutoHideControl AutoHide;

        public UltraDockManager() { }
        public UltraDockManager(IContainer container) : base(container) { }

        /// <summary>Shows or hides every pane, pinned or not.</summary>
        public bool Visible { get => visible; set { visible = value; Arrange(); } }

        public void PinAll() { foreach (var area in Areas) area.Pinned = true; Arrange(); }
        public void UnpinAll() { foreach (var area in Areas) area.Pinned = false; Arrange(); }

        protected override void OnEndInit() => Arrange();

        /// <summary>Shows pinned areas in place and unpinned ones as tabs on their edge.</summary>
        internal void Arrange()
        {
            if (Initializing) return;
            AutoHide?.Retract();
            foreach (var area in Areas) area.Visible = visible && area.Pinned;
            foreach (var tabs in TabAreas)
            {
                var unpinned = Areas.FindAll(a => !a.Pinned && a.Dock == tabs.Dock);
                tabs.ShowTabs(unpinned);
                tabs.Visible = visible && unpinned.Count > 0;
            }
        }

        /// <summary>Slides an unpinned area's windows out beside its tab, or back in when already out.</summary>
        internal void ToggleFlyout(WindowDockingArea area, UnpinnedTabArea tabs)
        {
            if (AutoHide == null || AutoHide.IsDisposed)
            {
                AutoHide = new AutoHideControl { Owner = this };
                tabs.Parent.Controls.Add(AutoHide);
            }
            if (AutoHide.ShownArea == area) AutoHide.Retract(); else AutoHide.Extend(area, tabs);
        }
    }

    public class WindowDockingArea : Control
    {
        private UltraDockManager owner;
        internal bool Pinned = true;

        public WindowDockingArea() { Pane = new DockAreaPane(this); }

        public DockAreaPane Pane { get; }

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; if (!owner.Areas.Contains(this)) owner.Areas.Add(this); }
        }

        internal void TogglePinned()
        {
            Pinned = !Pinned;
            owner?.Arrange();
        }

        /// <summary>The caption of the area's first window.</summary>
        internal string Caption
        {
            get
            {
                foreach (Control child in Controls)
                    if (child is DockableWindow window) return window.Caption;
                return Text;
            }
        }
    }

    /// <summary>Holds one docked control under a caption with a pin button.</summary>
    public class DockableWindow : Control
    {
        private readonly Panel captionBar = new Panel { Dock = DockStyle.Top, Height = 20, BackColor = SystemColors.InactiveCaption };
        private readonly Label captionLabel = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft, ForeColor = SystemColors.InactiveCaptionText };
        private readonly Button pinButton = new Button { Dock = DockStyle.Right, Width = 20, FlatStyle = FlatStyle.Flat, Text = "\u25A1" };

        public DockableWindow()
        {
            captionBar.Controls.Add(captionLabel);
            captionBar.Controls.Add(pinButton);
            Controls.Add(captionBar);
            pinButton.Click += (s, e) => (Parent as WindowDockingArea ?? DockedArea)?.TogglePinned();
        }

        public UltraDockManager Owner { get; set; }

        /// <summary>The area the window belongs to while it is slid out.</summary>
        internal WindowDockingArea DockedArea;

        internal string Caption
        {
            get
            {
                if (!string.IsNullOrEmpty(Text)) return Text;
                foreach (Control child in Controls)
                    if (child != captionBar && !string.IsNullOrEmpty(child.Text)) return child.Text;
                return "";
            }
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control == captionBar) return;
            captionBar.SendToBack(); // docked before the held control, so it stays on top
            captionLabel.Text = Caption;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            captionLabel.Text = Caption;
        }
    }

    /// <summary>The strip on an edge of the form with a tab for each unpinned area of that edge.</summary>
    public class UnpinnedTabArea : Control
    {
        private UltraDockManager owner;

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; if (!owner.TabAreas.Contains(this)) owner.TabAreas.Add(this); }
        }

        internal void ShowTabs(List<WindowDockingArea> areas)
        {
            foreach (Control old in new System.Collections.ArrayList(Controls)) old.Dispose();
            bool vertical = Dock == DockStyle.Left || Dock == DockStyle.Right;
            int offset = 0;
            foreach (var area in areas)
            {
                var tab = new TabButton { Text = area.Caption, Vertical = vertical };
                Size size = tab.PreferredTabSize();
                tab.SetBounds(vertical ? 0 : offset, vertical ? offset : 0, size.Width, size.Height);
                offset += vertical ? size.Height : size.Width;
                tab.Click += (s, e) => owner.ToggleFlyout(area, this);
                Controls.Add(tab);
            }
            if (vertical) Width = areas.Count > 0 ? 22 : 0; else Height = areas.Count > 0 ? 22 : 0;
        }

        private sealed class TabButton : Control
        {
            internal bool Vertical;

            internal Size PreferredTabSize()
            {
                int length = TextRenderer.MeasureText(Text, Font).Width + 16;
                return Vertical ? new Size(22, length) : new Size(length, 22);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
                using (var brush = new SolidBrush(ForeColor))
                {
                    if (Vertical)
                    {
                        e.Graphics.TranslateTransform(Width, 0);
                        e.Graphics.RotateTransform(90);
                        e.Graphics.DrawString(Text, Font, brush, 8, 4);
                    }
                    else e.Graphics.DrawString(Text, Font, brush, 8, 4);
                }
            }
        }
    }

    /// <summary>Shows an unpinned area's windows over the form, beside its tab, until it is retracted.</summary>
    public class AutoHideControl : Control
    {
        private UltraDockManager owner;
        private UnpinnedTabArea shownTabs;
        private readonly Timer mouseWatch = new Timer { Interval = 400 };
        internal WindowDockingArea ShownArea;

        public AutoHideControl()
        {
            Visible = false;
            // Slides back in once the mouse has left both the pane and its tab.
            mouseWatch.Tick += (s, e) =>
            {
                if (ShownArea == null || IsDisposed) { mouseWatch.Stop(); return; }
                Point mouse = MousePosition;
                if (!RectangleToScreen(ClientRectangle).Contains(mouse) && !shownTabs.RectangleToScreen(shownTabs.ClientRectangle).Contains(mouse)
                    && (MouseButtons == MouseButtons.None)) Retract();
            };
        }

        public UltraDockManager Owner
        {
            get => owner;
            set { owner = value; owner.AutoHide = this; }
        }

        internal void Extend(WindowDockingArea area, UnpinnedTabArea tabs)
        {
            Retract();
            ShownArea = area;
            shownTabs = tabs;
            foreach (Control window in new System.Collections.ArrayList(area.Controls))
                if (window is DockableWindow dockable) { dockable.DockedArea = area; dockable.Parent = this; }
            Rectangle edge = tabs.Bounds;
            int width = area.Width > 0 ? area.Width : 200, height = area.Height > 0 ? area.Height : 200;
            switch (tabs.Dock)
            {
                case DockStyle.Right: SetBounds(edge.Left - width, edge.Top, width, edge.Height); break;
                case DockStyle.Top: SetBounds(edge.Left, edge.Bottom, edge.Width, height); break;
                case DockStyle.Bottom: SetBounds(edge.Left, edge.Top - height, edge.Width, height); break;
                default: SetBounds(edge.Right, edge.Top, width, edge.Height); break;
            }
            Visible = true;
            BringToFront();
            mouseWatch.Start();
        }

        /// <summary>Puts the shown windows back in their area and hides.</summary>
        internal void Retract()
        {
            if (ShownArea == null) return;
            foreach (Control window in new System.Collections.ArrayList(Controls))
                if (window is DockableWindow dockable) { dockable.Parent = ShownArea; dockable.DockedArea = null; }
            ShownArea = null;
            Visible = false;
            mouseWatch.Stop();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) mouseWatch.Dispose();
            base.Dispose(disposing);
        }
    }
}
