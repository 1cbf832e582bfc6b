// Stand-in for DevExpress.XtraEditors.Repository, the editor settings the program's windows keep apart from the editors
// (in grids, tree lists and bars) beyond those in XtraEditors.cs; an editor's own settings act on the editor.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItemCollection : List<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { base.AddRange(items); }
    }

    /// <summary>The settings every editor here has; with an owner, the read-only state acts on it.</summary>
    public class RepositoryItemEditor : RepositoryItem
    {
        bool readOnly;

        public RepositoryItemEditor() : this(null) { }

        public RepositoryItemEditor(Control owner) : base(owner) { }

        public bool AutoHeight { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        /// <summary>
        /// NullText is stored but never drawn in this stub. DevExpress shows it in an editor whose
        /// value is null.
        /// </summary>
        public string NullText { get; set; } = "";

        public bool ReadOnly
        {
            get { return readOnly; }
            set { readOnly = value; OnReadOnlyChanged(); }
        }

        protected virtual void OnReadOnlyChanged()
        {
            if (Owner is TextBoxBase box) box.ReadOnly = readOnly;
        }
    }

    public class RepositoryItemCheckEdit : RepositoryItemEditor
    {
        string caption = "";

        public RepositoryItemCheckEdit() { }
        public RepositoryItemCheckEdit(CheckBox owner) : base(owner) { }

        public string Caption { get { return caption; } set { caption = value; if (Owner != null) Owner.Text = value; } }
        public CheckStyles CheckStyle { get; set; }
        public StyleIndeterminate NullStyle { get; set; }
        public object ValueChecked { get; set; } = true;
        public HorzAlignment GlyphAlignment { get; set; }
        public bool AutoWidth { get; set; }
        public FormatInfo EditFormat { get; } = new FormatInfo();

        public event EventHandler CheckedChanged;

        internal void OnCheckedChanged(object sender) { CheckedChanged?.Invoke(sender, EventArgs.Empty); }
    }

    public class MaskProperties
    {
        internal Action Changed;
        string editMask = "";
        public string EditMask { get { return editMask; } set { editMask = value; Changed?.Invoke(); } }
        public bool UseMaskAsDisplayFormat { get; set; }
    }

    public class RepositoryItemTextEdit : RepositoryItemEditor
    {
        public RepositoryItemTextEdit() { }
        public RepositoryItemTextEdit(Control owner) : base(owner) { }

        public string NullValuePrompt { get; set; }
        public bool NullValuePromptShowForEmptyValue { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        /// <summary>
        /// A TextEdit ignores this mask, and only DateEdit reads EditMask, as its display format.
        /// DevExpress limits the text the user types to the mask.
        /// </summary>
        public MaskProperties Mask { get; } = new MaskProperties();
        public string EditMask { get { return Mask.EditMask; } set { Mask.EditMask = value; } }

        public char PasswordChar
        {
            get { return (Owner as TextBox)?.PasswordChar ?? '\0'; }
            set { if (Owner is TextBox box) box.PasswordChar = value; }
        }
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;

        public RepositoryItemButtonEdit() { }
        public RepositoryItemButtonEdit(Control owner) : base(owner) { }

        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public BorderStyles ButtonsStyle { get; set; }

        /// <summary>DisableTextEditor and HideTextEditor let the user only pick, not type.</summary>
        public TextEditStyles TextEditStyle
        {
            get { return textEditStyle; }
            set
            {
                textEditStyle = value;
                if (Owner is ComboBox box) box.DropDownStyle = value == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                else if (Owner is TextBoxBase text) text.ReadOnly = value != TextEditStyles.Standard || ReadOnly;
            }
        }
    }

    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        public RepositoryItemComboBox() { Items = new ComboBoxItemCollection(null); }
        public RepositoryItemComboBox(ComboBox owner) : base(owner) { Items = new ComboBoxItemCollection(owner.Items); }

        public ComboBoxItemCollection Items { get; }
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public bool AutoComplete { get; set; } = true;

        public int DropDownRows
        {
            get { return (Owner as ComboBox)?.MaxDropDownItems ?? 7; }
            set { if (Owner is ComboBox box) box.MaxDropDownItems = Math.Max(1, Math.Min(100, value)); }
        }

        /// <summary>
        /// A read-only combo box is disabled in this stub. DevExpress leaves a read-only editor
        /// enabled, so it can still take focus and its text can be selected, and it only refuses
        /// changes.
        /// </summary>
        protected override void OnReadOnlyChanged() { if (Owner != null) Owner.Enabled = !ReadOnly; }
    }

    public class RepositoryItemDateEdit : RepositoryItemButtonEdit
    {
        public RepositoryItemDateEdit() { }
        public RepositoryItemDateEdit(Control owner) : base(owner) { }

        public RepositoryItemButtonEdit VistaTimeProperties { get; } = new RepositoryItemButtonEdit();
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDownHeader { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDownHeaderHighlight { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDropDownHighlight { get; } = new AppearanceObject();
        public AppearanceObject AppearanceWeekNumber { get; } = new AppearanceObject();

        protected override void OnReadOnlyChanged() { if (Owner != null) Owner.Enabled = !ReadOnly; }
    }

    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit
    {
        public string Caption { get; set; }
        public bool SingleClick { get; set; }
        public event EventHandler Click;

        internal void OnClick(object sender) { Click?.Invoke(sender, EventArgs.Empty); }
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemButtonEdit { }

    public class RepositoryItemRadioGroup : RepositoryItemEditor
    {
        int columns;

        public RepositoryItemRadioGroup() : this(null) { }

        public RepositoryItemRadioGroup(Control owner) : base(owner)
        {
            Items = new RadioGroupItemCollection(() => (Owner as RadioGroup)?.BuildButtons());
        }

        public RadioGroupItemCollection Items { get; }
        public HorzAlignment GlyphAlignment { get; set; }
        /// <summary>The number of columns the items are set in; 0 sets them all in one row.</summary>
        public int Columns { get { return columns; } set { columns = value; (Owner as RadioGroup)?.BuildButtons(); } }

        public event EventHandler SelectedIndexChanged;
        public event EventHandler Click;

        internal void OnSelectedIndexChanged(object sender) { SelectedIndexChanged?.Invoke(sender, EventArgs.Empty); }
        internal void OnClick(object sender) { Click?.Invoke(sender, EventArgs.Empty); }
    }

    public class RepositoryItemRichTextEdit : RepositoryItemEditor
    {
        public int HorizontalIndent { get; set; }
        public bool ShowCaretInReadOnly { get; set; }
    }
}
