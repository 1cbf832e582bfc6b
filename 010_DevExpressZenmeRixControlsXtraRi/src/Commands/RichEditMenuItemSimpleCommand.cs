/*
 * Base for simple menu commands. ForceExecute ignores the UI state it receives and runs
 * ExecuteCore, so each subclass only has to implement that action.
 */
#region Using Directives

using DevExpress.ZenmeRix.Controls.Utils.Commands;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region RichEditMenuItemSimpleCommand
	public abstract class RichEditMenuItemSimpleCommand : RichEditCommand {
		protected RichEditMenuItemSimpleCommand(XtraRichTextEdit control)
			: base(control) {
		}
		public override void ForceExecute(CommandUIState state) {
			ExecuteCore();
		}
		protected internal abstract void ExecuteCore();
	}
	#endregion
}
