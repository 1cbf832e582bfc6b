/*
 * Table as read from RTF: its properties, its rows, and the cell that contains it when it is
 * nested. NestingLevel is counted by following ParentCell links outward.
 */
#region using
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTable {
		TableProperties tableProperties;
		RtfTableRowCollection rows;
		RtfTableCell parentCell;
		int right;
		public RtfTable(DocumentModel documentModel, RtfTableCell parentCell) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			tableProperties = new TableProperties(documentModel);
			rows = new RtfTableRowCollection();
			this.parentCell = parentCell;
		}
		public RtfTable(DocumentModel documentModel)
			: this(documentModel, null) {
		}
		#region properties
		public TableProperties Properties { get { return tableProperties; } }
		public RtfTableRowCollection Rows { get { return rows; } }
		public RtfTableCell ParentCell { get { return parentCell; } set { parentCell = value; } }
		public int NestingLevel { get { return GetNestedLevel(); } }
		internal int Right { get { return right; } set { right = value; } }
		#endregion
		/// <summary>
		/// Example: a table with no parent cell is level 1. A table inside a cell of that table is
		/// level 2, because one hop reaches a table whose parent cell is null.
		/// </summary>
		protected internal virtual int GetNestedLevel() {
			int level = 1;
			RtfTableCell cell = ParentCell;
			while (cell != null) {
				cell = cell.Row.Table.ParentCell;
				level++;
			}
			return level;
		}
	}
}
