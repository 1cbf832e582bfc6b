/*
 * Visible text boxes export through the exporter's text method. HyphenBox reuses them but always
 * reports a single hyphen as its text and exports through its own method.
 */
#region Using Directives
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TextBox
	public class TextBox : Box {
		#region Properties
		public override bool IsVisible { get { return true; } }
		#endregion

		public override Box CreateBox() {
			return new TextBox();
		}
		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportTextBox(this);
		}
	}
	#endregion


	#region HyphenBox
	public class HyphenBox : TextBox {
		public static readonly string HyphenString = new string('-', 1);

		public override Box CreateBox() {
			return new HyphenBox();
		}
		/// <summary>
		/// The piece table is ignored, so this text never comes from the document.
		/// </summary>
		public override string GetText(PieceTable table) {
			return HyphenBox.HyphenString;
		}

		public override void ExportTo(IBoxExporter exporter) {
			exporter.ExportHyphenBox(this);
		}
	}
	#endregion
}
