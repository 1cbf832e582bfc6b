// Stand-in for the vendor suite's combo box editor under the name the tooling parts give it
// (DevExpress.ZenmeRix.Controls.XtraEditors.ComboBoxEdit): a Windows Forms combo box whose items
// are those of its Properties, with no text editing when its style disables the editor, and whose
// items are first offered to its DrawItem handlers, then drawn as their text.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraEditors.Controls;
using DevExpress.ZenmeRix.Controls.XtraEditors.Repository;

namespace DevExpress.ZenmeRix.Controls.XtraEditors.Repository
{
    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        readonly ComboBox _Owner;

        public RepositoryItemComboBox(ComboBox owner)
        {
            _Owner = owner;
        }

        public ComboBox.ObjectCollection Items { get { return _Owner.Items; } }

        public new TextEditStyles TextEditStyle
        {
            get { return base.TextEditStyle; }
            set
            {
                base.TextEditStyle = value;
                _Owner.DropDownStyle = value == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            }
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.XtraEditors
{
    /// <summary>An item about to be drawn: set Handled when the handler drew it.</summary>
    public class ListBoxDrawItemEventArgs : EventArgs
    {
        public ListBoxDrawItemEventArgs(Graphics graphics, Rectangle bounds, object item, DrawItemState state)
        {
            Graphics = graphics;
            Bounds = bounds;
            Item = item;
            State = state;
        }

        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public object Item { get; }
        public DrawItemState State { get; }
        public bool Handled { get; set; }
    }

    public delegate void ListBoxDrawItemEventHandler(object sender, ListBoxDrawItemEventArgs e);

    public class ComboBoxEdit : ComboBox
    {
        public ComboBoxEdit()
        {
            Properties = new RepositoryItemComboBox(this);
            DrawMode = DrawMode.OwnerDrawFixed;
        }

        public RepositoryItemComboBox Properties { get; }

        /// <summary>The selected item, or the text; set, it selects the item equal to the value or with its text.</summary>
        public object EditValue
        {
            get { return SelectedItem ?? (Text == "" ? null : Text); }
            set
            {
                int i = Items.IndexOf(value);
                if (i < 0) i = Items.Cast<object>().ToList().FindIndex(o => Convert.ToString(o) == Convert.ToString(value));
                if (i >= 0) SelectedIndex = i;
                else if (DropDownStyle != ComboBoxStyle.DropDownList) Text = Convert.ToString(value);
            }
        }

        public new event ListBoxDrawItemEventHandler DrawItem;

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (e.Index < 0) return;
            object item = Items[e.Index];
            var draw = new ListBoxDrawItemEventArgs(e.Graphics, e.Bounds, item, e.State);
            DrawItem?.Invoke(this, draw);
            if (draw.Handled) return;
            e.DrawBackground();
            TextRenderer.DrawText(e.Graphics, GetItemText(item), Font, e.Bounds, (e.State & DrawItemState.Selected) != 0 ? SystemColors.HighlightText : ForeColor, TextFormatFlags.VerticalCenter);
        }
    }
}
