/*
 * A layout position fixed to a single log position, which SetLogPosition can move later. It passes
 * the layout to its base and reports false for UsePreviousBoxBounds.
 */
#region Using Directives
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region DocumentLayoutPosition
	public class DocumentLayoutPosition : DocumentLayoutPositionBase {
		#region Fields
		DocumentLogPosition logPosition;
		#endregion
		public DocumentLayoutPosition(DocumentLayout documentLayout, DocumentLogPosition logPosition)
			: base(documentLayout) {
			this.logPosition = logPosition;
		}

		#region Properties
		protected internal override DocumentLogPosition LogPosition { get { return logPosition; } }
		protected internal override bool UsePreviousBoxBounds { get { return false; } }
		#endregion

		public void SetLogPosition(DocumentLogPosition value) {
			logPosition = value;
		}
	}
	#endregion
}
