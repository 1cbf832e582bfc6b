// Stand-in for the vendor suite's editors under the name the tooling parts give them
// (DevExpress.ZenmeRix.Controls.XtraEditors): the list box, button, label, memo and user control of DevExpress.XtraEditors,
// a button editor (its buttons as plain buttons) and a popup container editor, which shows its
// popup control in a borderless form below itself.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
using DevExpress.ZenmeRix.Controls.XtraEditors.Popup;
using DevExpress.ZenmeRix.Controls.XtraEditors.Repository;

namespace DevExpress.ZenmeRix.Controls.XtraEditors.Controls
{
    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ok, Plus, Minus, Redo, Undo, Combo, Ellipsis, Delete, Search, Clear }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }

    public class EditorButton
    {
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; }
    }

    public class EditorButtonCollection : List<EditorButton>
    {
        internal Action Changed;
        public void AddRange(EditorButton[] buttons) { base.AddRange(buttons); Changed?.Invoke(); }
    }

    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }

    public delegate void CloseUpEventHandler(object sender, CloseUpEventArgs e);

    public class CloseUpEventArgs : EventArgs
    {
        public CloseUpEventArgs(object value, bool acceptValue) { Value = value; AcceptValue = acceptValue; }
        public object Value { get; set; }
        public bool AcceptValue { get; set; }
    }

    /// <summary>The items of a list box control, kept by the list box itself.</summary>
    public class ListBoxItemCollection : ListBox.ObjectCollection
    {
        public ListBoxItemCollection(ListBox owner) : base(owner) { }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors.Repository
{
    public class RepositoryItemButtonEdit : ISupportInitialize
    {
        public string Name { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemButtonEdit
    {
        public Control PopupControl { get; set; }
        public bool PopupSizeable { get; set; } = true;
        public bool ShowPopupCloseButton { get; set; } = true;
        public int PopupFormWidth { get; set; }
        public bool CloseOnOuterMouseClick { get { return _closeOnOuterMouseClick; } }
        public bool CloseOnLostFocus { get { return _closeOnLostFocus; } }
        bool _closeOnOuterMouseClick { get; set; } = true;
        bool _closeOnLostFocus { get; set; } = true;
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors.ViewInfo
{
    public static class PopupContainerEditViewInfo
    {
        /// <summary>Where on the screen the popup of an editor opens: below its left corner.</summary>
        public static Point GetPopupLocation(Control editor) { return editor.PointToScreen(new Point(0, editor.Height)); }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors.Popup
{
    /// <summary>The borderless window a popup editor shows its popup control in.</summary>
    public class PopupBaseForm : Form
    {
        public PopupBaseForm(RepositoryItemPopupContainerEdit properties)
        {
            Properties = properties;
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
        }

        public RepositoryItemPopupContainerEdit Properties { get; }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors
{
    public enum PopupCloseMode { Normal, Cancel, Immediate, CloseUpKey, ButtonClick }

    public enum ImageLocation { Default, MiddleCenter, MiddleBeforeText }

    public enum ImageAlignToText { None, LeftTop, LeftCenter }

    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }

    /// <summary>The button under these names: the border styles are the same list; the image before
    /// the text stands at its left.</summary>
    public class SimpleButton : DevExpress.XtraEditors.SimpleButton
    {
        ImageLocation imageLocation;

        public new BorderStyles ButtonStyle
        {
            get { return (BorderStyles)(int)base.ButtonStyle; }
            set { base.ButtonStyle = (DevExpress.XtraEditors.Controls.BorderStyles)(int)value; }
        }

        public new ImageLocation ImageLocation
        {
            get { return imageLocation; }
            set
            {
                imageLocation = value;
                base.ImageLocation = value == ImageLocation.MiddleCenter ? DevExpress.XtraEditors.ImageLocation.MiddleCenter : DevExpress.XtraEditors.ImageLocation.MiddleLeft;
            }
        }
    }

    /// <summary>The label under these names: Horizontal sizes it to its text; with an image aligned to
    /// the text the image stands before it. Its view info tells where the text is drawn.</summary>
    public class LabelControl : DevExpress.XtraEditors.LabelControl
    {
        ImageAlignToText imageAlignToText;
        LabelAutoSizeMode autoSizeMode;

        public LabelControl()
        {
            ViewInfo = new LabelControlViewInfo(this);
        }

        protected LabelControlViewInfo ViewInfo { get; }

        public ImageAlignToText ImageAlignToText
        {
            get { return imageAlignToText; }
            set
            {
                imageAlignToText = value;
                if (value != ImageAlignToText.None) { ImageAlign = value == ImageAlignToText.LeftTop ? ContentAlignment.TopLeft : ContentAlignment.MiddleLeft; TextAlign = ContentAlignment.TopRight; }
            }
        }

        public new LabelAutoSizeMode AutoSizeMode
        {
            get { return autoSizeMode; }
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; }
        }
    }

    /// <summary>The rectangle the label's text takes: inside the padding, after an image aligned to the text.</summary>
    public class LabelControlViewInfo
    {
        readonly LabelControl owner;

        public LabelControlViewInfo(LabelControl owner) { this.owner = owner; }

        public Rectangle TextRect
        {
            get
            {
                Rectangle client = owner.ClientRectangle;
                int left = client.Left + owner.Padding.Left;
                if (owner.Image != null && owner.ImageAlignToText != ImageAlignToText.None)
                    left += owner.Image.Width;
                Size text = TextRenderer.MeasureText(owner.Text, owner.Font);
                return new Rectangle(left, client.Top + owner.Padding.Top, Math.Min(text.Width, Math.Max(0, client.Right - owner.Padding.Right - left)), text.Height);
            }
        }
    }

    public class MemoEdit : DevExpress.XtraEditors.MemoEdit { }

    public class XtraUserControl : DevExpress.XtraEditors.XtraUserControl { }

    public class ListBoxControl : DevExpress.XtraEditors.ListBoxControl
    {
        public new ListBoxItemCollection Items { get { return (ListBoxItemCollection)base.Items; } }
        public int ItemCount { get { return Items.Count; } }
        protected override ObjectCollection CreateItemCollection() { return new ListBoxItemCollection(this); }

        /// <summary>As the vendor's list, a list shown filled has its first item selected.</summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (SelectedIndex < 0 && Items.Count > 0)
                SelectedIndex = 0;
        }
    }

    /// <summary>The panel a popup editor shows as its popup.</summary>
    public class PopupContainerControl : UserControl { }

    /// <summary>An editor whose buttons (a plain button each, from the right) raise ButtonClick.</summary>
    public class ButtonEdit : Control
    {
        public ButtonEdit() : this(new RepositoryItemButtonEdit()) { }

        protected ButtonEdit(RepositoryItemButtonEdit properties)
        {
            properties.Buttons.Changed = ShowButtons;
            Properties = properties;
        }

        public RepositoryItemButtonEdit Properties { get; }
        public object EditValue { get; set; }

        public event ButtonPressedEventHandler ButtonClick;

        void ShowButtons()
        {
            Controls.Clear();
            foreach (EditorButton editorButton in Properties.Buttons)
            {
                var button = new Button { Dock = DockStyle.Right, Width = 16, FlatStyle = FlatStyle.Flat, TabStop = false,
                    Text = editorButton.Kind == ButtonPredefines.Close ? "x" : editorButton.Kind == ButtonPredefines.Combo ? "v" : "" };
                button.Click += (s, e) => ButtonClick?.Invoke(this, new ButtonPressedEventArgs(editorButton));
                Controls.Add(button);
            }
        }
    }

    /// <summary>
    /// A button editor that opens its PopupControl below itself on a click (or ShowPopup) and
    /// closes it on a second click, on ClosePopup, or when the popup loses the focus; QueryCloseUp
    /// may refuse a close, CloseUp follows it.
    /// </summary>
    public class PopupContainerEdit : ButtonEdit
    {
        PopupBaseForm popupForm;

        public PopupContainerEdit() : base(new RepositoryItemPopupContainerEdit()) { }

        public new RepositoryItemPopupContainerEdit Properties { get { return (RepositoryItemPopupContainerEdit)base.Properties; } }
        public bool IsPopupOpen { get { return popupForm != null && popupForm.Visible; } }

        public event CancelEventHandler QueryCloseUp;
        public event CloseUpEventHandler CloseUp;

        protected virtual PopupBaseForm CreatePopupForm() { return new PopupBaseForm(Properties); }

        public void ShowPopup()
        {
            Control popup = Properties.PopupControl;
            if (IsPopupOpen || popup == null) return;
            popupForm = CreatePopupForm();
            popup.Location = Point.Empty;
            popupForm.Controls.Add(popup);
            popupForm.ClientSize = new Size(Math.Max(popup.Width, popupForm.Properties.PopupFormWidth), popup.Height);
            popupForm.Location = ViewInfo.PopupContainerEditViewInfo.GetPopupLocation(this);
            popupForm.Deactivate += (s, e) => { if (Properties.CloseOnLostFocus) ClosePopup(PopupCloseMode.Normal); };
            popupForm.Show(TopLevelControl as Form);
        }

        public void ClosePopup() { ClosePopup(PopupCloseMode.Normal); }

        protected virtual void ClosePopup(PopupCloseMode closeMode)
        {
            if (!IsPopupOpen) return;
            var query = new CancelEventArgs();
            QueryCloseUp?.Invoke(this, query);
            if (query.Cancel) return;
            PopupBaseForm form = popupForm;
            popupForm = null;
            form.Controls.Clear();
            form.Close();
            CloseUp?.Invoke(this, new CloseUpEventArgs(EditValue, closeMode != PopupCloseMode.Cancel));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            if (IsPopupOpen) ClosePopup(PopupCloseMode.Normal);
            else ShowPopup();
        }
    }
}
