/*
 * Works out where a block of source between a start and an end point sits on screen. It first
 * creates an underlying range binding through the global binding manager. Each CalculateGeometry
 * call then derives a start point at the block's leftmost indented text column, on the start
 * line's row. It also derives an end point at the right edge of the block's longest line, on the
 * end line's row. It remembers the base binding's last location so it can tell when the base has
 * moved, and it then recalculates the cached start and end offsets. CleanUp releases the base
 * binding and resets every field, so later CalculateGeometry calls return zero geometry.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Adornments.Bindings
{
	public abstract class BlockPointsBinding : IElementFrame
	{
		private IElementFrame _BaseBinding = null;
		private TextView _View = null;
		private SourcePoint _StartPoint;
		private SourcePoint _EndPoint;
		/// <summary>
		/// Last location reported by the base binding; each CalculateGeometry compares against it
		/// to detect movement, then stores the new value.
		/// </summary>
		Point _BaseBindingLocation = Point.Zero;
		
		/// <summary>
		/// A value of -1 means the offset has not been computed yet, and it forces
		/// CalculateGeometry to compute it.
		/// </summary>
		int _StartOffset = -1;
		int _EndOffset = -1;

		public BlockPointsBinding(TextView view, SourcePoint startPoint, SourcePoint endPoint)
		{
			_View = view;
			_StartPoint = startPoint;
			_EndPoint = endPoint;

			// If the adornment service or its binding manager is absent, the base binding stays
			// null and CalculateGeometry returns zero geometry.
			_BaseBinding = CreateRangeBinding(view, new SourceRange(startPoint, endPoint));
			if (_BaseBinding == null)
				return;

			// Records the starting location so the first CalculateGeometry sees a zero delta
			// unless the base has moved since construction.
			ElementFrameGeometry geometry = _BaseBinding.CalculateGeometry();
			_BaseBindingLocation = geometry.Location;
		}

		private IElementFrame CreateRangeBinding(TextView view, SourceRange range)
		{
			if (SolriNex.Adornments == null)
				return null;

			BindingManager manager = SolriNex.Adornments.BindingManager;
			if (manager == null)
				return null;

			return manager.CreateRangeBinding(view, range);
		}
		public IElementFrame GetBaseFrame()
		{
			return _BaseBinding;
		}
		public int StartOffset { get { return _StartOffset; } }
		public int EndOffset { get { return _EndOffset; } }
		public virtual void CleanUp()
		{
			if (_BaseBinding != null)
			{
				_BaseBinding.CleanUp();
			}

			_BaseBinding = null;
			_View = null;
			_StartPoint = SourcePoint.Empty;
			_EndPoint = SourcePoint.Empty;
			_BaseBindingLocation = Point.Zero;
			_StartOffset = -1;
			_EndOffset = -1;
		}

		public ElementFrameGeometry CalculateGeometry()
		{
			ElementFrameGeometry result = ElementFrameGeometry.Zero;

			// Any missing view, point or base binding yields ElementFrameGeometry.Zero, which
			// includes the state after CleanUp.
			if ((_View == null) || _StartPoint.IsEmpty || _EndPoint.IsEmpty || (_BaseBinding == null))
				return result;

			ElementFrameGeometry frameGeometry = _BaseBinding.CalculateGeometry();
			Point newLocation = frameGeometry.Location;
			// The delta is previous minus current; a base that moved from (10,40) to (10,20) gives
			// (0,20).
			Point deltaPoint = new Point(_BaseBindingLocation.X.Value - newLocation.X.Value, _BaseBindingLocation.Y.Value - newLocation.Y.Value);
			_BaseBindingLocation = newLocation;
			SourceRange range = new SourceRange(_StartPoint, _EndPoint);
			Point ePoint = GetRightPoint(_View, range, _EndPoint.Line);
			int left = GetLeftX(range, _View);
			Point sPoint = GetStartPoint(_View, left, _StartPoint.Line);
			// Offsets are refreshed when the base moved or on the first call, while they still
			// hold -1.
			if (!deltaPoint.IsZero || _StartOffset < 0 || _EndOffset < 0)
			{
				System.Drawing.Point start = _View.GetPoint(_StartPoint);
				System.Drawing.Point end = _View.GetPoint(_EndPoint);
				// Both offsets are pixel distances from the block's left column; a start at x=52
				// with left=40 gives 12.
				_StartOffset = start.X - left;
				_EndOffset = end.X - left;
				sPoint.Offset(deltaPoint);
				ePoint.Offset(deltaPoint);
			}

			result = CreateGeometry(sPoint, ePoint);
			return result;
		}

		protected virtual ElementFrameGeometry CreateGeometry(Point startPoint, Point endPoint)
		{
			// Each marker rectangle is one unit wide and one text line tall.
			Size charSize = new Size(new Coordinate(1), new Coordinate(_View.LineHeight));
			Rect start = new Rect(startPoint, charSize);
			Rect end = new Rect(endPoint, charSize);
			return new ElementFrameGeometry(startPoint, start, endPoint, end);
		}

		/// <summary>
		/// Takes the smallest x of the first non-blank character over all lines; blank lines give
		/// -1 and the check below skips them, but a blank start line leaves the result at -1.
		/// </summary>
		private int GetLeftX(SourceRange range, TextView view)
		{
			if (view == null || range == SourceRange.Empty)
				return -1;

			int lineOffset = GetLineOffset(view, range.Start.Line);
			for (int i = range.Start.Line + 1; i <= range.End.Line; i++)
			{
				int newOffset = GetLineOffset(view, i);
				if (newOffset > 0 && newOffset < lineOffset)
					lineOffset = newOffset;
			}
			return lineOffset;
		}

		private int GetLineOffset(TextView view, int line)
		{
			if (view == null)
				return -1;

			string lineText = view.TextDocument.GetLine(line);
			if (string.IsNullOrEmpty(lineText))
				return -1;

			// Columns are 1-based, so a line with two leading spaces starts its text at column 3.
			int firstSourceCharacter = SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(lineText) + 1;
			return view.GetPoint(line, firstSourceCharacter).X;
		}

		private int GetRightOffset(SourceRange range, TextView view)
		{
			if (view == null)
				return -1;

			int tempVal;
			int longestLine = view.GetLongestLine(range, true, false, out tempVal);
			// One past the last character, so a 20-character line gives column 21, the x just
			// after its text.
			int longestLineLength = view.TextDocument.GetLineLength(longestLine) + 1;
			return view.GetPoint(longestLine, longestLineLength).X;
		}

		private Point GetRightPoint(TextView view, SourceRange blockRange, int endLine)
		{
			// Column 1 of the end line supplies only the row's y; the x comes from the longest
			// line.
			System.Drawing.Point endPoint = view.GetPoint(endLine, 1);
			int rightOffset = GetRightOffset(blockRange, view);
			return new Point(rightOffset, endPoint.Y);
		}

		private Point GetStartPoint(TextView view, int leftX, int startLine)
		{
			System.Drawing.Point startPoint = view.GetPoint(new SourcePoint(startLine, 1));
			return new Point(leftX, startPoint.Y);
		}
	}
}
