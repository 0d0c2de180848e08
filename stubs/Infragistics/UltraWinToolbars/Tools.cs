// Stand-in for the tools of Infragistics.Win.UltraWinToolbars: a tool is defined once, by key, in the
// manager's root Tools collection (its SharedProps: caption, enabled, visible, image, shortcut, …) and
// placed as instances with the same key on toolbars and popup menus; every instance shows the root
// tool's shared settings. The manager (Manager.cs) turns them into Windows Forms menus and tool strips.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum ToolbarStyle { Default, Office2007 }
    public enum ToolDisplayStyle { Default, ImageOnlyOnToolbars, TextOnlyAlways, TextOnlyInMenus, ImageAndText }
    public enum StateButtonToolbarDisplayStyle { Button, Glyph }
    public enum RuntimeCustomizationOptions { None }
    public enum GrabHandleStyle { Default, Caption }
    public enum ToolbarEventIds { ToolClick, ToolValueChanged, BeforeToolDropdown, AfterToolCloseup, BeforeToolCloseup, PropertyChanged }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool, object listToolItem) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public class ToolEventArgs : EventArgs
    {
        public ToolEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public class ToolDropdownEventArgs : EventArgs
    {
        public ToolDropdownEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public class BeforeToolDropdownEventArgs : CancelEventArgs
    {
        public BeforeToolDropdownEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);
    public delegate void ToolEventHandler(object sender, ToolEventArgs e);
    public delegate void ToolDropdownEventHandler(object sender, ToolDropdownEventArgs e);
    public delegate void BeforeToolDropdownEventHandler(object sender, BeforeToolDropdownEventArgs e);

    /// <summary>The appearance a tool shows (its image) at one image size.</summary>
    public class ToolAppearances
    {
        private readonly SharedProps owner;
        private Appearance appearance;
        internal ToolAppearances(SharedProps owner) { this.owner = owner; }

        public Appearance Appearance
        {
            get => appearance;
            set
            {
                if (appearance != null) appearance.SubObjectPropChanged -= OnAppearanceChanged;
                appearance = value;
                if (appearance != null) appearance.SubObjectPropChanged += OnAppearanceChanged;
                owner.Changed();
            }
        }

        private void OnAppearanceChanged(object sender, EventArgs e) => owner.Changed();
    }

    /// <summary>Settings shared by every instance of a tool: the root tool holds them.</summary>
    public class SharedProps : SubObjectBase
    {
        private readonly ToolBase tool;
        private string caption, toolTipText;
        private bool enabled = true, visible = true;
        private Shortcut shortcut;
        private ToolDisplayStyle displayStyle;

        internal SharedProps(ToolBase tool)
        {
            this.tool = tool;
            AppearancesSmall = new ToolAppearances(this);
            AppearancesLarge = new ToolAppearances(this);
        }

        public string Caption { get => caption; set { caption = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public string ToolTipText { get => toolTipText; set { toolTipText = value; Changed(); } }
        public Shortcut Shortcut { get => shortcut; set { shortcut = value; Changed(); } }
        public ToolDisplayStyle DisplayStyle { get => displayStyle; set { displayStyle = value; Changed(); } }
        public ToolAppearances AppearancesSmall { get; }
        public ToolAppearances AppearancesLarge { get; }
        public string CustomizerCaption { get; set; }
        public string Category { get; set; }
        public int Width { get; set; }

        internal Image Image => (AppearancesSmall.Appearance ?? AppearancesLarge.Appearance)?.GetImage();

        internal void Changed() => tool.ToolbarsManager?.RefreshTool(tool.Key);
    }

    /// <summary>Settings of one placed instance of a tool.</summary>
    public class InstanceProps
    {
        public bool IsFirstInGroup { get; set; }
        public int Width { get; set; }
        public bool RecentlyUsed { get; set; }
    }

    public abstract class ToolBase : KeyedSubObjectBase
    {
        protected ToolBase(string key) : base(key) { SharedPropsInternal = new SharedProps(this); }

        internal ToolsCollectionBase Collection;

        public SharedProps SharedPropsInternal { get; private set; }
        public SharedProps SharedProps => RootTool.SharedPropsInternal;
        public InstanceProps InstanceProps { get; private set; } = new InstanceProps();
        public UltraToolbarsManager ToolbarsManager => Collection?.Manager;

        /// <summary>The popup menu this instance sits in; Nothing for a root tool or a toolbar's tool.</summary>
        public PopupMenuTool OwningMenu => Collection?.Owner as PopupMenuTool;

        /// <summary>The root tool with this key in the manager's Tools; the tool itself when it is one or has none.</summary>
        internal ToolBase RootTool
        {
            get
            {
                if (Collection is RootToolsCollection) return this;
                var tools = ToolbarsManager?.Tools;
                int i = tools?.IndexOf(Key) ?? -1;
                return i >= 0 ? tools[i] : this;
            }
        }

        /// <summary>A new instance of this tool, for placing a tool that already sits in a collection.</summary>
        internal virtual ToolBase CloneInstance()
        {
            var clone = (ToolBase)MemberwiseClone();
            clone.Collection = null;
            clone.InstanceProps = new InstanceProps();
            clone.SharedPropsInternal = new SharedProps(clone);
            return clone;
        }
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }

    public class StateButtonTool : ButtonTool
    {
        private bool isChecked;

        public StateButtonTool(string key) : base(key) { }
        public StateButtonTool(string key, string optionSetKey) : base(key) { }

        public StateButtonToolbarDisplayStyle ToolbarDisplayStyle { get; set; }

        /// <summary>Shared by every instance. Setting it to a new value raises the manager's ToolClick.</summary>
        public bool Checked
        {
            get => ((RootTool as StateButtonTool) ?? this).isChecked;
            set
            {
                if (!SetChecked(value)) return;
                ToolbarsManager?.OnToolClick(this);
            }
        }

        /// <summary>Changes the state without an event; true when it changed.</summary>
        internal bool SetChecked(bool value)
        {
            var root = (RootTool as StateButtonTool) ?? this;
            if (root.isChecked == value) return false;
            root.isChecked = value;
            ToolbarsManager?.RefreshTool(Key);
            return true;
        }
    }

    public abstract class PopupToolBase : ToolBase
    {
        private ToolsCollection tools;

        protected PopupToolBase(string key) : base(key) { tools = new ToolsCollection(this); }

        /// <summary>The tools of the menu; an instance shows those of its root tool.</summary>
        public ToolsCollection Tools => RootTool is PopupToolBase root && root != this ? root.Tools : tools;

        internal override ToolBase CloneInstance()
        {
            var clone = (PopupToolBase)base.CloneInstance();
            clone.tools = new ToolsCollection(clone);
            return clone;
        }
    }

    public class PopupMenuSettings
    {
        public DefaultableBoolean ShowToolTips { get; set; }
        public string SideStripText { get; set; }
        public ToolDisplayStyle ToolDisplayStyle { get; set; }
    }

    public class PopupMenuTool : PopupToolBase
    {
        public PopupMenuTool(string key) : base(key) { }
        public PopupMenuSettings Settings { get; } = new PopupMenuSettings();
    }

    public class TextBoxTool : ToolBase
    {
        private string text = "";

        public TextBoxTool(string key) : base(key) { }

        /// <summary>Shared by every instance with this key.</summary>
        public string Text
        {
            get => ((RootTool as TextBoxTool) ?? this).text;
            set
            {
                ((RootTool as TextBoxTool) ?? this).text = value ?? "";
                ToolbarsManager?.RefreshTool(Key);
            }
        }
    }

    public class ComboBoxTool : ToolBase
    {
        private string text = "";
        private object value;

        public ComboBoxTool(string key) : base(key) { }

        public ValueList ValueList { get; set; } = new ValueList();

        private ComboBoxTool Root => (RootTool as ComboBoxTool) ?? this;

        /// <summary>The text shown in the box, shared by every instance with this key.</summary>
        public string Text
        {
            get => Root.text;
            set
            {
                Root.text = value ?? "";
                Root.value = Root.ValueList?.GetValue(Root.text) ?? Root.text;
                ToolbarsManager?.RefreshTool(Key);
            }
        }

        /// <summary>The data value of the chosen item (the text when it matches none).</summary>
        public object Value
        {
            get => Root.value;
            set
            {
                Root.value = value;
                Root.text = Root.ValueList?.GetText(value) ?? Convert.ToString(value);
                ToolbarsManager?.RefreshTool(Key);
            }
        }

        /// <summary>The texts the drop-down offers.</summary>
        internal virtual string[] ItemTexts()
        {
            var list = new System.Collections.Generic.List<string>();
            if (Root.ValueList != null)
                foreach (var item in Root.ValueList.ValueListItems)
                    list.Add(string.IsNullOrEmpty(item.DisplayText) ? Convert.ToString(item.DataValue) : item.DisplayText);
            return list.ToArray();
        }
    }

    /// <summary>A combo box offering the names of the installed fonts.</summary>
    public class FontListTool : ComboBoxTool
    {
        public FontListTool(string key) : base(key) { }

        public Appearance EditAppearance { get; set; }

        internal override string[] ItemTexts()
        {
            var families = FontFamily.Families;
            var names = new string[families.Length];
            for (int i = 0; i < families.Length; i++) names[i] = families[i].Name;
            return names;
        }
    }

    public class ControlContainerTool : ToolBase
    {
        public ControlContainerTool(string key) : base(key) { }
    }

    /// <summary>A list of tools found by key without regard to case, or by index.</summary>
    public class ToolsCollectionBase : KeyedSubObjectsCollectionBase<ToolBase>
    {
        internal ToolsCollectionBase(object owner) { Owner = owner; }

        internal object Owner { get; }
        internal virtual UltraToolbarsManager Manager =>
            Owner is UltraToolbar toolbar ? toolbar.Manager : (Owner as ToolBase)?.ToolbarsManager;

        public void AddRange(ToolBase[] tools)
        {
            foreach (var tool in tools) Place(tool);
            OnChanged();
        }

        protected virtual void Place(ToolBase tool)
        {
            // A tool can sit in one collection only: one already placed is added as a new instance.
            var placed = tool.Collection == null ? tool : tool.CloneInstance();
            placed.Collection = this;
            List.Add(placed);
        }

        public override void Remove(ToolBase tool)
        {
            if (!List.Remove(tool)) return;
            tool.Collection = null;
            OnChanged();
        }

        /// <summary>Takes out every tool with this key.</summary>
        internal void RemoveKey(string key)
        {
            if (List.RemoveAll(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)) > 0) OnChanged();
        }

        protected override void OnChanged()
        {
            base.OnChanged();
            Manager?.OnToolsChanged(Owner);
        }
    }

    /// <summary>The tools of a toolbar or popup menu: instances of root tools.</summary>
    public class ToolsCollection : ToolsCollectionBase
    {
        internal ToolsCollection(object owner) : base(owner) { }
    }

    /// <summary>The manager's root tools: one per key.</summary>
    public class RootToolsCollection : ToolsCollectionBase
    {
        private readonly UltraToolbarsManager manager;
        internal RootToolsCollection(UltraToolbarsManager manager) : base(manager) { this.manager = manager; }

        internal override UltraToolbarsManager Manager => manager;

        protected override void Place(ToolBase tool)
        {
            if (Exists(tool.Key)) throw new ArgumentException("A tool with the key '" + tool.Key + "' already exists.");
            base.Place(tool);
            manager.RefreshTool(tool.Key); // instances placed before their root show its settings now
        }

        /// <summary>Removes the root tool with the tool's key and every instance of it on toolbars and menus.</summary>
        public override void Remove(ToolBase tool)
        {
            int i = IndexOf(tool.Key);
            if (i < 0) return;
            string key = List[i].Key;
            List[i].Collection = null;
            List.RemoveAt(i);
            foreach (var toolbar in manager.Toolbars) toolbar.Tools.RemoveKey(key);
            foreach (var root in List) (root as PopupToolBase)?.Tools.RemoveKey(key);
            OnChanged();
        }
    }
}
