/*
 * Adds a list of member menu items to a language element event. Field initializers run before the
 * base constructor, so the list already exists when that constructor calls this ClearValues
 * override.
 */
namespace DevExpress.SolriNex.Core
{
    using System.Windows.Forms;
    using DevExpress.SolriNex.StructuralParser;

    public class PopupMemberMenuEventArgs : LanguageElementEventArgs
    {
        private MenuItemCollection _MemberItems = new MenuItemCollection();

        public PopupMemberMenuEventArgs() { ClearValues(); }
        protected internal override void ClearValues()
        {
            _MemberItems.Clear();
            base.ClearValues();
        }
        public MenuItemCollection MemberItems { get { return _MemberItems; } }
    }
}
