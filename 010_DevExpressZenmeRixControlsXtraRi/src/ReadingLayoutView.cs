/*
 * A reading layout view whose overrides all do nothing: drawing, caret, resize, selection and
 * document notifications are ignored. Both first-invisible-page queries return -1.
 */
using System;
using System.Drawing;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class ReadingLayoutView : RichEditView {
		public ReadingLayoutView(XtraRichTextEdit control)
			: base(control) {
		}
		public override RichEditViewType Type { get { return RichEditViewType.ReadingLayout; } }
		public override void Draw(System.Drawing.Graphics gr) {
		}
		public override void DrawCaret(Graphics gr, Caret caret) {
		}
		public override void OnResize(Rectangle bounds) {
		}
		protected internal override void OnSelectionChanged() {
		}
		protected internal override void OnBeginDocumentUpdate() {
		}
		protected internal override void NotifyDocumentChanged(DocumentChangeInfo changeInfo) {
		}
		protected internal override void OnEndDocumentUpdate() {
		}
		protected internal override void BeginDocumentRendering() {
		}
		protected internal override void EndDocumentRendering() {
		}
		/// <summary>
		/// Returns -1, the value PrintLayoutView gives when it has no page to report.
		/// </summary>
		protected internal override int CalculateFirstInvisiblePageIndexBackward() {
			return -1;
		}
		protected internal override int CalculateFirstInvisiblePageIndexForward() {
			return -1;
		}
	}
}
