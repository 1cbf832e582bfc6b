/*
 * Forward and backward delete commands edit the piece table from the current selection, then
 * collapse the selection to the deletion point. An empty selection deletes one character, while a
 * non-empty one deletes exactly its span. Both commands clamp the span to the document bounds.
 */
#region Using Directives

using System;

using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region DeleteCommand
	public class DeleteCommand : DeleteCommandBase {
		public DeleteCommand(XtraRichTextEdit control)
			: base(control) {
		}

		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_Delete; } }
		#endregion

		protected internal override void ModifyModel() {
			// A selection from 8 to 3 deletes 5 characters starting at 3.
			int deleteLength = Math.Max(1, Math.Abs(DocumentModel.Selection.End - DocumentModel.Selection.Start));
			DocumentLogPosition pos = DocumentLogPosition.Min(DocumentModel.Selection.Start, DocumentModel.Selection.End);
			// Because of this clamp, Delete at the very end of the document gives a length of 0
			// and changes nothing.
			if (pos + deleteLength > DocumentModel.PieceTable.DocumentEndLogPosition)
				deleteLength = DocumentModel.PieceTable.DocumentEndLogPosition - pos;
			if (deleteLength > 0) {
				DocumentModel.PieceTable.DeleteContent(pos, deleteLength);
				DocumentModel.Selection.Start = pos;
				DocumentModel.Selection.End = pos;
			}
		}
	}
	#endregion

	#region DeleteBackCommand
	public class DeleteBackCommand : DeleteCommandBase {
		public DeleteBackCommand(XtraRichTextEdit control)
			: base(control) {
		}

		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_DeleteBack; } }
		#endregion

		protected internal override void ModifyModel() {
			int deleteLength = Math.Max(1, Math.Abs(DocumentModel.Selection.End - DocumentModel.Selection.Start));
			// Only an empty selection steps back one position. A non-empty selection deletes its
			// own span, just as forward delete does.
			DocumentLogPosition pos = DocumentLogPosition.Min(DocumentModel.Selection.Start, DocumentModel.Selection.End) - (DocumentModel.Selection.End - DocumentModel.Selection.Start == 0 ? deleteLength : 0);
			// Backspace at position 0 gives pos -1, so delta 1 cuts the length to 0 and nothing is
			// deleted.
			if (pos < new DocumentLogPosition(0)) {
				int delta = new DocumentLogPosition(0) - pos;
				deleteLength -= delta;
				pos = new DocumentLogPosition(0);
			}
			if (deleteLength > 0) {
				DocumentModel.PieceTable.DeleteContent(pos, deleteLength);
				DocumentModel.Selection.Start = pos;
				DocumentModel.Selection.End = pos;
			}
		}
	}
	#endregion
}
