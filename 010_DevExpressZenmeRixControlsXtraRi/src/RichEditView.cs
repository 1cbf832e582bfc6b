/*
 * Base for views of the control's document. The constructor subscribes to the document model's
 * begin-update, end-update and selection events and forwards each to an abstract hook, and Dispose
 * removes those handlers. At the end of an update, the change information reaches
 * NotifyDocumentChanged before OnEndDocumentUpdate runs.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum RichEditViewType { Draft, PrintLayout, ReadingLayout }
	/// <summary>
	/// A way of showing the control's document. The view is told of the document's updates and
	/// selection changes, and draws the document at its zoom factor.
	/// </summary>
	public abstract class RichEditView : IDisposable {
		readonly XtraRichTextEdit control;
		float zoomFactor = 1f;
		protected RichEditView(XtraRichTextEdit control) {
			if (control == null)
				throw new ArgumentNullException("control");
			this.control = control;
			// These subscriptions keep the view reachable from the document model until Dispose
			// removes them.
			DocumentModel.BeginDocumentUpdate += OnBeginDocumentUpdate;
			DocumentModel.EndDocumentUpdate += OnEndDocumentUpdate;
			DocumentModel.SelectionChanged += OnSelectionChanged;
		}
		public XtraRichTextEdit Control { get { return control; } }
		public DocumentModel DocumentModel { get { return control.DocumentModel; } }
		public abstract RichEditViewType Type { get; }
		public float ZoomFactor {
			get { return zoomFactor; }
			set {
				// Zero or negative factors are ignored, and setting the current factor again does
				// not call OnZoomFactorChanged; going from 1 to 1.5 calls it once, and setting 1.5
				// again does not.
				if (value <= 0 || value == zoomFactor)
					return;
				zoomFactor = value;
				OnZoomFactorChanged();
			}
		}
		protected internal virtual void OnZoomFactorChanged() {
		}
		public abstract void Draw(Graphics gr);
		public abstract void DrawCaret(Graphics gr, Caret caret);
		public abstract void OnResize(Rectangle bounds);
		protected internal abstract void OnSelectionChanged();
		protected internal abstract void OnBeginDocumentUpdate();
		protected internal abstract void NotifyDocumentChanged(DocumentChangeInfo changeInfo);
		protected internal abstract void OnEndDocumentUpdate();
		protected internal abstract void BeginDocumentRendering();
		protected internal abstract void EndDocumentRendering();
		protected internal abstract int CalculateFirstInvisiblePageIndexBackward();
		protected internal abstract int CalculateFirstInvisiblePageIndexForward();
		protected internal virtual void OnMouseDown(MouseEventArgs e) {
		}
		void OnBeginDocumentUpdate(object sender, EventArgs e) {
			OnBeginDocumentUpdate();
		}
		void OnEndDocumentUpdate(object sender, DocumentUpdateCompleteEventArgs e) {
			// Derived views receive the change information first, then the end-of-update hook.
			NotifyDocumentChanged(e.ChangeInfo);
			OnEndDocumentUpdate();
		}
		void OnSelectionChanged(object sender, EventArgs e) {
			OnSelectionChanged();
		}
		protected virtual void Dispose(bool disposing) {
			if (disposing) {
				// Only when disposing is true; each handler added in the constructor is removed.
				DocumentModel.BeginDocumentUpdate -= OnBeginDocumentUpdate;
				DocumentModel.EndDocumentUpdate -= OnEndDocumentUpdate;
				DocumentModel.SelectionChanged -= OnSelectionChanged;
			}
		}
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
	}
}
