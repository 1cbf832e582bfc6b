using System;
using System.ComponentModel;

using XtraBars = DevExpress.SolriNex.Menus;

namespace DevExpress.SolriNex.Core
{
    /// <summary>Obsolete - use DevExpress.SolriNex.Menus.MenuComboBox.</summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Menus.MenuComboBox")]
    public class OfficeComboBox : OfficeControl
    {
        internal OfficeComboBox(XtraBars.IMenuComboBox aComboBox)
            : base(aComboBox)
        {
        }

        /// <summary>Obsolete - use DevExpress.SolriNex.Menus.MenuComboBox.</summary>
        public XtraBars.IMenuComboBox ComboBox
        {
            // Throws InvalidCastException if the wrapped control is not a combo box.
            get { return (XtraBars.IMenuComboBox)Control; }
        }
    }
}
