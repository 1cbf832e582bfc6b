using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A part of a text view (its selection, its caret): the view it belongs to, that view's
	/// document and the editor's view under it.
	/// </summary>
	public abstract class TextViewObject
	{
		private readonly TextView _TextView;

		protected TextViewObject(TextView view)
		{
			_TextView = view;
		}

		public TextView TextView
		{
			get { return _TextView; }
		}

		public TextDocument TextDocument
		{
			get { return _TextView.TextDocument; }
		}

		protected IVsTextView VsTextView
		{
			get { return _TextView.VsTextView; }
		}
	}
}
