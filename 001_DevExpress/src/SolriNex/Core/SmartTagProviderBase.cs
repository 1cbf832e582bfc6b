using System;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Base of the smart tags a plug-in offers (SolriNex.SmartTags): a named provider that tells
	/// whether it is available where the caret is and hands out the items of its menu.
	/// </summary>
	public abstract class SmartTagProviderBase : ProviderBase
	{
		CheckSmartTagAvailabilityEventHandler _CheckAvailability;
		GetSmartTagItemsEventHandler _GetSmartTagItems;
		GetSmartTagItemColorsEventHandler _GetSmartTagItemColors;

		protected SmartTagProviderBase()
		{
		}

		protected internal override string ExtensionCategory
		{
			get { return SmartTagServices.ExtensionName; }
		}

		/// <summary>
		/// Available in the active language unless a handler of CheckAvailability says otherwise.
		/// </summary>
		public bool IsAvailable()
		{
			if (!IsLanguageSupported(SolriNex.Language.Active))
				return false;
			if (_CheckAvailability == null)
				return true;
			try
			{
				return _CheckAvailability(this, EventArgs.Empty);
			}
			catch (Exception ex)
			{
				Log.SendException(string.Format("Smart tag \"{0}\" failed checking its availability", ProviderName), ex);
				return false;
			}
		}

		/// <summary>
		/// The items of this smart tag's menu, as its GetSmartTagItems handlers add them; items
		/// without a provider are given this one.
		/// </summary>
		public ISmartTagItem[] GetItems()
		{
			GetSmartTagItemsEventArgs ea = new GetSmartTagItemsEventArgs();
			if (_GetSmartTagItems != null)
				_GetSmartTagItems(this, ea);
			ISmartTagItem[] items = ea.Items;
			foreach (ISmartTagItem item in items)
				if (item != null && item.Provider == null)
					item.Provider = this;
			return items;
		}

		public ISmartTagItem GetItem(string name)
		{
			foreach (ISmartTagItem item in GetItems())
				if (item != null && item.Name == name)
					return item;
			return null;
		}

		/// <summary>The colors of this smart tag's menu, null for the default ones.</summary>
		public SmartTagPopupMenuColors GetPopupMenuColors()
		{
			GetSmartTagItemColorsEventArgs ea = new GetSmartTagItemColorsEventArgs();
			if (_GetSmartTagItemColors != null)
				_GetSmartTagItemColors(this, ea);
			return ea.PopupMenuColors;
		}

		[Category("SolriNex")]
		public event CheckSmartTagAvailabilityEventHandler CheckAvailability
		{
			add { _CheckAvailability += value; }
			remove { _CheckAvailability -= value; }
		}

		[Category("SolriNex")]
		public event GetSmartTagItemsEventHandler GetSmartTagItems
		{
			add { _GetSmartTagItems += value; }
			remove { _GetSmartTagItems -= value; }
		}

		[Category("SolriNex")]
		public event GetSmartTagItemColorsEventHandler GetSmartTagItemColors
		{
			add { _GetSmartTagItemColors += value; }
			remove { _GetSmartTagItemColors -= value; }
		}
	}
}
