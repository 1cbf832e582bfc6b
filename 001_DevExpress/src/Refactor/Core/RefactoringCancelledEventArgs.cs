/*
 * Carries no data, and its only constructor is internal.
 */
using System;
using DevExpress.ZenmeRix.ErrorHandling;
using DevExpress.SolriNex.Core;

namespace DevExpress.Refactor.Core
{
	public class RefactoringCancelledEventArgs : EventArgs
	{
		internal RefactoringCancelledEventArgs() {}
	}
}
