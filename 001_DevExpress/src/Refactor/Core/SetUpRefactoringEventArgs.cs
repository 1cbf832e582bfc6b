/*
 * Event arguments without data; the one constructor is internal.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.ErrorHandling;
namespace DevExpress.Refactor.Core
{
	public class SetUpRefactoringEventArgs : EventArgs
	{
		internal SetUpRefactoringEventArgs()
		{
		}
	}
}
