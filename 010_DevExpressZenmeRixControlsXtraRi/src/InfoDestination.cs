/*
 * Supplies no keyword or control-character translation tables, since both properties return null,
 * and cloning creates a new instance on the same importer.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region InfoDestination
	public class InfoDestination : DestinationBase {
		public InfoDestination(RtfImporter importer)
			: base(importer) {
		}
		protected override KeywordTranslatorTable KeywordHT { get { return null; } }
		protected override ControlCharTranslatorTable ControlCharHT { get { return null; } }
		protected override DestinationBase CreateClone() {
			return new InfoDestination(this.Importer);
		}
	}
	#endregion
}
