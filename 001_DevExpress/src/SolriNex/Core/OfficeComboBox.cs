using System;
using System.ComponentModel;


namespace DevExpress.SolriNex.Core
{
	// Inside the namespace, so that the alias comes before the DevExpress.XtraBars namespace.
	using XtraBars = DevExpress.SolriNex.Menus;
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
