/*
 * Tracks the caret for the print layout view and caches the on-screen page that holds it. Update
 * first resolves the caret against the view's formatted pages through the base class. It then
 * looks up the matching PageViewInfo once and keeps it until Invalidate or InvalidatePageViewInfo
 * clears it. Formatting waits are passed on to the view.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Internal.PrintLayout {
	#region PrintLayoutViewCaretPosition
	public class PrintLayoutViewCaretPosition : CaretPosition {
		#region Fields
		readonly PrintLayoutView view;
		PageViewInfo pageViewInfo;
		#endregion
		/// <summary>
		/// The base constructor reads view.DocumentLayout before the body runs; the view is then
		/// kept for page lookups and formatting waits.
		/// </summary>
		public PrintLayoutViewCaretPosition(PrintLayoutView view)
			: base(view.DocumentLayout) {
			if (view == null)
				Exceptions.ThrowArgumentNullException("view");
			this.view = view;
		}
		#region PageViewInfo
		public PageViewInfo PageViewInfo { get { return pageViewInfo; } }
		#endregion
		#region Invalidate
		protected internal override void Invalidate() {
			base.Invalidate();
			InvalidatePageViewInfo();
		}
		#endregion
		#region InvalidatePageViewInfo
		protected internal virtual void InvalidatePageViewInfo() {
			pageViewInfo = null;
		}
		#endregion
		#region Update
		/// <summary>
		/// Returns false when the base lookup fails or when the caret's page has no entry in the
		/// view's PageViewInfos; a cached entry is reused without a new search.
		/// </summary>
		public override bool Update(DocumentLayoutDetailsLevel detailsLevel) {
			if (!Update(view.FormattingController.PageController.Pages, detailsLevel))
				return false;
			if (pageViewInfo != null)
				return true;
			pageViewInfo = view.LookupPageViewInfoByPage(Page);
			return pageViewInfo != null;
		}
		#endregion
		#region EnsureFormattingComplete
		protected internal override void EnsureFormattingComplete() {
			view.EnsureFormattingCompleteForSelection();
		}
		#endregion
		protected internal override void EnsurePageSecondaryFormattingComplete(Page page) {
			view.EnsurePageSecondaryFormattingComplete(page);
		}
	}
	#endregion
}
