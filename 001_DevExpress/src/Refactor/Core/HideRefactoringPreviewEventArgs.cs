/*
 * Preview arguments for hiding a preview; they keep only the menu rectangle stored by
 * RefactoringPreviewEventArgs.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;

namespace DevExpress.Refactor.Core
{
	public class HideRefactoringPreviewEventArgs : RefactoringPreviewEventArgs
	{
		internal HideRefactoringPreviewEventArgs(Rectangle menuRect)
			: base(menuRect)
		{
		}
	}
}
