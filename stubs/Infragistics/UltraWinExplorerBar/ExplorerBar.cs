// Stand-in for Infragistics.Win.UltraWinExplorerBar: a bar of groups, each a header over a list of
// clickable items, drawn with plain labels. Clicking an enabled item raises ItemClick with the item;
// items are found by key without regard to case.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }

    public class CancelableItemEventArgs : CancelEventArgs
    {
        public CancelableItemEventArgs(UltraExplorerBarItem item) { Item = item; }
        public UltraExplorerBarItem Item { get; }
    }

    public delegate void ItemEventHandler(object sender, ItemEventArgs e);
    public delegate void CancelableItemEventHandler(object sender, CancelableItemEventArgs e);

    public class UltraExplorerBarItemSettings
    {
        private readonly UltraExplorerBarItem item;
        private DefaultableBoolean enabled;
        internal UltraExplorerBarItemSettings(UltraExplorerBarItem item) { this.item = item; }

        public DefaultableBoolean Enabled { get => enabled; set { enabled = value; item.Changed(); } }
    }

    public class UltraExplorerBarItem : KeyedSubObjectBase
    {
        private string text;
        internal UltraExplorerBarGroup Group;
        internal Label View;

        public UltraExplorerBarItem() { Settings = new UltraExplorerBarItemSettings(this); }
        public UltraExplorerBarItem(string key) : this() { Key = key; }

        public string Text { get => text; set { text = value; Changed(); } }
        public UltraExplorerBarItemSettings Settings { get; }

        internal void Changed() => Group?.Bar?.ShowItem(this);
    }

    public class UltraExplorerBarItemsCollection : KeyedSubObjectsCollectionBase<UltraExplorerBarItem>
    {
        private readonly UltraExplorerBarGroup group;
        internal UltraExplorerBarItemsCollection(UltraExplorerBarGroup group) { this.group = group; }

        public void AddRange(UltraExplorerBarItem[] items)
        {
            foreach (var item in items) { item.Group = group; List.Add(item); }
            OnChanged();
        }

        protected override void OnChanged()
        {
            base.OnChanged();
            group.Bar?.Rebuild();
        }
    }

    public class UltraExplorerBarGroup : KeyedSubObjectBase
    {
        private string text;
        internal UltraExplorerBar Bar;

        public UltraExplorerBarGroup() { Items = new UltraExplorerBarItemsCollection(this); }
        public UltraExplorerBarGroup(string key) : this() { Key = key; }

        public string Text { get => text; set { text = value; Bar?.Rebuild(); } }
        public UltraExplorerBarItemsCollection Items { get; }
    }

    public class UltraExplorerBarGroupsCollection : KeyedSubObjectsCollectionBase<UltraExplorerBarGroup>
    {
        private readonly UltraExplorerBar bar;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar bar) { this.bar = bar; }

        public void AddRange(UltraExplorerBarGroup[] groups)
        {
            foreach (var group in groups) { group.Bar = bar; List.Add(group); }
            OnChanged();
        }

        protected override void OnChanged()
        {
            base.OnChanged();
            bar.Rebuild();
        }
    }

    public class UltraExplorerBar : UltraControlBase
    {
        private readonly Panel panel = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = SystemColors.Window };

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            Controls.Add(panel);
            panel.Resize += (s, e) => LayoutViews();
        }

        public UltraExplorerBarGroupsCollection Groups { get; }

        public event ItemEventHandler ItemClick;
#pragma warning disable 67 // items are not edited in place here, so this never occurs
        public event CancelableItemEventHandler ItemEnteringEditMode;
#pragma warning restore 67

        /// <summary>The item with this key in any group; Nothing when there is none.</summary>
        public UltraExplorerBarItem GetItemByKey(string key)
        {
            foreach (var group in Groups)
                if (group.Items.Exists(key)) return group.Items[key];
            return null;
        }

        protected override void OnEndInit() => Rebuild();

        /// <summary>Makes a header label per group and a clickable label per item.</summary>
        internal void Rebuild()
        {
            if (Initializing) return;
            panel.SuspendLayout();
            foreach (Control old in new System.Collections.ArrayList(panel.Controls)) old.Dispose();
            foreach (var group in Groups)
            {
                // Group headers are plain labels here and cannot be clicked to collapse or expand
                // their items, as the real explorer bar's groups can.
                panel.Controls.Add(new Label
                {
                    Text = group.Text, AutoSize = false, Height = 24, TextAlign = ContentAlignment.MiddleLeft,
                    Font = new Font(Font, FontStyle.Bold), BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText,
                });
                foreach (var item in group.Items)
                {
                    var label = new Label { AutoSize = false, Height = 22, TextAlign = ContentAlignment.MiddleLeft, Padding = new Padding(12, 0, 0, 0), Cursor = Cursors.Hand };
                    label.Click += (s, e) => { if (label.Enabled) ItemClick?.Invoke(this, new ItemEventArgs(item)); };
                    label.MouseEnter += (s, e) => label.Font = new Font(Font, FontStyle.Underline);
                    label.MouseLeave += (s, e) => label.Font = Font;
                    item.View = label;
                    panel.Controls.Add(label);
                    ShowItem(item);
                }
            }
            LayoutViews();
            panel.ResumeLayout();
        }

        internal void ShowItem(UltraExplorerBarItem item)
        {
            if (item.View == null || item.View.IsDisposed) return;
            item.View.Text = item.Text;
            item.View.Enabled = item.Settings.Enabled != DefaultableBoolean.False;
        }

        private void LayoutViews()
        {
            int y = panel.AutoScrollPosition.Y;
            foreach (Control view in panel.Controls)
            {
                view.SetBounds(0, y, panel.ClientSize.Width, view.Height);
                y += view.Height;
            }
        }
    }
}
