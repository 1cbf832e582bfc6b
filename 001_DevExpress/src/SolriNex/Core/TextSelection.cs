using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The host's selection in a text document (TextDocument.Selection, kept for older callers): its anchor and
	/// active points, and the selection moved to a point or a line and offset, extended or not.
	/// </summary>
	public class TextSelection
	{
		private readonly EnvDTE.TextSelection _Selection;

		public TextSelection(EnvDTE.TextSelection selection)
		{
			_Selection = selection;
		}

		public VirtualPoint AnchorPoint
		{
			get { return _Selection.AnchorPoint; }
		}

		public VirtualPoint ActivePoint
		{
			get { return _Selection.ActivePoint; }
		}

		public TextPoint TopPoint
		{
			get { return _Selection.TopPoint; }
		}

		public void MoveToPoint(TextPoint point)
		{
			MoveToPoint(point, false);
		}

		public void MoveToPoint(TextPoint point, bool extend)
		{
			_Selection.MoveToPoint(point, extend);
		}

		public void MoveToLineAndOffset(int line, int offset, bool extend)
		{
			_Selection.MoveToLineAndOffset(line, offset, extend);
		}
	}
}
