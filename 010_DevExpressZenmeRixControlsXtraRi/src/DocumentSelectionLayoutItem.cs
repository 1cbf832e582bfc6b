/*
 * Builds the selection's layout once and caches it until Invalidate clears it, then answers
 * per-page lookups from its page table. Update must run after any Invalidate and before
 * GetPageSelection; otherwise GetPageSelection throws an internal exception.
 */
#region Using Directives
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region SelectionLayout
	public class SelectionLayout {
		#region Fields
		DocumentLayout documentLayout;
		DocumentSelectionLayout documentSelectionLayout;
		#endregion
		public SelectionLayout(DocumentLayout documentLayout) {
			Guard.ArgumentNotNull(documentLayout, "documentLayout");
			this.documentLayout = documentLayout;
		}

		#region Properties
		public DocumentLayout DocumentLayout { get { return documentLayout; } }
		#endregion
		public virtual void Update() {
			if (documentSelectionLayout != null)
				return;
			Selection selection = DocumentLayout.DocumentModel.Selection;
			DocumentLayoutPosition start = new DocumentLayoutPosition(DocumentLayout, selection.Start);
			DocumentLayoutPosition end = new DocumentLayoutPosition(DocumentLayout, selection.VirtualEnd);
			// Start and VirtualEnd are ordered so the selection layout always receives the earlier
			// position first. Equal positions take the else branch, which makes no difference
			// because both arguments are the same.
			if (start.LogPosition < end.LogPosition)
				documentSelectionLayout = new DocumentSelectionLayout(DocumentLayout, start, end);
			else
				documentSelectionLayout = new DocumentSelectionLayout(DocumentLayout, end, start);
			documentSelectionLayout.Update();
		}
		public virtual void Invalidate() {
			documentSelectionLayout = null;
		}
		public virtual ISelectionLayoutItem GetPageSelection(Page page) {
			if (documentSelectionLayout == null)
				Exceptions.ThrowInternalException();
			ISelectionLayoutItem result;
			// Pages the selection does not reach have no entry in the table, so the lookup returns
			// null.
			if (documentSelectionLayout.PageSelectionTable.TryGetValue(page, out result))
				return result;
			return null;
		}
	}
	#endregion

	#region PageSelectionTable
	public class PageSelectionTable : System.Collections.Generic.Dictionary<Page, ISelectionLayoutItem> {
	}
	#endregion
}
