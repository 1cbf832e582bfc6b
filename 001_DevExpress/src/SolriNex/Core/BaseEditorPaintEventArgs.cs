namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.StructuralParser;
	using System;
	using System.Drawing;


	/// <summary>
	/// An EventArgs class containing information about a text view paint event.
	/// This is the object passed to events like PaintTextBeforeText, PaintTextAfterText, PaintText, PaintMarginAfterText, PaintIconColumnAfterText, and PaintBackground.
	/// </summary>
	public class BaseEditorPaintEventArgs : EditorEventArgs
	{
		#region Private variables
		/// <summary>
		/// Values from here down are captured once by SetValues, so they describe the view as it
		/// was when the event args were filled, even if the view changes while handlers run.
		/// </summary>
		private TextDocument _TextDocument;
		private int _BottomLine;
		private int _DisplayWidth;
		LineHeightMetrics _LineMetrics = LineHeightMetrics.Empty;
		private LanguageElement _FileNode;
		private int _SpaceWidth;
		private bool _TextViewIsActive;
		private int _TopLine;
		private int _CaretLine;
		private SourceRange _SelectionRange;
		private bool _SelectionExists;
		private int _SelectionStartLine;
		private int _SelectionStartViewColumn;
		private int _SelectionEndLine;
		private int _SelectionEndViewColumn;
		#endregion
		/// <summary>
		/// BaseEditorPaintEventArgs default constructor
		/// </summary>
		public BaseEditorPaintEventArgs()
		{
			ClearValues();
		}
		/// <summary>
		/// BaseEditorPaintEventArgs constructor
		/// </summary>
		/// <param name="textView">TextView, whose active document is to be referenced by this object</param>
		public BaseEditorPaintEventArgs(TextView textView)
		{
			SetValues(textView);
		}
		/// <summary>
		/// Resets only some of the captured values; the caret line and the selection fields keep
		/// whatever the last SetValues stored.
		/// </summary>
		internal protected override void ClearValues()
		{
			base.ClearValues();
			_TextDocument = null;
			_BottomLine = 0;
			_DisplayWidth = 0;
			_FileNode = null;
			_LineMetrics = LineHeightMetrics.Empty;
			_SpaceWidth = 0;
			_TextViewIsActive = false;
			_TopLine = 0;
		}
		internal protected override void SetValues(TextView view)
		{
			base.SetValues(view);
			// Reads through the TextView property, so base.SetValues must run first to make it
			// refer to the view passed in.
			_TextDocument = TextView.TextDocument;
			_FileNode = TextView.FileNode;
			_TextViewIsActive = (TextView == SolriNex.TextViews.Active);
			_DisplayWidth = TextView.Width;
			_SpaceWidth = TextView.SpaceWidth;
			_LineMetrics = new LineHeightMetrics(TextView.LineHeight);
			_CaretLine = TextView.Caret.Line;
			// TopLine and BottomLine bound every visibility test below, so they are captured
			// together with the rest of the paint state.
			TextView.GetTopAndBottomLines(out _TopLine, out _BottomLine);
			_SelectionExists = TextView.Selection.Exists;
			// The range and its line and column fields are only refreshed when a selection exists,
			// so they are meaningful only while SelectionExists is true.
			if (_SelectionExists)
			{
				_SelectionRange = TextView.Selection.Range;
				_SelectionStartLine = TextView.Selection.StartLine;
				_SelectionStartViewColumn = TextView.Selection.StartViewColumn;
				_SelectionEndLine = TextView.Selection.EndLine;
				_SelectionEndViewColumn = TextView.Selection.EndViewColumn;
			}
		}

		/// <summary>
		/// Returns true if the specified element is at least partially visible
		/// in the current TextView
		/// </summary>
		/// <param name="element">Language element</param>
		/// <returns></returns>
		public bool ElementIsVisible(LanguageElement element)
		{
			if (element == null)
				return false;

			// For C++ the element's own Expanded flag is also consulted, so an expanded element
			// counts as visible even when its start line lies in a collapsed region.
			if (SolriNex.Language.IsCPlusPlus)
				return ElementIsVisible(element, element.Range.Start.Line, element.Range.End.Line);

			return RangeIsVisible(element.Range);
		}
		bool ElementIsVisible(LanguageElement element, int startLine, int endLine)
		{
			// A range wholly above TopLine or wholly below BottomLine is never visible, whatever
			// its collapse state.
			if (endLine < TopLine || startLine > BottomLine)
				return false;
			// Visible if the start line shows, the end line shows, or the range spans the entire
			// view, for example lines 10 to 500 with the view showing 100 to 140.
			return StartLineIsVisible(startLine, element) || LineIsVisible(endLine) || ViewIsSurroundedBy(startLine, endLine);
		}
		bool StartLineIsVisible(int startLine, LanguageElement element)
		{
			if (!LineInView(startLine))
				return false;
			if (element.Expanded)
				return true;
			// A start line hidden inside a collapsed region still counts when it is the line that
			// begins that region, because that line stays on screen.
			if (LineInCollapsedRegion(startLine))
				if (!LineIsStartOfRegion(startLine))
					return false;
			return true;
		}
		/// <summary>
		/// Gets a point that describes where the specified line and virtual offset appears on the screen.
		/// </summary>
		/// <param name="line">Line number</param>
		/// <param name="virtualOffset">Virtual offset</param>
		/// <returns>Point</returns>
		public Point GetPoint(int line, int virtualOffset)
		{
			return TextView.GetPoint(line, virtualOffset);
		}
		/// <summary>
		/// Gets a point that describes where the specified line and virtual offset appears on the screen.
		/// </summary>
		/// <param name="line">Line number</param>
		/// <param name="virtualOffset">Virtual offset</param>
		/// <param name="point">Point</param>
		/// <returns>true if point was successfully calculated. false otherwise.</returns>
		public bool GetPoint(int line, int virtualOffset, out Point point)
		{
			return TextView.GetPoint(line, virtualOffset, out point);
		}
		/// <summary>
		/// Gets a point that describes where the specified language element appears on the screen.
		/// </summary>
		/// <param name="element">Language element</param>
		/// <returns>Point</returns>
		public Point GetPoint(LanguageElement element)
		{
			return TextView.GetPoint(element.StartLine, element.StartOffset);
		}
		/// <summary>
		/// Gets a point that describes where the specified language element appears on the screen.
		/// </summary>
		/// <param name="element">Language element</param>
		/// <param name="point">Point</param>
		/// <returns>true if point was successfully calculated. false otherwise.</returns>
		public bool GetPoint(LanguageElement element, out Point point)
		{
			return TextView.GetPoint(element.StartLine, element.StartOffset, out point);
		}
		/// <summary>
		/// Gets a point that describes where the specified source point appears on the screen.
		/// </summary>
		/// <param name="sourcePoint">SourcePoint</param>
		/// <returns>Point</returns>
		public Point GetPoint(SourcePoint sourcePoint)
		{
			return TextView.GetPoint(sourcePoint);
		}
		/// <summary>
		/// Gets a point that describes where the specified source point appears on the screen.
		/// </summary>
		/// <param name="sourcePoint">SourcePoint</param>
		/// <param name="point">Point</param>
		/// <returns>true if point was successfully calculated. false otherwise.</returns>
		public bool GetPoint(SourcePoint sourcePoint, out Point point)
		{
			return TextView.GetPoint(sourcePoint, out point);
		}


		protected int SelectionStartLine { get { return _SelectionStartLine; } }
		protected int SelectionStartViewColumn { get { return _SelectionStartViewColumn; } }
		protected int SelectionEndLine { get { return _SelectionEndLine; } }
		protected int SelectionEndViewColumn { get { return _SelectionEndViewColumn; } }
		/// <summary>
		/// The selection range is tested inclusively by Contains, so on its last line the end
		/// offset is excluded; with a selection ending at line 5 offset 8, column 8 is outside and
		/// column 7 is inside.
		/// </summary>
		public bool InSelection(int line, int column)
		{
			if (_SelectionExists == false)
				return false;
			if (_SelectionRange.Contains(line, column))
			{
				if (line >= _SelectionRange.Bottom.Line)
					return column < _SelectionRange.Bottom.Offset;
				return true;
			}
			return false;
		}
		public bool LineInView(int line)
		{
			return line >= TopLine && line <= BottomLine;
		}
		public bool LineInCollapsedRegion(int line)
		{
			return TextView.Lines.InCollapsedRegion(line);
		}
		public bool LineIsEndOfRegion(int line)
		{
			return TextView.Lines.EndsRegion(line);
		}
		public bool LineIsStartOfRegion(int line)
		{
			return TextView.Lines.StartsRegion(line);
		}
		public bool LineIsVisible(int line)
		{
			return TextView.Lines.IsVisible(line);
		}
		public bool RangeIsVisible(int startLine, int endLine)
		{
			if (endLine < TopLine || startLine > BottomLine)
				return false;
			return StartLineIsVisible(startLine) || LineIsVisible(endLine) || ViewIsSurroundedBy(startLine, endLine);
		}
		public bool RangeIsVisible(SourceRange range)
		{
			return RangeIsVisible(range.Start.Line, range.End.Line);
		}
		/// <summary>
		/// Reads the live selection rather than the captured fields, and is true when the line is
		/// either the start or the end line.
		/// </summary>
		public bool SelectionEndsOnLine(int line)
		{
			return TextView.Selection.Exists && (TextView.Selection.StartLine == line || TextView.Selection.EndLine == line);
		}
		public bool StartLineIsVisible(int startLine)
		{
			if (!LineInView(startLine))
				return false;
			if (LineInCollapsedRegion(startLine))
				if (!LineIsStartOfRegion(startLine))
					return false;
			return true;
		}
		public bool ViewIsSurroundedBy(int startLine, int endLine)
		{
			// True only when the range starts at or above TopLine and ends at or below BottomLine,
			// so no visible line falls outside it.
			return startLine <= TopLine && endLine >= BottomLine;
		}
		/// <summary>
		/// Gets the left-most column displayed by the view for the given line.
		/// </summary>
		/// <param name="line">The line to be checked.</param>
		/// <returns>The left-most displayed column.</returns>
		public int GetDisplayLeftColumt(int line)
		{
			return TextView.GetDisplayLeftColumn(line);
		}
		/// <summary>
		/// Properties reading TextView directly return current values; those backed by fields
		/// return the values captured in SetValues.
		/// </summary>
		public int BottomLine { get { return _BottomLine; } }
		public int CaretViewColumn { get { return TextView.Caret.ViewColumn; } }
		public int CaretOffset { get { return TextView.Caret.Offset; } }
		public int CaretLine { get { return _CaretLine; } }
		public int DisplayBottomLine { get { return TextView.DisplayBottomLine; } }
		public int DisplayTopLine { get { return TextView.DisplayTopLine; } }
		public int DisplayWidth { get { return _DisplayWidth; } }
		public LanguageElement FileNode { get { return _FileNode; } }
		public int LineCount { get { return TextView.Lines.Count; } }
		public int LineHeight { get { return TextView.LineHeight; } }
		public LineHeightMetrics LineMetrics { get { return _LineMetrics; } }
		public int SelectionAnchorOffset { get { return TextView.Selection.AnchorOffset; } }
		public int SelectionAnchorViewColumn { get { return TextView.Selection.AnchorViewColumn; } }
		public int SelectionAnchorLine { get { return TextView.Selection.AnchorLine; } }
		public bool SelectionExists { get { return _SelectionExists; } }
		public int SpaceWidth { get { return _SpaceWidth; } }
		public TextDocument TextDocument { get { return _TextDocument; } }
		public bool TextViewIsActive { get { return _TextViewIsActive; } }
		public int TopLine { get { return _TopLine; } }
		public int VisibleColumnCount { get { return TextView.VisibleColumnCount; } }
		public int VisibleLineCount { get { return TextView.VisibleLineCount; } }


		#region Deprecated
		/// <summary>
		/// Use CaretViewColumn
		/// </summary>
		[Obsolete("Use CaretViewColumn"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CaretColumn { get { return CaretViewColumn; } }
		/// <summary>
		/// Use CaretLine.
		/// </summary>
		[Obsolete("Use CaretLine."), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CaretLineNumber { get { return CaretLine; } }
		/// <summary>
		/// Use CaretLine.
		/// </summary>
		[Obsolete("Use CaretLine."), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CursorLineNumber { get { return CaretLine; } }
		/// <summary>
		/// Use CaretOffset.
		/// </summary>
		[Obsolete("Use CaretOffset."), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int CursorOffset { get { return CaretOffset; } }
		/// <summary>
		/// Use LineMetrics.
		/// </summary>
		[Obsolete("Use LineMetrics."), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public LineHeightMetrics LineHeights { get { return LineMetrics; } }
		/// <summary>
		/// Use SelectionAnchorViewColumn
		/// </summary>
		[Obsolete("Use SelectionAnchorViewColumn"), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public int SelectionAnchorColumn { get { return SelectionAnchorViewColumn; } }
		#endregion
	}
}
