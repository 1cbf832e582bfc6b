/*
 * Reads and changes the anchor and active points of a Visual Studio text view's selection. Callers
 * use 1-based lines and columns, and the code converts them to the 0-based values the view interop
 * uses. Every change funnels into the five-argument Set, which calls SetSelection, optionally
 * scrolls the span into view, then runs the navigation check. Start and End are not stored; each
 * access compares anchor and active again, so one property read can query the view several times.
 * Edits that shift text (untabifying, wrapping lines, replacing text) rely on SavedSelection edit
 * points or the buffer's resulting span to put the selection back afterwards.
 */
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.TextManager.Interop;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using EnvDTE;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.TextViews;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Selection of a single TextView, reached through the VsTextView and TextDocument members of
	/// its base class.
	/// </summary>
	public sealed class TextViewSelection : TextViewObject
	{
		internal TextViewSelection(TextView view) : base(view)
		{
		}	

		#region Add
		/// <summary>
		/// Same as the full overload with skipFirstLast false, so every selected line that is
		/// edited gets both left and right text.
		/// </summary>
		public void AddLeftRight(string left, string right, int leadingColumn, int trailingColumn, Boolean modifyEmptyLines)
		{
			bool skipFirstLast = false;
			AddLeftRight(left, right, leadingColumn, trailingColumn, modifyEmptyLines, skipFirstLast);
		}
		public void AddLeftRight(string left, string right, int leadingColumn, int trailingColumn, Boolean modifyEmptyLines, bool skipFirstLast)
		{
			// Modifies a selection to include left and right characters (usually to comment out block)

			int firstLine = StartLine;
			// Taken from the selected text before any insert. When the selection starts mid-line,
			// lines[0] is only the selected tail of that line, while GetLine below returns whole
			// document lines.
			string[] lines = Lines;
			int lengthLeft = (left ==  null) ? 0 : left.Length;
			int lengthRight = (right == null) ? 0 : right.Length;
			int trailing = trailingColumn;
			int leading = leadingColumn;
			int lineCount = lines.Length;

			// Do all out-of-user-selection items first, so as not to confuse the user's selection by moving it around.
			// Determine Leading - leading whitespace of the first selected line
			if ((leadingColumn == -2) && (lineCount > 0))	// just in case
			{
				String line = lines[0];
				int textIx = SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(line);
				// The +1 turns the whitespace count into the 1-based offset of the first text
				// character, which is then converted to a view column.
				leading = this.TextDocument.OffsetToTabColumn(line, textIx + 1);
			}

			// Determine trailing - farthest right of all selected lines (visual line end)
			if (trailingColumn == -2)
			{
				// Starting at 1 means a selection made only of empty lines still yields column 1
				// rather than 0.
				int max = 1;
				for (int i = 0; i < lineCount; i++)
				{
					String line = lines[i];
					// Gives the column one past the line end. For "abc" with no tabs, offset 4
					// maps to column 4.
					int lineLength = this.TextDocument.OffsetToTabColumn(line, line.Length + 1);
					if (lineLength > max)
						max = lineLength;
				}
				trailing = max;
			}

			EnvDTE.EditPoint ep = this.TextDocument.CreateEditPoint();

			//Pass 1 - insert all trailing (right) characters
			for (int i = 0; i < lineCount; i++)
			{
				int lineNo = firstLine + i;	// relative to document, not selection
				string line = this.TextDocument.GetLine(lineNo);

				if (!modifyEmptyLines)
				{
					// When modifyEmptyLines is false, blank or whitespace-only lines get neither
					// left nor right text.
					string whiteSpace = line.Trim();
					if (whiteSpace.Length == 0)
						continue;
				}

				bool trailingInserted = false;
				if (lengthRight != 0)
				{
					if ((i < (lineCount - 1)) || !skipFirstLast)
					{
						// calculate column for right-hand text - one past end of line
						int insertColumn = line.Length;
						String space = String.Empty;
						// Only negative values other than -2 reach this branch, because -2 was
						// replaced above by a maximum of at least 1.
						if (trailing < 0)    // trim
						{
							while (insertColumn > 0 && Char.IsWhiteSpace(line, insertColumn - 1))
								insertColumn--;
						}
						else
						{
							int lineLength = this.TextDocument.OffsetToTabColumn(line, insertColumn + 1);
							// Pads so that all right texts line up. A line ending at column 8 with
							// trailing 12 gets 4 spaces. A line already past the trailing column
							// gets no padding and the text goes at its end.
							if (trailing > lineLength)
								space = new String(' ', trailing - lineLength);
						}

						// insertColumn counts characters, so +1 gives the 1-based EditPoint offset
						// just after the last kept character.
						ep.MoveToLineAndOffset(lineNo, insertColumn + 1);
						ep.Insert(space + right);
						trailingInserted = true;
					}
				}

				// Pass 2 - insert left characters
				if (lengthLeft > 0)
				{
					if ((i > 0) || !skipFirstLast)
					{
						int insertIx = 1;

						// calculate offset for left-hand text - before end of first text on first nonblank line or leading column
						String line2;
						// After a right-side insert the line is read again from the document.
						// Otherwise the earlier snapshot is used.
						if (trailingInserted)
							line2 = this.TextDocument.GetLine(lineNo);
						else
							line2 = lines[i];
						int textIx = SolriNex.StrUtil.GetLeadingWhiteSpaceCharCount(line2);
						int lineLength2 = this.TextDocument.OffsetToTabColumn(lineNo, textIx + 1);
						String space2 = String.Empty;
						// If the line's text starts left of the leading column, the left text goes
						// just before that text. Otherwise it goes at the leading column. With
						// leading 5, a line indented to column 3 gets it at offset textIx+1, and a
						// line indented to column 9 gets it at column 5 inside the whitespace.
						if (leading > lineLength2)
							insertIx = textIx + 1;		// if line is too short, insert right after text
						else // insert at leading
						{
							insertIx = this.TextDocument.TabColumnToOffset(line, leading);

							// in case caret straddles tabs...
							int adjusted = this.TextDocument.OffsetToTabColumn(line, insertIx);
							// A leading column that falls inside a tab maps back to a different
							// column. When that column lies left of leading, spaces fill the gap
							// so the left text still lands on the leading column.
							if (adjusted != leading)
							{
								int delta = leading - adjusted;
								if (delta > 0)
									space2 = new String(' ', delta);
							}
						}
						// Offsets are 1-based, so 1 is the lowest valid insert point.
						if (insertIx < 1)
							insertIx = 1;

						// Untabifying can change the line's characters, so the user's selection is
						// saved first and restored afterwards.
						using (ISavedSelection ss = this.Save())
						{
							this.TextDocument.UntabifyLine(lineNo, insertIx);
							ss.Restore();
						}

						ep.MoveToLineAndOffset(lineNo, insertIx);
						ep.Insert(space2 + left);
					}
				}
			}
		}
		#endregion

		public void Clear(bool moveCaretToAnchor)
		{
			// Passes the flag through as the view's int boolean. The parameterless overload passes
			// false.
			VsTextView.ClearSelection(Unmanaged.BoolToInt32(moveCaretToAnchor));
		}
		public void Clear()
		{
			VsTextView.ClearSelection(Unmanaged.FalseAsInt32);
		}
		public void Delete()
		{
			// With no selection reported by the view this does nothing. Otherwise the Text setter
			// replaces the selection with an empty string.
			if (!Exists)
				return;
			this.Text = String.Empty;
		}

		public bool Contains(SourceRange range)
		{
			return Range.Contains(range);
		}
		public bool Contains(SourcePoint point)
		{
			return Range.Contains(point);
		}
		public bool Contains(int line, int column)
		{
			SourceRange range = this.Range;
			if (range.Contains(line, column))
			{
				if (line >= Range.Bottom.Line)
					return column < Range.Bottom.Offset;
				else
					return true;
			}
			else
				return false;
		}

		public void ExtendToWholeLines()
		{
			SetStart(StartLine, 1);
			if (EndViewColumn != 1)
				SetEnd(EndLine + 1, 1);
		}

		public void ExtendToIncludeWhitespace()
		{
			Set(this.TextDocument.IncludeWhitespace(Range));
		}
		public void Format()
		{
			this.TextDocument.Format(this.Range);
		}

		public void SwapPoints()
		{
			// Keeps the same span but exchanges which end holds the caret.
			Set(ActiveSourcePoint, AnchorSourcePoint);
		}

		public void Indent()
		{
			// The anchor-at-start state is read before the command runs, and the points are
			// swapped afterwards only when it was true.
			bool swapNeeded = this.AnchorIsAtStart;
			SolriNex.Command.Execute("Edit.IncreaseLineIndent");
			if(swapNeeded)
				SwapPoints();
		}

		public void Unindent()
		{
			// Same order as Indent: capture the state, run the command, then swap only if the
			// anchor was at the start.
			bool swapNeeded = this.AnchorIsAtStart;
			SolriNex.Command.Execute("Edit.DecreaseLineIndent");
			if(swapNeeded)
				SwapPoints();
		}

		#region Get
		public void Get(out int anchorPosition, out int activePosition)
		{
			int anchorLine;
			int anchorColumn;
			int activeLine;
			int activeColumn;

			this.Get(out anchorLine, out anchorColumn, out activeLine, out activeColumn);

			// Converts each line and column pair to a position with GetNearestPosition.
			anchorPosition = GetNearestPosition(anchorLine, anchorColumn);
			activePosition = GetNearestPosition(activeLine, activeColumn);
		}
		public void Get(out SourceRange range)
		{
			int anchorLine;
			int anchorColumn;
			int activeLine;
			int activeColumn;

			this.Get(out anchorLine, out anchorColumn, out activeLine, out activeColumn);
			// The range runs from anchor to active without sorting, so its start can come after
			// its end. LogicalRange gives the ordered form.
			range = new SourceRange(anchorLine, anchorColumn, activeLine, activeColumn);
		}
		public void Get(out SourcePoint anchorPoint, out SourcePoint activePoint)
		{
			int anchorLine;
			int anchorColumn;
			int activeLine;
			int activeColumn;

			this.Get(out anchorLine, out anchorColumn, out activeLine, out activeColumn);
			anchorPoint = new SourcePoint(anchorLine, anchorColumn);
			activePoint = new SourcePoint(activeLine, activeColumn);
		}
		public void Get(out int anchorLine, out int anchorColumn, out int activeLine, out int activeColumn)
		{
			// Every Get overload ends here. The four true flags ask for all four coordinates.
			RequestSelectionCoordinates(true, true, true, true, out anchorLine, out anchorColumn, out activeLine, out activeColumn);
		}
		#endregion

		#region GetEnd
		public void GetEnd(out int position)
		{
			position = this.EndPosition;
		}
		public void GetEnd(out SourcePoint point)
		{
			point = this.EndSourcePoint;
		}
		public void GetEnd(out int line, out int column)
		{
			SourcePoint point = this.EndSourcePoint;
			line = point.Line;
			column = point.Offset;
		}
		#endregion

		#region GetStart
		public void GetStart(out int position)
		{
			position = this.StartPosition;
		}
		public void GetStart(out SourcePoint point)
		{
			point = this.StartSourcePoint;
		}
		public void GetStart(out int line, out int column)
		{
			SourcePoint point = this.StartSourcePoint;
			line = point.Line;
			column = point.Offset;
		}
		#endregion

		#region Set
		public void Set(int anchorPosition, int activePosition, bool ensureVisible)
		{
			anchorPosition--;
			activePosition--;
			int anchorLine;
			int anchorColumn;
			int activeLine;
			int activeColumn;

			VsTextView.GetLineAndColumn(anchorPosition, out anchorLine, out anchorColumn);
			VsTextView.GetLineAndColumn(activePosition, out activeLine, out activeColumn);

			anchorLine++;
			anchorColumn++;
			activeLine++;
			activeColumn++;

			Set(anchorLine, anchorColumn, activeLine, activeColumn, ensureVisible);
		}
		public void Set(int anchorPosition, int activePosition)
		{
			Set(anchorPosition, activePosition, false);
		}
		public void Set(SourceRange range, bool ensureVisible)
		{
			Set(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, ensureVisible);
		}
		public void Set(SourceRange range)
		{
			Set(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset, false);
		}
		public void Set(SourcePoint anchorPoint, SourcePoint activePoint, bool ensureVisible)
		{
			Set(anchorPoint.Line, anchorPoint.Offset, activePoint.Line, activePoint.Offset, ensureVisible);
		}
		public void Set(SourcePoint anchorPoint, SourcePoint activePoint)
		{
			Set(anchorPoint.Line, anchorPoint.Offset, activePoint.Line, activePoint.Offset, false);
		}
		/// <summary>
		/// Every Set overload ends here. Callers' 1-based values are made 0-based for both
		/// SetSelection and the TextSpan passed to EnsureSpanVisible.
		/// </summary>
		public void Set(int anchorLine, int anchorColumn, int activeLine, int activeColumn, bool ensureVisible)
		{
			anchorLine--;
			anchorColumn--;
			activeLine--;
			activeColumn--;
			VsTextView.SetSelection(anchorLine, anchorColumn, activeLine, activeColumn);
			if (ensureVisible)
			{
				TextSpan span = new TextSpan();
				span.iStartLine = anchorLine;
				span.iStartIndex = anchorColumn;
				span.iEndLine = activeLine;
				span.iEndIndex = activeColumn;
				VsTextView.EnsureSpanVisible(span);
			}
			// Runs after every selection change, whether or not the span was scrolled into view.
			SolriNex.NavigationMonitor.CheckNavigation();
		}
		public void Set(int anchorLine, int anchorColumn, int activeLine, int activeColumn)
		{
			Set(anchorLine, anchorColumn, activeLine, activeColumn, false);
		}
		#endregion

		#region SetEnd
		public void SetEnd(int position)
		{
			position--;
			int line;
			int col;
			VsTextView.GetLineAndColumn(position, out line, out col);
			line++;
			col++;
			SetEnd(line, col);
		}
		public void SetEnd(SourcePoint point)
		{
			SetEnd(point.Line, point.Offset);
		}
		/// <summary>
		/// Keeps the current start and the selection's direction. If the anchor was at the start,
		/// the new point becomes the active end. Otherwise the new point becomes the anchor. An
		/// empty selection counts as anchor-at-end, so the new point becomes the anchor.
		/// </summary>
		public void SetEnd(int line, int column)
		{
			int startLine;
			int startColumn;
			GetStart(out startLine, out startColumn);
			if (AnchorIsAtStart)
				Set(startLine, startColumn, line, column);
			else
				Set(line, column, startLine, startColumn);
		}
		#endregion

		#region SetStart
		public void SetStart(int position)
		{
			position--;

			int line;
			int col;
			VsTextView.GetLineAndColumn(position, out line, out col);
			line++;
			col++;
			SetStart(line, col);
		}
		public void SetStart(SourcePoint point)
		{
			SetStart(point.Line, point.Offset);
		}
		/// <summary>
		/// Mirror of SetEnd. With an empty selection AnchorIsAtEnd is true, so the old point stays
		/// as anchor and the new start becomes active.
		/// </summary>
		public void SetStart(int line, int column)
		{
			int endLine;
			int endColumn;
			GetEnd(out endLine, out endColumn);
			if (AnchorIsAtEnd)
				Set(endLine, endColumn, line, column);
			else
				Set(line, column, endLine, endColumn);
		}
		#endregion

		public ISavedSelection Save()
		{
			// The caller owns the result and must dispose it. Restore can be called before
			// disposal to reapply the saved points.
			return new SavedSelection(this);
		}

		public void Tabify()
		{
			// Keep selection unchanged. Tabify is one to One.
			if (!Exists)
				return;
			// Works on the ordered LogicalRange, then puts the selection back from the saved edit
			// points.
			using (ISavedSelection saved = this.Save())
			{
				this.TextDocument.Tabify(this.LogicalRange);
				saved.Restore();
			}
		}

		public void Untabify()
		{
			// Keep selection unchanged. Untabify is one to many, so there will be changed to the selection.
			if (!Exists)
				return;
			// Untabify can lengthen lines, so the selection is restored from the saved edit points
			// rather than from the old coordinates.
			using (ISavedSelection saved = this.Save())
			{
				this.TextDocument.Untabify(this.LogicalRange);
				saved.Restore();
			}
		}

		/// <summary>
		/// Saves a selection as two edit points, one at the anchor and one at the active point.
		/// Restore sets the selection from their current positions, and Dispose releases both
		/// points.
		/// </summary>
		private class SavedSelection : DisposableObject, ISavedSelection
		{
			public SavedSelection(TextViewSelection selection)
			{
				_Selection = selection;
				TextDocument document = _Selection.TextDocument;
				_Anchor = SolriNex.EditPoints.New(document, _Selection.AnchorSourcePoint, "SavedSelection anchor point");
				_Active = SolriNex.EditPoints.New(document, _Selection.ActiveSourcePoint, "SavedSelection active point");
			}

			protected override void Dispose(bool disposing)
			{
				if (disposing)
				{
					if (_Anchor != null)
						_Anchor.Dispose();
					if (_Active != null)
						_Active.Dispose();
				}
			}
			public void Restore()
			{
				// Does nothing if either edit point was never created.
				if ((_Selection == null) || (_Anchor == null) || (_Active == null))
					return;

				_Selection.Set(_Anchor.ToSourcePoint(), _Active.ToSourcePoint());
			}

			public TextView TextView
			{
				get
				{
					if (_Selection == null)
						return null;
					return _Selection.TextView;
				}
			}

			private TextViewSelection _Selection;
			private EditPoint _Anchor;
			private EditPoint _Active;
		}

		public int ActiveLine
		{
			get
			{
				return RequestSelectionCoordinate(Coordinate.ActiveLine);
			}
		}
		public int ActiveViewColumn
		{
			get
			{
				return RequestSelectionCoordinate(Coordinate.ActiveColumn);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use TextView.Selection.ActiveViewColumn")]
		public int ActiveColumn
		{
			get
			{
				return ActiveViewColumn;
			}
		}
		public int ActiveOffset
		{
			get
			{
				SourcePoint active = this.ActiveSourcePoint;
				// SourcePoint.Offset holds the view column the view reported. ColumnToOffset turns
				// it into a character offset on the line, and the two can differ when tabs come
				// before it.
				return ColumnToOffset(active.Line, active.Offset);
			}
		}
		public SourcePoint ActiveSourcePoint
		{
			get
			{
				int anchorLine;
				int anchorColumn;
				int activeLine;
				int activeColumn;
				RequestSelectionCoordinates(false, false, true, true, out anchorLine, out anchorColumn, out activeLine, out activeColumn);
				return new SourcePoint(activeLine, activeColumn);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use TextView.Selection.ActiveSourcePoint")]
		public SourcePoint ActivePoint
		{
			get
			{
				return ActiveSourcePoint;
			}
		}
		public int ActivePosition
		{
			get
			{
				SourcePoint active = this.ActiveSourcePoint;
				return GetNearestPosition(active.Line, active.Offset);
			}
		}
		public int AnchorLine
		{
			get
			{
				return RequestSelectionCoordinate(Coordinate.AnchorLine);
			}
		}
		public int AnchorViewColumn
		{
			get
			{
				return RequestSelectionCoordinate(Coordinate.AnchorColumn);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use TextView.Selection.AnchorViewColumn")]
		public int AnchorColumn
		{
			get
			{
				return AnchorViewColumn;
			}
		}
		public int AnchorOffset
		{
			get
			{
				SourcePoint anchor = this.AnchorSourcePoint;
				return ColumnToOffset(anchor.Line, anchor.Offset);
			}
		}
		public SourcePoint AnchorSourcePoint
		{
			get
			{
				int anchorLine;
				int anchorColumn;
				int activeLine;
				int activeColumn;
				RequestSelectionCoordinates(true, true, false, false, out anchorLine, out anchorColumn, out activeLine, out activeColumn);
				return new SourcePoint(anchorLine, anchorColumn);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use TextView.Selection.AnchorSourcePoint")]
		public SourcePoint AnchorPoint
		{
			get
			{
				return AnchorSourcePoint;
			}
		}
		public int AnchorPosition
		{
			get
			{
				SourcePoint anchor = this.AnchorSourcePoint;
				return GetNearestPosition(anchor.Line, anchor.Offset);
			}
		}
		public bool AnchorIsAtStart
		{
			get
			{
				SourcePoint anchor;
				SourcePoint active;
				Get(out anchor, out active);
				// The comparison is strict, so equal points make this false and AnchorIsAtEnd
				// true. For an empty selection the Start properties return the active point and
				// the End properties the anchor, which are the same place.
				return anchor < active;
			}
		}
		public bool AnchorIsAtEnd
		{
			get
			{
				SourcePoint anchor;
				SourcePoint active;
				Get(out anchor, out active);
				return anchor >= active;
			}
		}
		public int StartLine
		{
			get
			{
				// Each Start and End property decides between anchor and active on every call.
				// That comparison reads the whole selection before the chosen coordinate is read
				// again.
				if(AnchorIsAtStart)
					return AnchorLine;
				else
					return ActiveLine;
			}
		}
		public int StartViewColumn
		{
			get
			{
				if(AnchorIsAtStart)
					return AnchorViewColumn;
				else
					return ActiveViewColumn;
			}
		}
		[Obsolete("Use TextView.Selection.StartViewColumn")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int StartColumn
		{
			get
			{
				return StartViewColumn;
			}
		}
		public int StartOffset
		{
			get
			{
				if(AnchorIsAtStart)
					return AnchorOffset;
				else
					return ActiveOffset;
			}
		}
		public SourcePoint StartSourcePoint
		{
			get
			{
				if(AnchorIsAtStart)
					return AnchorSourcePoint;
				else
					return ActiveSourcePoint;
			}
		}
		[Obsolete("Use TextView.Selection.StartSourcePoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SourcePoint StartPoint
		{
			get
			{
				return StartSourcePoint;
			}
		}
		public int StartPosition
		{
			get
			{
				SourcePoint start = this.StartSourcePoint;
				return GetNearestPosition(start.Line, start.Offset);
			}
		}
		public int EndLine
		{
			get
			{
				if(AnchorIsAtEnd)
					return AnchorLine;
				else
					return ActiveLine;
			}
		}
		public int EndViewColumn
		{
			get
			{
				if(AnchorIsAtEnd)
					return AnchorViewColumn;
				else
					return ActiveViewColumn;
			}
		}
		[Obsolete("Use TextView.Selection.EndViewColumn")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int EndColumn
		{
			get
			{
				return EndViewColumn;
			}
		}
		public int EndOffset
		{
			get
			{
				if(AnchorIsAtEnd)
					return AnchorOffset;
				else
					return ActiveOffset;
			}
		}
		public SourcePoint EndSourcePoint
		{
			get
			{
				if(AnchorIsAtEnd)
					return AnchorSourcePoint;
				else
					return ActiveSourcePoint;
			}
		}
		[Obsolete("Use TextView.Selection.EndSourcePoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SourcePoint EndPoint
		{
			get
			{
				return EndSourcePoint;
			}
		}
		public int EndPosition
		{
			get
			{
				SourcePoint end = this.EndSourcePoint;
				return GetNearestPosition(end.Line, end.Offset);
			}
		}
		public SourceRange LogicalRange
		{
			get
			{
				SourcePoint a;
				SourcePoint b;
				this.Get(out a, out b);
				// Orders the two points so the start is never after the end, whichever way the
				// user dragged.
				if(a < b)
					return new SourceRange(a, b);
				else
					return new SourceRange(b, a);
			}
		}
		public SourceRange Range
		{
			get
			{
				SourceRange tempRange;
				this.Get(out tempRange);
				return tempRange;
			}
		}
		public int Height
		{
			get
			{
				if (!Exists)
					return 0;
				return this.EndLine - this.StartLine + 1;
			}
		}
		public string[] Lines
		{
			get
			{
				return SolriNex.StrUtil.SplitLines(Text);
			}
			set
			{
				// A null value becomes an empty array, which joins to an empty string and so
				// deletes the selected text.
				if (value == null)
					value = new string[0];
				Text = SolriNex.StrUtil.JoinLines(value);
			}
		}
		public bool Exists
		{
			get
			{
				int anchor_line;
				int anchor_col;
				int active_line;
				int active_col;
				// Any result other than S_OK counts as no selection. The coordinates themselves
				// are not inspected.
				int hr = VsTextView.GetSelection(out anchor_line, out anchor_col, out active_line, out active_col);
				if (hr != VSConstants.S_OK)
					return false;
				return true;
			}
		}
		public TextSelectionMode Mode
		{
			get
			{
				// Casts the view's mode value to TextSelectionMode on get, and to TextSelMode on
				// set.
				return (TextSelectionMode)this.TextView.VsTextView.GetSelectionMode();
			}
			set
			{
				this.TextView.VsTextView.SetSelectionMode((TextSelMode)value);
			}
		}
		public String Text
		{
			get
			{
				string result;
				int hr = VsTextView.GetSelectedText(out result);
				// A failed call yields an empty string, so to callers of Text a failure looks the
				// same as an empty selection.
				if (HResult.Failed(hr))
					result = string.Empty;
				return result;
			}
			set
			{
				if (value == null)
					value = string.Empty;
				IVsTextLines buffer = GetBuffer();
				if (buffer == null)
				{
					Log.SendError("Could not get text buffer from view.");
					return;
				}
				int anchorLine;
				int anchorColumn;
				int activeLine;
				int activeColumn;
				Get(out anchorLine, out anchorColumn, out activeLine, out activeColumn);

				// Decides which point is the start. With equal points the active point is treated
				// as the start.
				bool anchorAnchored = AnchorIsAtStart;
				TextSpan[] resultingSpan = new TextSpan[1];

				int hr;
				// The string is copied to unmanaged memory for ReplaceLines and freed in finally.
				// Because of that, the HRESULT is thrown only after the memory is released.
				IntPtr text = Marshal.StringToCoTaskMemUni(value);
				try
				{
					if (anchorAnchored)
					{
						// Fills virtual space at the start point before replacing. Only the end
						// point's view column is converted to a character offset.
						FillVirtualSpaceIfNeeded(anchorLine, anchorColumn);
						activeColumn = ColumnToOffset(activeLine, activeColumn);
						hr = buffer.ReplaceLines(anchorLine - 1, anchorColumn - 1, activeLine - 1, activeColumn - 1, text, value.Length, resultingSpan);
					}
					else
					{
						FillVirtualSpaceIfNeeded(activeLine, activeColumn);
						anchorColumn = ColumnToOffset(anchorLine, anchorColumn);
						hr = buffer.ReplaceLines(activeLine - 1, activeColumn - 1, anchorLine - 1, anchorColumn - 1, text, value.Length, resultingSpan);
					}
				}
				finally
				{
					Marshal.FreeCoTaskMem(text);
				}
				Marshal.ThrowExceptionForHR(hr);
				TextSpan span = resultingSpan[0];
				if (anchorAnchored)
					Set(span.iStartLine + 1, span.iStartIndex + 1, span.iEndLine + 1, span.iEndIndex + 1);
				else
					Set(span.iEndLine + 1, span.iEndIndex + 1, span.iStartLine + 1, span.iStartIndex + 1);
			}
		}
	}
}
