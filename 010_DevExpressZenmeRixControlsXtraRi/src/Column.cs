/*
 * Columns hold the rows and table layouts of one column of a page. Export walks the rows and then
 * the tables. Document positions come from the first and last rows, and hit testing searches the
 * rows from top to bottom. TableCellColumn shares its parent's rows instead of keeping its own.
 */
#region Using Directives
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region Column
	public class Column : Box {
		#region Fields
		RowCollection rows;
		TableViewInfoCollection tables;
		#endregion
		public Column()
			: base() {
			this.rows = new RowCollection();
			this.tables = new TableViewInfoCollection();
		}

		#region Properties
		public override bool IsVisible { get { return true; } }
		public virtual RowCollection Rows { get { return rows; } }
		public TableViewInfoCollection Tables { get { return tables; } }
		public bool IsEmpty { get { return Rows.Count <= 0; } }
		protected internal override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Column; } }
		protected internal override HitTestAccuracy HitTestAccuracy { get { return HitTestAccuracy.ExactColumn; } }
		#endregion

		public override Box CreateBox() {
			Exceptions.ThrowInternalException();
			return new Column();
		}
		public override void ExportTo(IBoxExporter exporter) {
			this.Rows.ExportTo(exporter);
			this.Tables.ExportTo(exporter);
		}
		/// <summary>
		/// An empty column returns DocumentPosition2.MaxValue instead of reading a first or last
		/// row that does not exist.
		/// </summary>
		public override DocumentPosition2 GetFirstPosition(DocumentModel documentModel) {
			if (IsEmpty)
				return DocumentPosition2.MaxValue;
			return Rows.First.GetFirstPosition(documentModel);
		}
		public override DocumentPosition2 GetLastPosition(DocumentModel documentModel) {
			if (IsEmpty)
				return DocumentPosition2.MaxValue;
			return Rows.Last.GetLastPosition(documentModel);
		}
		protected internal override Box CalcHitTestAmongNestedBoxes(Point point, DocumentLayoutDetailsLevel detailsLevel, HitTestAccuracy accuracy) {
			// The search is strict only when the ExactRow bit is requested. Without it, a point
			// that falls between rows still resolves to a row chosen by the index fallback.
			bool strictHitTest = (accuracy & HitTestAccuracy.ExactRow) != HitTestAccuracy.None;
			return Rows.FastHitTestAssumingArrangedVertically(point, detailsLevel, accuracy, strictHitTest);
		}
	}
	#endregion

	#region TableCellColumn
	/// <summary>
	/// Rows returns the parent's collection. IsEmpty and nested hit testing read it through Rows
	/// as well.
	/// </summary>
	public class TableCellColumn : Column {
		#region Fields
		Column parent;
		#endregion
		/// <summary>
		/// The parent is required because every read of Rows goes through it.
		/// </summary>
		public TableCellColumn(Column parent) {
			Guard.ArgumentNotNull(parent, "parent");
			this.parent = parent;
		}

		public override RowCollection Rows { get { return parent.Rows; } }
	}
	#endregion

	#region ColumnCollection
	public class ColumnCollection : BoxCollectionBase<Column> {
	}
	#endregion
}
