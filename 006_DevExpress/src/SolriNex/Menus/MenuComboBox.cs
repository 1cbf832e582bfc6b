/*
 * Declares the combo-box menu control contract, its Change event, and the event args that carry
 * the combo box that raised it. The args can be emptied with ClearValues and refilled with
 * SetValues, so one instance can be reused. DefaultMenuComboBox is an inert implementation that
 * reports zero items, index 0 and empty text. Since adding items has no effect, its indexer has no
 * valid index.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Menus
{
    public delegate void MenuComboBoxEventHandler(object sender, MenuComboBoxEventArgs ea);

    public interface IMenuComboBox : IMenuControl
    {
        int Count { get; }
        int DropDownLines { get; set; }
        int DropDownWidth { get; set; }
        int HeaderCount { get; set; }
        int SelectedIndex { get; set; }
        ComboStyle Style { get; set; }
        string Text { get; set; }
        void AddItem(string text, int index);
        void AddItem(string text);
        void Clear();
        void RemoveItem(int index);
        string this[int index] { get; set; }
        event MenuComboBoxEventHandler Change;
    }

    public sealed class MenuComboBoxEventArgs : EventArgs
    {
        private IMenuComboBox _ComboBox;

        /// <summary>
        /// Starts with no combo box; SetValues must be called before Handlers can read one.
        /// </summary>
        public MenuComboBoxEventArgs()
        {
            ClearValues();
        }

        public MenuComboBoxEventArgs(IMenuComboBox comboBox)
        {
            SetValues(comboBox);
        }

        public void ClearValues()
        {
            _ComboBox = null;
        }

        public void SetValues(IMenuComboBox comboBox)
        {
            _ComboBox = comboBox;
        }

        public IMenuComboBox ComboBox
        {
            get { return _ComboBox; }
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuComboBox : DefaultMenuControl, IMenuComboBox
    {
        /// <summary>
        /// Items are discarded, so Count remains 0 afterwards and the indexer still rejects every
        /// index.
        /// </summary>
        public void AddItem(string text, int index) { }
        public void AddItem(string text) { }
        public void Clear() { }
        public void RemoveItem(int index) { }
        public int Count
        {
            get { return 0; }
        }
        public int DropDownLines
        {
            get { return 0; }
            set { }
        }
        public int DropDownWidth
        {
            get { return 0; }
            set { }
        }
        public int HeaderCount
        {
            get { return 0; }
            set { }
        }
        public int SelectedIndex
        {
            get { return 0; }
            set { }
        }
        public ComboStyle Style
        {
            get { return ComboStyle.Unknown; }
            set { }
        }
        public string Text
        {
            get { return string.Empty; }
            set { }
        }
        /// <summary>
        /// With Count fixed at 0, no index is in range. Both get and set throw
        /// ArgumentOutOfRangeException for every value, including 0, even though SelectedIndex
        /// reports 0.
        /// </summary>
        public string this[int index]
        {
            get { throw new ArgumentOutOfRangeException("index", index, "Argument out of range."); }
            set { throw new ArgumentOutOfRangeException("index", index, "Argument out of range."); }
        }
        /// <summary>
        /// Handlers are not stored, so Change never reaches them.
        /// </summary>
        public event MenuComboBoxEventHandler Change
        {
            add { }
            remove { }
        }
    }
}
