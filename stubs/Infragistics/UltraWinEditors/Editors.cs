// Stand-in for Infragistics.Win.UltraWinEditors: the editors, each a plain Windows Forms control
// inside (CheckBox, DateTimePicker, ComboBox, TextBox), with the value, events and settings the
// program uses; appearances give the inner control their colours and font.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Infragistics.Win.UltraWinMaskedEdit;

namespace Infragistics.Win.UltraWinEditors
{
    public enum NumericType { Integer, Double }
    public enum SpinButtonItem { NextItem, PreviousItem }

    public class SpinButtonClickEventArgs : EventArgs
    {
        public SpinButtonClickEventArgs(SpinButtonItem buttonType) { ButtonType = buttonType; }
        public SpinButtonItem ButtonType { get; }
    }

    public delegate void SpinButtonClickEventHandler(object sender, SpinButtonClickEventArgs e);

    public class EditorButtonBase { }

    /// <summary>Up and down buttons beside an editor; clicking them raises EditorSpinButtonClick.</summary>
    public class SpinEditorButton : EditorButtonBase { }

    public class EditorButtonsCollection : IEnumerable<EditorButtonBase>
    {
        private readonly List<EditorButtonBase> buttons = new List<EditorButtonBase>();
        private readonly UltraEditorBase editor;
        internal EditorButtonsCollection(UltraEditorBase editor) { this.editor = editor; }

        public int Count => buttons.Count;
        public EditorButtonBase this[int index] => buttons[index];

        public void Add(EditorButtonBase button)
        {
            buttons.Add(button);
            editor.OnButtonAdded(button);
        }

        public IEnumerator<EditorButtonBase> GetEnumerator() => buttons.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Base of the editors: a plain control inside that takes the editor's colours, font and keys.</summary>
    public class UltraEditorBase : UltraControlBase
    {
        private Control inner;
        private Appearance appearance;

        public UltraEditorBase() { ButtonsRight = new EditorButtonsCollection(this); }

        internal Control Inner
        {
            get => inner;
            set
            {
                inner = value;
                inner.Dock = DockStyle.Fill;
                Controls.Add(inner);
                inner.TextChanged += (s, e) => OnTextChanged(e);
                inner.KeyDown += (s, e) => OnKeyDown(e);
                inner.KeyPress += (s, e) => OnKeyPress(e);
                inner.KeyUp += (s, e) => OnKeyUp(e);
                inner.GotFocus += (s, e) => OnGotFocus(e);
                inner.LostFocus += (s, e) => OnLostFocus(e);
                inner.Click += (s, e) => OnClick(e);
                inner.MouseDown += (s, e) => OnMouseDown(e);
                inner.MouseUp += (s, e) => OnMouseUp(e);
                Height = inner.PreferredSize.Height;
            }
        }

        public Appearance Appearance
        {
            get { if (appearance == null) Appearance = new Appearance(); return appearance; }
            set
            {
                appearance = value;
                if (value != null) value.SubObjectPropChanged += (s, e) => ApplyAppearance();
                ApplyAppearance();
            }
        }

        internal void ApplyAppearance()
        {
            if (appearance == null || inner == null) return;
            if (!appearance.BackColor.IsEmpty) inner.BackColor = appearance.BackColor;
            if (!appearance.ForeColor.IsEmpty) inner.ForeColor = appearance.ForeColor;
            var font = appearance.FontData.ToFont(Font);
            if (font != null) inner.Font = font;
            if (inner is TextBox box && appearance.TextHAlign != HAlign.Default)
                box.TextAlign = appearance.TextHAlign == HAlign.Right ? HorizontalAlignment.Right : appearance.TextHAlign == HAlign.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
        }

        /// <summary>
        /// DisplayStyle and BorderStyle are only stored in this stub and change nothing on screen,
        /// unlike the real editors, where they set the look of the edit area and its border.
        /// </summary>
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public EditorButtonsCollection ButtonsRight { get; }
        public virtual bool ReadOnly { get; set; }

        public event EventHandler ValueChanged;
        internal void OnValueChanged() => ValueChanged?.Invoke(this, EventArgs.Empty);

        public event SpinButtonClickEventHandler EditorSpinButtonClick;

        /// <summary>A spin button added to the editor shows as up and down buttons at its right.</summary>
        internal void OnButtonAdded(EditorButtonBase button)
        {
            if (!(button is SpinEditorButton)) return;
            var panel = new Panel { Dock = DockStyle.Right, Width = 15 };
            var up = new Button { Dock = DockStyle.Top, FlatStyle = FlatStyle.Flat, TabStop = false };
            var down = new Button { Dock = DockStyle.Fill, FlatStyle = FlatStyle.Flat, TabStop = false };
            PaintEventHandler arrow = (s, e) =>
            {
                var b = (Button)s;
                int x = b.Width / 2, y = b.Height / 2, d = b == up ? -1 : 1;
                e.Graphics.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x - 3, y - d), new Point(x + 3, y - d), new Point(x, y + 2 * d) });
            };
            up.Paint += arrow;
            down.Paint += arrow;
            panel.Resize += (s, e) => up.Height = panel.Height / 2;
            up.Click += (s, e) => EditorSpinButtonClick?.Invoke(this, new SpinButtonClickEventArgs(SpinButtonItem.NextItem));
            down.Click += (s, e) => EditorSpinButtonClick?.Invoke(this, new SpinButtonClickEventArgs(SpinButtonItem.PreviousItem));
            panel.Controls.Add(down);
            panel.Controls.Add(up);
            Controls.Add(panel);
            inner?.BringToFront();
        }

        public override string Text
        {
            get => inner != null ? inner.Text : base.Text;
            set { if (inner != null) inner.Text = value; else base.Text = value; }
        }

        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); if (inner != null && BackColor.A == 255) inner.BackColor = BackColor; ApplyAppearance(); }
        protected override void OnForeColorChanged(EventArgs e) { base.OnForeColorChanged(e); if (inner != null) inner.ForeColor = ForeColor; }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); if (inner != null) inner.Font = Font; }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); if (inner != null && !inner.Focused) inner.Focus(); }
    }

    public class UltraTextEditorBase : UltraEditorBase
    {
        internal readonly TextBox Box = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        public UltraTextEditorBase() { Inner = Box; }

        public bool AcceptsReturn
        {
            get => Box.AcceptsReturn;
            set { Box.AcceptsReturn = value; Box.Multiline = value || Box.Multiline; }
        }

        public override bool ReadOnly { get => Box.ReadOnly; set => Box.ReadOnly = value; }
    }

    public class UltraTextEditor : UltraTextEditorBase { }

    /// <summary>A text box for numbers; its text is the number typed (a blank when Nullable and empty).</summary>
    public class UltraNumericEditor : UltraEditorBase
    {
        private readonly TextBox box = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, TextAlign = HorizontalAlignment.Right };

        public UltraNumericEditor()
        {
            Inner = box;
            box.KeyPress += (s, e) =>
            {
                // Only what can make a number is typed in.
                var sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && e.KeyChar != '-'
                    && !(NumericType != NumericType.Integer && sep.IndexOf(e.KeyChar) >= 0)) e.Handled = true;
            };
            box.TextChanged += (s, e) => OnValueChanged();
        }

        public bool Nullable { get; set; }
        public NumericType NumericType { get; set; } = NumericType.Integer;
        public char PromptChar { get; set; }
        /// <summary>
        /// MaskInput, PromptChar, the two mask modes and Nullable are only stored in this stub. The
        /// real editor formats and limits input by its mask, while here the key filter above is the
        /// only check. This stub also has no Value property, unlike the real editor, so the number
        /// is read through Text.
        /// </summary>
        public string MaskInput { get; set; }
        public MaskMode MaskClipMode { get; set; }
        public MaskMode MaskDisplayMode { get; set; }
        public override bool ReadOnly { get => box.ReadOnly; set => box.ReadOnly = value; }
    }

    public class UltraDateTimeEditor : UltraEditorBase
    {
        private readonly DateTimePicker picker = new DateTimePicker { Format = DateTimePickerFormat.Short };
        private object value;
        private string formatString;
        private bool setting;

        public UltraDateTimeEditor()
        {
            Inner = picker;
            value = picker.Value.Date;
            picker.ValueChanged += (s, e) => { if (!setting) SetValue(picker.Value.Date); };
            picker.CloseUp += (s, e) => AfterCloseUp?.Invoke(this, EventArgs.Empty);
            // A nullable editor is emptied with Delete or Backspace.
            picker.KeyDown += (s, e) => { if (Nullable && (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)) { Value = null; e.Handled = true; } };
        }

        public event EventHandler AfterCloseUp;

        /// <summary>The date shown: a DateTime, or Nothing when Nullable and left empty.</summary>
        public object Value
        {
            get => value;
            set => SetValue(value is DBNull || (value is string s && s.Trim().Length == 0) ? null : value == null ? null : (object)Convert.ToDateTime(value, CultureInfo.CurrentCulture));
        }

        public DateTime DateTime
        {
            get => value is DateTime d ? d : DateTime.MinValue;
            set => Value = value;
        }

        public bool Nullable { get; set; }
        /// <summary>
        /// DropDownAppearance and UseFlatMode are only stored here, whereas the real editor uses
        /// them to style its drop-down and its border.
        /// </summary>
        public Appearance DropDownAppearance { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }

        public string FormatString
        {
            get => formatString;
            set { formatString = value; ShowValue(); }
        }

        /// <summary>
        /// ReadOnly disables the picker in this stub, so it greys out and cannot take focus. The
        /// real editor stays enabled and only refuses edits.
        /// </summary>
        public override bool ReadOnly { get => !picker.Enabled; set => picker.Enabled = !value; }

        private void SetValue(object newValue)
        {
            bool changed = !Equals(value, newValue);
            value = newValue;
            ShowValue();
            if (changed) OnValueChanged();
        }

        private void ShowValue()
        {
            setting = true;
            try
            {
                if (value is DateTime d)
                {
                    if (d < picker.MinDate) d = picker.MinDate;
                    picker.Value = d;
                    picker.Format = string.IsNullOrEmpty(formatString) ? DateTimePickerFormat.Short : DateTimePickerFormat.Custom;
                    if (!string.IsNullOrEmpty(formatString)) picker.CustomFormat = formatString;
                }
                else
                {
                    picker.Format = DateTimePickerFormat.Custom;
                    picker.CustomFormat = " ";
                }
            }
            finally { setting = false; }
        }
    }

    /// <summary>A combo box of value list items: Value is the picked item's data value, Text its display text.</summary>
    public class UltraComboEditor : UltraEditorBase
    {
        private readonly ComboBox combo = new ComboBox { DropDownStyle = ComboBoxStyle.DropDown };
        private object lastValue;

        public UltraComboEditor()
        {
            Inner = combo;
            Items.Changed += (s, e) => FillItems();
            combo.SelectedIndexChanged += (s, e) => { SelectionChanged?.Invoke(this, EventArgs.Empty); CheckValue(); };
            combo.TextChanged += (s, e) => CheckValue();
        }

        public ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        public event EventHandler SelectionChanged;
        public bool LimitToList { get; set; }
        /// <summary>
        /// AutoCompleteMode is only stored and is never passed to the inner combo box, so typing
        /// does not complete items as it does in the real editor.
        /// </summary>
        public AutoCompleteMode AutoCompleteMode { get; set; }

        private DropDownStyle dropDownStyle;
        public DropDownStyle DropDownStyle
        {
            get => dropDownStyle;
            set { dropDownStyle = value; combo.DropDownStyle = value == DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        /// <summary>
        /// ReadOnly disables the inner combo box in this stub, so it greys out and cannot take
        /// focus. The real editor stays enabled and only refuses changes.
        /// </summary>
        public override bool ReadOnly { get => !combo.Enabled; set => combo.Enabled = !value; }

        private void FillItems()
        {
            combo.BeginUpdate();
            combo.Items.Clear();
            foreach (var item in Items) combo.Items.Add(item);
            combo.EndUpdate();
        }

        /// <summary>The data value of the picked item, or the typed text when it names no item.</summary>
        public object Value
        {
            get => combo.SelectedItem is ValueListItem item ? item.DataValue : combo.Text.Length == 0 ? null : combo.Text;
            set
            {
                foreach (var item in Items)
                    if (Equals(item.DataValue, value) || string.Equals(Convert.ToString(item.DataValue, CultureInfo.CurrentCulture), Convert.ToString(value, CultureInfo.CurrentCulture), StringComparison.OrdinalIgnoreCase))
                    {
                        combo.SelectedItem = item;
                        return;
                    }
                combo.SelectedIndex = -1;
                if (combo.DropDownStyle != ComboBoxStyle.DropDownList) combo.Text = value == null || value is DBNull ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
            }
        }

        private void CheckValue()
        {
            object v = Value;
            if (Equals(v, lastValue)) return;
            lastValue = v;
            OnValueChanged();
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            if (LimitToList && combo.Text.Length > 0 && !(combo.SelectedItem is ValueListItem))
            {
                foreach (var item in Items)
                    if (string.Equals(item.DisplayText, combo.Text, StringComparison.CurrentCultureIgnoreCase)) { combo.SelectedItem = item; return; }
                e.Cancel = true;
            }
        }
    }

    public class UltraCheckEditor : UltraControlBase
    {
        private readonly CheckBox box = new CheckBox { Dock = DockStyle.Fill };
        private Appearance appearance;
        private EditCheckStyle style;

        public UltraCheckEditor()
        {
            Controls.Add(box);
            Size = new Size(120, 20);
            box.CheckedChanged += (s, e) => CheckedChanged?.Invoke(this, EventArgs.Empty);
            box.TextChanged += (s, e) => OnTextChanged(e);
            box.KeyDown += (s, e) => OnKeyDown(e);
            box.KeyPress += (s, e) => OnKeyPress(e);
            box.GotFocus += (s, e) => OnGotFocus(e);
            box.LostFocus += (s, e) => OnLostFocus(e);
            box.Click += (s, e) => OnClick(e);
            box.MouseUp += (s, e) => OnMouseUp(e);
        }

        public event EventHandler CheckedChanged;

        public bool Checked { get => box.Checked; set => box.Checked = value; }
        public CheckState CheckState { get => box.CheckState; set => box.CheckState = value; }
        public bool UseMnemonics { get => box.UseMnemonic; set => box.UseMnemonic = value; }
        /// <summary>
        /// ImageTransparentColor is only stored in this stub and affects no image.
        /// </summary>
        public Color ImageTransparentColor { get; set; }
        public Color BackColorInternal { get => BackColor; set => BackColor = value; }

        public EditCheckStyle Style
        {
            get => style;
            set { style = value; box.Appearance = value == EditCheckStyle.Button ? System.Windows.Forms.Appearance.Button : System.Windows.Forms.Appearance.Normal; }
        }

        public Appearance Appearance
        {
            get { if (appearance == null) Appearance = new Appearance(); return appearance; }
            set
            {
                appearance = value;
                if (value == null) return;
                value.SubObjectPropChanged += (s, e) => value.ApplyTo(box);
                value.ApplyTo(box);
            }
        }

        public override string Text { get => box.Text; set => box.Text = value; }
        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); box.BackColor = BackColor; }
        protected override void OnForeColorChanged(EventArgs e) { base.OnForeColorChanged(e); box.ForeColor = ForeColor; }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); if (!box.Focused) box.Focus(); }
    }
}
