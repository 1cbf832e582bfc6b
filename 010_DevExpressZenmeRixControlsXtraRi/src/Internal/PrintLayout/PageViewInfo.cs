/*
 * Pairs one formatted page with two screen rectangles, Bounds and ClientBounds. The page is fixed
 * at construction and cannot be null; both rectangles start empty and only change through their
 * setters.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Internal.PrintLayout {
	#region PageViewInfo
	public class PageViewInfo {
		#region Fields
		Rectangle bounds;
		Rectangle clientBounds;
		readonly Page page;
		#endregion
		public PageViewInfo(Page page) {
			if (page == null)
				Exceptions.ThrowArgumentNullException("page");
			this.page = page;
		}
		#region Properties
		public Rectangle Bounds { get { return bounds; } set { bounds = value; } }
		public Rectangle ClientBounds { get { return clientBounds; } set { clientBounds = value; } }
		public Page Page { get { return page; } }
		#endregion
	}
	#endregion
}
