/*
 * Holds the refactoring provider an activation event refers to; SetValues is public, so any caller
 * can replace it on an existing instance, while ClearValues stays private.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class RefactoringActivationEventArgs : EventArgs
	{
		private RefactoringProviderBase _Refactoring;

		public RefactoringActivationEventArgs()
			: base()
		{
			ClearValues();
		}
		public RefactoringActivationEventArgs(RefactoringProviderBase refactoring) : base()
		{
			SetValues(refactoring);
		}
		private void ClearValues()
		{
			_Refactoring = null;
		}
		public void SetValues(RefactoringProviderBase refactoring)
		{
			_Refactoring = refactoring;
		}
		public RefactoringProviderBase Refactoring { get { return _Refactoring; } }
	}
}
