/*
 * A box collection of rows, which Column hit testing searches vertically.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RowCollection
	public class RowCollection : BoxCollectionBase<Row> {
	}
	#endregion
}
