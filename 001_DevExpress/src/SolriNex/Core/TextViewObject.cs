using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A part of a text view (its selection, its caret): the view it belongs to, that view's
	/// document and the editor's view under it.
	/// </summary>
	public abstract class TextViewObject : System.IDisposable
	{
		private TextView _TextView;

		protected TextViewObject(TextView view)
		{
			_TextView = view;
		}

		public TextView TextView
		{
			get { return _TextView; }
		}

		/// <summary>
		/// The view disposes its parts as it closes: a part holds nothing of its own, it lets the view go.
		/// </summary>
		void System.IDisposable.Dispose()
		{
			_TextView = null;
		}

		public TextDocument TextDocument
		{
			get { return _TextView.TextDocument; }
		}

		protected IVsTextView VsTextView
		{
			get { return _TextView.VsTextView; }
		}

		/// <summary>
		/// One end of the view's selection, as RequestSelectionCoordinate reads it.
		/// </summary>
		protected enum Coordinate
		{
			AnchorLine,
			AnchorColumn,
			ActiveLine,
			ActiveColumn
		}

		/// <summary>
		/// The buffer under the view; null when the view gives none.
		/// </summary>
		protected IVsTextLines GetBuffer()
		{
			IVsTextLines lines;
			if (VsTextView == null || VsTextView.GetBuffer(out lines) < 0)
				return null;
			return lines;
		}

		/// <summary>
		/// The view's selection, its lines and columns counted from 1 (columns may lie in virtual
		/// space past a line's end). The view answers all four at once, so the flags that name the
		/// wanted ones change nothing here; a failed request gives zeros.
		/// </summary>
		protected void RequestSelectionCoordinates(bool anchorLineNeeded, bool anchorColumnNeeded, bool activeLineNeeded, bool activeColumnNeeded, out int anchorLine, out int anchorColumn, out int activeLine, out int activeColumn)
		{
			if (VsTextView == null || VsTextView.GetSelection(out anchorLine, out anchorColumn, out activeLine, out activeColumn) < 0)
			{
				anchorLine = anchorColumn = activeLine = activeColumn = 0;
				return;
			}
			anchorLine++;
			anchorColumn++;
			activeLine++;
			activeColumn++;
		}

		protected int RequestSelectionCoordinate(Coordinate coordinate)
		{
			int anchorLine, anchorColumn, activeLine, activeColumn;
			RequestSelectionCoordinates(coordinate == Coordinate.AnchorLine, coordinate == Coordinate.AnchorColumn, coordinate == Coordinate.ActiveLine, coordinate == Coordinate.ActiveColumn, out anchorLine, out anchorColumn, out activeLine, out activeColumn);
			switch (coordinate)
			{
				case Coordinate.AnchorLine:
					return anchorLine;
				case Coordinate.AnchorColumn:
					return anchorColumn;
				case Coordinate.ActiveLine:
					return activeLine;
				default:
					return activeColumn;
			}
		}

		int GetLineLength(int line)
		{
			IVsTextLines buffer = GetBuffer();
			int length;
			if (buffer == null || buffer.GetLengthOfLine(line - 1, out length) < 0)
				return 0;
			return length;
		}

		/// <summary>
		/// A column of the line as an offset in its text: a column in virtual space past the line's
		/// end gives the offset just past its last character.
		/// </summary>
		protected int ColumnToOffset(int line, int column)
		{
			return System.Math.Min(column, GetLineLength(line) + 1);
		}

		/// <summary>
		/// The buffer position (from 0) of the line and column, or of the line's end when the column
		/// lies past it; -1 when the buffer does not have the line.
		/// </summary>
		protected int GetNearestPosition(int line, int column)
		{
			IVsTextLines buffer = GetBuffer();
			int position;
			if (buffer == null || buffer.GetPositionOfLineIndex(line - 1, ColumnToOffset(line, column) - 1, out position) < 0)
				return -1;
			return position;
		}

		/// <summary>
		/// A column in virtual space past the line's end is made real by adding spaces to the line.
		/// </summary>
		protected void FillVirtualSpaceIfNeeded(int line, int column)
		{
			int length = GetLineLength(line);
			if (column - 1 <= length)
				return;
			IVsTextLines buffer = GetBuffer();
			if (buffer == null)
				return;
			string spaces = new string(' ', column - 1 - length);
			System.IntPtr text = System.Runtime.InteropServices.Marshal.StringToCoTaskMemUni(spaces);
			try
			{
				buffer.ReplaceLines(line - 1, length, line - 1, length, text, spaces.Length, new TextSpan[1]);
			}
			finally
			{
				System.Runtime.InteropServices.Marshal.FreeCoTaskMem(text);
			}
		}
	}
}
