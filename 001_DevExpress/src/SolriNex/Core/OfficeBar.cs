/*
 * Wraps a menu bar from DevExpress.SolriNex.Menus behind the obsolete Office-style API. Each
 * member forwards to the wrapped bar, and each control it returns is wrapped in an OfficeControl
 * or in the matching Office subclass. The bar is either passed in directly, as OfficePopup.Bar
 * does for a popup's bar, or looked up by name in the menu manager's bar collection.
 */
using System;
using System.ComponentModel;


namespace DevExpress.SolriNex.Core
{
	// Inside the namespace, so that the alias comes before the DevExpress.XtraBars namespace.
	using XtraBars = DevExpress.SolriNex.Menus;
	/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Menus.OfficeBar")]
	public class OfficeBar : IOfficeContainer
	{
		/// <summary>
		/// Set only by the constructors; every other member reads through it.
		/// </summary>
		private XtraBars.MenuBar	_Bar;

		/// <summary>
		/// Used by OfficePopup.Bar, which builds a fresh wrapper around the popup's bar each time
		/// it is read.
		/// </summary>
		internal OfficeBar(XtraBars.MenuBar aBar)
		{
			if( aBar == null )
				throw new System.ArgumentNullException("aBar");	

			_Bar = aBar;
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
		public OfficeBar(string aBarName)
		{
			if( aBarName == null )
				throw new System.ArgumentNullException("aBarName");	
			if( aBarName == string.Empty )
				throw new System.ArgumentException("aBarName cannot be an empty string.");

			// Null and empty names are rejected above before the name is used as a key into the
			// manager's bar collection.
			_Bar = VSCore.Manager.Menus.Bars[aBarName];
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
		public OfficeControl Add(OfficeControlType aType, int aPosition)
		{
            // The subtraction treats aPosition as counting from 1. For example, position 1 inserts
            // at index 0, the front of the bar.
            return OfficeControl.GetControl(_Bar.Insert(aPosition - 1, OfficeControl.ToControlType(aType)));
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl Add(OfficeControlType aType)
		{
            return OfficeControl.GetControl(_Bar.Add(OfficeControl.ToControlType(aType)));
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeButton AddButton()
		{
			// The OfficeButton constructor hooks the new button's Click event, so Click raises the
			// wrapper's own Click event.
			return new OfficeButton(_Bar.AddButton());
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeComboBox AddComboBox()
		{
			return new OfficeComboBox(_Bar.AddComboBox());
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl AddDropDown()
		{
			// A dropdown has no dedicated Office wrapper, so it gets a plain OfficeControl.
			return new OfficeControl(_Bar.AddDropdown());
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl AddEdit()
		{
			return new OfficeControl(_Bar.AddEdit());
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficePopup AddPopup()
		{
			return new OfficePopup(_Bar.AddPopup());
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl Find(string caption, OfficeControlType type)
        {
            return OfficeControl.GetControl(_Bar.FindByCaption(caption));
        }

        /// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl Find(string caption)
        {
            // GetControl chooses the wrapper class from the type of the control that was found.
            return OfficeControl.GetControl(_Bar.FindByCaption(caption));
        }
        /// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public XtraBars.MenuBar	Bar
		{
			get { return _Bar; }
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public int Count
		{
			get { return _Bar.Count; }
		}

		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public bool IsEmpty
		{
			get { return _Bar.IsEmpty; }
		}
		
		/// <summary>Obsolete - use DevExpress.SolriNex.Menus.OfficeBar.</summary>
        public OfficeControl this[int index]
		{
            // Each read builds a new wrapper, so reading the same index twice yields two different
            // OfficeControl instances. For a button, each new wrapper also hooks the button's
            // Click event.
            get { return OfficeControl.GetControl(_Bar[index]); }
		}
	}
}
