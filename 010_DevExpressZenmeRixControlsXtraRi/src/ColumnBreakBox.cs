/*
 * An invisible box that marks a column break. CreateBox makes a fresh instance, and export calls
 * the exporter's column-break method.
 */
#region Using Directives
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ColumnBreakBox
	public class ColumnBreakBox : Box {
		#region Properties
		public override bool IsVisible { get { return false; } }
		#endregion

		public override Box CreateBox() {
			return new ColumnBreakBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportColumnBreakBox(this);
		}
	}
	#endregion
}
