/*
 * A visible box for a picture placed in the text line. Its image comes from the InlinePictureRange
 * at its start.
 */
#region Using Directives
using System.Drawing;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region InlinePictureBox
	public class InlinePictureBox : Box {
		#region Properties
		public override bool IsVisible { get { return true; } }
		#endregion

		public override Box CreateBox() {
			return new InlinePictureBox();
		}
		/// <summary>
		/// With zero descent and the full box height as ascent, the picture stands on the baseline.
		/// </summary>
		public override int CalcDescent(DocumentModel documentModel) {
			return 0;
		}
		/// <summary>
		/// The cast throws InvalidCastException if the start range is not an InlinePictureRange.
		/// </summary>
		public new InlinePictureRange GetRange(DocumentModel documentModel) {
			return (InlinePictureRange)base.GetRange(documentModel);
		}
		public override int CalcAscentAndFree(DocumentModel documentModel) {
			return Bounds.Height;
		}
		public Image GetImage(DocumentModel documentModel) {
			return GetRange(documentModel).Image;
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportInlinePictureBox(this);
		}
	}
	#endregion
}
