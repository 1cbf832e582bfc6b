/*
 * A layout box for a space that is never drawn, carries a settable minimum width, and creates and
 * exports itself as a space box.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region SpaceBox
	public class SpaceBox : Box {
		int minWidth;
		public int MinWidth { get { return minWidth; } set { minWidth = value; } }
		public override bool IsVisible { get { return false; } }
		public override Box CreateBox() {
			return new SpaceBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportSpaceBox(this);
		}
	}
	#endregion
}
