/*
 * An invisible box that marks a page break. CreateBox makes a fresh instance, and export calls the
 * exporter's page-break method.
 */
#region Using Directives
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region PageBreakBox
	public class PageBreakBox : Box {
		#region Properties
		public override bool IsVisible { get { return false; } }
		#endregion

		public override Box CreateBox() {
			return new PageBreakBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportPageBreakBox(this);
		}
	}
	#endregion
}
