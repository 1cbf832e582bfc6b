/*
 * Event-args type with no members; its internal constructor keeps creation inside its assembly.
 */
namespace DevExpress.Refactor.Core {
	using System;
	using DevExpress.SolriNex.Core;
	public class TearDownRefactoringEventArgs : System.EventArgs {
		internal TearDownRefactoringEventArgs() { }
	}
}
