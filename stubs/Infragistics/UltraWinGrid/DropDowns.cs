// Stand-in for Infragistics' drop-down grids: UltraDropDownBase (a grid whose rows drop down as a
// list, used by a grid column as its value list), UltraCombo (a text box with that list, keeping the
// value member's value and the display member's text apart) and UltraDropDown; also the cell of a
// grid column with a value list and the editor it drops its list from.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>A pop-up that shows one control under its owner, again each time it is opened.</summary>
    internal sealed class Popup : IDisposable, IMessageFilter
    {
        private Control owner;
        private readonly ToolStripDropDown dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoClose = true, DropShadowEnabled = false };
        private readonly ToolStripControlHost host;
        private static readonly System.Reflection.PropertyInfo keyboardActive =
            typeof(ToolStrip).GetProperty("KeyboardActive", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);

        public Popup(Control content, Action closed)
        {
            content.Dock = DockStyle.None;
            host = new ToolStripControlHost(content) { Padding = Padding.Empty, Margin = Padding.Empty, AutoSize = false, ControlAlign = ContentAlignment.TopLeft };
            dropDown.Items.Add(host);
            dropDown.Closed += (s, e) =>
            {
                IsOpen = false;
                Application.RemoveMessageFilter(this);
                // Mono leaves a closed drop-down that no menu item owns as the strip that takes the
                // keyboard, and drops every key until the next click: let it go.
                keyboardActive?.SetValue(dropDown, false);
                closed?.Invoke();
            };
        }

        public bool IsOpen { get; private set; }

        public void Show(Control owner, Size size) => Show(owner, size, new Point(0, owner.Height));

        public void Show(Control owner, Size size, Point location)
        {
            host.Size = size;
            host.Control.Bounds = new Rectangle(Point.Empty, size);
            IsOpen = true;
            dropDown.Show(owner, location);
            // The keys stay with the owner, which moves in the list, picks from it or leaves it (Tab);
            // a click outside the list and its owner closes it (Mono closes only a drop-down that has the keys).
            keyboardActive?.SetValue(dropDown, false);
            this.owner = owner;
            Application.AddMessageFilter(this);
            host.Control.Bounds = new Rectangle(Point.Empty, size);
        }

        public void Close() { if (IsOpen) dropDown.Close(); }

        bool IMessageFilter.PreFilterMessage(ref Message m)
        {
            const int WM_LBUTTONDOWN = 0x201, WM_RBUTTONDOWN = 0x204, WM_NCLBUTTONDOWN = 0xA1;
            if (m.Msg != WM_LBUTTONDOWN && m.Msg != WM_RBUTTONDOWN && m.Msg != WM_NCLBUTTONDOWN) return false;
            for (var c = Control.FromChildHandle(m.HWnd); c != null; c = c.Parent)
                if (c == dropDown || c == host.Control || c == owner) return false;
            Close();
            return false;
        }
        public void Dispose() => dropDown.Dispose();
    }

    /// <summary>The text box of a ComboFace; it can be handed keys sent to the face.</summary>
    internal sealed class FaceBox : TextBox
    {
        internal void Take(ref Message m)
        {
            m.HWnd = Handle;
            WndProc(ref m);
        }
    }

    /// <summary>A text box with a button that drops down a list: the face of UltraCombo and of a list cell being edited.</summary>
    internal class ComboFace : UserControl
    {
        public readonly FaceBox Box = new FaceBox { BorderStyle = BorderStyle.None, Dock = DockStyle.Fill };
        public readonly Button Arrow = new Button { Dock = DockStyle.Right, Width = 17, FlatStyle = FlatStyle.Flat, TabStop = false };
        public event EventHandler DropRequested;

        public ComboFace()
        {
            Arrow.FlatAppearance.BorderSize = 0;
            Arrow.Paint += (s, e) =>
            {
                int x = Arrow.Width / 2, y = Arrow.Height / 2;
                e.Graphics.FillPolygon(Arrow.Enabled ? SystemBrushes.ControlText : SystemBrushes.GrayText,
                    new[] { new Point(x - 4, y - 2), new Point(x + 4, y - 2), new Point(x, y + 2) });
            };
            Arrow.Click += (s, e) => { Box.Focus(); DropRequested?.Invoke(this, EventArgs.Empty); };
            Controls.Add(Box);
            Controls.Add(Arrow);
            BackColor = SystemColors.Window;
            ActiveControl = Box;
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Box.Focus(); }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            Box.Margin = Padding.Empty;
            Padding = new Padding(2, Math.Max(0, (Height - Box.PreferredHeight) / 2), 0, 0);
        }
    }

    public class UltraDropDownBase : UltraGridBase, IValueList
    {
        private UltraGridRow selectedRow;
        private Popup popup;
        private Action<UltraGridRow> closedWith;
        private bool picked;

        public UltraDropDownBase()
        {
            View.MultiSelect = false;
            View.RowHeadersVisible = false;
            View.BorderStyle = BorderStyle.FixedSingle;
            View.CellClick += (s, e) => { if (e.RowIndex >= 0 && IsListDroppedDown) PickHighlighted(); };
        }

        internal override bool FollowsPosition => false;

        protected override void Dispose(bool disposing)
        {
            // The list lives in its pop-up, not among the controls, so it goes here.
            if (disposing) { popup?.Dispose(); View.Dispose(); }
            base.Dispose(disposing);
        }

        private string displayMember, valueMember;
        public string DisplayMember { get => displayMember; set { displayMember = value; OnBound(); } }
        public string ValueMember { get => valueMember; set { valueMember = value; OnBound(); } }
        public int DropDownWidth { get; set; }
        public int MaxDropDownItems { get; set; } = 8;

        public event RowSelectedEventHandler RowSelected;
        public event CancelEventHandler BeforeDropDown;
        public event DropDownEventHandler AfterDropDown;
        public event DropDownEventHandler AfterCloseUp;

        /// <summary>The row picked from the list; setting it raises RowSelected.</summary>
        public UltraGridRow SelectedRow
        {
            get => selectedRow;
            set => SetSelectedRow(value, true);
        }

        internal virtual void SetSelectedRow(UltraGridRow row, bool fire)
        {
            if (row == selectedRow) return;
            selectedRow = row;
            ShowSelection();
            if (fire) OnRowSelected(row);
        }

        internal void OnRowSelected(UltraGridRow row) => RowSelected?.Invoke(this, new RowSelectedEventArgs(row));

        /// <summary>Selecting a row of a drop-down picks it.</summary>
        internal override void SelectRow(UltraGridRow row, bool select)
        {
            if (select) SelectedRow = row;
            else if (selectedRow == row) SelectedRow = null;
        }

        internal override void OnSelectionChanged() { }

        internal override bool IsSelected(UltraGridRow row) => row == selectedRow;

        private UltraGridColumn Column(string key)
        {
            var band = Rows.Band;
            if (band == null || band.Columns.Count == 0) return null;
            return !string.IsNullOrEmpty(key) && band.Columns.Exists(key) ? band.Columns[key] : null;
        }

        internal UltraGridColumn ValueColumn => Column(ValueMember) ?? Column(DisplayMember) ?? (Rows.Band?.Columns.Count > 0 ? Rows.Band.Columns[0] : null);
        internal UltraGridColumn DisplayColumn => Column(DisplayMember) ?? ValueColumn;

        internal object ValueOf(UltraGridRow row) => row == null || ValueColumn == null ? null : row.Cells[ValueColumn].Value;
        internal string TextOf(UltraGridRow row) => row == null || DisplayColumn == null ? "" : DisplayColumn.FormatValue(row.Cells[DisplayColumn].Value);

        internal UltraGridRow FindRowByValue(object value)
        {
            if (value == null || value is DBNull || ValueColumn == null) return null;
            string text = Convert.ToString(value, CultureInfo.CurrentCulture);
            return Rows.Items.FirstOrDefault(r => !r.IsAddRow && (Equals(ValueOf(r), value)
                || string.Equals(Convert.ToString(ValueOf(r), CultureInfo.CurrentCulture), text, StringComparison.OrdinalIgnoreCase)));
        }

        internal UltraGridRow FindRowByText(string text)
        {
            if (string.IsNullOrEmpty(text)) return null;
            return Rows.Items.FirstOrDefault(r => !r.IsAddRow && string.Equals(TextOf(r), text, StringComparison.OrdinalIgnoreCase));
        }

        string IValueList.GetText(object dataValue)
        {
            var row = FindRowByValue(dataValue);
            return row == null ? null : TextOf(row);
        }

        object IValueList.GetValue(string text)
        {
            var row = FindRowByText(text);
            return row == null ? text : ValueOf(row);
        }

        IEnumerable<ValueListItem> IValueList.Items => Rows.Items.Select(r => new ValueListItem(ValueOf(r), TextOf(r)));

        internal bool IsListDroppedDown => popup != null && popup.IsOpen;

        /// <summary>Drops the list down under <paramref name="owner"/>; when it closes, <paramref name="closed"/> gets the picked row (null when none).</summary>
        internal bool ShowDropDown(Control owner, object currentValue, Action<UltraGridRow> closed)
        {
            if (IsListDroppedDown) return true;
            var e = new CancelEventArgs();
            BeforeDropDown?.Invoke(this, e);
            if (e.Cancel) return false;
            var row = FindRowByValue(currentValue);
            if (row != null) SetSelectedRow(row, false);
            closedWith = closed;
            picked = false;
            ApplyLayout();
            RefreshDisplay();
            int shown = Math.Max(1, Math.Min(View.RowCount, MaxDropDownItems));
            int width = DropDownWidth > 0 ? DropDownWidth
                : Math.Max(owner.Width, View.Columns.Cast<DataGridViewColumn>().Sum(c => c.Width) + (View.RowCount > shown ? SystemInformation.VerticalScrollBarWidth : 0) + 4);
            int height = (View.ColumnHeadersVisible ? View.ColumnHeadersHeight : 0) + shown * View.RowTemplate.Height + 4;
            if (popup == null) popup = new Popup(View, OnPopupClosed);
            popup.Show(owner, new Size(width, height));
            Highlight(selectedRow);
            AfterDropDown?.Invoke(this, new DropDownEventArgs());
            return true;
        }

        private void OnPopupClosed()
        {
            AfterCloseUp?.Invoke(this, new DropDownEventArgs());
            var done = closedWith;
            closedWith = null;
            done?.Invoke(picked ? selectedRow : null);
        }

        internal void CloseDropDown() => popup?.Close();

        /// <summary>Text typed in a cell this list serves picks the row it names (none when it names none).</summary>
        internal void FollowText(string text)
        {
            var row = FindRowByText(text);
            if (row != selectedRow) SetSelectedRow(row, row != null);
        }

        internal void Highlight(UltraGridRow row)
        {
            if (row == null) return;
            ActiveRow = row;
            ScrollRowIntoView(row);
        }

        /// <summary>Moves the highlight in the open list by a number of rows.</summary>
        internal void MoveHighlight(int delta)
        {
            if (View.RowCount == 0) return;
            int i = View.CurrentCell?.RowIndex ?? -1;
            i = Math.Max(0, Math.Min(View.RowCount - 1, i + delta));
            View.CurrentCell = View[Math.Max(0, View.CurrentCell?.ColumnIndex ?? 0), i];
        }

        /// <summary>Picks the highlighted row of the open list and closes it.</summary>
        internal void PickHighlighted()
        {
            var row = ActiveRow;
            if (row != null)
            {
                picked = true;
                SetSelectedRow(row, true);
            }
            CloseDropDown();
        }
    }

    public class UltraDropDown : UltraDropDownBase
    {
    }

    public class UltraCombo : UltraDropDownBase
    {
        private readonly ComboFace face = new ComboFace { Dock = DockStyle.Fill, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        private object value;
        private bool settingText;
        private UltraComboStyle dropDownStyle;
        private Appearance appearance;

        public UltraCombo()
        {
            Controls.Add(face);
            Size = new Size(120, 21);
            face.DropRequested += (s, e) => { if (IsListDroppedDown) CloseDropDown(); else Open(); };
            face.Box.TextChanged += OnBoxTextChanged;
            face.Box.KeyDown += OnBoxKeyDown;
            face.Box.KeyPress += OnBoxKeyPress;
            face.Box.KeyUp += (s, e) => OnKeyUp(e);
            face.Box.GotFocus += (s, e) => OnGotFocus(e);
            face.Box.LostFocus += (s, e) => OnLostFocus(e);
            face.Box.Click += (s, e) => OnClick(e);
            face.Box.MouseDown += (s, e) => OnMouseDown(e);
            face.Box.MouseUp += (s, e) => OnMouseUp(e);
        }

        public event EventHandler ValueChanged;

        public UltraComboStyle DropDownStyle
        {
            get => dropDownStyle;
            set { dropDownStyle = value; face.Box.ReadOnly = ReadOnly || value == UltraComboStyle.DropDownList; }
        }

        public bool LimitToList { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }

        private bool readOnly;
        public bool ReadOnly
        {
            get => readOnly;
            set { readOnly = value; face.Arrow.Enabled = !value; DropDownStyle = dropDownStyle; }
        }

        public Appearance Appearance
        {
            get => Appearances.Get(ref appearance, ApplyAppearance);
            set => Appearances.Set(ref appearance, value, ApplyAppearance);
        }

        private void ApplyAppearance()
        {
            if (appearance == null) return;
            if (!appearance.BackColor.IsEmpty) face.Box.BackColor = face.BackColor = appearance.BackColor;
            if (!appearance.ForeColor.IsEmpty) face.Box.ForeColor = appearance.ForeColor;
            var font = appearance.FontData.ToFont(Font);
            if (font != null) face.Box.Font = font;
        }

        /// <summary>The value member's value of the picked row (or what was typed when it is in no row).</summary>
        public object Value
        {
            get => value;
            set
            {
                var row = FindRowByValue(value);
                SetSelectedRow(row, true);
                if (row == null) SetValueAndText(value, value == null || value is DBNull ? "" : Convert.ToString(value, CultureInfo.CurrentCulture));
            }
        }

        /// <summary>The text shown: the display member's text of the picked row, or what was typed.</summary>
        public override string Text
        {
            get => face?.Box.Text ?? base.Text;
            set
            {
                if (face == null) { base.Text = value; return; }
                var row = FindRowByText(value);
                if (row != null) SetSelectedRow(row, true);
                else
                {
                    if (SelectedRow != null) SetSelectedRow(null, true);
                    SetValueAndText(string.IsNullOrEmpty(value) ? null : value, value ?? "");
                }
            }
        }

        public bool IsDroppedDown => IsListDroppedDown;

        /// <summary>New data or members: the value kept shows the row that now has it.</summary>
        internal override void OnBound()
        {
            if (face == null) return;
            var row = FindRowByValue(value);
            if (row != null) SetSelectedRow(row, false);
            else if (SelectedRow != null) base.SetSelectedRow(null, false);
        }

        public bool IsItemInList() => FindRowByText(Text) != null || (value != null && FindRowByValue(value) != null);

        public bool PerformAction(UltraComboAction actionCode)
        {
            if (actionCode == UltraComboAction.Dropdown) return Open();
            CloseDropDown();
            return true;
        }

        internal override void SetSelectedRow(UltraGridRow row, bool fire)
        {
            bool changed = row != SelectedRow;
            base.SetSelectedRow(row, false);
            // The combo already holds the picked row's value when RowSelected is raised.
            if (changed && row != null) SetValueAndText(ValueOf(row), TextOf(row));
            else if (changed) SetValueAndText(null, "");
            if (changed && fire) OnRowSelected(row);
        }

        private void SetValueAndText(object newValue, string text)
        {
            if (newValue is DBNull) newValue = null;
            bool changed = !Equals(value, newValue);
            value = newValue;
            if (face.Box.Text != text)
            {
                settingText = true;
                try { face.Box.Text = text; } finally { settingText = false; }
            }
            if (changed) ValueChanged?.Invoke(this, EventArgs.Empty);
        }

        private void OnBoxTextChanged(object sender, EventArgs e)
        {
            OnTextChanged(EventArgs.Empty);
            if (settingText) return;
            // Typed text picks the row it names; text in no row is the value itself.
            string text = face.Box.Text;
            var row = FindRowByText(text);
            // In the open list the highlight goes to the first row that starts with the typed text.
            if (IsListDroppedDown && text.Length > 0)
            {
                var hit = Rows.Items.FirstOrDefault(r => !r.IsFilteredOut && !r.Hidden && TextOf(r).StartsWith(text, StringComparison.CurrentCultureIgnoreCase));
                if (hit != null) Highlight(hit); else ActiveRow = null;
            }
            if (row != null)
            {
                bool changed = row != SelectedRow;
                base.SetSelectedRow(row, false);
                SetValueAndText(ValueOf(row), text);
                if (changed) OnRowSelected(row);
            }
            else
            {
                if (SelectedRow != null) base.SetSelectedRow(null, true);
                SetValueAndText(text.Length == 0 ? null : text, text);
            }
        }

        private bool Open()
        {
            if (ReadOnly || !Enabled) return false;
            return ShowDropDown(face, value, row => { if (row != null) SetSelectedRow(row, false); face.Box.Focus(); });
        }

        private void OnBoxKeyDown(object sender, KeyEventArgs e)
        {
            bool wasOpen = IsListDroppedDown;
            OnKeyDown(e);
            // A handler that opened or closed the list has dealt with the key.
            if (e.Handled || wasOpen != IsListDroppedDown) return;
            if (IsListDroppedDown)
            {
                switch (e.KeyCode)
                {
                    case Keys.Down: MoveHighlight(1); SelectedRow = ActiveRow; e.Handled = true; break;
                    case Keys.Up: MoveHighlight(-1); SelectedRow = ActiveRow; e.Handled = true; break;
                    case Keys.Enter: PickHighlighted(); e.Handled = true; break;
                    case Keys.Escape: CloseDropDown(); e.Handled = true; break;
                }
            }
            else if (e.KeyCode == Keys.F4 || (e.Alt && e.KeyCode == Keys.Down)) { Open(); e.Handled = true; }
            else if (!ReadOnly && (e.KeyCode == Keys.Down || e.KeyCode == Keys.Up))
            {
                var items = Rows.Items.Where(r => !r.IsFilteredOut && !r.Hidden).ToList();
                int i = SelectedRow == null ? -1 : items.IndexOf(SelectedRow);
                i += e.KeyCode == Keys.Down ? 1 : -1;
                if (i >= 0 && i < items.Count) SelectedRow = items[i];
                e.Handled = true;
            }
        }

        private void OnBoxKeyPress(object sender, KeyPressEventArgs e)
        {
            OnKeyPress(e);
            if (e.Handled || dropDownStyle != UltraComboStyle.DropDownList || ReadOnly || char.IsControl(e.KeyChar)) return;
            // A key in a drop-down list picks the next row whose text starts with it.
            var items = Rows.Items.Where(r => !r.IsFilteredOut && !r.Hidden).ToList();
            int start = SelectedRow == null ? 0 : items.IndexOf(SelectedRow) + 1;
            for (int n = 0; n < items.Count; n++)
            {
                var r = items[(start + n) % items.Count];
                if (TextOf(r).StartsWith(e.KeyChar.ToString(), StringComparison.CurrentCultureIgnoreCase)) { SelectedRow = r; break; }
            }
            e.Handled = true;
        }

        /// <summary>Tab from an open list closes it, keeping the text shown, then moves on.</summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if ((keyData & Keys.KeyCode) == Keys.Tab && IsListDroppedDown) CloseDropDown();
            return base.ProcessDialogKey(keyData);
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            base.OnValidating(e);
            if (LimitToList && dropDownStyle != UltraComboStyle.DropDownList && Text.Length > 0 && !IsItemInList())
            {
                e.Cancel = true;
                face.Box.SelectAll();
            }
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (!face.Box.Focused) face.Box.Focus();
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            face.Arrow.Enabled = Enabled && !ReadOnly;
        }
    }

    /// <summary>The cell of a grid column with a value list: shows the list's text, edits through a drop-down list.</summary>
    internal class ValueListCell : DataGridViewTextBoxCell
    {
        public override Type EditType => typeof(ListEditingControl);
        public override Type ValueType => typeof(object);
        public override object Clone() => new ValueListCell();

        // The text box cell would put its own text box in place of the list editor.
        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            if (DataGridView?.EditingControl is IDataGridViewEditingControl editor) editor.EditingControlFormattedValue = initialFormattedValue;
        }
    }

    /// <summary>Edits a value-list cell: a text box whose button drops down the column's value list or drop-down grid.</summary>
    internal class ListEditingControl : ComboFace, IDataGridViewEditingControl
    {
        private UltraGridBase grid;
        private UltraGridCell cell;
        private Popup listPopup;
        private readonly ListBox listBox = new ListBox { BorderStyle = BorderStyle.FixedSingle, IntegralHeight = false };
        private UltraGridCell listCell;
        private bool hasPicked, settingText;
        private object pickedValue;
        private string pickedText;

        public ListEditingControl()
        {
            Box.TextChanged += (s, e) =>
            {
                if (settingText) return;
                EditingControlValueChanged = true;
                EditingControlDataGridView?.NotifyCurrentCellDirty(true);
            };
            Box.KeyDown += (s, e) => { if (!e.Handled && HandleListKey(e.KeyData)) e.Handled = true; };
            Box.KeyPress += (s, e) => completing = !e.Handled && !char.IsControl(e.KeyChar);
            Box.TextChanged += (s, e) => { if (completing) Complete(); };
            Box.TextChanged += (s, e) => { if (!settingText && !TryGetPickedValue(out _)) DropDownGrid?.FollowText(Box.Text); };
            DropRequested += (s, e) => DroppedDown = !DroppedDown;
            listBox.Click += (s, e) => PickFromList();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { listPopup?.Dispose(); listBox.Dispose(); }
            base.Dispose(disposing);
        }

        public void Setup(UltraGridBase owner, UltraGridCell editing)
        {
            grid = owner;
            cell = editing;
            hasPicked = false;
            SetText(editing.Column.FormatValue(editing.Value));
        }

        /// <summary>Mono's grid keeps the focus while a cell is edited and sends the keys to the editing
        /// control: they belong to its text box.</summary>
        protected override void WndProc(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_KEYUP = 0x101, WM_CHAR = 0x102;
            if ((m.Msg == WM_KEYDOWN || m.Msg == WM_KEYUP || m.Msg == WM_CHAR) && !Box.Focused) Box.Take(ref m);
            else base.WndProc(ref m);
        }

        private bool completing;

        /// <summary>Typed text is completed with the first item of the list whose text starts with it
        /// (the column's AutoEdit); the completed part stays selected, so typing on replaces it.</summary>
        private void Complete()
        {
            completing = false;
            string typed = Box.Text;
            if (typed.Length == 0 || Box.SelectionStart != typed.Length || cell?.Column.ValueList == null) return;
            var item = cell.Column.ValueList.Items.FirstOrDefault(i => i.DisplayText != null && i.DisplayText.StartsWith(typed, StringComparison.CurrentCultureIgnoreCase));
            if (item == null || item.DisplayText.Length == typed.Length) return;
            Box.Text = item.DisplayText;
            Box.Select(typed.Length, item.DisplayText.Length - typed.Length);
        }

        private void SetText(string text)
        {
            settingText = true;
            try { Box.Text = text; } finally { settingText = false; }
        }

        /// <summary>The value of the item picked from the list, while the text still shows it.</summary>
        public bool TryGetPickedValue(out object value)
        {
            value = pickedValue;
            return hasPicked && Box.Text == pickedText;
        }

        private void Pick(object value, string text)
        {
            hasPicked = true;
            pickedValue = value;
            pickedText = text;
            Box.Text = text;
            Box.SelectAll();
        }

        private UltraDropDownBase DropDownGrid => cell?.Column.ValueList as UltraDropDownBase;

        public bool DroppedDown
        {
            get => (listPopup?.IsOpen ?? false) || (DropDownGrid?.IsListDroppedDown ?? false);
            set
            {
                if (value == DroppedDown || cell == null) return;
                if (!value) { listPopup?.Close(); DropDownGrid?.CloseDropDown(); return; }
                // Focusing selects the text: what the user has begun typing keeps its caret, so the next key adds to it.
                int caret = Box.SelectionStart, length = Box.SelectionLength;
                Box.Focus();
                Box.Select(caret, length);
                if (!grid.FireBeforeCellListDropDown(cell)) return;
                var target = cell;
                if (DropDownGrid is UltraDropDownBase dd)
                {
                    dd.ShowDropDown(this, cell.Value, row =>
                    {
                        if (row != null && cell == target) Pick(dd.ValueOf(row), dd.TextOf(row));
                        grid.FireAfterCellListCloseUp(target);
                    });
                    return;
                }
                var items = cell.Column.ValueList?.Items.ToList() ?? new List<ValueListItem>();
                listBox.Items.Clear();
                foreach (var item in items) listBox.Items.Add(item);
                var current = (cell.Column.ValueList as ValueList)?.FindByDataValue(cell.Value);
                if (current != null) listBox.SelectedItem = current;
                listCell = cell;
                if (listPopup == null) listPopup = new Popup(listBox, () => grid.FireAfterCellListCloseUp(listCell));
                // Mono's list box scrolls, and then fails on a click, unless it is a little taller than its items.
                int height = Math.Max(1, Math.Min(items.Count, 8)) * listBox.ItemHeight + 8;
                listPopup.Show(this, new Size(Math.Max(Width, 80), height));
            }
        }

        private void PickFromList()
        {
            if (listBox.SelectedItem is ValueListItem item) Pick(item.DataValue, item.DisplayText);
            listPopup?.Close();
        }

        /// <summary>The keys of an open list: arrows move in it, Enter picks, Escape closes; F4 or Alt+Down opens it.</summary>
        internal bool HandleListKey(Keys keyData)
        {
            var dd = DropDownGrid;
            Keys key = keyData & Keys.KeyCode;
            if (!DroppedDown)
            {
                if (key != Keys.F4 && !(key == Keys.Down && (keyData & Keys.Alt) != 0)) return false;
                DroppedDown = true;
                return true;
            }
            switch (key)
            {
                case Keys.Down:
                case Keys.Up:
                    // The text follows the highlighted item, so Tab or a click elsewhere keeps it.
                    int delta = key == Keys.Down ? 1 : -1;
                    if (dd != null)
                    {
                        dd.MoveHighlight(delta);
                        if (dd.ActiveRow != null) Pick(dd.ValueOf(dd.ActiveRow), dd.TextOf(dd.ActiveRow));
                    }
                    else if (listBox.Items.Count > 0)
                    {
                        listBox.SelectedIndex = Math.Max(0, Math.Min(listBox.Items.Count - 1, listBox.SelectedIndex + delta));
                        if (listBox.SelectedItem is ValueListItem item) Pick(item.DataValue, item.DisplayText);
                    }
                    return true;
                case Keys.Enter:
                    if (dd != null) dd.PickHighlighted(); else PickFromList();
                    return true;
                case Keys.Escape:
                case Keys.F4:
                    DroppedDown = false;
                    return true;
                case Keys.Tab:
                    // Tab closes the list and moves on to the next cell with the text shown, as from a closed list.
                    DroppedDown = false;
                    return false;
            }
            return false;
        }

        public DataGridView EditingControlDataGridView { get; set; }
        public object EditingControlFormattedValue { get => Box.Text; set => SetText(Convert.ToString(value, CultureInfo.CurrentCulture)); }
        public int EditingControlRowIndex { get; set; }
        public bool EditingControlValueChanged { get; set; }
        public Cursor EditingPanelCursor => Cursors.Default;
        public bool RepositionEditingControlOnValueChange => false;
        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context) => Box.Text;

        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle style)
        {
            Font = Box.Font = style.Font;
            BackColor = Box.BackColor = style.BackColor.A == 255 ? style.BackColor : SystemColors.Window;
            Box.ForeColor = style.ForeColor;
        }

        public bool EditingControlWantsInputKey(Keys keyData, bool dataGridViewWantsInputKey)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left: case Keys.Right: case Keys.Home: case Keys.End: case Keys.F4:
                    return true;
                case Keys.Up: case Keys.Down: case Keys.Enter: case Keys.Escape:
                    return DroppedDown || (keyData & Keys.Alt) != 0;
            }
            return !dataGridViewWantsInputKey;
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {
            if (selectAll) Box.SelectAll(); else Box.SelectionStart = Box.Text.Length;
        }
    }
}
