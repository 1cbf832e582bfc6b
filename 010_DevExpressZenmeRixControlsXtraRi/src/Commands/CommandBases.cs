using DevExpress.ZenmeRix.Controls.Utils.Commands;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	/// <summary>
	/// Types one character over the selection: the selected text goes, the character goes in at
	/// the selection's start and the caret follows it.
	/// </summary>
	public abstract class InsertSpecialCharacterCommandBase : RichEditMenuItemSimpleCommand {
		protected InsertSpecialCharacterCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal abstract char Character { get; }
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
		protected internal override void ExecuteCore() {
			DocumentModel documentModel = Control.DocumentModel;
			Selection selection = documentModel.Selection;
			DocumentLogPosition start = DocumentLogPosition.Min(selection.Start, selection.End);
			int length = System.Math.Abs(selection.End - selection.Start);
			documentModel.BeginUpdate();
			try {
				if (length > 0)
					documentModel.PieceTable.DeleteContent(start, length);
				documentModel.InsertText(start, new string(Character, 1));
				selection.Start = selection.End = start + 1;
			}
			finally {
				documentModel.EndUpdate();
			}
		}
	}
	/// <summary>
	/// Deletes text: ModifyModel says what, inside one document update.
	/// </summary>
	public abstract class DeleteCommandBase : RichEditMenuItemSimpleCommand {
		protected DeleteCommandBase(XtraRichTextEdit control)
			: base(control) {
		}
		protected internal DocumentModel DocumentModel { get { return Control.DocumentModel; } }
		public override void UpdateUIState(CommandUIState state) {
			state.Enabled = true;
			state.Visible = true;
		}
		protected internal abstract void ModifyModel();
		protected internal override void ExecuteCore() {
			DocumentModel.BeginUpdate();
			try {
				ModifyModel();
			}
			finally {
				DocumentModel.EndUpdate();
			}
		}
	}
}
