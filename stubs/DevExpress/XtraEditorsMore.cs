// Stand-in for DevExpress.XtraEditors, the editors the program's windows use beyond those in XtraEditors.cs: text,
// combo, date, check and radio editors, group and split containers, list boxes and the drop-down button, each on the
// matching System.Windows.Forms control.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ok, Plus, Minus, Redo, Undo, Combo, Ellipsis, Delete, Search, Clear }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum CheckStyles { Standard, Style1, Style2, Style3, Style3D, Radio }
    public enum StyleIndeterminate { Grayed, Unchecked, Checked, Inactive }

    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }

        /// <summary>
        /// Only the kind and caption are kept. Width, enabled and visible state, image, shortcut,
        /// appearance, tool tip, tag and the rest are dropped, while DevExpress keeps them and uses
        /// them on the button.
        /// </summary>
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft, ImageLocation imageLocation,
            Image image, KeyShortcut shortcut, AppearanceObject appearance, string toolTip, object tag, object superTip, bool enableImageTransparency)
        {
            Kind = kind; Caption = caption;
        }

        /// <summary>The button's kind (a combo arrow, an ellipsis, ...).</summary>
        public ButtonPredefines Kind { get; }
        public string Caption { get; }
    }

    public class EditorButtonCollection : List<EditorButton>
    {
        public void AddRange(EditorButton[] buttons) { base.AddRange(buttons); }
    }

    public class RadioGroupItem
    {
        public RadioGroupItem() { }
        public RadioGroupItem(object value, string description) { Value = value; Description = description; }
        public RadioGroupItem(object value, string description, bool enabled) : this(value, description) { this.enabled = enabled; }

        internal Action Changed;
        bool enabled = true;
        public object Value { get; set; }
        public string Description { get; set; }
        public bool Enabled { get { return enabled; } set { enabled = value; Changed?.Invoke(); } }
        public override string ToString() => Description;
    }

    /// <summary>The items of a radio group; each change rebuilds the group's buttons.</summary>
    public class RadioGroupItemCollection : IEnumerable<RadioGroupItem>
    {
        readonly List<RadioGroupItem> items = new List<RadioGroupItem>();
        readonly Action changed;

        internal RadioGroupItemCollection(Action changed) { this.changed = changed; }

        public int Count => items.Count;
        public RadioGroupItem this[int index] => items[index];

        public int Add(RadioGroupItem item) { item.Changed = changed; items.Add(item); changed(); return items.Count - 1; }
        public void AddRange(RadioGroupItem[] newItems) { foreach (var i in newItems) i.Changed = changed; items.AddRange(newItems); changed(); }
        public void Clear() { items.Clear(); changed(); }
        public int IndexOf(RadioGroupItem item) => items.IndexOf(item);
        internal int GetItemIndexByValue(object value) => items.FindIndex(i => Equals(i.Value, value) || (value != null && Convert.ToString(i.Value) == Convert.ToString(value)));

        public IEnumerator<RadioGroupItem> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>The items of a combo box editor: the list of the ComboBox it belongs to, or a list of its own.</summary>
    public class ComboBoxItemCollection : IEnumerable
    {
        readonly IList list;

        internal ComboBoxItemCollection(IList list) { this.list = list ?? new ArrayList(); }

        public int Count => list.Count;
        public object this[int index] { get { return list[index]; } set { list[index] = value; } }

        public int Add(object item) => list.Add(item);
        public void AddRange(IEnumerable items) { foreach (var i in items) list.Add(i); }
        public void Insert(int index, object item) { list.Insert(index, item); }
        public void Remove(object item) { list.Remove(item); }
        public void RemoveAt(int index) { list.RemoveAt(index); }
        public void Clear() { list.Clear(); }
        public bool Contains(object item) => list.Contains(item);
        public int IndexOf(object item) => list.IndexOf(item);
        /// <summary>
        /// BeginUpdate and EndUpdate do nothing in this stub, so each change reaches the combo box
        /// at once. In DevExpress they hold back the editor's updates until the matching EndUpdate.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    /// <summary>The arguments of a hyperlink editor's OpenLink event.</summary>
    public class OpenLinkEventArgs : EventArgs { }
}

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }

    public class ShowDropDownControlEventArgs : EventArgs
    {
        public ShowDropDownControlEventArgs(object dropDownControl) { DropDownControl = dropDownControl; }
        public object DropDownControl { get; set; }
    }

    public delegate void ShowDropDownControlEventHandler(object sender, ShowDropDownControlEventArgs e);

    /// <summary>A captioned frame around its controls.</summary>
    public class GroupControl : GroupBox, ISupportInitialize
    {
        string caption = "";
        bool showCaption = true;

        public GroupControl()
        {
            Appearance = new AppearanceObject(this);
        }

        public AppearanceObject Appearance { get; }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public Locations CaptionLocation { get; set; }
        public BorderStyles BorderStyle { get; set; }

        public override string Text
        {
            get { return caption; }
            set { caption = value ?? ""; base.Text = showCaption ? caption : ""; }
        }

        public bool ShowCaption
        {
            get { return showCaption; }
            set { showCaption = value; base.Text = value ? caption : ""; }
        }

        /// <summary>Without its caption the group keeps no room for one and draws none; without a border, no frame.</summary>
        public override Rectangle DisplayRectangle
        {
            get { return showCaption ? base.DisplayRectangle : ClientRectangle; }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (showCaption) base.OnPaint(e);
            else if (BorderStyle != BorderStyles.NoBorder) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A one-line text editor; EditValue is its text.</summary>
    public class TextEdit : TextBox, ISupportInitialize
    {
        public TextEdit() { Properties = new RepositoryItemTextEdit(this); }

        public RepositoryItemTextEdit Properties { get; }
        public object StyleController { get; set; }
        public string ToolTip { get; set; }

        /// <summary>
        /// DevExpress keeps the object it was given, so a number stays a number and null stays
        /// null. This stub's getter always gives the text as a string, and null or DBNull reads
        /// back as "".
        /// </summary>
        public object EditValue
        {
            get { return Text; }
            set { Text = value == null || value == DBNull.Value ? "" : Convert.ToString(value); }
        }

        public event EventHandler EditValueChanged;

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ButtonEdit : TextEdit { }

    /// <summary>A combo box whose items are those of its Properties; EditValue is the selected item (or the text).</summary>
    public class ComboBoxEdit : ComboBox, ISupportInitialize
    {
        public ComboBoxEdit() { Properties = new RepositoryItemComboBox(this); }

        public RepositoryItemComboBox Properties { get; }
        public object StyleController { get; set; }
        public string ToolTip { get; set; }

        /// <summary>An EditValue among none of the items of a box the user can't type in, kept as it is: 타법개정 추가 so sets the law kind of its read-only box, which has no items.</summary>
        object valueNotListed;

        public object EditValue
        {
            get { return SelectedItem ?? valueNotListed ?? (Text == "" ? null : Text); }
            set
            {
                valueNotListed = null;
                if (value == null || value == DBNull.Value) { SelectedIndex = -1; Text = ""; return; }
                int i = Items.IndexOf(value);
                if (i < 0) i = Items.Cast<object>().ToList().FindIndex(o => Convert.ToString(o) == Convert.ToString(value));
                if (i >= 0) SelectedIndex = i;
                else if (DropDownStyle != ComboBoxStyle.DropDownList) Text = Convert.ToString(value);
                else { SelectedIndex = -1; valueNotListed = value; }
            }
        }

        public event EventHandler EditValueChanged;

        /// <summary>An index past the items selects none: the program selects the first item of a list it may have left empty.</summary>
        public new int SelectedIndex
        {
            get { return base.SelectedIndex; }
            set { base.SelectedIndex = value < Items.Count ? value : -1; }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A date editor on a DateTimePicker; it can also be empty (EditValue Nothing or "").</summary>
    public class DateEdit : DateTimePicker, ISupportInitialize
    {
        bool empty;

        public DateEdit()
        {
            Properties = new RepositoryItemDateEdit(this);
            Properties.Mask.Changed = ShowFormat;
            Format = DateTimePickerFormat.Custom;
            ShowFormat();
            // Mono never raises CloseUp, only DropDown: an empty date takes the calendar's date once the user opens it.
            DropDown += (s, e) => { if (empty) { empty = false; ShowFormat(); OnValueChanged(e); } };
        }

        public RepositoryItemDateEdit Properties { get; }
        public object StyleController { get; set; }

        public DateTime DateTime
        {
            get { return Value; }
            set { EditValue = value; }
        }

        /// <summary>The date, or Nothing when empty; a text is read as a date ("yyyy. M. d." and the like).</summary>
        public object EditValue
        {
            get { return empty ? null : (object)Value; }
            set
            {
                DateTime date;
                if (value is DateTime d) date = d;
                else if (value == null || value == DBNull.Value || !DateTime.TryParse(Convert.ToString(value).Replace(". ", "-").TrimEnd('.', ' '), out date)) date = DateTime.MinValue;
                // DevExpress's null date, DateTime.MinValue, as any date before the picker's range, leaves it empty.
                if (date < MinDate) { empty = true; ShowFormat(); OnValueChanged(EventArgs.Empty); return; }
                empty = false;
                ShowFormat();
                if (Value == date) OnValueChanged(EventArgs.Empty); else Value = date;
            }
        }

        public override string Text
        {
            // The shown date even before the picker has a window, as the batch's unshown gazette (frmPG) reads it; Mono's picker gives "" until then.
            get { return empty ? "" : Value.ToString(CustomFormat); }
            set { EditValue = value; }
        }

        public event EventHandler EditValueChanged;

        protected override void OnValueChanged(EventArgs e)
        {
            base.OnValueChanged(e);
            EditValueChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// With no EditMask the date shows as yyyy-MM-dd whatever the culture. DevExpress falls
        /// back to the current culture's short date pattern.
        /// </summary>
        void ShowFormat()
        {
            var mask = Properties.Mask.EditMask;
            CustomFormat = empty ? " " : string.IsNullOrEmpty(mask) ? "yyyy-MM-dd" : mask;
            Invalidate();  // Mono's picker does not repaint for a new format
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A check box; EditValue is its checked state.</summary>
    public class CheckEdit : CheckBox, ISupportInitialize
    {
        public CheckEdit() { Properties = new RepositoryItemCheckEdit(this); }

        public RepositoryItemCheckEdit Properties { get; }
        public object StyleController { get; set; }

        /// <summary>
        /// The getter gives the bool Checked, not Properties.ValueChecked, which DevExpress returns
        /// for a checked box. A set value counts as checked when it equals ValueChecked or is true.
        /// </summary>
        public object EditValue
        {
            get { return Checked; }
            set { Checked = value != null && value != DBNull.Value && (Equals(value, Properties.ValueChecked) || (value is bool b && b)); }
        }

        public event EventHandler EditValueChanged;

        protected override void OnCheckedChanged(EventArgs e)
        {
            base.OnCheckedChanged(e);
            EditValueChanged?.Invoke(this, EventArgs.Empty);
            Properties.OnCheckedChanged(this);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Radio buttons for the items of its Properties, set in Properties.Columns columns; EditValue is the chosen item's value.</summary>
    public class RadioGroup : Panel, ISupportInitialize
    {
        int selectedIndex = -1;
        bool building;

        public RadioGroup() { Properties = new RepositoryItemRadioGroup(this); }

        public RepositoryItemRadioGroup Properties { get; }
        public object StyleController { get; set; }

        public int SelectedIndex
        {
            get { return selectedIndex; }
            set
            {
                if (value >= Properties.Items.Count) value = -1;
                if (value == selectedIndex) return;
                selectedIndex = value;
                for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value;
                SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
                Properties.OnSelectedIndexChanged(this);
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public object EditValue
        {
            get { return selectedIndex >= 0 ? Properties.Items[selectedIndex].Value : null; }
            set { SelectedIndex = Properties.Items.GetItemIndexByValue(value); }
        }

        public event EventHandler SelectedIndexChanged;
        public event EventHandler EditValueChanged;

        internal void BuildButtons()
        {
            if (building) return;
            building = true;
            SuspendLayout();
            Controls.Clear();
            int n = Properties.Items.Count, cols = Properties.Columns > 0 ? Properties.Columns : Math.Max(1, n);
            int rows = Math.Max(1, (n + cols - 1) / cols), w = Math.Max(1, ClientSize.Width / cols), h = Math.Max(20, ClientSize.Height / rows);
            for (int i = 0; i < n; i++)
            {
                var item = Properties.Items[i];
                var button = new RadioButton { Text = item.Description, Enabled = item.Enabled, AutoSize = false, Bounds = new Rectangle(i % cols * w, i / cols * h, w, h), Checked = i == selectedIndex };
                int index = i;
                button.CheckedChanged += (s, e) => { if (((RadioButton)s).Checked) SelectedIndex = index; };
                button.Click += (s, e) => { OnClick(e); Properties.OnClick(this); };
                Controls.Add(button);
            }
            if (selectedIndex >= n) selectedIndex = -1;
            ResumeLayout();
            building = false;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            BuildButtons();
        }

        public void BeginInit() { }
        public void EndInit() { BuildButtons(); }
    }

    /// <summary>A button that also opens its DropDownControl (a popup menu) from the arrow at its right edge.</summary>
    public class DropDownButton : SimpleButton
    {
        const int ArrowWidth = 16;
        bool onArrow;

        public object DropDownControl { get; set; }
        public bool ShowArrowButton { get; set; } = true;

        public event ShowDropDownControlEventHandler ShowDropDownControl;

        bool HasArrow => ShowArrowButton && DropDownControl != null;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            onArrow = HasArrow && e.X >= Width - ArrowWidth;
            base.OnMouseDown(e);
        }

        protected override void OnClick(EventArgs e)
        {
            if (!onArrow) { base.OnClick(e); return; }
            onArrow = false;
            ShowDropDown();
        }

        /// <summary>Raises ShowDropDownControl, then shows the popup menu below the button.</summary>
        void ShowDropDown()
        {
            // Only a PopupMenu is shown after the event. Any other DropDownControl, such as a
            // PopupControlContainer that DevExpress also opens, gives no popup in this stub.
            var args = new ShowDropDownControlEventArgs(DropDownControl);
            ShowDropDownControl?.Invoke(this, args);
            (args.DropDownControl as XtraBars.PopupMenu)?.ShowPopup(PointToScreen(new Point(0, Height)));
        }

        protected override void OnPaint(PaintEventArgs pevent)
        {
            base.OnPaint(pevent);
            if (!HasArrow) return;
            int x = Width - ArrowWidth / 2 - 4, y = Height / 2 - 2;
            pevent.Graphics.DrawLine(SystemPens.ControlDark, Width - ArrowWidth, 4, Width - ArrowWidth, Height - 4);
            pevent.Graphics.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x, y), new Point(x + 8, y), new Point(x + 4, y + 4) });
        }
    }

    public class SplitGroupPanel : Panel { }

    /// <summary>Two panels with a splitter between them.</summary>
    public class SplitContainerControl : Panel, ISupportInitialize
    {
        readonly Splitter splitter = new Splitter();
        bool horizontal = true;

        public SplitContainerControl()
        {
            Panel1 = new SplitGroupPanel();
            Panel2 = new SplitGroupPanel { Dock = DockStyle.Fill };
            Controls.Add(Panel2);
            Controls.Add(splitter);
            Controls.Add(Panel1);
            Appearance = new AppearanceObject(this);
            Arrange();
        }

        public SplitGroupPanel Panel1 { get; }
        public SplitGroupPanel Panel2 { get; }
        public AppearanceObject Appearance { get; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();

        /// <summary>True sets the panels side by side, false one above the other.</summary>
        public bool Horizontal { get { return horizontal; } set { horizontal = value; Arrange(); } }

        public int SplitterPosition
        {
            get { return horizontal ? Panel1.Width : Panel1.Height; }
            set { if (horizontal) Panel1.Width = value; else Panel1.Height = value; }
        }

        void Arrange()
        {
            Panel1.Dock = splitter.Dock = horizontal ? DockStyle.Left : DockStyle.Top;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SplitterControl : Splitter
    {
        public SplitterControl() { Appearance = new AppearanceObject(this); }
        public AppearanceObject Appearance { get; }
    }

    public class BaseListBoxControl : ListBox, ISupportInitialize
    {
        BorderStyles borderStyle;

        public BaseListBoxControl() { Appearance = new AppearanceObject(this); }

        public object StyleController { get; set; }
        public AppearanceObject Appearance { get; }
        public bool IncrementalSearch { get; set; }
        public bool ShowToolTips { get; set; }

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ListBoxControl : BaseListBoxControl { }

    public class ImageListBoxControl : BaseListBoxControl
    {
        public object ImageList { get; set; }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors
{
    /// <summary>The group frame under the name some of the program's designers and 009's about box give it: a panel
    /// with a caption bar drawn from its Text.</summary>
    public class GroupControl : Panel, ISupportInitialize
    {
        public GroupControl()
        {
            Appearance = new AppearanceObject(this);
        }

        public void BeginInit() { }
        public void EndInit() { }

        public AppearanceObject Appearance { get; }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();

        Font CaptionFont { get { return AppearanceCaption.Options.UseFont ? AppearanceCaption.Font : Font; } }

        public override Rectangle DisplayRectangle
        {
            get { Rectangle r = base.DisplayRectangle; int h = CaptionFont.Height + 4; r.Y += h; r.Height -= h; return r; }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle caption = new Rectangle(0, 0, Width, CaptionFont.Height + 4);
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, caption);
            TextRenderer.DrawText(e.Graphics, Text, CaptionFont, caption, SystemColors.ControlLightLight, TextFormatFlags.VerticalCenter);
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }
    }
}
