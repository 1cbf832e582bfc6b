/*
 * Adds nothing to TearDownRefactoringEventArgs; its internal constructor limits creation to this
 * assembly.
 */
namespace DevExpress.SolriNex.Core {
	using DevExpress.Refactor.Core;

	public class TearDownContentEventArgs : TearDownRefactoringEventArgs {
		internal TearDownContentEventArgs() { }
	}
}
