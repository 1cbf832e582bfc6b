using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A paint pass over one text view: the view's graphics, text drawn over a line, and the
	/// editor's background color.
	/// </summary>
	public class EditorPaintEventArgs : BaseEditorPaintEventArgs
	{
		public EditorPaintEventArgs()
		{
		}
		public EditorPaintEventArgs(TextView textView)
			: base(textView)
		{
		}

		private IGdiTextView GdiTextView
		{
			get { return TextView as IGdiTextView; }
		}

		/// <summary>
		/// Does nothing on a view that does not paint with GDI.
		/// </summary>
		public void OverlayText(string text, int lineNumber, int offset, Color textColor)
		{
			IGdiTextView view = GdiTextView;
			if (view != null)
				view.OverlayText(text, lineNumber, offset, textColor);
		}

		/// <summary>
		/// Null on a view that does not paint with GDI.
		/// </summary>
		public Graphics Graphics
		{
			get
			{
				IGdiTextView view = GdiTextView;
				return view == null ? null : view.Graphics;
			}
		}

		public Color BackgroundColor
		{
			get { return SolriNex.VSSettings.BackgroundColor; }
		}
	}
}
