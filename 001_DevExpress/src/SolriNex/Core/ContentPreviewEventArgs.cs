/*
 * Preview arguments with an optional own SmartTagContext; the one-argument constructor passes
 * null, so reads fall back to the global context.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.Refactor.Core;

namespace DevExpress.SolriNex.Core
{
	public class ContentPreviewEventArgs : RefactoringPreviewEventArgs
	{
		internal ContentPreviewEventArgs(Rectangle menuRect)
			: this(menuRect, null)

		{
		}

		internal ContentPreviewEventArgs(Rectangle menuRect, SmartTagContext context)
			: base(menuRect)
		{
			_Context = context;
		}
	}
}
