/*
 * Hide-preview arguments with an optional own SmartTagContext; the rectangle goes to the base, and
 * a null context means the global one.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.Refactor.Core;

namespace DevExpress.SolriNex.Core
{
	public class HideContentPreviewEventArgs : HideRefactoringPreviewEventArgs
	{
		internal HideContentPreviewEventArgs(Rectangle menuRect)
			: this(menuRect, null)
		{
		}

		internal HideContentPreviewEventArgs(Rectangle menuRect, SmartTagContext context)
			: base(menuRect)
		{
			_Context = context;
		}
	}
}
