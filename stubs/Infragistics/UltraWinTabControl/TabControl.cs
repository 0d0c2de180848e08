// Stand-in for Infragistics.Win.UltraWinTabControl: a tab control built on a Windows Forms TabControl.
// Each UltraTab (found by key without regard to case, or by index) shows its UltraTabPageControl on a
// tab page; selecting a tab, by the user or by code, raises SelectedTabChanging (cancelable) and
// SelectedTabChanged.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabControl
{
    public enum UltraTabControlStyle { Default, VisualStudio2005, Office2007Ribbon }
    public enum ViewStyle { Default, Office2003 }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }

    public class SelectedTabChangingEventArgs : CancelEventArgs
    {
        public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }

    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);
    public delegate void SelectedTabChangingEventHandler(object sender, SelectedTabChangingEventArgs e);

    /// <summary>The panel holding the controls of one tab.</summary>
    public class UltraTabPageControl : Panel { }

    /// <summary>The panel holding controls shown on every tab.</summary>
    public class UltraTabSharedControlsPage : Panel { }

    public class UltraTab : KeyedSubObjectBase
    {
        private string text;
        internal UltraTabControlBase Control;
        internal readonly TabPage Page = new TabPage();

        public string Text { get => text; set { text = value; Page.Text = value; } }
        public UltraTabPageControl TabPage { get; set; }
        public int Index => Control?.Tabs.IndexOf(this) ?? -1;

        public bool Selected
        {
            get => Control != null && Control.SelectedTab == this;
            set { if (value && Control != null) Control.SelectedTab = this; }
        }
    }

    public class UltraTabsCollection : KeyedSubObjectsCollectionBase<UltraTab>
    {
        private readonly UltraTabControlBase control;
        internal UltraTabsCollection(UltraTabControlBase control) { this.control = control; }

        public void AddRange(UltraTab[] tabs)
        {
            foreach (var tab in tabs) { tab.Control = control; List.Add(tab); }
            control.PlacePages();
        }
    }

    public class UltraTabControlBase : UltraControlBase
    {
        private readonly TabControl tabControl = new TabControl { Dock = DockStyle.Fill };
        private UltraTab selected;
        private bool selecting;

        public UltraTabControlBase()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            Tabs = new UltraTabsCollection(this);
            Controls.Add(tabControl);
            tabControl.Selecting += (s, e) =>
            {
                if (selecting || e.TabPageIndex < 0 || e.TabPageIndex >= Tabs.Count) return;
                var args = new SelectedTabChangingEventArgs(Tabs[e.TabPageIndex]);
                SelectedTabChanging?.Invoke(this, args);
                e.Cancel = args.Cancel;
            };
            tabControl.SelectedIndexChanged += (s, e) => { if (!selecting) OnSelected(); };
        }

        public UltraTabsCollection Tabs { get; }
        public UltraTabControlStyle Style { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public TabLayoutStyle TabLayoutStyle { get; set; }
        public TabOrientation TabOrientation { get; set; }

        public event SelectedTabChangedEventHandler SelectedTabChanged;
        public event SelectedTabChangingEventHandler SelectedTabChanging;

        public UltraTab SelectedTab
        {
            get => selected;
            set
            {
                if (value == null || value == selected || value.Control != this) return;
                var args = new SelectedTabChangingEventArgs(value);
                if (!Initializing) SelectedTabChanging?.Invoke(this, args);
                if (args.Cancel) return;
                selecting = true;
                try { tabControl.SelectedTab = value.Page; }
                finally { selecting = false; }
                OnSelected();
            }
        }

        /// <summary>The tab with the input focus: the selected one.</summary>
        public UltraTab ActiveTab => selected;

        private void OnSelected()
        {
            int i = tabControl.SelectedIndex;
            var tab = i >= 0 && i < Tabs.Count ? Tabs[i] : null;
            if (tab == selected) return;
            selected = tab;
            if (!Initializing) SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(tab));
        }

        protected override void OnEndInit() => PlacePages();

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is UltraTabSharedControlsPage) e.Control.Visible = false;
            else if (e.Control is UltraTabPageControl && !Initializing) BeginInvokeIfCreated(PlacePages);
        }

        private void BeginInvokeIfCreated(Action action)
        {
            if (IsHandleCreated) BeginInvoke(action); else action();
        }

        /// <summary>Puts every tab's page control on its tab page, in the order of the tabs.</summary>
        internal void PlacePages()
        {
            if (Initializing) return;
            // The tab pages take the control's size before the pages go on them, so that the pages'
            // anchored controls are not squeezed to the default size first (their sizes would not come back).
            if (!ClientSize.IsEmpty) tabControl.Size = ClientSize;
            selecting = true;
            try
            {
                for (int i = 0; i < Tabs.Count; i++)
                {
                    var tab = Tabs[i];
                    if (tabControl.TabPages.IndexOf(tab.Page) != i)
                    {
                        tabControl.TabPages.Remove(tab.Page);
                        tabControl.TabPages.Insert(i, tab.Page);
                    }
                    if (tab.TabPage != null && tab.TabPage.Parent != tab.Page)
                    {
                        // Until the tab control lays its pages out they have Windows Forms' default
                        // size; the page control would be squeezed to it on docking.
                        tab.Page.Size = new Size(Math.Max(tab.Page.Width, tab.TabPage.Width), Math.Max(tab.Page.Height, tab.TabPage.Height));
                        tab.TabPage.Parent = tab.Page;
                        tab.TabPage.Dock = DockStyle.Fill;
                    }
                }
            }
            finally { selecting = false; }
            // The first tab is selected as the control is set up, without events.
            if (selected == null || selected.Control != this)
            {
                int i = tabControl.SelectedIndex;
                selected = i >= 0 && i < Tabs.Count ? Tabs[i] : null;
            }
        }
    }

    public class UltraTabControl : UltraTabControlBase
    {
        private UltraTabSharedControlsPage sharedControlsPage;

        public UltraTabSharedControlsPage SharedControlsPage
        {
            get => sharedControlsPage;
            set { sharedControlsPage = value; if (value != null) value.Visible = false; }
        }

        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
    }
}
