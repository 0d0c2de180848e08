// Stand-in for Infragistics.Win.UltraWinTabbedMdi: while Enabled, the MDI children of MdiParent are
// shown one at a time, filling the client area, with a row of tabs (one per child, in the order they
// opened) above them to switch between them; when not Enabled they stay ordinary MDI windows.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabbedMdi
{
    public class UltraTabbedMdiManager : UltraComponentControlManagerBase
    {
        private Form mdiParent;
        private bool enabled = true, syncing;
        private readonly TabControl strip = new TabControl { Dock = DockStyle.Top, Height = 24 };
        private readonly List<Form> children = new List<Form>();
        private MdiClient client;

        public UltraTabbedMdiManager() { strip.SelectedIndexChanged += OnTabSelected; }
        public UltraTabbedMdiManager(IContainer container) : base(container) { strip.SelectedIndexChanged += OnTabSelected; }

        public event PropertyChangedEventHandler PropertyChanged;

        public Form MdiParent
        {
            get => mdiParent;
            set
            {
                if (mdiParent != null) mdiParent.MdiChildActivate -= OnChildActivate;
                mdiParent = value;
                if (mdiParent != null) mdiParent.MdiChildActivate += OnChildActivate;
                Sync();
            }
        }

        public bool Enabled
        {
            get => enabled;
            set
            {
                if (enabled == value) return;
                enabled = value;
                Sync();
                if (!Initializing) PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(this, nameof(Enabled)));
            }
        }

        protected override void OnEndInit() => Sync();

        private void OnChildActivate(object sender, EventArgs e) => Sync();

        /// <summary>A child brought to the front (BringToFront, as the screens' openers call it) becomes the
        /// active one and shows its tab, as a Windows MDI child does; Mono only changes the order.</summary>
        private void OnClientLayout(object sender, LayoutEventArgs e)
        {
            if (syncing || !enabled || client.Controls.Count == 0) return;
            if (client.Controls[0] is Form top && children.Contains(top) && top.Visible && strip.SelectedIndex != children.IndexOf(top))
                client.BeginInvoke((MethodInvoker)(() =>
                {
                    if (top.IsDisposed || client.Controls.Count == 0 || client.Controls[0] != top) return;
                    SelectTab(children.IndexOf(top));
                }));
        }

        private static readonly MethodInfo onActivated = typeof(Form).GetMethod("OnActivated", BindingFlags.Instance | BindingFlags.NonPublic);

        /// <summary>Brings the tab's child forward; like Windows it raises the child's Activated, which
        /// Mono leaves out when the tab strip held the focus.</summary>
        private void OnTabSelected(object sender, EventArgs e)
        {
            if (syncing || strip.SelectedIndex < 0 || strip.SelectedIndex >= children.Count) return;
            Form child = children[strip.SelectedIndex];
            bool wasActive = mdiParent.ActiveMdiChild == child, activated = false;
            EventHandler seen = (s, a) => activated = true;
            child.Activated += seen;
            try { child.Activate(); }
            finally { child.Activated -= seen; }
            if (!wasActive && !activated && mdiParent.ActiveMdiChild == child) onActivated.Invoke(child, new object[] { EventArgs.Empty });
            // The window of the tab takes the keyboard; Mono leaves it on the window itself, in no control.
            if (child.ActiveControl == null) child.SelectNextControl(null, true, true, true, false);
        }

        /// <summary>Shows the tab of the active child.</summary>
        private void SelectTab(int index) => Quietly(() => strip.SelectedIndex = index);

        /// <summary>Changes the tabs. Mono's tab control takes the focus when its tab changes, a tab
        /// removed included; the real tabs never do, so it is disabled meanwhile (but when it has the focus).</summary>
        private void Quietly(Action change)
        {
            bool focused = strip.Focused;
            strip.Enabled = focused;
            try { change(); }
            finally { strip.Enabled = true; }
        }

        /// <summary>A tab shows its window's title as it is: an "&" there marks no key.</summary>
        private static string TabText(Form child) => child.Text.Replace("&", "&&");

        private void OnChildTextChanged(object sender, EventArgs e)
        {
            int i = children.IndexOf((Form)sender);
            if (i >= 0 && i < strip.TabPages.Count) strip.TabPages[i].Text = TabText((Form)sender);
        }

        /// <summary>A child maximized before it is first shown keeps the size of a normal window in Mono
        /// (the others are maximized by Mono as they open over a maximized one): the only child is laid
        /// out maximized once it has been shown.</summary>
        private void OnChildShown(object sender, EventArgs e)
        {
            var child = (Form)sender;
            child.BeginInvoke((MethodInvoker)(() =>
            {
                if (!enabled || child.IsDisposed || children.Count != 1 || children[0] != child || child.WindowState != FormWindowState.Maximized) return;
                child.WindowState = FormWindowState.Normal;
                child.WindowState = FormWindowState.Maximized;
            }));
        }

        private void OnChildClosed(object sender, FormClosedEventArgs e)
        {
            var child = (Form)sender;
            child.TextChanged -= OnChildTextChanged;
            child.FormClosed -= OnChildClosed;
            children.Remove(child);
            Sync();
        }

        /// <summary>Shows a tab per open child and fills the client area with the active one.</summary>
        private void Sync()
        {
            if (Initializing || mdiParent == null || syncing) return;
            syncing = true;
            try
            {
                children.RemoveAll(child =>
                {
                    if (!child.IsDisposed && child.MdiParent == mdiParent) return false;
                    child.TextChanged -= OnChildTextChanged;
                    child.FormClosed -= OnChildClosed;
                    return true;
                });
                if (!enabled)
                {
                    strip.Parent = null;
                    foreach (var child in children)
                    {
                        child.TextChanged -= OnChildTextChanged;
                        child.FormClosed -= OnChildClosed;
                        if (child.WindowState == FormWindowState.Maximized) child.WindowState = FormWindowState.Normal;
                    }
                    children.Clear();
                    return;
                }
                foreach (var child in mdiParent.MdiChildren)
                    if (child.Visible && !children.Contains(child))
                    {
                        children.Add(child);
                        child.TextChanged += OnChildTextChanged;
                        child.FormClosed += OnChildClosed;
                        child.Shown += OnChildShown;
                    }
                Quietly(() =>
                {
                    while (strip.TabPages.Count > children.Count) strip.TabPages.RemoveAt(strip.TabPages.Count - 1);
                    for (int i = 0; i < children.Count; i++)
                    {
                        if (i >= strip.TabPages.Count) strip.TabPages.Add(new TabPage());
                        strip.TabPages[i].Text = TabText(children[i]);
                    }
                });
                if (client == null)
                    foreach (Control c in mdiParent.Controls)
                        if (c is MdiClient mc) { client = mc; client.Layout += OnClientLayout; }
                if (strip.Parent != mdiParent)
                {
                    // Docked after every other edge control, so the tabs sit over the children, inside the toolbars and panes.
                    mdiParent.Controls.Add(strip);
                    mdiParent.Controls.SetChildIndex(strip, 0);
                }
                strip.Visible = children.Count > 0;
                Form active = mdiParent.ActiveMdiChild;
                if (active != null && children.Contains(active))
                {
                    SelectTab(children.IndexOf(active));
                    if (active.WindowState != FormWindowState.Maximized) active.WindowState = FormWindowState.Maximized;
                }
            }
            finally { syncing = false; }
        }
    }
}
