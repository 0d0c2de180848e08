// Stand-in for the core of Infragistics.Win: appearances (kept as plain values and applied where a
// plain control has the same setting), value lists, enums shared by the controls, and the base classes
// of the controls and components.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum HAlign { Default, Left, Center, Right }
    public enum VAlign { Default, Top, Middle, Bottom }
    public enum GradientStyle { Default, None, Vertical, Horizontal, ForwardDiagonal, BackwardDiagonal, Elliptical, Rectangular, Circular, VerticalBump, HorizontalBump, GlassTop20, GlassTop37, GlassTop50 }
    public enum GradientAlignment { Default, Element, Client, Container, Form }
    public enum TextTrimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, Office2007, WindowsVista }
    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, WindowsVista, ScenicRibbon }
    public enum ValueListDisplayStyle { Default, DisplayText, DataValue, Picture, DisplayTextAndPicture, DataValueAndPicture, PictureAndDisplayText }
    public enum EditCheckStyle { Default, Checkbox, Button, Custom }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum ImageBackgroundStyle { Default, Centered, Stretched, Tiled }
    public enum Alpha { Default, Opaque, Transparent, UseAlphaLevel }
    public enum TextPlacement { Default, Before, After, Above, Below, BelowImage, RightOfImage, LeftOfImage, AboveImage, Right, FloatingToolBar }
    public enum AlphaBlendMode { Default, Disabled, Standard, Optimized }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum SaveSettingsFormat { Binary, Xml }

    public class AppearanceBase : KeyedSubObjectBase
    {
        public AppearanceBase() { }
        public AppearanceBase(string key) : base(key) { }
    }

    /// <summary>Colours, images and alignment of a part of a control.</summary>
    public class Appearance : AppearanceBase
    {
        private Color backColor, foreColor;
        private object image;
        private HAlign textHAlign;

        public Appearance() { }
        public Appearance(string key) : base(key) { }

        public Color BackColor { get => backColor; set { backColor = value; NotifyPropChange(nameof(BackColor)); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; NotifyPropChange(nameof(ForeColor)); } }
        public object Image { get => image; set { image = value; NotifyPropChange(nameof(Image)); } }
        public HAlign TextHAlign { get => textHAlign; set { textHAlign = value; NotifyPropChange(nameof(TextHAlign)); } }
        /// <summary>
        /// These settings are only stored. Unlike BackColor, ForeColor, Image and TextHAlign,
        /// setting them raises no change notice, and neither ApplyTo method reads them.
        /// Infragistics repaints the element when any appearance setting changes.
        /// </summary>
        public Color BackColor2 { get; set; }
        public Color BackColorDisabled { get; set; }
        public Color ForeColorDisabled { get; set; }
        public Color BorderColor { get; set; }
        public Alpha BorderAlpha { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public VAlign TextVAlign { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public Image ImageBackground { get; set; }
        public ImageBackgroundStyle ImageBackgroundStyle { get; set; }
        public Cursor Cursor { get; set; }
        public FontData FontData { get; } = new FontData();

        public string TextHAlignAsString
        {
            get => TextHAlign.ToString();
            set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true);
        }

        /// <summary>The image as a picture, whether it was given as an Image or an icon.</summary>
        public Image GetImage() => image as Image ?? (image as Icon)?.ToBitmap();

        /// <summary>Puts the settings a plain control has onto it.</summary>
        public void ApplyTo(Control control)
        {
            if (!backColor.IsEmpty) control.BackColor = backColor;
            if (!foreColor.IsEmpty) control.ForeColor = foreColor;
            Font font = FontData.ToFont(control.Font);
            if (font != null) control.Font = font;
        }

        /// <summary>Puts the settings a grid cell style has onto it.</summary>
        public void ApplyTo(DataGridViewCellStyle style)
        {
            if (!backColor.IsEmpty) style.BackColor = backColor;
            if (!foreColor.IsEmpty) style.ForeColor = foreColor;
            switch (textHAlign)
            {
                case HAlign.Left: style.Alignment = DataGridViewContentAlignment.MiddleLeft; break;
                case HAlign.Center: style.Alignment = DataGridViewContentAlignment.MiddleCenter; break;
                case HAlign.Right: style.Alignment = DataGridViewContentAlignment.MiddleRight; break;
            }
        }
    }

    public class FontData
    {
        public string Name { get; set; }
        public float SizeInPoints { get; set; }
        public DefaultableBoolean Bold { get; set; }
        public DefaultableBoolean Italic { get; set; }
        public DefaultableBoolean Underline { get; set; }

        /// <summary>The font these settings make of <paramref name="baseFont"/>; null when nothing is set.</summary>
        public Font ToFont(Font baseFont)
        {
            if (string.IsNullOrEmpty(Name) && SizeInPoints <= 0 && Bold == DefaultableBoolean.Default
                && Italic == DefaultableBoolean.Default && Underline == DefaultableBoolean.Default) return null;
            baseFont = baseFont ?? Control.DefaultFont;
            FontStyle style = baseFont.Style;
            if (Bold != DefaultableBoolean.Default) style = Bold == DefaultableBoolean.True ? style | FontStyle.Bold : style & ~FontStyle.Bold;
            if (Italic != DefaultableBoolean.Default) style = Italic == DefaultableBoolean.True ? style | FontStyle.Italic : style & ~FontStyle.Italic;
            if (Underline != DefaultableBoolean.Default) style = Underline == DefaultableBoolean.True ? style | FontStyle.Underline : style & ~FontStyle.Underline;
            return new Font(string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name,
                SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints, style);
        }
    }

    /// <summary>What a value list offers: items that pair a stored value with the text shown.</summary>
    public interface IValueList
    {
        string GetText(object dataValue);
        object GetValue(string text);
        IEnumerable<ValueListItem> Items { get; }
    }

    public class ValueListItem : SubObjectBase
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }

        public object DataValue { get; set; }
        private string displayText;
        public string DisplayText { get => displayText ?? Convert.ToString(DataValue); set => displayText = value; }
        public Appearance Appearance { get; } = new Appearance();
        public override string ToString() => DisplayText;
    }

    public class ValueListItemsCollection : IEnumerable<ValueListItem>
    {
        private readonly List<ValueListItem> items = new List<ValueListItem>();

        public int Count => items.Count;
        public ValueListItem this[int index] => items[index];

        public ValueListItem Add(object dataValue) => Add(new ValueListItem(dataValue));
        public ValueListItem Add(object dataValue, string displayText) => Add(new ValueListItem(dataValue, displayText));
        public ValueListItem Add(ValueListItem item) { items.Add(item); OnChanged(); return item; }
        public void AddRange(ValueListItem[] newItems) { items.AddRange(newItems); OnChanged(); }
        public void Remove(ValueListItem item) { items.Remove(item); OnChanged(); }
        public void RemoveAt(int index) { items.RemoveAt(index); OnChanged(); }
        public void Clear() { items.Clear(); OnChanged(); }
        public int IndexOf(ValueListItem item) => items.IndexOf(item);

        public event EventHandler Changed;
        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        public IEnumerator<ValueListItem> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ValueList : KeyedSubObjectBase, IValueList
    {
        public ValueList() { }
        public ValueList(int contextID) { }
        public ValueList(string key) : base(key) { }

        public ValueListItemsCollection ValueListItems { get; } = new ValueListItemsCollection();
        public ValueListDisplayStyle DisplayStyle { get; set; }

        public IEnumerable<ValueListItem> Items => ValueListItems;

        public ValueListItem FindByDataValue(object dataValue)
        {
            foreach (var item in ValueListItems)
                if (Equals(item.DataValue, dataValue) || string.Equals(Convert.ToString(item.DataValue), Convert.ToString(dataValue), StringComparison.OrdinalIgnoreCase))
                    return item;
            return null;
        }

        public string GetText(object dataValue) => FindByDataValue(dataValue)?.DisplayText ?? Convert.ToString(dataValue);

        public object GetValue(string text)
        {
            foreach (var item in ValueListItems)
                if (string.Equals(item.DisplayText, text, StringComparison.OrdinalIgnoreCase)) return item.DataValue;
            return text;
        }
    }

    public class ValueListsCollection : KeyedSubObjectsCollectionBase<ValueList>
    {
        public ValueList Add(string key) => InternalAdd(new ValueList(key));
        public ValueList Add(ValueList valueList) => InternalAdd(valueList);
    }

    public class PropChangeInfo
    {
        public PropChangeInfo(object source, object propId, PropChangeInfo trigger = null)
        {
            Source = source;
            PropId = propId;
            Trigger = trigger;
        }

        public object Source { get; }
        public object PropId { get; }
        public PropChangeInfo Trigger { get; }

        /// <summary>The change that started this one: the innermost trigger, or the first whose id is <paramref name="propId"/>.</summary>
        public PropChangeInfo FindTrigger(object propId)
        {
            for (var info = this; info != null; info = info.Trigger)
                if ((propId != null && Equals(info.PropId, propId)) || (propId == null && info.Trigger == null)) return info;
            return null;
        }
    }

    public class PropertyChangedEventArgs : EventArgs
    {
        public PropertyChangedEventArgs(PropChangeInfo changeInfo) { ChangeInfo = changeInfo; }
        public PropertyChangedEventArgs(object source, object propId) : this(new PropChangeInfo(source, propId)) { }
        public PropChangeInfo ChangeInfo { get; }
    }

    public delegate void PropertyChangedEventHandler(object sender, PropertyChangedEventArgs e);

    /// <summary>Base of the controls: a plain Windows Forms control that designers can initialise.</summary>
    public class UltraControlBase : Control, ISupportInitialize
    {
        public UltraControlBase() { SetStyle(ControlStyles.SupportsTransparentBackColor, true); }
        protected bool Initializing { get; private set; }
        public virtual void BeginInit() { Initializing = true; }
        public virtual void EndInit() { Initializing = false; OnEndInit(); }
        protected virtual void OnEndInit() { }

        /// <summary>
        /// This class only stores UseAppStyling, UseOsThemes and SupportThemes, and they change
        /// nothing about how it draws. In Infragistics they decide whether application styles and
        /// operating-system themes are used to draw the control.
        /// </summary>
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public DefaultableBoolean SupportThemes { get; set; }
        /// <summary>
        /// The draw filter is only stored; UltraTree here never calls it. An Infragistics control
        /// asks its draw filter about each drawing phase of each element it draws.
        /// </summary>
        public IUIElementDrawFilter DrawFilter { get; set; }
    }

    /// <summary>Base of the components that manage controls on a form (toolbars, docking, tabbed MDI).</summary>
    public class UltraComponentControlManagerBase : Component, ISupportInitialize
    {
        public UltraComponentControlManagerBase() { }
        public UltraComponentControlManagerBase(IContainer container) { container?.Add(this); }

        protected bool Initializing { get; private set; }
        public virtual void BeginInit() { Initializing = true; }
        public virtual void EndInit() { Initializing = false; OnEndInit(); }
        protected virtual void OnEndInit() { }

        /// <summary>
        /// This class only stores UseAppStyling and UseOsThemes, with no effect. Infragistics
        /// components use them to choose how the controls they manage are styled.
        /// </summary>
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
