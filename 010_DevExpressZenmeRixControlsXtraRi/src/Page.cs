/*
 * Pages are boxes that hold columns laid out side by side, together with a client rectangle and a
 * secondary-formatting flag. Document positions come from the first and last columns, export walks
 * the columns, and hit testing searches them from left to right.
 */
#region Using Directives
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region Page
	public class Page : Box {
		#region Fields
		ColumnCollection columns;
		Rectangle clientBounds;
		bool secondaryFormattingComplete;
		#endregion
		public Page()
			: base() {
			this.columns = new ColumnCollection();
		}

		#region Properties
		public override bool IsVisible { get { return true; } }
		protected internal override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Page; } }
		protected internal override HitTestAccuracy HitTestAccuracy { get { return HitTestAccuracy.ExactPage; } }
		public bool SecondaryFormattingComplete { get { return secondaryFormattingComplete; } set { secondaryFormattingComplete = value; } }
		public ColumnCollection Columns { get { return columns; } }
		/// <summary>
		/// A page whose first column has no rows counts as empty, even if other columns follow it.
		/// </summary>
		public bool IsEmpty { get { return Columns.Count <= 0 || Columns[0].IsEmpty; } }
		public Rectangle ClientBounds { get { return clientBounds; } set { clientBounds = value; } }
		#endregion

		/// <summary>
		/// Empty pages return MaxValue rather than reading a column that has no rows.
		/// </summary>
		public override DocumentPosition2 GetFirstPosition(DocumentModel documentModel) {
			if (IsEmpty)
				return DocumentPosition2.MaxValue;
			return Columns.First.GetFirstPosition(documentModel);
		}
		public override DocumentPosition2 GetLastPosition(DocumentModel documentModel) {
			if (IsEmpty)
				return DocumentPosition2.MaxValue;
			return Columns.Last.GetLastPosition(documentModel);
		}
		public override Box CreateBox() {
			Exceptions.ThrowInternalException();
			return new Page();
		}
		public override void ExportTo(IBoxExporter exporter) {
			this.Columns.ExportTo(exporter);
		}
		protected internal override Box CalcHitTestAmongNestedBoxes(Point point, DocumentLayoutDetailsLevel depth, HitTestAccuracy accuracy) {
			// The search is strict only with the ExactColumn bit. Without it, a point in a gap
			// between columns still resolves to a column chosen by the index fallback.
			bool strictHitTest = (accuracy & HitTestAccuracy.ExactColumn) != HitTestAccuracy.None;
			return columns.FastHitTestAssumingArrangedHorizontally(point, depth, accuracy, strictHitTest);
		}
	}
	#endregion

	#region PageCollection
	public class PageCollection : BoxCollectionBase<Page> {
	}
	#endregion
}
