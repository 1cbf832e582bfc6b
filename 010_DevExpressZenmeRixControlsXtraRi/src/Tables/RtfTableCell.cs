/*
 * A table cell as read from RTF: its right border position, its properties, its owning row, its
 * paragraph range and its column span.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableCell {
		/// <summary>
		/// Starts at one. TableBuilder later overwrites it from the column grid.
		/// </summary>
		int columnSpan = 1;
		int right;
		TableCellProperties cellProperties;
		RtfTableRow row;
		/// <summary>
		/// -1 marks an index that has not been assigned yet.
		/// </summary>
		ParagraphIndex startParagraphIndex = new ParagraphIndex(-1);
		ParagraphIndex endParagraphIndex = new ParagraphIndex(-1);
		public RtfTableCell(RtfTableRow row, DocumentModel documentModel, int right) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			// Only the constructor rejects a negative right; the Right setter accepts any value.
			Guard.ArgumentNonNegative(right, "right");
			this.right = right;
			this.row = row;
			cellProperties = new TableCellProperties(documentModel);
		}
		public RtfTableCell(RtfTableRow row, DocumentModel documentModel)
			: this(row, documentModel, 0) {
		}
		#region properties
		public TableCellProperties Properties { get { return cellProperties; } }
		public ParagraphIndex StartParagraphIndex { get { return startParagraphIndex; } set { startParagraphIndex = value; } }
		public ParagraphIndex EndParagraphIndex { get { return endParagraphIndex; } set { endParagraphIndex = value; } }
		public int Right { get { return right; } set { right = value; } }
		public RtfTableRow Row { get { return row; } set { row = value; } }
		/// <summary>
		/// True while either end of the paragraph range is still the -1 marker.
		/// </summary>
		public bool IsEmpty { get { return StartParagraphIndex == new ParagraphIndex(-1) || EndParagraphIndex == new ParagraphIndex(-1); } }
		public int ColumnSpan { get { return columnSpan; } set { columnSpan = value; } }
		#endregion
	}
}
