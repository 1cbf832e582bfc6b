/*
 * Builds a snapshot of the lines from a TextView's top line up to its bottom line. Each shown line
 * gets a rectangle, stacked down from y = 0, and lines hidden inside collapsed regions are
 * skipped. Lookups take absolute line numbers, subtract the top line to index the array, and
 * return null or false outside the range.
 */
using System.Collections;
using System.Drawing;

namespace DevExpress.SolriNex.Core {
	public class LineInfo {
		public readonly int LineNumber;
		public readonly Rectangle Rect;
		public readonly int LineLength;
		public readonly bool Visible;
		internal LineInfo(int lineNumber, Rectangle rect, int lineLength, bool visible) {
			LineNumber = lineNumber;
			Rect = rect;
			LineLength = lineLength;
			Visible = visible;
		}
	}
	public class LineInfoCollection : IEnumerable {
		private LineInfo[] _Items;
		private int _StartOffset;
		private int _Count;
		/// <summary>
		/// Count is bottomLine - topLine, so bottomLine is exclusive, which matches the test in
		/// Contains.
		/// </summary>
		internal LineInfoCollection(TextView view) {
			int lineHeight = view.LineHeight;
			int viewWidth = view.Width;
			int topLine, bottomLine;
			view.GetTopAndBottomLines(out topLine, out bottomLine);
			_StartOffset = topLine;
			_Count = bottomLine - topLine;
			_Items = new LineInfo[_Count];
			// One shared entry marks every hidden line, with LineNumber -1 and an empty rectangle.
			LineInfo notVisibleLineInfo = new LineInfo(-1, Rectangle.Empty, 0, false);
			int currentLineNumber = 0;
			for (int i = 0; i < _Count; i++) {
				int lineNumber = i + _StartOffset;
				bool collapsed = view.Lines.InCollapsedRegion(lineNumber);
				bool startsRegion = view.Lines.StartsRegion(lineNumber);
				if (!collapsed || (collapsed && startsRegion != false)) {
					Rectangle lineRectangle = new Rectangle(0, currentLineNumber * lineHeight, viewWidth, lineHeight);
					currentLineNumber++;
					// LineNumber holds the index relative to the top line, and Visible is false
					// for a region's first line even though it gets a rectangle.
					_Items[i] = new LineInfo(i, lineRectangle, view.LengthOfLine(lineNumber), !collapsed);
				}
				else {
					_Items[i] = notVisibleLineInfo;
				}
			}
		}
		public bool Contains(int lineNumber) {
			return lineNumber >= _StartOffset && lineNumber < _StartOffset + _Count;
		}
		public bool LineIsVisible(int lineNumber) {
			if(!Contains(lineNumber))
				return false;
			return this[lineNumber].Visible;
		}
		public LineInfo this[int lineNumber] {
			get {
				if(!Contains(lineNumber))
					return null;
				return _Items[lineNumber - _StartOffset];
			}
		}
		public IEnumerator GetEnumerator() {
			return _Items.GetEnumerator();
		}
	}
}
