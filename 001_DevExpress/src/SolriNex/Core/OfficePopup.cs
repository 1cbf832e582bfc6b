using System;
using System.ComponentModel;


namespace DevExpress.SolriNex.Core
{
	// Inside the namespace, so that the alias comes before the DevExpress.XtraBars namespace.
	using XtraBars = DevExpress.SolriNex.Menus;
    /// <summary>Obsolete - use types in DevExpress.SolriNex.Menus.</summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use types in DevExpress.SolriNex.Menus")]
    public class OfficePopup : OfficeControl, IOfficeContainer
    {
        internal OfficePopup(XtraBars.IMenuPopup aPopup)
            : base(aPopup)
        {
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl Add(OfficeControlType aType, int aPosition)
        {
            // Same one-based position as OfficeBar.Add.
            return Bar.Add(aType, aPosition);
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl Add(OfficeControlType aType)
        {
            return Bar.Add(aType);
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeButton AddButton()
        {
            return Bar.AddButton();
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeComboBox AddComboBox()
        {
            return Bar.AddComboBox();
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl AddDropDown()
        {
            return Bar.AddDropDown();
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl AddEdit()
        {
            return Bar.AddEdit();
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficePopup AddPopup()
        {
            return Bar.AddPopup();
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl Find(string caption, OfficeControlType type)
        {
            return Bar.Find(caption, type);
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl Find(string caption)
        {
            return Bar.Find(caption);
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeBar Bar
        {
            get { return new OfficeBar(Popup.Bar); }
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public int Count
        {
            get { return Bar.Count; }
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public bool IsEmpty
        {
            // Computed from Count rather than the bar's own IsEmpty.
            get { return (Count == 0); }
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public XtraBars.IMenuPopup Popup
        {
            get { return (XtraBars.IMenuPopup)Control; }
        }

        /// <summary>Obsolete - use property on DevExpress.SolriNex.Menus.MenuPopup.</summary>
        public OfficeControl this[int index]
        {
            get { return Bar[index]; }
        }
    }
}
