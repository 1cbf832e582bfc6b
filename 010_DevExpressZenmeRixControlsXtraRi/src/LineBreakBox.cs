/*
 * An invisible box that stands for a line break. CreateBox makes a fresh instance, and export
 * calls the exporter's line-break method.
 */
#region Using Directives
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region LineBreakBox
	public class LineBreakBox : Box {
		#region Properties
		public override bool IsVisible { get { return false; } }
		#endregion

		public override Box CreateBox() {
			return new LineBreakBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportLineBreakBox(this);
		}
	}
	#endregion
}
