/*
 * An invisible box for a paragraph mark. CreateBox makes a fresh instance, and export calls the
 * exporter's paragraph-mark method.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ParagraphMarkBox
	public class ParagraphMarkBox : Box {
		public override bool IsVisible { get { return false; } }
		public override Box CreateBox() {
			return new ParagraphMarkBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportParagraphMarkBox(this);
		}
	}
	#endregion
}
