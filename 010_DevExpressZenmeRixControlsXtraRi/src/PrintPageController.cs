/*
 * Print-layout page controller that only forwards the document layout to PageController.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class PrintPageController : PageController {
		public PrintPageController(DocumentLayout documentLayout)
			: base(documentLayout) {
		}
	}
}
