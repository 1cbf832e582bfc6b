/*
 * Adds nothing to SetUpRefactoringEventArgs; its internal constructor limits creation to this
 * assembly.
 */
namespace DevExpress.SolriNex.Core {
	using DevExpress.Refactor.Core;
	public class SetUpContentEventArgs : SetUpRefactoringEventArgs {
		internal SetUpContentEventArgs() { }
	}
}
