/*
 * A smart tag menu item with no sub-items of its own that passes its actions on to the content
 * provider attached through SetProvider. Execute and both ShowPreview overloads first mark this
 * item as selected in that provider (Select), so the provider acts on this choice, and then call
 * the provider's own ISmartTagItem member. HidePreview and GetContextString pass straight through.
 * Until a provider is set, every action does nothing and the context string is empty.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;

namespace DevExpress.Refactor.Core
{
	/// <summary>
	/// One choice under a content provider's smart tag menu entry, added while its availability is
	/// checked (CheckAvailabilityEventArgs.AddSubMenuItem). Choosing it selects it in its provider
	/// and runs the provider, which reads the selection (SelectedSubMenuItem of its event
	/// arguments).
	/// </summary>
	public class SubMenuItem : ISmartTagItem
	{
		private readonly string _Name;
		private readonly string _Caption;
		private readonly string _HintText;
		private ContentProvider _Provider;
		private SmartTagProviderBase _SmartTagProvider;
		private readonly TransparentBitmap _Image = new TransparentBitmap();

		/// <summary>
		/// A name alone serves as the caption too, and the hint text is empty.
		/// </summary>
		public SubMenuItem(string name)
			: this(name, name)
		{
		}
		public SubMenuItem(string name, string caption)
			: this(name, caption, string.Empty)
		{
		}
		public SubMenuItem(string name, string caption, string hintText)
		{
			_Name = name;
			_Caption = caption;
			_HintText = hintText;
		}

		/// <summary>
		/// Without this call the item stays inert, because each ISmartTagItem action below checks
		/// for a null provider first.
		/// </summary>
		internal void SetProvider(ContentProvider provider)
		{
			_Provider = provider;
		}

		void Select()
		{
			if (_Provider != null)
				_Provider.SetSelectedSubMenuItem(this);
		}

		public override string ToString()
		{
			return _Caption;
		}

		public string Name { get { return _Name; } }
		public string Caption { get { return _Caption; } }
		public string HintText { get { return _HintText; } }
		/// <summary>The content provider that offers this item.</summary>
		public ContentProvider Provider { get { return _Provider; } }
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

		#region ISmartTagItem Members
		ISmartTagItem[] ISmartTagItem.GetSubMenuItems()
		{
			return new ISmartTagItem[0];
		}
		ISmartTagItem ISmartTagItem.GetSubMenuItem(string name)
		{
			return null;
		}
		void ISmartTagItem.SelectMenuItem(ISmartTagItem item)
		{
		}
		void ISmartTagItem.Execute()
		{
			if (_Provider == null)
				return;
			Select();
			((ISmartTagItem)_Provider).Execute();
		}
		string ISmartTagItem.GetContextString()
		{
			return _Provider == null ? string.Empty : ((ISmartTagItem)_Provider).GetContextString();
		}
		void ISmartTagItem.ShowPreview(Rectangle rectangle)
		{
			if (_Provider == null)
				return;
			Select();
			((ISmartTagItem)_Provider).ShowPreview(rectangle);
		}
		/// <summary>
		/// The out values are set to an empty array and null before the provider check, so a caller
		/// still gets defined results when no provider is attached.
		/// </summary>
		void ISmartTagItem.ShowPreview(Rectangle rectangle, out Rectangle[] rectangles, out HintSurface legend)
		{
			rectangles = new Rectangle[0];
			legend = null;
			if (_Provider == null)
				return;
			Select();
			((ISmartTagItem)_Provider).ShowPreview(rectangle, out rectangles, out legend);
		}
		void ISmartTagItem.HidePreview(Rectangle rectangle)
		{
			if (_Provider != null)
				((ISmartTagItem)_Provider).HidePreview(rectangle);
		}
		string ISmartTagItem.HintCaption { get { return _Caption; } }
		bool ISmartTagItem.HasSubMenuItems { get { return false; } }
		SmartTagItemType ISmartTagItem.ItemType { get { return SmartTagItemType.Default; } }
		TransparentBitmap ISmartTagItem.TransparentBitmap { get { return _Image; } }
		/// <summary>
		/// This smart tag provider is only stored here for the menu; it is separate from the
		/// content provider that the actions go to.
		/// </summary>
		SmartTagProviderBase ISmartTagItem.Provider
		{
			get { return _SmartTagProvider; }
			set { _SmartTagProvider = value; }
		}
		#endregion
	}
}
