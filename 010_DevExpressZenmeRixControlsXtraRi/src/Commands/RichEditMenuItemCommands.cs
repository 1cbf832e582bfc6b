/*
 * Concrete menu commands for the rich-edit control. Zoom in and zoom out scale the active view's
 * zoom factor by 1.2 and repaint, and both are always enabled and visible. Undo and redo plug
 * history operations into HistoryCommandBase. A caret-based base class gives subclasses the
 * document model, its piece table and the print-layout caret.
 */
#region Using Directives

using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Layout;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
using DevExpress.ZenmeRix.Controls.Utils.Commands;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region ZoomInCommand
	public class ZoomInCommand : RichEditMenuItemSimpleCommand {
		#region Constructors
		public ZoomInCommand(XtraRichTextEdit control)
			: base(control) {
		}
		#endregion
		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ZoomIn; } }
		protected internal override string ImageName { get { return "ZoomIn"; } }
		#endregion
		#region Methods
		#region Overrides
		protected internal override void ExecuteCore() {
			// Each call compounds: 1.0 becomes 1.2, then 1.44.
			Control.ActiveView.ZoomFactor *= 1.2f;
			// Refresh repaints the control so the new zoom factor is shown at once.
			Control.Refresh();
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
		#endregion
		#endregion
	}
	#endregion
	#region ZoomOutCommand
	public class ZoomOutCommand : RichEditMenuItemSimpleCommand {
		#region Constructors
		public ZoomOutCommand(XtraRichTextEdit control)
			: base(control) {
		}
		#endregion
		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_ZoomOut; } }
		protected internal override string ImageName { get { return "ZoomOut"; } }
		#endregion
		#region Methods
		#region Overrides
		protected internal override void ExecuteCore() {
			// Dividing by the same factor reverses one zoom-in step, for example 1.44 back to 1.2,
			// up to float rounding.
			Control.ActiveView.ZoomFactor /= 1.2f;
			Control.Refresh();
		}
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
		#endregion
		#endregion
	}
	#endregion
	#region UndoCommand
	public class UndoCommand : HistoryCommandBase {
		#region Constructors
		public UndoCommand(XtraRichTextEdit control)
			: base(control) {
		}
		#endregion
		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_Undo; } }
		protected internal override string ImageName { get { return "Undo"; } }
		#endregion
		/// <summary>
		/// Supplies the history operation; CanPerformHistoryOperation below reports whether an undo
		/// step exists.
		/// </summary>
		protected internal override void PerformHistoryOperation(History history) {
			history.Undo();
		}
		protected internal override bool CanPerformHistoryOperation(History history) {
			return history.CanUndo;
		}
	}
	#endregion
	#region RedoCommand
	public class RedoCommand : HistoryCommandBase {
		#region Constructors
		public RedoCommand(XtraRichTextEdit control)
			: base(control) {
		}
		#endregion
		#region Properties
		protected internal override XtraRichTextEditStringId MenuCaptionStringId { get { return XtraRichTextEditStringId.MenuCmd_Redo; } }
		protected internal override string ImageName { get { return "Redo"; } }
		#endregion
		/// <summary>
		/// Mirrors UndoCommand, using history.Redo and CanRedo.
		/// </summary>
		protected internal override void PerformHistoryOperation(History history) {
			history.Redo();
		}
		protected internal override bool CanPerformHistoryOperation(History history) {
			return history.CanRedo;
		}
	}
	#endregion
	#region RichEditCaretBasedCommand
	public abstract class RichEditCaretBasedCommand : RichEditMenuItemSimpleCommand {
		protected RichEditCaretBasedCommand(XtraRichTextEdit control)
			: base(control) {
		}
		#region Properties
		protected internal DocumentModel DocumentModel { get { return Control.DocumentModel; } }
		protected internal PieceTable PieceTable { get { return Control.DocumentModel.PieceTable; } }
		protected internal DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Internal.PrintLayout.PrintLayoutViewCaretPosition CaretPosition {
			get {
				// The cast requires the active view to be a PrintLayoutView; with any other view
				// it throws InvalidCastException.
				PrintLayoutView view = (PrintLayoutView)Control.ActiveView;
				return view.CaretPosition;
			}
		}
		#endregion
		/// <summary>
		/// Has the print-layout caret recompute its layout position down to the given detail level;
		/// the boolean that Update returns is discarded.
		/// </summary>
		protected internal virtual void UpdateCaretPosition(DocumentLayoutDetailsLevel detailDevel) {
			this.CaretPosition.Update(detailDevel);
		}
	}
	#endregion
}
