/*
 * Adds the menu rectangle to refactoring arguments; the constructor runs ClearValues first and
 * assigns the rectangle after, because ClearValues resets it to empty.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;

namespace DevExpress.Refactor.Core
{
	public class RefactoringPreviewEventArgs : RefactoringEventArgs
	{
		private Rectangle _MenuRect;

		internal RefactoringPreviewEventArgs(Rectangle menuRect)
		{
			ClearValues();
			_MenuRect = menuRect;
		}

		internal override void ClearValues()
		{
			_MenuRect = Rectangle.Empty;
			base.ClearValues();
		}

		public Rectangle MenuRect
		{
			get { return _MenuRect; }
		}
	}
}
