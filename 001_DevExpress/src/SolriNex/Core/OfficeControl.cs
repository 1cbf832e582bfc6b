using System;
using System.ComponentModel;

using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	// Inside the namespace, so that the alias comes before the DevExpress.XtraBars namespace.
	using XtraBars = DevExpress.SolriNex.Menus;
    /// <summary>Obsolete - use DevExpress.SolriNex.Menus.MenuControl.</summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Menus.MenuControl")]
    public class OfficeControl : DisposableObject
    {
        private XtraBars.IMenuControl _Control;

        internal OfficeControl(XtraBars.IMenuControl aControl)
        {
            if (aControl == null)
                throw new System.ArgumentNullException("aControl");

            _Control = aControl;
        }

        /// <summary>Releases any resources being used by this object.</summary>
        /// <param name="aDisposing">Zero if called by Garbage Collection; nonzero otherwise.</param>
        protected override void Dispose(bool aDisposing) { }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveTo(OfficeBar aBar, int index)
        {
            _Control.MoveTo(aBar.Bar, index);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveTo(int index)
        {
            _Control.MoveTo(index);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveTo(OfficeBar bar)
        {
            _Control.MoveToEnd(bar.Bar);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveTo(OfficeBar bar, OfficeControl control)
        {
            _Control.MoveTo(bar.Bar, control.Control.Index);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveTo(OfficeControl control)
        {
            // Moves into this control's own parent at the other control's index.
            _Control.MoveTo(_Control.Parent, control.Control.Index);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveToEnd()
        {
            _Control.MoveToEnd();
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveToEnd(OfficeBar bar)
        {
            _Control.MoveToEnd(bar.Bar);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public void MoveToStart()
        {
            _Control.MoveTo(0);
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public bool BeginGroup
        {
            get { return Control.BeginGroup; }
            set { Control.BeginGroup = value; }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public string Caption
        {
            get { return Control.Caption; }
            set { Control.Caption = value; }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public XtraBars.IMenuControl Control
        {
            get { return _Control; }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public bool Visible
        {
            get { return Control.Visible; }
            set { Control.Visible = value; }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public OfficeControlType Type
        {
            get { return ToOfficeControlType(Control.Type); }
        }

        /// <summary>
        /// The menu control type of an Office control type, matched by name.
        /// </summary>
        internal static XtraBars.ControlType ToControlType(OfficeControlType type)
        {
            switch (type)
            {
                case OfficeControlType.Button: return XtraBars.ControlType.Button;
                case OfficeControlType.ComboBox: return XtraBars.ControlType.ComboBox;
                case OfficeControlType.DropDown: return XtraBars.ControlType.Dropdown;
                case OfficeControlType.Edit: return XtraBars.ControlType.Edit;
                default: return XtraBars.ControlType.Popup;
            }
        }

        /// <summary>
        /// The Office control type of a menu control type, matched by name; every kind of popup is a Popup,
        /// and an unknown control has no Office type (0).
        /// </summary>
        internal static OfficeControlType ToOfficeControlType(XtraBars.ControlType type)
        {
            switch (type)
            {
                case XtraBars.ControlType.Button: return OfficeControlType.Button;
                case XtraBars.ControlType.ComboBox: return OfficeControlType.ComboBox;
                case XtraBars.ControlType.Dropdown: return OfficeControlType.DropDown;
                case XtraBars.ControlType.Edit: return OfficeControlType.Edit;
                case XtraBars.ControlType.Unknown:
                case XtraBars.ControlType.None: return default(OfficeControlType);
                default: return OfficeControlType.Popup;
            }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuControl.</summary>
        public static OfficeControl GetControl(XtraBars.IMenuControl aControl)
        {
            switch (aControl.Type)
            {
                case XtraBars.ControlType.Button: return new OfficeButton((XtraBars.IMenuButton)aControl);
                case XtraBars.ControlType.ComboBox: return new OfficeComboBox((XtraBars.IMenuComboBox)aControl);
                case XtraBars.ControlType.Popup: return new OfficePopup((XtraBars.IMenuPopup)aControl);
                default: return new OfficeControl(aControl);
            }
        }
    }
}
