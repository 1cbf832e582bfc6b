/*
 * Models one table cell tied to a DocumentModel, with its own borders and TableCellProperties.
 * Cells merged together are chained through previous and next links, and the two Get methods walk
 * that chain to its ends. A change to the cell is passed up to its row, and from there to the
 * table.
 */
#region Using Directives


using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableCellCore
	public class TableCellCore {
		DocumentModel documentModel;
		TableRowCore row;
		/// <summary>
		/// Links to the neighbouring cells of the same merge group; null at either end of the
		/// chain.
		/// </summary>
		TableCellCore prevCellInMergeGroup;
		TableCellCore nextCellInMergeGroup;
		TableCellCoreBorders borders;
		TableCellProperties properties;
		public TableCellCore(DocumentModel documentModel) {
			if (documentModel == null)
				Exceptions.ThrowArgumentException("documentModel", documentModel);
			this.documentModel = documentModel;
			this.borders = new TableCellCoreBorders(this);
			this.properties = new TableCellProperties(DocumentModel);
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public TableCellProperties Properties { get { return properties; } }
		internal TableCellCore PrevCellInMergeGroup { get { return prevCellInMergeGroup; } set { prevCellInMergeGroup = value; } }
		internal TableCellCore NextCellInMergeGroup { get { return nextCellInMergeGroup; } set { nextCellInMergeGroup = value; } }
		public BordersCore Borders { get { return borders; } }
		internal TableRowCore Row { get { return row; } set { row = value; } }
		public TableCellCore GetFirstCellInMergeGroup() {
			TableCellCore result = this;
			while (true) {
				if (result.PrevCellInMergeGroup == null)
					return result;
				result = result.PrevCellInMergeGroup;
			}
		}		
		public TableCellCore GetLastCellInMergeGroup() {
			TableCellCore result = this;
			while (true) {
				if (result.NextCellInMergeGroup == null)
					return result;
				result = result.NextCellInMergeGroup;
			}
		}
		/// <summary>
		/// Does nothing while the cell is not attached to a row.
		/// </summary>
		protected internal virtual void OnCellChanged() {
			if (Row != null)
				Row.OnRowChanged();
		}
	}
	#endregion
}
