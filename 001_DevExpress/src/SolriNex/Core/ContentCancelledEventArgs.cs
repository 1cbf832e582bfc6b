/*
 * Cancellation arguments without data; the one constructor is internal.
 */
using DevExpress.SolriNex.Core;
using DevExpress.Refactor.Core;

namespace DevExpress.SolriNex.Core
{
	public class ContentCancelledEventArgs : RefactoringCancelledEventArgs
	{
		internal ContentCancelledEventArgs(){}
	}
}
