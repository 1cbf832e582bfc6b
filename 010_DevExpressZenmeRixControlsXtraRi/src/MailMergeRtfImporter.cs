/*
 * RTF importer variant whose parser state manager starts from the mail-merge default destination.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class MailMergeRtfImporter : RtfImporter {
		public MailMergeRtfImporter(MailMergeDocumentManager documentModel)
			: base(documentModel) {
		}
		protected override RtfParserStateManager CreateParserStateManager() {
			return new MailMergeRtfParserStateManager(this);
		}
	}
}
