/*
 * A smart tag menu item holding its caption, hint, image and sub items. Sub items added through
 * AddSubMenuItem take this item's provider when they have none. The menu reaches the item through
 * ISmartTagItem: SelectMenuItem records the chosen sub item, and Execute raises the Execute event.
 * The preview calls do nothing, and the context string is empty.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// An item a smart tag provider puts in its menu (GetSmartTagItemsEventArgs.Add): a caption
	/// and hint, optional items under it, and the Execute event raised when it is chosen.
	/// </summary>
	public class SmartTagItem : ISmartTagItem
	{
		private readonly string _Name;
		private readonly List<ISmartTagItem> _SubMenuItems = new List<ISmartTagItem>();
		private readonly TransparentBitmap _Image = new TransparentBitmap();
		private ISmartTagItem _SelectedItem;

		public SmartTagItem(string name)
		{
			_Name = name;
			// Caption starts out as the name and may be changed later. Name stays fixed, and
			// GetSubMenuItem matches on it.
			Caption = name;
		}

		public event EventHandler Execute;

		public void AddSubMenuItem(ISmartTagItem item)
		{
			_SubMenuItems.Add(item);
			// The provider is copied when the item is added, so setting Provider on this item
			// afterwards leaves items already added without it.
			if (item.Provider == null)
				item.Provider = Provider;
		}

		public string Name { get { return _Name; } }
		public string Caption { get; set; }
		public string HintCaption { get; set; }
		public string HintText { get; set; }
		public SmartTagProviderBase Provider { get; set; }
		public ISmartTagItem SelectedItem { get { return _SelectedItem; } }
		public Bitmap Image
		{
			get { return _Image.Bitmap; }
			set { _Image.Bitmap = value; }
		}
		public Color ImageBackColor
		{
			get { return _Image.TransparentColor; }
			set { _Image.TransparentColor = value; }
		}
		public TransparentBitmap TransparentBitmap { get { return _Image; } }

		#region ISmartTagItem Members
		/// <summary>
		/// ToArray gives a new array, so changing it leaves the item's list as it was.
		/// </summary>
		ISmartTagItem[] ISmartTagItem.GetSubMenuItems() { return _SubMenuItems.ToArray(); }
		ISmartTagItem ISmartTagItem.GetSubMenuItem(string name)
		{
			// The match is exact and case-sensitive; with duplicate names the first added wins.
			foreach (ISmartTagItem item in _SubMenuItems)
				if (item.Name == name)
					return item;
			return null;
		}
		void ISmartTagItem.SelectMenuItem(ISmartTagItem item) { _SelectedItem = item; }
		void ISmartTagItem.Execute()
		{
			// With no handler attached, choosing the item does nothing.
			if (Execute != null)
				Execute(this, EventArgs.Empty);
		}
		string ISmartTagItem.GetContextString() { return string.Empty; }
		void ISmartTagItem.ShowPreview(Rectangle rectangle) { }
		void ISmartTagItem.ShowPreview(Rectangle rectangle, out Rectangle[] rectangles, out HintSurface legend)
		{
			rectangles = new Rectangle[0];
			legend = null;
		}
		void ISmartTagItem.HidePreview(Rectangle rectangle) { }
		bool ISmartTagItem.HasSubMenuItems { get { return _SubMenuItems.Count > 0; } }
		SmartTagItemType ISmartTagItem.ItemType { get { return SmartTagItemType.Default; } }
		#endregion
	}
}
