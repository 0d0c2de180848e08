// Stand-in for UltraToolbarsManager of Infragistics.Win.UltraWinToolbars: shows its toolbars on the
// DockWithinContainer as a Windows Forms menu bar (IsMainMenuBar) and tool strips inside the dock areas
// the designer adds, or in a small tool window when floating; popup menu tools become drop-downs and
// context menus. Clicks, drop-downs and edits raise the manager's events with the tool instance.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinToolbars
{
    /// <summary>
    /// Nothing in this stub reads most of these settings, so docking, floating, customizing, grab
    /// handles, caption placement and borders follow none of them. Only a toolbar's AllowHiding is
    /// read, by the floating window, and ToolDisplayStyle is read when an item is styled.
    /// Infragistics applies these settings to what a user may do with a toolbar and to how it
    /// looks.
    /// </summary>
    public class ToolbarSettings
    {
        public DefaultableBoolean AllowHiding { get; set; }
        public DefaultableBoolean AllowDockLeft { get; set; }
        public DefaultableBoolean AllowDockRight { get; set; }
        public DefaultableBoolean AllowDockTop { get; set; }
        public DefaultableBoolean AllowDockBottom { get; set; }
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowFloating { get; set; }
        public DefaultableBoolean FillEntireRow { get; set; }
        public TextPlacement CaptionPlacement { get; set; }
        public ToolDisplayStyle ToolDisplayStyle { get; set; }
        public GrabHandleStyle GrabHandleStyle { get; set; }
        public UIElementBorderStyle BorderStyleDocked { get; set; }
    }

    public class UltraToolbar : KeyedSubObjectBase
    {
        private bool visible = true, isMainMenuBar;
        private DockedPosition dockedPosition;
        private Point floatingLocation;

        public UltraToolbar(string key) : base(key) { Tools = new ToolsCollection(this); }

        internal UltraToolbarsManager Manager;

        public ToolsCollection Tools { get; }
        /// <summary>
        /// In this stub this is the same collection as Tools. In Infragistics, NonInheritedTools
        /// holds only the tools that were not inherited from a base form's manager.
        /// </summary>
        public ToolsCollection NonInheritedTools => Tools;
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public string Text { get; set; }
        /// <summary>
        /// DockedColumn, DockedRow and FloatingSize are only stored here. The strips of an edge
        /// each take their own row, in the order of Toolbars, and a floating window takes its
        /// strip's preferred size. Infragistics places docked toolbars by row and column and sizes
        /// a floating toolbar by FloatingSize.
        /// </summary>
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public Size FloatingSize { get; set; }

        public bool Visible { get => visible; set { if (visible != value) { visible = value; Manager?.OnToolbarChanged(this, nameof(Visible)); } } }
        public DockedPosition DockedPosition { get => dockedPosition; set { if (dockedPosition != value) { dockedPosition = value; Manager?.OnToolbarChanged(this, nameof(DockedPosition)); } } }
        /// <summary>Where the toolbar floats, in screen coordinates.</summary>
        public Point FloatingLocation { get => floatingLocation; set { if (floatingLocation != value) { floatingLocation = value; Manager?.OnToolbarChanged(this, nameof(FloatingLocation)); } } }
        public bool IsMainMenuBar { get => isMainMenuBar; set { if (isMainMenuBar != value) { isMainMenuBar = value; Manager?.OnToolsChanged(this); } } }
    }

    public class ToolbarsCollection : KeyedSubObjectsCollectionBase<UltraToolbar>
    {
        private readonly UltraToolbarsManager manager;
        internal ToolbarsCollection(UltraToolbarsManager manager) { this.manager = manager; }

        public void AddRange(UltraToolbar[] toolbars)
        {
            foreach (var toolbar in toolbars) { toolbar.Manager = manager; List.Add(toolbar); }
            OnChanged();
        }

        protected override void OnChanged()
        {
            base.OnChanged();
            manager.Rebuild();
        }
    }

    /// <summary>Turns events of the manager off and on.</summary>
    public class ToolbarsManagerEventManager
    {
        private readonly HashSet<ToolbarEventIds> disabled = new HashSet<ToolbarEventIds>();
        private bool allDisabled;

        public bool AllEventsEnabled
        {
            get => !allDisabled && disabled.Count == 0;
            set { allDisabled = !value; if (value) disabled.Clear(); }
        }

        public void SetEnabled(ToolbarEventIds eventId, bool enabled)
        {
            if (enabled) disabled.Remove(eventId); else disabled.Add(eventId);
        }

        public bool IsEnabled(ToolbarEventIds eventId) => !allDisabled && !disabled.Contains(eventId);
    }

    /// <summary>An edge of the container where docked toolbars sit.</summary>
    public class UltraToolbarsDockArea : Control
    {
        private DockedPosition dockedPosition;
        private UltraToolbarsManager manager;

        public DockedPosition DockedPosition
        {
            get => dockedPosition;
            set
            {
                dockedPosition = value;
                Dock = value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left
                    : value == DockedPosition.Right ? DockStyle.Right : DockStyle.Top;
            }
        }

        public UltraToolbarsManager ToolbarsManager
        {
            get => manager;
            set { manager = value; manager?.AddDockArea(this); }
        }

        public AlphaBlendMode AlphaBlendMode { get; set; }
    }

    public class UltraToolbarsManager : UltraComponentControlManagerBase
    {
        private Control container;
        private bool visible = true, pendingBuild;
        private int updating;
        private readonly List<UltraToolbarsDockArea> dockAreas = new List<UltraToolbarsDockArea>();
        private readonly Dictionary<UltraToolbar, ToolStrip> strips = new Dictionary<UltraToolbar, ToolStrip>();
        private readonly Dictionary<UltraToolbar, FloatingToolbarForm> floating = new Dictionary<UltraToolbar, FloatingToolbarForm>();
        private readonly Dictionary<Control, string> contextMenuKeys = new Dictionary<Control, string>();
        private readonly List<ContextMenuStrip> contextMenus = new List<ContextMenuStrip>();

        public UltraToolbarsManager() { Tools = new RootToolsCollection(this); Toolbars = new ToolbarsCollection(this); ShortcutFilter.Register(this); }
        public UltraToolbarsManager(IContainer container) : base(container) { Tools = new RootToolsCollection(this); Toolbars = new ToolbarsCollection(this); ShortcutFilter.Register(this); }

        public RootToolsCollection Tools { get; }
        public ToolbarsCollection Toolbars { get; }
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public ToolbarsManagerEventManager EventManager { get; } = new ToolbarsManagerEventManager();

        /// <summary>
        /// Every property from here to ShowQuickCustomizeButton is only stored in this stub and
        /// changes nothing, except ImageSizeSmall. In Infragistics, Style sets the look,
        /// MdiMergeable merges an MDI child's toolbars into its parent's, LockToolbars keeps
        /// toolbars from being moved, and ShowQuickCustomizeButton shows the quick customize button
        /// on toolbars.
        /// </summary>
        public Type DockWithinContainerBaseType { get; set; }
        public int DesignerFlags { get; set; }
        public int ShowFullMenusDelay { get; set; }
        public int FloatingToolbarFadeDelay { get; set; }
        public Size ImageSizeSmall { get; set; }
        public bool MdiMergeable { get; set; }
        public ToolbarStyle Style { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public AlphaBlendMode AlphaBlendMode { get; set; }
        public SaveSettingsFormat SaveSettingsFormat { get; set; }
        public bool LockToolbars { get; set; }
        public DefaultableBoolean RightAlignedMenus { get; set; }
        public bool ShowQuickCustomizeButton { get; set; }

        public event ToolClickEventHandler ToolClick;
        public event ToolEventHandler ToolValueChanged;
        public event BeforeToolDropdownEventHandler BeforeToolDropdown;
        public event ToolDropdownEventHandler AfterToolCloseup;
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>The control (form or panel) whose edges hold the toolbars.</summary>
        public Control DockWithinContainer
        {
            get => container;
            set
            {
                if (container != null) container.VisibleChanged -= OnContainerVisibleChanged;
                container = value;
                if (container != null) container.VisibleChanged += OnContainerVisibleChanged;
                Rebuild();
            }
        }

        /// <summary>Shows or hides every toolbar.</summary>
        public bool Visible { get => visible; set { visible = value; LayoutToolbars(); } }

        /// <summary>Right-clicking the control shows the popup menu tool with this key.</summary>
        public void SetContextMenuUltra(Control control, string popupMenuKey)
        {
            contextMenuKeys[control] = popupMenuKey;
            Rebuild();
        }

        public void BeginUpdate() => updating++;

        public void EndUpdate()
        {
            if (updating > 0 && --updating == 0)
            {
                if (pendingBuild) Rebuild(); else RefreshTool(null);
            }
        }

        protected override void OnEndInit() => Rebuild();

        private bool disposed;
        private bool Live => !Initializing && updating == 0 && container != null && !disposed;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                disposed = true;
                ShortcutFilter.Unregister(this);
                foreach (var form in floating.Values) form.Dispose();
                foreach (var menu in contextMenus) menu.Dispose();
            }
            base.Dispose(disposing);
        }

        internal void AddDockArea(UltraToolbarsDockArea area)
        {
            if (!dockAreas.Contains(area)) dockAreas.Add(area);
        }

        // ---- events ----

        internal void OnToolClick(ToolBase tool)
        {
            if (!Initializing && EventManager.IsEnabled(ToolbarEventIds.ToolClick))
                ToolClick?.Invoke(this, new ToolClickEventArgs(tool, null));
        }

        private void OnToolValueChanged(ToolBase tool)
        {
            if (EventManager.IsEnabled(ToolbarEventIds.ToolValueChanged)) ToolValueChanged?.Invoke(this, new ToolEventArgs(tool));
        }

        internal void OnToolbarChanged(UltraToolbar toolbar, string property)
        {
            LayoutToolbars();
            if (!Initializing && EventManager.IsEnabled(ToolbarEventIds.PropertyChanged))
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(new PropChangeInfo(this, "Toolbars", new PropChangeInfo(toolbar, property))));
        }

        // ---- building the strips ----

        /// <summary>A tools collection changed: rebuilds what shows it.</summary>
        internal void OnToolsChanged(object owner)
        {
            if (!Live) { pendingBuild = true; return; }
            if (owner is UltraToolbar) { Rebuild(); return; }
            if (owner is PopupToolBase popup)
            {
                foreach (var item in new List<ToolStripItem>(AllItems()))
                    if (item is ToolStripDropDownItem dropDown && SameKey(item, popup.Key)) Fill(dropDown.DropDownItems, popup.Tools, null, new HashSet<string>(StringComparer.OrdinalIgnoreCase) { popup.Key });
                foreach (var menu in contextMenus)
                    if (string.Equals(contextMenuKeys[(Control)menu.Tag], popup.Key, StringComparison.OrdinalIgnoreCase)) Fill(menu.Items, popup.Tools, null, new HashSet<string>(StringComparer.OrdinalIgnoreCase));
            }
        }

        /// <summary>Builds every toolbar and context menu afresh.</summary>
        internal void Rebuild()
        {
            if (!Live) { pendingBuild = true; return; }
            pendingBuild = false;
            foreach (var strip in strips.Values) { strip.Parent = null; strip.Dispose(); }
            strips.Clear();
            Form form = container as Form;
            foreach (var toolbar in Toolbars)
            {
                // Each toolbar here is a Windows Forms strip with its grip hidden, so a user can
                // neither drag it to another edge nor float it. Its edge or floating state changes
                // only through DockedPosition. Infragistics draws its own toolbars and lets the
                // user move them.
                ToolStrip strip = toolbar.IsMainMenuBar ? new MenuBar() : (ToolStrip)new Toolbar();
                strip.Tag = toolbar;
                strip.GripStyle = ToolStripGripStyle.Hidden;
                strip.Text = toolbar.Text;
                if (!ImageSizeSmall.IsEmpty) strip.ImageScalingSize = ImageSizeSmall;
                Fill(strip.Items, toolbar.Tools, toolbar, new HashSet<string>(StringComparer.OrdinalIgnoreCase));
                strips[toolbar] = strip;
                if (toolbar.IsMainMenuBar && form != null) form.MainMenuStrip = (MenuStrip)strip;
            }
            foreach (var menu in contextMenus) menu.Dispose();
            contextMenus.Clear();
            foreach (var pair in contextMenuKeys)
            {
                int i = Tools.IndexOf(pair.Value);
                if (i < 0 || !(Tools[i] is PopupToolBase popup)) continue;
                var menu = new ContextMenuStrip { Tag = pair.Key };
                Fill(menu.Items, popup.Tools, null, new HashSet<string>(StringComparer.OrdinalIgnoreCase) { popup.Key });
                menu.Opening += (s, e) => e.Cancel = CancelDropdown(popup);
                menu.Closed += (s, e) => OnCloseup(popup);
                pair.Key.ContextMenuStrip = menu;
                contextMenus.Add(menu);
            }
            LayoutToolbars();
        }

        private void Fill(ToolStripItemCollection items, ToolsCollection tools, UltraToolbar toolbar, HashSet<string> openMenus)
        {
            foreach (ToolStripItem old in new System.Collections.ArrayList(items)) old.Dispose();
            items.Clear();
            foreach (var tool in tools)
            {
                if (tool.InstanceProps.IsFirstInGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                var item = CreateItem(tool, toolbar, openMenus);
                items.Add(item);
                Apply(item);
            }
        }

        private ToolStripItem CreateItem(ToolBase tool, UltraToolbar toolbar, HashSet<string> openMenus)
        {
            bool onMenu = toolbar == null || toolbar.IsMainMenuBar;
            ToolBase root = tool.RootTool;
            ToolStripItem item;
            switch (root)
            {
                case PopupToolBase popup:
                    var dropDown = onMenu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
                    if (openMenus.Add(popup.Key))
                    {
                        Fill(dropDown.DropDownItems, popup.Tools, null, openMenus);
                        openMenus.Remove(popup.Key);
                    }
                    dropDown.DropDown.Opening += (s, e) => e.Cancel = CancelDropdown(tool);
                    dropDown.DropDownClosed += (s, e) => OnCloseup(tool);
                    item = dropDown;
                    break;
                case TextBoxTool _:
                    var textBox = new ToolStripTextBox();
                    textBox.TextChanged += (s, e) => OnTextEdited(tool, textBox.Text);
                    textBox.KeyDown += (s, e) =>
                    {
                        if (e.KeyCode != Keys.Enter) return;
                        e.SuppressKeyPress = true;
                        OnToolClick(tool);
                    };
                    item = textBox;
                    break;
                case ComboBoxTool combo:
                    var comboBox = new ToolStripComboBox();
                    comboBox.Items.AddRange(combo.ItemTexts());
                    comboBox.SelectedIndexChanged += (s, e) => OnComboEdited(tool, comboBox.Text);
                    comboBox.KeyDown += (s, e) =>
                    {
                        if (e.KeyCode != Keys.Enter) return;
                        e.SuppressKeyPress = true;
                        OnComboEdited(tool, comboBox.Text);
                    };
                    comboBox.Leave += (s, e) => OnComboEdited(tool, comboBox.Text);
                    item = comboBox;
                    break;
                case ControlContainerTool _:
                    item = new ToolStripLabel { AutoSize = false, Width = tool.SharedProps.Width };
                    break;
                default:
                    item = onMenu ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
                    item.Click += (s, e) => OnItemClick(tool);
                    break;
            }
            item.Tag = tool;
            return item;
        }

        private bool CancelDropdown(ToolBase tool)
        {
            if (!EventManager.IsEnabled(ToolbarEventIds.BeforeToolDropdown)) return false;
            var e = new BeforeToolDropdownEventArgs(tool);
            BeforeToolDropdown?.Invoke(this, e);
            return e.Cancel;
        }

        private void OnCloseup(ToolBase tool)
        {
            if (EventManager.IsEnabled(ToolbarEventIds.AfterToolCloseup)) AfterToolCloseup?.Invoke(this, new ToolDropdownEventArgs(tool));
        }

        private void OnItemClick(ToolBase tool)
        {
            // A click on a tool leaves the focus in the box being typed in, and Mono's
            // CurrencyManager.EndCurrentEdit, unlike .NET's, does not take that box's text into its
            // data; so the box's bindings write it first, as .NET's EndCurrentEdit would.
            Control focused = Form?.ActiveControl;
            while (focused is ContainerControl inner && inner.ActiveControl != null) focused = inner.ActiveControl;
            if (focused != null)
                foreach (Binding binding in focused.DataBindings)
                    try { binding.WriteValue(); } catch (Exception) { }
            // A state button changes state when clicked, then the click is reported once.
            if (tool.RootTool is StateButtonTool stateButton) stateButton.SetChecked(!stateButton.Checked);
            OnToolClick(tool);
        }

        private bool refreshing;

        private void OnTextEdited(ToolBase tool, string text)
        {
            if (refreshing) return;
            var textBoxTool = (TextBoxTool)tool.RootTool;
            if (textBoxTool.Text == text) return;
            textBoxTool.Text = text;
            OnToolValueChanged(tool);
        }

        private void OnComboEdited(ToolBase tool, string text)
        {
            if (refreshing) return;
            var comboTool = (ComboBoxTool)tool.RootTool;
            if (comboTool.Text == text) return;
            comboTool.Text = text;
            OnToolValueChanged(tool);
        }

        // ---- showing the settings of the tools ----

        private static bool SameKey(ToolStripItem item, string key) =>
            item.Tag is ToolBase tool && string.Equals(tool.Key, key, StringComparison.OrdinalIgnoreCase);

        private IEnumerable<ToolStripItem> AllItems()
        {
            var pending = new Stack<ToolStripItemCollection>();
            foreach (var strip in strips.Values) pending.Push(strip.Items);
            foreach (var menu in contextMenus) pending.Push(menu.Items);
            while (pending.Count > 0)
                foreach (ToolStripItem item in pending.Pop())
                {
                    yield return item;
                    if (item is ToolStripDropDownItem dropDown && dropDown.HasDropDownItems) pending.Push(dropDown.DropDownItems);
                }
        }

        /// <summary>Shows the current settings on every item of the tool with this key (all tools when null).</summary>
        internal void RefreshTool(string key)
        {
            if (!Live) return;
            foreach (var item in AllItems())
                if (item.Tag is ToolBase && (key == null || SameKey(item, key))) Apply(item);
        }

        private void Apply(ToolStripItem item)
        {
            var tool = (ToolBase)item.Tag;
            ToolBase root = tool.RootTool;
            SharedProps props = root.SharedPropsInternal;
            item.Enabled = props.Enabled;
            item.Available = props.Visible;
            item.ToolTipText = props.ToolTipText;
            refreshing = true;
            try
            {
                if (item is ToolStripControlHost)
                {
                    int width = tool.InstanceProps.Width > 0 ? tool.InstanceProps.Width : props.Width;
                    if (width > 0) item.Width = width;
                    if (string.IsNullOrEmpty(props.ToolTipText)) item.ToolTipText = props.Caption;
                    string text = root is TextBoxTool textBoxTool ? textBoxTool.Text : ((ComboBoxTool)root).Text;
                    if (item.Text != text) item.Text = text;
                    return;
                }
            }
            finally { refreshing = false; }
            item.Text = props.Caption;
            Image image = props.Image;
            item.Image = image;
            var toolbar = (item.Owner as ToolStrip)?.Tag as UltraToolbar;
            bool onToolbar = toolbar != null && !toolbar.IsMainMenuBar;
            ToolDisplayStyle style = props.DisplayStyle;
            if (style == ToolDisplayStyle.Default && toolbar != null) style = toolbar.Settings.ToolDisplayStyle;
            if (style == ToolDisplayStyle.Default) style = ToolbarSettings.ToolDisplayStyle;
            bool textOnly = image == null || style == ToolDisplayStyle.TextOnlyAlways || (!onToolbar && style == ToolDisplayStyle.TextOnlyInMenus);
            bool imageOnly = onToolbar && (style == ToolDisplayStyle.ImageOnlyOnToolbars || style == ToolDisplayStyle.Default);
            item.DisplayStyle = textOnly ? ToolStripItemDisplayStyle.Text : imageOnly ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
            if (imageOnly && string.IsNullOrEmpty(props.ToolTipText)) item.ToolTipText = props.Caption?.Replace("&", "");
            bool isChecked = root is StateButtonTool stateButton && stateButton.Checked;
            if (item is ToolStripMenuItem menuItem)
            {
                menuItem.Checked = isChecked;
                menuItem.ShortcutKeyDisplayString = props.Shortcut == Shortcut.None ? null
                    : TypeDescriptor.GetConverter(typeof(Keys)).ConvertToString((Keys)props.Shortcut);
            }
            else if (item is ToolStripButton button) button.Checked = isChecked;
        }

        // ---- placing the strips ----

        private void OnContainerVisibleChanged(object sender, EventArgs e) => LayoutToolbars();

        /// <summary>Puts each toolbar's strip in the dock area of its edge, or in its floating window.</summary>
        private void LayoutToolbars()
        {
            if (!Live) return;
            var extents = new Dictionary<UltraToolbarsDockArea, int>();
            foreach (var area in dockAreas) extents[area] = 0;
            foreach (var toolbar in Toolbars)
            {
                if (!strips.TryGetValue(toolbar, out var strip)) continue;
                bool show = visible && toolbar.Visible;
                if (toolbar.DockedPosition == DockedPosition.Floating)
                {
                    if (!floating.TryGetValue(toolbar, out var window) || window.IsDisposed)
                        floating[toolbar] = window = new FloatingToolbarForm(toolbar);
                    strip.Dock = DockStyle.Top;
                    strip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow;
                    strip.Parent = window;
                    Size preferred = strip.GetPreferredSize(Size.Empty);
                    window.ClientSize = preferred;
                    window.Location = toolbar.FloatingLocation;
                    Form owner = container.FindForm();
                    if (owner != null && owner.IsMdiChild) owner = owner.MdiParent;
                    bool ownerShown = owner != null && owner.Visible && container.Visible;
                    if (show && ownerShown)
                    {
                        if (window.Owner != owner) window.Owner = owner;
                        window.Show();
                        window.Size = new Size(preferred.Width + window.Width - window.ClientSize.Width, preferred.Height + window.Height - window.ClientSize.Height);
                    }
                    else window.Hide();
                    continue;
                }
                if (floating.TryGetValue(toolbar, out var old)) old.Hide();
                var area = DockArea(toolbar.DockedPosition);
                bool vertical = area.Dock == DockStyle.Left || area.Dock == DockStyle.Right;
                strip.LayoutStyle = vertical ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow;
                strip.Dock = vertical ? DockStyle.Left : DockStyle.Top;
                strip.Parent = area;
                strip.BringToFront(); // the first toolbar is docked outermost
                strip.Visible = show;
                if (!show) continue;
                Size size = strip.GetPreferredSize(Size.Empty);
                extents.TryGetValue(area, out int extent);
                extents[area] = extent + (vertical ? size.Width : size.Height);
            }
            foreach (var pair in extents)
            {
                if (pair.Key.Dock == DockStyle.Left || pair.Key.Dock == DockStyle.Right) pair.Key.Width = pair.Value;
                else pair.Key.Height = pair.Value;
            }
        }

        /// <summary>The dock area for an edge: the first the designer gave, else a new one on the container.</summary>
        private UltraToolbarsDockArea DockArea(DockedPosition position)
        {
            foreach (var area in dockAreas)
                if (area.DockedPosition == position && !area.IsDisposed) return area;
            var added = new UltraToolbarsDockArea { DockedPosition = position, ToolbarsManager = this };
            container.Controls.Add(added);
            return added;
        }

        /// <summary>Runs the enabled, visible tool whose shortcut is these keys; true when there is one.</summary>
        internal bool ProcessShortcut(Keys keys)
        {
            if (!Live) return false;
            foreach (var tool in Tools)
            {
                var props = tool.SharedPropsInternal;
                if (props.Shortcut == Shortcut.None || (Keys)props.Shortcut != keys || !props.Enabled || !props.Visible) continue;
                OnItemClick(FindInstance(tool.Key) ?? tool);
                return true;
            }
            return false;
        }

        /// <summary>The first instance of the tool on a menu, else on a toolbar.</summary>
        private ToolBase FindInstance(string key)
        {
            foreach (var root in Tools)
                if (root is PopupToolBase popup && popup.Tools.Exists(key)) return popup.Tools[key];
            foreach (var toolbar in Toolbars)
                if (toolbar.Tools.Exists(key)) return toolbar.Tools[key];
            return null;
        }

        internal Form Form => container?.FindForm();
    }

    /// <summary>
    /// A toolbar takes a letter only with Alt (Alt+mnemonic), as the real one never takes the
    /// keyboard (Mono's strips take any letter the focused control leaves). A button is clicked
    /// without making the strip Mono's keyboard capture, which a tool that closes the screen would
    /// leave pointing at a disposed strip. Mono offers the letter to every strip of the main window,
    /// those of hidden screens and of tabs behind too: only a shown strip of the screen in front takes it.
    /// </summary>
    internal sealed class Toolbar : ToolStrip
    {
        protected override bool ProcessMnemonic(char charCode)
        {
            Form form = FindForm();
            if ((ModifierKeys & Keys.Alt) == 0 || !Visible || form?.MdiParent != null && form.MdiParent.ActiveMdiChild != form) return false;
            foreach (ToolStripItem item in Items)
                if (item is ToolStripButton && item.Enabled && item.Available && IsMnemonic(charCode, item.Text ?? "")) { item.PerformClick(); return true; }
            return base.ProcessMnemonic(charCode);
        }
    }

    /// <summary>The menu bar takes a letter with Alt, or once Alt has made it active (an item selected).</summary>
    internal sealed class MenuBar : MenuStrip
    {
        protected override bool ProcessMnemonic(char charCode)
        {
            bool active = false;
            foreach (ToolStripItem item in Items) active |= item.Selected;
            return ((ModifierKeys & Keys.Alt) != 0 || active) && base.ProcessMnemonic(charCode);
        }
    }

    /// <summary>The small window a floating toolbar sits in; closing it hides the toolbar.</summary>
    internal sealed class FloatingToolbarForm : Form
    {
        private readonly UltraToolbar toolbar;

        internal FloatingToolbarForm(UltraToolbar toolbar)
        {
            this.toolbar = toolbar;
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Text = toolbar.Text;
            ControlBox = toolbar.Settings.AllowHiding != DefaultableBoolean.False;
        }

        protected override bool ShowWithoutActivation => true;

        /// <summary>Mono focuses a form it shows whatever ShowWithoutActivation says, but not a disabled
        /// one: so the window is shown disabled and the focus stays in the control being edited.</summary>
        protected override void SetVisibleCore(bool value)
        {
            if (!value || !Enabled) { base.SetVisibleCore(value); return; }
            Enabled = false;
            try { base.SetVisibleCore(true); }
            finally { Enabled = true; }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                toolbar.Visible = false;
            }
            base.OnFormClosing(e);
        }
    }

    /// <summary>Sends shortcut keys pressed in a form to the tools of its managers (and its MDI parent's).</summary>
    internal sealed class ShortcutFilter : IMessageFilter
    {
        private static readonly List<UltraToolbarsManager> managers = new List<UltraToolbarsManager>();
        private static ShortcutFilter instance;

        internal static void Register(UltraToolbarsManager manager)
        {
            managers.Add(manager);
            if (instance == null) Application.AddMessageFilter(instance = new ShortcutFilter());
        }

        internal static void Unregister(UltraToolbarsManager manager) => managers.Remove(manager);

        public bool PreFilterMessage(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
            if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
            Keys keys = ((Keys)(int)(long)m.WParam & Keys.KeyCode) | Control.ModifierKeys;
            for (Form form = Control.FromChildHandle(m.HWnd)?.FindForm(); form != null; form = form.MdiParent)
                foreach (var manager in managers.ToArray())
                    if (manager.Form == form && manager.ProcessShortcut(keys)) return true;
            return false;
        }
    }
}
